''' <summary>
''' A menu item that carries an object (a group or a contact in the tray's send menu), beside the
''' string Tag that the text menu's placeholders use.
''' </summary>
Public Class MenuItemWithTag
    Inherits System.Windows.Forms.MenuItem

    Private _tagObject As Object

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property TagObject() As Object
        Get
            Return _tagObject
        End Get
        Set(ByVal Value As Object)
            _tagObject = Value
        End Set
    End Property
End Class
