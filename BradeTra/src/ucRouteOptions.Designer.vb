Partial Class ucRouteOptions
    Inherits ucBaseControl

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ugb As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents chkUseRouting As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents btnLoadRoutes As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ugRoutes As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents uds As Infragistics.Win.UltraWinDataSource.UltraDataSource
    Friend WithEvents btnSetDefaultRoute As Infragistics.Win.Misc.UltraButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim UltraDataColumn1 As Infragistics.Win.UltraWinDataSource.UltraDataColumn
        Dim UltraDataColumn2 As Infragistics.Win.UltraWinDataSource.UltraDataColumn
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1)
        Dim UltraGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("code")
        Dim UltraGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("descr")
        UltraDataColumn1 = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("code")
        UltraDataColumn2 = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("descr")
        Me.ugb = New Infragistics.Win.Misc.UltraGroupBox()
        Me.btnSetDefaultRoute = New Infragistics.Win.Misc.UltraButton()
        Me.ugRoutes = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.uds = New Infragistics.Win.UltraWinDataSource.UltraDataSource(Me.components)
        Me.btnLoadRoutes = New Infragistics.Win.Misc.UltraButton()
        Me.chkUseRouting = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ugb.SuspendLayout()
        CType(Me.ugRoutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ugb
        '
        Me.ugb.Controls.Add(Me.btnSetDefaultRoute)
        Me.ugb.Controls.Add(Me.ugRoutes)
        Me.ugb.Controls.Add(Me.btnLoadRoutes)
        Me.ugb.Controls.Add(Me.chkUseRouting)
        Me.ugb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugb.Location = New System.Drawing.Point(0, 0)
        Me.ugb.Name = "ugb"
        Me.ugb.Size = New System.Drawing.Size(344, 368)
        Me.ugb.StyleSetName = "options"
        Me.ugb.TabIndex = 0
        Me.ugb.Text = "Routing poruka"
        '
        'btnSetDefaultRoute
        '
        Me.btnSetDefaultRoute.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSetDefaultRoute.Location = New System.Drawing.Point(200, 64)
        Me.btnSetDefaultRoute.Name = "btnSetDefaultRoute"
        Me.btnSetDefaultRoute.Size = New System.Drawing.Size(128, 24)
        Me.btnSetDefaultRoute.TabIndex = 3
        Me.btnSetDefaultRoute.Text = "Postavi kao default"
        '
        'ugRoutes
        '
        Me.ugRoutes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ugRoutes.DataSource = Me.uds
        Me.ugRoutes.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        UltraGridColumn1.Header.Caption = "Šifra"
        UltraGridColumn1.Header.VisiblePosition = 0
        UltraGridColumn2.Header.Caption = "Opis"
        UltraGridColumn2.Header.VisiblePosition = 1
        UltraGridBand1.Columns.AddRange(New Object() {UltraGridColumn1, UltraGridColumn2})
        UltraGridBand1.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        UltraGridBand1.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.ugRoutes.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.ugRoutes.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        Me.ugRoutes.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.ugRoutes.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Me.ugRoutes.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ugRoutes.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.ugRoutes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ugRoutes.Location = New System.Drawing.Point(8, 96)
        Me.ugRoutes.Name = "ugRoutes"
        Me.ugRoutes.Size = New System.Drawing.Size(328, 264)
        Me.ugRoutes.StyleSetName = "options"
        Me.ugRoutes.TabIndex = 2
        Me.ugRoutes.Text = "UltraGrid1"
        '
        'uds
        '
        Me.uds.AllowAdd = False
        Me.uds.AllowDelete = False
        Me.uds.Band.Columns.AddRange(New Object() {UltraDataColumn1, UltraDataColumn2})
        '
        'btnLoadRoutes
        '
        Me.btnLoadRoutes.Location = New System.Drawing.Point(8, 64)
        Me.btnLoadRoutes.Name = "btnLoadRoutes"
        Me.btnLoadRoutes.Size = New System.Drawing.Size(128, 24)
        Me.btnLoadRoutes.TabIndex = 1
        Me.btnLoadRoutes.Text = "Učitaj dostupne rute"
        '
        'chkUseRouting
        '
        Me.chkUseRouting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkUseRouting.Location = New System.Drawing.Point(16, 32)
        Me.chkUseRouting.Name = "chkUseRouting"
        Me.chkUseRouting.Size = New System.Drawing.Size(312, 20)
        Me.chkUseRouting.TabIndex = 0
        Me.chkUseRouting.Text = "Koristi napredni routing"
        '
        'ucRouteOptions
        '
        Me.Controls.Add(Me.ugb)
        Me.Name = "ucRouteOptions"
        Me.Size = New System.Drawing.Size(344, 368)
        CType(Me.ugb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ugb.ResumeLayout(False)
        CType(Me.ugRoutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
