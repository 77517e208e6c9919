Imports System.IO
Imports System.Linq
Imports BradeTra.ImportData

''' <summary>
''' ExcelImport reads contacts.xls: sheet "Kontakti" (a header row, four contacts and a blank row)
''' and sheet "Sales Data" (a header row and 60 rows).
''' </summary>
Public Class ExcelImportTests
	Public Shared ReadOnly XlsPath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "contacts.xls")

	Private Shared Function ColumnNames(ByVal table As DataTable) As String()
		Return table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToArray()
	End Function

	<Fact>
	Public Sub SheetsAndCellsReadAsJetGaveThem()
		Dim source As New ExcelImport()
		source.OpenSource(XlsPath)
		Assert.Equal(New Object() {"Kontakti$", "'Sales Data$'"}, source.SourceTables.Cast(Of Object)().ToArray())

		source.OpenSourceTable("Kontakti$")
		Dim table As DataTable = source.PreviewSourceData
		Assert.Equal(New String() {"Ime", "Prezime", "GSM", "Datum", "Spol", "Opis", "F7"}, ColumnNames(table))
		Assert.Equal(4, source.RowsCount)
		Assert.Equal("Ana", table.Rows(0)("Ime"))
		Assert.Equal(New DateTime(1980, 5, 17), table.Rows(0)("Datum"))
		Assert.Equal(385981234567.0, table.Rows(1)("GSM"))
		Assert.Equal(DBNull.Value, table.Rows(1)("Opis"))
		Assert.Equal(New Object() {"Nije odabran", "Ime", "Prezime", "GSM", "Datum", "Spol", "Opis", "F7"}, source.SourceColumns.Cast(Of Object)().ToArray())

		' Without the header row the columns are F1..Fn and row 1 is data.
		source.Header = False
		Assert.Equal(New String() {"F1", "F2", "F3", "F4", "F5", "F6", "F7"}, ColumnNames(source.PreviewSourceData))
		Assert.Equal("Ime", source.PreviewSourceData.Rows(0)("F1"))
		source.Header = True

		' Previews read 50 rows, a full load every row.
		source.OpenSourceTable("'Sales Data$'")
		Assert.Equal(50, source.RowsCount)
		source.OpenSourceTable("'Sales Data$'", True)
		Assert.Equal(60, source.RowsCount)
	End Sub

	<Fact>
	Public Sub MappedRowsAreAllKeptWhenMappedAgainOrNamedByNumber()
		Using db As New TestDatabase()
			Dim source As New ExcelImport()
			source.SetProvider = db.Provider
			source.OpenSource(XlsPath)
			source.OpenSourceTable("Kontakti$")
			' Names from a column with an empty cell, which takes the phone number; the step passed again,
			' as after going back in the wizard, keeps that row.
			Dim mapping As New DataMapping With {.Name = "Opis", .Surname = "", .PhoneNo = "GSM", .BirthDate = "", .Sex = "", .Description = ""}
			source.SetColumnMappings(mapping)
			source.SetColumnMappings(mapping)
			Assert.Equal(4, source.PreviewDestinationData.Rows.Count)

			' Names generated from a start number, with no name column chosen.
			source.SetColumnMappings(New DataMapping With {.Name = "", .Surname = "", .PhoneNo = "GSM", .BirthDate = "", .Sex = "", .Description = "", .StartNumber = 100})
			Assert.Equal(New Object() {"C100", "C101", "C102", "C103"}, source.PreviewDestinationData.Rows.Cast(Of DataRow)().Select(Function(r) r(0)).ToArray())
		End Using
	End Sub

	<Fact>
	Public Sub EmptyOrMissingFileIsRefused()
		Dim source As New ExcelImport()
		Assert.Throws(Of IOException)(Sub() source.OpenSource(""))
		Assert.Throws(Of FileNotFoundException)(Sub() source.OpenSource(Path.Combine(Path.GetTempPath(), "missing-" & Guid.NewGuid().ToString("N") & ".xls")))
	End Sub
End Class
