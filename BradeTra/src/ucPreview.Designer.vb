Partial Class ucPreview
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

    Friend WithEvents ugPreview As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents lblCountTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblCount As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnClose As Infragistics.Win.Misc.UltraButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ugPreview = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.lblCountTitle = New Infragistics.Win.Misc.UltraLabel
        Me.lblCount = New Infragistics.Win.Misc.UltraLabel
        Me.btnClose = New Infragistics.Win.Misc.UltraButton
        CType(Me.ugPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'ugPreview
        '
        Me.ugPreview.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.ugPreview.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugPreview.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Me.ugPreview.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.ugPreview.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ugPreview.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.ugPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugPreview.Location = New System.Drawing.Point(0, 0)
        Me.ugPreview.Name = "ugPreview"
        Me.ugPreview.Size = New System.Drawing.Size(376, 277)
        Me.ugPreview.TabIndex = 0
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.lblCountTitle)
        Me.pnlBottom.Controls.Add(Me.lblCount)
        Me.pnlBottom.Controls.Add(Me.btnClose)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 277)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(376, 32)
        Me.pnlBottom.TabIndex = 1
        '
        'lblCountTitle
        '
        Me.lblCountTitle.Location = New System.Drawing.Point(8, 8)
        Me.lblCountTitle.Name = "lblCountTitle"
        Me.lblCountTitle.Size = New System.Drawing.Size(96, 16)
        Me.lblCountTitle.TabIndex = 0
        Me.lblCountTitle.Text = "Broj poruka:"
        '
        'lblCount
        '
        Me.lblCount.Location = New System.Drawing.Point(104, 8)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(64, 16)
        Me.lblCount.TabIndex = 1
        Me.lblCount.Text = "0"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(292, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 24)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Zatvori"
        '
        'ucPreview
        '
        Me.Controls.Add(Me.ugPreview)
        Me.Controls.Add(Me.pnlBottom)
        Me.Name = "ucPreview"
        Me.Size = New System.Drawing.Size(376, 309)
        CType(Me.ugPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
