Namespace ImportData
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSelectWorksheet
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
    Friend WithEvents btnBrowse1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents lblWorksheet As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dgWorkSheet As Infragistics.Win.UltraWinGrid.UltraGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("", -1)
        Me.btnBrowse1 = New Infragistics.Win.Misc.UltraButton
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox
        Me.lblWorksheet = New Infragistics.Win.Misc.UltraLabel
        Me.dgWorkSheet = New Infragistics.Win.UltraWinGrid.UltraGrid
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        CType(Me.dgWorkSheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnBrowse1
        '
        Me.btnBrowse1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnBrowse1.Location = New System.Drawing.Point(264, 240)
        Me.btnBrowse1.Name = "btnBrowse1"
        Me.btnBrowse1.Size = New System.Drawing.Size(88, 24)
        Me.btnBrowse1.TabIndex = 15
        Me.btnBrowse1.Text = "Pregled"
        Me.btnBrowse1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.dgWorkSheet)
        Me.ugb.Controls.Add(Me.btnBrowse1)
        Me.ugb.Controls.Add(Me.lblWorksheet)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(616, 272)
        Me.ugb.TabIndex = 16
        '
        'lblWorksheet
        '
        Me.lblWorksheet.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblWorksheet.AutoSize = True
        Me.lblWorksheet.Location = New System.Drawing.Point(176, 16)
        Me.lblWorksheet.Name = "lblWorksheet"
        Me.lblWorksheet.Size = New System.Drawing.Size(90, 14)
        Me.lblWorksheet.TabIndex = 18
        Me.lblWorksheet.Text = "Odaberi radni list"
        '
        'dgWorkSheet
        '
        Me.dgWorkSheet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.dgWorkSheet.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        UltraGridBand1.ColHeadersVisible = False
        Me.dgWorkSheet.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.dgWorkSheet.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgWorkSheet.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.dgWorkSheet.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgWorkSheet.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgWorkSheet.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.dgWorkSheet.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.dgWorkSheet.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.dgWorkSheet.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        Me.dgWorkSheet.Location = New System.Drawing.Point(176, 32)
        Me.dgWorkSheet.Name = "dgWorkSheet"
        Me.dgWorkSheet.Size = New System.Drawing.Size(280, 200)
        Me.dgWorkSheet.TabIndex = 25
        Me.dgWorkSheet.Text = "UltraGrid1"
        '
        'ucSelectWorksheet
        '
        Me.Controls.Add(Me.ugb)
        Me.Name = "ucSelectWorksheet"
        Me.Size = New System.Drawing.Size(616, 272)
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        CType(Me.dgWorkSheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
