''' <summary>
''' Exception type with only a parameterless constructor, so it carries no custom message or inner
''' exception.
''' </summary>
Public Class UniqueKeyViolationException
    Inherits System.Exception

    Public Sub New()
    End Sub
End Class
