Imports BradeTra.DataModule

''' <summary>
''' The contacts tab: the groups tree, with the field chooser under it, beside the contacts of the
''' chosen node. It passes on the events frmMain handles.
''' </summary>
Public Class ucAddressBook
    Inherits ucBaseControl

    ''' <summary>
    ''' Recipients (CBO_Recipient) chosen in the tree or the grid for the message.
    ''' </summary>
    Public Event AddRecipients(ByVal recipients As ArrayList)
    Public Event AdresssBookChanged(ByVal sender As Object)
    Public Event GroupsChanged(ByVal sender As Object)
    Public Event HeaderDoubleClick(ByVal sender As Object, ByVal key As String)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub AfterLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not provider Is Nothing And Not _isLoaded Then
            MyBase.AfterLoad(sender, e)
            If Properties.Container.SplitterPosition1 > 0 Then
                pnlLeft.Width = Properties.Container.SplitterPosition1
            End If
            Reload()
        End If
    End Sub

    ''' <summary>
    ''' Reads the groups and the contacts of the chosen node again.
    ''' </summary>
    Public Sub Reload()
        GroupsTree1.Reload()
    End Sub

    Private Sub OnNodeSelected(ByVal node As GroupNode) Handles GroupsTree1.NodeSelected
        Contacts1.ShowNode(node)
    End Sub

    Private Sub OnAddRecipients(ByVal recipients As ArrayList) Handles GroupsTree1.AddRecipients, Contacts1.AddRecipients
        RaiseEvent AddRecipients(recipients)
    End Sub

    ''' <summary>
    ''' Contacts were stored or deleted, or joined a group: the member counts change too.
    ''' </summary>
    Private Sub OnContactsChanged(ByVal sender As Object) Handles Contacts1.ContactsChanged, GroupsTree1.MembersChanged
        GroupsTree1.ShowCounts()
        RaiseEvent AdresssBookChanged(Me)
    End Sub

    Private Sub OnGroupsChanged(ByVal sender As Object) Handles GroupsTree1.GroupsChanged
        RaiseEvent GroupsChanged(Me)
        RaiseEvent AdresssBookChanged(Me)
    End Sub

    Private Sub OnHeaderDoubleClick(ByVal sender As Object, ByVal key As String) Handles Contacts1.HeaderDoubleClick
        RaiseEvent HeaderDoubleClick(Me, key)
    End Sub

    Private Sub OnSplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles splTree.SplitterMoved
        Properties.Container.SplitterPosition1 = pnlLeft.Width
    End Sub

    Private Sub OnChooserTranslate(ByRef contacts As Contacts) Handles UcContactsFieldsChooser1.OnTranslate
        contacts = Contacts1
    End Sub

    Private Sub OnFieldVisibilityChanged() Handles UcContactsFieldsChooser1.FieldVisibilityChanged
        Contacts1.ApplyFieldVisibility(Properties.Container.ViewContactFields)
    End Sub

End Class
