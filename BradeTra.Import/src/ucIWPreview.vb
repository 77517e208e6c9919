Public Class ucIWPreview

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Carries no arguments, so handlers must read chkHeader1 themselves.
    ''' </summary>
    Public Event checkStateChanged()

    Private Sub OnCheckStateChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles chkHeader1.CheckStateChanged
        RaiseEvent checkStateChanged()
    End Sub
End Class
