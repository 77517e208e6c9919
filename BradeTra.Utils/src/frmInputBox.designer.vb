Partial Class frmInputBox
    Inherits frmBaseForm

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

    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents btn1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txt As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents btn2 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ResizerCaption1 As ResizerCaption
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox()
        Me.ResizerCaption1 = New ResizerCaption()
        Me.txt = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.btn2 = New Infragistics.Win.Misc.UltraButton()
        Me.btn1 = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        CType(Me.txt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.ResizerCaption1)
        Me.ugb.Controls.Add(Me.txt)
        Me.ugb.Controls.Add(Me.btn2)
        Me.ugb.Controls.Add(Me.btn1)
        Me.ugb.Controls.Add(Me.UltraLabel1)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(362, 120)
        Me.ugb.StyleSetName = "msgbox"
        Me.ugb.TabIndex = 0
        '
        'ResizerCaption1
        '
        Me.ResizerCaption1.ApplcNonRectRegion = False
        Me.ResizerCaption1.Caption = " "
        Me.ResizerCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ResizerCaption1.Location = New System.Drawing.Point(3, 0)
        Me.ResizerCaption1.Name = "ResizerCaption1"
        Me.ResizerCaption1.ShowButtons = False
        Me.ResizerCaption1.Size = New System.Drawing.Size(356, 16)
        Me.ResizerCaption1.TabIndex = 4
        '
        'txt
        '
        Me.txt.Location = New System.Drawing.Point(8, 56)
        Me.txt.Name = "txt"
        Me.txt.Size = New System.Drawing.Size(344, 21)
        Me.txt.StyleSetName = "msgbox"
        Me.txt.TabIndex = 0
        '
        'btn2
        '
        Me.btn2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn2.Location = New System.Drawing.Point(272, 88)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(80, 24)
        Me.btn2.StyleSetName = "msgbox"
        Me.btn2.TabIndex = 2
        Me.btn2.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'btn1
        '
        Me.btn1.Location = New System.Drawing.Point(184, 88)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(80, 24)
        Me.btn1.StyleSetName = "msgbox"
        Me.btn1.TabIndex = 1
        Me.btn1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance.TextHAlignAsString = "Left"
        Appearance.TextVAlignAsString = "Middle"
        Me.UltraLabel1.Appearance = Appearance
        Me.UltraLabel1.Location = New System.Drawing.Point(16, 24)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(328, 24)
        Me.UltraLabel1.StyleSetName = "msgbox"
        Me.UltraLabel1.TabIndex = 0
        '
        'frmInputBox
        '
        Me.AcceptButton = Me.btn1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn2
        Me.ClientSize = New System.Drawing.Size(362, 120)
        Me.Controls.Add(Me.ugb)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInputBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Infobip Messenger"
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        CType(Me.txt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
