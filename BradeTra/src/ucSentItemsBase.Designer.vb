Partial Class ucSentItemsBase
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

    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents lblCount As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkAdvanced As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.lblCount = New Infragistics.Win.Misc.UltraLabel
        Me.chkAdvanced = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.lblCount)
        Me.pnlBottom.Controls.Add(Me.chkAdvanced)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 416)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(600, 24)
        Me.pnlBottom.TabIndex = 0
        '
        'lblCount
        '
        Me.lblCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCount.Location = New System.Drawing.Point(440, 4)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(152, 16)
        Me.lblCount.TabIndex = 1
        Me.lblCount.Text = "0 / 0"
        '
        'chkAdvanced
        '
        Me.chkAdvanced.Location = New System.Drawing.Point(8, 2)
        Me.chkAdvanced.Name = "chkAdvanced"
        Me.chkAdvanced.Size = New System.Drawing.Size(200, 20)
        Me.chkAdvanced.TabIndex = 0
        Me.chkAdvanced.Text = "Napredni prikaz arhive"
        '
        'ucSentItemsBase
        '
        Me.Controls.Add(Me.pnlBottom)
        Me.Name = "ucSentItemsBase"
        Me.Size = New System.Drawing.Size(600, 440)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
