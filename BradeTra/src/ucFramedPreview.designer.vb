Partial Class ucFramedPreview
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grb As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UcPreview1 As BradeTra.ucPreview

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grb = New Infragistics.Win.Misc.UltraGroupBox
        Me.UcPreview1 = New BradeTra.ucPreview
        CType(Me.grb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grb.SuspendLayout()
        Me.SuspendLayout()
        '
        'grb
        '
        Me.grb.Controls.Add(Me.UcPreview1)
        Me.grb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grb.Location = New System.Drawing.Point(0, 0)
        Me.grb.Name = "grb"
        Me.grb.Size = New System.Drawing.Size(304, 312)
        Me.grb.SupportThemes = False
        Me.grb.TabIndex = 0
        Me.grb.Text = "Pregled pripremljenih poruka"
        Me.grb.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.VisualStudio2005
        '
        'UcPreview1
        '
        Me.UcPreview1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcPreview1.Location = New System.Drawing.Point(2, 18)
        Me.UcPreview1.Name = "UcPreview1"
        Me.UcPreview1.Size = New System.Drawing.Size(300, 292)
        Me.UcPreview1.TabIndex = 0
        '
        'ucFramedPreview
        '
        Me.Controls.Add(Me.grb)
        Me.Name = "ucFramedPreview"
        Me.Size = New System.Drawing.Size(304, 312)
        CType(Me.grb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grb.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
