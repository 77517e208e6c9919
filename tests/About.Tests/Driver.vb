Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' Runs in a copy of the program's folder, started by AboutTests as "About.Tests.exe scenario port":
''' sets the registry as an installer would, then runs the scenario (a method of Scenarios) in the
''' program (see ScenarioHost). A timer plays the user: message boxes are answered Yes or OK (their
''' texts kept in Messages), the other dialogs by the steps queued for them with Expect.
''' </summary>
Public Module Driver

	Private ReadOnly steps As New List(Of KeyValuePair(Of Type, Action(Of Form)))
	Private ReadOnly acting As New List(Of Form)

	Public Function Main(ByVal args As String()) As Integer
		Dim settings As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\BradeTra")
		settings.SetValue("ApplicationAffiliateData", "SMS Messenger#$for Example Ltd")
		settings.SetValue("AffiliateName", "Example Ltd")
		settings.SetValue("AffiliateWeb", "www.example.com")
		settings.SetValue("SupportMailAddress", "support@example.com")
		settings.SetValue("RemoteControl", "True")
		settings.SetValue("SupportControl", (args(0) <> "AboutBox").ToString())
		settings.Close()

		' An exception in the message loop (Mono's Windows Forms now and then fails to paint) is
		' noted instead of stopping at Windows Forms' error dialog.
		AddHandler Application.ThreadException, Sub(sender, e) Messages.Add("exception: " & e.Exception.Message)
		Return StartProgram(AddressOf Drive, Sub()
												 GetType(Scenarios).GetMethod(args(0)).Invoke(Nothing, Nothing)
												 Assert.Empty(steps)
											 End Sub)
	End Function

	''' <summary>The next time a dialog of this type is on top, the user does this in it.</summary>
	Public Sub Expect(Of T As Form)(ByVal action As Action(Of T))
		steps.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) action(CType(f, T))))
	End Sub

	''' <summary>
	''' Answers the message box on top, or runs the first step queued for the dialog on top. A step runs
	''' after the tick, so that the dialogs it opens get answered too; while it runs, its own dialog
	''' gets no further step.
	''' </summary>
	Private Sub Drive(ByVal sender As Object, ByVal e As EventArgs)
		Dim top As Form = Application.OpenForms.Cast(Of Form)().Reverse().FirstOrDefault(Function(f) f.Visible AndAlso f.Modal AndAlso Not TypeOf f Is ProgressDialog)
		If top Is Nothing OrElse acting.Contains(top) Then Return
		If TypeOf top Is frmMessageBox Then
			Messages.Add(top.Controls.Find("UltraLabel1", True)(0).Text)
			Dim yes As Button = CType(top.Controls.Find("btn2", True)(0), Button)
			CType(If(yes.Visible, yes, top.Controls.Find("btn3", True)(0)), Button).PerformClick()
		ElseIf steps.Any(Function(s) s.Key Is top.GetType()) Then
			Dim [step] As KeyValuePair(Of Type, Action(Of Form)) = steps.First(Function(s) s.Key Is top.GetType())
			steps.Remove([step])
			Dim act As Action(Of Form) = [step].Value
			acting.Add(top)
			top.BeginInvoke(New MethodInvoker(Sub()
												  Try
													  act(top)
												  Finally
													  acting.Remove(top)
												  End Try
											  End Sub))
		End If
	End Sub

End Module

