' Main window of an SMS sending application. It owns the draft message being composed
' (currentMessage), the two recipient views, the prepared, sent and inbox tabs, and the tray icon.
' The constructor starts a splash screen on its own thread and initializes the database. The Load
' handler then wires the child controls, restores stored settings, creates the first draft and
' closes the splash. A draft is created by CreateNewMessage, filled through the recipient
' controls, and turned into outbox rows or a prepared message by MessageSent; server results come
' back through CommunicationInformation, which moves onto the form's thread and restarts the
' connect timer.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinDataSource
Imports Infragistics.Shared
Imports ElsaBex

Public Class frmMain

    ''' <summary>
    ''' Created on the splash thread by StartSplash and read from the main thread. CloseSplash sets
    ''' it back to Nothing, so a splash.ShowStatus call made after CloseSplash finds no form.
    ''' </summary>
    Public Shared splash As frmSplash = Nothing
    ''' <summary>
    ''' Set by StartSplash; CloseSplash measures how long the splash has been shown from this
    ''' moment.
    ''' </summary>
    Private Shared splashStarted As DateTime

    Private Const kSplashUpdateInterval_ms As Integer = 200
    ''' <summary>
    ''' Minimum time the splash stays up. CloseSplash sleeps for the remainder, e.g. after 150 ms
    ''' shown it waits another 250 ms.
    ''' </summary>
    Private Const kMinAmountOfSplashTime_ms As Integer = 400
    Private Shared logger As log4net.ILog = log4net.LogManager.GetLogger(GetType(frmMain))
    ''' <summary>
    ''' Settings key under which OnSMSFormResize stores the compose panel height and AfterLoad reads
    ''' it back.
    ''' </summary>
    Private Const SMSFORM_HEIGHT_KEY As String = "smsform_height"

    ''' <summary>
    ''' Re-entrancy flag for utManager_ToolClick. It is set while one tool click is handled, so a
    ''' ToolClick raised during that handling returns at once.
    ''' </summary>
    Private Shared inUTCase As Boolean = False
    ''' <summary>
    ''' Starts unsignalled; the constructor blocks on it right after starting the splash thread.
    ''' </summary>
    Public Shared splashResetEvent As New System.Threading.ManualResetEvent(False)
    ''' <summary>
    ''' Created on the first About click and reused after that; frmMain_Closed disposes it.
    ''' </summary>
    Dim about As frmAbout = Nothing
    Private objMutex As System.Threading.Mutex
    ''' <summary>
    ''' Key of the sent tab in use, "advancedSent" or "simpleSent". SetupSentItems chooses it
    ''' together with SentItems.
    ''' </summary>
    Private SentTabKey As String
    Private SentItems As SentItemsInterface

    Private TrayIcon As HansBlomme.Windows.Forms.NotifyIcon
    ''' <summary>
    ''' Set at the end of AfterLoad, which then runs only once; OnSMSFormResize checks it so size
    ''' changes made during loading, including the stored height applied there, are not saved back.
    ''' </summary>
    Private _isLoaded As Boolean = False
    ''' <summary>
    ''' Draft being composed, already stored through provider. It is Nothing after a send or cancel
    ''' until CreateNewMessage runs again, so most handlers test it before use.
    ''' </summary>
    Private currentMessage As CBO_Message
    ''' <summary>
    ''' Limits the minimize-to-tray balloon to the first minimize of the session.
    ''' </summary>
    Private _firstTimeMinimized As Boolean = True
    ''' <summary>
    ''' Set after a new version has been downloaded, so FormClose closes without asking about the
    ''' draft.
    ''' </summary>
    Private _unconditionallyClose As Boolean = False
    ''' <summary>
    ''' Status-bar progress panel. AfterLoad also hands it to the data provider's ticker, and it is
    ''' exposed through ProgressBar.
    ''' </summary>
    Private _progressBar As ProgressStatus

    Public ReadOnly Property ProgressBar() As IProgressCallback
        Get
            Return _progressBar
        End Get
    End Property

    ''' <summary>
    ''' Assigned in the constructor, so GetMainForm returns Nothing until the main form has been
    ''' constructed.
    ''' </summary>
    Private Shared MainForm As frmMain
    Public Shared Function GetMainForm() As frmMain
        Return MainForm
    End Function
    ''' <summary>
    ''' Only hides the prepared tab when its list empties. AfterLoad and SetupPreparedOrSent make it
    ''' visible again.
    ''' </summary>
    Private Sub PreparedCountChanged(ByVal sender As Object, ByVal count As Integer) Handles UcPreparedMessages1.OnMessagesChangedCount
        If count = 0 Then
            Me.tabControl.Tabs("prepared").Visible = False
        End If
    End Sub

    ''' <summary>
    ''' If another instance is already running, this brings that instance's window forward and ends
    ''' this process. Otherwise it loads the style file, starts the splash on a separate thread,
    ''' configures logging, initializes the database and builds the controls, reporting each stage
    ''' on the splash. Any exception is logged, the splash is closed and the message is shown.
    ''' </summary>
    Public Sub New()
        Try
            If Not DesignMode Then
                If (Win32Helper.ApplicationAlreadyStarted()) Then
                    Dim pRunningInstance As Process = Win32Helper.GetRunningInstance(Process.GetCurrentProcess().ProcessName)
                    If (pRunningInstance IsNot Nothing) Then
                        Dim handle As IntPtr = pRunningInstance.MainWindowHandle
                        If (Not IntPtr.Zero.Equals(handle)) Then
                            ' Restore Window.
                            Win32Helper.ShowWindow(handle, 1)
                            ' Set it to Foreground.
                            Win32Helper.SetForegroundWindow(handle)
                        End If
                    End If
                    ' If There is already a running instance then Quit.
                    End
                End If
                ' do whatever has to be done for loading style 
                Infragistics.Win.AppStyling.StyleManager.Load(Application.StartupPath & "\ib.isl")

                MainForm = Me

                ' We spawn another thread to show the splash.
                Dim splashThread As New System.Threading.Thread(AddressOf StartSplash)
                ' The splash runs its own message loop through Application.Run in StartSplash, so
                ' it keeps painting while this thread is busy loading.
                splashThread.Start()

                ' Wait for the splash to signal that it's loaded before processing.
                splashResetEvent.WaitOne()

                ' logger.xml ships beside the program, like the style file.
                log4net.Config.XmlConfigurator.Configure(New System.IO.FileInfo(System.IO.Path.Combine(Application.StartupPath, "logger.xml")))
                ' This needs splash already assigned by the splash thread, which the wait above is
                ' there to ensure.
                Me.splash.ShowStatus("Initializing database")
                DataModule.Init()
            End If

            ' Show our status.
            Me.splash.ShowStatus("Loading components")
            InitializeComponent()
        Catch ex As System.Exception
            logger.Error(ex)
            CloseSplash()
            frmMessageBox.MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SMS Messenger", False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the one-time setup. It wires the recipient events, builds the tray icon, restores the
    ''' new-message type, splitter position and compose height, and creates the first draft. It then
    ''' loads the sent and prepared lists, applies a pending country template and closes the splash.
    ''' Layout is suspended for the whole setup and resumed at the end.
    ''' </summary>
    Private Sub AfterLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        logger.Debug("Main form, ver=" & Application.ProductVersion)
        ' Mono raises Load again when ShowInTaskbar re-creates the window (tray open); the form
        ' is set up once.
        If Not DesignMode And Not _isLoaded Then
            AddHandler UcSimpleRecipients1.MessageIdNeeded, AddressOf OnMessageIDNeeded
            AddHandler UcSimpleRecipients1.RecipientCountChanged, AddressOf OnSimpleRecipientChanged
            AddHandler UcComplexRecipients1.RowCountChanged, AddressOf OnSimpleRecipientChanged
            AddHandler UcSimpleRecipients1.AddContacts, AddressOf AddContacts
            AddHandler UcSimpleRecipients1.AddRecipients, AddressOf AddRecipients


            Me.SuspendLayout()
            ' Show our status.
            Me.splash.ShowStatus("Preparing components")

            ' The tray icon stays hidden until frmMain_SizeChanged minimizes to the tray. A
            ' double-click, or the Open menu item, restores the window through trayIcon_Click.
            TrayIcon = New HansBlomme.Windows.Forms.NotifyIcon()
            TrayIcon.ContextMenu = cmTray
            TrayIcon.Icon = New System.Drawing.Icon(Me.Icon, Me.Icon.Size)
            TrayIcon.Text = Me.Text
            AddHandler TrayIcon.DoubleClick, New HansBlomme.Windows.Forms.NotifyIcon.DoubleClickEventHandler(AddressOf trayIcon_Click)

            GUICommunicator.getInstance()

            UcSimpleRecipients1.Dock = DockStyle.Fill
            UcComplexRecipients1.Dock = DockStyle.Fill
            Me.spltSimple.SplitPosition = Properties.Container.SplitterPosition2



            Me.SetConnectTimer()

            _progressBar = New ProgressStatus(StatusBar, "progress")
            provider.setTicker(New DBTickerProgressAdapter(_progressBar))

            ' A stored "2", written by the outers toolbar button, starts a vanjski draft with
            ' outers checked. Any other value, including no value, starts a contacts draft with
            ' contacts checked.
            If Properties.LoadKey("NewMessageType", Nothing) = "2" Then
                CType(Me.utManager.Tools("outers"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
                CType(Me.utManager.Tools("contacts"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False

                Me.CreateNewMessage(True)
            Else
                CType(Me.utManager.Tools("outers"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
                CType(Me.utManager.Tools("contacts"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True

                Me.CreateNewMessage()
            End If

            ' Runs after the first draft exists and chooses which archive tab and list are used.
            Me.SetupSentItems()
            Me.SetupSMSForm()

            'Set custom height of sms form from registry
            Dim customHeight As Integer = CInt(Properties.LoadKey(SMSFORM_HEIGHT_KEY, Nothing))
            ' Only a positive stored height is applied.
            If customHeight > 0 Then
                Me.SmsSend1.Height = customHeight
            End If

            UcComplexRecipients1.Correcter = DataModule.gsmCorrecter
            Communicator.SetupProxy()

            Me.splash.ShowStatus("Loading data")

            ' The prepared list is loaded first, so the prepared tab appears only when it has
            ' rows.
            UcPreparedMessages1.Reload()
            If UcPreparedMessages1.ugMessages.Rows.Count > 0 Then
                Me.tabControl.Tabs("prepared").Visible = True
            End If
            ' Restores the stored window state before the form is shown.
            Properties.Container.SetFormStateValues(Me)

            Win32Helper.SetForegroundWindow(Me.Handle)

            Me.Show()
            Me.ResizerCaption1.Caption = Me.Text
            Me.Activate()

            'Apply Country template if necessary
            Me.Text = Properties.Container.ApplicationName
            ' The title becomes the configured application name plus the running version.
            ' ResizerCaption1 was given the previous title just above.
            Me.Text = Me.Text & " v" & Application.ProductVersion
            Try
                ' The key is reset to "-1" once loading finishes, so a stored template is applied
                ' on one start only; on the next start templateID is -1 and the branch is skipped.
                ' Errors while applying it are logged and do not stop loading.
                If Properties.LoadKey("CountryTemplate", Nothing) <> Nothing Then
                    Me.splash.ShowStatus("Applying country template")
                    Dim templateID As Integer = CInt(Properties.LoadKey("CountryTemplate", Nothing))

                    If templateID > -1 Then
                        Dim templator As New CountryTemplator("")
                        Dim temp As CountryTemplate
                        temp = templator.GetTemplate(templateID)
                        If temp IsNot Nothing Then
                            ucCountryPriority.ApplyTemplate(temp)
                        End If
                    End If
                End If
            Catch ex As Exception
                logger.Error(ex)
            End Try

            Me.splash.ShowStatus("Starting application")
            Properties.SaveKey("CountryTemplate", "-1")
            ResizerCaption1.setupColors()

            ' Close our splash screen.
            Me.CloseSplash()

            ' The style editor tool is shown only when ShowStylistMenu is set; the "style" case in
            ' utManager_ToolClick opens it.
            utManager.Tools("style").SharedProps.Visible = Properties.Container.ShowStylistMenu
            ' Runs the size handler once, so the top panels are laid out and a form restored in
            ' minimized state goes to the tray.
            frmMain_SizeChanged(Me, Nothing)
            Me.ResumeLayout()
        End If
        _isLoaded = True
    End Sub

    ''' <summary>
    ''' Closes the splash before the normal closing sequence, so a close during startup does not
    ''' leave it open.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        CloseSplash()
        MyBase.OnClosing(e)
    End Sub

    ''' <summary>
    ''' Sent and inbox lists are loaded lazily, only when their tab is opened while the list is
    ''' empty. The outbox key redirects to the prepared tab.
    ''' </summary>
    Private Sub OnActiveTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.ActiveTabChangedEventArgs) Handles tabControl.ActiveTabChanged
        Dim tabKey As String = e.Tab.Key
        If tabKey = "simpleSent" Then
            If Me.SentItems.getRowCount = 0 Then
                Me.SentItems.reload()
            End If
        ElseIf tabKey = "advancedSent" Then
            If Me.SentItems.getRowCount = 0 Then
                Me.SentItems.reload()
            End If
        ElseIf tabKey = "inbox" Then
            If Me.UcIncomingMessages1.ugIncoming.Rows.Count = 0 Then
                Me.UcIncomingMessages1.Reload()
            End If
        ElseIf tabKey = "outbox" Then
            Me.ShowPreparedMessages()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the prepared list only when it holds no headers, then selects its tab.
    ''' </summary>
    Private Sub ShowPreparedMessages()
        If Me.UcPreparedMessages1.HeadersCount = 0 Then
            Me.UcPreparedMessages1.Reload()
        End If

        Me.tabControl.Tabs("prepared").Selected = True
    End Sub

    ''' <summary>
    ''' Returns True without asking when the draft is empty: no sender, no text and no recipients in
    ''' whichever recipient view is visible. Otherwise the user is asked with OK/Cancel, and only OK
    ''' means discard.
    ''' </summary>
    Private Function UserWantsToDeleteCurrentMessage() As Boolean
        Dim result As Boolean = False

        If Me.SmsSend1.txtSender.Text = "" _
           And Me.SmsSend1.txtText.Text = "" Then

            If Me.UcSimpleRecipients1.Visible And Me.UcSimpleRecipients1.RecipientCount = 0 Then
                result = True
            ElseIf Me.UcComplexRecipients1.Visible And _
              Me.UcComplexRecipients1.RecipientCount = 0 Then
                result = True
            End If
        End If

        If Not result Then
            If frmMessageBox.MsgBox(Translator.GetExternalString("ignore_current_message", "Želite li zanemariti aktualnu poruku?"), MsgBoxStyle.OkCancel, Translator.GetExternalString("information", ""), True) = MsgBoxResult.Ok Then
                result = True
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Discards the current draft after confirmation and starts a new one; if the user keeps the
    ''' draft, focus returns to its text and nothing changes. A discarded draft loses its simple
    ''' recipients only when vanjski is False, and then the message itself. The new draft is stored
    ''' as UnpreparedMessage, and the complex view is shown when vanjski is True, the contacts view
    ''' otherwise.
    ''' </summary>
    Public Sub CreateNewMessage(Optional ByVal vanjski As Boolean = False)
        If Not Me.currentMessage Is Nothing Then
            ' if there is a current message then check if it has recipients
            If Not UserWantsToDeleteCurrentMessage() Then
                Me.SmsSend1.txtText.Focus()
                Return
            Else
                If Not vanjski Then

                    DeleteSimpleRecipients(Me.currentMessage.Id)
                End If
                provider.DeleteMessage(Me.currentMessage)
            End If
        End If

        Me.SmsSend1.ClearControls()
        Me.SmsSend1.Enablecontrols(True)
        Me.SmsToolbar.EnableControls(True)
        Me.UcSimpleRecipients1.Reload()
        Me.UcComplexRecipients1.ClearAll()

        ' The new draft is stored at once, so recipients added later can refer to its Id.
        Me.currentMessage = New CBO_Message()
        Me.currentMessage.Messagetype_id = MessageTypes.UnpreparedMessage

        provider.AddMessage(Me.currentMessage)

        If vanjski Then
            ' Shown before ShowSimpleRecipients selects it: a hidden tab can't be selected.
            Me.tabControl.Tabs("outer1").Visible = True
            Me.ShowSimpleRecipients(False)
        Else
            Me.ShowSimpleRecipients(True)
            Me.tabControl.Tabs("outer1").Visible = False
        End If
        Me.SmsSend1.txtSender.Text = Properties.Container.DefaultSenderName
        Me.SmsSend1.txtSender.Focus()
    End Sub

    ''' <summary>
    ''' Exactly one of the two recipient views is visible. Other methods use that visibility to tell
    ''' whether the draft has contact or complex recipients.
    ''' </summary>
    Private Sub ShowSimpleRecipients(Optional ByVal showSimple As Boolean = True)
        Me.UcSimpleRecipients1.Visible = showSimple
        Me.UcComplexRecipients1.Visible = Not showSimple

        If showSimple Then
            Me.tabControl.Tabs("contacts").Selected = True
        Else
            Me.tabControl.Tabs("outer1").Selected = True
        End If
    End Sub

    Private Sub setVisiblePanel(ByVal panel As Panel)

        panel.BringToFront()
    End Sub

    ''' <summary>
    ''' Adds recipients from the address book or inbox to the draft, creating a draft first if none
    ''' exists. They are accepted only while the simple view is showing; with the complex view a
    ''' wrong-type message is shown instead. A recipient already on the message raises
    ''' UniqueKeyViolationException and is skipped, so repeats do no harm.
    ''' </summary>
    Private Sub OnAddRecipients(ByVal recipients As System.Collections.ArrayList) Handles UcAddressBook1.AddRecipients, UcIncomingMessages1.AddRecipients
        If Me.currentMessage Is Nothing Then
            Me.CreateNewMessage()
        End If


        If Not Me.currentMessage Is Nothing Then
            If Me.UcSimpleRecipients1.Visible Then
                If Not recipients Is Nothing Then
                    Dim recipient As CBO_Recipient

                    For Each recipient In recipients
                        recipient.Messages_id = Me.currentMessage.Id
                        Try
                            provider.AddRecipient(recipient)
                        Catch ex As UniqueKeyViolationException
                            ' do nothing, rec already exists                        
                        End Try

                    Next
                End If
                Me.UcSimpleRecipients1.Reload()
            Else
                frmMessageBox.MsgBox(Translator.GetExternalString("wrong_recipient_type", "pogreska"), MsgBoxStyle.OkOnly, "SMS Messenger", True)
            End If
        End If


    End Sub


    ''' <summary>
    ''' Keeps the simple sent list in step when the advanced archive removes a recipient of
    ''' message_id. That message's recipient_count drops by one, and its row is hidden when the
    ''' count reaches 0 (for example 1 becomes 0). The active row is tried first so its details can
    ''' be reloaded; otherwise rows are scanned until the first match.
    ''' </summary>
    Private Sub OnDecreaseMessageCount(ByVal message_id As Integer) Handles advancedSentItems.MessageCountDecrease
        If Not SimpleSentItems Is Nothing Then


            If Not Me.SimpleSentItems.ugMessages.ActiveRow Is Nothing AndAlso CType(Me.SimpleSentItems.ugMessages.ActiveRow.Cells("ID").Value, Integer) = message_id Then
                Me.SimpleSentItems.ugMessages.ActiveRow.Cells("recipient_count").Value = CType(Me.SimpleSentItems.ugMessages.ActiveRow.Cells("recipient_count").Value, Integer) - 1
                If CType(Me.SimpleSentItems.ugMessages.ActiveRow.Cells("recipient_count").Value, Integer) = 0 Then
                    Me.SimpleSentItems.ugMessages.ActiveRow.Hidden = True
                End If
                Me.SimpleSentItems.loadDetails()

            Else
                Dim r As Infragistics.Win.UltraWinGrid.UltraGridRow
                Dim rowE As Infragistics.Win.UltraWinGrid.RowEnumerator = SimpleSentItems.ugMessages.Rows.GetEnumerator
                While rowE.MoveNext
                    r = rowE.Current
                    If CType(r.Cells("ID").Value, Integer) = message_id Then
                        r.Cells("recipient_count").Value = CType(r.Cells("recipient_count").Value, Integer) - 1
                        If CType(r.Cells("recipient_count").Value, Integer) = 0 Then
                            r.Hidden = True
                        End If
                        Exit While
                    End If
                End While

            End If
            ' The shown count is refreshed even when no row matched.
            Me.SimpleSentItems.ShowCount()
        End If
    End Sub

    ''' <summary>
    ''' Opens the contacts tab, selects the group when GroupId is positive, and adds the contact
    ''' there.
    ''' </summary>
    Private Sub OnAddContacts(ByVal contact As CBO_Contact, ByVal GroupId As Integer) Handles UcIncomingMessages1.AddContact
        Me.tabControl.Tabs("contacts").Selected = True
        If GroupId > 0 Then Me.UcAddressBook1.GroupsTree1.SelectGroup(GroupId)
        Me.UcAddressBook1.Contacts1.addContact(contact, GroupId)


    End Sub

    ''' <summary>
    ''' Turns the draft into outgoing messages. After validation it sets data coding, complexity and
    ''' route, and expands complex recipients into per-recipient rows through MessagePreparator. A
    ''' plain contact message then moves straight to the outbox; any other message is marked as
    ''' prepared. The form is reset for the next draft, and the messages are either sent at once or
    ''' added to the reloaded prepared list.
    ''' </summary>
    Private Sub MessageSent(ByVal Sender As String, ByVal Text As String, ByVal isFlash As Boolean) Handles SmsSend1.SendMessage

        If Not Me.correctForSending(Sender, Text) Then
            Return
        End If

        Me.currentMessage.Sendername = Sender
        ' Datacoding stays 0 unless UseDataCoding is on and the text is Unicode, when it becomes
        ' 8. With UseDataCoding off, special characters are stripped from the text instead.
        Me.currentMessage.Datacoding = 0

        ' With SendImmediately on and messages already prepared: Yes deletes every prepared
        ' message, No keeps them and continues, Cancel returns before anything is stored.
        If Properties.Container.SendImmediately AndAlso UcPreparedMessages1.dsPrepared.Rows.Count > 0 Then
            Select Case frmMessageBox.MsgBox(Translator.GetExternalString("prepared_msg_exists", ""), MsgBoxStyle.YesNoCancel, Translator.GetExternalString("warning", ""), True)
                Case MsgBoxResult.Yes
                    UcPreparedMessages1.ugMessages.Selected.Rows.AddRange(UcPreparedMessages1.ugMessages.Rows.All)
                    UcPreparedMessages1.ugMessages.PerformAction(UltraGridAction.DeleteRows)
                    UcPreparedMessages1.CountChanged()

                Case MsgBoxResult.Cancel
                    Return
            End Select
        End If

        If Not Properties.Container.UseDataCoding Then
            Text = RemoveSpecialCharacters(Text)
        Else
            If IsUnicode(Text) Then
                Me.currentMessage.Datacoding = 8
            End If
        End If

        Me.currentMessage.Message_text = Text
        Me.currentMessage.Date_created = Now
        ' IsMessageComplex decides from the text alone. A complex text with contact recipients is
        ' expanded below from the flat recipient table.
        If IsMessageComplex(Text) Then
            Me.currentMessage.Is_complex = 1
        Else
            Me.currentMessage.Is_complex = 0
        End If

        ' The route is the selected cmbRoutes entry, or DefaultRouteCode when nothing is selected.
        If Properties.Container.UseRouting Then

            Dim route As String
            If SmsSend1.cmbRoutes.SelectedIndex > -1 Then
                route = CType(SmsSend1.cmbRoutes.SelectedItem.DataValue, String)
            Else
                route = Properties.Container.DefaultRouteCode
            End If
            Me.currentMessage.Routecode = route
        End If

        Dim messageRows As DataTable = Nothing
        Dim msgPreparer As MessagePreparator = Nothing
        ' Complex recipients come from the grid's DataTable and its GSM column. A complex text
        ' with contacts uses the flat recipient table and its GSM_CORRECTED column. A plain
        ' contact message builds no preparer and no rows.
        If Me.UcComplexRecipients1.Visible Then
            msgPreparer = New MessagePreparator(Me.SmsSend1.txtSender.Text, Text, CType(Me.UcComplexRecipients1.RecipientsGrid.DataSource, System.Data.DataTable), UcComplexRecipients1.GSMColumnIndex, False)
        ElseIf Me.currentMessage.Is_complex = 1 Then
            Dim gsmColumnNo As Integer
            Dim flatTable As DataTable = provider.GetFlatRecipientsDT(Me.currentMessage.Id)
            gsmColumnNo = flatTable.Columns.IndexOf("GSM_CORRECTED")

            msgPreparer = New MessagePreparator(Sender, Text, flatTable, gsmColumnNo, False)

        End If

        If Not msgPreparer Is Nothing Then
            messageRows = msgPreparer.PreparedTable
        End If

        ' Without UseLong, a length over 160 asks for confirmation; e.g. 175 asks and 160 does
        ' not. The preparer's MaxLength is used when there is a preparer, the raw text length
        ' otherwise, and Cancel returns with the draft unchanged.
        If Not Properties.Container.UseLong Then
            Dim length As Integer = 0

            If Not msgPreparer Is Nothing Then
                length = msgPreparer.MaxLength
            Else
                length = Text.Length
            End If

            If length > 160 Then
                If frmMessageBox.MsgBox("Nije omogućena opcija slanja dužih poruka, pa će neke poruke biti nepotpune, želite li nastaviti ?", MsgBoxStyle.OkCancel, "SMS Messenger", True) = MsgBoxResult.Cancel Then
                    Return
                End If
            End If
        End If

        If Not messageRows Is Nothing Then
            Dim interrupted As Boolean = DataModule.AddComplexRecipients(Me.currentMessage.Id, messageRows, isFlash)
            ' When the user cancelled or the run was aborted, the sent-message rows stored so far for
            ' this message are deleted and this returns before the reset below, so currentMessage
            ' and the compose controls are left as they are.
            If interrupted Then
                Me.Cursor = Cursors.WaitCursor
                provider.DeleteSentMessagesByMsgId(Me.currentMessage.Id)
                Me.Cursor = Cursors.Default
                Return
            End If
        End If


        ' Only a contact message with plain text goes straight to the outbox here. Every other
        ' message is marked as a PreparedMessage instead.
        If Me.UcSimpleRecipients1.Visible AndAlso Me.currentMessage.Is_complex = 0 Then

            provider.UpdateMessage(Me.currentMessage)
            'move rows from poruka_primatelj to slati_sms_poruke

            provider.PrepareOutbox(Me.currentMessage.Id)

        Else
            Me.currentMessage.Messagetype_id = MessageTypes.PreparedMessage '(outbox)
            provider.UpdateMessage(Me.currentMessage)
        End If

        ' Both archives are flagged for reload whichever one is shown, since SetupSentItems can
        ' switch between them.
        Me.advancedSentItems.ReloadNeeded = True
        Me.simpleSentItems.ReloadNeeded = True
        Me.UcComplexRecipients1.ClearAll()

        ' From here there is no draft, and the compose controls stay disabled until
        ' CreateNewMessage runs again.
        Me.currentMessage = Nothing
        Me.SmsSend1.ClearControls()
        Me.SmsSend1.Enablecontrols(False)
        Me.SmsToolbar.EnableControls(False)
        Me.UcSimpleRecipients1.Reload()
        Me.tabControl.Tabs("outer1").Visible = False

        ' With SendImmediately the exchange starts now, and its result arrives in
        ' doCommunicationInformation.
        If Properties.Container.SendImmediately Then
            GUICommunicator.getInstance().Communicate(CommunicationType.Send, False, True, False)
        Else
            Me.UcPreparedMessages1.Reload()
        End If
        Me.SetupPreparedOrSent()

    End Sub

    ''' <summary>
    ''' Shows and selects the prepared tab while unsent messages remain. Otherwise it hides that tab
    ''' and selects the tab of the archive in use.
    ''' </summary>
    Private Sub SetupPreparedOrSent()
        If Me.UcPreparedMessages1.ugMessages.Rows.Count > 0 Then
            Me.tabControl.Tabs("prepared").Visible = True
            Me.tabControl.Tabs("prepared").Selected = True
        Else
            Me.tabControl.Tabs("prepared").Visible = False
            If Properties.Container.AdvancedArchive Then
                Me.tabControl.Tabs("advancedSent").Selected = True
            Else
                Me.tabControl.Tabs("simpleSent").Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hands the draft back through message. With no draft and forceNewMessageCreation True, a new
    ''' draft is created first; with no draft and False, message becomes Nothing.
    ''' </summary>
    Public Sub OnMessageIDNeeded(ByRef message As CBO_Message, ByVal forceNewMessageCreation As Boolean) Handles SmsSend1.MessageIDNeeded
        Dim messageID As Integer = 0

        If Not currentMessage Is Nothing Then
            messageID = Me.currentMessage.Id
        Else
            If forceNewMessageCreation Then
                Me.CreateNewMessage()
                If Not Me.currentMessage Is Nothing Then
                    messageID = Me.currentMessage.Id
                End If
            End If
        End If

        message = Me.currentMessage
    End Sub

    ''' <summary>
    ''' Imported recipient data needs a complex (vanjski) draft. With no draft, or with the simple
    ''' view showing, a new draft is requested, and that asks before discarding the old one. If the
    ''' user keeps an old simple draft, the complex view stays hidden and the data is not added.
    ''' </summary>
    Public Sub AddFromIMport(ByRef container As DragDropContainer) Handles UcOuter1.AddRecipients

        If Me.currentMessage Is Nothing = True Or Me.UcSimpleRecipients1.Visible Then
            'if not complex message then provide new complex
            Me.CreateNewMessage(True)
        End If

        If Not Me.currentMessage Is Nothing And Me.UcComplexRecipients1.Visible Then
            Me.UcComplexRecipients1.AddData(container)
        End If

    End Sub

    ''' <summary>
    ''' Restores the window from the tray. The state is set to normal, negative positions are
    ''' clamped to 0, the tray icon is hidden and the taskbar button comes back.
    ''' </summary>
    Private Sub trayIcon_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.WindowState = FormWindowState.Normal

        If Me.Left < 0 Then Me.Left = 0
        If Me.Top < 0 Then Me.Top = 0

        TrayIcon.Visible = False
        Me.ShowInTaskbar = True
        Me.Activate()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' When minimized with MinimizeToTray on, the tray icon replaces the taskbar button, and the
    ''' first minimize of the session may show a 15-second balloon. Every size change also updates
    ''' the caption buttons, records the form state and lays out the top panels.
    ''' </summary>
    Private Sub frmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If Me.WindowState = FormWindowState.Minimized And _
           Properties.Container.MinimizeToTray Then
            Me.TrayIcon.Visible = True
            If Properties.Container.ShowToolTips And _firstTimeMinimized Then
                TrayIcon.ShowBalloon(HansBlomme.Windows.Forms.NotifyIcon.EBalloonIcon.None, Translator.GetExternalString("minimized_baloon", "Koristite dvostruki klik lijevom tipkom miša za aktivaciju" & vbLf & "ili desnu tipku miša za izbornik"), Me.Text, 15000)
                _firstTimeMinimized = False
            End If

            Me.ShowInTaskbar = False

        End If
        ResizerCaption1.checkButtons()
        Properties.Container.FormStateValuesChanged(Me)

        'resize the form top panel
        pnlOnTop.Height = 80 + ResizerCaption1.Height
        pnlMenu.Top = ResizerCaption1.Height

    End Sub

    ''' <summary>
    ''' Checks the sender, then the text, then the recipients of the visible view, stopping at the
    ''' first failure. It shows a message for that failure and, for sender or text, moves focus to
    ''' the empty box. Used by both MessageSent and OnPreview.
    ''' </summary>
    Private Function correctForSending(ByVal sender As String, ByVal text As String) As Boolean
        Dim result As Boolean = True

        ' provjeri pošiljatelja
        If sender.Length = 0 Then
            frmMessageBox.MsgBox(Translator.GetExternalString("enter_sender", "Molim upišite pošiljatelja"), MsgBoxStyle.OkOnly, "SMS Messenger", True)
            Me.SmsSend1.txtSender.Focus()
            result = False
        Else
            ' provjeri poruku
            If text.Length = 0 Then
                frmMessageBox.MsgBox(Translator.GetExternalString("enter_text", "Molim upišite tekst poruke"), MsgBoxStyle.OkOnly, "SMS Messenger", True)
                Me.SmsSend1.txtText.Focus()
                result = False
            End If
        End If
        ' provjeri primatelje
        If result Then
            If Me.UcComplexRecipients1.Visible Then

                If Me.UcComplexRecipients1.RecipientCount = 0 Then
                    frmMessageBox.MsgBox(Translator.GetExternalString("enter_recipient", "Molim upišite barem jednog primatelja"), MsgBoxStyle.OkOnly, "SMS Messenger", True)
                    result = False
                End If
            ElseIf Me.UcSimpleRecipients1.RecipientCount = 0 Then
                frmMessageBox.MsgBox(Translator.GetExternalString("enter_recipient", "Molim upišite barem jednog primatelja"), MsgBoxStyle.OkOnly, "SMS Messenger", True)
                result = False
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Dispatches toolbar and menu clicks by tool key. contacts and outers act as two mutually
    ''' exclusive state buttons: the choice is stored as NewMessageType "1" or "2" and starts a
    ''' draft of that kind. newmessage starts a draft of whichever kind is checked.
    ''' </summary>
    Private Sub utManager_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles utManager.ToolClick
        If inUTCase Then Return
        inUTCase = True
        Select Case e.Tool.Key

            Case "contacts"
                CType(Me.utManager.Tools("outers"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
                CType(Me.utManager.Tools("contacts"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
                Properties.SaveKey("NewMessageType", "1")

                mnuInterni_Click(sender, Nothing)

            Case "outers"
                CType(Me.utManager.Tools("outers"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = True
                CType(Me.utManager.Tools("contacts"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = False
                Properties.SaveKey("NewMessageType", "2")
                mnuVanjski_Click(sender, Nothing)

            Case "newmessage"
                If CType(Me.utManager.Tools("contacts"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked Then
                    mnuInterni_Click(sender, Nothing)
                Else
                    mnuVanjski_Click(sender, Nothing)
                End If

            Case "sendreceive"
                ' With no translation table loaded, a full send/receive runs. Otherwise the
                ' translations are reloaded and reapplied to this form instead.
                If Translator.hashValues Is Nothing Then
                    GUICommunicator.getInstance().Communicate(CommunicationType.all, False, True, False)
                Else
                    Translator.TranslatorFactory.getInstance.ReloadHash()
                    Translator.TranslatorFactory.getInstance.getTranslator(Me, Nothing).Translate()
                End If

            Case "receive"
                ' Against the production server a live update runs; otherwise only a test
                ' notification is shown.
                If GUICommunicator.IsProductionUrl Then
                    GUICommunicator.getInstance().Communicate(CommunicationType.LiveUpdate, False, True, False)
                Else
                    ShowNotification("Testing testing", Nothing)
                End If

            Case ("options")
                Dim optForm As New frmOptions
                ' Any result other than Cancel reapplies everything the options affect, in this
                ' order, under a wait cursor.
                If optForm.ShowDialog <> DialogResult.Cancel Then
                    Me.Cursor = Cursors.WaitCursor
                    Me.SetupSentItems()
                    Me.SetupSMSForm()
                    Me.SetConnectTimer()
                    Communicator.SetupProxy()
                    DataModule.InitLanguage()
                    advancedSentItems.reloadStatusAdaptor()
                    simpleSentItems.reloadStatusAdaptor()
                    Me.SetupForm()
                    DataModule.SetupLogger()
                    simpleSentItems.SetupOptions()
                    advancedSentItems.SetupOptions()
                    Me.Cursor = Cursors.Default
                End If
                optForm.Dispose()

            Case "import"

                ' provjeri da li postoji mdac-e
                If Utils.IsMDACOK(True) = True Then
                    ImportData.ImportWizard.Start(provider)
                    UcAddressBook1.Reload()

                End If

            Case ("menuAbout")
                If about Is Nothing Then
                    about = New frmAbout()
                End If

                about.ShowDialog()

            Case "style"

                Me.AppStylistRuntime1.ShowRuntimeApplicationStylingEditor(Me, "Styling")

            Case ("menuExit")
                Me.Close()

            Case "news"
                Me.ShowNews()

            Case "help"
                OpenWithDesktop(System.IO.Path.Combine(Application.StartupPath, "IBHelp.pdf"))

        End Select

        inUTCase = False
    End Sub


    ''' <summary>
    ''' Shows the pop-up notifier, whose callback runs when it is clicked, and plays a system sound
    ''' when MsgSound is on.
    ''' </summary>
    Public Sub ShowNotification(ByVal message As String, ByVal callback As System.EventHandler)
        Notifier.ShowForm(message, Me, callback)
        If Properties.Container.MsgSound Then
            Sound.PlayWaveSystem("MenuPopup")
        End If
    End Sub


    ''' <summary>
    ''' After closing, stops any process still running from the About form and disposes that form.
    ''' It then saves the splitter position with the other properties.
    ''' </summary>
    Private Sub frmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If Not about Is Nothing Then
            If Me.about.ProcesRunning Then
                about.KillProcess()
            End If
            Me.about.Dispose()
            Me.about = Nothing
        End If
        Properties.Container.SplitterPosition2 = Me.spltSimple.SplitPosition
        Properties.Container.SaveProperties()

    End Sub

    Private Sub frmMain_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Move
        Properties.Container.FormStateValuesChanged(Me)
    End Sub

#Region "Tray Menu"
    Private Sub miExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExit.Click
        Me.Close()
    End Sub

    Private Sub miOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miOpen.Click
        trayIcon_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The two menu items mirror the toolbar state buttons; each starts a draft of its own kind.
    ''' </summary>
    Private Sub mnuInterni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInterni.Click

        Me.mnuInterni.Checked = True
        Me.mnuVanjski.Checked = False
        Me.CreateNewMessage()
    End Sub

    Private Sub mnuVanjski_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVanjski.Click

        Me.mnuInterni.Checked = False
        Me.mnuVanjski.Checked = True

        Me.CreateNewMessage(True)

    End Sub

#End Region

    ''' <summary>
    ''' Discards the draft only after confirmation. It clears whichever recipient view was in use,
    ''' resets the count label to 0 and returns to the contacts view with the outer tab hidden.
    ''' </summary>
    Private Sub MessageCanceled() Handles SmsSend1.MessageCanceled
        If Me.UserWantsToDeleteCurrentMessage() Then
            SmsSend1.ClearControls()
            SmsSend1.Enablecontrols(False)
            SmsToolbar.EnableControls(False)
            provider.DeleteMessage(Me.currentMessage)
            Me.currentMessage = Nothing

            If Me.UcComplexRecipients1.Visible Then
                UcComplexRecipients1.ClearAll()
            Else
                UcSimpleRecipients1.Reload()
            End If

            Me.SetRecipientCount(0)
            Me.ShowSimpleRecipients(True)
            Me.tabControl.Tabs("outer1").Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Configures the auto-connect timer. The simulator gets 15 s. With ConnectToServer on and a
    ''' positive interval, the interval counts minutes on the production server and 5-second units
    ''' otherwise, so 3 gives 180000 ms or 15000 ms. In every other case the timer is off, and Stop
    ''' comes first so a running timer restarts with the new interval.
    ''' </summary>
    Private Sub SetConnectTimer()
        If GUICommunicator.isSimulator Then
            Me.tConnect2Server.Stop()
            Me.tConnect2Server.Interval = 15000
            Me.tConnect2Server.Enabled = True
            Me.tConnect2Server.Start()

        ElseIf Properties.Container.ConnectToServer AndAlso Properties.Container.ConnectToServerInterval > 0 Then
            Me.tConnect2Server.Stop()
            If GUICommunicator.IsProductionUrl Then
                Me.tConnect2Server.Interval = Properties.Container.ConnectToServerInterval * 60000
            Else
                Me.tConnect2Server.Interval = Properties.Container.ConnectToServerInterval * 5000
            End If
            Me.tConnect2Server.Enabled = True
            Me.tConnect2Server.Start()
        Else
            Me.tConnect2Server.Stop()
            Me.tConnect2Server.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Brings the window back from minimized or from the tray when a notification is clicked.
    ''' </summary>
    Private Sub OnNotifierClick()
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If

        Me.Activate()
        Me.Focus()

        Me.TrayIcon.Visible = False
        Me.ShowInTaskbar = True
    End Sub

    ''' <summary>
    ''' Opens whichever sent tab is visible, advanced first.
    ''' </summary>
    Private Sub OnStatusNotifierLabelClick(ByVal Sender As Object, ByVal e As System.EventArgs)
        OnNotifierClick()
        If Me.tabControl.Tabs("advancedSent").Visible Then
            Me.tabControl.Tabs("advancedSent").Selected = True
        ElseIf Me.tabControl.Tabs("simpleSent").Visible Then
            Me.tabControl.Tabs("simpleSent").Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the inbox and selects its first row. This expects the grid to hold at least one row.
    ''' </summary>
    Private Sub OnIncomingNotifierLabelClick(ByVal Sender As Object, ByVal e As System.EventArgs)

        OnNotifierClick()
        If Me.tabControl.Tabs("inbox").Visible Then
            Me.tabControl.Tabs("inbox").Selected = True
            UcIncomingMessages1.ugIncoming.Selected.Rows.Clear()
            UcIncomingMessages1.ugIncoming.Rows(0).Selected = True
            UcIncomingMessages1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Simulator ticks only show an incoming-message notification. Otherwise the timer is stopped
    ''' for the live update, and doCommunicationInformation restarts it through SetConnectTimer.
    ''' </summary>
    Private Sub tConnect2Server_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tConnect2Server.Tick

        If GUICommunicator.isSimulator Then
            ShowNotification(Translator.GetExternalString("incoming_arrived", "Stigla je nova poruka"), AddressOf OnIncomingNotifierLabelClick)
        Else
            tConnect2Server.Stop()
            GUICommunicator.getInstance().Communicate(CommunicationType.LiveUpdate, True, False, False)
        End If
    End Sub

    Private Sub contactHeaderClick(ByVal Sender As Object, ByVal Key As String) Handles UcAddressBook1.HeaderDoubleClick
        ' A double-clicked address-book column header inserts its key into the message text.
        Me.SmsSend1.AddText(Key)
    End Sub

    ''' <summary>
    ''' Inserts the clicked item's Tag into the text as a &lt;Tag&gt; placeholder.
    ''' </summary>
    Private Sub MessageTextMenuClick(ByVal Sender As Object, ByVal e As System.EventArgs)
        Me.SmsSend1.AddText("<" & CType(Sender, MenuItemWithTag).Tag & ">")
    End Sub

    ''' <summary>
    ''' Before the message-text menu opens, adds one entry per field: the columns of the complex
    ''' recipients table, or the visible address-book columns for contact messages.
    ''' </summary>
    Private Sub MessageTextMenuPopoup(ByVal sender As System.Windows.Forms.ContextMenu) Handles SmsSend1.MenuPopup
        If Me.UcComplexRecipients1.Visible Then
            If Not Me.UcComplexRecipients1.RecipientsGrid.DataSource Is Nothing Then
                Dim col As DataColumn
                For Each col In CType(UcComplexRecipients1.RecipientsGrid.DataSource, DataTable).Columns
                    SmsSend1.AddContextTool(col.ColumnName, col.Caption)
                Next
            End If
        Else
            Dim col As UltraGridColumn
            For Each col In Me.UcAddressBook1.Contacts1.ugContacts.DisplayLayout.Bands(0).Columns
                If Not col.Hidden Then
                    SmsSend1.AddContextTool(col.Key, col.Header.Caption)
                End If
            Next
        End If
    End Sub


#Region "ucSimpleRecipients events handlers"
    Private Sub SetRecipientCount(ByVal C As Integer)
        Me.UcRecipientCount1.lblRecipients.Text = CStr(C)
    End Sub
    Public Sub OnSimpleRecipientChanged(ByVal Sender As Object, ByVal C As Integer)
        Me.SetRecipientCount(C)
    End Sub
#End Region

    Public Sub EndCommunication()
        logger.Debug("Ended communication with server")
    End Sub

    ''' <summary>
    ''' Stops the auto-connect timer so no timed exchange starts while this one runs.
    ''' </summary>
    Public Sub StartCommunication()
        logger.Debug("Started communication with server")

        Me.tConnect2Server.Stop()
        Me.ShowStatus(Translator.GetExternalString("comm_active", "Komunikacija sa serverom"))
    End Sub
    Public Sub StatusBarPanelClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelClickEventArgs) Handles StatusBar.PanelDoubleClick
        ' Double-clicking the comm panel toggles the visibility of the communicator's progress
        ' display.
        If e.Panel.Key = "comm" Then
            GUICommunicator.getInstance().InverseProgressVisibility()
        End If
    End Sub
    Public Sub ShowStatus(ByVal msg As String)
        StatusBar.Panels("comm").Text = msg
    End Sub

    Public Delegate Sub CommunicationInfoInvoker(ByVal CommInfo As CommunicationInfo)
    ''' <summary>
    ''' Called when an exchange finishes, possibly off the form's thread. Invoke runs
    ''' doCommunicationInformation on the form's thread and waits for it; any exception it rethrows
    ''' is logged and shown here.
    ''' </summary>
    Public Sub CommunicationInformation(ByVal commInfo As CommunicationInfo)
        Try
            Me.Invoke(New CommunicationInfoInvoker(AddressOf doCommunicationInformation), commInfo)
        Catch ex As Exception
            logger.Error(ex)
            frmMessageBox.MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SMS Messenger", True)
        End Try
    End Sub
    ''' <summary>
    ''' Applies an exchange result. It updates the status-bar totals, reloads the inbox and sent
    ''' lists when something arrived or was sent, and shows at most one notification. It then
    ''' handles a missing connection or a newer server version, and otherwise reloads the prepared
    ''' list and restarts the connect timer.
    ''' </summary>
    Private Sub doCommunicationInformation(ByVal commInfo As CommunicationInfo)
        Try
            Dim notificationShown As Boolean = False
            Dim invokeClose As Boolean = False

            logger.Debug("in doCommunicationInformation")
            ' Shows sent and received totals, e.g. "12 / 3".
            StatusBar.Panels("msgcount").Text = commInfo.TotalSentMessages & " / " & commInfo.TotalReceivedMessages
            ' Reseller clients see credits with one decimal, others see cash with two; e.g. 1234.5
            ' shows as 1,234.5 or 1,234.50 in a culture with those separators.
            If commInfo.IsResellerClient Then
                StatusBar.Panels("available").Text = commInfo.AvailableCredits.ToString("#,##0.0")
            Else
                StatusBar.Panels("available").Text = commInfo.TotalCash.ToString("#,##0.00")
            End If

            If commInfo.IncomingArrived > 0 Then
                UcIncomingMessages1.Reload()
                If Properties.Container.NotifyOnIncoming Then
                    Dim msg As String
                    ' A single arrival shows its own text; several arrivals show the count through
                    ' the translated format.
                    If commInfo.IncomingArrived = 1 Then
                        msg = commInfo.FirstIncomingNotifyText
                    Else
                        msg = String.Format(Translator.GetExternalString("incoming_arrived", "Nove poruke"), commInfo.IncomingArrived)
                    End If
                    ShowNotification(msg, AddressOf OnIncomingNotifierLabelClick)
                    notificationShown = True
                End If
            End If

            If commInfo.SentCount > 0 Or commInfo.DRArrived > 0 Then
                Me.advancedSentItems.ReloadNeeded = True
                Me.simpleSentItems.ReloadNeeded = True

                Me.SentItems.reload()

                ' A delivery-report notification appears only if no incoming-message notification
                ' was shown in this pass.
                If commInfo.DRArrived > 0 And Not notificationShown And Properties.Container.NotifyOnDR Then
                    Dim msg As String
                    If commInfo.DRArrived = 1 Then
                        msg = commInfo.FirstDRNotifyText
                    Else
                        msg = String.Format(Translator.GetExternalString("dr_arrived", "Stigli su novi statusi ({0})"), commInfo.DRArrived)
                    End If
                    ShowNotification(msg, AddressOf OnStatusNotifierLabelClick)
                    notificationShown = True
                End If
            End If

            ShowStatus(Translator.GetExternalString("comm_active", "Komunikacija sa serverom") & ":" & BaseCommunicator.GetStateDescription(commInfo.State))
            EndCommunication()

            Dim newVersionDownloaded As Boolean = False
            ' Dialogs and downloads are skipped while minimized. NoInternet only warns.
            ' DifferentVersion downloads the server version unless the exchange was automatic, and
            ' NoCommunication does the same when the server version compares higher.
            If commInfo.State = CommunicatorState.NoInternet And Not (Me.WindowState = FormWindowState.Minimized) Then
                frmMessageBox.MsgBox(Translator.GetExternalString("no_internet", "Molim provjerite vašu vezu na Internet"), MsgBoxStyle.OkOnly, "SMS Messenger", True)
            ElseIf commInfo.State = CommunicatorState.DifferentVersion And Not commInfo.automaticConnect And Not (Me.WindowState = FormWindowState.Minimized) Then
                newVersionDownloaded = DownloadNewVersion.DownloadNew(commInfo.ServerVersion, True)
            ElseIf (commInfo.State = CommunicatorState.NoCommunication) And (Application.ProductVersion < commInfo.ServerVersion) And Not (Me.WindowState = FormWindowState.Minimized) AndAlso Not commInfo.automaticConnect Then
                newVersionDownloaded = DownloadNewVersion.DownloadNew(commInfo.ServerVersion, False)
            End If

            ' After a download the form closes without asking about the draft, and the timer is
            ' not restarted.
            If newVersionDownloaded Then
                Me._unconditionallyClose = True
                Me.Close()
            Else

                Me.UcPreparedMessages1.Reload()
                ' Prepared rows still present after a send that was not minimized mean some
                ' messages were not sent, and the user is told.
                If Me.UcPreparedMessages1.ugMessages.Rows.Count > 0 And Properties.Container.SendImmediately And (commInfo.CommType = CommunicationType.Send Or commInfo.CommType = CommunicationType.all) And Not (Me.WindowState = FormWindowState.Minimized) Then
                    frmMessageBox.MsgBox(Translator.GetExternalString("not_sent", "Nije uspjelo slanje svih poruka. Poruke koje nisu poslane pripremljene su za slanje, i biti će poslane tijekom sljedećeg slanja."), MsgBoxStyle.OkOnly, "SMS Messenger", True)
                End If
                If (commInfo.CommType = CommunicationType.Send Or commInfo.CommType = CommunicationType.all) And (commInfo.SentCount > 0 Or Me.UcPreparedMessages1.ugMessages.Rows.Count > 0) Then
                    Me.SetupPreparedOrSent()
                End If

                ' Enable timer
                Me.SetConnectTimer()
            End If

            If Me.UcPreparedMessages1.ugMessages.Rows.Count = 0 Then
                Me.tabControl.Tabs("prepared").Visible = False
            End If

        Catch ex As Exception
            logger.Error(ex)
            Throw ex
        End Try
    End Sub


    ' The splash thread should know nothing about the form and other objects.
    ' It just shows the splash screen and updates it's status directly.
    ' This method shows the splash and also provides a small message loop for
    ' the splash screen.
    Public Shared Sub StartSplash()
        ' Runs on the splash thread. splash is assigned before Application.Run starts, so the form
        ' belongs to this thread.
        splash = New frmSplash(kSplashUpdateInterval_ms)
        splashStarted = DateTime.Now

        ' Show our splash screen and start our message loop.
        System.Windows.Forms.Application.Run(splash)
    End Sub

    ''' <summary>
    ''' Closes the splash on its own thread once it has been shown for at least
    ''' kMinAmountOfSplashTime_ms; later calls find it gone and do nothing.
    ''' </summary>
    Public Shared Sub CloseSplash()
        Dim s As frmSplash = splash
        If s Is Nothing Then Return
        ' Cleared before sleeping, so later calls return at once and no ShowStatus can reach the
        ' closing form.
        splash = Nothing
        Dim shown As Integer = CInt((DateTime.Now - splashStarted).TotalMilliseconds)
        If shown < kMinAmountOfSplashTime_ms Then
            System.Threading.Thread.Sleep(kMinAmountOfSplashTime_ms - shown)
        End If
        If s.IsHandleCreated AndAlso Not s.IsDisposed Then
            ' KillMe runs on the splash thread through Invoke because the form was created there.
            ' The handle check skips a form that was never shown or is already disposed.
            s.Invoke(New EventHandler(AddressOf s.KillMe), New Object() {Nothing, EventArgs.Empty})
        End If
    End Sub
    ''' <summary>
    ''' Adds each selected address-book row to the draft as a recipient, using its Id cell.
    ''' currentMessage must already be set.
    ''' </summary>
    Public Sub AddContacts(ByVal ugContacts As Infragistics.Win.UltraWinGrid.UltraGrid)
        Dim srow As Infragistics.Win.UltraWinGrid.UltraGridRow

        For Each srow In ugContacts.Selected.Rows
            Dim id_contact As Integer = CInt(srow.Cells("Id").Value)
            Dim id_message As Integer = Me.currentMessage.Id
            AddRecipient(Nothing, id_message, id_contact, 0, Nothing)
        Next srow
    End Sub

    ''' <summary>
    ''' Like OnAddRecipients, but it neither creates a draft nor checks the visible view. With no
    ''' draft or a Nothing list it does nothing, and duplicates are skipped.
    ''' </summary>
    Public Sub AddRecipients(ByVal recipients As System.Collections.ArrayList)

        If Not Me.currentMessage Is Nothing AndAlso Not recipients Is Nothing Then
            Dim recipient As CBO_Recipient

            For Each recipient In recipients
                recipient.Messages_id = Me.currentMessage.Id
                Try
                    provider.AddRecipient(recipient)
                Catch ex As UniqueKeyViolationException
                    ' do nothing, rec already exists          
                End Try
            Next
        End If
    End Sub


    Private Sub FormClose(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Ask if user wants to cancel message and close program
        ' If user doesn't want to cancel current message then cancel 
        ' closing of program
        If Not Me._unconditionallyClose Then
            If Not currentMessage Is Nothing Then
                If Not Me.UserWantsToDeleteCurrentMessage() Then e.Cancel = True
            End If
        End If

        ' On a real close, the draft and its simple recipients are deleted, the grid settings are
        ' saved and the tray icon is removed.
        If Not e.Cancel Then
            If Not currentMessage Is Nothing Then
                ' else delete message and it's recipients
                DeleteSimpleRecipients(Me.currentMessage.Id)
                provider.DeleteMessage(Me.currentMessage)
            End If

            Me.UcAddressBook1.Contacts1.SaveOnExit()
            Me.SentItems.SaveOnExit()


            TrayIcon.Dispose()

        End If

    End Sub
#Region "SentItems"
    ''' <summary>
    ''' Selecting a prepared message previews it in the compose panel only while no draft is open.
    ''' Deselecting clears the panel under the same condition.
    ''' </summary>
    Private Sub MessageSelected(ByVal messageId As Integer) Handles UcPreparedMessages1.OnMessageSelected
        If currentMessage Is Nothing Then
            Me.SmsSend1.LoadMessage(messageId)
        End If
    End Sub

    Private Sub MesageDeselected() Handles UcPreparedMessages1.MessageDeselected
        If currentMessage Is Nothing Then
            Me.SmsSend1.ClearControls()
        End If
    End Sub


#End Region
    ''' <summary>
    ''' The status-bar button requests a sync of prepared messages with the server.
    ''' </summary>
    Private Sub StatusBar_Click(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinStatusBar.PanelEventArgs) Handles StatusBar.ButtonClick
        If e.Panel.Key = "button" Then
            GUICommunicator.getInstance().Communicate(CommunicationType.SyncPrepared, False, True, False)
        End If
    End Sub

    Private Sub SetupSMSForm()
        Me.SmsSend1.Setup()
    End Sub
    ''' <summary>
    ''' Picks the sent archive from AdvancedArchive so that exactly one of the two sent tabs is
    ''' visible. If a sent tab was selected, the visible one takes over the selection, and then the
    ''' chosen list is reloaded.
    ''' </summary>
    Private Sub SetupSentItems()
        Dim currentTabKey As String = Me.tabControl.SelectedTab.Key

        If Properties.Container.AdvancedArchive Then
            Me.SentTabKey = "advancedSent"
            Me.SentItems = Me.advancedSentItems
            Me.tabControl.Tabs("simpleSent").Visible = False
        Else
            Me.SentTabKey = "simpleSent"
            Me.SentItems = Me.simpleSentItems
            Me.tabControl.Tabs("simpleSent").Visible = True
        End If

        Me.tabControl.Tabs("advancedSent").Visible = Not Me.tabControl.Tabs("simpleSent").Visible

        If currentTabKey = "advancedSent" Or currentTabKey = "simpleSent" Then
            Me.tabControl.Tabs(Me.SentTabKey).Selected = True
        End If

        Me.SentItems.reload()
    End Sub

    ''' <summary>
    ''' Returns preview data through ByRef arguments. A validation failure sets msgId to 0 and
    ''' leaves the other arguments as passed in. Otherwise the draft Id, the complex recipients
    ''' grid, its GSM column index and the complex view's visibility are returned.
    ''' </summary>
    Private Sub OnPreview(ByRef isComplex As Boolean, ByRef sender As String, ByRef text As String, ByRef msgId As Integer, ByRef grid As Infragistics.Win.UltraWinGrid.UltraGrid, ByRef gsmColumn As Integer) Handles SmsToolbar.Preview
        sender = Me.SmsSend1.txtSender.Text
        text = Me.SmsSend1.txtText.Text

        If Not Me.correctForSending(sender, text) Then
            msgId = 0
        Else
            msgId = currentMessage.Id
            grid = Me.UcComplexRecipients1.RecipientsGrid
            gsmColumn = Me.UcComplexRecipients1.GSMColumnIndex
            isComplex = Me.UcComplexRecipients1.Visible
        End If

    End Sub


    Private Sub CancelMessage() Handles SmsToolbar.MessageCanceled
        Me.MessageCanceled()
    End Sub

    Private Sub SendMessage() Handles SmsToolbar.SendMessage

        Me.SmsSend1.PushSender(Me.SmsSend1.txtSender.Text)
        Me.MessageSent(Me.SmsSend1.txtSender.Text, Me.SmsSend1.txtText.Text, Me.SmsSend1.cbFlash.Checked)

    End Sub

    ''' <summary>
    ''' Rebuilds the tray's send submenu on each popup: up to 11 groups, a separator when both lists
    ''' have entries, then up to 21 contacts without a group. Each item carries its group or contact
    ''' in TagObject. Load errors are logged and shown, and the submenu is disabled when it ends up
    ''' empty.
    ''' </summary>
    Private Sub TrayMenuPopup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmTray.Popup
        Me.mnuItemSend.MenuItems.Clear()
        Try
            Dim contacts As ArrayList, groups As ArrayList
            Dim oneContact As CBO_Contact
            Dim oneGroup As CBO_Group

            groups = provider.GetAllGroups()
            Dim i As Integer = 0
            For Each oneGroup In groups
                Dim mItem As MenuItemWithTag = New MenuItemWithTag
                mItem.Text = oneGroup.Name
                mItem.TagObject = oneGroup
                AddHandler mItem.Click, AddressOf Me.TrayMenuSendClick
                Me.mnuItemSend.MenuItems.Add(mItem)
                i = i + 1
                ' i is checked after adding, so the loop stops after the 11th group, when i is 11.
                If i > 10 Then Exit For
            Next

            groups.Clear()
            groups = Nothing

            contacts = provider.GetContactsWithoutGroups()
            If Me.mnuItemSend.MenuItems.Count > 0 And contacts.Count > 0 Then
                Me.mnuItemSend.MenuItems.Add("-")
            End If
            i = 0
            For Each oneContact In contacts
                Dim mItem As MenuItemWithTag = New MenuItemWithTag
                mItem.Text = oneContact.Name
                mItem.TagObject = oneContact
                AddHandler mItem.Click, AddressOf Me.TrayMenuSendClick
                Me.mnuItemSend.MenuItems.Add(mItem)
                i = i + 1
                If i > 20 Then Exit For
            Next
            contacts.Clear()
            contacts = Nothing
        Catch ex As Exception
            logger.Error(ex)
            frmMessageBox.MsgBox(Translator.GetExternalString("error", "Pogreska") & ":" & ex.Message, MsgBoxStyle.OkOnly, "SMS Messenger", True)
        End Try

        If Me.mnuItemSend.MenuItems.Count = 0 Then
            Me.mnuItemSend.Enabled = False
        Else
            Me.mnuItemSend.Enabled = True
        End If

        Me.mnuItemSend.Visible = False
        Me.mnuItemSend.Visible = True

    End Sub

    ''' <summary>
    ''' Turns the clicked tray item into one recipient for its group or contact and adds it to the
    ''' draft, creating a draft if needed. It then restores the window with focus on the sender box.
    ''' </summary>
    Private Sub TrayMenuSendClick(ByVal Sender As Object, ByVal e As System.EventArgs)
        Dim mItem As MenuItemWithTag = CType(Sender, MenuItemWithTag)
        Dim contact As CBO_Contact
        Dim myGroup As CBO_Group

        Dim primId As Integer = 0
        Dim grId As Integer = 0
        Dim rec As CBO_Recipient
        primId = 0
        grId = 0
        rec = New CBO_Recipient(0, 0, 0, 0, "")

        If mItem.TagObject.GetType Is GetType(CBO_Group) Then
            myGroup = CType(mItem.TagObject, CBO_Group)
            rec.Group_id = myGroup.Id

        Else
            contact = CType(mItem.TagObject, CBO_Contact)
            rec.Contact_id = contact.Id

        End If
        Dim recipientList As ArrayList = New ArrayList
        recipientList.Add(rec)

        Me.OnAddRecipients(recipientList)

        trayIcon_Click(Sender, e)

        Me.SmsSend1.txtSender.Focus()


    End Sub

    Private Sub SentItemsOptionsCHanged() Handles advancedSentItems.OptionsChanged, simpleSentItems.OptionsChanged
        SetupSentItems()
    End Sub

    Public Overrides ReadOnly Property GetComponents() As System.ComponentModel.ComponentCollection
        Get
            Return components.Components
        End Get
    End Property

    ''' <summary>
    ''' Reapplies option-dependent appearance after the base setup. This covers inbox tab
    ''' visibility, status-bar tooltips, and row filtering on the contacts grid, which follows
    ''' ShowSentItemsFilter.
    ''' </summary>
    Protected Overrides Sub SetupForm()
        MyBase.SetupForm()
        Me.tabControl.Tabs("inbox").Visible = Properties.Container.ShowIncomingPanel
        Me.StatusBar.Panels("available").ToolTipText = Translator.GetExternalString("tool-tip-available", "")
        Me.StatusBar.Panels("msgcount").ToolTipText = Translator.GetExternalString("tool-tip-msgcount", "")

        If Properties.Container.ShowSentItemsFilter Then
            Me.UcAddressBook1.Contacts1.ugContacts.DisplayLayout.Bands(0).Override.AllowRowFiltering = DefaultableBoolean.True
        Else
            Me.UcAddressBook1.Contacts1.ugContacts.DisplayLayout.Bands(0).Override.AllowRowFiltering = DefaultableBoolean.False
        End If
    End Sub

    ''' <summary>
    ''' Reports component initialization progress on the splash, e.g. "Loading components 40%".
    ''' </summary>
    Protected Overrides Sub showInit(ByVal percent As Integer)
        If Not DesignMode Then
            ' Update the status bar.
            Me.splash.ShowStatus("Loading components " & CStr(percent) & "%")
        End If
    End Sub
    Private Sub OnContactsChanged(ByVal Sender As Object) Handles UcAddressBook1.AdresssBookChanged
        If UcSimpleRecipients1.Visible Then
            Me.UcSimpleRecipients1.Reload()
        End If
    End Sub

    Private Sub OnSMSFormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SmsSend1.SizeChanged
        ' After load, every size change overwrites the stored height.
        If _isLoaded Then
            'save custom height in registry
            Properties.SaveKey(SMSFORM_HEIGHT_KEY, CStr(Me.SmsSend1.Height))
        End If
    End Sub

    Private Sub HandleGroupChange(ByVal sender As Object) Handles UcAddressBook1.GroupsChanged
        UcIncomingMessages1.OnGroupsChanged()
    End Sub

    ''' <summary>
    ''' Adds the tray context menu as a sub-component so its items are translated along with the
    ''' form.
    ''' </summary>
    Public Overrides Function GetTranslator(ByVal C As Object) As Translator.ObjectTranslator
        Dim result As Translator.BaseFormTranslator

        result = New Translator.BaseFormTranslator(C)
        result.AddSubComponent(Me.cmTray)

        GetTranslator = result

    End Function

    ''' <summary>
    ''' Opens a news page whose name comes from the news_file translation string.
    ''' </summary>
    Private Sub ShowNews()
        Dim newsFile As String = Translator.GetExternalString("news_file", "")
        OpenWithDesktop("http://www.infobip.com/downloads/" & newsFile & ".aspx")
    End Sub
    Private Sub OnSentItemDeleted(ByVal Sender As Object) Handles advancedSentItems.MessageDeleted, simpleSentItems.MessageDeleted
        If Sender.GetType Is GetType(SentItems) Then

            Me.advancedSentItems.ReloadNeeded = True

        Else
            Me.simpleSentItems.ReloadNeeded = True
        End If
    End Sub
End Class
