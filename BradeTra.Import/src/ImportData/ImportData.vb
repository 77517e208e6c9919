' Drives a step-by-step import: ImportWizard walks through the wizard controls that an
' ImportSourceBase supplies, and the source holds the data and performs the import. The shared
' Start builds an ExcelImport, gives it the DataProvider and creates the wizard, whose constructor
' runs the wizard form. Navigation validates the current step before going forward but not before
' going back. On the last step the source's Finish is called. The source keeps the source table,
' the destination table, the rows that were not imported, and a group list whose indexes match the
' names returned by ContactGroups.
Namespace ImportData
    Public Class ImportWizard
        ''' <summary>
        ''' Shared with frmImportWizard, which receives this wizard through Start.
        ''' </summary>
        Public oSource As ImportSourceBase

        Private oCurrentControl As ucImportWizardControl
        ''' <summary>
        ''' 1-based step number; control index i is shown when i = iCurrentPosition - 1. It goes one
        ''' past TotalSteps after Finish has run.
        ''' </summary>
        Private iCurrentPosition As Integer
        ''' <summary>
        ''' Sets up the first step before handing the wizard to the form, then disposes the form
        ''' once its Start returns.
        ''' </summary>
        Private Sub New(ByRef source As ImportSourceBase)
            Dim iw As New frmImportWizard

            oSource = source

            SetControl(1)

            iw.Start(Me)
            iw.Dispose()
        End Sub

        Public Shared Function Start(ByRef Provider As DataProvider) As Boolean
            Dim oSource As ImportSourceBase

            oSource = New ExcelImport

            ' The provider must be set before ContactGroups or CreateNewGroup is used, because
            ' both go through it.
            oSource.SetProvider = Provider

            Dim iw As ImportWizard

            iw = New ImportWizard(oSource)
        End Function

        ''' <summary>
        ''' A step change is allowed on first use, when moving back (no validation), or when the
        ''' current control's ValidateData returns True. Every other control is hidden. For example,
        ''' Value 2 shows, focuses and starts ControlsArray(1). Each element must be a
        ''' ucImportWizardControl, because it is assigned to oCurrentControl.
        ''' </summary>
        Private Sub SetControl(ByVal Value As Integer)
            Dim bSetControl As Boolean

            bSetControl = False

            If oCurrentControl Is Nothing Then
                bSetControl = True
            ElseIf iCurrentPosition > Value Then
                bSetControl = True
            Else
                If oCurrentControl.ValidateData Then
                    bSetControl = True
                End If
            End If

            If bSetControl Then
                iCurrentPosition = Value

                Dim i As Integer

                For i = 0 To oSource.ControlsArray.Length - 1
                    If i = iCurrentPosition - 1 Then
                        oCurrentControl = oSource.ControlsArray(i)
                        oCurrentControl.Visible = True
                        oCurrentControl.Focus()

                        oCurrentControl.Start()
                    Else
                        oSource.ControlsArray(i).Visible = False
                    End If
                Next
            End If
        End Sub
        Public Sub MoveNext()
            ' On the last step Finish runs only after validation. The position then becomes
            ' TotalSteps + 1, for example 3 steps gives 4.
            If iCurrentPosition = oSource.ControlsArray.Length Then
                If oCurrentControl.ValidateData Then
                    oSource.Finish()
                    iCurrentPosition += 1
                End If
            Else
                ' Not at the last step yet, so the target stays within the array.
                SetControl(iCurrentPosition + 1)
            End If
        End Sub
        Public Sub MoveBack()
            ' Does nothing on step 1, so the position never drops below 1.
            If iCurrentPosition > 1 Then
                SetControl(iCurrentPosition - 1)
            End If
        End Sub

        Public ReadOnly Property CurrentPosition() As Integer
            Get
                Return iCurrentPosition
            End Get
        End Property
        Public ReadOnly Property TotalSteps() As Integer
            Get
                Return oSource.ControlsArray.Length
            End Get
        End Property
    End Class

    Public Class ImportSourceBase
        Protected ControlsArrayList As Windows.Forms.Control()
        Protected SourceData As System.Data.DataTable
        Protected DestinationData As System.Data.DataTable
        Protected Groups As ArrayList
        Protected GroupNames As ArrayList
        Protected Provider As DataProvider
        Protected Mappings As DataMapping
        Protected NotImportedData As System.Data.DataTable

        ''' <summary>
        ''' The column headers come from Translator with local fallbacks, so derived sources must
        ''' add rows using the same translated names.
        ''' </summary>
        Sub New()
            DestinationData = New System.Data.DataTable
            DestinationData.Columns.Add(Translator.GetExternalString("contact_name", "Ime"), GetType(String))
            DestinationData.Columns.Add(Translator.GetExternalString("contact_surname", "Prezime"), GetType(String))
            DestinationData.Columns.Add(Translator.GetExternalString("contact_gsm", "Broj telefona"), GetType(String))
            DestinationData.Columns.Add(Translator.GetExternalString("contact_datebirth", "Datum rođenja"), GetType(DateTime))
            DestinationData.Columns.Add(Translator.GetExternalString("contact_sex", "Spol"), GetType(String))
            DestinationData.Columns.Add(Translator.GetExternalString("contact_desc", "Opis"), GetType(String))

            ' Failed rows keep the identifying fields plus a reason text, and ImportedString
            ' counts them.
            NotImportedData = New System.Data.DataTable
            NotImportedData.Columns.Add(Translator.GetExternalString("contact_name", "Ime"), GetType(String))
            NotImportedData.Columns.Add(Translator.GetExternalString("contact_surname", "Prezime"), GetType(String))
            NotImportedData.Columns.Add(Translator.GetExternalString("contact_gsm", "Broj telefona"), GetType(String))
            NotImportedData.Columns.Add(Translator.GetExternalString("reason", "Razlog"), GetType(String))
        End Sub

        Public Overridable Sub OpenSource(ByVal sourceName As String)
            'filename/servername/dataproviderconnectionstring
        End Sub

        Public ReadOnly Property ControlsArray() As Control()
            Get
                Return ControlsArrayList
            End Get
        End Property
        Public Overridable Sub Finish()
        End Sub

        Public ReadOnly Property PreviewDestinationData() As DataTable
            Get
                Return DestinationData
            End Get
        End Property

        Public ReadOnly Property PreviewSourceData() As DataTable
            Get
                Return SourceData
            End Get
        End Property

        Public Overridable Sub SetColumnMappings(ByVal MappingDefinition As DataMapping)

        End Sub

        ''' <summary>
        ''' The empty base getter returns Nothing, so a source without an override yields no column
        ''' list.
        ''' </summary>
        Public Overridable ReadOnly Property SourceColumns() As System.Collections.IList
            Get

            End Get
        End Property

        Public Overridable ReadOnly Property OpenSourceFilterString() As String
            Get
                Return "Sve datoteke (*.*)|*.*"
            End Get
        End Property

        Public Overridable ReadOnly Property SourceName() As String
            Get
                Return "datoteku"
            End Get
        End Property

        Public Overridable ReadOnly Property SourceTables() As System.Collections.IList
            Get

            End Get
        End Property

        Public Overridable Sub OpenSourceTable(ByVal SourceTableName As String, Optional ByVal AllRows As Boolean = False)

        End Sub

        ''' <summary>
        ''' Rebuilds both lists on every read, which clears all earlier selections. Groups and
        ''' GroupNames are filled in the same order, so a name's index is the index that SetGroup
        ''' expects.
        ''' </summary>
        Public ReadOnly Property ContactGroups() As System.Collections.IList
            Get
                GroupNames = New ArrayList
                Groups = New ArrayList

                For Each oGroup As CBO_Group In Provider.GetAllGroups
                    Dim oContGroup As New GroupContact
                    oContGroup.Group = oGroup
                    oContGroup.Selected = False
                    Groups.Add(oContGroup)
                    GroupNames.Add(oGroup.Name)
                Next
                Return GroupNames
            End Get
        End Property

        Public Overridable Property Header() As Boolean
            Get

            End Get
            Set(ByVal Value As Boolean)

            End Set
        End Property

        ''' <summary>
        ''' An empty input does nothing. A duplicate name shows its own message, and any other
        ''' failure shows the exception text. Groups is not refreshed, so ContactGroups must be read
        ''' again to include the new group.
        ''' </summary>
        Public Sub CreateNewGroup()
            Dim sGroup As String
            Dim oGroup As CBO_Group

            sGroup = frmInputBox.InputBox(Translator.GetExternalString("enter_group_name", ""), Translator.GetExternalString("add_record", ""), "")

            If sGroup <> "" Then
                oGroup = New CBO_Group(0, sGroup, "", 0)

                Try
                    Provider.AddGroup(oGroup)
                Catch ex As UniqueKeyViolationException
                    frmMessageBox.MsgBox(Translator.GetExternalString("group_already_exists", ""), MsgBoxStyle.OkOnly, "SMS Messenger", True)
                Catch ex As Exception
                    frmMessageBox.MsgBox(Translator.GetExternalString("error", "") & ":" & ex.Message, MsgBoxStyle.OkOnly, "SMS Messenger", True)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Matching is case-insensitive through ToUpper: "m" gives "Muški", "f" or "ž" gives
        ''' "Ženski", and anything else gives "Nepoznat".
        ''' </summary>
        Protected Function ConvertSex(ByVal value As String) As String
            Dim sTemp As String
            sTemp = value.ToUpper

            Select Case sTemp
                Case "M"
                    Return "Muški"
                Case "F", "Ž"
                    Return "Ženski"
                Case Else
                    Return "Nepoznat"
            End Select
        End Function
        ''' <summary>
        ''' Expects ConvertSex's output and is case-sensitive: "Muški" gives 1, "Ženski" gives 2,
        ''' and any other value gives 3.
        ''' </summary>
        Protected Function ConvertSex2Integer(ByVal value As String) As Integer
            Select Case value
                Case "Muški"
                    Return 1
                Case "Ženski"
                    Return 2
                Case Else
                    Return 3
            End Select
        End Function

        Public WriteOnly Property SetProvider() As DataProvider
            Set(ByVal Value As DataProvider)
                Provider = Value
            End Set
        End Property

        ''' <summary>
        ''' Index refers to the list built by the latest read of ContactGroups. Without that read
        ''' Groups is Nothing.
        ''' </summary>
        Public Sub SetGroup(ByVal Index As Integer, ByVal Value As Boolean)
            Dim oCG As GroupContact

            oCG = Groups(Index)

            oCG.Selected = Value
        End Sub

        Public ReadOnly Property RowsCount() As Integer
            Get
                If Not SourceData Is Nothing Then
                    Dim oView As New DataView
                    oView.Table = SourceData
                    ' CurrentRows already includes Unchanged, Added and ModifiedCurrent rows, so
                    ' only deleted rows are left out of the count.
                    oView.RowStateFilter = DataViewRowState.CurrentRows Or DataViewRowState.Unchanged
                    Return oView.Count
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gives "imported/total", where imported = destination rows - not-imported rows. For
        ''' example, 10 rows with 3 failures gives "7/10". The result is empty when DestinationData
        ''' is Nothing.
        ''' </summary>
        Public ReadOnly Property ImportedString() As String
            Get
                Dim sRet As String = ""
                If Not DestinationData Is Nothing Then
                    If Not NotImportedData Is Nothing AndAlso NotImportedData.Rows.Count > 0 Then
                        sRet = (DestinationData.Rows.Count - NotImportedData.Rows.Count).ToString()
                    Else
                        sRet = DestinationData.Rows.Count.ToString()
                    End If

                    sRet = sRet & "/" & DestinationData.Rows.Count.ToString()
                End If

                Return sRet
            End Get
        End Property

        Public ReadOnly Property NotImported() As DataTable
            Get
                Return NotImportedData
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Pairs a group with the user's choice of whether imported contacts join it.
    ''' </summary>
    Public Class GroupContact
        Public Group As CBO_Group
        Public Selected As Boolean
    End Class
End Namespace
