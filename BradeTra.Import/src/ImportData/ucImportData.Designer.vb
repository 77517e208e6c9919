Namespace ImportData
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucImportData
    Inherits UI.ucBaseControl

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

    Friend WithEvents ExcelImportControl As BradeTra.ImportData.ucExcelImport
    Friend WithEvents directGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ugbGsmColumn As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents cbGsm As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents utMan As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _ucBaseControl_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ucBaseControl_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ucBaseControl_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ucBaseControl_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents lblTitle As Infragistics.Win.Misc.UltraLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("popup")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("addToRecipients")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("addAllToRecipients")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("addToRecipients")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("addAllToRecipients")
        Me.ExcelImportControl = New BradeTra.ImportData.ucExcelImport
        Me.directGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.ugbGsmColumn = New Infragistics.Win.Misc.UltraGroupBox
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel
        Me.cbGsm = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.utMan = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._ucBaseControl_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ucBaseControl_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ucBaseControl_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ucBaseControl_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        CType(Me.directGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugbGsmColumn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugbGsmColumn.SuspendLayout()
        CType(Me.cbGsm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.utMan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ExcelImportControl
        '
        Me.ExcelImportControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExcelImportControl.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.ExcelImportControl.Location = New System.Drawing.Point(0, 0)
        Me.ExcelImportControl.Name = "ExcelImportControl"
        Me.ExcelImportControl.Size = New System.Drawing.Size(448, 312)
        Me.ExcelImportControl.TabIndex = 0
        '
        'directGrid
        '
        Me.directGrid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.utMan.SetContextMenuUltra(Me.directGrid, "popup")
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.directGrid.DisplayLayout.Appearance = Appearance3
        Me.directGrid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.directGrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance4.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance4.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.BorderColor = System.Drawing.SystemColors.Window
        Me.directGrid.DisplayLayout.GroupByBox.Appearance = Appearance4
        Appearance8.ForeColor = System.Drawing.SystemColors.GrayText
        Me.directGrid.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance8
        Me.directGrid.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.directGrid.DisplayLayout.GroupByBox.Hidden = True
        Appearance1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance1.BackColor2 = System.Drawing.SystemColors.Control
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.directGrid.DisplayLayout.GroupByBox.PromptAppearance = Appearance1
        Me.directGrid.DisplayLayout.MaxColScrollRegions = 1
        Me.directGrid.DisplayLayout.MaxRowScrollRegions = 1
        Me.directGrid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.directGrid.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.directGrid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.directGrid.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[True]
        Me.directGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.directGrid.DisplayLayout.Override.CellAppearance = Appearance2
        Me.directGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.directGrid.DisplayLayout.Override.CellPadding = 0
        Appearance7.TextHAlignAsString = "Left"
        Me.directGrid.DisplayLayout.Override.HeaderAppearance = Appearance7
        Me.directGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.directGrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.directGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.directGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.directGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
        Me.directGrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.directGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.directGrid.Location = New System.Drawing.Point(0, 392)
        Me.directGrid.Name = "directGrid"
        Me.directGrid.Size = New System.Drawing.Size(448, 184)
        Me.directGrid.StyleSetName = "excelimport"
        Me.directGrid.TabIndex = 1
        '
        'ugbGsmColumn
        '
        Me.ugbGsmColumn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ugbGsmColumn.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Header
        Me.ugbGsmColumn.Controls.Add(Me.lblTitle)
        Me.ugbGsmColumn.Controls.Add(Me.cbGsm)
        Me.ugbGsmColumn.Location = New System.Drawing.Point(0, 312)
        Me.ugbGsmColumn.Name = "ugbGsmColumn"
        Me.ugbGsmColumn.Size = New System.Drawing.Size(448, 72)
        Me.ugbGsmColumn.TabIndex = 3
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(8, 16)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(127, 14)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Odaberite stupac bla bla"
        '
        'cbGsm
        '
        Me.cbGsm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbGsm.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cbGsm.LimitToList = True
        Me.cbGsm.Location = New System.Drawing.Point(6, 40)
        Me.cbGsm.Name = "cbGsm"
        Me.cbGsm.Nullable = False
        Me.cbGsm.Size = New System.Drawing.Size(436, 21)
        Me.cbGsm.StyleSetName = "excelimport"
        Me.cbGsm.TabIndex = 0
        '
        'utMan
        '
        Me.utMan.DesignerFlags = 0
        Me.utMan.DockWithinContainer = Me
        Me.utMan.ShowFullMenusDelay = 500
        PopupMenuTool1.SharedProps.Caption = "popup"
        PopupMenuTool1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool3})
        ButtonTool2.SharedProps.Caption = "Dodaj u primatelje"
        ButtonTool4.SharedProps.Caption = "Dodaj sve u primatelje"
        Me.utMan.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, ButtonTool2, ButtonTool4})
        '
        '_ucBaseControl_Toolbars_Dock_Area_Top
        '
        Me._ucBaseControl_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ucBaseControl_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._ucBaseControl_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._ucBaseControl_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ucBaseControl_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._ucBaseControl_Toolbars_Dock_Area_Top.Name = "_ucBaseControl_Toolbars_Dock_Area_Top"
        Me._ucBaseControl_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(448, 0)
        Me._ucBaseControl_Toolbars_Dock_Area_Top.ToolbarsManager = Me.utMan
        '
        '_ucBaseControl_Toolbars_Dock_Area_Bottom
        '
        Me._ucBaseControl_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ucBaseControl_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._ucBaseControl_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._ucBaseControl_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ucBaseControl_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 576)
        Me._ucBaseControl_Toolbars_Dock_Area_Bottom.Name = "_ucBaseControl_Toolbars_Dock_Area_Bottom"
        Me._ucBaseControl_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(448, 0)
        Me._ucBaseControl_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.utMan
        '
        '_ucBaseControl_Toolbars_Dock_Area_Left
        '
        Me._ucBaseControl_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ucBaseControl_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._ucBaseControl_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._ucBaseControl_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ucBaseControl_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 0)
        Me._ucBaseControl_Toolbars_Dock_Area_Left.Name = "_ucBaseControl_Toolbars_Dock_Area_Left"
        Me._ucBaseControl_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 576)
        Me._ucBaseControl_Toolbars_Dock_Area_Left.ToolbarsManager = Me.utMan
        '
        '_ucBaseControl_Toolbars_Dock_Area_Right
        '
        Me._ucBaseControl_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ucBaseControl_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._ucBaseControl_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._ucBaseControl_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ucBaseControl_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(448, 0)
        Me._ucBaseControl_Toolbars_Dock_Area_Right.Name = "_ucBaseControl_Toolbars_Dock_Area_Right"
        Me._ucBaseControl_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 576)
        Me._ucBaseControl_Toolbars_Dock_Area_Right.ToolbarsManager = Me.utMan
        '
        'ucImportData
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.Controls.Add(Me.ugbGsmColumn)
        Me.Controls.Add(Me.directGrid)
        Me.Controls.Add(Me.ExcelImportControl)
        Me.Controls.Add(Me._ucBaseControl_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._ucBaseControl_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._ucBaseControl_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._ucBaseControl_Toolbars_Dock_Area_Bottom)
        Me.Name = "ucImportData"
        Me.Size = New System.Drawing.Size(448, 576)
        CType(Me.directGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugbGsmColumn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugbGsmColumn.ResumeLayout(False)
        CType(Me.cbGsm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.utMan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
