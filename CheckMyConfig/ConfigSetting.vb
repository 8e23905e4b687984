''' <summary>A setting of a configuration file, with the checks that can be run on it.</summary>
Public Class ConfigSetting
	Public Sub New(configKey As String, configValue As String)
		Me.ConfigKey = configKey
		Me.ConfigValue = configValue
	End Sub

	Public ReadOnly Property ConfigKey As String
	Public ReadOnly Property ConfigValue As String
	Public ReadOnly Property PossibleChecksToPerform As New List(Of ConfigCheck)

	Public ReadOnly Property ConfigSettingType As String
		Get
			Return Me.GetType().Name
		End Get
	End Property
End Class
