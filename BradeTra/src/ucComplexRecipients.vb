Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' The recipients of a message to "outer" recipients: rows taken from an Excel sheet (ucOuter),
''' with their numbers corrected. The table keeps the sheet's columns, so the text can name them
''' as &lt;column&gt; placeholders.
''' </summary>
Public Class ucComplexRecipients
    Inherits ucBaseControl

    Public Event RowCountChanged(ByVal sender As Object, ByVal count As Integer)

    Private _correcter As GSMCorrecter
    Private _gsmColumnIndex As Integer = -1

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        DefaultGridAdaptor.Add_AllHandlers(ugRecipients)
    End Sub

    ''' <summary>
    ''' Corrects the numbers of the rows added.
    ''' </summary>
    Public Property Correcter() As GSMCorrecter
        Get
            Return _correcter
        End Get
        Set(ByVal Value As GSMCorrecter)
            _correcter = Value
        End Set
    End Property

    ''' <summary>
    ''' The grid of the recipients; its DataSource is the DataTable of rows.
    ''' </summary>
    Public ReadOnly Property RecipientsGrid() As UltraGrid
        Get
            Return ugRecipients
        End Get
    End Property

    ''' <summary>
    ''' Position of the number column in the table; -1 while the table is empty.
    ''' </summary>
    Public ReadOnly Property GSMColumnIndex() As Integer
        Get
            Return _gsmColumnIndex
        End Get
    End Property

    Public ReadOnly Property RecipientCount() As Integer
        Get
            ' Rows are never accepted, so a deleted one leaves the table.
            Dim table As DataTable = Nothing
            If TypeOf ugRecipients.DataSource Is DataTable Then table = CType(ugRecipients.DataSource, DataTable)
            If table Is Nothing Then Return 0
            Return table.Rows.Count
        End Get
    End Property

    Public Sub ClearAll()
        ugRecipients.DataSource = Nothing
        _gsmColumnIndex = -1
        RaiseEvent RowCountChanged(Me, 0)
    End Sub

    ''' <summary>
    ''' Copies the chosen rows of the container's grid (or all of them when Selected is False).
    ''' The number in the GSM column is corrected; rows whose number can't be corrected, or that
    ''' are already here, are left out. Rows of a sheet with other columns replace the current ones.
    ''' </summary>
    Public Sub AddData(ByVal container As DragDropContainer)
        Dim source As DataTable = Nothing
        If TypeOf container.Grid.DataSource Is DataTable Then source = CType(container.Grid.DataSource, DataTable)
        If source Is Nothing OrElse Not source.Columns.Contains(container.GSMColumn) Then Return

        Dim table As DataTable = Nothing
        If TypeOf ugRecipients.DataSource Is DataTable Then table = CType(ugRecipients.DataSource, DataTable)
        If table Is Nothing OrElse Not SameColumns(table, source) Then
            table = source.Clone()
            table.Columns(container.GSMColumn).DataType = GetType(String)
        End If
        _gsmColumnIndex = table.Columns.IndexOf(container.GSMColumn)

        Dim rows As IEnumerable = container.Grid.Rows
        If container.Selected Then rows = container.Grid.Selected.Rows

        Dim known As New Hashtable
        For Each existing As DataRow In table.Rows
            known(CStr(existing(_gsmColumnIndex))) = True
        Next
        For Each row As UltraGridRow In rows
            Dim raw As Object = row.Cells(container.GSMColumn).Value
            If Not raw Is Nothing AndAlso Not IsDBNull(raw) Then
                Dim gsm As String = CStr(raw)
                If Not _correcter Is Nothing Then gsm = _correcter.getCorrectedNumber(gsm)
                If gsm <> "" AndAlso Not known.ContainsKey(gsm) Then
                    known(gsm) = True

                    Dim newRow As DataRow = table.NewRow()
                    For Each col As DataColumn In table.Columns
                        Dim value As Object = row.Cells(col.ColumnName).Value
                        If Not value Is Nothing Then newRow(col.ColumnName) = value
                    Next
                    newRow(_gsmColumnIndex) = gsm
                    table.Rows.Add(newRow)
                End If
            End If
        Next

        ugRecipients.DataSource = Nothing
        ugRecipients.DataSource = table
        RaiseEvent RowCountChanged(Me, RecipientCount)
    End Sub

    Private Function SameColumns(ByVal a As DataTable, ByVal b As DataTable) As Boolean
        If a.Columns.Count <> b.Columns.Count Then Return False
        For i As Integer = 0 To a.Columns.Count - 1
            If a.Columns(i).ColumnName <> b.Columns(i).ColumnName Then Return False
        Next
        Return True
    End Function

    Private Sub OnRowsDeleting(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) Handles ugRecipients.BeforeRowsDeleted
        e.DisplayPromptMsg = False
    End Sub

    Private Sub OnRowsDeleted(ByVal sender As Object, ByVal e As EventArgs) Handles ugRecipients.AfterRowsDeleted
        RaiseEvent RowCountChanged(Me, RecipientCount)
    End Sub

    Private Sub Recipients_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles MyBase.DragOver, ugRecipients.DragOver
        If e.Data.GetDataPresent(GetType(DragDropContainer)) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub Recipients_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles MyBase.DragDrop, ugRecipients.DragDrop
        If e.Data.GetDataPresent(GetType(DragDropContainer)) Then
            AddData(CType(e.Data.GetData(GetType(DragDropContainer)), DragDropContainer))
        End If
    End Sub

End Class
