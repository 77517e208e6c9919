Public Class frmMsgDetails

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Builds a new modal form on each call and returns only after the user closes it.
    ''' </summary>
    Public Shared Sub ShowMessageDetail(ByVal sender As String, ByVal recipient As String, ByVal text As String, ByVal status As String, ByVal price As String)
        Using theForm As New frmMsgDetails
            theForm.UcMsgDetails1.setData(sender, recipient, text, status, price)
            theForm.ShowDialog()
        End Using
    End Sub

End Class
