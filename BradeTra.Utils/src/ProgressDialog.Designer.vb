Partial Class ProgressDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'The Windows Form Designer requires the following procedure
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblProgressText1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pbProgress1 As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ProgressDialog))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
        Me.pbProgress1 = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Me.btnCancel1 = New Infragistics.Win.Misc.UltraButton
        Me.lblProgressText1 = New Infragistics.Win.Misc.UltraLabel
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        Me.SuspendLayout()
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.pbProgress1)
        Me.ugb.Controls.Add(Me.btnCancel1)
        Me.ugb.Controls.Add(Me.lblProgressText1)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(400, 114)
        Me.ugb.TabIndex = 3
        '
        'pbProgress1
        '
        Me.pbProgress1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbProgress1.Location = New System.Drawing.Point(16, 40)
        Me.pbProgress1.Name = "pbProgress1"
        Me.pbProgress1.Size = New System.Drawing.Size(368, 23)
        Me.pbProgress1.TabIndex = 1
        Me.pbProgress1.Text = "[Formatted]"
        '
        'btnCancel1
        '
        Me.btnCancel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btnCancel1.Location = New System.Drawing.Point(152, 80)
        Me.btnCancel1.Name = "btnCancel1"
        Me.btnCancel1.Size = New System.Drawing.Size(96, 24)
        Me.btnCancel1.TabIndex = 0
        Me.btnCancel1.Text = "Odustani"
        '
        'lblProgressText1
        '
        Me.lblProgressText1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance19.TextHAlignAsString = "Center"
        Me.lblProgressText1.Appearance = Appearance19
        Me.lblProgressText1.Location = New System.Drawing.Point(8, 16)
        Me.lblProgressText1.Name = "lblProgressText1"
        Me.lblProgressText1.Size = New System.Drawing.Size(384, 16)
        Me.lblProgressText1.TabIndex = 4
        '
        'ProgressDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(400, 114)
        Me.ControlBox = False
        Me.Controls.Add(Me.ugb)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProgressDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
