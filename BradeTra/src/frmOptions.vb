Public Class frmOptions

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private internalStart As CBO_Internal

    Protected Sub AfterLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UcOptions1.LoadData()
        ' Snapshot of the stored settings taken when the form opens, kept for rollback.
        internalStart = DataModule.provider.GetInternal(1)
        UcOptions1.EnableControls()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCommit.Click
        If UcOptions1.ValidateData Then
            Me.Cursor = Cursors.WaitCursor
            UcOptions1.SaveData()
            ' Set only once the data is valid and saved; it closes the dialog with OK.
            Me.DialogResult = DialogResult.OK
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub btnRollback_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRollback.Click
        ' Writes that snapshot back, discarding any settings changes stored since the form opened.
        DataModule.provider.UpdateInternal(internalStart)
    End Sub

    ''' <summary>
    ''' Closing by the window's close box discards the changes as Cancel does.
    ''' </summary>
    Private Sub frmOptions_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        If Me.DialogResult <> DialogResult.OK AndAlso Not internalStart Is Nothing Then DataModule.provider.UpdateInternal(internalStart)
    End Sub
End Class
