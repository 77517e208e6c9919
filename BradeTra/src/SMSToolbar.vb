Imports Infragistics.Win.UltraWinGrid
Imports BradeTra.DataModule

''' <summary>
''' The send, preview and cancel buttons under the compose box. Preview asks frmMain for the
''' message (msgId 0 when it does not pass the checks), forms one message per recipient and shows
''' them in frmPreview.
''' </summary>
Public Class SMSToolbar
    Inherits ucBaseControl

    Public Event SendMessage()
    Public Event MessageCanceled()
    Public Event Preview(ByRef isComplex As Boolean, ByRef sender As String, ByRef text As String, ByRef msgId As Integer, ByRef grid As UltraGrid, ByRef gsmColumn As Integer)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub EnableControls(ByVal enable As Boolean)
        btnSend.Enabled = enable
        btnPreview.Enabled = enable
        btnCancel.Enabled = enable
    End Sub

    Private Sub btnSend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSend.Click
        RaiseEvent SendMessage()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        RaiseEvent MessageCanceled()
    End Sub

    Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPreview.Click
        Dim isComplex As Boolean = False
        Dim senderName As String = ""
        Dim text As String = ""
        Dim msgId As Integer = 0
        Dim grid As UltraGrid = Nothing
        Dim gsmColumn As Integer = -1

        RaiseEvent Preview(isComplex, senderName, text, msgId, grid, gsmColumn)
        If msgId = 0 Then Return

        Dim source As DataTable
        If isComplex Then
            source = CType(grid.DataSource, DataTable)
        Else
            source = provider.GetFlatRecipientsDT(msgId)
            gsmColumn = source.Columns.IndexOf("GSM_CORRECTED")
            ' As MessageSent does for contact messages.
            If Not Properties.Container.UseDataCoding Then text = RemoveSpecialCharacters(text)
        End If
        Dim preparator As New MessagePreparator(senderName, text, source, gsmColumn, False)

        Dim previewForm As New frmPreview
        previewForm.UcPreview1.SetData(preparator.PreparedTable)
        previewForm.ShowDialog()
        previewForm.Dispose()
    End Sub

End Class
