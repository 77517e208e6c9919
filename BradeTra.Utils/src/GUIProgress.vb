' A modeless progress window that worker threads drive through IProgressCallback. Each public call
' that touches controls is marshalled to the UI thread with Invoke and a matching delegate. Begin
' and BeginAnim first wait on initEvent, which OnLoad sets once the window exists.
' CreateProgressWindow builds the form, shows and hides it once to create it, then centres it.
' Begin, SetLimits and StepTo drive a fixed range, while BeginAnim starts a timer-driven bouncing
' bar. The Cancel button only raises a flag that the worker must poll through IsAborting.
Imports System.Threading

Public Class GUIProgress
    Inherits System.Windows.Forms.Form
    Implements IProgressCallback

    Dim isProgressIncrementing As Boolean = True
    Dim isHidden As Boolean = False

    Dim isAborted As Boolean = False

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        MyBase.OnLoad(e)
        lblCaption.Text = Translator.GetExternalString("comm_window_caption", "Komunikacija sa serverom")
        btnCancel1.Text = Translator.GetExternalString("btn_cancel_comm", "Odustani")
        btnHide1.Text = Translator.GetExternalString("btn_hide_comm", "Sakrij")

        ' Removes the title-bar buttons, leaving Cancel and Hide as the user's controls.
        Me.ControlBox = False

        ' Releases threads blocked in Begin or BeginAnim; this happens during the first Show in
        ' StartMe.
        Me.initEvent.Set()

    End Sub

    ' Signals that the form is created
    Dim initEvent As New ManualResetEvent(False)

    Shared Mutex As New Object()
    Private Shared logger As log4net.ILog = log4net.LogManager.GetLogger(GetType(GUIProgress))

    Private Sub New()
        MyBase.New()
        Me.Visible = False

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call    
    End Sub

    ' Set range
    Public Sub Begin(ByVal minimum As Integer, ByVal maximum As Integer) Implements IProgressCallback.Begin
        ' Invoke needs the window to exist, so the wait holds back calls made before OnLoad. The
        ' abort flag is reset so that a cancel from an earlier run does not end the new one.
        ' Errors are logged and not rethrown, so the worker carries on.
        Try
            ' Ensure window initialization
            Me.initEvent.WaitOne()

            Me.isAborted = False

            Me.Invoke(New RangeInvoker(AddressOf doBegin), minimum, maximum)
        Catch ex As Exception
            logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the animation timer so its ticks cannot overwrite values set through StepTo, and turns
    ''' back on the text that BeginAnim hid.
    ''' </summary>
    Private Sub doBegin(ByVal Minimum As Integer, ByVal Maximum As Integer)
        btnCancel1.Enabled = True
        Me.Timer1.Enabled = False
        Me.pbar.TextVisible = True
        Me.isProgressIncrementing = True
        Me.pbar.Minimum = Minimum
        Me.pbar.Maximum = Maximum
    End Sub

    Public Sub SetLimits(ByVal minimum As Integer, ByVal maximum As Integer) Implements IProgressCallback.SetLimits
        Try
            Me.Invoke(New RangeInvoker(AddressOf doSetLimits), minimum, maximum)
        Catch ex As Exception
            logger.Error(ex)
        End Try
    End Sub

    Private Sub doSetLimits(ByVal Minimum As Integer, ByVal Maximum As Integer)
        Me.pbar.Minimum = Minimum
        Me.pbar.Maximum = Maximum
    End Sub

    ' ispocetni broj koraka 0 - ima kliznu progress bar, ako je razlicito od nule, u zavisnosti od stvarnog broja racunamo korake
    Public Sub BeginAnim() Implements IProgressCallback.BeginAnim
        Try
            ' Ensure window initialization
            Me.initEvent.WaitOne()

            Me.isAborted = False

            Me.Invoke(New Invoker(AddressOf doBeginAnim))
        Catch ex As Exception
            logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fixes the range at 0 to 100 and hands the bar to Timer1. Progress text is hidden because the
    ''' value carries no meaning here.
    ''' </summary>
    Private Sub doBeginAnim()
        btnCancel1.Enabled = True
        Me.isProgressIncrementing = True
        Me.pbar.Minimum = 0
        Me.pbar.Maximum = 100
        Me.pbar.Value = 0
        Me.pbar.TextVisible = False
        Me.Timer1.Enabled = True
    End Sub

    Public Sub EndProgress() Implements IProgressCallback.EndProgress
        Try
            Me.Invoke(New Invoker(AddressOf doEndProgres))
        Catch ex As Exception
            logger.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closing a form shown with Show disposes it, so each run needs a new window from
    ''' CreateProgressWindow.
    ''' </summary>
    Private Sub doEndProgres()
        btnCancel1.Enabled = False
        Me.Timer1.Enabled = False
        Me.Close()
    End Sub

    Public ReadOnly Property IsAborting() As Boolean Implements IProgressCallback.IsAborting

        Get
            Return Me.isAborted
        End Get

    End Property

    ' Set form caption
    Public Sub SetText(ByVal text As String) Implements IProgressCallback.SetText
        ' Unlike the other marshalled calls, a failure here is not caught and reaches the caller.
        Me.Invoke(New SetTextInvoker(AddressOf doSetText), text)
    End Sub

    Private Sub doSetText(ByVal texta As String)
        Me.Text = texta
    End Sub

    ' Set value
    Public Sub StepTo(ByVal value As Integer) Implements IProgressCallback.StepTo
        Try
            Me.Invoke(New SetValueInvoker(AddressOf doStepTo), value)
        Catch ex As Exception
            logger.Error(ex)
        End Try
    End Sub

    Private Sub doStepTo(ByVal Value As Integer)
        Me.pbar.Value = Value
    End Sub

    ''' <summary>
    ''' The returned window is created but hidden, so the caller decides when to show it.
    ''' </summary>
    Public Shared Function CreateProgressWindow(ByVal title As String, Optional ByVal ShowHideButton As Boolean = True) As GUIProgress
        Dim progress As New GUIProgress()
        progress.StartMe(title)
        progress.btnHide1.Visible = ShowHideButton
        Return progress
    End Function

    Private Sub StartMe(ByVal title As String)
        Me.Text = title
        Me.pbar.Value = 0

        Dim StartPos, h, w, Leftt, Topp As Integer
        Dim screenArea As Rectangle

        ' Create the window
        StartPos = Me.StartPosition
        w = Me.Width
        h = Me.Height
        Leftt = Me.Left
        Topp = Me.Top
        ' Show window in corner and show it to create it
        Me.StartPosition = FormStartPosition.Manual
        Me.Left = -10
        Me.Top = -10
        Me.Width = 1
        Me.Height = 1
        ' Showing the 1x1 window off-screen forces its creation and OnLoad without a visible
        ' flash. It is hidden at once and then given back its real size.
        Me.Show()
        Me.Hide()

        'Restore form properties
        Me.Width = w
        Me.Height = h
        screenArea = System.Windows.Forms.Screen.GetWorkingArea(Me)
        ' Centres the form in the working area. For example, a 1920-wide area at the origin and a
        ' 360-wide form give 960 - 180 = 780.
        Me.Left = screenArea.Left + screenArea.Width / 2 - Me.Width / 2
        Me.Top = screenArea.Top + screenArea.Height / 2 - Me.Height / 2
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnCancel1.Click
        ' The flag is set only when the user confirms. Nothing is stopped here; the worker must
        ' read IsAborting and quit by itself.
        If frmMessageBox.MsgBox(Translator.GetExternalString("ays_message_send_cancel", ""), MsgBoxStyle.OkCancel, "SMS Messenger", True) = MsgBoxResult.Ok Then
            Me.isAborted = True
            btnCancel1.Enabled = False
        End If
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnHide1.Click
        Me.isHidden = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Flips the flag but always shows the form. It runs without Invoke, so it must be called on
    ''' the UI thread.
    ''' </summary>
    Public Sub InverseHiddenStatus()
        Me.isHidden = Not Me.isHidden
        Me.Show()
    End Sub

    ''' <summary>
    ''' Moves the bar in steps of 10 between 0 and 100. It rises while the value is at most 90, so
    ''' 90 reaches 100, then falls while the value is at least 10, down to 0. Each change of
    ''' direction spends one tick without moving.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Me.isProgressIncrementing Then
            If pbar.Value <= 90 Then
                pbar.Value += 10
            Else
                Me.isProgressIncrementing = False
            End If
        Else
            If pbar.Value >= 10 Then
                pbar.Value -= 10
            Else
                Me.isProgressIncrementing = True
            End If
        End If
        pbar.Refresh()
    End Sub

    Public Delegate Sub Invoker()
    Public Delegate Sub RangeInvoker(ByVal Minimum As Integer, ByVal maximum As Integer)
    Public Delegate Sub SetValueInvoker(ByVal Value As Integer)
    Public Delegate Sub SetTextInvoker(ByVal text As String)


#Region "IProgressCallback Members"

    Public Sub InverseVisibility() Implements IProgressCallback.InverseVisibility
        Me.Invoke(New Invoker(AddressOf Me.doInverseVisibility))
    End Sub

    ''' <summary>
    ''' Reached through InverseVisibility's Invoke, so workers can toggle the window from their own
    ''' thread.
    ''' </summary>
    Private Sub doInverseVisibility()
        If Me.Visible Then
            Me.Hide()
        Else
            Me.Show()
        End If
    End Sub

#End Region

End Class
