' Shows a modal progress window while a thread-pool work item does the work, and gives that work
' item the window as its progress callback. Start queues the method with the dialog as its state
' and then blocks in ShowDialog. Each public callback marshals onto the dialog's thread with
' Invoke. The Begin calls first wait until OnLoad has signalled initEvent. Closing the window,
' either by the cancel button or the control box, sets abortEvent, which the work item sees
' through IsAborting.
Imports System.Threading

Public Class ProgressDialog
    Inherits System.Windows.Forms.Form
    Implements IProgressCallback

    Public Delegate Sub StepToInvoker(ByVal value As Integer)
    Public Delegate Sub SetTextInvoker(ByVal text As String)

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel1.Click
        DoEnd()
    End Sub
    ''' <summary>
    ''' The caption captured when progress begins, so each percentage is appended to it rather than
    ''' to the previous one.
    ''' </summary>
    Private Title As String = ""
    Private requiresClose As Boolean = True
    ''' <summary>
    ''' Last percentage shown in the caption; -1 forces the first StepTo after DoBegin to update it.
    ''' </summary>
    Dim postotak As Integer
    Dim isProgressIncrementing As Boolean = True

    Dim initEvent As New ManualResetEvent(False)
    Dim abortEvent As New ManualResetEvent(False)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub AfterLoad(ByVal Sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        btnCancel1.Text = Translator.GetExternalString("button_cancel", "")
    End Sub

    Public Sub Begin(ByVal minimum As Integer, ByVal maximum As Integer) Implements IProgressCallback.Begin
        ' Invoke needs the window's handle, so this blocks the worker until OnLoad has run.
        initEvent.WaitOne() 'ceka da se caption-s nalock-ira i updatea korak. javit ce se odmah.
        Invoke(New RangeInvoker(AddressOf DoBegin), minimum, maximum)
    End Sub

    Public Sub BeginAnim() Implements IProgressCallback.BeginAnim
        initEvent.WaitOne()
        Invoke(New MethodInvoker(AddressOf DoBeginAnim))
    End Sub

    Public Sub EndProgress() Implements IProgressCallback.EndProgress
        ' triggera samo onda kad je nasilno ugasen
        If requiresClose = True Then
            Invoke(New System.Windows.Forms.MethodInvoker(AddressOf DoEnd))
        End If
    End Sub

    ReadOnly Property IsAborting() As Boolean Implements IProgressCallback.IsAborting
        Get
            ' A zero timeout tests the event without blocking, and it stays set once the window
            ' closes.
            Return abortEvent.WaitOne(0, False)
        End Get
    End Property

    Public Sub SetText(ByVal text As String) Implements IProgressCallback.SetText
        Try
            Invoke(New SetTextInvoker(AddressOf DoSetText), text)
        Catch ex As InvalidOperationException
            ' do nothing
        End Try
    End Sub

    Public Sub StepTo(ByVal value As Integer) Implements IProgressCallback.StepTo
        Try
            Invoke(New StepToInvoker(AddressOf DoStepTo), value)
        Catch ex As InvalidOperationException
            'do nothing
        End Try
    End Sub

    Private Sub DoBegin(ByVal minimum As Integer, ByVal maximum As Integer)
        btnCancel1.Enabled = True
        ' OnLoad hides the control box, so the window cannot be closed before real progress
        ' starts.
        Me.ControlBox = True
        pbProgress1.Minimum = minimum
        pbProgress1.Maximum = maximum
        pbProgress1.Value = minimum
        ' Stops the bouncing animation that BeginAnim may have started.
        Timer1.Enabled = False
        Title = Me.Text
        postotak = -1
    End Sub

    Private Sub DoBeginAnim()
        btnCancel1.Enabled = True
        ' The bounce in Timer1_Tick assumes this 0 to 100 range.
        pbProgress1.Maximum = 100
        pbProgress1.Minimum = 0
        Me.ControlBox = True
        Title = Me.Text
        Timer1.Enabled = True
    End Sub

    Private Sub DoSetText(ByVal text As String)
        lblProgressText1.Text = text
    End Sub

    Private Sub DoEnd()
        Me.Close()
    End Sub

    Private Sub DoStepTo(ByVal value As Integer)
        pbProgress1.Value = value
        UpdateStatusText()
    End Sub

    Private Sub UpdateStatusText()
        Dim range As Integer = pbProgress1.Maximum - pbProgress1.Minimum
        Dim nextPostotak As Integer = 100
        ' The / operator gives a Double that is rounded into the Integer. For example, a range of
        ' 0 to 3 at value 1 gives 33.3, shown as " - 33% ". An empty range counts as 100.
        If range <> 0 Then nextPostotak = (pbProgress1.Value - pbProgress1.Minimum) * 100 / range
        If nextPostotak <> postotak Then
            postotak = nextPostotak
            Me.Text = Title & String.Format(" - {0}% ", postotak)
        End If
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        requiresClose = False
        Timer1.Stop()
        ' Signals the worker to stop; the dialog does not wait for it.
        AbortWork()
        MyBase.OnClosing(e)
    End Sub

    Private Sub AbortWork()
        abortEvent.Set()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Me.ControlBox = False
        initEvent.Set()
    End Sub

    Public Delegate Sub MethodInvoker()
    Public Delegate Sub RangeInvoker(ByVal minimum As Integer, ByVal maximum As Integer)

    Public Shared Sub Start(ByVal method As WaitCallback, ByVal title As String)
        Dim pd As New ProgressDialog
        pd.Text = title
        ' Set again once the title is there: Mono sized this form without a control box as one without
        ' a caption and would take the caption's height from its client area.
        pd.ClientSize = pd.ClientSize
        Threading.ThreadPool.QueueUserWorkItem(method, pd)
        ' Blocks until the window closes, so Dispose runs only after the user or the worker has
        ' closed it.
        pd.ShowDialog()
        pd.Dispose()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If (isProgressIncrementing = True) Then
            ' Moves by 10 and reverses at 100 and 0, so the bar bounces while the total is
            ' unknown.
            pbProgress1.Value = pbProgress1.Value + 10
            If pbProgress1.Value = 100 Then isProgressIncrementing = False
        Else
            pbProgress1.Value = pbProgress1.Value - 10
            If pbProgress1.Value = 0 Then isProgressIncrementing = True
        End If
        pbProgress1.Refresh()
    End Sub

    Public Sub SetLimits(ByVal minimum As Integer, ByVal maximum As Integer) Implements IProgressCallback.SetLimits
        Invoke(New RangeInvoker(AddressOf doSetLimits), minimum, maximum)
    End Sub

    Private Sub doSetLimits(ByVal Minimum As Integer, ByVal Maximum As Integer)
        pbProgress1.Minimum = Minimum
        pbProgress1.Maximum = Maximum
    End Sub

    Public Sub InverseVisibility() Implements IProgressCallback.InverseVisibility

    End Sub
End Class
