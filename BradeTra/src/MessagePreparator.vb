Imports System.Text.RegularExpressions

''' <summary>
''' Forms one message per recipient row: each &lt;column&gt; placeholder in the text is replaced by
''' that row's value of the column (names compared without regard to case). PreparedTable holds
''' the number at GSMFieldIndex and the text at TextFieldIndex, plus CONTACT_ID and GROUP_ID when
''' the source has them.
''' </summary>
Public Class MessagePreparator
    Public Shared GSMFieldIndex As Integer = 0
    Public Shared TextFieldIndex As Integer = 1

    Private _table As DataTable
    Private _maxLength As Integer = 0

    ''' <summary>
    ''' Rows with an empty number are left out. With removeSpecialCharacters set, each formed text
    ''' is cut down to the GSM alphabet.
    ''' </summary>
    Public Sub New(ByVal sender As String, ByVal text As String, ByVal source As DataTable, ByVal gsmColumnIndex As Integer, ByVal removeSpecialCharacters As Boolean)
        _table = New DataTable("PreparedMessages")
        _table.Columns.Add("GSM", GetType(String))
        _table.Columns.Add("TEXT", GetType(String))

        Dim hasIds As Boolean = source.Columns.Contains("CONTACT_ID") AndAlso source.Columns.Contains("GROUP_ID")
        If hasIds Then
            _table.Columns.Add("CONTACT_ID", GetType(Integer))
            _table.Columns.Add("GROUP_ID", GetType(Integer))
        End If

        For Each row As DataRow In source.Rows
            Dim gsm As String = ""
            If Not IsDBNull(row(gsmColumnIndex)) Then gsm = CStr(row(gsmColumnIndex)).Trim()
            If gsm <> "" Then
                Dim formed As String = Merge(text, row)
                If removeSpecialCharacters Then formed = Utils.RemoveSpecialCharacters(formed)
                If formed.Length > _maxLength Then _maxLength = formed.Length

                Dim newRow As DataRow = _table.NewRow()
                newRow(GSMFieldIndex) = gsm
                newRow(TextFieldIndex) = formed
                If hasIds Then
                    newRow("CONTACT_ID") = row("CONTACT_ID")
                    newRow("GROUP_ID") = row("GROUP_ID")
                End If
                _table.Rows.Add(newRow)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A placeholder naming no column of the row stays as written; a null value becomes "".
    ''' Dates are written without their time when the time is midnight.
    ''' </summary>
    Private Shared Function Merge(ByVal text As String, ByVal row As DataRow) As String
        Dim merger As New RowMerger(row)
        Return Regex.Replace(text, Utils.PlaceholderPattern, New MatchEvaluator(AddressOf merger.Evaluate))
    End Function

    ''' <summary>
    ''' Gives each placeholder its value in one row.
    ''' </summary>
    Private Class RowMerger
        Private _row As DataRow

        Public Sub New(ByVal row As DataRow)
            _row = row
        End Sub

        Public Function Evaluate(ByVal m As Match) As String
            Dim name As String = m.Groups(1).Value
            If Not _row.Table.Columns.Contains(name) Then Return m.Value
            Dim value As Object = _row(name)
            If IsDBNull(value) Then Return ""
            If TypeOf value Is DateTime Then
                Dim d As DateTime = CType(value, DateTime)
                If d.TimeOfDay = TimeSpan.Zero Then Return d.ToShortDateString()
            End If
            Return CStr(value).Trim()
        End Function
    End Class

    Public ReadOnly Property PreparedTable() As DataTable
        Get
            Return _table
        End Get
    End Property

    ''' <summary>
    ''' Length of the longest formed text.
    ''' </summary>
    Public ReadOnly Property MaxLength() As Integer
        Get
            Return _maxLength
        End Get
    End Property
End Class
