Imports BradeTra.DBLayer

Namespace ImportData
	Partial Class ucPreview
		Inherits ucImportWizardControl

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

		Friend WithEvents ugridPreview As Infragistics.Win.UltraWinGrid.UltraGrid
		Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox
		'NOTE: The following procedure is required by the Windows Form Designer
		'It can be modified using the Windows Form Designer.  
		'Do not modify it using the code editor.
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
			Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
			Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
			Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
			Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
			Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
			Me.ugridPreview = New Infragistics.Win.UltraWinGrid.UltraGrid
			Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
			CType(Me.ugridPreview, System.ComponentModel.ISupportInitialize).BeginInit()
			CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
			Me.ugb.SuspendLayout()
			Me.SuspendLayout()
			'
			'ugridPreview
			'
			Me.ugridPreview.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
			Me.ugridPreview.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
			Me.ugridPreview.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
			Appearance1.BackColor = System.Drawing.SystemColors.ActiveBorder
			Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
			Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
			Appearance1.BorderColor = System.Drawing.SystemColors.Window
			Me.ugridPreview.DisplayLayout.GroupByBox.Appearance = Appearance1
			Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
			Me.ugridPreview.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance2
			Me.ugridPreview.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
			Appearance3.BackColor = System.Drawing.SystemColors.ControlLightLight
			Appearance3.BackColor2 = System.Drawing.SystemColors.Control
			Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
			Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
			Me.ugridPreview.DisplayLayout.GroupByBox.PromptAppearance = Appearance3
			Me.ugridPreview.DisplayLayout.MaxColScrollRegions = 1
			Me.ugridPreview.DisplayLayout.MaxRowScrollRegions = 1
			Me.ugridPreview.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
			Me.ugridPreview.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
			Me.ugridPreview.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
			Appearance4.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
			Me.ugridPreview.DisplayLayout.Override.CellAppearance = Appearance4
			Me.ugridPreview.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
			Me.ugridPreview.DisplayLayout.Override.CellPadding = 0
			Appearance5.TextHAlignAsString = "Left"
			Me.ugridPreview.DisplayLayout.Override.HeaderAppearance = Appearance5
			Me.ugridPreview.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
			Me.ugridPreview.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
			Me.ugridPreview.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
			Me.ugridPreview.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
			Me.ugridPreview.Dock = System.Windows.Forms.DockStyle.Fill
			Me.ugridPreview.Location = New System.Drawing.Point(3, 16)
			Me.ugridPreview.Name = "ugridPreview"
			Me.ugridPreview.Size = New System.Drawing.Size(618, 413)
			Me.ugridPreview.TabIndex = 14
			'
			'ugb
			'
			Me.ugb.Controls.Add(Me.ugridPreview)
			Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
			Me.ugb.Location = New System.Drawing.Point(0, 0)
			Me.ugb.Name = "ugb"
			Me.ugb.Size = New System.Drawing.Size(624, 432)
			Me.ugb.TabIndex = 15
			Me.ugb.Text = "Pregled podataka"
			'
			'ucPreview
			'
			Me.Controls.Add(Me.ugb)
			Me.Name = "ucPreview"
			Me.Size = New System.Drawing.Size(624, 432)
			CType(Me.ugridPreview, System.ComponentModel.ISupportInitialize).EndInit()
			CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
			Me.ugb.ResumeLayout(False)
			Me.ResumeLayout(False)

		End Sub

	End Class
End Namespace
