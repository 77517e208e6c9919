''' <summary>
''' Holds one link between a contact and a group as three integers: its own Id, Contact_id and
''' Group_id. It has a full constructor, an empty one that zeroes all three, and plain properties.
''' </summary>
Public Class CBO_Groupcontact
    Inherits CBO_Base

    Dim _Id As Integer
    Dim _Contact_id As Integer
    Dim _Group_id As Integer

    Sub New(ByVal pId As Integer, _
            ByVal pContact_id As Integer, _
            ByVal pGroup_id As Integer)
        Me._Id = pId
        Me._Contact_id = pContact_id
        Me._Group_id = pGroup_id
    End Sub

    Sub New()
        Me._Id = 0
        Me._Contact_id = 0
        Me._Group_id = 0
    End Sub

    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal Value As Integer)
            Me._Id = Value
        End Set
    End Property


    Public Property Contact_id() As Integer
        Get
            Return Me._Contact_id
        End Get
        Set(ByVal Value As Integer)
            Me._Contact_id = Value
        End Set
    End Property


    Public Property Group_id() As Integer
        Get
            Return Me._Group_id
        End Get
        Set(ByVal Value As Integer)
            Me._Group_id = Value
        End Set
    End Property

    ''' <summary>
    ''' Two links are equal when Contact_id and Group_id both match. Id is compared only when
    ''' checkId is True, so rows with Ids 4 and 11 that both join contact 2 to group 5 are equal by
    ''' default.
    ''' </summary>
    Public Function IsEqual(ByVal Groupcontact As CBO_Groupcontact, ByVal Optional checkId As Boolean = False) As Boolean
        Dim res As Boolean = True
        If (checkId) Then
            res = Me.Id = Groupcontact.Id
        End If

        If res And
            Me.Contact_id = Groupcontact.Contact_id And
            Me.Group_id = Groupcontact.Group_id Then
            IsEqual = True
        Else
            IsEqual = False
        End If
    End Function
End Class
