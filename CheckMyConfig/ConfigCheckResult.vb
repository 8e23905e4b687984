''' <summary>
''' A check's outcome: NotRun until a check sets it, plus a message and the problems found; ToString
''' gives only the status.
''' </summary>
Public Class ConfigCheckResult
	Public Enum ResultStatus
		NotRun
		OK
		Problem
	End Enum

	Public Property Status As ResultStatus = ResultStatus.NotRun
	Public Property Message As String = "The check has not run."
	Public ReadOnly Property Problems As New List(Of ConfigCheckProblem)

	Public Overrides Function ToString() As String
		Return Status.ToString()
	End Function
End Class
