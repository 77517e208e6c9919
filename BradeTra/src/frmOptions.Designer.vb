Partial Class frmOptions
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
    Friend WithEvents btnRollback As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnCommit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UcOptions1 As BradeTra.ucOptions
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOptions))
        Me.btnRollback = New Infragistics.Win.Misc.UltraButton
        Me.btnCommit = New Infragistics.Win.Misc.UltraButton
        Me.UcOptions1 = New BradeTra.ucOptions
        Me.SuspendLayout()
        '
        'btnRollback
        '
        Me.btnRollback.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.btnRollback.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnRollback.Location = New System.Drawing.Point(232, 408)
        Me.btnRollback.Name = "btnRollback"
        Me.btnRollback.Size = New System.Drawing.Size(75, 24)
        Me.btnRollback.TabIndex = 34
        Me.btnRollback.Text = "Odustani"
        Me.btnRollback.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        '
        'btnCommit
        '
        Me.btnCommit.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        ' No DialogResult of its own: the Click handler sets OK once ValidateData passed, so an
        ' invalid entry keeps the dialog open.
        Me.btnCommit.Location = New System.Drawing.Point(152, 408)
        Me.btnCommit.Name = "btnCommit"
        Me.btnCommit.Size = New System.Drawing.Size(75, 24)
        Me.btnCommit.TabIndex = 33
        Me.btnCommit.Text = "Potvrdi"
        Me.btnCommit.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        '
        'UcOptions1
        '
        Me.UcOptions1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UcOptions1.BackColor = System.Drawing.Color.FromArgb(CType(214, Byte), CType(214, Byte), CType(214, Byte))
        Me.UcOptions1.Location = New System.Drawing.Point(0, 0)
        Me.UcOptions1.Name = "UcOptions1"
        Me.UcOptions1.Size = New System.Drawing.Size(314, 400)
        Me.UcOptions1.TabIndex = 35
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnCommit
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnRollback
        Me.ClientSize = New System.Drawing.Size(314, 439)
        Me.Controls.Add(Me.UcOptions1)
        Me.Controls.Add(Me.btnRollback)
        Me.Controls.Add(Me.btnCommit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Opcije"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
