' Imports contacts from an Excel workbook in stages that share SourceData, DestinationData,
' NotImportedData, Mappings and Provider. OpenSource checks the file and lists its sheets.
' OpenSourceTable reads a sheet into SourceData and builds the column list that SourceColumns
' hands out. SetColumnMappings then copies the loaded rows into DestinationData under fixed,
' translated column names. Finish rereads the whole sheet, maps it again and starts SaveData under
' a progress dialog, which stores each row through Provider and logs rejected rows in
' NotImportedData. The calls must come in that order, because each stage reads fields the earlier
' one sets.
Imports System.IO

Namespace ImportData

    ''' <summary>
    ''' Reads contacts from an .xls worksheet through ExcelSheetReader. The five step controls are
    ''' listed in wizard order, and only the first starts visible.
    ''' </summary>
    Public Class ExcelImport
        Inherits ImportSourceBase

        ''' <summary>
        ''' Workbook path set by OpenSource; every later sheet read uses it.
        ''' </summary>
        Private ExcelFile As String
        Private Columns As ArrayList
        ''' <summary>
        ''' Sheet table names from ListSheets, handed out as they are by SourceTables.
        ''' </summary>
        Private ExcelSheets As ArrayList
        ''' <summary>
        ''' List offered as mapping choices: entry 0 is the translated "not selected" text and each
        ''' later entry is a SourceData column caption.
        ''' </summary>
        Private ExcelColumns As ArrayList
        ''' <summary>
        ''' Sheet chosen through OpenSourceTable; while it is Nothing or empty, OpenWorkSheet loads
        ''' nothing.
        ''' </summary>
        Private SourceTable As String
        ''' <summary>
        ''' Passed to ReadSheet on every read so that the first row is taken as column captions;
        ''' changed through the Header property.
        ''' </summary>
        Private HeaderRow As Boolean = True
        ''' <summary>
        ''' Remembers whether OpenSourceTable loaded the full sheet; when it did, a change to Header
        ''' does not reload the preview.
        ''' </summary>
        Private LoadAllRows As Boolean

        ''' <summary>
        ''' Each step control gets this instance through Init before being placed in
        ''' ControlsArrayList.
        ''' </summary>
        Public Sub New()
            Dim selectFile As ucImportWizardControl = New ucSelectFile()
            selectFile.Init(Me)
            selectFile.Visible = True

            Dim selectWorksheet As ucImportWizardControl = New ucSelectWorksheet()
            selectWorksheet.Init(Me)
            selectWorksheet.Visible = False

            Dim manageData As ucImportWizardControl = New ucManageData()
            manageData.Init(Me)
            manageData.Visible = False

            Dim preview As ucImportWizardControl = New ucPreview()
            preview.Init(Me)
            preview.Visible = False

            Dim groupInsert As ucImportWizardControl = New ucGroupInsert()
            groupInsert.Init(Me)
            groupInsert.Visible = False

            ControlsArrayList = New System.Windows.Forms.Control() {selectFile, selectWorksheet, manageData, preview, groupInsert}
        End Sub

#Region "Implement members"

        ''' <summary>
        ''' An empty name raises an IOException with a translated message, and a missing file raises
        ''' a FileNotFoundException with no message. ExcelFile is assigned only after both checks
        ''' pass.
        ''' </summary>
        Public Overrides Sub OpenSource(ByVal sourceName As String)

            Try
                If sourceName = "" Then
                    Throw New IOException(Translator.GetExternalString("must_choose_excel_file", ""))
                End If

                If File.Exists(sourceName) = False Then
                    Throw New FileNotFoundException()
                End If

                'Vidi koje tabele ima prvi table bi mogli ucitati
                ' Each sheet is listed under its table name (Sheet1$), which later reads take
                ' unchanged.
                ExcelFile = sourceName
                ExcelSheets = ExcelSheetReader.ListSheets(sourceName)

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' The sheet is read again with no row limit because OpenSourceTable may have loaded only a
        ''' 50-row preview. The rows are mapped again with the current Mappings, and only then does
        ''' SaveData start.
        ''' </summary>
        Public Overrides Sub Finish()
            OpenWorkSheet()
            ApplyMappings()

            ProgressDialog.Start(AddressOf SaveData, Translator.GetExternalString("saving_contacts", ""))
        End Sub

        ''' <summary>
        ''' The mapping is applied at once to whatever rows are loaded, which is normally the
        ''' preview, so DestinationData can be shown before Finish.
        ''' </summary>
        Public Overrides Sub SetColumnMappings(ByVal MappingDefinition As DataMapping)
            Try
                Me.Mappings = MappingDefinition
                ApplyMappings()
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region

