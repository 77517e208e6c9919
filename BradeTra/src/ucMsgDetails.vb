''' <summary>
''' Read-only details of one sent message: sender, recipient, text, status and price.
''' </summary>
Public Class ucMsgDetails
    Inherits ucBaseControl

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub setData(ByVal sender As String, ByVal recipient As String, ByVal text As String, ByVal status As String, ByVal price As String)
        txtSender.Text = sender
        txtRecipient.Text = recipient
        txtText.Text = text
        txtStatus.Text = status
        txtPrice.Text = price
    End Sub

End Class
