Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports BradeTra.DataModule

''' <summary>
''' The recipients of the message being composed: contacts, groups (with their member counts) and
''' numbers typed in. Contacts and groups are dropped here from the address book; Delete removes
''' the chosen recipients.
''' </summary>
Public Class ucSimpleRecipients
    Inherits ucBaseControl

    Public Event MessageIdNeeded(ByRef message As CBO_Message, ByVal forceNewMessageCreation As Boolean)
    Public Event RecipientCountChanged(ByVal sender As Object, ByVal count As Integer)
    ''' <summary>
    ''' Contacts dropped from the contacts grid; the handler adds the grid's selected rows.
    ''' </summary>
    Public Event AddContacts(ByVal ugContacts As UltraGrid)
    ''' <summary>
    ''' Recipients (CBO_Recipient) of a dropped group node.
    ''' </summary>
    Public Event AddRecipients(ByVal recipients As ArrayList)

    Private _recipientCount As Integer = 0
    Private _numbers As DropDownPushCollection

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        DefaultGridAdaptor.Add_AllHandlers(ugRecipients)
    End Sub

    Protected Overrides Sub AfterLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not provider Is Nothing And Not _isLoaded Then
            MyBase.AfterLoad(sender, e)
            _numbers = New DropDownPushCollection(DropDownPushCollection.RecipientRegistryName)
            _numbers.FillCombo(cmbGsm)
        End If
    End Sub

    ''' <summary>
    ''' Total number of recipients, a group counting its members.
    ''' </summary>
    Public ReadOnly Property RecipientCount() As Integer
        Get
            Return _recipientCount
        End Get
    End Property

    ''' <summary>
    ''' Reads the recipients of the current message again; with no message the list is empty.
    ''' </summary>
    Public Sub Reload()
        Dim msg As CBO_Message = Nothing
        RaiseEvent MessageIdNeeded(msg, False)
        If msg Is Nothing Or provider Is Nothing Then
            udsRecipients.Rows.Clear()
            _recipientCount = 0
        Else
            _recipientCount = DataModule.LoadSimpleRecipients(msg.Id, udsRecipients)
        End If
        RaiseEvent RecipientCountChanged(Me, _recipientCount)
    End Sub

    ''' <summary>
    ''' Adds the contact of the typed name from the address book, else the typed number, corrected
    ''' to its international form, as a recipient.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Dim typed As String = cmbGsm.Text.Trim()
        If typed = "" Then Return
        Dim contact As CBO_Contact = provider.GetContactByName(typed)
        Dim gsm As String = ""
        If contact Is Nothing Then gsm = DataModule.gsmCorrecter.getCorrectedNumber(typed)
        If contact Is Nothing And gsm = "" Then
            frmMessageBox.MsgBox(Translator.GetExternalString("wrong_gsm_number", "Neispravan GSM broj"), MsgBoxStyle.OkOnly, "SMS Messenger", True)
            Return
        End If
        Dim msg As CBO_Message = Nothing
        RaiseEvent MessageIdNeeded(msg, True)
        If msg Is Nothing Then Return
        Dim contactId As Integer = 0
        If Not contact Is Nothing Then contactId = contact.Id
        DataModule.AddRecipient(Nothing, msg.Id, contactId, 0, gsm)
        _numbers.PushValue(typed)
        _numbers.FillCombo(cmbGsm)
        cmbGsm.Text = ""
        Reload()
    End Sub

    Private Sub cmbGsm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cmbGsm.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnAdd_Click(sender, e)
        End If
    End Sub

    Private Sub OnRowsDeleting(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) Handles ugRecipients.BeforeRowsDeleted
        e.DisplayPromptMsg = False
        For Each row As UltraGridRow In e.Rows
            DataModule.DeleteRecipient(row)
        Next
    End Sub

    Private Sub OnRowsDeleted(ByVal sender As Object, ByVal e As EventArgs) Handles ugRecipients.AfterRowsDeleted
        Reload()
    End Sub

    Private Sub Recipients_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles MyBase.DragOver, ugRecipients.DragOver
        If e.Data.GetDataPresent(GetType(ContactDragContainer)) Or e.Data.GetDataPresent(GetType(GroupDragContainer)) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' A message is made first when none is being composed.
    ''' </summary>
    Private Sub Recipients_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles MyBase.DragDrop, ugRecipients.DragDrop
        Dim msg As CBO_Message = Nothing
        RaiseEvent MessageIdNeeded(msg, True)
        If msg Is Nothing Then Return
        If e.Data.GetDataPresent(GetType(ContactDragContainer)) Then
            Dim contacts As ContactDragContainer = CType(e.Data.GetData(GetType(ContactDragContainer)), ContactDragContainer)
            RaiseEvent AddContacts(contacts.grid)
        ElseIf e.Data.GetDataPresent(GetType(GroupDragContainer)) Then
            Dim groups As GroupDragContainer = CType(e.Data.GetData(GetType(GroupDragContainer)), GroupDragContainer)
            Dim node As TreeNode = groups.tree.SelectedNode
            If Not node Is Nothing AndAlso TypeOf node.Tag Is GroupNode Then
                RaiseEvent AddRecipients(CType(node.Tag, GroupNode).GetRecipients())
            End If
        End If
        Reload()
    End Sub

End Class
