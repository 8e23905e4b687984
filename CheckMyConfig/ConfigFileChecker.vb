''' <summary>Opens a configuration file, lists its settings and runs their checks.</summary>
Public Class ConfigFileChecker
	Private ReadOnly configFilePath As String

	Public Sub New(configFilePath As String)
		Me.configFilePath = configFilePath
	End Sub

	Public Property CurrentConfigFile As ConfigFile

	''' <summary>The configuration file of the running program.</summary>
	Public Shared Function GetCurrentAppConfigFilePath() As String
		Return AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
	End Function

	''' <summary>Reads the settings that the file itself holds: its connection strings and application settings.</summary>
	Public Sub OpenConfigFile()
		Dim document = XDocument.Load(configFilePath)
		CurrentConfigFile = New ConfigFile()

		For Each entry In document.Root.<connectionStrings>.<add>
			CurrentConfigFile.ConfigSettings.Add(New ConnectionStringConfigSetting(entry.@name, entry.@connectionString, entry.@providerName))
		Next

		For Each entry In document.Root.<applicationSettings>.Elements().<setting>
			CurrentConfigFile.ConfigSettings.Add(New ConfigSetting(entry.@name, entry.<value>.Value))
		Next
	End Sub

	Public Sub CheckConfigFile()
		For Each setting In CurrentConfigFile.ConfigSettings
			For Each check In setting.PossibleChecksToPerform
				check.Check()
			Next
		Next
	End Sub
End Class
