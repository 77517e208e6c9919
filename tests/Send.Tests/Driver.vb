Imports System.IO
Imports System.Linq
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Runs in a copy of the program's folder, started by SendTests as "Send.Tests.exe scenario port":
''' starts the gateway stand-in on the port, then runs the scenario (a method of Scenarios) in the
''' program (see ScenarioHost). Message boxes are answered from Answers (OK when it is empty) and
''' their texts kept in Messages; the texts of Notifier popups are kept in Notes.
''' </summary>
Public Module Driver

	Public Server As Global.Gateway.GatewayServer
	Public ReadOnly Notes As New List(Of String)
	Public ReadOnly Answers As New Queue(Of DialogResult)
	''' <summary>The fields of the last frmMsgDetails shown: sender, recipient, text, status, price.</summary>
	Public Details As String()
	Private ReadOnly handled As New List(Of Form)

	Public Function Main(ByVal args As String()) As Integer
		Server = Global.Gateway.GatewayServer.Load(Path.Combine(Application.StartupPath, "gateway.cfg"))
		Server.Start(CInt(args(1)))
		Return StartProgram(AddressOf AnswerDialogs, Sub()
														 Setup()
														 GetType(Scenarios).GetMethod(args(0)).Invoke(New Scenarios, Nothing)
													 End Sub)
	End Function

	''' <summary>
	''' The gateway's account, a plain connection, and an address book: Ana and Ivo without a group,
	''' Eva and Marko in the group Team.
	''' </summary>
	Private Sub Setup()
		TestDatabase.SetPassword(provider, "demo")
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
		AddContacts("Team", {"Ana", "385911111111", ""}, {"Ivo", "385912222222", ""}, {"Eva", "385913333333", "team"}, {"Marko", "385914444444", "team"})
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
	''' Waits for the running exchange with the gateway, and frmMain's handling of its result.
	''' </summary>
	Public Sub WaitForExchange()
		WaitFor(Function() Not GUICommunicator.getInstance().IsExecuting, "the exchange")
		Application.DoEvents()
		AnswerDialogs(Nothing, EventArgs.Empty)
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
