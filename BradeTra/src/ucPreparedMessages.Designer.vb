Partial Class ucPreparedMessages
    Inherits BradeTra.ucBaseControl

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
    Friend WithEvents dsPrepared As Infragistics.Win.UltraWinDataSource.UltraDataSource
    Friend WithEvents splPreview As System.Windows.Forms.Splitter
    Friend WithEvents UcFramedPreview1 As BradeTra.ucFramedPreview
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim PDataColumn0 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("ID")
        Dim PDataColumn1 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("DATE_CREATED")
        Dim PDataColumn2 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("SENDER_NAME")
        Dim PDataColumn3 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("MESSAGE_TEXT")
        Dim PDataColumn4 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("ROUTECODE")
        Dim PDataColumn5 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("IS_FLASH")
        Dim PDataColumn6 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("DATE_SENT")
        Dim PDataColumn7 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("recipient_count")
        Dim PDataColumn8 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("total_price")
        Dim PBand As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1)
        Dim PGridColumn0 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID")
        Dim PGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DATE_CREATED")
        Dim PGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SENDER_NAME")
        Dim PGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("MESSAGE_TEXT")
        Dim PGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ROUTECODE")
        Dim PGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("IS_FLASH")
        Dim PGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DATE_SENT")
        Dim PGridColumn7 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("recipient_count")
        Dim PGridColumn8 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("total_price")
        Me.ugMessages = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.dsPrepared = New Infragistics.Win.UltraWinDataSource.UltraDataSource(Me.components)
        Me.splPreview = New System.Windows.Forms.Splitter
        Me.UcFramedPreview1 = New BradeTra.ucFramedPreview
        CType(Me.ugMessages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsPrepared, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ugMessages
        '
        Me.ugMessages.DataSource = Me.dsPrepared
        PGridColumn0.Header.VisiblePosition = 0
        PGridColumn0.Hidden = True
        PGridColumn1.Header.Caption = "Datum izrade"
        PGridColumn1.Header.VisiblePosition = 1
        PGridColumn2.Header.Caption = "Pošiljatelj"
        PGridColumn2.Header.VisiblePosition = 2
        PGridColumn3.Header.Caption = "Tekst poruke"
        PGridColumn3.Header.VisiblePosition = 3
        PGridColumn4.Header.Caption = "Ruta"
        PGridColumn4.Header.VisiblePosition = 4
        PGridColumn5.Header.Caption = "Flash ?"
        PGridColumn5.Header.VisiblePosition = 5
        PGridColumn5.Hidden = True
        PGridColumn6.Header.VisiblePosition = 6
        PGridColumn6.Hidden = True
        PGridColumn7.Header.Caption = "Broj primatelja"
        PGridColumn7.Header.VisiblePosition = 7
        PGridColumn8.Header.VisiblePosition = 8
        PGridColumn8.Hidden = True
        PBand.Columns.AddRange(New Object() {PGridColumn0, PGridColumn1, PGridColumn2, PGridColumn3, PGridColumn4, PGridColumn5, PGridColumn6, PGridColumn7, PGridColumn8})
        Me.ugMessages.DisplayLayout.BandsSerializer.Add(PBand)
        Me.ugMessages.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.ugMessages.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugMessages.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
        Me.ugMessages.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.ugMessages.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
        Me.ugMessages.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ugMessages.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.ugMessages.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
        Me.ugMessages.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.ugMessages.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.ugMessages.Name = "ugMessages"
        Me.ugMessages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugMessages.Location = New System.Drawing.Point(0, 0)
        Me.ugMessages.Size = New System.Drawing.Size(744, 365)
        Me.ugMessages.TabIndex = 0
        '
        'dsPrepared
        '
        PDataColumn0.DataType = GetType(Integer)
        PDataColumn1.DataType = GetType(Date)
        PDataColumn5.DataType = GetType(Integer)
        PDataColumn6.DataType = GetType(Date)
        PDataColumn7.DataType = GetType(Integer)
        PDataColumn8.DataType = GetType(Decimal)
        Me.dsPrepared.Band.Columns.AddRange(New Object() {PDataColumn0, PDataColumn1, PDataColumn2, PDataColumn3, PDataColumn4, PDataColumn5, PDataColumn6, PDataColumn7, PDataColumn8})
        '
        'splPreview
        '
        Me.splPreview.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splPreview.Location = New System.Drawing.Point(0, 365)
        Me.splPreview.Name = "splPreview"
        Me.splPreview.Size = New System.Drawing.Size(744, 3)
        Me.splPreview.TabIndex = 1
        Me.splPreview.TabStop = False
        '
        'UcFramedPreview1
        '
        Me.UcFramedPreview1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UcFramedPreview1.Location = New System.Drawing.Point(0, 368)
        Me.UcFramedPreview1.Name = "UcFramedPreview1"
        Me.UcFramedPreview1.Size = New System.Drawing.Size(744, 200)
        Me.UcFramedPreview1.TabIndex = 2
        '
        'ucPreparedMessages
        '
        Me.Controls.Add(Me.ugMessages)
        Me.Controls.Add(Me.splPreview)
        Me.Controls.Add(Me.UcFramedPreview1)
        Me.Name = "ucPreparedMessages"
        Me.Size = New System.Drawing.Size(744, 568)
        CType(Me.ugMessages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsPrepared, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