''' <summary>The user's part in each test of AboutTests; checks what only the program can see.</summary>
Public Class Scenarios

	Public Shared Sub AboutBox()
		Dim texts As String() = Nothing
		Dim buttons As Boolean() = Nothing
		Expect(Of frmAbout)(Sub(a)
								texts = {a.lblApp.Text, a.lblProvider.Text, a.lblAppName.Text, a.lblAppCopyRight.Text, a.lnkAffiliate.Text}
								buttons = {a.ubDebug IsNot Nothing, a.ubRemote IsNot Nothing}
								a.ubOk.PerformClick()
							End Sub)
		Tool("menuAbout")
		Assert.Equal({Application.ProductVersion, "DatabaseLayer v1", "SMS Messenger" & vbLf & "for Example Ltd", "© 2006 Example Ltd", "www.example.com"}, texts)
		' Support data is off in this installation.
		Assert.Equal({False, True}, buttons)
	End Sub

	''' <summary>A receive where no gateway answers writes the comm log; then support data is sent three times, the last without its database file.</summary>
	Public Shared Sub SupportData()
		Tool("receive")
		WaitFor(Function() Not GUICommunicator.getInstance().IsExecuting, "the exchange")
		Expect(Of frmAbout)(Sub(a) a.ubDebug.PerformClick())
		Expect(Of frpSupportData)(Sub(d)
									  d.utSupportExplanation.Text = "Messages stay in the outbox."
									  d.ucbSendDatabase.Checked = True
									  d.ubSendOK.PerformClick()
								  End Sub)
		Expect(Of frmAbout)(Sub(a) a.ubDebug.PerformClick())
		Expect(Of frpSupportData)(Sub(d)
									  d.utSupportExplanation.Text = "Sent by hand."
									  d.uoSetMode.CheckedIndex = 1
									  d.ubSendOK.PerformClick()
								  End Sub)
		' By hand with the database while its file can't be read: the error is shown, not thrown.
		Dim database As String = Path.Combine(Application.StartupPath, "firebird.fdb")
		Expect(Of frmAbout)(Sub(a)
								File.Move(database, database & ".away")
								Try
									a.ubDebug.PerformClick()
								Finally
									File.Move(database & ".away", database)
								End Try
							End Sub)
		Expect(Of frpSupportData)(Sub(d)
									  d.uoSetMode.CheckedIndex = 1
									  d.ucbSendDatabase.Checked = True
									  d.ubSendOK.PerformClick()
								  End Sub)
		Expect(Of frmAbout)(Sub(a) a.ubOk.PerformClick())
		Tool("menuAbout")
		Assert.Contains(Messages, Function(m) m.StartsWith("Greška! System.IO.FileNotFoundException"))
	End Sub

	''' <summary>
	''' A support viewer listens on this machine. An address elsewhere is refused; a session to the
	''' viewer is stopped with the button, and another one by leaving the program (with a sent message
	''' chosen).
	''' </summary>
	Public Shared Sub RemoteSupport()
		Dim viewer As New TcpListener(IPAddress.Loopback, 0)
		viewer.Start()
		Dim port As Integer = CType(viewer.LocalEndpoint, IPEndPoint).Port
		Dim seen As New List(Of String)
		Dim session As Tasks.Task(Of TcpClient) = Nothing
		' The first line the viewer gets, or Nothing when the session has ended.
		Dim screen As Func(Of String) = Function()
											If Not session.Wait(20000) Then Return "no session"
											session.Result.ReceiveTimeout = 20000
											Return New StreamReader(session.Result.GetStream()).ReadLine()
										End Function
		Dim connect As Func(Of String, Action(Of frmAbout)) = Function(host) Sub(a)
																				 Expect(Of frmRemoteConn)(Sub(d)
																											  d.ServerAddress = host
																											  d.ServerPort = port
																											  d.ubOK.PerformClick()
																										  End Sub)
																				 If session Is Nothing OrElse session.IsCompleted Then session = viewer.AcceptTcpClientAsync()
																				 a.ubRemote.PerformClick()
																				 seen.Add(host & ": " & a.ProcesRunning() & ", " & a.ubRemote.Text)
																			 End Sub

		Expect(Of frmAbout)(connect("support.example"))
		Expect(Of frmAbout)(connect("127.0.0.1"))
		Expect(Of frmAbout)(Sub(a)
								seen.Add(screen())
								a.ubRemote.PerformClick()
								seen.Add("stopped: " & a.ProcesRunning() & ", " & a.ubRemote.Text)
								seen.Add(screen())
							End Sub)
		Expect(Of frmAbout)(connect("127.0.0.1"))
		Expect(Of frmAbout)(Sub(a)
								seen.Add(screen())
								a.ubOk.PerformClick()
							End Sub)
		Tool("menuAbout")
		' The program is left with a sent message chosen in the archive; it closes with no exception.
		Dim sent As New CBO_Message(0, MessageTypes.SentMessage, Date.Now, "Shop", "Hi", Date.Now, 0, 0, Nothing, 0)
		provider.AddMessage(sent)
		provider.AddSentmessage(New CBO_Sentmessage(0, sent.Id, "Hi", "385911111111", Date.Now, 0, MessageStatuses.Delivered, Nothing, Nothing, 0, 0, 0, Nothing, 0, Nothing, 0))
		Form.simpleSentItems.ReloadNeeded = True
		Form.tabControl.Tabs("simpleSent").Selected = True
		Dim archive As Infragistics.Win.UltraWinGrid.UltraGrid = Form.simpleSentItems.ugMessages
		archive.ActiveRow = archive.Rows(0)
		archive.Rows(0).Selected = True
		WaitFor(Function() CType(archive, DataGridView).SelectedRows.Count = 1, "the message shown chosen")
		Dim before As Integer = Messages.Count
		Tool("menuExit")
		Assert.DoesNotContain(Messages.Skip(before), Function(m) m.StartsWith("exception:"))
		Assert.True(Form.IsDisposed)
		seen.Add(screen())
		viewer.Stop()

		Dim connectText As String = Translator.GetExternalString("button_remoteConn")
		Dim disconnectText As String = Translator.GetExternalString("button_remoteDisconn")
		Assert.Equal(New String() {
			"support.example: False, " & connectText,
			"127.0.0.1: True, " & disconnectText,
			"InfoBipVncServer session " & Environment.MachineName & " " & Environment.UserName,
			"stopped: False, " & connectText,
			Nothing,
			"127.0.0.1: True, " & disconnectText,
			"InfoBipVncServer session " & Environment.MachineName & " " & Environment.UserName,
			Nothing}, seen.ToArray())
		Assert.Contains("Neuspjeli pokušaj spajanja!", Messages)
	End Sub

	Public Shared Sub HelpAndNews()
		Tool("help")
		Tool("news")
	End Sub

End Class
