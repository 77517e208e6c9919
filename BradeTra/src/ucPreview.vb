Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Lists formed messages, one row per recipient with its number and text (frmPreview, and the
''' outbox through ucFramedPreview).
''' </summary>
Public Class ucPreview
    Inherits ucBaseControl

    ''' <summary>
    ''' Raised by the close button; frmPreview closes itself.
    ''' </summary>
    Public Event Close()

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shows the rows of a table whose first columns are the number and the text, as
    ''' MessagePreparator.PreparedTable gives them; other columns are hidden.
    ''' </summary>
    Public Sub SetData(ByVal table As DataTable)
        ugPreview.DataSource = Nothing
        ugPreview.DataSource = table
        Dim count As Integer = 0
        If Not table Is Nothing Then
            count = table.Rows.Count
            For i As Integer = 0 To table.Columns.Count - 1
                Dim col As UltraGridColumn = ugPreview.DisplayLayout.Bands(0).Columns(i)
                col.Hidden = (i <> MessagePreparator.GSMFieldIndex And i <> MessagePreparator.TextFieldIndex)
            Next
            ugPreview.DisplayLayout.Bands(0).Columns(MessagePreparator.GSMFieldIndex).Header.Caption = Translator.GetExternalString("preview_gsm", "GSM")
            ugPreview.DisplayLayout.Bands(0).Columns(MessagePreparator.TextFieldIndex).Header.Caption = Translator.GetExternalString("preview_text", "Tekst poruke")
        End If
        lblCount.Text = CStr(count)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        RaiseEvent Close()
    End Sub

End Class
