Imports Infragistics.Win.UltraWinGrid
Imports BradeTra.DataModule

''' <summary>
''' The contacts grid of the address book: the contacts of the node chosen in the groups tree.
''' Contacts are added in a new row and edited in place; a row is stored when it is left or Enter
''' is pressed, and one without a name or number is refused with a message. Deleting rows of a group removes them from
''' the group only. Rows are dragged to the recipients or to a group; a double-click adds the chosen
''' contacts to the message, a header double-click the column's placeholder to its text.
''' </summary>
Public Class Contacts
    Inherits ucBaseControl

    Private Shared logger As log4net.ILog = log4net.LogManager.GetLogger(GetType(Contacts))

    Private Const GridId As String = "Contacts"

    Public Event ContactsChanged(ByVal sender As Object)
    Public Event HeaderDoubleClick(ByVal sender As Object, ByVal key As String)
    Public Event AddRecipients(ByVal recipients As ArrayList)

    ''' <summary>
    ''' Column keys for the bits of Properties.ViewContactFields, by the field chooser's tags.
    ''' </summary>
    Private Shared FieldColumns As String() = New String() {"SURNAME", "SEX", "DATEOFBIRTH", "DESCRIPTION", "DATE_INSERTED", "NICKNAME"}

    Private _node As GroupNode
    ''' <summary>
    ''' The group a new row's contact joins when it is stored; 0 for none.
    ''' </summary>
    Private _newRowGroupId As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        DefaultGridAdaptor.Add_AllHandlers(ugContacts)
    End Sub

    Protected Overrides Sub AfterLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not provider Is Nothing And Not _isLoaded Then
            MyBase.AfterLoad(sender, e)
            GridUtils.LoadFieldsPositions(ugContacts, GridId)
            ApplyFieldVisibility(Properties.Container.ViewContactFields)
        End If
    End Sub

    Public Overrides Sub TranslateInternals()
        miNew.Text = Translator.GetExternalString("new_contact", "Novi kontakt")
        miDelete.Text = Translator.GetExternalString("delete_contact", "Obriši")
    End Sub

    ''' <summary>
    ''' Shows or hides the optional columns by the bits of value (bit n for the chooser's tag n).
    ''' </summary>
    Public Sub ApplyFieldVisibility(ByVal value As Integer)
        For i As Integer = 0 To FieldColumns.Length - 1
            ugContacts.DisplayLayout.Bands(0).Columns(FieldColumns(i)).Hidden = ((value And CInt(2 ^ i)) = 0)
        Next
    End Sub

    ''' <summary>
    ''' Shows the contacts of a node of the groups tree.
    ''' </summary>
    Public Sub ShowNode(ByVal node As GroupNode)
        _node = node
        Reload()
    End Sub

    Public Sub Reload()
        If provider Is Nothing Then Return
        If _node Is Nothing Then
            DataModule.loadContacts(dsContacts, Nothing)
        Else
            _node.SelectNode(dsContacts)
        End If
    End Sub

    ''' <summary>
    ''' Opens a new row for the contact (e.g. a sender's number) to be completed and stored; its
    ''' contact joins the group when groupId is above 0.
    ''' </summary>
    Public Sub addContact(ByVal contact As CBO_Contact, ByVal groupId As Integer)
        Dim row As UltraGridRow = NewContact()
        If row Is Nothing Then Return
        _newRowGroupId = Math.Max(groupId, 0)
        row.Cells("NAME").Value = contact.Name
        row.Cells("SURNAME").Value = contact.Surname
        row.Cells("GSM").Value = contact.Gsm
    End Sub

    ''' <summary>
    ''' Opens a new row, for a contact of the chosen group when a group is chosen.
    ''' </summary>
    Private Function NewContact() As UltraGridRow
        Dim row As UltraGridRow = ugContacts.DisplayLayout.Bands(0).AddNew()
        If row Is Nothing Then Return Nothing
        _newRowGroupId = 0
        If TypeOf _node Is RealGroupNode Then _newRowGroupId = CType(_node, RealGroupNode).Group.Id
        row.Cells("DATE_INSERTED").Value = Now
        ' Focused once a menu that chose this has closed.
        BeginInvoke(New MethodInvoker(AddressOf ugContacts.Focus))
        Return row
    End Function

    Public Sub SaveOnExit()
        GridUtils.SaveFieldsPositions(ugContacts, GridId)
    End Sub

    ''' <summary>
    ''' Stores a new or changed row; a refusal (no name, no number, a contact with the same name and
    ''' number) is shown and keeps the row from being stored.
    ''' </summary>
    Private Sub OnBeforeRowUpdate(ByVal sender As Object, ByVal e As CancelableRowEventArgs) Handles ugContacts.BeforeRowUpdate
        Try
            If e.Row.IsAddRow Then
                DataModule.insertContact(e.Row)
                If _newRowGroupId > 0 Then DataModule.addContactToGroup(_newRowGroupId, CInt(e.Row.Cells("ID").Value))
            Else
                DataModule.updateContact(e.Row)
            End If
        Catch ex As UniqueKeyViolationException
            logger.Error(ex)
            frmMessageBox.MsgBox(Translator.GetExternalString("contact_already_exists", "Kontakt već postoji"), MsgBoxStyle.OkOnly, "SMS Messenger", True)
            e.Cancel = True
        Catch ex As Exception
            logger.Error(ex)
            frmMessageBox.MsgBox(ex.Message, MsgBoxStyle.OkOnly, "SMS Messenger", True)
            e.Cancel = True
        End Try
    End Sub

    Private Sub OnAfterRowUpdate(ByVal sender As Object, ByVal e As RowEventArgs) Handles ugContacts.AfterRowUpdate
        RaiseEvent ContactsChanged(Me)
    End Sub

    ''' <summary>
    ''' Asks once, then deletes the contacts, or in a group removes them from the group only.
    ''' </summary>
    Private Sub OnBeforeRowsDeleted(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) Handles ugContacts.BeforeRowsDeleted
        e.DisplayPromptMsg = False
        Dim group As CBO_Group = Nothing
        If TypeOf _node Is RealGroupNode Then group = CType(_node, RealGroupNode).Group
        Dim question As String
        If group Is Nothing Then
            question = Translator.GetExternalString("ays_delete_contacts", "Obrisati odabrane kontakte ({0})?")
        Else
            question = Translator.GetExternalString("ays_remove_from_group", "Ukloniti odabrane kontakte ({0}) iz grupe {1}?").Replace("{1}", group.Name)
        End If
        If frmMessageBox.MsgBox(question.Replace("{0}", CStr(e.Rows.Length)), MsgBoxStyle.YesNo, "SMS Messenger", True) <> MsgBoxResult.Yes Then
            e.Cancel = True
            Return
        End If
        For Each row As UltraGridRow In e.Rows
            If group Is Nothing Then
                DataModule.DeleteContact(row)
            Else
                DataModule.DeleteGroupContact(group.Id, row)
            End If
        Next
    End Sub

    Private Sub OnAfterRowsDeleted(ByVal sender As Object, ByVal e As EventArgs) Handles ugContacts.AfterRowsDeleted
        RaiseEvent ContactsChanged(Me)
    End Sub

    Private Sub miNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miNew.Click
        NewContact()
    End Sub

    Private Sub miDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miDelete.Click
        ugContacts.PerformAction(UltraGridAction.DeleteRows)
    End Sub

    Private Sub OnSelectionDrag(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ugContacts.SelectionDrag
        If ugContacts.Selected.Rows.Count > 0 Then
            ugContacts.DoDragDrop(New ContactDragContainer(ugContacts), DragDropEffects.Copy)
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The column's placeholder, e.g. "&lt;NAME&gt;", goes to the message text.
    ''' </summary>
    Private Sub OnDoubleClickHeader(ByVal sender As Object, ByVal e As DoubleClickHeaderEventArgs) Handles ugContacts.DoubleClickHeader
        RaiseEvent HeaderDoubleClick(Me, "<" & e.Header.Column.Key & ">")
    End Sub

    ''' <summary>
    ''' The chosen contacts become recipients of the message.
    ''' </summary>
    Private Sub OnDoubleClickRow(ByVal sender As Object, ByVal e As DoubleClickRowEventArgs) Handles ugContacts.DoubleClickRow
        Dim recipients As New ArrayList
        For Each row As UltraGridRow In ugContacts.Selected.Rows
            If Not row.IsAddRow Then recipients.Add(New CBO_Recipient(0, 0, 0, CInt(row.Cells("ID").Value), ""))
        Next
        If recipients.Count > 0 Then RaiseEvent AddRecipients(recipients)
    End Sub

End Class
