''' <summary>Opens and closes a connection with the setting's connection string, through the provider its providerName names.</summary>
Public Class DatabaseConnectionConfigCheck
	Inherits ConfigCheck

	Private ReadOnly setting As ConnectionStringConfigSetting

	Public Sub New(setting As ConnectionStringConfigSetting)
		Me.setting = setting
	End Sub

	Public Overrides ReadOnly Property Description As String
		Get
			Return "Opens a connection to the database"
		End Get
	End Property

	Public Overrides Sub Check()
		' The solution text is replaced before each step that can throw, so the catch reports
		' advice for whichever step failed; here an unregistered provider makes GetFactory throw.
		Dim solution = String.Format("Register the provider '{0}' under system.data/DbProviderFactories, or correct the setting's providerName.", setting.ProviderName)
		' A fresh result on each run, so problems from an earlier run are not kept.
		Result = New ConfigCheckResult()
		Try
			Dim connection = DbProviderFactories.GetFactory(setting.ProviderName).CreateConnection()
			solution = "Correct the connection string."
			connection.ConnectionString = setting.ConfigValue
			solution = "Check that the database server runs at the address the connection string names, and that it knows its user, password and database."
			' Opening runs on another task so the wait below can give up after the timeout; the
			' Using closes the connection once Open returns.
			Dim opening = Task.Run(Sub()
										   Using connection
											   connection.Open()
										   End Using
									   End Sub)
			' Wait returns False on timeout without stopping the task, and the exception thrown
			' here goes straight to the catch.
			If Not opening.Wait(CheckMyConfigOptions.DatabaseConnectionTimeoutMillisecs) Then
				solution = "Check that the database server answers at the address the connection string names, or raise CheckMyConfigOptions.DatabaseConnectionTimeoutMillisecs."
				Throw New TimeoutException(String.Format("No connection was opened within {0} ms.", CheckMyConfigOptions.DatabaseConnectionTimeoutMillisecs))
			End If
			Result.Status = ConfigCheckResult.ResultStatus.OK
			Result.Message = "The connection was opened and closed."
		Catch ex As Exception
			Result.Status = ConfigCheckResult.ResultStatus.Problem
			Result.Message = "The connection could not be opened."
			' An exception from Open arrives wrapped in an AggregateException from Wait, so its
			' inner exception is reported; other exceptions are reported as they are.
			Result.Problems.Add(New ConfigCheckProblem(String.Format("The database of '{0}' could not be reached.", setting.ConfigKey), If(TryCast(ex, AggregateException)?.InnerException, ex), solution))
		End Try
	End Sub
End Class
