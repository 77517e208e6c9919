' The about form shows version, data provider and affiliate details and offers two optional
' buttons. The support button gathers exported registry data, the communication log and, on
' request, the database file. It then mails them through MAPI or leaves them in a SupportData
' folder to be sent by hand. The remote button starts a VNC server process, then runs the same
' executable again to connect to an address the user enters. That second process is watched by
' WaitServer under a progress dialog, which sets ConnectingEvent when it ends while the UI thread
' pumps messages. The shared remoteServerProcess and the isDisconnected flag decide whether the
' button connects or disconnects, and KillProcess resets both.
Imports ApplicationGlobal
Imports System.Diagnostics
Imports Microsoft.Win32.Registry
Imports IBComm

Public Class frmAbout
    Private Shared logger As log4net.ILog = log4net.LogManager.GetLogger(GetType(frmAbout))

    ''' <summary>
    ''' Shared, so the server handle outlives a single form instance, while isDisconnected is per
    ''' instance and always starts True.
    ''' </summary>
    Shared remoteServerProcess As Process
    Private procInfo As ProcessStartInfo
    ''' <summary>
    ''' WaitServer sets this to Nothing when the user aborts, which is how ubRemote_Click tells an
    ''' abort from a finished attempt.
    ''' </summary>
    Shared connect As Process
    Private isDisconnected As Boolean
    ''' <summary>
    ''' Reset before each connect attempt and set by WaitServer when it finishes, while
    ''' ubRemote_Click polls it.
    ''' </summary>
    Private ConnectingEvent As System.Threading.ManualResetEvent = New System.Threading.ManualResetEvent(False)

    Public Sub New()
        MyBase.New() 'This call is required by the Windows Form Designer.

        InitializeComponent()

        ' Buttons for disabled features are removed and set to Nothing, so every later use of
        ' ubRemote or ubDebug needs the same property check, as in afterLoad.
        If Not Properties.Container.RemoteControl Then
            Me.Controls.Remove(ubRemote)
            ubRemote.Dispose()
            ubRemote = Nothing
        End If
        If Not Properties.Container.SupportControl Then
            Me.Controls.Remove(ubDebug)
            ubDebug.Dispose()
            ubDebug = Nothing
        End If
        ' Starting disconnected makes the first click of the remote button offer to connect.
        isDisconnected = True
    End Sub

    Private Sub afterLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lblApp.Text = Application.ProductVersion
        lblProvider.Text = "DatabaseLayer v" & DataModule.provider.GetVersion().ToString
        lblAppName.Text = Properties.Container.ApplicationAffiliateData
        lblAppCopyRight.Text = "© 2006 " & Properties.Container.AffiliateName
        lnkAffiliate.Text = Properties.Container.AffiliateWeb
        ubOk.Text = Translator.GetExternalString("button_ok")
        If Properties.Container.SupportControl Then
            ubDebug.Text = Translator.GetExternalString("button_support")
        End If
        ' The remote button's label follows isDisconnected, offering connect or disconnect.
        If Properties.Container.RemoteControl Then
            If isDisconnected Then
                ubRemote.Text = Translator.GetExternalString("button_remoteConn")
            Else
                ubRemote.Text = Translator.GetExternalString("button_remoteDisconn")
            End If
        End If
    End Sub


