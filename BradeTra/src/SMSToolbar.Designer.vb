Partial Class SMSToolbar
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

    Friend WithEvents btnSend As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnPreview As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnCancel As Infragistics.Win.Misc.UltraButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnSend = New Infragistics.Win.Misc.UltraButton
        Me.btnPreview = New Infragistics.Win.Misc.UltraButton
        Me.btnCancel = New Infragistics.Win.Misc.UltraButton
        Me.SuspendLayout()
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(8, 10)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(80, 26)
        Me.btnSend.TabIndex = 0
        Me.btnSend.Text = "Pošalji"
        Me.btnSend.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(92, 10)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(80, 26)
        Me.btnPreview.TabIndex = 1
        Me.btnPreview.Text = "Pregled"
        Me.btnPreview.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(176, 10)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 26)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Odustani"
        Me.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.True
        '
        'SMSToolbar
        '
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "SMSToolbar"
        Me.Size = New System.Drawing.Size(264, 47)
        Me.ResumeLayout(False)

    End Sub

End Class
