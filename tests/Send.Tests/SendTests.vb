''' <summary>
''' Each test runs one scenario of Scenarios (see Driver) in a fresh copy of the program, with the
''' gateway stand-in (see ProgramCopy); the database is created at the start, as on a new machine.
''' </summary>
Public Class SendTests

	Private Shared Sub Run(ByVal scenario As String)
		ProgramCopy.RunFresh(scenario, True)
	End Sub

	<Fact>
	Public Sub Composing()
		Run("Composing")
	End Sub

	<Fact>
	Public Sub Sending()
		Run("Sending")
	End Sub

	<Fact>
	Public Sub SendAndReceive()
		Run("SendAndReceive")
	End Sub

	<Fact>
	Public Sub SentArchives()
		Run("SentArchives")
	End Sub

End Class
