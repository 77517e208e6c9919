Namespace ImportData
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSelectFile
    Inherits BradeTra.ImportData.ucImportWizardControl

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
    Friend WithEvents dlgOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnBrowse1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtFile1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblFile As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.btnBrowse1 = New Infragistics.Win.Misc.UltraButton
        Me.txtFile1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblFile = New Infragistics.Win.Misc.UltraLabel
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
        CType(Me.txtFile1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnBrowse1
        '
        Me.btnBrowse1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnBrowse1.Location = New System.Drawing.Point(152, 96)
        Me.btnBrowse1.Name = "btnBrowse1"
        Me.btnBrowse1.TabIndex = 15
        Me.btnBrowse1.Text = "Odaberi"
        Me.btnBrowse1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'txtFile1
        '
        Me.txtFile1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtFile1.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.txtFile1.Location = New System.Drawing.Point(48, 56)
        Me.txtFile1.Name = "txtFile1"
        Me.txtFile1.Size = New System.Drawing.Size(280, 19)
        Me.txtFile1.TabIndex = 16
        Me.txtFile1.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'lblFile
        '
        Me.lblFile.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblFile.AutoSize = True
        Me.lblFile.Location = New System.Drawing.Point(48, 32)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(104, 14)
        Me.lblFile.TabIndex = 17
        Me.lblFile.Text = "Odaberite datoteku:"
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.txtFile1)
        Me.ugb.Controls.Add(Me.lblFile)
        Me.ugb.Controls.Add(Me.btnBrowse1)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(360, 144)
        Me.ugb.TabIndex = 18
        '
        'ucSelectFile
        '
        Me.Controls.Add(Me.ugb)
        Me.Name = "ucSelectFile"
        Me.Size = New System.Drawing.Size(360, 144)
        CType(Me.txtFile1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
