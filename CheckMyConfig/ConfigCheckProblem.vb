''' <summary>
''' Records one failure a check found: what went wrong, the exception behind it, and a suggested
''' fix.
''' </summary>
Public Class ConfigCheckProblem
	Public Sub New(problem As String, exception As Exception, solution As String)
		Me.Problem = problem
		Me.Exception = exception
		Me.Solution = solution
	End Sub

	Public ReadOnly Property Problem As String
	Public ReadOnly Property Exception As Exception
	Public ReadOnly Property Solution As String
End Class
