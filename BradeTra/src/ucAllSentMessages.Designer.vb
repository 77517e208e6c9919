Option Strict Off
Option Explicit On
Partial Class ucAllSentMessages
    Inherits ucSentItemsBase
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mark_read")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("delete")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("mark_read")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("delete")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("popup")
        Dim ultraDataColumn1 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("id")
        Dim ultraDataColumn8 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("message_id")
        Dim ultraDataColumn9 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("message_text")
        Dim ultraDataColumn10 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("destination_address")
        Dim ultraDataColumn11 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("date_sent")
        Dim ultraDataColumn12 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("is_flash")
        Dim ultraDataColumn13 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("status")
        Dim ultraDataColumn14 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("dr_arrivaltime")
        Dim ultraDataColumn15 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("price")
        Dim ultraDataColumn2 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("group_name")
        Dim ultraDataColumn3 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("sender_name")
        Dim ultraDataColumn4 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("is_new")
        Dim ultraDataColumn5 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("routecode")
        Dim ultraDataColumn6 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("status_image")
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ucAllSentMessages))
        Dim UltraGridColumn15 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("id")
        Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("message_id")
        Dim UltraGridColumn12 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("message_text")
        Dim UltraGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("destination_address")
        Dim UltraGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("date_sent")
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridColumn7 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("is_flash")
        Dim UltraGridColumn8 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("status")
        Dim UltraGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("dr_arrivaltime")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("price")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("group_name")
        Dim UltraGridColumn9 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("sender_name")
        Dim UltraGridColumn10 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("is_new")
        Dim UltraGridColumn11 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("routecode")
        Dim UltraGridColumn16 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("status_image", -1, Nothing, 0, Infragistics.Win.UltraWinGrid.SortIndicator.Ascending, False)
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1)
        Me.ugSent = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.uds = New Infragistics.Win.UltraWinDataSource.UltraDataSource(Me.components)
        Me.ilStatuses = New System.Windows.Forms.ImageList(Me.components)
        Me.utMan = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._ucSentItemsBase_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ucSentItemsBase_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ucSentItemsBase_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._ucSentItemsBase_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        CType(Me.ugSent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.utMan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ugSent
        '
        Me.utMan.SetContextMenuUltra(Me.ugSent, "popup")
        Me.ugSent.DataSource = Me.uds
        Me.ugSent.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        UltraGridColumn15.Header.VisiblePosition = 0
        UltraGridColumn15.Hidden = True
        UltraGridColumn2.Header.VisiblePosition = 1
        UltraGridColumn2.Hidden = True
        UltraGridColumn12.Header.Caption = "Tekst poruke"
        UltraGridColumn12.Header.VisiblePosition = 13
        UltraGridColumn3.Header.Caption = "Primatelj"
        UltraGridColumn3.Header.VisiblePosition = 3
        Appearance22.TextHAlignAsString = "Center"
        UltraGridColumn6.CellAppearance = Appearance22
        UltraGridColumn6.Format = "dd.MM.yyyy HH:mm:ss"
        UltraGridColumn6.Header.Caption = "Datum slanja"
        UltraGridColumn6.Header.VisiblePosition = 5
        UltraGridColumn7.Header.Caption = "Flash ?"
        UltraGridColumn7.Header.VisiblePosition = 8
        UltraGridColumn8.Header.VisiblePosition = 9
        UltraGridColumn8.Hidden = True
        Appearance3.TextHAlignAsString = "Center"
        UltraGridColumn5.CellAppearance = Appearance3
        UltraGridColumn5.Format = "dd.MM.yyyy HH:mm:ss"
        UltraGridColumn5.Header.Caption = "Vrijeme statusa"
        UltraGridColumn5.Header.VisiblePosition = 6
        Appearance2.TextHAlignAsString = "Right"
        UltraGridColumn1.CellAppearance = Appearance2
        UltraGridColumn1.Format = "#,##0.00"
        UltraGridColumn1.Header.Caption = "Cijena"
        UltraGridColumn1.Header.VisiblePosition = 4
        UltraGridColumn4.Header.Caption = "Grupa"
        UltraGridColumn4.Header.VisiblePosition = 10
        UltraGridColumn9.Header.Caption = "Pošiljatelj"
        UltraGridColumn9.Header.VisiblePosition = 2
        UltraGridColumn10.Header.VisiblePosition = 12
        UltraGridColumn10.Hidden = True
        UltraGridColumn11.Header.Caption = "Ruta"
        UltraGridColumn11.Header.VisiblePosition = 11
        UltraGridColumn16.Header.Caption = "Status"
        UltraGridColumn16.Header.VisiblePosition = 7
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn15, UltraGridColumn2, UltraGridColumn12, UltraGridColumn3, UltraGridColumn6, UltraGridColumn7, UltraGridColumn8, UltraGridColumn5, UltraGridColumn1, UltraGridColumn4, UltraGridColumn9, UltraGridColumn10, UltraGridColumn11, UltraGridColumn16})
        Me.ugSent.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.ugSent.DisplayLayout.LoadStyle = Infragistics.Win.UltraWinGrid.LoadStyle.LoadOnDemand
        Me.ugSent.DisplayLayout.MaxColScrollRegions = 1
        Me.ugSent.DisplayLayout.MaxRowScrollRegions = 1
        Me.ugSent.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugSent.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.WithinBand
        Me.ugSent.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
        Me.ugSent.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.True
        Me.ugSent.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
        Me.ugSent.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.ugSent.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ugSent.DisplayLayout.Override.FilterOperatorLocation = Infragistics.Win.UltraWinGrid.FilterOperatorLocation.AboveOperand
        Me.ugSent.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
        Appearance1.TextHAlignAsString = "Left"
        Me.ugSent.DisplayLayout.Override.HeaderAppearance = Appearance1
        Me.ugSent.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Appearance4.TextVAlignAsString = "Middle"
        Me.ugSent.DisplayLayout.Override.RowAppearance = Appearance4
        Me.ugSent.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.ugSent.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ugSent.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ugSent.DisplayLayout.Override.SelectTypeGroupByRow = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ugSent.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
        Me.ugSent.DisplayLayout.RowConnectorStyle = Infragistics.Win.UltraWinGrid.RowConnectorStyle.None
        Me.ugSent.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.ugSent.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.ugSent.DisplayLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControlOnLastCell
        Me.ugSent.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.ugSent.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.ugSent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugSent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ugSent.ImageList = Me.ilStatuses
        Me.ugSent.Location = New System.Drawing.Point(0, 32)
        Me.ugSent.Name = "ugSent"
        Me.ugSent.Size = New System.Drawing.Size(1032, 408)
        Me.ugSent.TabIndex = 8
        '
        'uds
        '
        ultraDataColumn1.DataType = GetType(Integer)
        ultraDataColumn8.DataType = GetType(Integer)
        ultraDataColumn11.DataType = GetType(Date)
        ultraDataColumn12.DataType = GetType(Integer)
        ultraDataColumn13.DataType = GetType(Integer)
        ultraDataColumn14.DataType = GetType(Date)
        ultraDataColumn15.DataType = GetType(Decimal)
        ultraDataColumn4.DataType = GetType(Integer)
        Me.uds.Band.Columns.AddRange(New Object() {ultraDataColumn1, ultraDataColumn8, ultraDataColumn9, ultraDataColumn10, ultraDataColumn11, ultraDataColumn12, ultraDataColumn13, ultraDataColumn14, ultraDataColumn15, ultraDataColumn2, ultraDataColumn3, ultraDataColumn4, ultraDataColumn5, ultraDataColumn6})
        '
        'ilStatuses
        '
        Me.ilStatuses.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilStatuses.ImageStream = CType(resources.GetObject("ilStatuses.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilStatuses.TransparentColor = System.Drawing.Color.Transparent
        '
        'utMan
        '
        Me.utMan.DesignerFlags = 0
        Me.utMan.DockWithinContainer = Me
        Me.utMan.ShowFullMenusDelay = 500
        PopupMenuTool1.SharedProps.Caption = "popup"
        PopupMenuTool1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool8, ButtonTool9})
        ButtonTool4.SharedProps.Caption = "Označi sve kao pročitane"
        ButtonTool5.SharedProps.Caption = "Obriši zapis(e)"
        Me.utMan.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, ButtonTool4, ButtonTool5})
        '
        '_ucSentItemsBase_Toolbars_Dock_Area_Left
        '
        Me._ucSentItemsBase_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ucSentItemsBase_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._ucSentItemsBase_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._ucSentItemsBase_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ucSentItemsBase_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 0)
        Me._ucSentItemsBase_Toolbars_Dock_Area_Left.Name = "_ucSentItemsBase_Toolbars_Dock_Area_Left"
        Me._ucSentItemsBase_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 440)
        Me._ucSentItemsBase_Toolbars_Dock_Area_Left.ToolbarsManager = Me.utMan
        '
        '_ucSentItemsBase_Toolbars_Dock_Area_Right
        '
        Me._ucSentItemsBase_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ucSentItemsBase_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._ucSentItemsBase_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._ucSentItemsBase_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ucSentItemsBase_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(1032, 0)
        Me._ucSentItemsBase_Toolbars_Dock_Area_Right.Name = "_ucSentItemsBase_Toolbars_Dock_Area_Right"
        Me._ucSentItemsBase_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 440)
        Me._ucSentItemsBase_Toolbars_Dock_Area_Right.ToolbarsManager = Me.utMan
        '
        '_ucSentItemsBase_Toolbars_Dock_Area_Top
        '
        Me._ucSentItemsBase_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ucSentItemsBase_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._ucSentItemsBase_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._ucSentItemsBase_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ucSentItemsBase_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._ucSentItemsBase_Toolbars_Dock_Area_Top.Name = "_ucSentItemsBase_Toolbars_Dock_Area_Top"
        Me._ucSentItemsBase_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(1032, 0)
        Me._ucSentItemsBase_Toolbars_Dock_Area_Top.ToolbarsManager = Me.utMan
        '
        '_ucSentItemsBase_Toolbars_Dock_Area_Bottom
        '
        Me._ucSentItemsBase_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._ucSentItemsBase_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(214, Byte), Integer))
        Me._ucSentItemsBase_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._ucSentItemsBase_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._ucSentItemsBase_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 440)
        Me._ucSentItemsBase_Toolbars_Dock_Area_Bottom.Name = "_ucSentItemsBase_Toolbars_Dock_Area_Bottom"
        Me._ucSentItemsBase_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(1032, 0)
        Me._ucSentItemsBase_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.utMan
        '
        'ucAllSentMessages
        '
        Me.Controls.Add(Me.ugSent)
        Me.Controls.Add(Me._ucSentItemsBase_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._ucSentItemsBase_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._ucSentItemsBase_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._ucSentItemsBase_Toolbars_Dock_Area_Bottom)
        Me.Name = "ucAllSentMessages"
        Me.Size = New System.Drawing.Size(1032, 440)
        Me.Controls.SetChildIndex(Me._ucSentItemsBase_Toolbars_Dock_Area_Bottom, 0)
        Me.Controls.SetChildIndex(Me._ucSentItemsBase_Toolbars_Dock_Area_Top, 0)
        Me.Controls.SetChildIndex(Me._ucSentItemsBase_Toolbars_Dock_Area_Right, 0)
        Me.Controls.SetChildIndex(Me._ucSentItemsBase_Toolbars_Dock_Area_Left, 0)
        Me.Controls.SetChildIndex(Me.ugSent, 0)
        CType(Me.ugSent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.utMan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ugSent As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ilStatuses As System.Windows.Forms.ImageList
    Friend WithEvents uds As Infragistics.Win.UltraWinDataSource.UltraDataSource
#End Region
    Friend WithEvents utMan As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _ucSentItemsBase_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ucSentItemsBase_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ucSentItemsBase_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _ucSentItemsBase_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
End Class
