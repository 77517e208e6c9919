Imports log4net
Imports cynonix
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography.X509Certificates

Namespace BradeTra
Public Enum CommunicatorState
    OK
    WarnPartiallySend
    ErrorCommunicationProblem
    ErrorCannotAuthenticate
    ServerError
    InvalidVersionError
    ''' <summary>The gateway's host can't be found: no connection to the Internet.</summary>
    NoInternet
    ''' <summary>The gateway refuses this version of the program; a newer one must be installed.</summary>
    DifferentVersion
    ''' <summary>The exchange went well but carried no message: nothing sent, no report, nothing incoming.</summary>
    NoCommunication
End Enum

Public Enum CommunicationType
    Send
    Receive
    Refresh
    SendAndReceive
    DownloadRoutes
    ''' <summary>Sends the outbox and receives, as SendAndReceive (the send/receive button).</summary>
    all
    ''' <summary>Receives the delivery reports and incoming messages (the timer and the receive button).</summary>
    LiveUpdate
    ''' <summary>Sends the prepared messages of the outbox: it is Send (the status bar button).</summary>
    SyncPrepared = Send
End Enum

Public Delegate Function ContinueProcessing() As Boolean

Public Class InfobipCertificatePolicy
    Implements System.Net.ICertificatePolicy

 #Region "Certificate problem enumeration"
    ''' <summary>
    ''' These eight-digit hex literals are negative Integer values, so they compare directly with
    ''' the problem argument.
    ''' </summary>
    Enum CertificateProblem
        CertVALID = 0
        CertEXPIRED = &H800B0101
        CertVALIDITYPERIODNESTING = &H800B0102
        CertROLE = &H800B0103
        CertPATHLENCONST = &H800B0104
        CertCRITICAL = &H800B0105
        CertPURPOSE = &H800B0106
        CertISSUERCHAINING = &H800B0107
        CertMALFORMED = &H800B0108
        CertUNTRUSTEDROOT = &H800B0109
        CertCHAINING = &H800B010A
        CertREVOKED = &H800B010B
        CertUNTRUSTEDTESTROOT = &H800B010C
        CertREVOCATION_FAILURE = &H800B010D
        CertCN_NO_MATCH = &H800B010E
        CertWRONG_USAGE = &H800B010F
        CertUNTRUSTEDCA = &H800B0110
    End Enum
#End Region

    ''' <summary>
    ''' Every nonzero code listed above, including a name mismatch or an untrusted root, rejects the
    ''' connection.
    ''' </summary>
    Public Function CheckValidationResult(ByVal sp As System.Net.ServicePoint, ByVal cert As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal req As System.Net.WebRequest, ByVal problem As Integer) As Boolean Implements System.Net.ICertificatePolicy.CheckValidationResult
        'Accept the certificate only when no problem was reported.
        Return problem = CertificateProblem.CertVALID
    End Function

End Class

