Partial Class frmRemoteConn
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents ulAdrName As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ulPort As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents utbSupport As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents utbSupportPort As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents ubOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ubCancel As Infragistics.Win.Misc.UltraButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.ulAdrName = New Infragistics.Win.Misc.UltraLabel
        Me.ulPort = New Infragistics.Win.Misc.UltraLabel
        Me.utbSupport = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.utbSupportPort = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.ubOK = New Infragistics.Win.Misc.UltraButton
        Me.ubCancel = New Infragistics.Win.Misc.UltraButton
        CType(Me.utbSupport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.utbSupportPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ulAdrName
        '
        appearance6.TextHAlignAsString = "Right"
        Me.ulAdrName.Appearance = appearance6
        Me.ulAdrName.Location = New System.Drawing.Point(16, 8)
        Me.ulAdrName.Name = "ulAdrName"
        Me.ulAdrName.Size = New System.Drawing.Size(56, 24)
        Me.ulAdrName.TabIndex = 0
        Me.ulAdrName.Text = "Address:"
        '
        'ulPort
        '
        appearance7.TextHAlignAsString = "Right"
        Me.ulPort.Appearance = appearance7
        Me.ulPort.Location = New System.Drawing.Point(16, 40)
        Me.ulPort.Name = "ulPort"
        Me.ulPort.Size = New System.Drawing.Size(56, 24)
        Me.ulPort.TabIndex = 1
        Me.ulPort.Text = "Port:"
        '
        'utbSupport
        '
        Me.utbSupport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.utbSupport.Location = New System.Drawing.Point(88, 8)
        Me.utbSupport.Name = "utbSupport"
        Me.utbSupport.Size = New System.Drawing.Size(224, 23)
        Me.utbSupport.TabIndex = 2
        Me.utbSupport.Text = "support.example"
        '
        'utbSupportPort
        '
        Me.utbSupportPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.utbSupportPort.Location = New System.Drawing.Point(88, 40)
        Me.utbSupportPort.MaxLength = 4
        Me.utbSupportPort.Name = "utbSupportPort"
        Me.utbSupportPort.Size = New System.Drawing.Size(43, 23)
        Me.utbSupportPort.TabIndex = 3
        Me.utbSupportPort.Text = "5900"
        '
        'ubOK
        '
        Me.ubOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ubOK.Location = New System.Drawing.Point(144, 40)
        Me.ubOK.Name = "ubOK"
        Me.ubOK.Size = New System.Drawing.Size(80, 24)
        Me.ubOK.TabIndex = 4
        Me.ubOK.Text = "OK"
        '
        'ubCancel
        '
        Me.ubCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ubCancel.Location = New System.Drawing.Point(232, 40)
        Me.ubCancel.Name = "ubCancel"
        Me.ubCancel.Size = New System.Drawing.Size(80, 24)
        Me.ubCancel.TabIndex = 5
        Me.ubCancel.Text = "Cancel"
        '
        'frmRemoteConn
        '
        ' The title comes before the size: Mono would take the caption's height from the client area of a
        ' form without a control box that was sized while it had no title.
        Me.Text = "Remote Server"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(322, 72)
        Me.ControlBox = False
        Me.Controls.Add(Me.ubCancel)
        Me.Controls.Add(Me.ubOK)
        Me.Controls.Add(Me.utbSupportPort)
        Me.Controls.Add(Me.utbSupport)
        Me.Controls.Add(Me.ulPort)
        Me.Controls.Add(Me.ulAdrName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmRemoteConn"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.utbSupport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.utbSupportPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
