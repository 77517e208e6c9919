Partial Class Contacts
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

    Friend WithEvents ugContacts As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents dsContacts As Infragistics.Win.UltraWinDataSource.UltraDataSource
    Friend WithEvents cmGrid As System.Windows.Forms.ContextMenu
    Friend WithEvents miNew As System.Windows.Forms.MenuItem
    Friend WithEvents miDelete As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim CDataColumn0 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("ID")
        Dim CDataColumn1 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("NAME")
        Dim CDataColumn2 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("SURNAME")
        Dim CDataColumn3 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("GSM")
        Dim CDataColumn4 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("SEX")
        Dim CDataColumn5 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("DATEOFBIRTH")
        Dim CDataColumn6 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("DESCRIPTION")
        Dim CDataColumn7 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("DATE_INSERTED")
        Dim CDataColumn8 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("NICKNAME")
        Dim CBand As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1)
        Dim CGridColumn0 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("ID")
        Dim CGridColumn1 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("NAME")
        Dim CGridColumn2 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SURNAME")
        Dim CGridColumn3 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("GSM")
        Dim CGridColumn4 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("SEX")
        Dim CGridColumn5 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DATEOFBIRTH")
        Dim CGridColumn6 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DESCRIPTION")
        Dim CGridColumn7 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("DATE_INSERTED")
        Dim CGridColumn8 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("NICKNAME")
        Me.ugContacts = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.dsContacts = New Infragistics.Win.UltraWinDataSource.UltraDataSource(Me.components)
        Me.cmGrid = New System.Windows.Forms.ContextMenu
        Me.miNew = New System.Windows.Forms.MenuItem
        Me.miDelete = New System.Windows.Forms.MenuItem
        CType(Me.ugContacts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsContacts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ugContacts
        '
        Me.ugContacts.DataSource = Me.dsContacts
        CGridColumn0.Header.VisiblePosition = 0
        CGridColumn0.Hidden = True
        CGridColumn1.Header.Caption = "Ime"
        CGridColumn1.Header.VisiblePosition = 1
        CGridColumn2.Header.Caption = "Prezime"
        CGridColumn2.Header.VisiblePosition = 2
        CGridColumn3.Header.Caption = "GSM"
        CGridColumn3.Header.VisiblePosition = 3
        CGridColumn4.Header.Caption = "Spol"
        CGridColumn4.Header.VisiblePosition = 4
        CGridColumn5.Header.Caption = "Datum rođenja"
        CGridColumn5.Header.VisiblePosition = 5
        CGridColumn5.Format = "d"
        CGridColumn6.Header.Caption = "Napomena"
        CGridColumn6.Header.VisiblePosition = 6
        CGridColumn7.Header.Caption = "Datum dodavanja"
        CGridColumn7.Header.VisiblePosition = 7
        CGridColumn7.Format = "g"
        CGridColumn8.Header.Caption = "Nadimak"
        CGridColumn8.Header.VisiblePosition = 8
        CBand.Columns.AddRange(New Object() {CGridColumn0, CGridColumn1, CGridColumn2, CGridColumn3, CGridColumn4, CGridColumn5, CGridColumn6, CGridColumn7, CGridColumn8})
        Me.ugContacts.DisplayLayout.BandsSerializer.Add(CBand)
        Me.ugContacts.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.ugContacts.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.Yes
        Me.ugContacts.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
        Me.ugContacts.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
        Me.ugContacts.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
        Me.ugContacts.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.ugContacts.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.ugContacts.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
        Me.ugContacts.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.ugContacts.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.ugContacts.ContextMenu = Me.cmGrid
        Me.ugContacts.Name = "ugContacts"
        Me.ugContacts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugContacts.Location = New System.Drawing.Point(0, 0)
        Me.ugContacts.Size = New System.Drawing.Size(520, 551)
        Me.ugContacts.TabIndex = 0
        '
        'dsContacts
        '
        CDataColumn0.DataType = GetType(Integer)
        CDataColumn4.DataType = GetType(Integer)
        CDataColumn5.DataType = GetType(Date)
        CDataColumn7.DataType = GetType(Date)
        Me.dsContacts.Band.Columns.AddRange(New Object() {CDataColumn0, CDataColumn1, CDataColumn2, CDataColumn3, CDataColumn4, CDataColumn5, CDataColumn6, CDataColumn7, CDataColumn8})
        '
        'cmGrid
        '
        Me.cmGrid.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miNew, Me.miDelete})
        '
        'miNew
        '
        Me.miNew.Index = 0
        Me.miNew.Text = "Novi kontakt"
        '
        'miDelete
        '
        Me.miDelete.Index = 1
        Me.miDelete.Text = "Obriši"
        '
        'Contacts
        '
        Me.Controls.Add(Me.ugContacts)
        Me.Name = "Contacts"
        Me.Size = New System.Drawing.Size(520, 551)
        CType(Me.ugContacts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsContacts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
