Namespace ImportData
Partial Class ucGroupInsert
    Inherits BradeTra.ImportData.ucImportWizardControl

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

    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnCreateGroup1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.btnCreateGroup1 = New Infragistics.Win.Misc.UltraButton
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.CheckedListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CheckedListBox1.Location = New System.Drawing.Point(116, 24)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(280, 349)
        Me.CheckedListBox1.TabIndex = 15
        '
        'btnCreateGroup1
        '
        Me.btnCreateGroup1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCreateGroup1.Location = New System.Drawing.Point(200, 384)
        Me.btnCreateGroup1.Name = "btnCreateGroup1"
        Me.btnCreateGroup1.Size = New System.Drawing.Size(112, 32)
        Me.btnCreateGroup1.TabIndex = 17
        Me.btnCreateGroup1.Text = "Nova grupa"
        Me.btnCreateGroup1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.btnCreateGroup1)
        Me.ugb.Controls.Add(Me.CheckedListBox1)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(520, 424)
        Me.ugb.TabIndex = 19
        Me.ugb.Text = "Dodajte importirane kontakte u grupu / grupe"
        '
        'ucGroupInsert
        '
        Me.Controls.Add(Me.ugb)
        Me.Name = "ucGroupInsert"
        Me.Size = New System.Drawing.Size(520, 424)
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
