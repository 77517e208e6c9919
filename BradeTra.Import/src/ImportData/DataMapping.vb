' Names the source column for each contact field; a StartNumber of zero or more replaces mapped
' names with generated ones.
Namespace ImportData
    Public NotInheritable Class DataMapping
        Public Name As String
        Public Surname As String
        Public PhoneNo As String
        Public BirthDate As String
        Public Sex As String
        Public Description As String
        Public StartNumber As Integer = -1
    End Class
End Namespace
