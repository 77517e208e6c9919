''' <summary>
''' Static helpers for Infragistics UltraGrid that act only on the grid's first band. They size
''' columns to their content, clear filters, store and restore column order and width, and bold rows
''' flagged as new. LoadFieldsPositions and SaveFieldsPositions share one key scheme in Properties,
''' so both must receive the same gridId.
''' </summary>
Public Class GridUtils

    Public Shared Sub ResizeColumnsToFit(ByVal oGrid As Infragistics.Win.UltraWinGrid.UltraGrid)
        Dim ctr As Integer
        For ctr = 0 To oGrid.DisplayLayout.Bands(0).Columns.Count - 1
            oGrid.DisplayLayout.Bands(0).Columns(ctr).PerformAutoResize()
        Next
    End Sub

    Public Shared Sub ClearFilters(ByVal oGrid As Infragistics.Win.UltraWinGrid.UltraGrid)
        oGrid.DisplayLayout.Bands(0).ColumnFilters.ClearAllFilters()
    End Sub

    ''' <summary>
    ''' For gridId 'inbox' and column 'PHONE' the keys are 'inbox_PHONE' and 'inbox_PHONEWidth'.
    ''' Each value is read in its own Try, so an empty or non-numeric entry leaves that setting
    ''' unchanged.
    ''' </summary>
    Public Shared Sub LoadFieldsPositions(ByVal grid As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal gridId As String)

        Dim col As Infragistics.Win.UltraWinGrid.UltraGridColumn
        For Each col In grid.DisplayLayout.Bands(0).Columns.All
            Dim colKey, str As String
            Dim pos As Integer
            colKey = gridId & "_" & col.Key
            Try
                str = Properties.LoadKey(colKey, Nothing)
                If str <> "" Then
                    pos = CInt(str)
                    col.Header.VisiblePosition = pos
                End If
            Catch ex As Exception
                ' ignore
            End Try

            Try
                str = Properties.LoadKey(colKey & "Width", Nothing)
                If str <> "" Then
                    pos = CInt(str)
                    col.Width = pos
                End If
            Catch ex As Exception
                ' ignore
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Values are stored as text, which LoadFieldsPositions converts back into integers.
    ''' </summary>
    Public Shared Sub SaveFieldsPositions(ByVal grid As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal gridId As String)
        Dim col As Infragistics.Win.UltraWinGrid.UltraGridColumn
        For Each col In grid.DisplayLayout.Bands(0).Columns.All
            Dim colKey, str As String
            colKey = gridId & "_" & col.Key
            str = CStr(col.Header.VisiblePosition)
            Properties.SaveKey(colKey, str)
            str = CStr(col.Width)
            Properties.SaveKey(colKey & "Width", str)
        Next
    End Sub

    ''' <summary>
    ''' The row needs an IS_NEW column. Null values are skipped before the comparison with 1, and
    ''' bold is never cleared here.
    ''' </summary>
    Public Shared Sub ShowBoldIfNew(ByRef e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs)
        ' Check if this row is an "New" record
        Dim cell As Infragistics.Win.UltraWinGrid.UltraGridCell
        cell = e.Row.Cells("IS_NEW")
        If cell.Value.GetType IsNot GetType(System.DBNull) Then
            If cell.Value = 1 Then
                e.Row.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            End If
        End If
    End Sub

End Class
