Imports System.Text.RegularExpressions

Public Class SampleTests
	''' <summary>Needs PostgreSQL with the role and database that MyConnectionString2 names.</summary>
	<Fact>
	Public Sub SamplePrintsItsThreeReports()
		' Runs the sample app under mono from the test's output folder and captures its standard
		' output.
		Dim start = New ProcessStartInfo("mono", "CheckMyConfigSampleApp.exe") With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
		Using sample = Process.Start(start)
			Dim output = sample.StandardOutput.ReadToEnd()
			sample.WaitForExit()

			' Expected fragments, in the order they must appear in the output, with any text
			' allowed between them.
			Dim reports = {
				"Type:        ConnectionStringConfigSetting", "Key:         CheckMyConfigSampleApp.My.MySettings.MyConnectionString", "Value:       Data Source=./FooBar.sdf",
				"Result:      Problem", "Problem:", "Exception:", "Solution:",
				"Key:         MyConnectionString2", "Result:      OK",
				"Type:        ConfigSetting", "Key:         MyWebsite", "Value:       http://localhost/mywebservice.asmx",
				"Result:      OK",
				"Result:      Problem", "Result:      OK"}
			' Escaping each fragment and joining them with .* under (?s) lets the gaps span line
			' breaks.
			Assert.Matches("(?s)" & String.Join(".*", reports.Select(AddressOf Regex.Escape)), output)
			' Five Check: lines must appear in all.
			Assert.Equal(5, Regex.Matches(output, "Check:").Count)
		End Using
	End Sub
End Class
