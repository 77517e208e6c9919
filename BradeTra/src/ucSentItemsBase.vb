Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Base of the two sent archives (SentItems and ucAllSentMessages): the count label, the switch
''' between the simple and the advanced archive, and the options both apply to their grids
''' (row filter, price column, new delivery reports in bold).
''' </summary>
Public Class ucSentItemsBase
    Inherits ucBaseControl

    ''' <summary>
    ''' Raised after the user switched the archive kind; frmMain then shows the other archive.
    ''' </summary>
    Public Event OptionsChanged()

    Private _reloadNeeded As Boolean = True
    Private _settingUp As Boolean = False
    Private _hookedGrids As New ArrayList

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Once the archive is loaded its bottom bar is docked first, below the controls of the derived
    ''' archive, and the options are applied to its grids, whether or not it then reads its rows.
    ''' </summary>
    Protected Overrides Sub AfterLoad(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.AfterLoad(sender, e)
        pnlBottom.SendToBack()
        SetupOptions()
    End Sub

    ''' <summary>
    ''' Set when the archive's data changed elsewhere; the next reload reads the database again.
    ''' </summary>
    Public Property ReloadNeeded() As Boolean
        Get
            Return _reloadNeeded
        End Get
        Set(ByVal Value As Boolean)
            _reloadNeeded = Value
        End Set
    End Property

    ''' <summary>
    ''' The grid whose rows are the sent messages with their statuses.
    ''' </summary>
    Protected Overridable Function GetMainUltraGrid() As UltraGrid
        Return Nothing
    End Function

    ''' <summary>
    ''' Every grid the options apply to; by default the main grid alone.
    ''' </summary>
    Protected Overridable Function GetOptionGrids() As UltraGrid()
        Return New UltraGrid() {GetMainUltraGrid()}
    End Function

    ''' <summary>
    ''' Applies ShowSentItemsFilter, ShowPrice and BoldNewDRs to the grids and shows the current
    ''' archive kind in the switch.
    ''' </summary>
    Public Sub SetupOptions()
        _settingUp = True
        chkAdvanced.Checked = Properties.Container.AdvancedArchive
        _settingUp = False

        For Each grid As UltraGrid In GetOptionGrids()
            If Not grid Is Nothing Then
                Dim filtering As DefaultableBoolean = DefaultableBoolean.False
                If Properties.Container.ShowSentItemsFilter Then filtering = DefaultableBoolean.True
                ' The layout's setting too: the advanced archive's designer switches filtering on there.
                grid.DisplayLayout.Override.AllowRowFiltering = filtering
                Dim hasIsNew As Boolean = False
                With grid.DisplayLayout.Bands(0)
                    .Override.AllowRowFiltering = filtering
                    For Each col As UltraGridColumn In .Columns.All
                        If String.Compare(col.Key, "price", True) = 0 OrElse String.Compare(col.Key, "total_price", True) = 0 Then
                            col.Hidden = Not Properties.Container.ShowPrice
                        End If
                        If String.Compare(col.Key, "IS_NEW", True) = 0 Then hasIsNew = True
                    Next
                End With

                If hasIsNew Then
                    If Not _hookedGrids.Contains(grid) Then
                        AddHandler grid.InitializeRow, AddressOf OnInitializeRow
                        _hookedGrids.Add(grid)
                    End If
                    For Each row As UltraGridRow In grid.Rows
                        ShowBold(row)
                    Next
                End If
            End If
        Next
    End Sub

    Private Sub OnInitializeRow(ByVal sender As Object, ByVal e As InitializeRowEventArgs)
        ShowBold(e.Row)
    End Sub

    ''' <summary>
    ''' A row whose IS_NEW is 1 is bold while BoldNewDRs is on (SetupOptions hooks only grids with IS_NEW).
    ''' </summary>
    Private Sub ShowBold(ByVal row As UltraGridRow)
        Dim isNew As Object = row.Cells("IS_NEW").Value
        If isNew Is Nothing OrElse IsDBNull(isNew) OrElse CInt(isNew) <> 1 Then Return
        Dim bold As DefaultableBoolean = DefaultableBoolean.False
        If Properties.Container.BoldNewDRs Then bold = DefaultableBoolean.True
        For i As Integer = 0 To row.Cells.Count - 1
            row.Cells(i).Appearance.FontData.Bold = bold
        Next
    End Sub

    ''' <summary>
    ''' The archive shown again after the other one switched the kind shows the current kind.
    ''' </summary>
    Private Sub OnVisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        _settingUp = True
        chkAdvanced.Checked = Properties.Container.AdvancedArchive
        _settingUp = False
    End Sub

    Private Sub chkAdvanced_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAdvanced.CheckedChanged
        If _settingUp Then Return
        Properties.Container.AdvancedArchive = chkAdvanced.Checked
        Properties.Container.SaveOptions()
        RaiseEvent OptionsChanged()
    End Sub

End Class
