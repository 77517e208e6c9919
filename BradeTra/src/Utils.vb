Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Message text helpers (GSM 7-bit alphabet, placeholders) and the check made before an Excel
''' import.
''' </summary>
Public Module Utils

    ''' <summary>
    ''' The GSM 03.38 default alphabet and its extension table; any other character needs Unicode
    ''' data coding.
    ''' </summary>
    Private Const GSMChars As String = "@£$¥èéùìòÇ" & vbLf & "Øø" & vbCr & "ÅåΔ_ΦΓΛΩΠΨΣΘΞÆæßÉ !""#¤%&'()*+,-./0123456789:;<=>?" & _
        "¡ABCDEFGHIJKLMNOPQRSTUVWXYZÄÖÑÜ§¿abcdefghijklmnopqrstuvwxyzäöñüà" & "^{}\[~]|€"

    ''' <summary>
    ''' Latin letters outside the GSM alphabet and the plain letters they become.
    ''' </summary>
    Private Const FromChars As String = "čćšžđČĆŠŽĐáâãíîïóôõúûýÿçêëÁÂÃÍÎÏÓÔÕÚÛÝ"
    Private Const ToChars As String = "ccszdCCSZDaaaiiiooouuyycee" & "AAAIIIOOOUUY"

    ''' <summary>
    ''' Excel sheets are read by a managed reader, so no data-access components are needed.
    ''' </summary>
    Public Function IsMDACOK(ByVal showMessage As Boolean) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' True when the text holds a character that the GSM 7-bit alphabet lacks.
    ''' </summary>
    Public Function IsUnicode(ByVal text As String) As Boolean
        If text Is Nothing Then Return False
        For Each c As Char In text
            If GSMChars.IndexOf(c) < 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Replaces accented letters with plain ones and drops every other character the GSM
    ''' alphabet lacks, e.g. "Čestitka ✓" becomes "Cestitka ".
    ''' </summary>
    Public Function RemoveSpecialCharacters(ByVal text As String) As String
        If text Is Nothing Then Return Nothing
        Dim sb As New StringBuilder(text.Length)
        For Each c As Char In text
            Dim i As Integer = FromChars.IndexOf(c)
            If i >= 0 Then
                sb.Append(ToChars(i))
            ElseIf GSMChars.IndexOf(c) >= 0 Then
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' A &lt;column&gt; placeholder, the column's name in group 1 (MessagePreparator fills it).
    ''' </summary>
    Friend Const PlaceholderPattern As String = "<([^<>\r\n]+)>"

    ''' <summary>
    ''' True when the text holds a &lt;column&gt; placeholder to be filled per recipient.
    ''' </summary>
    Public Function IsMessageComplex(ByVal text As String) As Boolean
        If text Is Nothing Then Return False
        Return Regex.IsMatch(text, PlaceholderPattern)
    End Function

End Module
