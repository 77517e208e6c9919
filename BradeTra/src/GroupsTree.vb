Imports Infragistics.Win.UltraWinTree
Imports BradeTra.DataModule

''' <summary>
''' The groups tree of the address book: "all contacts" with the groups under it, each drawn with
''' its member count, and the contacts without a group. Each node's Tag is its GUIGroupTree node,
''' which loads the node's contacts and says what may be done with it. Groups are added, renamed
''' and deleted from the context menu (F2 and Delete as well); contacts dragged from the grid are
''' dropped on a group; a node is dragged to the recipients.
''' </summary>
Public Class GroupsTree
    Inherits ucBaseControl

    Private Shared logger As log4net.ILog = log4net.LogManager.GetLogger(GetType(GroupsTree))

    Public Const AllContactsKey As String = "all"
    Public Const WithoutGroupKey As String = "nogroup"

    ''' <summary>
    ''' A node was chosen; the contacts grid shows its contacts.
    ''' </summary>
    Public Event NodeSelected(ByVal node As GroupNode)
    ''' <summary>
    ''' A node was double-clicked: its recipients go to the message.
    ''' </summary>
    Public Event AddRecipients(ByVal recipients As ArrayList)
    ''' <summary>
    ''' A group was added, renamed or deleted.
    ''' </summary>
    Public Event GroupsChanged(ByVal sender As Object)
    ''' <summary>
    ''' Contacts were dropped into a group.
    ''' </summary>
    Public Event MembersChanged(ByVal sender As Object)

    Private _groupImage As Image = New Bitmap(16, 16)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Overrides Sub TranslateInternals()
        miNewGroup.Text = Translator.GetExternalString("new_group", "Nova grupa")
        miRename.Text = Translator.GetExternalString("rename_group", "Preimenuj")
        miDelete.Text = Translator.GetExternalString("delete_group", "Obriši")
        If tree.Nodes.Count > 0 Then
            tree.Nodes(0).Text = Translator.GetExternalString("all_contacts", "Svi kontakti")
            tree.Nodes(1).Text = Translator.GetExternalString("contacts_without_group", "Kontakti bez grupe")
        End If
    End Sub

    ''' <summary>
    ''' Builds the nodes again from the database and chooses the node chosen before (or "all
    ''' contacts" when it is gone). Group nodes may be deleted.
    ''' </summary>
    Public Sub Reload()
        If provider Is Nothing Then Return
        ' Held back while the nodes change: a node expanded before the tree is shown would
        ' otherwise wait for a redraw of a window not yet mapped.
        tree.BeginUpdate()
        If tree.Nodes.Count = 0 Then
            tree.Nodes.Add(AllContactsKey, Translator.GetExternalString("all_contacts", "Svi kontakti"))
            tree.Nodes.Add(WithoutGroupKey, Translator.GetExternalString("contacts_without_group", "Kontakti bez grupe"))
            tree.Nodes(1).Tag = New ContactsWithoutGroupsNode
        End If
        Dim selectedKey As String = Nothing
        If Not tree.SelectedNode Is Nothing Then selectedKey = tree.SelectedNode.Name
        DataModule.loadGroupsInTree(tree, _groupImage)
        For Each node As UltraTreeNode In tree.Nodes(0).Nodes
            node.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
        Next
        tree.Nodes(0).Expand()
        tree.EndUpdate()
        If selectedKey = WithoutGroupKey Then
            SelectNode(tree.Nodes(1))
        Else
            SelectGroup(CInt(Val(selectedKey)))
        End If
    End Sub

    ''' <summary>
    ''' Reads the groups' member counts again and shows them.
    ''' </summary>
    Public Sub ShowCounts()
        Dim counts As New Hashtable
        For Each group As CBO_Group In provider.GetAllGroups()
            counts(group.Id) = group.Ccount
        Next
        For Each node As UltraTreeNode In tree.Nodes(0).Nodes
            Dim group As CBO_Group = CType(node.Tag, RealGroupNode).Group
            group.Ccount = CInt(counts(group.Id))
        Next
        tree.Invalidate()
    End Sub

    ''' <summary>
    ''' Draws a node's text, and a group's member count after its name.
    ''' </summary>
    Private Sub tree_DrawNode(ByVal sender As Object, ByVal e As DrawTreeNodeEventArgs) Handles tree.DrawNode
        Dim font As Font = e.Node.NodeFont
        If font Is Nothing Then font = tree.Font
        Dim color As Color = tree.ForeColor
        If (e.State And TreeNodeStates.Selected) <> 0 Then
            e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
            color = SystemColors.HighlightText
        End If
        TextRenderer.DrawText(e.Graphics, e.Node.Text, font, e.Bounds.Location, color)
        If TypeOf e.Node.Tag Is RealGroupNode Then
            TextRenderer.DrawText(e.Graphics, "(" & CType(e.Node.Tag, RealGroupNode).Group.Ccount & ")", font, New Point(e.Bounds.Right + 2, e.Bounds.Top), SystemColors.GrayText)
        End If
    End Sub

    ''' <summary>
    ''' Chooses the node of the group, or "all contacts" when the group is not in the tree.
    ''' </summary>
    Public Sub SelectGroup(ByVal groupId As Integer)
        Dim found As TreeNode = tree.Nodes(0)
        For Each node As UltraTreeNode In tree.Nodes(0).Nodes
            If node.Name = CStr(groupId) Then
                found = node
                Exit For
            End If
        Next
        SelectNode(found)
    End Sub

    ''' <summary>
    ''' Chooses the node; NodeSelected is raised also when it was chosen already.
    ''' </summary>
    Public Sub SelectNode(ByVal node As TreeNode)
        If tree.SelectedNode Is node Then
            If TypeOf node.Tag Is GroupNode Then RaiseEvent NodeSelected(CType(node.Tag, GroupNode))
        Else
            tree.SelectedNode = node
        End If
    End Sub

    ''' <summary>
    ''' The chosen node of the tree, or Nothing.
    ''' </summary>
    Private ReadOnly Property SelectedGroupNode() As GroupNode
        Get
            Dim node As TreeNode = tree.SelectedNode
            If Not node Is Nothing AndAlso TypeOf node.Tag Is GroupNode Then Return CType(node.Tag, GroupNode)
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Asks for a name and stores the group; a name already used is refused with a message.
    ''' </summary>
    Private Sub AddGroup()
        Dim name As String = frmInputBox.InputBox(Translator.GetExternalString("enter_group_name", "Unesite ime nove grupe"), "SMS Messenger", "").Trim()
        If name = "" Then Return
        Try
            DataModule.addGroup(name)
        Catch ex As UniqueKeyViolationException
            logger.Error(ex)
            frmMessageBox.MsgBox(Translator.GetExternalString("group_already_exists", "Grupa s tim imenom već postoji!"), MsgBoxStyle.OkOnly, "SMS Messenger", True)
            Return
        End Try
        Reload()
        SelectGroup(provider.GetGroupByName(name).Id)
        RaiseEvent GroupsChanged(Me)
    End Sub

    ''' <summary>
    ''' Lets the chosen group's name be edited (F2, the menu); a click on a chosen group, as when it
    ''' is dragged, does not open it.
    ''' </summary>
    Private Sub AllowRename()
        Dim node As UltraTreeNode = Nothing
        If TypeOf tree.SelectedNode Is UltraTreeNode Then node = CType(tree.SelectedNode, UltraTreeNode)
        If Not node Is Nothing AndAlso TypeOf node.Tag Is GroupNode AndAlso CType(node.Tag, GroupNode).AllowedRename() Then
            node.Override.LabelEdit = Infragistics.Win.DefaultableBoolean.True
        End If
    End Sub

    Private Sub tree_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles tree.KeyDown
        If e.KeyCode = Keys.F2 Then AllowRename()
    End Sub

    Private Sub tree_AfterLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles tree.AfterLabelEdit
        CType(e.Node, UltraTreeNode).Override.LabelEdit = Infragistics.Win.DefaultableBoolean.Default
    End Sub

    ''' <summary>
    ''' A group's new name is stored; a name already used is refused with a message.
    ''' </summary>
    Private Sub tree_ValidateLabelEdit(ByVal sender As Object, ByVal e As ValidateLabelEditEventArgs) Handles tree.ValidateLabelEdit
        Dim name As String = e.LabelEditText.Trim()
        If name = "" Then
            e.Cancel = True
        ElseIf name <> e.OriginalText Then
            Try
                CType(e.Node.Tag, GroupNode).Rename(name)
                RaiseEvent GroupsChanged(Me)
            Catch ex As UniqueKeyViolationException
                logger.Error(ex)
                frmMessageBox.MsgBox(Translator.GetExternalString("group_already_exists", "Grupa s tim imenom već postoji!"), MsgBoxStyle.OkOnly, "SMS Messenger", True)
                CType(e.Node.Tag, RealGroupNode).Group.Name = e.OriginalText
                e.Cancel = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Deletes the group after asking; its contacts stay in the address book.
    ''' </summary>
    Private Sub tree_BeforeDelete(ByVal sender As Object, ByVal e As BeforeNodesDeletedEventArgs) Handles tree.BeforeDelete
        e.DisplayPromptMsg = False
        Dim node As RealGroupNode = CType(e.Nodes(0).Tag, RealGroupNode)
        Dim question As String = Translator.GetExternalString("ays_delete_group", "Obrisati grupu {0}?").Replace("{0}", node.Group.Name)
        If frmMessageBox.MsgBox(question, MsgBoxStyle.YesNo, "SMS Messenger", True) <> MsgBoxResult.Yes Then
            e.Cancel = True
            Return
        End If
        node.Delete()
        RaiseEvent GroupsChanged(Me)
    End Sub

    Private Sub tree_AfterSelect(ByVal sender As Object, ByVal e As SelectEventArgs) Handles tree.AfterSelect
        If e.NewSelections.Count > 0 AndAlso TypeOf e.NewSelections(0).Tag Is GroupNode Then
            RaiseEvent NodeSelected(CType(e.NewSelections(0).Tag, GroupNode))
        End If
    End Sub

    Private Sub tree_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles tree.DoubleClick
        Dim node As TreeNode = tree.SelectedNode
        If Not node Is Nothing AndAlso TypeOf node.Tag Is GroupNode Then
            RaiseEvent AddRecipients(CType(node.Tag, GroupNode).GetRecipients())
        End If
    End Sub

    ''' <summary>
    ''' A right click chooses the node under the mouse before the menu opens.
    ''' </summary>
    Private Sub tree_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles tree.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim node As TreeNode = tree.GetNodeAt(e.X, e.Y)
            If Not node Is Nothing Then tree.SelectedNode = node
        End If
    End Sub

    Private Sub cmTree_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles cmTree.Popup
        Dim node As GroupNode = SelectedGroupNode
        miRename.Enabled = Not node Is Nothing AndAlso node.AllowedRename()
        miDelete.Enabled = Not node Is Nothing AndAlso node.AllowedDelete()
    End Sub

    Private Sub miNewGroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miNewGroup.Click
        AddGroup()
    End Sub

    Private Sub miRename_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miRename.Click
        AllowRename()
        tree.PerformAction(UltraTreeAction.EnterEditMode, False, False)
    End Sub

    ''' <summary>
    ''' Deleted in tree_BeforeDelete, after asking.
    ''' </summary>
    Private Sub miDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miDelete.Click
        tree.PerformAction(UltraTreeAction.DeleteSelectedNodes, False, False)
    End Sub

    ''' <summary>
    ''' A dragged node goes to the recipients of the message (see GroupDragContainer).
    ''' </summary>
    Private Sub tree_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles tree.ItemDrag
        tree.SelectedNode = CType(e.Item, TreeNode)
        tree.DoDragDrop(New GroupDragContainer(tree), DragDropEffects.Copy)
    End Sub

    Private Function DropNode(ByVal e As DragEventArgs) As GroupNode
        Dim node As TreeNode = tree.GetNodeAt(tree.PointToClient(New Point(e.X, e.Y)))
        If Not node Is Nothing AndAlso TypeOf node.Tag Is GroupNode AndAlso CType(node.Tag, GroupNode).AllowedDrop(e) Then
            Return CType(node.Tag, GroupNode)
        End If
        Return Nothing
    End Function

    Private Sub tree_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles tree.DragOver
        If DropNode(e) Is Nothing Then
            e.Effect = DragDropEffects.None
        Else
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Contacts dropped on a group become its members; those already in it are skipped.
    ''' </summary>
    Private Sub tree_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles tree.DragDrop
        Dim node As GroupNode = DropNode(e)
        If node Is Nothing Then Return
        node.Drop(e)
        Reload()
        RaiseEvent MembersChanged(Me)
    End Sub

End Class