#Region " ---------- Buttons --------------- "
    ''' <summary> Reakcija na pritisak tipke </summary>
    Private Sub ubOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubOk.Click
        Me.Close()
    End Sub

    ''' <summary> Otvara Outlook </summary>
    Private Sub ubDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubDebug.Click
        Dim mapi As New Win32Mapi.Mapi
        Dim regDataFile As String
        Dim lineBreak As String
        Dim bodymsg As String
        Dim dlg As frpSupportData
        Dim commLogFile As String
        Dim databaseFile As String
        Dim des As String
        Dim startUpPath As String

        startUpPath = Application.StartupPath
        lineBreak = Environment.NewLine

        ' The automatic branch later reports OK or ERROR depending on whether
        ' SupportData\InfoBipReg.txt exists.
        Properties.ExportRegData()

        ' The log is copied into SupportData, overwriting an older copy. When there is no log, a
        ' copy from an earlier run stays in place.
        If System.IO.File.Exists(startUpPath & "\commlog.txt") Then
            System.IO.File.Copy(startUpPath & "\commlog.txt", startUpPath & "\SupportData\InfoBipLog.txt", True)
        End If

        dlg = New frpSupportData
        Dim internals As CBO_Internal
        ' Read before the dialog opens; its Ver goes into the mail body as the database version.
        internals = DataModule.provider.GetInternal(1)
        dlg.ShowDialog()

        ' Nothing is sent unless the dialog sets SendData, but the dialog is disposed in both
        ' cases.
        If dlg.SendData Then
            bodymsg = "Messenger Support Help Data"
            bodymsg = bodymsg & lineBreak & lineBreak
            bodymsg = bodymsg & "Request Date and Time: " & Date.Now.ToString
            bodymsg = bodymsg & lineBreak & lineBreak
            bodymsg = bodymsg & "Program name: " & Application.ProductName.ToString
            bodymsg = bodymsg & lineBreak
            bodymsg = bodymsg & "Program version: " & Application.ProductVersion.ToString
            bodymsg = bodymsg & lineBreak
            bodymsg = bodymsg & "Database version: " & internals.Ver.ToString
            bodymsg = bodymsg & lineBreak & lineBreak
            bodymsg = bodymsg & "Registry Data: "

            ' Automatic mode attaches each file only if it exists and writes OK, ERROR or NO per
            ' item. For example, a present registry file, a missing log and no database requested
            ' give OK, ERROR and NO.
            If dlg.ModeSupportSend = frpSupportData.mode.SendAutomatic Then
                Try
                    ' A failing Logon reaches the outer catch and shows the error text. Failures
                    ' after logon reach the inner catch and are only logged.
                    mapi.Logon(IntPtr.Zero)

                    regDataFile = startUpPath & "\SupportData\InfoBipReg.txt"
                    commLogFile = startUpPath & "\SupportData\InfoBipLog.txt"
                    ' The database is attached straight from the startup folder, not from
                    ' SupportData.
                    databaseFile = startUpPath & "\firebird.fdb"

                    Try
                        mapi.AddRecip(Properties.Container.SupportAddress)
                        If System.IO.File.Exists(regDataFile) Then
                            bodymsg = bodymsg & "OK"
                            mapi.Attach(regDataFile)
                        Else
                            bodymsg = bodymsg & "ERROR"
                        End If

                        bodymsg = bodymsg & lineBreak
                        bodymsg = bodymsg & "Communication Log Data: "
                        If System.IO.File.Exists(commLogFile) Then
                            bodymsg = bodymsg & "OK"
                            mapi.Attach(commLogFile)
                        Else
                            bodymsg = bodymsg & "ERROR"
                        End If

                        bodymsg = bodymsg & lineBreak
                        bodymsg = bodymsg & "Database: "
                        If dlg.SendDatabase Then
                            If System.IO.File.Exists(databaseFile) Then
                                bodymsg = bodymsg & "OK"
                                mapi.Attach(databaseFile)
                            Else
                                bodymsg = bodymsg & "ERROR"
                            End If
                        Else
                            bodymsg = bodymsg & "NO"
                        End If

                        bodymsg = bodymsg & lineBreak & lineBreak
                        bodymsg = bodymsg & "Problem description: "
                        bodymsg = bodymsg & lineBreak & lineBreak
                        bodymsg = bodymsg & dlg.MsgSupportText

                        mapi.SetSender("InfoBip Messenger Support")

                        mapi.Send("InfoBip Messgenger Support Data", bodymsg)
                        mapi.Logoff()
                        frmMessageBox.MsgBox(Translator.GetExternalString("send_mail_auto"), MsgBoxStyle.OkOnly, "SMS Messenger", True)
                    Catch exx As Exception
                        logger.Error(exx)
                    End Try
                Catch ex As Exception
                    des = Translator.GetExternalString("err_automatic_send_mail")
                    frmMessageBox.MsgBox(des, MsgBoxStyle.OkOnly, "SMS Messenger", True)
                End Try
            Else
                ' Manual mode marks the registry and log data as sent by hand. It writes the body
                ' to mail.txt in SupportData, then opens that folder for the user to send to the
                ' support address.
                bodymsg = bodymsg & "Manually sent"
                bodymsg = bodymsg & lineBreak
                bodymsg = bodymsg & "Communication Log Data: "
                bodymsg = bodymsg & "Manually sent"

                bodymsg = bodymsg & lineBreak & lineBreak
                bodymsg = bodymsg & "Problem description: "
                bodymsg = bodymsg & lineBreak & lineBreak
                bodymsg = bodymsg & dlg.MsgSupportText

                Try
                    ' A database copy goes into SupportData only when requested; otherwise any
                    ' copy left by an earlier request is deleted so it is not sent along.
                    If dlg.SendDatabase Then
                        System.IO.File.Copy(startUpPath & "\firebird.fdb", startUpPath & "\SupportData\Firebird.fdb", True)
                    Else
                        If System.IO.File.Exists(startUpPath & "\SupportData\Firebird.fdb") Then
                            System.IO.File.Delete(startUpPath & "\SupportData\Firebird.fdb")
                        End If
                    End If

                    ' This constructor overwrites mail.txt, so the file holds only the current
                    ' request.
                    Dim midmail As New System.IO.StreamWriter(startUpPath & "\SupportData\mail.txt")
                    midmail.Write(bodymsg)
                    midmail.Close()
                    OpenWithDesktop(System.IO.Path.Combine(startUpPath, "SupportData"))
                    frmMessageBox.MsgBox(Translator.GetExternalString("send_mail_manual") & " " & Properties.Container.SupportAddress, MsgBoxStyle.OkOnly, "SMS Messenger", True)
                Catch ex As Exception
                    logger.Error(ex)
                    frmMessageBox.MsgBox("Greška! " & ex.ToString, MsgBoxStyle.OkOnly, "Error", True)
                End Try
            End If
        End If
        dlg.Dispose()
        dlg = Nothing
    End Sub

    Private Sub ubRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubRemote.Click
        ' isDisconnected decides whether this click connects or disconnects.
        If isDisconnected Then
            If frmMessageBox.MsgBox(Translator.GetExternalString("remoteConn_text_connect"), MsgBoxStyle.YesNo, "Pitanje", True) = MsgBoxResult.Yes Then
                Dim rcd As frmRemoteConn
                Dim args As String
                rcd = New frmRemoteConn
                args = "-connect "
                Try
                    ' The server starts hidden before the address dialog is shown; cancelling that
                    ' dialog reaches KillProcess, which stops it again.
                    remoteServerProcess = New Process()
                    remoteServerProcess.StartInfo.FileName = System.IO.Path.Combine(Application.StartupPath, "InfoBipVncServer.exe")
                    remoteServerProcess.StartInfo.Arguments = "-noconsole"
                    remoteServerProcess.StartInfo.UseShellExecute = False
                    remoteServerProcess.StartInfo.CreateNoWindow = True
                    remoteServerProcess.Start()
                    If rcd.ShowRemoteConnDialog() = Windows.Forms.DialogResult.OK Then
                        args = args & rcd.ServerAddress & ":" & rcd.ServerPort
                        connect = New Process()
                        connect.StartInfo.FileName = System.IO.Path.Combine(Application.StartupPath, "InfoBipVncServer.exe")
                        connect.StartInfo.Arguments = args
                        connect.StartInfo.UseShellExecute = False
                        ' Standard error is redirected so its text can be searched for a failure
                        ' message after the process exits.
                        connect.StartInfo.RedirectStandardOutput = True
                        connect.StartInfo.RedirectStandardError = True
                        connect.StartInfo.CreateNoWindow = True
                        connect.Start()
                        ' Reset first, so an event left set by an earlier attempt cannot end this
                        ' wait at once.
                        ConnectingEvent.Reset()
                        ProgressDialog.Start(AddressOf WaitServer, Translator.GetExternalString("progress_connect_text"))
                        ' Waits in 100 ms steps and pumps window messages between them, keeping
                        ' the form responsive until WaitServer sets the event.
                        Do Until ConnectingEvent.WaitOne(100, False)
                            System.Windows.Forms.Application.DoEvents()
                        Loop
                        ' connect is Nothing here only after WaitServer killed it on abort, and
                        ' then the server is stopped too.
                        If Not connect Is Nothing Then
                            Dim errCon As String = connect.StandardError.ReadToEnd()
                            ' Exactly one case-insensitive "Connection failed" in the error output
                            ' counts as failure; a count of zero or two counts as connected.
                            If CountOccurrences("Connection failed", errCon, False) = 1 Then
                                connect.Close()
                                connect = Nothing
                                frmMessageBox.MsgBox("Neuspjeli pokušaj spajanja!", MsgBoxStyle.OkOnly, "Warrning", True)
                                KillProcess()
                            Else
                                connect.Close()
                                connect = Nothing
                                ' Only this branch flips the state, so the next click offers to
                                ' disconnect.
                                isDisconnected = False
                                ubRemote.Text = Translator.GetExternalString("button_remoteDisconn")
                            End If
                        Else
                            KillProcess()
                        End If
                    Else
                        KillProcess()
                    End If
                Catch ex As Exception
                    ' Exceptions are only logged; the dialog is still closed and disposed below.
                    logger.Error(ex)
                End Try
                rcd.Close()
                rcd.Dispose()
                rcd = Nothing
            End If
        Else
            If frmMessageBox.MsgBox(Translator.GetExternalString("remoteConn_text_disconnect"), MsgBoxStyle.YesNo, "Pitanje", True) = MsgBoxResult.Yes Then
                ' Disconnecting means killing the server process, which also restores the connect
                ' label.
                KillProcess()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs as the progress dialog's callback and loops without sleeping until the connect process
    ''' exits or the dialog reports an abort, which kills that process. It then ends the progress
    ''' dialog and sets ConnectingEvent, releasing the wait loop in ubRemote_Click.
    ''' </summary>
    Public Sub WaitServer(ByVal sender As Object)
        Dim dlg As IProgressCallback = CType(sender, IProgressCallback)
        dlg.BeginAnim()
        While Not connect.HasExited
            If dlg.IsAborting Then
                connect.Kill()
                connect.Close()
                connect = Nothing
                Exit While
            End If
        End While

        If Not dlg Is Nothing Then
            dlg.EndProgress()
        End If

        ConnectingEvent.Set()
    End Sub

    ''' <summary>
    ''' True while a server handle is held. KillProcess clears the handle only when Kill and Close
    ''' succeed.
    ''' </summary>
    Public Function ProcesRunning() As Boolean
        Return Not remoteServerProcess Is Nothing
    End Function

    ''' <summary>
    ''' A failed Kill is logged, and isDisconnected and the button text are reset anyway.
    ''' </summary>
    Public Sub KillProcess()
        Try
            ' If no server was started, remoteServerProcess is Nothing and Kill throws. The
            ' exception is logged and the state is reset below.
            remoteServerProcess.Kill()
            remoteServerProcess.Close()
            remoteServerProcess = Nothing
        Catch ex As Exception
            logger.Error(ex)
        End Try
        isDisconnected = True
        ubRemote.Text = Translator.GetExternalString("button_remoteConn")
    End Sub

    ''' <summary>
    ''' This overload counts without regard to case.
    ''' </summary>
    Function CountOccurrences(ByVal Target As String, ByVal Source As String) As Integer
        ' Function that returns the number of occurances a certain sub string occhurs in a string
        Return CountOccurrences(Target, Source, False)
    End Function

    Function CountOccurrences(ByVal Target As String, ByVal Source As String, ByVal CaseSensitive As Boolean) As Integer
        If CaseSensitive Then
            ' Target is escaped so characters such as "." or "(" match literally. Matches are not
            ' overlapping, so "aa" in "aaaa" counts 2.
            Return System.Text.RegularExpressions.Regex.Matches(Source, System.Text.RegularExpressions.Regex.Escape(Target)).Count
        Else
            Return System.Text.RegularExpressions.Regex.Matches(Source, System.Text.RegularExpressions.Regex.Escape(Target), System.Text.RegularExpressions.RegexOptions.IgnoreCase).Count
        End If
    End Function

#End Region

End Class
