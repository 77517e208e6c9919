Imports System.Linq
Imports BradeTra.ImportData
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports BradeTra.Tests.ImportWizardTests

''' <summary>
''' The outer recipients panel: a sheet is loaded whole from contacts.xls, a phone column chosen,
''' and the grid's context menu hands every row over.
''' </summary>
Public Class ImportDataTests
	Private handed As DragDropContainer

	Private Sub OnAddToRecipients(ByRef data As DragDropContainer)
		handed = data
	End Sub

	<Fact>
	Public Sub SheetRowsAreHandedOverAsRecipients()
		Dim form As New Form()
		Dim panel As New ucImportData()
		AddHandler panel.AddToRecipients, AddressOf OnAddToRecipients
		form.Controls.Add(panel)
		form.Show()
		Try
			Dim file As UltraComboEditor = Find(Of UltraComboEditor)(panel, "cmbFile1")
			file.Text = ExcelImportTests.XlsPath
			Find(Of ucExcelImport)(panel, "ExcelImportControl").OnCMbFileKeyPress(file, New KeyPressEventArgs(ChrW(13)))
			Dim sheets As UltraGrid = Find(Of UltraGrid)(panel, "dgWorkSheet")
			sheets.ActiveRow = sheets.Rows.Cast(Of UltraGridRow)().First(Function(r) CStr(r.Cells(0).Value) = "'Sales Data$'")
			Find(Of Button)(panel, "btnLoad1").PerformClick()

			Dim grid As UltraGrid = Find(Of UltraGrid)(panel, "directGrid")
			Assert.Equal(60, grid.Rows.Count)
			Dim gsm As UltraComboEditor = Find(Of UltraComboEditor)(panel, "cbGsm")
			gsm.DroppedDown = False
			Assert.Equal("Name", gsm.Text)
			SelectItem(gsm, "Phone")

			grid.ContextMenuStrip.Show(grid, 1, 1)
			grid.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Dodaj sve u primatelje").PerformClick()
			grid.ContextMenuStrip.Close()
			Assert.Same(grid, handed.Grid)
			Assert.Equal("Phone", handed.GSMColumn)
			Assert.False(handed.Selected)
			' The file joins the recent list once a sheet has loaded.
			Assert.Equal(ExcelImportTests.XlsPath, Properties.LoadKey("MRUExcelOuter0"))
		Finally
			form.Close()
		End Try
	End Sub
End Class
