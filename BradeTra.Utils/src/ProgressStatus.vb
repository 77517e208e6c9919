' Reports progress in one panel of an Infragistics status bar, chosen by the key given to the
' constructor. Each public callback uses the status bar's Invoke to run its matching private
' method on the bar's UI thread, so a worker thread can call them. Begin turns the panel into a
' progress bar and shows the wait cursor, and EndProgress resets the bar and the cursor.
' Cancellation is not offered, because IsAborting always returns False.
Imports Infragistics.Win.UltraWinStatusBar

Public Class ProgressStatus
    Implements IProgressCallback

    Dim statusBar As UltraStatusBar
    Dim panelKey As String

    Public Sub New(ByVal bar As UltraStatusBar, ByVal key As String)
        statusBar = bar
        panelKey = key
    End Sub

    Public Sub BeginAnim() Implements IProgressCallback.BeginAnim

    End Sub

    Public Sub EndProgress() Implements IProgressCallback.EndProgress
        ' Invoke blocks the calling thread until the panel has been updated.
        statusBar.Invoke(New Invoker(AddressOf doEndProgress))
    End Sub

    Private Sub doEndProgress()
        statusBar.Panels(panelKey).ProgressBarInfo.Value = 0
        ' Undoes the wait cursor that doBegin set.
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Public Delegate Sub Invoker()

    Public Delegate Sub RangeInvoker(ByVal minimum As Integer, ByVal maximum As Integer)

    Public Delegate Sub SetTextInvoker(ByVal text As String)

    Public Delegate Sub SetValueInvoker(ByVal Value As Integer)


    Public ReadOnly Property IsAborting() As Boolean Implements IProgressCallback.IsAborting
        Get
            Return False
        End Get
    End Property

    Public Sub Begin(ByVal minimum As Integer, ByVal maximum As Integer) Implements IProgressCallback.Begin
        statusBar.Invoke(New RangeInvoker(AddressOf doBegin), minimum, maximum)
    End Sub

    Private Sub doBegin(ByVal minimum As Integer, ByVal maximum As Integer)
        ' Switching the style here makes the panel show a progress bar; SetText writes the same
        ' panel's text.
        statusBar.Panels(panelKey).Style = PanelStyle.Progress
        statusBar.Panels(panelKey).ProgressBarInfo.Maximum = maximum
        statusBar.Panels(panelKey).ProgressBarInfo.Minimum = minimum
        ' The bar starts at zero, not at minimum.
        statusBar.Panels(panelKey).ProgressBarInfo.Value = 0
        ' The wait cursor is cleared only by doEndProgress, so each Begin needs a matching
        ' EndProgress.
        Cursor.Current = Cursors.WaitCursor
    End Sub

    Public Sub SetLimits(ByVal minimum As Integer, ByVal maximum As Integer) Implements IProgressCallback.SetLimits
        statusBar.Invoke(New RangeInvoker(AddressOf doSetLimits), minimum, maximum)
    End Sub

    Private Sub doSetLimits(ByVal minimum As Integer, ByVal maximum As Integer)
        statusBar.Panels(panelKey).ProgressBarInfo.Maximum = maximum
        statusBar.Panels(panelKey).ProgressBarInfo.Minimum = minimum
    End Sub

    Public Sub SetText(ByVal text As String) Implements IProgressCallback.SetText
        statusBar.Invoke(New SetTextInvoker(AddressOf doSetText), text)
    End Sub

    Private Sub doSetText(ByVal text As String)
        statusBar.Panels(panelKey).Text = text
    End Sub

    Public Sub StepTo(ByVal value As Integer) Implements IProgressCallback.StepTo
        statusBar.Invoke(New SetValueInvoker(AddressOf doStepTo), value)
    End Sub

    Private Sub doStepTo(ByVal value As Integer)
        statusBar.Panels(panelKey).ProgressBarInfo.Value = value
        ' The refresh repaints the bar at once, even while the UI thread is busy.
        statusBar.Refresh()
    End Sub

    Public Sub InverseVisibility() Implements IProgressCallback.InverseVisibility

    End Sub
End Class
