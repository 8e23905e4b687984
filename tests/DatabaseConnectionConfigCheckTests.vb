Imports System.Net
Imports System.Net.Sockets

Public Class DatabaseConnectionConfigCheckTests
	''' <summary>
	''' Builds the setting, takes its only check, and asserts that it starts as NotRun and ends as
	''' Problem, so every case here must fail.
	''' </summary>
	Private Shared Function Check(connectionString As String, providerName As String) As ConfigCheckResult
		Dim databaseCheck = New ConnectionStringConfigSetting("Key", connectionString, providerName).PossibleChecksToPerform.Single()
		Assert.Equal(ConfigCheckResult.ResultStatus.NotRun, databaseCheck.Result.Status)
		databaseCheck.Check()
		Assert.Equal(ConfigCheckResult.ResultStatus.Problem, databaseCheck.Result.Status)
		Return databaseCheck.Result
	End Function

	''' <summary>
	''' Each row fails at a different step (unknown provider, empty connection string, then opening
	''' a connection to port 1) and must carry that step's advice.
	''' </summary>
	<Theory>
	<InlineData("Host=localhost", "NoSuchProvider", GetType(ArgumentException), "Register the provider")>
	<InlineData("", "Npgsql", GetType(ArgumentException), "Correct the connection string")>
	<InlineData("Host=localhost;Port=1;Username=nobody", "Npgsql", GetType(Npgsql.NpgsqlException), "server runs")>
	Public Sub FailuresAreReportedAsProblemsWithTheirSolution(connectionString As String, providerName As String, exceptionType As Type, solution As String)
		Dim problem = Check(connectionString, providerName).Problems.Single()
		Assert.IsAssignableFrom(exceptionType, problem.Exception)
		Assert.Contains(solution, problem.Solution)
	End Sub

	<Fact>
	Public Sub GivesUpOnAServerThatDoesNotAnswer()
		' Port 0 lets the system pick a free port; the listener never sends anything, so Open
		' waits until the 500 ms timeout ends the check.
		Dim listener = New TcpListener(IPAddress.Loopback, 0)
		listener.Start()
		CheckMyConfigOptions.DatabaseConnectionTimeoutMillisecs = 500
		Dim watch = Stopwatch.StartNew()

		Dim problem = Check("Host=127.0.0.1;Username=nobody;Port=" & CType(listener.LocalEndpoint, IPEndPoint).Port, "Npgsql").Problems.Single()

		' 2000 ms leaves room above the 500 ms timeout while staying far below the 15000 ms
		' default.
		Assert.InRange(watch.ElapsedMilliseconds, 0, 2000)
		Assert.IsType(Of TimeoutException)(problem.Exception)
		listener.Stop()
	End Sub
End Class
