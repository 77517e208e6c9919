Partial Class ucImportNavigation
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
    Friend WithEvents btncancel1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnNext1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnBack1 As Infragistics.Win.Misc.UltraButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btncancel1 = New Infragistics.Win.Misc.UltraButton
        Me.btnNext1 = New Infragistics.Win.Misc.UltraButton
        Me.btnBack1 = New Infragistics.Win.Misc.UltraButton
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        Me.SuspendLayout()
        '
        'btncancel1
        '
        Me.btncancel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btncancel1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btncancel1.Location = New System.Drawing.Point(264, 8)
        Me.btncancel1.Name = "btncancel1"
        Me.btncancel1.Size = New System.Drawing.Size(75, 24)
        Me.btncancel1.TabIndex = 19
        Me.btncancel1.Text = "Odustani"
        Me.btncancel1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'btnNext1
        '
        Me.btnNext1.Location = New System.Drawing.Point(96, 8)
        Me.btnNext1.Name = "btnNext1"
        Me.btnNext1.Size = New System.Drawing.Size(75, 24)
        Me.btnNext1.TabIndex = 18
        Me.btnNext1.Text = "Naprijed"
        Me.btnNext1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'btnBack1
        '
        Me.btnBack1.Location = New System.Drawing.Point(16, 8)
        Me.btnBack1.Name = "btnBack1"
        Me.btnBack1.Size = New System.Drawing.Size(75, 24)
        Me.btnBack1.TabIndex = 17
        Me.btnBack1.Text = "Natrag"
        Me.btnBack1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.btnNext1)
        Me.ugb.Controls.Add(Me.btnBack1)
        Me.ugb.Controls.Add(Me.btncancel1)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(352, 40)
        Me.ugb.TabIndex = 20
        '
        'ucImportNavigation
        '
        Me.Controls.Add(Me.ugb)
        Me.Name = "ucImportNavigation"
        Me.Size = New System.Drawing.Size(352, 40)
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox
End Class
