Namespace ImportData
	Partial Public Class ucExcelImport

		'Component overrides dispose to clean up the component list.
		Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
			If disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
			MyBase.Dispose(disposing)
		End Sub

		'Required by the Windows Form Designer
		Private components As System.ComponentModel.IContainer

		'NOTE: The following procedure is required by the Windows Form Designer
		'It can be modified using the Windows Form Designer. 
		'Do not modify it using the code editor.
		Friend WithEvents dlgOpenFile As System.Windows.Forms.OpenFileDialog
		Friend WithEvents btnBrowse1 As Infragistics.Win.Misc.UltraButton
		Friend WithEvents chkHeader1 As Infragistics.Win.UltraWinEditors.UltraCheckEditor
		Friend WithEvents btnLoad1 As Infragistics.Win.Misc.UltraButton
		Friend WithEvents ugbStat As Infragistics.Win.Misc.UltraGroupBox
		Friend WithEvents label4 As Infragistics.Win.Misc.UltraLabel
		Friend WithEvents lblNoRecords As Infragistics.Win.Misc.UltraLabel
		Friend WithEvents ugbWorksheets As Infragistics.Win.Misc.UltraGroupBox
		Friend WithEvents UltraGroupBox1 As Infragistics.Win.Misc.UltraGroupBox
		Friend WithEvents dgWorkSheet As Infragistics.Win.UltraWinGrid.UltraGrid
		Friend WithEvents cmbFile1 As Infragistics.Win.UltraWinEditors.UltraComboEditor
		Friend WithEvents btnCleanUp As Infragistics.Win.Misc.UltraButton
		Friend WithEvents lblGroup1 As Infragistics.Win.Misc.UltraLabel
		Friend WithEvents lblGroup2 As Infragistics.Win.Misc.UltraLabel
		Friend WithEvents lblGroup3 As Infragistics.Win.Misc.UltraLabel
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
			Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("", -1)
			Me.btnBrowse1 = New Infragistics.Win.Misc.UltraButton
			Me.btnLoad1 = New Infragistics.Win.Misc.UltraButton
			Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog
			Me.chkHeader1 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
			Me.ugbStat = New Infragistics.Win.Misc.UltraGroupBox
			Me.lblNoRecords = New Infragistics.Win.Misc.UltraLabel
			Me.label4 = New Infragistics.Win.Misc.UltraLabel
			Me.ugbWorksheets = New Infragistics.Win.Misc.UltraGroupBox
			Me.btnCleanUp = New Infragistics.Win.Misc.UltraButton
			Me.dgWorkSheet = New Infragistics.Win.UltraWinGrid.UltraGrid
			Me.UltraGroupBox1 = New Infragistics.Win.Misc.UltraGroupBox
			Me.cmbFile1 = New Infragistics.Win.UltraWinEditors.UltraComboEditor
			Me.lblGroup1 = New Infragistics.Win.Misc.UltraLabel
			Me.lblGroup2 = New Infragistics.Win.Misc.UltraLabel
			Me.lblGroup3 = New Infragistics.Win.Misc.UltraLabel
			CType(Me.ugbStat, System.ComponentModel.ISupportInitialize).BeginInit()
			Me.ugbStat.SuspendLayout()
			CType(Me.ugbWorksheets, System.ComponentModel.ISupportInitialize).BeginInit()
			Me.ugbWorksheets.SuspendLayout()
			CType(Me.dgWorkSheet, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
			Me.UltraGroupBox1.SuspendLayout()
			CType(Me.cmbFile1, System.ComponentModel.ISupportInitialize).BeginInit()
			Me.SuspendLayout()
			'
			'btnBrowse1
			'
			Me.btnBrowse1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.btnBrowse1.Location = New System.Drawing.Point(290, 48)
			Me.btnBrowse1.Name = "btnBrowse1"
			Me.btnBrowse1.StyleSetName = "excelimport"
			Me.btnBrowse1.TabIndex = 12
			Me.btnBrowse1.Text = "&Browse"
			Me.btnBrowse1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
			'
			'btnLoad1
			'
			Me.btnLoad1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.btnLoad1.Location = New System.Drawing.Point(290, 210)
			Me.btnLoad1.Name = "btnLoad1"
			Me.btnLoad1.StyleSetName = "excelimport"
			Me.btnLoad1.TabIndex = 13
			Me.btnLoad1.Text = "&Učitaj"
			Me.btnLoad1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
			'
			'chkHeader1
			'
			Me.chkHeader1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.chkHeader1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio20043D
			Me.chkHeader1.Location = New System.Drawing.Point(14, 210)
			Me.chkHeader1.Name = "chkHeader1"
			Me.chkHeader1.Size = New System.Drawing.Size(188, 20)
			Me.chkHeader1.StyleSetName = "excelimport"
			Me.chkHeader1.TabIndex = 23
			Me.chkHeader1.Text = "Prva linija kao zaglavlje."
			Me.chkHeader1.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
			'
			'ugbStat
			'
			Me.ugbStat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.ugbStat.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.ControlML
			Me.ugbStat.Controls.Add(Me.lblGroup3)
			Me.ugbStat.Controls.Add(Me.lblNoRecords)
			Me.ugbStat.Controls.Add(Me.label4)
			Me.ugbStat.Location = New System.Drawing.Point(0, 336)
			Me.ugbStat.Name = "ugbStat"
			Me.ugbStat.Size = New System.Drawing.Size(376, 72)
			Me.ugbStat.StyleSetName = "excelimport"
			Me.ugbStat.TabIndex = 24
			'
			'lblNoRecords
			'
			Me.lblNoRecords.AutoSize = True
			Me.lblNoRecords.Location = New System.Drawing.Point(144, 40)
			Me.lblNoRecords.Name = "lblNoRecords"
			Me.lblNoRecords.Size = New System.Drawing.Size(10, 14)
			Me.lblNoRecords.StyleSetName = "excelimport"
			Me.lblNoRecords.TabIndex = 1
			Me.lblNoRecords.Text = "0"
			'
			'label4
			'
			Me.label4.AutoSize = True
			Me.label4.Location = New System.Drawing.Point(16, 40)
			Me.label4.Name = "label4"
			Me.label4.Size = New System.Drawing.Size(63, 14)
			Me.label4.StyleSetName = "excelimport"
			Me.label4.TabIndex = 0
			Me.label4.Text = "Broj zapisa:"
			'
			'ugbWorksheets
			'
			Me.ugbWorksheets.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
						Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.ugbWorksheets.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.ControlML
			Me.ugbWorksheets.Controls.Add(Me.lblGroup2)
			Me.ugbWorksheets.Controls.Add(Me.btnCleanUp)
			Me.ugbWorksheets.Controls.Add(Me.dgWorkSheet)
			Me.ugbWorksheets.Controls.Add(Me.btnLoad1)
			Me.ugbWorksheets.Controls.Add(Me.chkHeader1)
			Me.ugbWorksheets.Location = New System.Drawing.Point(0, 88)
			Me.ugbWorksheets.Name = "ugbWorksheets"
			Me.ugbWorksheets.Size = New System.Drawing.Size(376, 240)
			Me.ugbWorksheets.StyleSetName = "excelimport"
			Me.ugbWorksheets.TabIndex = 25
			'
			'btnCleanUp
			'
			Me.btnCleanUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.btnCleanUp.Location = New System.Drawing.Point(202, 210)
			Me.btnCleanUp.Name = "btnCleanUp"
			Me.btnCleanUp.StyleSetName = "excelimport"
			Me.btnCleanUp.TabIndex = 25
			Me.btnCleanUp.Text = "&Očisti"
			Me.btnCleanUp.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
			'
			'dgWorkSheet
			'
			Me.dgWorkSheet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
						Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.dgWorkSheet.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
			UltraGridBand1.ColHeadersVisible = False
			Me.dgWorkSheet.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
			Me.dgWorkSheet.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
			Me.dgWorkSheet.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
			Me.dgWorkSheet.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
			Me.dgWorkSheet.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
			Me.dgWorkSheet.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
			Me.dgWorkSheet.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
			Me.dgWorkSheet.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
			Me.dgWorkSheet.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
			Me.dgWorkSheet.Location = New System.Drawing.Point(6, 48)
			Me.dgWorkSheet.Name = "dgWorkSheet"
			Me.dgWorkSheet.Size = New System.Drawing.Size(364, 154)
			Me.dgWorkSheet.TabIndex = 24
			Me.dgWorkSheet.Text = "UltraGrid1"
			'
			'UltraGroupBox1
			'
			Me.UltraGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.UltraGroupBox1.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.ControlML
			Me.UltraGroupBox1.Controls.Add(Me.lblGroup1)
			Me.UltraGroupBox1.Controls.Add(Me.cmbFile1)
			Me.UltraGroupBox1.Controls.Add(Me.btnBrowse1)
			Me.UltraGroupBox1.Location = New System.Drawing.Point(0, 0)
			Me.UltraGroupBox1.Name = "UltraGroupBox1"
			Me.UltraGroupBox1.Size = New System.Drawing.Size(376, 80)
			Me.UltraGroupBox1.StyleSetName = "excelimport"
			Me.UltraGroupBox1.TabIndex = 26
			'
			'cmbFile1
			'
			Me.cmbFile1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
			Me.cmbFile1.Location = New System.Drawing.Point(14, 48)
			Me.cmbFile1.Name = "cmbFile1"
			Me.cmbFile1.Size = New System.Drawing.Size(268, 21)
			Me.cmbFile1.TabIndex = 13
			'
			'lblGroup1
			'
			Me.lblGroup1.AutoSize = True
			Me.lblGroup1.Location = New System.Drawing.Point(16, 24)
			Me.lblGroup1.Name = "lblGroup1"
			Me.lblGroup1.Size = New System.Drawing.Size(27, 14)
			Me.lblGroup1.StyleSetName = "excelimport"
			Me.lblGroup1.TabIndex = 14
			Me.lblGroup1.Text = "AAA"
			'
			'lblGroup2
			'
			Me.lblGroup2.AutoSize = True
			Me.lblGroup2.Location = New System.Drawing.Point(16, 24)
			Me.lblGroup2.Name = "lblGroup2"
			Me.lblGroup2.Size = New System.Drawing.Size(27, 14)
			Me.lblGroup2.StyleSetName = "excelimport"
			Me.lblGroup2.TabIndex = 26
			Me.lblGroup2.Text = "AAA"
			'
			'lblGroup3
			'
			Me.lblGroup3.AutoSize = True
			Me.lblGroup3.Location = New System.Drawing.Point(16, 16)
			Me.lblGroup3.Name = "lblGroup3"
			Me.lblGroup3.Size = New System.Drawing.Size(27, 14)
			Me.lblGroup3.StyleSetName = "excelimport"
			Me.lblGroup3.TabIndex = 27
			Me.lblGroup3.Text = "AAA"
			'
			'ucExcelImport
			'
			Me.Controls.Add(Me.UltraGroupBox1)
			Me.Controls.Add(Me.ugbWorksheets)
			Me.Controls.Add(Me.ugbStat)
			Me.Name = "ucExcelImport"
			Me.Size = New System.Drawing.Size(376, 408)
			CType(Me.ugbStat, System.ComponentModel.ISupportInitialize).EndInit()
			Me.ugbStat.ResumeLayout(False)
			CType(Me.ugbWorksheets, System.ComponentModel.ISupportInitialize).EndInit()
			Me.ugbWorksheets.ResumeLayout(False)
			CType(Me.dgWorkSheet, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.UltraGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
			Me.UltraGroupBox1.ResumeLayout(False)
			CType(Me.cmbFile1, System.ComponentModel.ISupportInitialize).EndInit()
			Me.ResumeLayout(False)

		End Sub

	End Class
End Namespace
