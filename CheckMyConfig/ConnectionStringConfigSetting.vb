''' <summary>
''' Stores the connection string as the setting's value, keeps its provider name, and adds one
''' connection check.
''' </summary>
Public Class ConnectionStringConfigSetting
	Inherits ConfigSetting

	Public Sub New(configKey As String, connectionString As String, providerName As String)
		MyBase.New(configKey, connectionString)
		Me.ProviderName = providerName
		PossibleChecksToPerform.Add(New DatabaseConnectionConfigCheck(Me))
	End Sub

	Public ReadOnly Property ProviderName As String
End Class
