Imports System.IO
Imports ExcelDataReader

Namespace ImportData

    ''' <summary>
    ''' Reads .xls worksheets through ExcelDataReader in place of Jet OLE DB, and gives what Jet
    ''' gave: one table per sheet, named Sheet1$ (quoted, as 'Sales Data$', when the sheet name is
    ''' not a plain word), and cells that are Double, DateTime, String or DBNull.
    ''' </summary>
    Friend Class ExcelSheetReader

        Private Shared Function TableName(ByVal sheet As String) As String
            If System.Text.RegularExpressions.Regex.IsMatch(sheet, "^[A-Za-z_][A-Za-z0-9_]*$") Then
                Return sheet & "$"
            End If
            Return "'" & sheet & "$'"
        End Function

        Private Shared Function Open(ByVal path As String) As IExcelDataReader
            Return ExcelReaderFactory.CreateBinaryReader(File.Open(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
        End Function

        ''' <summary>
        ''' The table names of the workbook's sheets, in workbook order.
        ''' </summary>
        Public Shared Function ListSheets(ByVal path As String) As ArrayList
            Dim sheets As New ArrayList
            Dim reader As IExcelDataReader = Open(path)
            Try
                Dim more As Boolean = True
                Do While more
                    sheets.Add(TableName(reader.Name))
                    more = reader.NextResult()
                Loop
            Finally
                reader.Dispose()
            End Try
            Return sheets
        End Function

        ''' <summary>
        ''' With header, row 1 names the columns and a blank or repeated name becomes F&lt;n&gt;
        ''' (n counting columns from 1); without it the columns are F1..Fn. maxRows 0 reads every
        ''' row. The rows come back Unchanged, as a filled adapter leaves them.
        ''' </summary>
        Public Shared Function ReadSheet(ByVal path As String, ByVal table As String, ByVal header As Boolean, ByVal maxRows As Integer) As DataTable
            Dim result As New DataTable("SourceData")
            Dim first As Boolean = True

            Dim reader As IExcelDataReader = Open(path)
            Try
                While TableName(reader.Name) <> table
                    If Not reader.NextResult() Then
                        Throw New ArgumentException("The sheet '" & table & "' does not exist.")
                    End If
                End While

                While reader.Read() AndAlso (maxRows = 0 OrElse result.Rows.Count < maxRows)
                    For i As Integer = result.Columns.Count To reader.FieldCount - 1
                        Dim name As String = "F" & (i + 1)
                        If first AndAlso header AndAlso Not reader.IsDBNull(i) Then
                            Dim title As String = CStr(reader.GetValue(i)).Trim()
                            If title <> "" AndAlso Not result.Columns.Contains(title) Then name = title
                        End If
                        result.Columns.Add(name, GetType(Object))
                    Next

                    If Not (first AndAlso header) Then
                        Dim row As DataRow = result.NewRow()
                        For i As Integer = 0 To reader.FieldCount - 1
                            If Not reader.IsDBNull(i) Then row(i) = reader.GetValue(i)
                        Next
                        result.Rows.Add(row)
                    End If
                    first = False
                End While
            Finally
                reader.Dispose()
            End Try

            result.AcceptChanges()
            Return result
        End Function

    End Class

End Namespace
