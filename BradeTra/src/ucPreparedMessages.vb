Imports Infragistics.Win.UltraWinGrid
Imports BradeTra.DataModule

''' <summary>
''' The outbox: messages prepared for sending. Choosing one shows it in the compose box (through
''' frmMain) and its formed messages below the list; deleting rows deletes the messages.
''' </summary>
Public Class ucPreparedMessages
    Inherits ucBaseControl

    Public Event OnMessagesChangedCount(ByVal sender As Object, ByVal count As Integer)
    Public Event OnMessageSelected(ByVal messageId As Integer)
    Public Event MessageDeselected()

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        DefaultGridAdaptor.Add_AllHandlers(ugMessages)
        UcFramedPreview1.UcPreview1.btnClose.Visible = False
    End Sub

    ''' <summary>
    ''' Number of prepared messages loaded.
    ''' </summary>
    Public ReadOnly Property HeadersCount() As Integer
        Get
            Return dsPrepared.Rows.Count
        End Get
    End Property

    Public Sub Reload()
        If provider Is Nothing Then Return
        Dim chosen As Boolean = ugMessages.Selected.Rows.Count > 0
        DataModule.loadMessagesHeaders(dsPrepared, MessageTypes.PreparedMessage)
        ' The rows are read again, so none stays chosen, also when the chosen one is gone (sent):
        ' choosing any one then shows it.
        If chosen Then ugMessages.Selected.Rows.Clear()
        UcFramedPreview1.UcPreview1.SetData(Nothing)
        CountChanged()
    End Sub

    ''' <summary>
    ''' Tells listeners how many prepared messages there are now.
    ''' </summary>
    Public Sub CountChanged()
        RaiseEvent OnMessagesChangedCount(Me, ugMessages.Rows.Count)
    End Sub

    Private Sub OnSelectChange(ByVal sender As Object, ByVal e As AfterSelectChangeEventArgs) Handles ugMessages.AfterSelectChange
        If ugMessages.Selected.Rows.Count = 1 Then
            Dim messageId As Integer = CInt(ugMessages.Selected.Rows(0).Cells("ID").Value)
            ShowFormedMessages(messageId)
            RaiseEvent OnMessageSelected(messageId)
        Else
            UcFramedPreview1.UcPreview1.SetData(Nothing)
            RaiseEvent MessageDeselected()
        End If
    End Sub

    ''' <summary>
    ''' The messages formed for each recipient of the prepared message.
    ''' </summary>
    Private Sub ShowFormedMessages(ByVal messageId As Integer)
        Dim table As New DataTable
        table.Columns.Add("GSM", GetType(String))
        table.Columns.Add("TEXT", GetType(String))
        For Each sent As CBO_Sentmessage In provider.GetSentMessagesByMessageId(messageId)
            table.Rows.Add(New Object() {sent.Destination_address, sent.Message_text})
        Next
        UcFramedPreview1.UcPreview1.SetData(table)
    End Sub

    Private Sub OnRowsDeleting(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) Handles ugMessages.BeforeRowsDeleted
        e.DisplayPromptMsg = False
        For Each row As UltraGridRow In e.Rows
            Dim msg As New CBO_Message
            msg.Id = CInt(row.Cells("ID").Value)
            provider.DeleteMessage(msg)
        Next
    End Sub

    Private Sub OnRowsDeleted(ByVal sender As Object, ByVal e As EventArgs) Handles ugMessages.AfterRowsDeleted
        UcFramedPreview1.UcPreview1.SetData(Nothing)
        RaiseEvent MessageDeselected()
        CountChanged()
    End Sub

End Class
