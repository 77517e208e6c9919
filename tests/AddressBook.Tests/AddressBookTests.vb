Imports System.Threading

''' <summary>
''' Each test copies the program (this folder holds it, with the driver) to a fresh folder, with a
''' fresh home (registry, Firebird's locks), and runs one scenario of Scenarios there (see Driver);
''' the database is created at the start, as on a new machine.
''' </summary>
Public Class AddressBookTests

	Private Shared Sub Run(ByVal scenario As String)
		Dim root As String = Path.Combine(Path.GetTempPath(), "bradetra-book-" & Guid.NewGuid().ToString("N"))
		Dim app As String = Path.Combine(root, "app")
		Dim home As String = Path.Combine(root, "home")
		Directory.CreateDirectory(app)
		Directory.CreateDirectory(home)
		For Each file As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
			If Not file.EndsWith(".fdb") And Not file.EndsWith(".log") Then IO.File.Copy(file, Path.Combine(app, Path.GetFileName(file)))
		Next
		Dim info As New ProcessStartInfo("mono", "AddressBook.Tests.exe " & scenario)
		info.WorkingDirectory = app
		info.UseShellExecute = False
		info.RedirectStandardOutput = True
		info.EnvironmentVariables("HOME") = home
		info.EnvironmentVariables("MONO_IOMAP") = "all"
		info.EnvironmentVariables("FIREBIRD_LOCK") = Path.Combine(home, "firebird")
		Dim driver As Process = Process.Start(info)
		Dim output As String = ""
		Dim reader As New Thread(Sub() output = driver.StandardOutput.ReadToEnd())
		reader.Start()
		Dim ended As Boolean = driver.WaitForExit(240000)
		If Not ended Then driver.Kill()
		reader.Join(10000)
		Assert.True(ended AndAlso output.Contains("SCENARIO PASSED"), scenario & ": " & output)
		Directory.Delete(root, True)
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
