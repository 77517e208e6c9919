Partial Class SentItems
    Inherits ucSentItemsBase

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

    Friend WithEvents ugMessages As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents udsHeaders As Infragistics.Win.UltraWinDataSource.UltraDataSource
    Friend WithEvents splDetails As System.Windows.Forms.Splitter
    Friend WithEvents ugDetails As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents udsDetails As Infragistics.Win.UltraWinDataSource.UltraDataSource
    Friend WithEvents ilStatuses As System.Windows.Forms.ImageList
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SentItems))
        Dim HDataColumn0 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("ID")
        Dim HDataColumn1 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("DATE_CREATED")
        Dim HDataColumn2 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("SENDER_NAME")
        Dim HDataColumn3 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("MESSAGE_TEXT")
        Dim HDataColumn4 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("ROUTECODE")
        Dim HDataColumn5 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("IS_FLASH")
        Dim HDataColumn6 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("DATE_SENT")
        Dim HDataColumn7 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("recipient_count")
        Dim HDataColumn8 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("total_price")
        Dim HBand As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1)
        Dim HGridColumn0 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID")
        Dim HGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DATE_CREATED")
        Dim HGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SENDER_NAME")
        Dim HGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("MESSAGE_TEXT")
        Dim HGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ROUTECODE")
        Dim HGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IS_FLASH")
        Dim HGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DATE_SENT")
        Dim HGridColumn7 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("recipient_count")
        Dim HGridColumn8 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("total_price")
        Dim DDataColumn0 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("ID")
        Dim DDataColumn1 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("RECIPIENT_NAME")
        Dim DDataColumn2 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("DESTINATION_ADDRESS")
        Dim DDataColumn3 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("STATUS")
        Dim DDataColumn4 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("status_image")
        Dim DDataColumn5 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("STATUS_TIME")
        Dim DDataColumn6 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("PRICE")
        Dim DDataColumn7 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("TEXT")
        Dim DDataColumn8 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("IS_NEW")
        Dim DBand As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1)
        Dim DGridColumn0 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID")
        Dim DGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("RECIPIENT_NAME")
        Dim DGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DESTINATION_ADDRESS")
        Dim DGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("STATUS")
        Dim DGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("status_image")
        Dim DGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("STATUS_TIME")
        Dim DGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("PRICE")
        Dim DGridColumn7 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("TEXT")
        Dim DGridColumn8 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IS_NEW")
        Me.ugMessages = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.udsHeaders = New Infragistics.Win.UltraWinDataSource.UltraDataSource(Me.components)
        Me.splDetails = New System.Windows.Forms.Splitter
        Me.ugDetails = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.udsDetails = New Infragistics.Win.UltraWinDataSource.UltraDataSource(Me.components)
        Me.ilStatuses = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.ugMessages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udsHeaders, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ugDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udsDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ugMessages
        '
        Me.ugMessages.DataSource = Me.udsHeaders
        HGridColumn0.Header.VisiblePosition = 0
        HGridColumn0.Hidden = True
        HGridColumn1.Header.Caption = "Datum izrade"
        HGridColumn1.Header.VisiblePosition = 1
        HGridColumn1.Hidden = True
        HGridColumn2.Header.Caption = "Pošiljatelj"
        HGridColumn2.Header.VisiblePosition = 2
        HGridColumn3.Header.Caption = "Tekst poruke"
        HGridColumn3.Header.VisiblePosition = 3
        HGridColumn4.Header.Caption = "Ruta"
        HGridColumn4.Header.VisiblePosition = 4
        HGridColumn5.Header.Caption = "Flash ?"
        HGridColumn5.Header.VisiblePosition = 5
        HGridColumn5.Hidden = True
        HGridColumn6.Header.Caption = "Datum slanja"
        HGridColumn6.Header.VisiblePosition = 6
        HGridColumn7.Header.Caption = "Broj primatelja"
        HGridColumn7.Header.VisiblePosition = 7
        HGridColumn8.Header.Caption = "Cijena"
        HGridColumn8.Header.VisiblePosition = 8
        HBand.Columns.AddRange(New Object() {HGridColumn0, HGridColumn1, HGridColumn2, HGridColumn3, HGridColumn4, HGridColumn5, HGridColumn6, HGridColumn7, HGridColumn8})
        Me.ugMessages.DisplayLayout.BandsSerializer.Add(HBand)
        Me.ugMessages.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.ugMessages.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugMessages.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
        Me.ugMessages.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.ugMessages.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
        Me.ugMessages.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ugMessages.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.ugMessages.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        Me.ugMessages.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.ugMessages.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.ugMessages.Name = "ugMessages"
        Me.ugMessages.Dock = System.Windows.Forms.DockStyle.Top
        Me.ugMessages.Location = New System.Drawing.Point(0, 0)
        Me.ugMessages.Size = New System.Drawing.Size(600, 200)
        Me.ugMessages.TabIndex = 0
        '
        'udsHeaders
        '
        HDataColumn0.DataType = GetType(Integer)
        HDataColumn1.DataType = GetType(Date)
        HDataColumn5.DataType = GetType(Integer)
        HDataColumn6.DataType = GetType(Date)
        HDataColumn7.DataType = GetType(Integer)
        HDataColumn8.DataType = GetType(Decimal)
        Me.udsHeaders.Band.Columns.AddRange(New Object() {HDataColumn0, HDataColumn1, HDataColumn2, HDataColumn3, HDataColumn4, HDataColumn5, HDataColumn6, HDataColumn7, HDataColumn8})
        '
        'splDetails
        '
        Me.splDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.splDetails.Location = New System.Drawing.Point(0, 200)
        Me.splDetails.Name = "splDetails"
        Me.splDetails.Size = New System.Drawing.Size(600, 3)
        Me.splDetails.TabIndex = 1
        Me.splDetails.TabStop = False
        '
        'ugDetails
        '
        Me.ugDetails.DataSource = Me.udsDetails
        DGridColumn0.Header.VisiblePosition = 0
        DGridColumn0.Hidden = True
        DGridColumn1.Header.Caption = "Primatelj"
        DGridColumn1.Header.VisiblePosition = 1
        DGridColumn2.Header.Caption = "GSM"
        DGridColumn2.Header.VisiblePosition = 2
        DGridColumn3.Header.VisiblePosition = 3
        DGridColumn3.Hidden = True
        DGridColumn4.Header.Caption = "Status"
        DGridColumn4.Header.VisiblePosition = 4
        DGridColumn5.Header.Caption = "Vrijeme statusa"
        DGridColumn5.Header.VisiblePosition = 5
        DGridColumn6.Header.Caption = "Cijena"
        DGridColumn6.Header.VisiblePosition = 6
        DGridColumn7.Header.Caption = "Tekst poruke"
        DGridColumn7.Header.VisiblePosition = 7
        DGridColumn8.Header.VisiblePosition = 8
        DGridColumn8.Hidden = True
        DBand.Columns.AddRange(New Object() {DGridColumn0, DGridColumn1, DGridColumn2, DGridColumn3, DGridColumn4, DGridColumn5, DGridColumn6, DGridColumn7, DGridColumn8})
        Me.ugDetails.DisplayLayout.BandsSerializer.Add(DBand)
        Me.ugDetails.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.ugDetails.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugDetails.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
        Me.ugDetails.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.ugDetails.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
        Me.ugDetails.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ugDetails.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.ugDetails.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
        Me.ugDetails.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.ugDetails.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.ugDetails.Name = "ugDetails"
        Me.ugDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugDetails.ImageList = Me.ilStatuses
        Me.ugDetails.Location = New System.Drawing.Point(0, 203)
        Me.ugDetails.Size = New System.Drawing.Size(600, 213)
        Me.ugDetails.TabIndex = 2
        '
        'udsDetails
        '
        DDataColumn0.DataType = GetType(Integer)
        DDataColumn3.DataType = GetType(Integer)
        DDataColumn5.DataType = GetType(Date)
        DDataColumn6.DataType = GetType(Decimal)
        DDataColumn8.DataType = GetType(Integer)
        Me.udsDetails.Band.Columns.AddRange(New Object() {DDataColumn0, DDataColumn1, DDataColumn2, DDataColumn3, DDataColumn4, DDataColumn5, DDataColumn6, DDataColumn7, DDataColumn8})
        '
        'ilStatuses
        '
        Me.ilStatuses.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilStatuses.ImageStream = CType(resources.GetObject("ilStatuses.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilStatuses.TransparentColor = System.Drawing.Color.Transparent
        '
        'SentItems
        '
        Me.Controls.Add(Me.ugDetails)
        Me.Controls.Add(Me.splDetails)
        Me.Controls.Add(Me.ugMessages)
        Me.Name = "SentItems"
        Me.Size = New System.Drawing.Size(600, 440)
        Me.Controls.SetChildIndex(Me.ugMessages, 0)
        Me.Controls.SetChildIndex(Me.splDetails, 0)
        Me.Controls.SetChildIndex(Me.ugDetails, 0)
        CType(Me.ugMessages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udsHeaders, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ugDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udsDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
