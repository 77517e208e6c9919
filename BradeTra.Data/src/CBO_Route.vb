''' <summary>
''' Route entity, identified by Code.
''' </summary>
Public Class CBO_Route
    Inherits CBO_Base

    Dim _Id As Integer
    Dim _Code As String
    Dim _Descr As String

    ''' <summary>
    ''' Stores the three values as given. Nothing here checks that Code is non-empty or unique.
    ''' </summary>
    Sub New(ByVal pId As Integer, _
            ByVal pCode As String, _
            ByVal pDescr As String)
        Me._Id = pId
        Me._Code = pCode
        Me._Descr = pDescr
    End Sub

    Sub New()
        Me._Id = 0
        Me._Code = Nothing
        Me._Descr = Nothing
    End Sub

    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal Value As Integer)
            Me._Id = Value
        End Set
    End Property


    Public Property Code() As String
        Get
            Return Me._Code
        End Get
        Set(ByVal Value As String)
            Me._Code = Value
        End Set
    End Property


    Public Property Descr() As String
        Get
            Return Me._Descr
        End Get
        Set(ByVal Value As String)
            Me._Descr = Value
        End Set
    End Property

    ''' <summary>
    ''' Code and Descr are compared; the Id counts only when checkId is True.
    ''' </summary>
    Public Function IsEqual(ByVal Route As CBO_Route, ByVal Optional checkId As Boolean = False) As Boolean
        ' res starts True, so with checkId False two routes with different Ids but the same Code
        ' and Descr are equal.
        Dim res As Boolean = True
        If (checkId) Then
            res = Me.Id = Route.Id
        End If

        If res And
            Me.Code = Route.Code And
            Me.Descr = Route.Descr Then
            ' Both tests use VB's string =, so a Code of Nothing equals a Code of "". And
            ' evaluates both comparisons regardless of res.
            IsEqual = True
        Else
            IsEqual = False
        End If
    End Function
End Class
