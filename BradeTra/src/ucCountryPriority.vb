' Shows every country in a grid ordered by stored priority, lets the user reorder them, and writes
' the new order back as priorities. loadCountries reads the countries from DataModule.provider,
' sorts them into _dtData and binds that table to ugCountries; the Up, Down and Top buttons then
' swap cell values between rows and set the dirty flag. Save turns grid positions into priorities
' through the provider and then reloads the correcter's prefixes. ApplyTemplate takes the
' priorities from a chosen CountryTemplate instead. While _isLoading is set, combo changes made by
' code do not count as user edits.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

Public Class ucCountryPriority
    Inherits BradeTra.ucBaseControl
    ''' <summary>
    ''' Dirty flag set by row swaps and user changes to the count combo; Save does nothing while it
    ''' is False.
    ''' </summary>
    Private _changed As Boolean = False
    ''' <summary>
    ''' True only while loadCountries runs, so that setting ucbCount.SelectedIndex there does not
    ''' set _changed.
    ''' </summary>
    Private _isLoading As Boolean = False
    Private cTemplator As CountryTemplator

    ''' <summary>
    ''' Backing table for the grid with columns country, id and priority, in that order; the grid
    ''' code reads them by index 0, 1 and 2.
    ''' </summary>
    Private _dtData As DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Rows with a priority above 0 are inserted in ascending priority order, and rows with
    ''' priority 0 are appended in source order. For example, source priorities 2, 0, 1 give [2],
    ''' then [2,0], then [1,2,0], because 1 is inserted before the first row whose priority is
    ''' greater.
    ''' </summary>
    Public Sub loadCountries()

        _isLoading = True

        ' Get all Countries
        Dim allCountries As ArrayList
        allCountries = DataModule.provider.GetAllAo_countries

        ' Initialise Table for Data Storage
        _dtData = New DataTable
        _dtData.Columns.Add("country", GetType(String))
        _dtData.Columns.Add("id", GetType(Int32))
        _dtData.Columns.Add("priority", GetType(Integer))

        ' Generate Table
        Dim cCountrie As CBO_Ao_countrie
        Dim newRow As DataRow
        Dim iPos As Integer
        For Each cCountrie In allCountries
            ' Create new Row
            newRow = _dtData.NewRow
            newRow("country") = cCountrie.Name
            newRow("id") = cCountrie.Id
            newRow("priority") = cCountrie.Priority

            ' Priority 0 means unset, and GetInsertionPoint also treats a 0 row as the start of
            ' the unsorted tail.
            If cCountrie.Priority > 0 Then
                ' Insert Row at Position
                iPos = GetInsertionPoint(cCountrie.Priority, allCountries)
                If iPos > -1 Then
                    ' Insert Point Found - Insert
                    _dtData.Rows.InsertAt(newRow, iPos)
                Else
                    ' Insert Point not found - append
                    _dtData.Rows.Add(newRow)
                End If
            Else
                ' Priority not set - at the end
                _dtData.Rows.Add(newRow)
            End If
        Next

        LoadGrid()

        ' Hide Heading
        ugCountries.DisplayLayout.Bands(0).ColHeadersVisible = False

        ' Load number of countries allowed to be corrected
        ucbCount.SelectedIndex = Properties.Container.CountryCorrectionCount

        ' Templates are loaded only once per control, so later reloads keep the user's template
        ' selection.
        If ucbTemplates.Items.Count = 0 Then

            LoadTemplates()

        End If

        _isLoading = False

    End Sub

    Private Sub LoadGrid()
        ' Source Data
        ugCountries.DataSource = Nothing
        ugCountries.DataSource = _dtData

        ' Only the country name stays visible; id and priority remain in the row for SwapItems and
        ' Save.
        ugCountries.DisplayLayout.Bands(0).Columns(1).Hidden = True
        ugCountries.DisplayLayout.Bands(0).Columns(2).Hidden = True
    End Sub

    Private Sub LoadTemplates()
        cTemplator = New CountryTemplator(String.Empty)

        ucbTemplates.Items.Clear()
        Dim ct As CountryTemplate
        For Each ct In cTemplator.Templates
            ucbTemplates.Items.Add(ct, ct.CountryName)
        Next

        ' An empty template list disables both the combo and Apply, so btnApplyClicked is only
        ' reachable with at least one template.
        If ucbTemplates.Items.Count > 0 Then
            ucbTemplates.SelectedIndex = 0
            ucbTemplates.Enabled = True
            btnApply.Enabled = True
        Else
            ucbTemplates.Enabled = False
            btnApply.Enabled = False
        End If
    End Sub

    Public Shared Sub ApplyTemplate(ByVal ct As CountryTemplate)
        ' Get all Countries
        Dim allCountries As ArrayList
        allCountries = DataModule.provider.GetAllAo_countries

        ' Set correction Count
        Properties.SaveKey("CountryCorrectionCount", ct.Countries.Count - 1)
        Properties.Container.CountryCorrectionCount = ct.Countries.Count - 1

        ' Update Actual Countries
        Dim nIndex As Integer
        For Each cCountrie As CBO_Ao_countrie In DataModule.provider.GetAllAo_countries
            ' The country at template index k gets priority k+1, so an index of -1 would give 0,
            ' the unset value. Only changed countries are written back.
            nIndex = ct.ShortcutIndex(cCountrie.Code)

            If Not cCountrie.Priority = nIndex + 1 Then
                cCountrie.Priority = nIndex + 1
                DataModule.provider.UpdateAo_countrie(cCountrie)
            End If
        Next

        ' Reload Countries in Backend
        DataModule.gsmCorrecter.ReloadPrefixes()

    End Sub

    ''' <summary>
    ''' Returns the index of the first row whose priority is larger than the given one or is 0, so
    ''' that equal priorities stay in arrival order; returns -1 when no row qualifies, and the
    ''' caller then appends.
    ''' </summary>
    Private Function GetInsertionPoint(ByVal priority As Integer, ByVal allCountries As ArrayList) As Integer
        Dim strVal As String
        Dim nVal As Integer
        For iPos As Integer = 0 To _dtData.Rows.Count - 1
            strVal = CStr(_dtData.Rows(iPos)("country"))
            nVal = CInt(_dtData.Rows(iPos)("priority"))
            If (nVal > priority) Or (nVal = 0) Then
                Return iPos
            End If
        Next
        Return -1
    End Function

    Private Sub UpButtonCLick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        ' After the swap the active row object still sits at the old index, so moving the active
        ' row one step keeps the selection on the moved country.
        If Not ugCountries.ActiveRow Is Nothing AndAlso ugCountries.ActiveRow.Index > 0 Then
            SwapItems(ugCountries.ActiveRow.Index, ugCountries.ActiveRow.Index - 1)

            ' Set Active Row
            ugCountries.ActiveRow = ugCountries.Rows(ugCountries.ActiveRow.Index - 1)
        End If
    End Sub
    Private Sub DownButtonCLick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        If Not ugCountries.ActiveRow Is Nothing AndAlso ugCountries.ActiveRow.Index > -1 AndAlso ugCountries.ActiveRow.Index < ugCountries.Rows.Count - 1 Then
            SwapItems(ugCountries.ActiveRow.Index, ugCountries.ActiveRow.Index + 1)

            ' Set Active Row
            ugCountries.ActiveRow = ugCountries.Rows(ugCountries.ActiveRow.Index + 1)
        End If
    End Sub
    ''' <summary>
    ''' Swaps the values of all three cells rather than moving the rows themselves, so row positions
    ''' stay fixed while the country data changes places.
    ''' </summary>
    Private Sub SwapItems(ByVal first As Integer, ByVal second As Integer)
        _changed = True


        Dim countryName As String = CStr(ugCountries.Rows(first).Cells(0).Value)
        Dim countryId As Integer = CInt(ugCountries.Rows(first).Cells(1).Value)
        Dim countryPriority As Integer = CInt(ugCountries.Rows(first).Cells(2).Value)

        ugCountries.Rows(first).Cells(0).Value = ugCountries.Rows(second).Cells(0).Value
        ugCountries.Rows(first).Cells(1).Value = ugCountries.Rows(second).Cells(1).Value
        ugCountries.Rows(first).Cells(2).Value = ugCountries.Rows(second).Cells(2).Value

        ugCountries.Rows(second).Cells(0).Value = countryName
        ugCountries.Rows(second).Cells(1).Value = countryId
        ugCountries.Rows(second).Cells(2).Value = countryPriority

    End Sub

    Public Sub Save()
        If Not _changed Then Return

        ' Get all Countries
        Dim allCountries As ArrayList
        allCountries = DataModule.provider.GetAllAo_countries

        Properties.Container.CountryCorrectionCount = ucbCount.SelectedIndex

        Dim cCountrie As CBO_Ao_countrie
        ' Grid position decides the priority: rows up to CountryCorrectionCount get position+1 and
        ' are always written, while later rows are reset to 0 only if they currently hold a
        ' priority.
        For iPos As Integer = 0 To ugCountries.Rows.Count - 1
            cCountrie = DataModule.provider.GetAo_countrie(CInt(ugCountries.Rows(iPos).Cells(1).Value))

            If iPos <= Properties.Container.CountryCorrectionCount Then
                cCountrie.Priority = iPos + 1
                DataModule.provider.UpdateAo_countrie(cCountrie)
            Else
                If cCountrie.Priority > 0 Then
                    cCountrie.Priority = 0
                    DataModule.provider.UpdateAo_countrie(cCountrie)
                End If
            End If
        Next

        ' Reload Countries in Backend
        DataModule.gsmCorrecter.ReloadPrefixes()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Save()
    End Sub

    ' Public Properties
    Public ReadOnly Property Changed() As Boolean
        Get
            Return _changed
        End Get
    End Property

    Private Sub comboChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ucbCount.SelectionChanged
        If Not _isLoading Then
            _changed = True
        End If
    End Sub

    Private Sub btnApplyClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' The template is written to the database at once, then the grid is rebuilt from it, so
        ' the flag is cleared because nothing is left unsaved.
        Dim cTemp As CountryTemplate = DirectCast(ucbTemplates.SelectedItem.DataValue, CountryTemplate)

        Me.Cursor = Cursors.WaitCursor
        ApplyTemplate(cTemp)
        loadCountries()
        _changed = False
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTop.Click
        If Not ugCountries.ActiveRow Is Nothing AndAlso ugCountries.ActiveRow.Index > 0 Then
            Dim startIdx As Integer = ugCountries.ActiveRow.Index

            ' Suspend Layout
            Me.Cursor = Cursors.WaitCursor
            ugCountries.SuspendLayout()

            ' Bubbles the row upward one swap at a time, so rows above it each shift down one and
            ' keep their order: A,B,C,D with C active becomes A,C,B,D and then C,A,B,D.
            For i As Integer = startIdx To 1 Step -1
                SwapItems(i, i - 1)
            Next
            ' Resume Layout
            ugCountries.ResumeLayout()
            Me.Cursor = Cursors.Default

            ' Set Active Row
            ugCountries.ActiveRow = ugCountries.Rows(0)
        End If
    End Sub
End Class
