' Shows the source's preview table in a modal dialog with a header checkbox.
Namespace ImportData
    Public Class frmPreview
        Private oSource As ImportSourceBase

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call.

        End Sub

        Public Sub Start(ByRef oDataSource As ImportSourceBase)
            oSource = oDataSource

            UcIWPreview1.ugridPreview.DataSource = oSource.PreviewSourceData
            UcIWPreview1.chkHeader1.Checked = oSource.Header

            Me.ShowDialog()
        End Sub

        ''' <summary>
        ''' Writes the checkbox back to Header and rebinds the grid, so the grid shows
        ''' PreviewSourceData as it stands after Header changes.
        ''' </summary>
        Private Sub chkHeader_CheckStateChanged() Handles UcIWPreview1.checkStateChanged
            oSource.Header = UcIWPreview1.chkHeader1.Checked
            UcIWPreview1.ugridPreview.DataSource = oSource.PreviewSourceData
        End Sub
    End Class
End Namespace
