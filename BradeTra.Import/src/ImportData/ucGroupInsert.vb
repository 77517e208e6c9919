' Wizard step that binds the import source's contact groups to a checked list and, on validation,
' copies each item's checked state back to the source by list position.
Namespace ImportData
Public Class ucGroupInsert
    Inherits ucImportWizardControl

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub


#End Region

    Public Overrides Sub Start()
        Me.loadGroups()
    End Sub

    Public Sub loadGroups()
        Me.CheckedListBox1.DataSource = Me.oSource.ContactGroups
    End Sub

    Public Overrides Function ValidateData() As Boolean
        Dim i As Integer

        For i = 0 To Me.CheckedListBox1.Items.Count - 1
            ' Index i lines up with the source's groups because the list is bound directly to
            ' ContactGroups.
            oSource.SetGroup(i, Me.CheckedListBox1.GetItemChecked(i))
        Next

        ' Always returns True; nothing here rejects the selection.
        Return True
    End Function

    Private Sub btnCreateGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateGroup1.Click
        Me.oSource.CreateNewGroup()
        ' Rebinding makes the newly created group appear in the list.
        Me.loadGroups()
    End Sub
End Class
End Namespace
