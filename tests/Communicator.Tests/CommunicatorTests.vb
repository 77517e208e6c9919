Imports System.IO
Imports System.Linq

''' <summary>
''' Each test has a fresh database and its own gateway stand-in, started in-process on a free
''' loopback port, in a temporary folder.
''' </summary>
Public Class CommunicatorTests
	Implements IDisposable

	''' <summary>
	''' Field initializers run in declaration order, so the database exists before folder and p read
	''' from it; xUnit builds a new instance per test, so each test gets its own database, folder
	''' and server.
	''' </summary>
	Private ReadOnly database As New TestDatabase()
	Private ReadOnly folder As String = database.Folder
	Private ReadOnly p As FirebirdProvider = database.Provider
	Private ReadOnly server As Gateway.GatewayServer
	Private ReadOnly url As String

	Public Sub New()
		' The stored password matches the password line in server.cfg, so runs authenticate unless
		' a test changes it.
		TestDatabase.SetPassword(p, "secret")

		' With cash 1.00 and price 0.25 the account covers four messages; the two route lines are
		' the R1 and R2 that the route download must return.
		File.WriteAllText(Path.Combine(folder, "server.cfg"), "username=demo" & vbLf & "password=secret" & vbLf & "cash=1.00" & vbLf & "price=0.25" & vbLf & "route=R1;First" & vbLf & "route=R2;Second" & vbLf)
		server = Gateway.GatewayServer.Load(Path.Combine(folder, "server.cfg"))
		Dim port As Integer = ProgramCopy.FreePort()
		server.Start(port)
		' Run sets this address on every Communicator, so each call reaches this test's own
		' server.
		url = "http://127.0.0.1:" & port & "/Send.asmx"

		' Properties reads HKCU\SOFTWARE, which Mono's registry lacks on a fresh machine.
		Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE").Close()
		' Both flags are set on every construction, so a test that turns fast sending on does not
		' carry it into the next test.
		Properties.Container.UseSecureConnection = False
		Properties.Container.UseFastSending = False
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		server.Dispose()
		database.Dispose()
	End Sub

	''' <summary>
	''' A message to the numbers, put in the outbox as frmMain does.
	''' </summary>
	Private Function Prepare(ByVal text As String, ByVal ParamArray numbers As String()) As CBO_Message
		' AddMessage fills m.Id, which the recipients and PrepareOutbox then use; each recipient
		' is a bare number with no group or contact.
		Dim m As New CBO_Message(0, 1, Date.Now, "Shop", text, Nothing, 0, 0, Nothing, 0)
		p.AddMessage(m)
		For Each n As String In numbers
			p.AddRecipient(New CBO_Recipient(0, m.Id, 0, 0, n))
		Next
		p.PrepareOutbox(m.Id)
		Return m
	End Function

	Private Function Run(ByVal type As CommunicationType) As CommunicationInfo
		' A new Communicator per call means no state from an earlier run in the same test is
		' reused.
		Dim c As New Communicator(p, Nothing, 10000)
		c.Url = url
		Return c.Communicate(type)
	End Function

	Private Function Sent(ByVal m As CBO_Message) As CBO_Sentmessage()
		' Queried again on each call, so assertions see the rows as the last run left them.
		Return p.GetSentMessagesByMessageId(m.Id).Cast(Of CBO_Sentmessage)().ToArray()
	End Function

	<Fact>
	Public Sub SendingTheOutboxStoresResultsAndChargesTheAccount()
		' Cash 1.00 pays for four of the five at 0.25.
		Dim m As CBO_Message = Prepare("Hello", "385911111111", "385911111112", "385911111113", "385911111114", "385911111115")
		Dim info As CommunicationInfo = Run(CommunicationType.Send)

		' Four of five sent gives the partial state, and TotalCash 0 is 1.00 − 4 × 0.25.
		Assert.Equal(CommunicatorState.WarnPartiallySend, info.State)
		Assert.Equal(4, info.SentCount)
		Assert.Equal(0D, info.TotalCash)
		Assert.Equal(4, Sent(m).Count(Function(s) s.Status = MessageStatuses.Sent AndAlso s.Price = 0.25D AndAlso s.Smsc_sign <> ""))
		Assert.Equal(1, Sent(m).Count(Function(s) s.Status = MessageStatuses.NotEnoughCredits))
		' The message header moves to the sent type even though one recipient was refused for
		' credit.
		Assert.Equal(MessageTypes.SentMessage, CType(p.GetMessage(m.Id).Messagetype_id, MessageTypes))
	End Sub

	<Fact>
	Public Sub ReceivingBringsSubmitResponsesDeliveryReportsAndIncomingMessages()
		' With fast sending the send returns no Smsc_sign, so the submit response, the delivery
		' report and the file dropped into the server's inbox all arrive with the later live
		' update.
		Properties.Container.UseFastSending = True
		Dim m As CBO_Message = Prepare("Hi", "385911111111")
		Assert.Equal(1, Run(CommunicationType.Send).SentCount)
		Assert.True(String.IsNullOrEmpty(Sent(m)(0).Smsc_sign))
		File.WriteAllText(Path.Combine(server.Inbox, "1.txt"), "385933333333" & vbLf & "Reply text")

		Dim info As CommunicationInfo = Run(CommunicationType.LiveUpdate)

		Assert.Equal(CommunicatorState.OK, info.State)
		Assert.Equal(1, info.DRArrived)
		Assert.Equal(1, info.IncomingArrived)
		' The notifier text joins the first line of the inbox file (sender) and the second (text)
		' as "sender: text".
		Assert.Equal("385933333333: Reply text", info.FirstIncomingNotifyText)
		Dim s As CBO_Sentmessage = Sent(m)(0)
		Assert.Equal(MessageStatuses.Delivered, CType(s.Status, MessageStatuses))
		Assert.NotEqual(Date.MinValue, s.Dr_arrivaltime)
		Assert.Equal(0.25D, s.Price)
		Dim inbox As DataTable = p.GetAllIncomingMessages()
		Assert.Equal("385933333333", inbox.Rows(0)("SENDER"))
		Assert.Equal("Reply text", inbox.Rows(0)("MESSAGE_TEXT"))
		' A second live update finds nothing pending, so the first one consumed both the delivery
		' report and the inbox file.
		Assert.Equal(CommunicatorState.NoCommunication, Run(CommunicationType.LiveUpdate).State)
	End Sub

	<Fact>
	Public Sub DownloadingRoutesReplacesTheStoredOnes()
		' The download must drop this route, leaving only R1 and R2 from server.cfg.
		p.AddRoute(New CBO_Route(0, "OLD", "Old route"))
		Assert.Equal(CommunicatorState.OK, Run(CommunicationType.DownloadRoutes).State)
		' Sorted so the comparison does not depend on the order the database returns routes.
		Assert.Equal({"R1", "R2"}, p.GetAllRoutes().Cast(Of CBO_Route)().Select(Function(r) r.Code).OrderBy(Function(c) c).ToArray())
	End Sub

	<Fact>
	Public Sub FailuresGiveTheirStatesAndKeepTheOutbox()
		Dim m As CBO_Message = Prepare("Hello", "385911111111")
		TestDatabase.SetPassword(p, "wrong")
		Assert.Equal(CommunicatorState.ErrorCannotAuthenticate, Run(CommunicationType.Send).State)
		' The password is restored first so that authentication does not fail before the version
		' check is reached.
		TestDatabase.SetPassword(p, "secret")
		server.MinVersion = "999.0"
		Assert.Equal(CommunicatorState.DifferentVersion, Run(CommunicationType.Send).State)
		' With the server stopped the connection itself fails.
		server.Dispose()
		Assert.Equal(CommunicatorState.ErrorCommunicationProblem, Run(CommunicationType.Send).State)

		' After all three failed runs the recipient row is still NotSent and the message is still
		' prepared, so a failure leaves the outbox to be sent again.
		Assert.Equal(MessageStatuses.NotSent, CType(Sent(m)(0).Status, MessageStatuses))
		Assert.Equal(MessageTypes.PreparedMessage, CType(p.GetMessage(m.Id).Messagetype_id, MessageTypes))
	End Sub
End Class
