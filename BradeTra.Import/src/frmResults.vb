Public Class frmResults

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub btnZatvori_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' notImported must not be Nothing. The form is shown modally, so this returns only after it
    ''' closes.
    ''' </summary>
    Public Shared Sub ShowData(ByVal imported As String, ByVal notImported As DataTable)
        Dim frmResults As New frmResults

        frmResults.lblImportirano.Text = imported
        frmResults.ugridNeimp.DataSource = notImported

        frmResults.lblUnImp.Text = notImported.Rows.Count

        frmResults.ShowDialog()
        frmResults.Dispose()
    End Sub
End Class
