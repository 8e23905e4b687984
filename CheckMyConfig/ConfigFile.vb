''' <summary>
''' Holds the settings read from one configuration file, in the order added.
''' </summary>
Public Class ConfigFile
	Public ReadOnly Property ConfigSettings As New List(Of ConfigSetting)
End Class
