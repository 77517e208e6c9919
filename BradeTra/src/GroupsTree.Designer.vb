Partial Class GroupsTree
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

    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents tree As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents cmTree As System.Windows.Forms.ContextMenu
    Friend WithEvents miNewGroup As System.Windows.Forms.MenuItem
    Friend WithEvents miRename As System.Windows.Forms.MenuItem
    Friend WithEvents miDelete As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
        Me.tree = New Infragistics.Win.UltraWinTree.UltraTree
        Me.cmTree = New System.Windows.Forms.ContextMenu
        Me.miNewGroup = New System.Windows.Forms.MenuItem
        Me.miRename = New System.Windows.Forms.MenuItem
        Me.miDelete = New System.Windows.Forms.MenuItem
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        Me.SuspendLayout()
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.tree)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(200, 551)
        Me.ugb.TabIndex = 0
        Me.ugb.Text = "Grupe"
        '
        'tree
        '
        Me.tree.AllowDrop = True
        Me.tree.ContextMenu = Me.cmTree
        Me.tree.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.tree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tree.HideSelection = False
        Me.tree.Location = New System.Drawing.Point(3, 16)
        Me.tree.Name = "tree"
        Me.tree.Size = New System.Drawing.Size(194, 532)
        Me.tree.TabIndex = 0
        '
        'cmTree
        '
        Me.cmTree.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miNewGroup, Me.miRename, Me.miDelete})
        '
        'miNewGroup
        '
        Me.miNewGroup.Index = 0
        Me.miNewGroup.Text = "Nova grupa"
        '
        'miRename
        '
        Me.miRename.Index = 1
        Me.miRename.Text = "Preimenuj"
        '
        'miDelete
        '
        Me.miDelete.Index = 2
        Me.miDelete.Text = "Obriši"
        '
        'GroupsTree
        '
        Me.Controls.Add(Me.ugb)
        Me.Name = "GroupsTree"
        Me.Size = New System.Drawing.Size(200, 551)
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
