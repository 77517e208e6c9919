Partial Class ucAddressBook
    Inherits BradeTra.ucBaseControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents GroupsTree1 As BradeTra.GroupsTree
    Friend WithEvents UcContactsFieldsChooser1 As BradeTra.ucContactsFieldsChooser
    Friend WithEvents splTree As System.Windows.Forms.Splitter
    Friend WithEvents Contacts1 As BradeTra.Contacts
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.GroupsTree1 = New BradeTra.GroupsTree
        Me.UcContactsFieldsChooser1 = New BradeTra.ucContactsFieldsChooser
        Me.splTree = New System.Windows.Forms.Splitter
        Me.Contacts1 = New BradeTra.Contacts
        Me.pnlLeft.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.GroupsTree1)
        Me.pnlLeft.Controls.Add(Me.UcContactsFieldsChooser1)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(200, 551)
        Me.pnlLeft.TabIndex = 0
        '
        'GroupsTree1
        '
        Me.GroupsTree1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupsTree1.Location = New System.Drawing.Point(0, 0)
        Me.GroupsTree1.Name = "GroupsTree1"
        Me.GroupsTree1.Size = New System.Drawing.Size(200, 375)
        Me.GroupsTree1.TabIndex = 0
        '
        'UcContactsFieldsChooser1
        '
        Me.UcContactsFieldsChooser1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UcContactsFieldsChooser1.Location = New System.Drawing.Point(0, 375)
        Me.UcContactsFieldsChooser1.Name = "UcContactsFieldsChooser1"
        Me.UcContactsFieldsChooser1.Size = New System.Drawing.Size(200, 176)
        Me.UcContactsFieldsChooser1.TabIndex = 1
        '
        'splTree
        '
        Me.splTree.Location = New System.Drawing.Point(200, 0)
        Me.splTree.MinExtra = 200
        Me.splTree.MinSize = 120
        Me.splTree.Name = "splTree"
        Me.splTree.Size = New System.Drawing.Size(3, 551)
        Me.splTree.TabIndex = 1
        Me.splTree.TabStop = False
        '
        'Contacts1
        '
        Me.Contacts1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Contacts1.Location = New System.Drawing.Point(203, 0)
        Me.Contacts1.Name = "Contacts1"
        Me.Contacts1.Size = New System.Drawing.Size(522, 551)
        Me.Contacts1.TabIndex = 2
        '
        'ucAddressBook
        '
        Me.Controls.Add(Me.Contacts1)
        Me.Controls.Add(Me.splTree)
        Me.Controls.Add(Me.pnlLeft)
        Me.Name = "ucAddressBook"
        Me.Size = New System.Drawing.Size(725, 551)
        Me.pnlLeft.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