#Region "Overrides"

        ''' <summary>
        ''' Returns a copy, so a caller can change the list without touching ExcelColumns. It needs
        ''' OpenSourceTable to have run first, because ExcelColumns is built only in SetColums.
        ''' </summary>
        Public Overrides ReadOnly Property SourceColumns() As System.Collections.IList
            Get
                Return CType(ExcelColumns.Clone(), System.Collections.IList)
            End Get
        End Property

        ''' <summary>
        ''' Uses the file dialog filter format "description|pattern" and offers only .xls files.
        ''' </summary>
        Public Overrides ReadOnly Property OpenSourceFilterString() As String
            Get
                Return "Excel datoteke (*.xls)|*.xls"
            End Get
        End Property

        Public Overrides ReadOnly Property SourceName() As String
            Get
                Return "Excel datoteku"
            End Get
        End Property

        ''' <summary>
        ''' Unlike SourceColumns, returns the stored list itself, and it stays Nothing until
        ''' OpenSource succeeds.
        ''' </summary>
        Public Overrides ReadOnly Property SourceTables() As System.Collections.IList
            Get
                Return ExcelSheets
            End Get
        End Property

        ''' <summary>
        ''' The default reads a 50-row preview; AllRows reads every row. For example, a 200-row
        ''' sheet opened with AllRows False loads 50 rows, and fewer stay visible if some of them
        ''' are blank. The column list is then rebuilt from the new SourceData.
        ''' </summary>
        Public Overrides Sub OpenSourceTable(ByVal SourceTableName As String, Optional ByVal AllRows As Boolean = False)
            Me.SourceTable = SourceTableName
            Me.LoadAllRows = AllRows

            If LoadAllRows = True Then
                OpenWorkSheet()
            Else
                OpenWorkSheet(50)
            End If

            SetColums()
        End Sub

#End Region

