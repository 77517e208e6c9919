' Lets the user pick an Excel workbook, lists its sheets in one grid and loads a chosen sheet into
' the preview grid. Browsing, pressing Enter or closing the dropdown all lead to OpenChosenFile,
' which opens the file and fills dgWorkSheet. The load button passes the first cell of the chosen
' row to the source as a table name, shows its preview, raises the data-loaded event and records
' the path in the recent-files list. Every handler uses Source, which is created only in
' InitControl.
Option Strict On
Option Explicit On 
Imports BradeTra.DBLayer
Imports Infragistics.Win.UltraWinGrid

Namespace ImportData
	''' <summary>
	''' Summary description for ucExcelImport.
	''' </summary>
	Partial Public Class ucExcelImport
		Inherits ucImportControl

		''' <summary>
		''' PushSender writes to this recent-files list and SenderEnter reads it back, so both must
		''' use the same key.
		''' </summary>
		Const ExcelRegistryName As String = "MRUExcelOuter"

		Public Sub New()
			MyBase.New()

			'This call is required by the Windows Form Designer.
			InitializeComponent()

			'Add any initialization after the InitializeComponent() call

		End Sub

		''' <summary>
		''' The header checkbox is seeded from the new source, so control and source start in
		''' agreement.
		''' </summary>
		Protected Overrides Sub InitControl()
			Source = New ExcelImport
			Me.chkHeader1.Checked = Me.Source.Header
			Me.eImportType = ImportType.Excel
		End Sub

		Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse1.Click
			' The filter comes from the source, so the dialog offers only file types it can open.
			Me.dlgOpenFile.Filter = Me.Source.OpenSourceFilterString
			Dim dlgRslt As DialogResult = Me.dlgOpenFile.ShowDialog()
			If dlgRslt = System.Windows.Forms.DialogResult.OK Then
				cmbFile1.Text = Me.dlgOpenFile.FileName
				OpenChosenFile(cmbFile1, New System.EventArgs)
			End If
		End Sub

		Private Sub OpenChosenFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFile1.AfterCloseUp
			' Empty text does nothing, so closing the dropdown without a choice is harmless.
			If cmbFile1.Text.Length > 0 Then
				Try
					Me.SetCursorWait()
					Source.OpenSource(cmbFile1.Text)
					Me.dgWorkSheet.DataSource = Source.SourceTables
					Me.lblNoRecords.Text = ""
					Me.dgWorkSheet.Enabled = True
					' With no sheet rows, the load and header controls keep their previous enabled
					' state.
					If dgWorkSheet.Rows.Count > 0 Then
						Me.btnLoad1.Enabled = True
						Me.chkHeader1.Enabled = True
					End If
					Me.SetCursorDefault()
				Catch ex As System.IO.FileNotFoundException
					Me.SetCursorDefault()
					frmMessageBox.MsgBox(Translator.GetExternalString("file_not_exists", "Nije pronađena navedena datoteka!"), _
							 MsgBoxStyle.OkOnly, "SMS Messenger", True)
					Me.cmbFile1.Focus()
				Catch ex As System.IO.IOException
					Me.SetCursorDefault()
					frmMessageBox.MsgBox(ex.Message, _
							 MsgBoxStyle.OkOnly, "SMS Messenger", True)
					Me.cmbFile1.Focus()
				Catch ex As Exception
					Me.SetCursorDefault()
					frmMessageBox.MsgBox(ex.Message, _
						MsgBoxStyle.OkOnly, "SMS Messenger", True)
				End Try
			End If
		End Sub

		Public Sub OnCMbFileKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbFile1.KeyPress
			' ChrW(13) is the Enter key.
			If e.KeyChar = ChrW(13) Then
				OpenChosenFile(cmbFile1, New System.EventArgs)
			End If
		End Sub

		Public Sub PushSender(ByVal SenderName As String)
			Dim m_Push As New DropDownPushCollection(ExcelRegistryName)
			m_Push.PushValue(SenderName)
		End Sub

		''' <summary>
		''' The dropdown is refilled from the stored list each time the box gets focus.
		''' </summary>
		Private Sub SenderEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFile1.Enter
			Dim m_Push As New DropDownPushCollection(ExcelRegistryName)
			m_Push.FillCombo(Me.cmbFile1)
		End Sub

		Private Sub SetCursorWait()
			If Not Me.ParentForm Is Nothing Then
				Me.ParentForm.Cursor = Cursors.WaitCursor
			End If
		End Sub

		Private Sub SetCursorDefault()
			If Not Me.ParentForm Is Nothing Then
				Me.ParentForm.Cursor = Cursors.Default
			End If
		End Sub

		Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad1.Click
			Try
				If dgWorkSheet.Rows.Count > 0 Then
					Me.SetCursorWait()
					Dim strTableName As String = ""
					' A selected row wins over the active row, e.g. with no selection and the
					' second row active, that row's first cell is used.
					If Me.dgWorkSheet.Selected.Rows.Count > 0 Then
						strTableName = CType(Me.dgWorkSheet.Selected.Rows.Item(0).Cells.Item(0).Value, String)
					ElseIf Not dgWorkSheet.ActiveRow Is Nothing Then
						strTableName = CType(dgWorkSheet.ActiveRow.Cells.Item(0).Value, String)
					End If

					' Without a name nothing loads, and only the cursor is reset.
					If strTableName <> "" Then
						Source.OpenSourceTable(strTableName, True)
						Me.Grid.DataSource = Me.Source.PreviewSourceData
						GridUtils.ClearFilters(Me.Grid)
						GridUtils.ResizeColumnsToFit(Me.Grid)

						' Shows the source's row count, not the number of preview rows.
						Me.lblNoRecords.Text = Me.Source.RowsCount.ToString
						Me.RaiseDataLoadedEvent()
						' The path is recorded only after a successful load, so files that fail to
						' open stay out of the list.
						Me.PushSender(Me.cmbFile1.Text)
					End If
				End If
			Catch ex As Exception
				Me.SetCursorDefault()
				frmMessageBox.MsgBox(ex.Message, _
							MsgBoxStyle.OkOnly, "SMS Messenger", True)
			End Try
			' Runs after both success and failure; the catch resets earlier so the message box
			' appears with a normal cursor.
			Me.SetCursorDefault()
		End Sub

		Private Sub chkHeader_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHeader1.CheckStateChanged
			' Only the source flag changes; the shown preview stays as it is until Load is clicked
			' again.
			Source.Header = Me.chkHeader1.Checked
		End Sub

		Private Sub btnCleanUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCleanUp.Click
			' The row count label and button states are left unchanged.
			Me.cmbFile1.Text = ""
			Me.Grid.DataSource = Nothing
			Me.dgWorkSheet.DataSource = Nothing
			Me.cmbFile1.Focus()
		End Sub

	End Class
End Namespace
