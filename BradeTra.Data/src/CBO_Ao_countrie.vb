''' <summary>
''' Holds one Ao_countrie record as a mutable object derived from CBO_Base. One constructor sets
''' every field, the parameterless one leaves strings Nothing and numbers 0, and each field has a
''' plain get/set property with no validation. IsEqual compares two instances field by field and
''' leaves Id out unless the caller asks for it.
''' </summary>
Public Class CBO_Ao_countrie
    Inherits CBO_Base

    Dim _Id As Integer
    Dim _Code As String
    Dim _Prefix As String
    Dim _Name As String
    Dim _Localname As String
    Dim _Priority As Integer

    Sub New(ByVal pId As Integer, _
            ByVal pCode As String, _
            ByVal pPrefix As String, _
            ByVal pName As String, _
            ByVal pLocalname As String, _
            ByVal pPriority As Integer)
        Me._Id = pId
        Me._Code = pCode
        Me._Prefix = pPrefix
        Me._Name = pName
        Me._Localname = pLocalname
        Me._Priority = pPriority
    End Sub

    Sub New()
        Me._Id = 0
        Me._Code = Nothing
        Me._Prefix = Nothing
        Me._Name = Nothing
        Me._Localname = Nothing
        Me._Priority = 0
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


    Public Property Prefix() As String
        Get
            Return Me._Prefix
        End Get
        Set(ByVal Value As String)
            Me._Prefix = Value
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


    Public Property Localname() As String
        Get
            Return Me._Localname
        End Get
        Set(ByVal Value As String)
            Me._Localname = Value
        End Set
    End Property


    Public Property Priority() As Integer
        Get
            Return Me._Priority
        End Get
        Set(ByVal Value As Integer)
            Me._Priority = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when Code, Prefix, Name, Localname and Priority all match, and checks Id only
    ''' when checkId is True, so by default records with Ids 3 and 8 but equal fields count as
    ''' equal. VB's string = treats Nothing like "", so a Nothing Name matches an empty one. Passing
    ''' Nothing as the argument throws NullReferenceException when its members are read.
    ''' </summary>
    Public Function IsEqual(ByVal Ao_countrie As CBO_Ao_countrie, ByVal Optional checkId As Boolean = False) As Boolean
        Dim res As Boolean = True
        If (checkId) Then
            res = Me.Id = Ao_countrie.Id
        End If

        If res And
            Me.Code = Ao_countrie.Code And
            Me.Prefix = Ao_countrie.Prefix And
            Me.Name = Ao_countrie.Name And
            Me.Localname = Ao_countrie.Localname And
            Me.Priority = Ao_countrie.Priority Then
            IsEqual = True
        Else
            IsEqual = False
        End If
    End Function
End Class