#Region "Private methods"

        ''' <summary>
        ''' Reads at most NumberOfRows rows, e.g. 50, or every row when it is 0. Nothing happens
        ''' when no table has been chosen.
        ''' </summary>
        Private Sub OpenWorkSheet(Optional ByVal NumberOfRows As Integer = 0)
            Try
                If (Not SourceTable Is Nothing AndAlso SourceTable.Length > 0) Then
                    SourceData = ExcelSheetReader.ReadSheet(ExcelFile, SourceTable, HeaderRow, NumberOfRows)

                    ' Deleted rows stay in the table with state Deleted. ApplyMappings skips
                    ' Deleted rows.
                    RemoveEmptyRows()
                End If
            Catch ex As System.Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Walks from the last row back to the first, so the remaining indexes stay valid even
        ''' where Delete removes a row from the collection outright.
        ''' </summary>
        Private Sub RemoveEmptyRows()
            For i As Integer = SourceData.Rows.Count - 1 To 0 Step -1
                Dim rowIsEmpty As Boolean = True

                For nNo As Integer = 0 To SourceData.Columns.Count - 1
                    ' A cell counts as filled only when it is not DBNull and its text is longer
                    ' than zero. A row such as (DBNull, "", DBNull) is deleted, while (DBNull,
                    ' "0911234567") is kept.
                    If Not IsDBNull(SourceData.Rows(i)(nNo)) AndAlso CType(SourceData.Rows(i)(nNo), String).Length > 0 Then
                        rowIsEmpty = False
                        Exit For
                    End If
                Next

                If rowIsEmpty = True Then
                    SourceData.Rows(i).Delete()
                End If
            Next
        End Sub

        ''' <summary>
        ''' Rebuilds DestinationData from scratch on each call, so calling it again after a mapping
        ''' change leaves no stale rows. The output column names come from the same Translator keys
        ''' that SaveData and AddError read.
        ''' </summary>
        Private Sub ApplyMappings()
            DestinationData.Rows.Clear()

            Dim newRow As DataRow
            Dim GSMC As New GSMCorrecter(Me.Provider, False)

            Dim importCounter As Integer = 0

            For Each tmpRow As DataRow In SourceData.Rows
                If tmpRow.RowState <> DataRowState.Deleted Then
                    'Prepare mappings
                    If Mappings.StartNumber < 0 AndAlso tmpRow(Mappings.Name) Is DBNull.Value Then
                        'Subsitute the name from the phone column
                        tmpRow(Mappings.Name) = tmpRow(Mappings.PhoneNo)
                    End If

                    ' When no StartNumber is set, an empty name cell has just been filled from the
                    ' phone cell, and this changes the SourceData row itself. Each IIf gives 0 or
                    ' 1 and And keeps the row only when both are 1. For example, name DBNull and
                    ' phone "0911234567" gives a name equal to the phone, so the row is kept. A
                    ' DBNull phone leaves the name DBNull as well, so the row is skipped. With
                    ' StartNumber set, only the phone decides.
                    If (IIf(Mappings.StartNumber < 0 AndAlso tmpRow(Mappings.Name) Is DBNull.Value, 0, 1) And IIf(tmpRow(Mappings.PhoneNo) Is DBNull.Value, 0, 1)) Then
                        newRow = DestinationData.NewRow()

                        If Mappings.StartNumber < 0 Then
                            newRow(Translator.GetExternalString("contact_name", "Ime")) = tmpRow(Mappings.Name)
                        Else
                            ' importCounter rises only for kept rows, so StartNumber 100 numbers
                            ' them C100, C101, C102 with no gaps for skipped rows.
                            newRow(Translator.GetExternalString("contact_name", "Ime")) = "C" & (importCounter + Mappings.StartNumber).ToString
                        End If
                        importCounter += 1


                        ' Optional fields are left out when their column name is empty. Surname is
                        ' copied even when its cell is DBNull, while the three fields below also
                        ' skip DBNull cells.
                        If Mappings.Surname.Length > 0 Then
                            newRow(Translator.GetExternalString("contact_surname", "Prezime")) = tmpRow(Mappings.Surname)
                        End If

                        ' The corrected number is stored here so the preview shows it; SaveData
                        ' runs the correction again on this value before saving.
                        newRow(Translator.GetExternalString("contact_gsm", "Broj telefona")) = GSMC.getCorrectedNumber(tmpRow(Mappings.PhoneNo))

                        If Mappings.BirthDate.Length > 0 AndAlso Not tmpRow(Mappings.BirthDate) Is DBNull.Value Then
                            newRow(Translator.GetExternalString("contact_datebirth", "Datum rođenja")) = tmpRow(Mappings.BirthDate)
                        End If

                        If Mappings.Sex.Length > 0 AndAlso Not tmpRow(Mappings.Sex) Is DBNull.Value Then
                            newRow(Translator.GetExternalString("contact_sex", "Spol")) = ConvertSex(tmpRow(Mappings.Sex))
                        End If

                        If Mappings.Description.Length > 0 AndAlso Not tmpRow(Mappings.Description) Is DBNull.Value Then
                            newRow(Translator.GetExternalString("contact_desc", "Opis")) = tmpRow(Mappings.Description)
                        End If

                        DestinationData.Rows.Add(newRow)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Receives the progress callback as sender. It turns each DestinationData row into a
        ''' contact and saves it, or records why it was not saved, and links each saved contact to
        ''' the selected groups. Abort is checked twice per row: before saving and after the group
        ''' links.
        ''' </summary>
        Private Sub SaveData(ByVal sender As Object)
            Dim Progress As IProgressCallback = CType(sender, IProgressCallback)
            Dim GSMC As New GSMCorrecter(Me.Provider, False)

            Try

                NotImportedData.Rows.Clear()
                Dim oContact As CBO_Contact
                Dim oGC As CBO_Groupcontact
                Dim tmpRow As DataRow
                Dim n As Integer = 0

                Progress.Begin(0, DestinationData.Rows.Count)

                For Each tmpRow In DestinationData.Rows
                    n += 1

                    oContact = New CBO_Contact

                    oContact.Name = CType(tmpRow(Translator.GetExternalString("contact_name", "Ime")), String)

                    If tmpRow(Translator.GetExternalString("contact_surname", "Prezime")) Is DBNull.Value Then
                        oContact.Surname = Nothing
                    Else
                        oContact.Surname = CType(tmpRow(Translator.GetExternalString("contact_surname", "Prezime")), String)
                    End If

                    oContact.Gsm = CType(tmpRow(Translator.GetExternalString("contact_gsm", "Broj telefona")), String)

                    ' IsDate is False for DBNull and for text that is not a date, so Dateofbirth
                    ' is then left unset.
                    If IsDate(tmpRow(Translator.GetExternalString("contact_datebirth", "Datum rođenja"))) Then
                        oContact.Dateofbirth = CType(tmpRow(Translator.GetExternalString("contact_datebirth", "Datum rođenja")), Date)
                    End If

                    If tmpRow(Translator.GetExternalString("contact_sex", "Spol")) Is DBNull.Value Then
                        ' A missing sex value is stored as 0.
                        oContact.Sex = 0
                    Else
                        oContact.Sex = ConvertSex2Integer(CType(tmpRow(Translator.GetExternalString("contact_sex", "Spol")), String))
                    End If

                    If tmpRow(Translator.GetExternalString("contact_desc", "Opis")) Is DBNull.Value Then
                        oContact.Description = Nothing
                    Else
                        oContact.Description = CType(tmpRow(Translator.GetExternalString("contact_desc", "Opis")), String)
                    End If

                    ' A missing or empty name falls back to the phone text, in the same way
                    ' ApplyMappings fills an empty name cell.
                    If oContact.Name Is Nothing Or oContact.Name = "" Then
                        oContact.Name = oContact.Gsm
                    End If

                    Progress.SetText(String.Format(Translator.GetExternalString("importing_contact", "Spremam kontakt {0} od {1}."), n, DestinationData.Rows.Count))
                    Progress.StepTo(n)

                    ' Checked before saving, so the row whose step was just shown is not stored
                    ' once an abort is requested.
                    If Progress.IsAborting Then
                        Exit Sub
                    End If

                    Try
                        oContact.Gsm_corrected = GSMC.getCorrectedNumber(oContact.Gsm)

                        ' An empty corrected number counts as invalid; the row goes to
                        ' NotImportedData with a reason and is not saved. A
                        ' UniqueKeyViolationException gets its own translated reason, any other
                        ' exception records its message, and in each case the loop goes on to the
                        ' next row.
                        If (oContact.Gsm_corrected <> "") Then
                            Provider.AddContact(oContact)
                        Else
                            AddError(tmpRow, Translator.GetExternalString("wrong_gsm_number", "Neispravan broj telefona!"))
                        End If

                    Catch ex As UniqueKeyViolationException
                        AddError(tmpRow, Translator.GetExternalString("contact_already_exists", "Već postoji zapis s istim imenom i brojem telefona!"))
                    Catch ex As Exception
                        AddError(tmpRow, ex.Message)
                    End Try

                    ' Group links are written only when the contact has an Id above zero. Each
                    ' group marked Selected gets one Groupcontact linking it to this contact.
                    If oContact.Id > 0 Then
                        'adding data to groupcontact
                        For Each oGroup As GroupContact In Groups
                            If oGroup.Selected = True Then
                                oGC = New CBO_Groupcontact
                                oGC.Contact_id = oContact.Id
                                oGC.Group_id = oGroup.Group.Id

                                Provider.AddGroupcontact(oGC)
                            End If
                        Next
                    End If

                    If Progress.IsAborting Then
                        Exit Sub
                    End If
                Next

            Catch threadAbort As Threading.ThreadAbortException
            Catch threadInterrupted As Threading.ThreadInterruptedException
            Finally
                ' Runs on every way out: the normal end, Exit Sub after an abort, a caught thread
                ' abort or interrupt, or any other exception as it propagates.
                If Not Progress Is Nothing Then
                    Progress.EndProgress()
                End If
            End Try

        End Sub

        ''' <summary>
        ''' Copies the name, surname and phone of the failed row together with the reason, so
        ''' NotImportedData must have these four columns under the same translated names.
        ''' </summary>
        Private Sub AddError(ByVal tmpRow As DataRow, ByVal errorDesc As String)
            Dim tmpNewError As DataRow = NotImportedData.NewRow
            tmpNewError(Translator.GetExternalString("contact_name", "Ime")) = tmpRow(Translator.GetExternalString("contact_name", "Ime"))
            tmpNewError(Translator.GetExternalString("contact_surname", "Prezime")) = tmpRow(Translator.GetExternalString("contact_surname", "Prezime"))
            tmpNewError(Translator.GetExternalString("contact_gsm", "Broj telefona")) = tmpRow(Translator.GetExternalString("contact_gsm", "Broj telefona"))
            tmpNewError(Translator.GetExternalString("reason", "Razlog")) = errorDesc
            NotImportedData.Rows.Add(tmpNewError)
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Changing the value reloads a 50-row preview and rebuilds the column list, because the
        ''' captions depend on whether the first row is a header. Assigning the current value does
        ''' nothing.
        ''' </summary>
        Public Overrides Property Header() As Boolean
            Get
                Return HeaderRow
            End Get
            Set(ByVal Value As Boolean)
                ' The preview is reread only when LoadAllRows is False.
                If Value <> HeaderRow Then
                    HeaderRow = Value

                    If LoadAllRows = False Then
                        OpenWorkSheet(50)

                        SetColums()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' List entry n matches SourceData column n-1, because the "not selected" text sits at
        ''' index 0. When SourceData is Nothing, ExcelColumns keeps its previous contents.
        ''' </summary>
        Private Sub SetColums()
            Dim tmpColumn As DataColumn

            If (Not SourceData Is Nothing) Then
                ExcelColumns = New ArrayList
                ExcelColumns.Add(Translator.GetExternalString("column_not_selected", "Nije odabran"))

                For Each tmpColumn In SourceData.Columns
                    ExcelColumns.Add(tmpColumn.Caption)
                Next
            End If
        End Sub


#End Region

    End Class

End Namespace
