Imports System.Reflection
Imports System.Threading

''' <summary>
''' The driver's common part, run in a copy of the test folder (see ProgramCopy): opens frmMain as
''' the program does, with a timer that plays the user in the dialogs, runs the scenario on the UI
''' thread once the main window shows and writes SCENARIO PASSED, or FAIL and the reason, as its
''' last line. The texts of the message boxes answered are kept in Messages.
''' </summary>
Public Module ScenarioHost

	Public Form As frmMain
	Public ReadOnly Messages As New List(Of String)

	''' <summary>
	''' Opens frmMain; answer ticks every 50 ms; scenario runs once the window shows and the splash is
	''' gone, then the process ends.
	''' </summary>
	Public Function StartProgram(ByVal answer As EventHandler, ByVal scenario As Action) As Integer
		Form = New frmMain()
		Dim dialogs As New System.Windows.Forms.Timer With {.Interval = 50}
		AddHandler dialogs.Tick, answer
		dialogs.Start()
		Dim starter As New System.Windows.Forms.Timer With {.Interval = 200}
		AddHandler starter.Tick, Sub()
									 If Form.Visible AndAlso frmMain.splash Is Nothing Then
										 starter.Stop()
										 RunScenario(scenario)
									 End If
								 End Sub
		starter.Start()
		Application.Run(Form)
		Return 0
	End Function

	Private Sub RunScenario(ByVal scenario As Action)
		Dim code As Integer = 0
		Dim watchdog As New Thread(Sub()
									   Thread.Sleep(150000)
									   Console.WriteLine("FAIL: timed out; message boxes: " & String.Join(" | ", Messages))
									   Console.Out.Flush()
									   Process.GetCurrentProcess().Kill()
								   End Sub)
		watchdog.IsBackground = True
		watchdog.Start()
		Try
			scenario()
			Console.WriteLine("SCENARIO PASSED")
		Catch ex As Exception
			If TypeOf ex Is TargetInvocationException Then ex = ex.InnerException
			Console.WriteLine("FAIL: " & ex.ToString())
			Console.WriteLine("message boxes: " & String.Join(" | ", Messages))
			code = 1
		End Try
		Console.Out.Flush()
		' Ends at once: Mono's Windows Forms can fail in finalizers while a process exits.
		If code = 0 Then Process.GetCurrentProcess().Kill()
		Environment.Exit(code)
	End Sub

	''' <summary>Lets the program work (and the dialogs be answered) until the condition holds.</summary>
	Public Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal what As String)
		Dim until As DateTime = DateTime.Now.AddSeconds(60)
		While Not condition()
			If DateTime.Now > until Then Throw New TimeoutException("waiting for " & what)
			Application.DoEvents()
			Thread.Sleep(20)
		End While
	End Sub

	Public Sub Tool(ByVal key As String)
		Form.utManager.PerformToolClick(Form.utManager.Tools(key))
	End Sub

	Public Function T(ByVal key As String) As String
		Return Translator.GetExternalString(key, "")
	End Function

	''' <summary>
	''' Stores the group and the contacts (name, number, and a non-empty third field for a member of
	''' the group), then reloads the address book.
	''' </summary>
	Public Sub AddContacts(ByVal groupName As String, ByVal ParamArray contacts As String()())
		Dim group As New CBO_Group(0, groupName, "")
		provider.AddGroup(group)
		For Each c As String() In contacts
			Dim contact As New CBO_Contact(0, c(0), "Test", c(1), 0, Nothing, "", Now, "", c(1))
			provider.AddContact(contact)
			If c(2) <> "" Then provider.AddGroupcontact(New CBO_Groupcontact(0, contact.Id, group.Id))
		Next
		Form.UcAddressBook1.Reload()
	End Sub

	''' <summary>Drags data over the control (to the screen point x, y) and drops it there.</summary>
	Public Sub Drop(ByVal target As Control, ByVal data As Object, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0)
		Dim e As New DragEventArgs(New DataObject(data), 0, x, y, DragDropEffects.Copy, DragDropEffects.None)
		Raise(target, "OnDragOver", e)
		Assert.Equal(DragDropEffects.Copy, e.Effect)
		Raise(target, "OnDragDrop", e)
	End Sub

	''' <summary>Calls a protected On... method, as Windows Forms does for the user's action.</summary>
	Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
		target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
	End Sub

End Module
