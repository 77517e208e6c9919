Partial Class ucIncomingMessages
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

    Friend WithEvents ugIncoming As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pnlActions As System.Windows.Forms.Panel
    Friend WithEvents btnReply As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnAddContact As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblGroup As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmbGroups As Infragistics.Win.UltraWinEditors.UltraComboEditor
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ugIncoming = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlActions = New System.Windows.Forms.Panel
        Me.btnReply = New Infragistics.Win.Misc.UltraButton
        Me.btnAddContact = New Infragistics.Win.Misc.UltraButton
        Me.lblGroup = New Infragistics.Win.Misc.UltraLabel
        Me.cmbGroups = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        CType(Me.ugIncoming, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlActions.SuspendLayout()
        CType(Me.cmbGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ugIncoming
        '
        Me.ugIncoming.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.ugIncoming.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugIncoming.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Me.ugIncoming.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.ugIncoming.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ugIncoming.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.ugIncoming.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        Me.ugIncoming.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugIncoming.Location = New System.Drawing.Point(0, 0)
        Me.ugIncoming.Name = "ugIncoming"
        Me.ugIncoming.Size = New System.Drawing.Size(725, 515)
        Me.ugIncoming.TabIndex = 0
        '
        'pnlActions
        '
        Me.pnlActions.Controls.Add(Me.btnReply)
        Me.pnlActions.Controls.Add(Me.btnAddContact)
        Me.pnlActions.Controls.Add(Me.lblGroup)
        Me.pnlActions.Controls.Add(Me.cmbGroups)
        Me.pnlActions.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlActions.Location = New System.Drawing.Point(0, 515)
        Me.pnlActions.Name = "pnlActions"
        Me.pnlActions.Size = New System.Drawing.Size(725, 36)
        Me.pnlActions.TabIndex = 1
        '
        'btnReply
        '
        Me.btnReply.Location = New System.Drawing.Point(8, 6)
        Me.btnReply.Name = "btnReply"
        Me.btnReply.Size = New System.Drawing.Size(96, 24)
        Me.btnReply.TabIndex = 0
        Me.btnReply.Text = "Odgovori"
        '
        'btnAddContact
        '
        Me.btnAddContact.Location = New System.Drawing.Point(112, 6)
        Me.btnAddContact.Name = "btnAddContact"
        Me.btnAddContact.Size = New System.Drawing.Size(128, 24)
        Me.btnAddContact.TabIndex = 1
        Me.btnAddContact.Text = "Dodaj u kontakte"
        '
        'lblGroup
        '
        Me.lblGroup.Location = New System.Drawing.Point(248, 10)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(48, 16)
        Me.lblGroup.TabIndex = 2
        Me.lblGroup.Text = "Grupa"
        '
        'cmbGroups
        '
        Me.cmbGroups.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cmbGroups.Location = New System.Drawing.Point(296, 7)
        Me.cmbGroups.Name = "cmbGroups"
        Me.cmbGroups.Size = New System.Drawing.Size(176, 21)
        Me.cmbGroups.TabIndex = 3
        '
        'ucIncomingMessages
        '
        Me.Controls.Add(Me.ugIncoming)
        Me.Controls.Add(Me.pnlActions)
        Me.Name = "ucIncomingMessages"
        Me.Size = New System.Drawing.Size(725, 551)
        CType(Me.ugIncoming, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlActions.ResumeLayout(False)
        CType(Me.cmbGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
