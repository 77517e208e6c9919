Partial Class ucIWPreview
    Inherits BradeTra.ucBaseControl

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnClose1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ugridPreview As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents chkHeader1 As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.btnClose1 = New Infragistics.Win.Misc.UltraButton
        Me.ugridPreview = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.chkHeader1 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
        CType(Me.ugridPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose1
        '
        Me.btnClose1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose1.Location = New System.Drawing.Point(360, 272)
        Me.btnClose1.Name = "btnClose1"
        Me.btnClose1.TabIndex = 18
        Me.btnClose1.Text = "Zatvori"
        Me.btnClose1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ugridPreview
        '
        Me.ugridPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ugridPreview.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.[Vertical]
        Appearance3.BorderColor = System.Drawing.SystemColors.Window
        Me.ugridPreview.DisplayLayout.GroupByBox.Appearance = Appearance3
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugridPreview.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance1
        Me.ugridPreview.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance2.BackColor2 = System.Drawing.SystemColors.Control
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ugridPreview.DisplayLayout.GroupByBox.PromptAppearance = Appearance2
        Me.ugridPreview.DisplayLayout.MaxColScrollRegions = 1
        Me.ugridPreview.DisplayLayout.MaxRowScrollRegions = 1
        Me.ugridPreview.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugridPreview.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.ugridPreview.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Appearance4.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.ugridPreview.DisplayLayout.Override.CellAppearance = Appearance4
        Me.ugridPreview.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.ugridPreview.DisplayLayout.Override.CellPadding = 0
        Appearance6.TextHAlignAsString = "Left"
        Me.ugridPreview.DisplayLayout.Override.HeaderAppearance = Appearance6
        Me.ugridPreview.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.ugridPreview.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugridPreview.Location = New System.Drawing.Point(8, 8)
        Me.ugridPreview.Name = "ugridPreview"
        Me.ugridPreview.Size = New System.Drawing.Size(432, 256)
        Me.ugridPreview.TabIndex = 16
        Me.ugridPreview.Text = "UltraGrid1"
        Me.ugridPreview.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        '
        'chkHeader1
        '
        Me.chkHeader1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkHeader1.Location = New System.Drawing.Point(16, 272)
        Me.chkHeader1.Name = "chkHeader1"
        Me.chkHeader1.Size = New System.Drawing.Size(336, 20)
        Me.chkHeader1.TabIndex = 19
        Me.chkHeader1.Text = "Prvi redak kao zaglavlje"
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.btnClose1)
        Me.ugb.Controls.Add(Me.ugridPreview)
        Me.ugb.Controls.Add(Me.chkHeader1)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(448, 304)
        Me.ugb.TabIndex = 20
        '
        'ucIWPreview
        '
        Me.Controls.Add(Me.ugb)
        Me.Name = "ucIWPreview"
        Me.Size = New System.Drawing.Size(448, 304)
        CType(Me.ugridPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox
End Class
