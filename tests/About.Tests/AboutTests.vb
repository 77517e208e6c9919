Imports System.Threading

''' <summary>
''' Each test runs one scenario of Scenarios (see Driver) in a fresh copy of the program (see
''' ProgramCopy).
''' Mail goes to an outbox folder of the test's own; the desktop's opener is a script that writes
''' down what it is given; the remote-support server listens on a free loopback port; the gateway's
''' address is a loopback port where nothing answers.
''' </summary>
Public Class AboutTests
	Implements IDisposable

	Private ReadOnly copy As New ProgramCopy(False)
	Private ReadOnly root As String = copy.Root
	Private ReadOnly app As String = copy.App

	Public Sub Dispose() Implements IDisposable.Dispose
		Directory.Delete(root, True)
	End Sub

	Private Sub Run(ByVal scenario As String)
		Dim bin As String = Path.Combine(root, "bin")
		Directory.CreateDirectory(bin)
		IO.File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> " & Path.Combine(root, "opened.txt") & vbLf)
		Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()

		' Started from elsewhere, as start.sh starts the program.
		copy.Run(scenario, Sub(info)
							   info.WorkingDirectory = root
							   info.EnvironmentVariables("BRADETRA_OUTBOX") = Path.Combine(root, "outbox")
							   info.EnvironmentVariables("INFOBIP_VNC_PORT") = ProgramCopy.FreePort().ToString()
							   info.EnvironmentVariables("PATH") = bin & ":" & Environment.GetEnvironmentVariable("PATH")
						   End Sub)
	End Sub

	''' <summary>What the desktop's opener was given, once count targets have come (two may run at once).</summary>
	Private Function Opened(ByVal count As Integer) As String()
		Dim file As String = Path.Combine(root, "opened.txt")
		Dim deadline As DateTime = DateTime.Now.AddSeconds(20)
		While DateTime.Now < deadline AndAlso Not (IO.File.Exists(file) AndAlso IO.File.ReadAllLines(file).Length >= count)
			Thread.Sleep(100)
		End While
		Return If(IO.File.Exists(file), IO.File.ReadAllLines(file).OrderBy(Function(x) x, StringComparer.Ordinal).ToArray(), New String() {})
	End Function

	<Fact>
	Public Sub AboutShowsTheVersionsTheAffiliateTextsAndOnlyTheEnabledButtons()
		Run("AboutBox")
	End Sub

	<Fact>
	Public Sub SupportDataIsMailedWithItsAttachmentsOrLeftInSupportDataToMailByHand()
		Run("SupportData")
		Dim sent As String = Directory.GetDirectories(Path.Combine(root, "outbox")).Single()
		Assert.Equal(New String() {"InfoBipLog.txt", "InfoBipReg.txt", "firebird.fdb", "mail.txt"}, Directory.GetFiles(sent).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x, StringComparer.Ordinal).ToArray())
		Dim mail As String = File.ReadAllText(Path.Combine(sent, "mail.txt"))
		For Each line As String In New String() {"To: support@example.com", "Registry Data: OK", "Communication Log Data: OK", "Database: OK", "Messages stay in the outbox."}
			Assert.Contains(line, mail)
		Next
		Assert.Contains("[HKEY_CURRENT_USER\SOFTWARE\BradeTra]", File.ReadAllText(Path.Combine(sent, "InfoBipReg.txt")))
		Assert.Contains("""SupportMailAddress""=""support@example.com""", File.ReadAllText(Path.Combine(sent, "InfoBipReg.txt")))
		Assert.Contains("Total cash:", File.ReadAllText(Path.Combine(sent, "InfoBipLog.txt")))

		' By hand: mail.txt waits in SupportData, which the desktop opens, without the database.
		Dim manual As String = File.ReadAllText(Path.Combine(app, "SupportData", "mail.txt"))
		Assert.Contains("Registry Data: Manually sent", manual)
		Assert.Contains("Sent by hand.", manual)
		Assert.False(File.Exists(Path.Combine(app, "SupportData", "Firebird.fdb")))
		Assert.Equal({Path.Combine(app, "SupportData")}, Opened(1))
	End Sub

	<Fact>
	Public Sub RemoteSupportOpensASessionToAViewerOnThisMachineAndEndsIt()
		Run("RemoteSupport")
	End Sub

	<Fact>
	Public Sub HelpAndNewsOpenWithTheDesktopsOpener()
		Run("HelpAndNews")
		Dim targets As String() = Opened(2)
		Assert.Equal(Path.Combine(app, "IBHelp.pdf"), targets(0))
		Assert.True(File.Exists(targets(0)))
		Assert.Matches("^http://[^/]+/downloads/news\.aspx$", targets(1))
	End Sub

End Class
