Partial Class ucSMSSend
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
    Friend WithEvents lblSender As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSender As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblText As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmText As System.Windows.Forms.ContextMenu
    Friend WithEvents lblLength As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cbFlash As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblRoute As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmbRoutes As Infragistics.Win.UltraWinEditors.UltraComboEditor
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
        Me.lblSender = New Infragistics.Win.Misc.UltraLabel
        Me.txtSender = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.lblText = New Infragistics.Win.Misc.UltraLabel
        Me.txtText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.cmText = New System.Windows.Forms.ContextMenu
        Me.lblLength = New Infragistics.Win.Misc.UltraLabel
        Me.cbFlash = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.lblRoute = New Infragistics.Win.Misc.UltraLabel
        Me.cmbRoutes = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        CType(Me.txtSender, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbRoutes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.lblSender)
        Me.ugb.Controls.Add(Me.txtSender)
        Me.ugb.Controls.Add(Me.lblText)
        Me.ugb.Controls.Add(Me.txtText)
        Me.ugb.Controls.Add(Me.lblLength)
        Me.ugb.Controls.Add(Me.cbFlash)
        Me.ugb.Controls.Add(Me.lblRoute)
        Me.ugb.Controls.Add(Me.cmbRoutes)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(264, 216)
        Me.ugb.TabIndex = 0
        Me.ugb.Text = "Nova poruka"
        '
        'lblSender
        '
        Me.lblSender.Location = New System.Drawing.Point(8, 20)
        Me.lblSender.Name = "lblSender"
        Me.lblSender.Size = New System.Drawing.Size(72, 16)
        Me.lblSender.TabIndex = 0
        Me.lblSender.Text = "Pošiljatelj"
        '
        'txtSender
        '
        Me.txtSender.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSender.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.txtSender.Location = New System.Drawing.Point(84, 18)
        Me.txtSender.Name = "txtSender"
        Me.txtSender.Size = New System.Drawing.Size(172, 21)
        Me.txtSender.TabIndex = 1
        '
        'lblText
        '
        Me.lblText.Location = New System.Drawing.Point(8, 46)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(120, 16)
        Me.lblText.TabIndex = 2
        Me.lblText.Text = "Tekst poruke"
        '
        'txtText
        '
        Me.txtText.AcceptsReturn = True
        Me.txtText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtText.ContextMenu = Me.cmText
        Me.txtText.Location = New System.Drawing.Point(8, 64)
        Me.txtText.MaxLength = 1080
        Me.txtText.Multiline = True
        Me.txtText.Name = "txtText"
        Me.txtText.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtText.Size = New System.Drawing.Size(248, 96)
        Me.txtText.TabIndex = 3
        '
        'lblLength
        '
        Me.lblLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLength.Location = New System.Drawing.Point(160, 164)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(96, 16)
        Me.lblLength.TabIndex = 4
        Me.lblLength.Text = "0 / 160"
        '
        'cbFlash
        '
        Me.cbFlash.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbFlash.Location = New System.Drawing.Point(8, 162)
        Me.cbFlash.Name = "cbFlash"
        Me.cbFlash.Size = New System.Drawing.Size(120, 20)
        Me.cbFlash.TabIndex = 5
        Me.cbFlash.Text = "Flash poruka"
        '
        'lblRoute
        '
        Me.lblRoute.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRoute.Location = New System.Drawing.Point(8, 190)
        Me.lblRoute.Name = "lblRoute"
        Me.lblRoute.Size = New System.Drawing.Size(72, 16)
        Me.lblRoute.TabIndex = 6
        Me.lblRoute.Text = "Ruta"
        Me.lblRoute.Visible = False
        '
        'cmbRoutes
        '
        Me.cmbRoutes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRoutes.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cmbRoutes.Location = New System.Drawing.Point(84, 188)
        Me.cmbRoutes.Name = "cmbRoutes"
        Me.cmbRoutes.Size = New System.Drawing.Size(172, 21)
        Me.cmbRoutes.TabIndex = 7
        Me.cmbRoutes.Visible = False
        '
        'ucSMSSend
        '
        Me.Controls.Add(Me.ugb)
        Me.Name = "ucSMSSend"
        Me.Size = New System.Drawing.Size(264, 216)
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        CType(Me.txtSender, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbRoutes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
