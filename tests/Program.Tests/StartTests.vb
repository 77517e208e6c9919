Imports System.IO
Imports System.Threading

''' <summary>
''' The start job, as a user starts the program: a copy of the program in a fresh folder, a fresh
''' home (no registry settings), no database. It runs with the LOCALE argument, which makes every
''' translated window write its texts' names to locales.txt, so the loaded main window shows there.
''' </summary>
Public Class StartTests

	Private Shared Function ProgramFolder() As String
		' tests/Program.Tests/bin/<configuration>/net48 -> BradeTra/src/bin/<configuration>/net48
		Dim here As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar))
		Dim root As DirectoryInfo = here.Parent.Parent.Parent.Parent.Parent
		Return Path.Combine(root.FullName, "BradeTra", "src", "bin", here.Parent.Name, "net48")
	End Function

	Private Shared Function Start(ByVal copy As ProgramCopy, ByVal program As String, ByVal args As String, Optional ByVal input As Boolean = False) As Process
		Dim info As ProcessStartInfo = copy.StartInfo(program, args)
		info.RedirectStandardInput = input
		info.RedirectStandardOutput = input
		Return Process.Start(info)
	End Function

	Private Shared Function ReadShared(ByVal file As String) As String
		If Not IO.File.Exists(file) Then Return ""
		Using reader As New StreamReader(New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
			Return reader.ReadToEnd()
		End Using
	End Function

	<Fact>
	Public Sub FreshStartCreatesTheDatabaseOpensTheMainWindowAndKeepsOneInstance()
		Dim copy As New ProgramCopy(False, ProgramFolder())
		Dim first As Process = Start(copy, "mono", "BradeTra.exe LOCALE")
		Try
			Dim texts As String = ""
			Dim deadline As DateTime = DateTime.Now.AddMinutes(4)
			While DateTime.Now < deadline And Not (texts.Contains("root.tool_sendreceive") And texts.Contains("tab_inbox"))
				Assert.False(first.HasExited, "the program ended while starting")
				Thread.Sleep(500)
				texts = ReadShared(Path.Combine(copy.App, "locales.txt"))
			End While
			' The main window was loaded with its tabs and toolbar tools.
			For Each key As String In New String() {"tab_contacts", "tab_simpleSent", "tab_inbox", "tab_prepared", "root.tool_sendreceive", "root.tool_options", "root.tool_import"}
				Assert.Contains(key, texts)
			Next

			' A second start finds the first instance and ends.
			Dim second As Process = Start(copy, "mono", "BradeTra.exe")
			Assert.True(second.WaitForExit(60000), "the second start did not end")
			Assert.False(first.HasExited)
		Finally
			If Not first.HasExited Then first.Kill()
			first.WaitForExit()
		End Try

		' The database was created beside the program, and AfterLoad left its draft message in it
		' (read with Firebird's isql, so that this process does not load the engine).
		Dim isql As Process = Start(copy, "isql-fb", "-user SYSDBA -q firebird.fdb", True)
		isql.StandardInput.WriteLine("select 'DRAFTS=' || count(*) from messages where messagetype_id = 1;")
		isql.StandardInput.Close()
		Dim answer As String = isql.StandardOutput.ReadToEnd()
		isql.WaitForExit()
		Assert.Contains("DRAFTS=1", answer)
		Directory.Delete(copy.Root, True)
	End Sub

End Class
