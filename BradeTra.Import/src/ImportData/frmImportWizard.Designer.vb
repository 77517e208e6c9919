Namespace ImportData

Partial Class frmImportWizard
    Inherits frmBaseForm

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

    Friend WithEvents UcImportNavigation1 As ucImportNavigation
    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lblStep As Infragistics.Win.Misc.UltraLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.UcImportNavigation1 = New ucImportNavigation()
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox()
        Me.lblStep = New Infragistics.Win.Misc.UltraLabel()
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        Me.SuspendLayout()
        '
        'UcImportNavigation1
        '
        Me.UcImportNavigation1.Location = New System.Drawing.Point(104, 312)
        Me.UcImportNavigation1.Name = "UcImportNavigation1"
        Me.UcImportNavigation1.Size = New System.Drawing.Size(384, 40)
        Me.UcImportNavigation1.TabIndex = 17
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.lblStep)
        Me.ugb.Controls.Add(Me.UcImportNavigation1)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(562, 367)
        Me.ugb.TabIndex = 18
        '
        'lblStep
        '
        Me.lblStep.Location = New System.Drawing.Point(448, 8)
        Me.lblStep.Name = "lblStep"
        Me.lblStep.TabIndex = 0
        Me.lblStep.Text = "Korak 1 od 5"
        '
        'frmImportWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(562, 367)
        Me.Controls.Add(Me.ugb)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Importiranje kontakata"
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

End Namespace
