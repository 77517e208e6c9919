''' <summary>
''' Holds one message type as an Id and a Name, with a full constructor, an empty one and plain
''' get/set properties.
''' </summary>
Public Class CBO_Messagetype
    Inherits CBO_Base

    Dim _Id As Integer
    Dim _Name As String

    Sub New(ByVal pId As Integer, _
            ByVal pName As String)
        Me._Id = pId
        Me._Name = pName
    End Sub

    Sub New()
        Me._Id = 0
        Me._Name = Nothing
    End Sub

    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal Value As Integer)
            Me._Id = Value
        End Set
    End Property


    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal Value As String)
            Me._Name = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares Name only unless checkId is True. A Nothing Name matches an empty one because VB
    ''' string equality treats Nothing as "".
    ''' </summary>
    Public Function IsEqual(ByVal Messagetype As CBO_Messagetype, ByVal Optional checkId As Boolean = False) As Boolean
        Dim res As Boolean = True
        If (checkId) Then
            res = Me.Id = Messagetype.Id
        End If

        If res And
            Me.Name = Messagetype.Name Then
            IsEqual = True
        Else
            IsEqual = False
        End If
    End Function
End Class
