Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Threading
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Runs in a copy of the program's folder, started by SendTests as "Send.Tests.exe scenario port":
''' starts the gateway stand-in on the port, opens frmMain as the program does, then runs the
''' scenario (a method of Scenarios) on the UI thread and writes SCENARIO PASSED, or FAIL and the
''' reason. Message boxes are answered from Answers (OK when it is empty) and their texts kept in
''' Messages; the texts of Notifier popups are kept in Notes.
''' </summary>
Public Module Driver

	Public Server As Global.Gateway.GatewayServer
	Public Form As frmMain
	Public ReadOnly Messages As New List(Of String)
	Public ReadOnly Notes As New List(Of String)
	Public ReadOnly Answers As New Queue(Of DialogResult)
	''' <summary>The fields of the last frmMsgDetails shown: sender, recipient, text, status, price.</summary>
	Public Details As String()
	Private ReadOnly handled As New List(Of Form)

	Public Function Main(ByVal args As String()) As Integer
		Server = Global.Gateway.GatewayServer.Load(Path.Combine(Application.StartupPath, "gateway.cfg"))
		Server.Start(CInt(args(1)))
		Form = New frmMain()
		Dim dialogs As New System.Windows.Forms.Timer With {.Interval = 50}
		AddHandler dialogs.Tick, AddressOf AnswerDialogs
		dialogs.Start()
		Dim starter As New System.Windows.Forms.Timer With {.Interval = 200}
		AddHandler starter.Tick, Sub()
									 If Form.Visible AndAlso frmMain.splash Is Nothing Then
										 starter.Stop()
										 RunScenario(args(0))
									 End If
								 End Sub
		starter.Start()
		Application.Run(Form)
		Return 0
	End Function

	Private Sub RunScenario(ByVal name As String)
		Dim code As Integer = 0
		Try
			Setup()
			GetType(Scenarios).GetMethod(name).Invoke(New Scenarios, Nothing)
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

	''' <summary>
	''' The gateway's account, a plain connection, and an address book: Ana and Ivo without a group,
	''' Eva and Marko in the group Team.
	''' </summary>
	Private Sub Setup()
		SetPassword("demo")
		With Properties.Container
			.UseSecureConnection = False
			.UseFastSending = False
			.SendImmediately = True
			.NotifyOnDR = True
			.NotifyOnIncoming = True
			.UseLong = True
			.UseDataCoding = False
			.DefaultSenderName = ""
		End With
		Dim team As New CBO_Group(0, "Team", "")
		provider.AddGroup(team)
		For Each c As String() In {New String() {"Ana", "385911111111", ""}, New String() {"Ivo", "385912222222", ""}, New String() {"Eva", "385913333333", "team"}, New String() {"Marko", "385914444444", "team"}}
			Dim contact As New CBO_Contact(0, c(0), "Test", c(1), 0, Nothing, "", Now, "", c(1))
			provider.AddContact(contact)
			If c(2) <> "" Then provider.AddGroupcontact(New CBO_Groupcontact(0, contact.Id, team.Id))
		Next
		Form.UcAddressBook1.Reload()
	End Sub

	Public Sub SetPassword(ByVal password As String)
		Dim account As CBO_Internal = provider.GetInternal(1)
		account.Username = "demo"
		account.Pass = password
		provider.UpdateInternal(account)
	End Sub

	Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
		For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
			If handled.Contains(f) OrElse Not f.Visible Then Continue For
			If TypeOf f Is frmMessageBox Then
				handled.Add(f)
				Messages.Add(f.Controls.Find("UltraLabel1", True)(0).Text)
				f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
			ElseIf TypeOf f Is frmMsgDetails Then
				handled.Add(f)
				With CType(f, frmMsgDetails).UcMsgDetails1
					Details = {.txtSender.Text, .txtRecipient.Text, .txtText.Text, .txtStatus.Text, .txtPrice.Text}
				End With
				f.DialogResult = DialogResult.OK
			ElseIf TypeOf f Is Notifier Then
				handled.Add(f)
				Notes.Add(f.Controls.Find("LinkLabel1", True)(0).Text)
			End If
		Next
	End Sub

	''' <summary>
	''' Lets the program work (and the dialogs be answered) until the condition holds.
	''' </summary>
	Public Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal what As String)
		Dim until As DateTime = DateTime.Now.AddSeconds(60)
		While Not condition()
			If DateTime.Now > until Then Throw New TimeoutException("waiting for " & what)
			Application.DoEvents()
			Thread.Sleep(20)
		End While
	End Sub

	''' <summary>
	''' Waits for the running exchange with the gateway, and frmMain's handling of its result.
	''' </summary>
	Public Sub WaitForExchange()
		WaitFor(Function() Not GUICommunicator.getInstance().IsExecuting, "the exchange")
		Application.DoEvents()
		AnswerDialogs(Nothing, EventArgs.Empty)
	End Sub

	Public Sub Tool(ByVal key As String)
		Form.utManager.PerformToolClick(Form.utManager.Tools(key))
	End Sub

	''' <summary>
	''' The status bar item of a panel, as the user clicks it.
	''' </summary>
	Public Function PanelItem(ByVal key As String) As ToolStripItem
		For i As Integer = 0 To Form.StatusBar.Panels.Count - 1
			If Form.StatusBar.Panels(i).Key = key Then Return Form.StatusBar.Items(i)
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Calls a protected On... method, as Windows Forms does for the user's action.
	''' </summary>
	Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
		target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
	End Sub

	''' <summary>
	''' Drags data over the control and drops it there.
	''' </summary>
	Public Sub Drop(ByVal target As Control, ByVal data As Object)
		Dim e As New DragEventArgs(New DataObject(data), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
		Raise(target, "OnDragOver", e)
		Assert.Equal(DragDropEffects.Copy, e.Effect)
		Raise(target, "OnDragDrop", e)
	End Sub

	Public Function Row(ByVal grid As UltraGrid, ByVal column As String, ByVal value As Object) As UltraGridRow
		For Each r As UltraGridRow In grid.Rows
			If Object.Equals(r.Cells(column).Value, value) Then Return r
		Next
		Return Nothing
	End Function

	Public Function SentOf(ByVal messageId As Integer) As List(Of CBO_Sentmessage)
		Return provider.GetSentMessagesByMessageId(messageId).Cast(Of CBO_Sentmessage)().ToList()
	End Function

End Module
