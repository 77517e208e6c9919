Partial Class GUIProgress
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pbar As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Friend WithEvents btnHide1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnCancel1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lblCaption As Infragistics.Win.Misc.UltraLabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(GUIProgress))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pbar = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Me.btnHide1 = New Infragistics.Win.Misc.UltraButton
        Me.btnCancel1 = New Infragistics.Win.Misc.UltraButton
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
        Me.lblCaption = New Infragistics.Win.Misc.UltraLabel
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbar
        '
        Me.pbar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.ForeColor = System.Drawing.Color.Black
        Me.pbar.Appearance = Appearance1
        Me.pbar.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.BackColor = System.Drawing.Color.Blue
        Me.pbar.FillAppearance = Appearance2
        Me.pbar.Location = New System.Drawing.Point(8, 32)
        Me.pbar.Name = "pbar"
        Me.pbar.Size = New System.Drawing.Size(344, 24)
        Me.pbar.TabIndex = 4
        Me.pbar.Text = "[Formatted]"
        '
        'btnHide1
        '
        Me.btnHide1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHide1.Location = New System.Drawing.Point(8, 64)
        Me.btnHide1.Name = "btnHide1"
        Me.btnHide1.TabIndex = 5
        Me.btnHide1.Text = "Sakrij"
        '
        'btnCancel1
        '
        Me.btnCancel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel1.Location = New System.Drawing.Point(280, 64)
        Me.btnCancel1.Name = "btnCancel1"
        Me.btnCancel1.TabIndex = 6
        Me.btnCancel1.Text = "Odustani"
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.lblCaption)
        Me.ugb.Controls.Add(Me.pbar)
        Me.ugb.Controls.Add(Me.btnHide1)
        Me.ugb.Controls.Add(Me.btnCancel1)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(360, 96)
        Me.ugb.TabIndex = 7
        '
        'lblCaption
        '
        Me.lblCaption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        appearance3.TextHAlignAsString = "Center"
        Me.lblCaption.Appearance = appearance3
        Me.lblCaption.Location = New System.Drawing.Point(8, 8)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(344, 16)
        Me.lblCaption.TabIndex = 7
        '
        'GUIProgress
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(360, 96)
        Me.Controls.Add(Me.ugb)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "GUIProgress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Komunikacija sa serverom"
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
