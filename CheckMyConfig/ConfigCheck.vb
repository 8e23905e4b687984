''' <summary>A check of a setting; its Result tells that it has not run until Check runs.</summary>
Public MustInherit Class ConfigCheck
	Public MustOverride ReadOnly Property Description As String
	Public Property Result As New ConfigCheckResult()

	Public MustOverride Sub Check()
End Class
