Partial Class frmAbout
    Inherits frmBaseForm

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not remoteServerProcess Is Nothing Then
                KillProcess()
            End If

            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ubOk As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblApp As System.Windows.Forms.Label
    Friend WithEvents lblProvider As System.Windows.Forms.Label
    Friend WithEvents lblAppName As System.Windows.Forms.Label
    Friend WithEvents lblAppCopyRight As System.Windows.Forms.Label
    Friend WithEvents upbLogo As Infragistics.Win.UltraWinEditors.UltraPictureBox
    Friend WithEvents lnkAffiliate As System.Windows.Forms.LinkLabel
    Friend WithEvents ubDebug As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ubRemote As Infragistics.Win.Misc.UltraButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
        Me.lblAppName = New System.Windows.Forms.Label
        Me.lblAppCopyRight = New System.Windows.Forms.Label
        Me.lnkAffiliate = New System.Windows.Forms.LinkLabel
        Me.ubOk = New Infragistics.Win.Misc.UltraButton
        Me.upbLogo = New Infragistics.Win.UltraWinEditors.UltraPictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblApp = New System.Windows.Forms.Label
        Me.lblProvider = New System.Windows.Forms.Label
        Me.ubDebug = New Infragistics.Win.Misc.UltraButton
        Me.ubRemote = New Infragistics.Win.Misc.UltraButton
        Me.SuspendLayout()
        '
        'lblAppName
        '
        Me.lblAppName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblAppName.Location = New System.Drawing.Point(192, 8)
        Me.lblAppName.Name = "lblAppName"
        Me.lblAppName.Size = New System.Drawing.Size(280, 120)
        Me.lblAppName.TabIndex = 2
        Me.lblAppName.Text = "xxx"
        '
        'lblAppCopyRight
        '
        Me.lblAppCopyRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblAppCopyRight.Location = New System.Drawing.Point(8, 136)
        Me.lblAppCopyRight.Name = "lblAppCopyRight"
        Me.lblAppCopyRight.Size = New System.Drawing.Size(456, 16)
        Me.lblAppCopyRight.TabIndex = 3
        Me.lblAppCopyRight.Text = "© 2006 Infobip d.o.o."
        '
        'lnkAffiliate
        '
        Me.lnkAffiliate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lnkAffiliate.Location = New System.Drawing.Point(8, 160)
        Me.lnkAffiliate.Name = "lnkAffiliate"
        Me.lnkAffiliate.Size = New System.Drawing.Size(160, 16)
        Me.lnkAffiliate.TabIndex = 4
        '
        'ubOk
        '
        Me.ubOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ubOk.Location = New System.Drawing.Point(400, 152)
        Me.ubOk.Name = "ubOk"
        Me.ubOk.Size = New System.Drawing.Size(64, 24)
        Me.ubOk.TabIndex = 5
        Me.ubOk.Text = "OK"
        '
        'upbLogo
        '
        Me.upbLogo.BorderShadowColor = System.Drawing.Color.Empty
        Me.upbLogo.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.upbLogo.Cursor = System.Windows.Forms.Cursors.Default
        Me.upbLogo.Location = New System.Drawing.Point(8, 0)
        Me.upbLogo.Name = "upbLogo"
        Me.upbLogo.Size = New System.Drawing.Size(168, 73)
        Me.upbLogo.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 24)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Application version"
        '
        'lblApp
        '
        Me.lblApp.Location = New System.Drawing.Point(120, 112)
        Me.lblApp.Name = "lblApp"
        Me.lblApp.Size = New System.Drawing.Size(56, 16)
        Me.lblApp.TabIndex = 10
        Me.lblApp.Text = "0"
        '
        'lblProvider
        '
        Me.lblProvider.AutoSize = True
        Me.lblProvider.Location = New System.Drawing.Point(8, 88)
        Me.lblProvider.Name = "lblProvider"
        Me.lblProvider.Size = New System.Drawing.Size(10, 16)
        Me.lblProvider.TabIndex = 12
        Me.lblProvider.Text = "0"
        '
        'ubDebug
        '
        Me.ubDebug.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ubDebug.Location = New System.Drawing.Point(312, 152)
        Me.ubDebug.Name = "ubDebug"
        Me.ubDebug.Size = New System.Drawing.Size(80, 24)
        Me.ubDebug.TabIndex = 6
        Me.ubDebug.Text = "Support"
        '
        'ubRemote
        '
        Me.ubRemote.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ubRemote.Location = New System.Drawing.Point(184, 152)
        Me.ubRemote.Name = "ubRemote"
        Me.ubRemote.Size = New System.Drawing.Size(120, 24)
        Me.ubRemote.TabIndex = 13
        Me.ubRemote.Text = "Remote access"
        '
        'frmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(474, 183)
        Me.ControlBox = False
        Me.Controls.Add(Me.ubRemote)
        Me.Controls.Add(Me.ubDebug)
        Me.Controls.Add(Me.lblProvider)
        Me.Controls.Add(Me.lblApp)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.upbLogo)
        Me.Controls.Add(Me.ubOk)
        Me.Controls.Add(Me.lnkAffiliate)
        Me.Controls.Add(Me.lblAppCopyRight)
        Me.Controls.Add(Me.lblAppName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAbout"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SMS messenger"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