''' <summary>
''' Derived classes build the request through getRequestByContents; this class sends it, loads
''' totals and status into CommInfo, and can log them.
''' </summary>
Public MustInherit Class BaseCommunicator
    Protected _communicator As wsCommunicator
    Protected _timeout As Integer
    Protected _showProgressBar As Boolean
    Protected _delegateSub As ContinueProcessing
    Protected _StateDescription As String
    Protected _CurrentRequest As wsRequest
    ''' <summary>
    ''' Copied onto every SendSMS request just before sending, so it overrides any ProcessMethod
    ''' that getRequestByContents set.
    ''' </summary>
    Protected _ProcessingMethod As ProcessMethodType = ProcessMethodType.Slow
    Protected _isSimulated As Boolean
    Protected MustOverride Function getRequestByContents(ByVal contents As ArrayList) As wsRequest
    Private Shared logger As ILog = LogManager.GetLogger(GetType(BaseCommunicator))
    ''' <summary>
    ''' Loads the account totals and the status of a server response
    ''' </summary>
    Protected Sub LoadResponse(ByVal resp As wsResponseBase)
        ' A Nothing response leaves State untouched, so ErrorCommunicationProblem set by
        ' sendData's catch survives.
        If Not resp Is Nothing Then
            logger.Debug("Loading response")
            _CommInfo.TotalCash = resp.TotalCash
            _CommInfo.TotalSentMessages = resp.TotalSentMessages
            _CommInfo.TotalReceivedMessages = resp.TotalReceivedMessages
            _CommInfo.IsResellerClient = resp.IsResellerClient
            _CommInfo.AvailableCredits = resp.AvailableCredits
            _CommInfo.ServerVersion = resp.ServerVersion


            If resp.value = ResponseStatusValues.ErrorNotAuthenticated Then
                State = CommunicatorState.ErrorCannotAuthenticate
            ElseIf resp.value = ResponseStatusValues.ErrorProcessingRequest Then
                State = CommunicatorState.ServerError
            ElseIf resp.value = ResponseStatusValues.ErrorWrongVersion Then
                State = CommunicatorState.InvalidVersionError
            ElseIf resp.value <> ResponseStatusValues.OK Then
                State = CommunicatorState.ServerError
            End If
        Else
            logger.Debug("Response is nothing")
        End If

    End Sub
    ''' <summary>
    ''' Inside this class this nested enum hides the namespace-level CommunicationType, so code here
    ''' that means the outer one must qualify it as BradeTra.CommunicationType.
    ''' </summary>
    Protected Enum CommunicationType
        SendSMS
        ReceiveIncoming
        DownloadRoutes
    End Enum

    Public Sub New(ByVal communicator As wsCommunicator, ByVal delegateSub As ContinueProcessing, ByVal timeout As Integer, Optional ByVal isSimulated As Boolean = False)
        Me._communicator = communicator
        Me._delegateSub = delegateSub
        Me._timeout = timeout
        Me._showProgressBar = True
        Me._isSimulated = isSimulated

        ' This sets a process-wide policy that every HTTPS request in the AppDomain uses, and each
        ' new communicator replaces it again.
        System.Net.ServicePointManager.CertificatePolicy = New InfobipCertificatePolicy

        ' Must run before anything reads State, because State reads and writes _CommInfo.
        Initialize(False, BradeTra.CommunicationType.Refresh)
    End Sub

    ''' <summary>
    ''' Rewrites the stored Url on every request, so a change to UseSecureConnection applies to the
    ''' next call.
    ''' </summary>
    Private Sub prepareURL()

        If Properties.Container.UseSecureConnection Then
            _communicator.Url = _communicator.Url.Replace("http://", "https://")
        Else
            _communicator.Url = _communicator.Url.Replace("https://", "http://")
        End If
    End Sub

    ''' <summary>
    ''' Replaces CommInfo with a fresh object, so all totals and counters start again at zero and
    ''' State starts at OK.
    ''' </summary>
    Public Sub Initialize(ByVal IsAutomatic As Boolean, ByVal comType As BradeTra.CommunicationType)
        _CommInfo = New CommunicationInfo
        _CommInfo.automaticConnect = IsAutomatic
        _CommInfo.CommType = comType


    End Sub

    Protected Sub ResetState()
        Me.State = CommunicatorState.OK

    End Sub

    Public Property State() As CommunicatorState
        Get
            Return _CommInfo.State
        End Get
        Set(ByVal Value As CommunicatorState)
            _CommInfo.State = Value

        End Set
    End Property

    Public Property doWriteLogs() As Boolean
        Get
            Return _doWriteLogs
        End Get

        Set(ByVal Value As Boolean)
            _doWriteLogs = Value
        End Set
    End Property
    Protected _doWriteLogs As Boolean = False
    Protected _CommInfo As CommunicationInfo
    ''' <summary>
    ''' Send contents to infobip single or multi sms messages
    ''' </summary>
    ''' <param name="contents">Arraylist of cynonix.content</param>
    ''' <returns>and infobip.sms.sender.client.wsResponse</returns>
    ''' <remarks>
    ''' Values returned
    '''     * 0 - No error
    '''     * 1 - Missing parameter(s)
    '''     * 2 - Error processing request
    '''     * 3 - Error not authenticated
    '''     * 4 - Error wrong version
    '''     * 5 - Too many messages in request
    '''     * 6 - Too many destinations in single message
    ''' </remarks>
    ''' 
    Protected Function SendContents(ByVal contents As ArrayList) As wsResponseBase
        logger.Debug("Sending contents")
        Dim req As cynonix.wsRequest = getRequestByContents(contents)
        ' A successful non-simulated call returns a wsResponse, a simulated one a plain
        ' wsResponseBase.
        Dim resp As wsResponseBase = sendData(req, CommunicationType.SendSMS)
        LoadResponse(resp)
        Return resp
    End Function
    Public ReadOnly Property CommInfo() As CommunicationInfo
        Get
            Return _CommInfo
        End Get
    End Property
    ''' <summary>
    ''' DownloadRoutes calls GetAvailableRoutes; any other type fetches incoming messages.
    ''' </summary>
    Protected Function ReceiveContents(ByVal request As cynonix.wsRequestAuthentication, ByVal commType As CommunicationType) As wsResponseBase
        logger.Debug("Receiving contents")
        Dim resp As wsResponseBase = sendData(request, commType)
        LoadResponse(resp)
        Return resp
    End Function
    ''' <summary>
    ''' Sends request to server or simulates it if necessary
    ''' </summary>
    ''' <returns>
    ''' wsResponse in case of sending messages
    ''' cynonix.rssFeed in case of receiving incoming messages
    ''' an empty wsResponseBase in case of simulated communication
    ''' </returns>
    Private Function sendData(ByVal request As wsRequestBase, ByVal CommType As CommunicationType, Optional ByVal progress As IProgressCallback = Nothing) As wsResponseBase
        Dim error2 As Boolean = False
        logger.Debug("SendData")

        ' Clears the State left by a previous call before this request can set a new one.
        ResetState()

        prepareURL()
        ' Simulated mode still rewrites the Url but makes no call, and it blocks the calling
        ' thread for one second.
        If Not _isSimulated Then
            Try
                If CommType = CommunicationType.SendSMS Then
                    'applying the relevant property
                    Dim smsRequest As cynonix.wsRequest = CType(request, cynonix.wsRequest)

                    smsRequest.ProcessMethod = _ProcessingMethod

                    Return _communicator.SendSMS(smsRequest)
                ElseIf CommType = CommunicationType.DownloadRoutes Then
                    Return _communicator.GetAvailableRoutes(CType(request, cynonix.wsRequestAuthentication))
                Else
                    'fetch incoming
                    Return _communicator.GetIncomingMessages(CType(request, cynonix.wsRequestAuthentication))


                End If
            Catch ex As Exception
                logger.Error(ex)
                State = CommunicatorState.ErrorCommunicationProblem
                Return Nothing
            End Try
        Else
            Dim resp As New wsResponseBase
            System.Threading.Thread.Sleep(1000)
            Return resp
        End If
    End Function

    Protected Sub WriteLogToFile()
        If _doWriteLogs Then
            ' This lock only orders writes made through this same instance.
            SyncLock Me
                Dim msgToWrite As String = "[" & Now.ToString() & "]" & _CommInfo.ToString()
                Dim objWriter As StreamWriter
                ' The file sits beside the program, where frmAbout reads it, and is created if it
                ' does not exist.
                objWriter = File.AppendText(Path.Combine(System.Windows.Forms.Application.StartupPath, "commlog.txt"))
                objWriter.WriteLine(msgToWrite)
                objWriter.Flush()
                objWriter.Close()
            End SyncLock
        End If
    End Sub

    Public Shared Function GetStateDescription(ByVal State As CommunicatorState) As String
        Dim returnVal As String = ""
        ' A state with no matching case returns an empty string.
        Select Case State
            Case CommunicatorState.ErrorCannotAuthenticate
                returnVal = Translator.GetExternalString("state_auth", "Greška prilikom autorizacije - pogrešno korisničko ime ili lozinka")
            Case CommunicatorState.ErrorCommunicationProblem, CommunicatorState.NoInternet
                returnVal = Translator.GetExternalString("state_commerror", "Greška prilikom komunikacije sa serverom")
            Case CommunicatorState.OK, CommunicatorState.NoCommunication
                returnVal = Translator.GetExternalString("state_ok", "Zahtjev je uspješno izvršen")
            Case CommunicatorState.WarnPartiallySend
                returnVal = Translator.GetExternalString("state_warn", "Upozorenje, nisu poslane sve poruke")
            Case CommunicatorState.ServerError
                returnVal = Translator.GetExternalString("state_servererror", "Greška prilikom obrade zahtjeva na serveru, molim pokušati ponovo")
            Case CommunicatorState.InvalidVersionError, CommunicatorState.DifferentVersion
                returnVal = Translator.GetExternalString("state_newversion", "Upozorenje, potrebno je koristiti noviju verziju aplikacije")
        End Select

        Return returnVal
    End Function


End Class
End Namespace
