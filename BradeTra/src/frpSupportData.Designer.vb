Partial Class frpSupportData
    Inherits BradeTra.frmBaseForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ulSupportTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents utSupportExplanation As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents ubSendOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ubSendCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents uoSetMode As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents ucbSendDatabase As Infragistics.Win.UltraWinEditors.UltraCheckEditor

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frpSupportData))
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Me.ubSendOK = New Infragistics.Win.Misc.UltraButton
        Me.ulSupportTitle = New Infragistics.Win.Misc.UltraLabel
        Me.utSupportExplanation = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.ubSendCancel = New Infragistics.Win.Misc.UltraButton
        Me.uoSetMode = New Infragistics.Win.UltraWinEditors.UltraOptionSet
        Me.ucbSendDatabase = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        CType(Me.utSupportExplanation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uoSetMode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ubSendOK
        '
        Me.ubSendOK.Location = New System.Drawing.Point(216, 160)
        Me.ubSendOK.Name = "ubSendOK"
        Me.ubSendOK.Size = New System.Drawing.Size(64, 24)
        Me.ubSendOK.TabIndex = 3
        Me.ubSendOK.Text = "Šalji"
        '
        'ulSupportTitle
        '
        Me.ulSupportTitle.Location = New System.Drawing.Point(8, 8)
        Me.ulSupportTitle.Name = "ulSupportTitle"
        Me.ulSupportTitle.Size = New System.Drawing.Size(192, 16)
        Me.ulSupportTitle.TabIndex = 1
        Me.ulSupportTitle.Text = "Kratki opis problema:"
        '
        'utSupportExplanation
        '
        Me.utSupportExplanation.AcceptsReturn = True
        Me.utSupportExplanation.Location = New System.Drawing.Point(8, 26)
        Me.utSupportExplanation.Multiline = True
        Me.utSupportExplanation.Name = "utSupportExplanation"
        Me.utSupportExplanation.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.utSupportExplanation.Size = New System.Drawing.Size(344, 100)
        Me.utSupportExplanation.TabIndex = 1
        '
        'ubSendCancel
        '
        Me.ubSendCancel.Location = New System.Drawing.Point(288, 160)
        Me.ubSendCancel.Name = "ubSendCancel"
        Me.ubSendCancel.Size = New System.Drawing.Size(64, 24)
        Me.ubSendCancel.TabIndex = 4
        Me.ubSendCancel.Text = "Odustani"
        '
        'uoSetMode
        '
        Me.uoSetMode.CheckedIndex = 0
        ValueListItem1.DataValue = "Default Item"
        ValueListItem1.DisplayText = "Automatic"
        ValueListItem2.DataValue = "ValueListItem1"
        ValueListItem2.DisplayText = "Manual"
        Me.uoSetMode.Items.Add(ValueListItem1)
        Me.uoSetMode.Items.Add(ValueListItem2)
        Me.uoSetMode.Location = New System.Drawing.Point(8, 133)
        Me.uoSetMode.Name = "uoSetMode"
        Me.uoSetMode.Size = New System.Drawing.Size(168, 34)
        Me.uoSetMode.TabIndex = 2
        Me.uoSetMode.Text = "Automatic"
        '
        'ucbSendDatabase
        '
        Me.ucbSendDatabase.Location = New System.Drawing.Point(192, 136)
        Me.ucbSendDatabase.Name = "ucbSendDatabase"
        Me.ucbSendDatabase.Size = New System.Drawing.Size(160, 20)
        Me.ucbSendDatabase.TabIndex = 5
        Me.ucbSendDatabase.Text = "Send Database"
        '
        'frpSupportData
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(362, 192)
        Me.ControlBox = False
        Me.Controls.Add(Me.ucbSendDatabase)
        Me.Controls.Add(Me.uoSetMode)
        Me.Controls.Add(Me.ubSendCancel)
        Me.Controls.Add(Me.utSupportExplanation)
        Me.Controls.Add(Me.ulSupportTitle)
        Me.Controls.Add(Me.ubSendOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frpSupportData"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "InfoBip Messenger Support Data"
        CType(Me.utSupportExplanation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uoSetMode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
