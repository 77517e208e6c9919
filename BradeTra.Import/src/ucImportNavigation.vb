Public Class ucImportNavigation

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Events"
    Public Event goBack()
    Public Event goForward()
    Public Event Cancel()
#End Region
    Private Sub btnBack1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack1.Click
        RaiseEvent goBack()
    End Sub

    Private Sub btnNext1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext1.Click
        RaiseEvent goForward()
    End Sub

    ''' <summary>
    ''' The designer gives btncancel1 DialogResult.Cancel, so in a modal form this click can also
    ''' close it besides raising Cancel.
    ''' </summary>
    Private Sub btncancel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel1.Click
        RaiseEvent Cancel()
    End Sub

End Class
