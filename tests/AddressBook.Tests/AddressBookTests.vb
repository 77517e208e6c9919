''' <summary>
''' Each test runs one scenario of Scenarios (see Driver) in a fresh copy of the program (see
''' ProgramCopy); the database is created at the start, as on a new machine.
''' </summary>
Public Class AddressBookTests

	Private Shared Sub Run(ByVal scenario As String)
		ProgramCopy.RunFresh(scenario, False)
	End Sub

	<Fact>
	Public Sub GroupsAndContacts()
		Run("AddressBook")
	End Sub

	<Fact>
	Public Sub FieldsFilterPlaceholdersAndColumnPositions()
		Run("Columns")
	End Sub

	<Fact>
	Public Sub ImportFromTheMainWindow()
		Run("Import")
	End Sub

	<Fact>
	Public Sub TrayMenu()
		Run("Tray")
	End Sub

End Class
