Public Class CheckMyConfigOptions
	''' <summary>How long a database check waits for a connection to open before it gives up.</summary>
	Public Shared Property DatabaseConnectionTimeoutMillisecs As Integer = 15000
End Class
