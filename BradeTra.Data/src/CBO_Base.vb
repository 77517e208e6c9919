''' <summary>
''' Abstract base with nothing but an empty constructor; each record class inherits it.
''' </summary>
Public MustInherit Class CBO_Base

    Public Sub New()
    End Sub
End Class
