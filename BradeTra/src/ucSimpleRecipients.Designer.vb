Partial Class ucSimpleRecipients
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
    Friend WithEvents ugRecipients As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents udsRecipients As Infragistics.Win.UltraWinDataSource.UltraDataSource
    Friend WithEvents pnlGsm As System.Windows.Forms.Panel
    Friend WithEvents cmbGsm As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents btnAdd As Infragistics.Win.Misc.UltraButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim RDataColumn0 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("id")
        Dim RDataColumn1 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("recname")
        Dim RDataColumn2 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("reccount")
        Dim RBand As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1)
        Dim RGridColumn0 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("id")
        Dim RGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("recname")
        Dim RGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("reccount")
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
        Me.ugRecipients = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.udsRecipients = New Infragistics.Win.UltraWinDataSource.UltraDataSource(Me.components)
        Me.pnlGsm = New System.Windows.Forms.Panel
        Me.cmbGsm = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.btnAdd = New Infragistics.Win.Misc.UltraButton
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        CType(Me.ugRecipients, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udsRecipients, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGsm.SuspendLayout()
        CType(Me.cmbGsm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.ugRecipients)
        Me.ugb.Controls.Add(Me.pnlGsm)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(264, 224)
        Me.ugb.TabIndex = 0
        Me.ugb.Text = "Primatelji"
        '
        'ugRecipients
        '
        Me.ugRecipients.DataSource = Me.udsRecipients
        RGridColumn0.Header.VisiblePosition = 0
        RGridColumn0.Hidden = True
        RGridColumn1.Header.Caption = "Primatelj"
        RGridColumn1.Header.VisiblePosition = 1
        RGridColumn2.Header.Caption = "Broj"
        RGridColumn2.Header.VisiblePosition = 2
        RBand.Columns.AddRange(New Object() {RGridColumn0, RGridColumn1, RGridColumn2})
        Me.ugRecipients.DisplayLayout.BandsSerializer.Add(RBand)
        Me.ugRecipients.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.ugRecipients.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugRecipients.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
        Me.ugRecipients.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.ugRecipients.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
        Me.ugRecipients.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ugRecipients.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.ugRecipients.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
        Me.ugRecipients.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.ugRecipients.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.ugRecipients.Name = "ugRecipients"
        Me.ugRecipients.AllowDrop = True
        Me.ugRecipients.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugRecipients.Location = New System.Drawing.Point(3, 46)
        Me.ugRecipients.Size = New System.Drawing.Size(258, 175)
        Me.ugRecipients.TabIndex = 1
        '
        'udsRecipients
        '
        RDataColumn0.DataType = GetType(Integer)
        RDataColumn2.DataType = GetType(Integer)
        Me.udsRecipients.Band.Columns.AddRange(New Object() {RDataColumn0, RDataColumn1, RDataColumn2})
        '
        'pnlGsm
        '
        Me.pnlGsm.Controls.Add(Me.cmbGsm)
        Me.pnlGsm.Controls.Add(Me.btnAdd)
        Me.pnlGsm.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlGsm.Location = New System.Drawing.Point(3, 16)
        Me.pnlGsm.Name = "pnlGsm"
        Me.pnlGsm.Size = New System.Drawing.Size(258, 30)
        Me.pnlGsm.TabIndex = 0
        '
        'cmbGsm
        '
        Me.cmbGsm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbGsm.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cmbGsm.Location = New System.Drawing.Point(4, 4)
        Me.cmbGsm.Name = "cmbGsm"
        Me.cmbGsm.Size = New System.Drawing.Size(182, 21)
        Me.cmbGsm.TabIndex = 0
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(190, 3)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(64, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Dodaj"
        '
        'ucSimpleRecipients
        '
        Me.AllowDrop = True
        Me.Controls.Add(Me.ugb)
        Me.Name = "ucSimpleRecipients"
        Me.Size = New System.Drawing.Size(264, 224)
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        CType(Me.ugRecipients, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udsRecipients, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGsm.ResumeLayout(False)
        CType(Me.cmbGsm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
