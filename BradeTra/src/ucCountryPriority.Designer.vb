<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ucCountryPriority
    Inherits BradeTra.ucBaseControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ugCountryPrefixes As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents btnUp As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnDown As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnOk As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ugCountries As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ucbCount As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblCountryPriorCombo As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ugbApplyTemplate As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents btnApply As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ucbTemplates As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents btnTop As Infragistics.Win.Misc.UltraButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("", -1)
        Me.ugCountryPrefixes = New Infragistics.Win.Misc.UltraGroupBox
        Me.btnTop = New Infragistics.Win.Misc.UltraButton
        Me.ugbApplyTemplate = New Infragistics.Win.Misc.UltraGroupBox
        Me.btnApply = New Infragistics.Win.Misc.UltraButton
        Me.ucbTemplates = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.lblCountryPriorCombo = New Infragistics.Win.Misc.UltraLabel
        Me.ucbCount = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.ugCountries = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.btnCancel = New Infragistics.Win.Misc.UltraButton
        Me.btnOk = New Infragistics.Win.Misc.UltraButton
        Me.btnDown = New Infragistics.Win.Misc.UltraButton
        Me.btnUp = New Infragistics.Win.Misc.UltraButton
        CType(Me.ugCountryPrefixes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugCountryPrefixes.SuspendLayout()
        CType(Me.ugbApplyTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugbApplyTemplate.SuspendLayout()
        CType(Me.ucbTemplates, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucbCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugCountries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ugCountryPrefixes
        '
        Me.ugCountryPrefixes.Controls.Add(Me.btnTop)
        Me.ugCountryPrefixes.Controls.Add(Me.ugbApplyTemplate)
        Me.ugCountryPrefixes.Controls.Add(Me.lblCountryPriorCombo)
        Me.ugCountryPrefixes.Controls.Add(Me.ucbCount)
        Me.ugCountryPrefixes.Controls.Add(Me.ugCountries)
        Me.ugCountryPrefixes.Controls.Add(Me.btnCancel)
        Me.ugCountryPrefixes.Controls.Add(Me.btnOk)
        Me.ugCountryPrefixes.Controls.Add(Me.btnDown)
        Me.ugCountryPrefixes.Controls.Add(Me.btnUp)
        Me.ugCountryPrefixes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugCountryPrefixes.Location = New System.Drawing.Point(0, 0)
        Me.ugCountryPrefixes.Name = "ugCountryPrefixes"
        Me.ugCountryPrefixes.Size = New System.Drawing.Size(272, 376)
        Me.ugCountryPrefixes.StyleSetName = "options"
        Me.ugCountryPrefixes.TabIndex = 0
        Me.ugCountryPrefixes.Text = "Zemlje"
        '
        'btnTop
        '
        Me.btnTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTop.Location = New System.Drawing.Point(200, 96)
        Me.btnTop.Name = "btnTop"
        Me.btnTop.Size = New System.Drawing.Size(56, 24)
        Me.btnTop.TabIndex = 29
        Me.btnTop.Text = "Na vrh"
        Me.btnTop.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ugbApplyTemplate
        '
        Me.ugbApplyTemplate.Controls.Add(Me.btnApply)
        Me.ugbApplyTemplate.Controls.Add(Me.ucbTemplates)
        Me.ugbApplyTemplate.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ugbApplyTemplate.Location = New System.Drawing.Point(3, 317)
        Me.ugbApplyTemplate.Name = "ugbApplyTemplate"
        Me.ugbApplyTemplate.Size = New System.Drawing.Size(266, 56)
        Me.ugbApplyTemplate.StyleSetName = "options"
        Me.ugbApplyTemplate.TabIndex = 28
        Me.ugbApplyTemplate.Text = "Primjeni predložak"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Location = New System.Drawing.Point(176, 24)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(80, 24)
        Me.btnApply.TabIndex = 28
        Me.btnApply.Text = "Primjeni"
        Me.btnApply.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ucbTemplates
        '
        Me.ucbTemplates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucbTemplates.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ucbTemplates.LimitToList = True
        Me.ucbTemplates.Location = New System.Drawing.Point(8, 24)
        Me.ucbTemplates.Name = "ucbTemplates"
        Me.ucbTemplates.Size = New System.Drawing.Size(152, 21)
        Me.ucbTemplates.TabIndex = 27
        '
        'lblCountryPriorCombo
        '
        Me.lblCountryPriorCombo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCountryPriorCombo.AutoSize = True
        Me.lblCountryPriorCombo.Location = New System.Drawing.Point(8, 288)
        Me.lblCountryPriorCombo.Name = "lblCountryPriorCombo"
        Me.lblCountryPriorCombo.Size = New System.Drawing.Size(139, 14)
        Me.lblCountryPriorCombo.TabIndex = 27
        Me.lblCountryPriorCombo.Text = "Broj zemalja kod korekcije:"
        '
        'ucbCount
        '
        Me.ucbCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ucbCount.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        ValueListItem8.DataValue = 1
        ValueListItem8.DisplayText = "1"
        ValueListItem1.DataValue = 0
        ValueListItem1.DisplayText = "2"
        ValueListItem2.DataValue = 0
        ValueListItem2.DisplayText = "3"
        ValueListItem3.DataValue = 0
        ValueListItem3.DisplayText = "4"
        ValueListItem4.DataValue = 0
        ValueListItem4.DisplayText = "5"
        ValueListItem5.DataValue = 0
        ValueListItem5.DisplayText = "6"
        ValueListItem6.DataValue = 0
        ValueListItem6.DisplayText = "7"
        ValueListItem7.DataValue = 0
        ValueListItem7.DisplayText = "8"
        ValueListItem9.DataValue = 0
        ValueListItem9.DisplayText = "9"
        ValueListItem10.DataValue = 0
        ValueListItem10.DisplayText = "10"
        Me.ucbCount.Items.Add(ValueListItem8)
        Me.ucbCount.Items.Add(ValueListItem1)
        Me.ucbCount.Items.Add(ValueListItem2)
        Me.ucbCount.Items.Add(ValueListItem3)
        Me.ucbCount.Items.Add(ValueListItem4)
        Me.ucbCount.Items.Add(ValueListItem5)
        Me.ucbCount.Items.Add(ValueListItem6)
        Me.ucbCount.Items.Add(ValueListItem7)
        Me.ucbCount.Items.Add(ValueListItem9)
        Me.ucbCount.Items.Add(ValueListItem10)
        Me.ucbCount.LimitToList = True
        Me.ucbCount.Location = New System.Drawing.Point(184, 288)
        Me.ucbCount.Name = "ucbCount"
        Me.ucbCount.Size = New System.Drawing.Size(72, 21)
        Me.ucbCount.TabIndex = 26
        '
        'ugCountries
        '
        Me.ugCountries.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ugCountries.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        UltraGridBand1.ColHeadersVisible = False
        Me.ugCountries.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.ugCountries.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugCountries.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugCountries.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugCountries.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugCountries.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ugCountries.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugCountries.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ugCountries.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ugCountries.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        Me.ugCountries.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.ugCountries.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugCountries.Location = New System.Drawing.Point(8, 24)
        Me.ugCountries.Name = "ugCountries"
        Me.ugCountries.Size = New System.Drawing.Size(168, 256)
        Me.ugCountries.TabIndex = 25
        Me.ugCountries.Text = "UltraGrid1"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(184, 256)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Odustani"
        Me.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnCancel.Visible = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(184, 224)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 24)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "Potvrdi"
        Me.btnOk.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnOk.Visible = False
        '
        'btnDown
        '
        Me.btnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDown.Location = New System.Drawing.Point(200, 64)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(56, 24)
        Me.btnDown.TabIndex = 2
        Me.btnDown.Text = "-"
        Me.btnDown.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'btnUp
        '
        Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUp.Location = New System.Drawing.Point(200, 32)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(56, 24)
        Me.btnUp.TabIndex = 1
        Me.btnUp.Text = "+"
        Me.btnUp.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ucCountryPriority
        '
        Me.Controls.Add(Me.ugCountryPrefixes)
        Me.Name = "ucCountryPriority"
        Me.Size = New System.Drawing.Size(272, 376)
        CType(Me.ugCountryPrefixes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugCountryPrefixes.ResumeLayout(False)
        CType(Me.ugbApplyTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugbApplyTemplate.ResumeLayout(False)
        CType(Me.ucbTemplates, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucbCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugCountries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
