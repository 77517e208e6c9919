Partial Class frmPreview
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents UcPreview1 As BradeTra.ucPreview
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPreview))
        Me.UcPreview1 = New BradeTra.ucPreview
        Me.SuspendLayout()
        '
        'UcPreview1
        '
        Me.UcPreview1.BackColor = System.Drawing.Color.FromArgb(CType(214, Byte), CType(214, Byte), CType(214, Byte))
        Me.UcPreview1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcPreview1.Location = New System.Drawing.Point(0, 0)
        Me.UcPreview1.Name = "UcPreview1"
        Me.UcPreview1.Size = New System.Drawing.Size(376, 309)
        Me.UcPreview1.TabIndex = 0
        '
        'frmPreview
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(376, 309)
        Me.Controls.Add(Me.UcPreview1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(250, 150)
        Me.Name = "frmPreview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pregled formiranih poruka"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
