Namespace Global

    ''' <summary>
    ''' The "outer recipients" tab: the Excel import of recipients (ImportData.ucImportData). Rows it
    ''' hands over, chosen or all, are passed on as AddRecipients for ucComplexRecipients.
    ''' </summary>
    Public Class ucOuter
        Inherits BradeTra.ucBaseControl

        Public Event AddRecipients(ByRef container As BradeTra.DragDropContainer)

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Protected Overrides Sub AfterLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            If Not _isLoaded Then
                MyBase.AfterLoad(sender, e)
                UcImportData1.SetType(BradeTra.ImportType.Excel)
            End If
        End Sub

        Private Sub OnAddToRecipients(ByRef data As BradeTra.DragDropContainer) Handles UcImportData1.AddToRecipients
            RaiseEvent AddRecipients(data)
        End Sub

    End Class

End Namespace
