''' <summary>
''' Holds one group record (Id, Name, Description and a Ccount number) with a full constructor, an
''' empty one and plain get/set properties. IsEqual compares Name and Description, and compares Id
''' only when asked.
''' </summary>
Public Class CBO_Group
    Inherits CBO_Base

    Dim _Id As Integer
    Dim _Name As String
    Dim _Description As String
    Dim _Ccount As Integer

    ''' <summary>
    ''' pCcount is optional and defaults to 0, so callers that only know Id, Name and Description
    ''' can leave it out.
    ''' </summary>
    Sub New(ByVal pId As Integer, _
            ByVal pName As String, _
            ByVal pDescription As String, Optional ByVal pCcount As Integer = 0)
        Me._Id = pId
        Me._Name = pName
        Me._Description = pDescription
        Me._Ccount = pCcount
    End Sub

    Sub New()
        Me._Id = 0
        Me._Name = Nothing
        Me._Description = Nothing
        Me._Ccount = 0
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


    Public Property Description() As String
        Get
            Return Me._Description
        End Get
        Set(ByVal Value As String)
            Me._Description = Value
        End Set
    End Property


    Public Property Ccount() As Integer
        Get
            Return Me._Ccount
        End Get
        Set(ByVal Value As Integer)
            Me._Ccount = Value
        End Set
    End Property

    ''' <summary>
    ''' Ccount is left out of the comparison, so groups with equal Name and Description but Ccount 2
    ''' and 9 are equal. VB's And evaluates every operand, so all comparisons run even after res is
    ''' False.
    ''' </summary>
    Public Function IsEqual(ByVal Group As CBO_Group, ByVal Optional checkId As Boolean = False) As Boolean
        Dim res As Boolean = True
        If (checkId) Then
            res = Me.Id = Group.Id
        End If

        If res And
            Me.Name = Group.Name And
            Me.Description = Group.Description Then
            IsEqual = True
        Else
            IsEqual = False
        End If
    End Function
End Class
