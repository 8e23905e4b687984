' Builds three text reports on the running application's own config file and writes each one to
' Trace in a single call. Each method makes its own ConfigFileChecker from the current app config
' path and opens the file. It sets the shared
' CheckMyConfigOptions.DatabaseConnectionTimeoutMillisecs option to 3000 ms (3 seconds) before any
' check runs. It then walks settings and their checks, formatting each result and, on a Problem
' status, each problem.
Imports System.Text
Imports CheckMyConfig

Public Class Main
	''' <summary>
	''' Each report creates and opens its own checker, so the only state they share is the static
	''' timeout option, and each report sets that option again before its checks run.
	''' </summary>
	Public Shared Sub Main()

		CheckAllConfigSettings()
		CheckSingleDatabaseConnectionStringSetting()
		CheckAllDatabaseConnectionStringSettings()

	End Sub

	''' <summary>
	''' Covers every setting in the file, listing its type, key and value plus the outcome of each
	''' possible check.
	''' </summary>
	Private Shared Sub CheckAllConfigSettings()
		Dim currentAppConfigFilePath As String = CheckMyConfig.ConfigFileChecker.GetCurrentAppConfigFilePath()
		Dim configFileChecker = New ConfigFileChecker(currentAppConfigFilePath)
		Dim output = New StringBuilder()

		configFileChecker.OpenConfigFile()

		' The timeout is set after opening but before CheckConfigFile, so the checks run by that
		' call see 3000 ms.
		CheckMyConfigOptions.DatabaseConnectionTimeoutMillisecs = 3000

		' This method never calls Check on individual checks, so the results read below are the
		' ones left by this call.
		configFileChecker.CheckConfigFile()

		For Each setting In configFileChecker.CurrentConfigFile.ConfigSettings
			output.AppendLine("------------------------------------------------------------------------------------------------------------------------------------")
			output.AppendLine()
			output.AppendLine(String.Format("Type:        {0}", setting.ConfigSettingType))
			output.AppendLine(String.Format("Key:         {0}", setting.ConfigKey))
			output.AppendLine(String.Format("Value:       {0}", setting.ConfigValue))
			output.AppendLine()

			For Each check In setting.PossibleChecksToPerform

				output.AppendLine(String.Format("Check:       {0}", check.Description))
				output.AppendLine(String.Format("Result:      {0}", check.Result.ToString()))
				output.AppendLine(String.Format("Message:     {0}", check.Result.Message))

				' Problems are listed only for a Problem status; an exception line is added only
				' when the problem has one attached.
				If check.Result.Status = ConfigCheckResult.ResultStatus.Problem Then
					For Each problem In check.Result.Problems
						output.AppendLine(String.Format("Problem:     {0}", problem.Problem))
						If problem.Exception IsNot Nothing Then
							output.AppendLine(String.Format("Exception:   {0}", problem.Exception.Message))
						End If
						output.AppendLine(String.Format("Solution:    {0}", problem.Solution))
					Next problem


				End If
				output.AppendLine()
			Next

			output.AppendLine()
		Next

		Trace.WriteLine(output.ToString())
	End Sub

	''' <summary>
	''' Reports just the setting keyed "MyConnectionString2" and runs its checks one by one.
	''' </summary>
	Private Shared Sub CheckSingleDatabaseConnectionStringSetting()

		Dim currentAppConfigFilePath As String = CheckMyConfig.ConfigFileChecker.GetCurrentAppConfigFilePath()
		Dim configFileChecker = New ConfigFileChecker(currentAppConfigFilePath)
		Dim output = New StringBuilder()

		CheckMyConfigOptions.DatabaseConnectionTimeoutMillisecs = 3000
		configFileChecker.OpenConfigFile()

		' Single throws InvalidOperationException when no setting, or more than one, has this key.
		Dim connectionStringSetting = configFileChecker.CurrentConfigFile.ConfigSettings.Single(Function(s) s.ConfigKey = "MyConnectionString2")

		output.AppendLine("------------------------------------------------------------------------------------------------------------------------------------")

		For Each check In connectionStringSetting.PossibleChecksToPerform

			' CheckConfigFile is not called here, so each check must run before its Result is
			' read.
			check.Check()

			output.AppendLine(String.Format("Check:       {0}", check.Description))
			output.AppendLine(String.Format("Result:      {0}", check.Result.ToString()))
			output.AppendLine(String.Format("Message:     {0}", check.Result.Message))

			If check.Result.Status = ConfigCheckResult.ResultStatus.Problem Then
				For Each problem In check.Result.Problems
					output.AppendLine(String.Format("Problem:     {0}", problem.Problem))
					If problem.Exception IsNot Nothing Then
						output.AppendLine(String.Format("Exception:   {0}", problem.Exception.Message))
					End If
					output.AppendLine(String.Format("Solution:    {0}", problem.Solution))
				Next problem
			End If

			output.AppendLine()
		Next

		Trace.WriteLine(output.ToString())
	End Sub

	''' <summary>
	''' Reports every connection string setting, running only its database connection checks.
	''' </summary>
	Private Shared Sub CheckAllDatabaseConnectionStringSettings()
		Dim currentAppConfigFilePath As String = CheckMyConfig.ConfigFileChecker.GetCurrentAppConfigFilePath()
		Dim configFileChecker = New ConfigFileChecker(currentAppConfigFilePath)
		
		Dim output = New StringBuilder()

		CheckMyConfigOptions.DatabaseConnectionTimeoutMillisecs = 3000
		configFileChecker.OpenConfigFile()

		' OfType keeps settings by runtime type; if the file has none, the loop is skipped and an
		' empty report is traced.
		Dim configSettings = configFileChecker.CurrentConfigFile.ConfigSettings.OfType(Of ConnectionStringConfigSetting)()

		For Each connectionStringSetting In configSettings

			output.AppendLine("------------------------------------------------------------------------------------------------------------------------------------")

			' Any other kind of check on these settings is skipped and neither run nor reported.
			For Each check In connectionStringSetting.PossibleChecksToPerform.OfType(Of DatabaseConnectionConfigCheck)()

				check.Check()

				output.AppendLine(String.Format("Check:       {0}", check.Description))
				output.AppendLine(String.Format("Result:      {0}", check.Result.ToString()))
				output.AppendLine(String.Format("Message:     {0}", check.Result.Message))

				If check.Result.Status = ConfigCheckResult.ResultStatus.Problem Then
					For Each problem In check.Result.Problems
						output.AppendLine(String.Format("Problem:     {0}", problem.Problem))
						If problem.Exception IsNot Nothing Then
							output.AppendLine(String.Format("Exception:   {0}", problem.Exception.Message))
						End If
						output.AppendLine(String.Format("Solution:    {0}", problem.Solution))
					Next problem
				End If

				output.AppendLine()
			Next 'check

			output.AppendLine()
		Next 'setting

		Trace.WriteLine(output.ToString())
	End Sub

End Class
