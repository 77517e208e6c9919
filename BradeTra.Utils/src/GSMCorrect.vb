''' <summary>
''' Normalises phone numbers into full international form using country and network prefixes loaded
''' through the data provider. ReloadPrefixes groups the provider's rows into GSMCountry entries,
''' each holding a country prefix, a priority and its network prefixes, and the constructor runs it
''' immediately. The public getCorrectedNumber cleans the input and first tries to accept it as
''' already international. It then tries adding each country prefix in load order, and finally falls
''' back to the raw digits when the length is plausible.
''' </summary>
Public Class GSMCountry
    Public Prefix As String
    Public Priority As Integer
    Public NetworkPrefixes As ArrayList

    Public Sub New(ByVal Prefix As String, ByVal Priority As Integer)
        Me.Prefix = Prefix
        Me.Priority = Priority
        Me.NetworkPrefixes = New ArrayList
    End Sub

End Class

Public Class GSMCorrecter
    Private Countries As ArrayList

    Private _provider As DataProvider

    Private _useRussianConversion As Boolean = False

    Public Sub New(ByVal provider As DataProvider, Optional ByVal useRussianConversion As Boolean = False)
        _provider = provider
        _useRussianConversion = useRussianConversion
        ReloadPrefixes()
    End Sub

    Public Property UseRussianConversion() As Boolean
        Get
            Return _useRussianConversion
        End Get
        Set(ByVal Value As Boolean)
            _useRussianConversion = Value
        End Set
    End Property

    Public Sub ReloadPrefixes()
        Dim dr As IDataReader
        Dim gsmc As GSMCountry
        Dim tempPriority As Integer
        Countries = New ArrayList

        dr = _provider.GetPreferredPrefixes()
        gsmc = New GSMCountry("", 0)
        ' Rows must arrive grouped by the country prefix in column 0, because a new GSMCountry
        ' starts whenever that value changes. Priority comes from column 2 of the group's first
        ' row, with null read as 0.
        Do While dr.Read()
            If dr(0) <> gsmc.Prefix Then
                ' The starting placeholder has no network prefixes, so it is never added.
                If gsmc.NetworkPrefixes.Count > 0 Then
                    Countries.Add(gsmc)

                End If
                If dr(2).GetType Is GetType(System.DBNull) Then
                    tempPriority = 0
                Else
                    tempPriority = CInt(dr(2))
                End If
                gsmc = New GSMCountry(CStr(dr(0)), tempPriority)
            End If
            gsmc.NetworkPrefixes.Add(dr(1))
        Loop
        ' Adds the last group, since no later prefix change triggers it inside the loop.
        If gsmc.NetworkPrefixes.Count > 0 Then
            Countries.Add(gsmc)
        End If
        dr.Close()
        dr = Nothing
    End Sub

    ''' <summary>
    ''' Keeps only digit characters; when none are found the result is Nothing, which the caller
    ''' treats as empty.
    ''' </summary>
    Public Function removeAllButNumbers(ByVal input As String)
        Dim ctr As Integer = 0
        Dim output As String

        For ctr = 0 To Len(input) - 1
            Dim chr As Char
            chr = input.Substring(ctr, 1)
            If Char.IsDigit(chr) Then
                output += chr
            End If
        Next
        Return output
    End Function

    Protected Function getStartingNetwork(ByVal gsmNumber As String, ByVal gsmc As GSMCountry) As String
        Dim gn As String
        Dim matchedPrefix As String = ""
        For Each gn In gsmc.NetworkPrefixes
            If gsmNumber.StartsWith(gn) Then
                matchedPrefix = gn
                Exit For
            End If
        Next gn
        Return matchedPrefix
    End Function

    Protected Function getCorrectedNumber(ByVal gsmNumber As String, ByVal gsmc As GSMCountry, ByVal PresumeCorrect As Boolean)
        Dim gn As String
        Dim corrected As String = ""
        ' The loop does not stop on a match, so the last matching network prefix decides. For
        ' country 387 and network 61, '061123456' loses its zero and becomes '38761123456'.
        For Each gn In gsmc.NetworkPrefixes
            If PresumeCorrect AndAlso gsmNumber.StartsWith(gsmc.Prefix & gn) Then
                corrected = gsmNumber
            ElseIf Not PresumeCorrect Then
                If gsmNumber.StartsWith(gn) Then
                    corrected = gsmc.Prefix & gsmNumber
                ElseIf gsmNumber.StartsWith("0" & gn) Then
                    corrected = gsmc.Prefix & gsmNumber.Substring(1, Len(gsmNumber) - 1)
                End If
            End If

        Next gn
        Return corrected
    End Function

    Function getCorrectedNumber(ByVal gsmNumber As String) As String
        Dim ctr As Integer
        Dim correctedNumber As String = ""
        ' Example: '+387 61 123-456' becomes '38761123456', which is longer than 10 digits and is
        ' first checked as already international.
        gsmNumber = removeAllButNumbers(gsmNumber)
        Dim gsmc As GSMCountry
        If gsmNumber <> Nothing Then
            ' A leading 00 is removed before the Russian rule turns a leading 8 into 7.
            If gsmNumber.StartsWith("00") Then
                gsmNumber = gsmNumber.Substring(2, Len(gsmNumber) - 2)
            End If
            If _useRussianConversion AndAlso gsmNumber.StartsWith("8") Then
                gsmNumber = "7" & gsmNumber.Substring(1, gsmNumber.Length - 1)
            End If

            If Len(gsmNumber) > 10 Then
                ctr = 0
                Do While ctr < Countries.Count And correctedNumber = ""
                    gsmc = CType(Countries.Item(ctr), GSMCountry)
                    correctedNumber = getCorrectedNumber(gsmNumber, gsmc, True)
                    ctr += 1
                Loop
            End If
            ctr = 0
            Do While ctr < Countries.Count And correctedNumber = ""
                gsmc = CType(Countries.Item(ctr), GSMCountry)
                ' Only countries before the first one with priority 0 are tried for adding a
                ' prefix, so the provider's row order decides which take part.
                If gsmc.Priority = 0 Then Exit Do
                correctedNumber = getCorrectedNumber(gsmNumber, gsmc, False)
                ctr += 1
            Loop
            ' When nothing matched, 10 to 19 digits are returned unchanged; anything else yields
            ' an empty string.
            If correctedNumber = "" AndAlso (Len(gsmNumber) >= 10 And Len(gsmNumber) < 20) Then
                correctedNumber = gsmNumber
            End If
        End If
        Return correctedNumber
    End Function

End Class
