Partial Class ucComplexRecipients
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
    Friend WithEvents ugRecipients As Infragistics.Win.UltraWinGrid.UltraGrid
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
        Me.ugRecipients = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        CType(Me.ugRecipients, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.ugRecipients)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(264, 263)
        Me.ugb.TabIndex = 0
        Me.ugb.Text = "Vanjski primatelji"
        '
        'ugRecipients
        '
        Me.ugRecipients.AllowDrop = True
        Me.ugRecipients.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Me.ugRecipients.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugRecipients.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
        Me.ugRecipients.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.ugRecipients.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ugRecipients.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.ugRecipients.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
        Me.ugRecipients.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugRecipients.Location = New System.Drawing.Point(3, 16)
        Me.ugRecipients.Name = "ugRecipients"
        Me.ugRecipients.Size = New System.Drawing.Size(258, 244)
        Me.ugRecipients.TabIndex = 0
        '
        'ucComplexRecipients
        '
        Me.AllowDrop = True
        Me.Controls.Add(Me.ugb)
        Me.Name = "ucComplexRecipients"
        Me.Size = New System.Drawing.Size(264, 263)
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        CType(Me.ugRecipients, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
