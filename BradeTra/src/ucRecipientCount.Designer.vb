Partial Class ucRecipientCount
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblRecipients As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents label1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents ulbTotal As Infragistics.Win.Misc.UltraGroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblRecipients = New Infragistics.Win.Misc.UltraLabel()
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox()
        Me.ulbTotal = New Infragistics.Win.Misc.UltraGroupBox()
        Me.label1 = New Infragistics.Win.Misc.UltraLabel()
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        CType(Me.ulbTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ulbTotal.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblRecipients
        '
        Me.lblRecipients.AutoSize = True
        Me.lblRecipients.Location = New System.Drawing.Point(152, 8)
        Me.lblRecipients.Name = "lblRecipients"
        Me.lblRecipients.Size = New System.Drawing.Size(10, 14)
        Me.lblRecipients.TabIndex = 3
        Me.lblRecipients.Text = "0"
        '
        'ugb
        '
        Me.ugb.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ugb.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.RoundedDocuments
        Me.ugb.Controls.Add(Me.ulbTotal)
        Me.ugb.Controls.Add(Me.lblRecipients)
        Me.ugb.Location = New System.Drawing.Point(8, 8)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(352, 56)
        Me.ugb.TabIndex = 4
        '
        'ulbTotal
        '
        Me.ulbTotal.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.RoundedDocuments
        Me.ulbTotal.Controls.Add(Me.label1)
        Me.ulbTotal.Location = New System.Drawing.Point(8, 4)
        Me.ulbTotal.Name = "ulbTotal"
        Me.ulbTotal.Size = New System.Drawing.Size(104, 22)
        Me.ulbTotal.StyleSetName = "title"
        Me.ulbTotal.TabIndex = 24
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(8, 4)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(108, 14)
        Me.label1.StyleSetName = "title"
        Me.label1.TabIndex = 15
        Me.label1.Text = "Ukupno primateljaaa"
        '
        'ucRecipientCount
        '
        Me.Controls.Add(Me.ugb)
        Me.Name = "ucRecipientCount"
        Me.Size = New System.Drawing.Size(368, 72)
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        CType(Me.ulbTotal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ulbTotal.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
