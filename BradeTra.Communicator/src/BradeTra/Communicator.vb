Imports log4net
Imports cynonix
Imports System.Net

Namespace BradeTra
''' <summary>
''' The program's communicator: sends the outbox, brings in submit responses, delivery reports and
''' incoming messages, downloads the routes, and stores all of it through the data provider.
''' CommInfo holds the totals, counters, notify texts and State of the last exchange.
''' </summary>
Public Class Communicator
    Inherits BaseCommunicator

    ''' <summary>
    ''' Size limits of one request: contents per request, destinations per content.
    ''' </summary>
    Private Const MaxContents As Integer = 50
    Private Const MaxDestinations As Integer = 100

    Private Shared logger As ILog = LogManager.GetLogger(GetType(Communicator))
    Private _provider As DataProvider
    ''' <summary>
    ''' The first state other than OK met during one exchange; errors replace a warning.
    ''' </summary>
    Private _problem As CommunicatorState
    ''' <summary>
    ''' True once the gateway has answered in this exchange, so the totals are known.
    ''' </summary>
    Private _answered As Boolean

    ''' <summary>
    ''' timeout is in milliseconds (0 keeps the default). The gateway's address is the GatewayUrl
    ''' setting; see Url.
    ''' </summary>
    Public Sub New(ByVal provider As DataProvider, ByVal delegateSub As ContinueProcessing, ByVal timeout As Integer, Optional ByVal isSimulated As Boolean = False)
        MyBase.New(New wsCommunicator, delegateSub, timeout, isSimulated)
        _provider = provider
        If timeout > 0 Then _communicator.Timeout = timeout
    End Sub

    Public Property Url() As String
        Get
            Return _communicator.Url
        End Get
        Set(ByVal Value As String)
            _communicator.Url = Value
        End Set
    End Property

    ''' <summary>
    ''' Applies the proxy options to every web request of the process; without ProxyUse the
    ''' requests go direct.
    ''' </summary>
    Public Shared Sub SetupProxy()
        Dim p As Properties = Properties.Container
        If p.ProxyUse Then
            Dim proxy As New WebProxy(p.ProxyHostname, p.ProxyPort)
            If p.ProxyUseDefaultCredentials Then
                proxy.UseDefaultCredentials = True
            Else
                proxy.Credentials = New NetworkCredential(p.ProxyUsername, p.ProxyPassword, p.ProxyDomain)
            End If
            WebRequest.DefaultWebProxy = proxy
        Else
            WebRequest.DefaultWebProxy = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Runs one exchange and returns CommInfo. Send and SyncPrepared send the outbox; Receive,
    ''' Refresh and LiveUpdate fetch the feed; SendAndReceive and all do both; DownloadRoutes
    ''' replaces the stored routes. An error stops the exchange.
    ''' </summary>
    Public Function Communicate(ByVal type As BradeTra.CommunicationType, Optional ByVal isAutomatic As Boolean = False) As CommunicationInfo
        Initialize(isAutomatic, type)
        _problem = CommunicatorState.OK
        _answered = False
        If Properties.Container.UseFastSending Then
            _ProcessingMethod = ProcessMethodType.Fast
        Else
            _ProcessingMethod = ProcessMethodType.Slow
        End If

        Try
            If Not HostResolves() Then
                _problem = CommunicatorState.NoInternet
            Else
                Select Case type
                    Case BradeTra.CommunicationType.Send, BradeTra.CommunicationType.SyncPrepared
                        SendOutbox()
                    Case BradeTra.CommunicationType.SendAndReceive, BradeTra.CommunicationType.all
                        SendOutbox()
                        ReceiveFeed()
                    Case BradeTra.CommunicationType.DownloadRoutes
                        DownloadRoutes()
                    Case Else
                        ReceiveFeed()
                End Select
                ' An empty outbox sends nothing; the routes call, which changes nothing, brings
                ' the totals.
                If Not _answered AndAlso GoOn() Then
                    Answered(ReceiveContents(GetAuthentication(New wsRequestAuthentication), CommunicationType.DownloadRoutes))
                End If
            End If
        Catch ex As Exception
            logger.Error(ex)
            Problem(CommunicatorState.ErrorCommunicationProblem)
        End Try

        If _problem = CommunicatorState.InvalidVersionError Then
            State = CommunicatorState.DifferentVersion
        ElseIf _problem <> CommunicatorState.OK Then
            State = _problem
        ElseIf type <> BradeTra.CommunicationType.DownloadRoutes AndAlso CommInfo.SentCount + CommInfo.DRArrived + CommInfo.IncomingArrived = 0 Then
            State = CommunicatorState.NoCommunication
        Else
            State = CommunicatorState.OK
        End If
        WriteLogToFile()
        Return CommInfo
    End Function

    Protected Overrides Function getRequestByContents(ByVal contents As ArrayList) As wsRequest
        Dim req As New wsRequest
        GetAuthentication(req)
        req.Contents = CType(contents.ToArray(GetType(content)), content())
        Return req
    End Function

    ''' <summary>
    ''' Fills in the account of INTERNALS row 1, with the password decrypted, and the program's
    ''' version.
    ''' </summary>
    Private Function GetAuthentication(ByVal req As wsRequestAuthentication) As wsRequestAuthentication
        Dim internal As CBO_Internal = _provider.GetInternal(1)
        If internal Is Nothing Then internal = New CBO_Internal
        req.Username = internal.Username
        req.Password = JalnoVan.Security.DESDecryptData(internal.Pass, JalnoVan.Security.ECryptoType.DES3)
        req.ClientVersion = System.Windows.Forms.Application.ProductVersion
        Return req
    End Function

    ''' <summary>
    ''' Without a proxy the gateway's host name has to resolve, else there is no connection to the
    ''' Internet. An address that is no URL is left to the request to fail.
    ''' </summary>
    Private Function HostResolves() As Boolean
        Dim address As Uri = Nothing
        If _isSimulated OrElse Properties.Container.ProxyUse OrElse Not Uri.TryCreate(_communicator.Url, UriKind.Absolute, address) Then Return True
        Try
            Dns.GetHostAddresses(address.Host)
            Return True
        Catch ex As Exception
            logger.Error(ex)
            Return False
        End Try
    End Function

    Private Sub Problem(ByVal s As CommunicatorState)
        If Not Stopped() Then _problem = s
    End Sub

    ''' <summary>
    ''' True once an error (other than a partial send) has stopped the exchange.
    ''' </summary>
    Private Function Stopped() As Boolean
        Return _problem <> CommunicatorState.OK AndAlso _problem <> CommunicatorState.WarnPartiallySend
    End Function

    ''' <summary>
    ''' True while no error has stopped the exchange and the caller has not aborted it.
    ''' </summary>
    Private Function GoOn() As Boolean
        If Stopped() Then Return False
        Return _delegateSub Is Nothing OrElse _delegateSub()
    End Function

    ''' <summary>
    ''' True when the gateway answered the request with OK; else its state is kept.
    ''' </summary>
    Private Function Answered(ByVal resp As wsResponseBase) As Boolean
        If State <> CommunicatorState.OK Then
            Problem(State)
            Return False
        End If
        _answered = True
        Return Not resp Is Nothing
    End Function

    ''' <summary>
    ''' Sends every destination of the prepared messages that is still NotSent, a content per text,
    ''' writes each destination's result back, and moves the messages left with no NotSent
    ''' destination to the sent messages.
    ''' </summary>
    Private Sub SendOutbox()
        Dim messages As IList = _provider.GetMessagesByMessageTypeId(BradeTra.MessageTypes.PreparedMessage)
        Dim sentByMessage As New Hashtable
        Dim waiting As New Hashtable
        Dim contents As New ArrayList

        For Each msg As CBO_Message In messages
            Dim byText As New Hashtable
            Dim coding As New Hashtable
            Dim texts As New ArrayList
            Dim sms As IList = _provider.GetSentMessagesByMessageId(msg.Id)
            sentByMessage(msg.Id) = sms
            For Each sm As CBO_Sentmessage In sms
                If sm.Status = MessageStatuses.NotSent Then
                    Dim text As String = sm.Message_text
                    If String.IsNullOrEmpty(text) Then text = msg.Message_text & ""
                    If Not byText.ContainsKey(text) Then
                        byText(text) = New ArrayList
                        coding(text) = sm.Datacoding <> 0 OrElse msg.Datacoding <> 0
                        texts.Add(text)
                    End If
                    Dim d As New destination
                    d.ClientId = sm.Id
                    d.Number = sm.Destination_address
                    CType(byText(text), ArrayList).Add(d)
                    waiting(sm.Id) = sm
                End If
            Next
            For Each text As String In texts
                Dim dests As ArrayList = CType(byText(text), ArrayList)
                For i As Integer = 0 To dests.Count - 1 Step MaxDestinations
                    Dim c As New content
                    c.Sender = msg.Sendername
                    c.Text = text
                    c.Flash = msg.Is_flash <> 0
                    c.Route = msg.Routecode
                    c.MessageType = cynonix.MessageTypes.NormalMessage
                    If CBool(coding(text)) Then c.DataCoding = DataCodingType.UnicodeEncoding
                    c.Destinations = CType(dests.GetRange(i, Math.Min(MaxDestinations, dests.Count - i)).ToArray(GetType(destination)), destination())
                    contents.Add(c)
                Next
            Next
        Next

        Dim rejected As Boolean = False
        For i As Integer = 0 To contents.Count - 1 Step MaxContents
            If Not GoOn() Then Exit For
            Dim resp As wsResponse = CType(SendContents(contents.GetRange(i, Math.Min(MaxContents, contents.Count - i))), wsResponse)
            If Answered(resp) AndAlso Not resp.Results Is Nothing Then
                For Each r As destinationResult In resp.Results
                    Dim sm As CBO_Sentmessage = CType(waiting(r.ClientId), CBO_Sentmessage)
                    If Not sm Is Nothing Then
                        StoreResult(sm, r)
                        If sm.Status = MessageStatuses.Sent Then
                            CommInfo.SentCount += 1
                        Else
                            rejected = True
                        End If
                    End If
                Next
            End If
        Next
        If rejected Then Problem(CommunicatorState.WarnPartiallySend)

        For Each msg As CBO_Message In messages
            Dim done As Boolean = True
            For Each sm As CBO_Sentmessage In CType(sentByMessage(msg.Id), IList)
                If sm.Status = MessageStatuses.NotSent Then done = False
            Next
            If done Then
                msg.Messagetype_id = BradeTra.MessageTypes.SentMessage
                msg.Datesent = Now
                _provider.UpdateMessage(msg)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes a destination's result (status, SMSC sign, price, time sent) to its sent message.
    ''' </summary>
    Private Sub StoreResult(ByVal sm As CBO_Sentmessage, ByVal r As destinationResult)
        sm.Status = r.Status
        If Not String.IsNullOrEmpty(r.SmscId) Then sm.Smsc_sign = r.SmscId
        sm.Price = r.Price
        sm.Date_sent = r.Timestamp
        _provider.UpdateSentmessage(sm)
    End Sub

    ''' <summary>
    ''' Stores the feed in its order: submit responses complete the sent messages by client id,
    ''' delivery reports set status and arrival time of the sent message with their SMSC sign,
    ''' incoming messages go to the inbox.
    ''' </summary>
    Private Sub ReceiveFeed()
        If Not GoOn() Then Return
        Dim answer As wsResponseBase = ReceiveContents(GetAuthentication(New wsRequestAuthentication), CommunicationType.ReceiveIncoming)
        Dim feed As rssFeed = Nothing
        If TypeOf answer Is rssFeed Then feed = CType(answer, rssFeed)
        If Not Answered(feed) OrElse feed.Items Is Nothing Then Return

        Dim bySign As Hashtable = Nothing
        For Each item As rssItem In feed.Items
            Select Case item.ItemType
                Case IncomingMessageTypes.SubmitResponse
                    Dim sm As CBO_Sentmessage = _provider.GetSentmessage(item.ClientId)
                    If Not sm Is Nothing Then
                        StoreResult(sm, item)
                        If Not bySign Is Nothing AndAlso Not String.IsNullOrEmpty(sm.Smsc_sign) Then bySign(sm.Smsc_sign) = sm
                    End If
                Case IncomingMessageTypes.DeliveryReport
                    If bySign Is Nothing Then bySign = SentBySign()
                    Dim sm As CBO_Sentmessage = Nothing
                    If Not String.IsNullOrEmpty(item.SmscId) Then sm = CType(bySign(item.SmscId), CBO_Sentmessage)
                    If Not sm Is Nothing Then
                        sm.Status = item.Status
                        sm.Dr_arrivaltime = item.Timestamp
                        sm.Is_new = 1
                        _provider.UpdateSentmessage(sm)
                        CommInfo.DRArrived += 1
                        If CommInfo.DRArrived = 1 Then
                            CommInfo.FirstDRNotifyText = sm.Destination_address & ": " & Translator.GetExternalString("msgstatus_" & sm.Status, "")
                        End If
                    End If
                Case IncomingMessageTypes.IncomingMessage
                    StoreIncoming(item)
            End Select
        Next
    End Sub

    Private Function SentBySign() As Hashtable
        Dim table As New Hashtable
        For Each sm As CBO_Sentmessage In _provider.GetAllSentmessages()
            If Not String.IsNullOrEmpty(sm.Smsc_sign) Then table(sm.Smsc_sign) = sm
        Next
        Return table
    End Function

    ''' <summary>
    ''' An incoming message is a message of type IncomingMessage from the sender's number, with
    ''' one new, delivered sent message from that number.
    ''' </summary>
    Private Sub StoreIncoming(ByVal item As rssItem)
        Dim msg As New CBO_Message(0, BradeTra.MessageTypes.IncomingMessage, item.Timestamp, item.Sender, item.Text, Nothing, 0, 0, Nothing, 0)
        _provider.AddMessage(msg)
        Dim sm As New CBO_Sentmessage(0, msg.Id, item.Text, item.Sender, item.Timestamp, 0, MessageStatuses.Delivered, Nothing, Nothing, 0, 0, 0, Nothing, 1, Nothing, 0)
        _provider.AddSentmessage(sm)
        CommInfo.IncomingArrived += 1
        If CommInfo.IncomingArrived = 1 Then CommInfo.FirstIncomingNotifyText = item.Sender & ": " & item.Text
    End Sub

    ''' <summary>
    ''' Replaces the stored routes with the gateway's.
    ''' </summary>
    Private Sub DownloadRoutes()
        If Not GoOn() Then Return
        Dim answer As wsResponseBase = ReceiveContents(GetAuthentication(New wsRequestAuthentication), CommunicationType.DownloadRoutes)
        Dim resp As wsRoutesResponse = Nothing
        If TypeOf answer Is wsRoutesResponse Then resp = CType(answer, wsRoutesResponse)
        If Not Answered(resp) Then Return
        For Each old As CBO_Route In _provider.GetAllRoutes()
            _provider.DeleteRoute(old)
        Next
        If Not resp.Routes Is Nothing Then
            For Each r As route In resp.Routes
                _provider.AddRoute(New CBO_Route(0, r.Code, r.Description))
            Next
        End If
    End Sub

End Class
End Namespace
