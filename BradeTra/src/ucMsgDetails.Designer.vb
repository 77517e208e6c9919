Partial Class ucMsgDetails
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

    Friend WithEvents lblSender As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSender As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblRecipient As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtRecipient As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblStatus As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtStatus As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblPrice As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtPrice As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblText As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblSender = New Infragistics.Win.Misc.UltraLabel
        Me.txtSender = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblRecipient = New Infragistics.Win.Misc.UltraLabel
        Me.txtRecipient = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblStatus = New Infragistics.Win.Misc.UltraLabel
        Me.txtStatus = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblPrice = New Infragistics.Win.Misc.UltraLabel
        Me.txtPrice = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblText = New Infragistics.Win.Misc.UltraLabel
        Me.txtText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.SuspendLayout()
        '
        'lblSender
        '
        Me.lblSender.Location = New System.Drawing.Point(8, 23)
        Me.lblSender.Name = "lblSender"
        Me.lblSender.Size = New System.Drawing.Size(72, 16)
        Me.lblSender.TabIndex = 0
        Me.lblSender.Text = "Pošiljatelj"
        '
        'txtSender
        '
        Me.txtSender.Location = New System.Drawing.Point(84, 20)
        Me.txtSender.Name = "txtSender"
        Me.txtSender.ReadOnly = True
        Me.txtSender.Size = New System.Drawing.Size(140, 21)
        Me.txtSender.TabIndex = 1
        '
        'lblRecipient
        '
        Me.lblRecipient.Location = New System.Drawing.Point(8, 55)
        Me.lblRecipient.Name = "lblRecipient"
        Me.lblRecipient.Size = New System.Drawing.Size(72, 16)
        Me.lblRecipient.TabIndex = 2
        Me.lblRecipient.Text = "Primatelj"
        '
        'txtRecipient
        '
        Me.txtRecipient.Location = New System.Drawing.Point(84, 52)
        Me.txtRecipient.Name = "txtRecipient"
        Me.txtRecipient.ReadOnly = True
        Me.txtRecipient.Size = New System.Drawing.Size(140, 21)
        Me.txtRecipient.TabIndex = 3
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(8, 87)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(72, 16)
        Me.lblStatus.TabIndex = 4
        Me.lblStatus.Text = "Status"
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(84, 84)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(140, 21)
        Me.txtStatus.TabIndex = 5
        '
        'lblPrice
        '
        Me.lblPrice.Location = New System.Drawing.Point(8, 119)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(72, 16)
        Me.lblPrice.TabIndex = 6
        Me.lblPrice.Text = "Cijena"
        '
        'txtPrice
        '
        Me.txtPrice.Location = New System.Drawing.Point(84, 116)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.ReadOnly = True
        Me.txtPrice.Size = New System.Drawing.Size(140, 21)
        Me.txtPrice.TabIndex = 7
        '
        'lblText
        '
        Me.lblText.Location = New System.Drawing.Point(8, 151)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(72, 16)
        Me.lblText.TabIndex = 8
        Me.lblText.Text = "Tekst poruke"
        '
        'txtText
        '
        Me.txtText.Location = New System.Drawing.Point(84, 148)
        Me.txtText.Multiline = True
        Me.txtText.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtText.Name = "txtText"
        Me.txtText.ReadOnly = True
        Me.txtText.Size = New System.Drawing.Size(140, 96)
        Me.txtText.TabIndex = 9
        '
        'ucMsgDetails
        '
        Me.Controls.Add(Me.lblSender)
        Me.Controls.Add(Me.txtSender)
        Me.Controls.Add(Me.lblRecipient)
        Me.Controls.Add(Me.txtRecipient)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.lblPrice)
        Me.Controls.Add(Me.txtPrice)
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.txtText)
        Me.Name = "ucMsgDetails"
        Me.Size = New System.Drawing.Size(232, 256)
        Me.ResumeLayout(False)

    End Sub

End Class
