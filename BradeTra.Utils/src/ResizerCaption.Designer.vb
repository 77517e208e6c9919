Partial Class ResizerCaption
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose( ByVal disposing As Boolean )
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
    Friend WithEvents btnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblCaption As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnRestore As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnMinimize As Infragistics.Win.Misc.UltraButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
      Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ResizerCaption))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.btnClose = New Infragistics.Win.Misc.UltraButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnRestore = New Infragistics.Win.Misc.UltraButton
        Me.btnMinimize = New Infragistics.Win.Misc.UltraButton
        Me.lblCaption = New Infragistics.Win.Misc.UltraLabel
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Appearance4.Image = 3
        Me.btnClose.Appearance = Appearance4
        Me.btnClose.Font = New System.Drawing.Font("Marlett", 8.0!)
        Me.btnClose.ImageList = Me.ImageList1
        Me.btnClose.Location = New System.Drawing.Point(216, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.ShowFocusRect = False
        Me.btnClose.ShowOutline = False
        Me.btnClose.Size = New System.Drawing.Size(16, 16)
        Me.btnClose.StyleSetName = "SizeButtons"
        Me.btnClose.TabIndex = 0
        Me.btnClose.TabStop = False
        Me.btnClose.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnRestore
        '
        Me.btnRestore.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Appearance1.Image = 1
        Me.btnRestore.Appearance = Appearance1
        Me.btnRestore.Font = New System.Drawing.Font("Marlett", 8.0!)
        Me.btnRestore.ImageList = Me.ImageList1
        Me.btnRestore.Location = New System.Drawing.Point(200, 0)
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.ShowFocusRect = False
        Me.btnRestore.ShowOutline = False
        Me.btnRestore.Size = New System.Drawing.Size(16, 16)
        Me.btnRestore.StyleSetName = "SizeButtons"
        Me.btnRestore.TabIndex = 1
        Me.btnRestore.TabStop = False
        Me.btnRestore.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'btnMinimize
        '
        Me.btnMinimize.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Appearance2.Image = 0
        Me.btnMinimize.Appearance = Appearance2
        Me.btnMinimize.Font = New System.Drawing.Font("Marlett", 8.0!)
        Me.btnMinimize.ImageList = Me.ImageList1
        Me.btnMinimize.Location = New System.Drawing.Point(184, 0)
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.ShowFocusRect = False
        Me.btnMinimize.ShowOutline = False
        Me.btnMinimize.Size = New System.Drawing.Size(16, 16)
        Me.btnMinimize.StyleSetName = "SizeButtons"
        Me.btnMinimize.TabIndex = 2
        Me.btnMinimize.TabStop = False
        Me.btnMinimize.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'lblCaption
        '
        Me.lblCaption.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCaption.Location = New System.Drawing.Point(8, 0)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(176, 14)
        Me.lblCaption.StyleSetName = "caption"
        Me.lblCaption.TabIndex = 3
        Me.lblCaption.Text = "UltraLabel1"
        '
        'ResizerCaption
        '
        Me.Controls.Add(Me.lblCaption)
        Me.Controls.Add(Me.btnMinimize)
        Me.Controls.Add(Me.btnRestore)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "ResizerCaption"
        Me.Size = New System.Drawing.Size(232, 16)
        Me.ResumeLayout(False)

    End Sub

End Class
