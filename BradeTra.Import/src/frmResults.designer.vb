Partial Class frmResults
    Inherits BradeTra.frmBaseForm

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents ugridNeimp As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblImportirano As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lblUnImp As Infragistics.Win.Misc.UltraLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("", -1)
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmResults))
        Me.ugridNeimp = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.lblImportirano = New Infragistics.Win.Misc.UltraLabel
        Me.btnClose = New Infragistics.Win.Misc.UltraButton
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
        Me.lblUnImp = New Infragistics.Win.Misc.UltraLabel
        CType(Me.ugridNeimp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        Me.SuspendLayout()
        '
        'ugridNeimp
        '
        Me.ugridNeimp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ugridNeimp.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        UltraGridBand1.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        UltraGridBand1.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ugridNeimp.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.ugridNeimp.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.SystemColors.Window
        Me.ugridNeimp.DisplayLayout.GroupByBox.Appearance = Appearance1
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugridNeimp.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance2
        Me.ugridNeimp.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance3.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance3.BackColor2 = System.Drawing.SystemColors.Control
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugridNeimp.DisplayLayout.GroupByBox.PromptAppearance = Appearance3
        Me.ugridNeimp.DisplayLayout.MaxColScrollRegions = 1
        Me.ugridNeimp.DisplayLayout.MaxRowScrollRegions = 1
        Me.ugridNeimp.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugridNeimp.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugridNeimp.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Appearance4.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugridNeimp.DisplayLayout.Override.CellAppearance = Appearance4
        Me.ugridNeimp.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ugridNeimp.DisplayLayout.Override.CellPadding = 0
        Appearance5.TextHAlignAsString = "Left"
        Me.ugridNeimp.DisplayLayout.Override.HeaderAppearance = Appearance5
        Me.ugridNeimp.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.ugridNeimp.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugridNeimp.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugridNeimp.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugridNeimp.Location = New System.Drawing.Point(8, 48)
        Me.ugridNeimp.Name = "ugridNeimp"
        Me.ugridNeimp.Size = New System.Drawing.Size(376, 269)
        Me.ugridNeimp.TabIndex = 15
        Me.ugridNeimp.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ugridNeimp.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraLabel1
        '
        Me.UltraLabel1.AutoSize = True
        Me.UltraLabel1.Location = New System.Drawing.Point(8, 8)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(65, 14)
        Me.UltraLabel1.TabIndex = 20
        Me.UltraLabel1.Text = "Importirano:"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.AutoSize = True
        Me.UltraLabel2.Location = New System.Drawing.Point(8, 32)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(75, 14)
        Me.UltraLabel2.TabIndex = 21
        Me.UltraLabel2.Text = "Neimportirani:"
        '
        'lblImportirano
        '
        Me.lblImportirano.Location = New System.Drawing.Point(160, 8)
        Me.lblImportirano.Name = "lblImportirano"
        Me.lblImportirano.Size = New System.Drawing.Size(136, 14)
        Me.lblImportirano.TabIndex = 22
        Me.lblImportirano.Text = "0"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(296, 328)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 24)
        Me.btnClose.TabIndex = 23
        Me.btnClose.Text = "&Zatvori"
        Me.btnClose.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.lblUnImp)
        Me.ugb.Controls.Add(Me.lblImportirano)
        Me.ugb.Controls.Add(Me.UltraLabel1)
        Me.ugb.Controls.Add(Me.UltraLabel2)
        Me.ugb.Controls.Add(Me.btnClose)
        Me.ugb.Controls.Add(Me.ugridNeimp)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(392, 365)
        Me.ugb.TabIndex = 24
        '
        'lblUnImp
        '
        Me.lblUnImp.Location = New System.Drawing.Point(160, 24)
        Me.lblUnImp.Name = "lblUnImp"
        Me.lblUnImp.Size = New System.Drawing.Size(136, 14)
        Me.lblUnImp.TabIndex = 24
        Me.lblUnImp.Text = "0"
        '
        'frmResults
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 365)
        Me.Controls.Add(Me.ugb)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmResults"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Rezultat importiranja"
        CType(Me.ugridNeimp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
