''' <summary>
''' Holds one recipient row that ties a message (Messages_id) to a group, a contact and a Gsm
''' string. It has a full constructor, an empty one and plain get/set properties, and IsEqual
''' compares every field except Id unless asked.
''' </summary>
Public Class CBO_Recipient
    Inherits CBO_Base

    Dim _Id As Integer
    Dim _Messages_id As Integer
    Dim _Group_id As Integer
    Dim _Contact_id As Integer
    ''' <summary>
    ''' Gsm is the only text field and is kept exactly as given, with no trimming or format check.
    ''' </summary>
    Dim _Gsm As String

    Sub New(ByVal pId As Integer, _
            ByVal pMessages_id As Integer, _
            ByVal pGroup_id As Integer, _
            ByVal pContact_id As Integer, _
            ByVal pGsm As String)
        Me._Id = pId
        Me._Messages_id = pMessages_id
        Me._Group_id = pGroup_id
        Me._Contact_id = pContact_id
        Me._Gsm = pGsm
    End Sub

    ''' <summary>
    ''' An empty recipient has every id set to 0 and Gsm set to Nothing.
    ''' </summary>
    Sub New()
        Me._Id = 0
        Me._Messages_id = 0
        Me._Group_id = 0
        Me._Contact_id = 0
        Me._Gsm = Nothing
    End Sub

    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal Value As Integer)
            Me._Id = Value
        End Set
    End Property

    Public Property Messages_id() As Integer
        Get
            Return Me._Messages_id
        End Get
        Set(ByVal Value As Integer)
            Me._Messages_id = Value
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


    Public Property Contact_id() As Integer
        Get
            Return Me._Contact_id
        End Get
        Set(ByVal Value As Integer)
            Me._Contact_id = Value
        End Set
    End Property

    Public Property Gsm() As String
        Get
            Return Me._Gsm
        End Get
        Set(ByVal Value As String)
            Me._Gsm = Value
        End Set
    End Property

    ''' <summary>
    ''' Equal when Messages_id, Group_id, Contact_id and Gsm all match, and also Id when checkId is
    ''' True. Gsm is compared as text, so "+123" and "123" differ while Nothing and "" match.
    ''' </summary>
    Public Function IsEqual(ByVal Recipient As CBO_Recipient, ByVal Optional checkId As Boolean = False) As Boolean
        Dim res As Boolean = True
        If (checkId) Then
            res = Me.Id = Recipient.Id
        End If

        If res And
            Me.Messages_id = Recipient.Messages_id And
            Me.Group_id = Recipient.Group_id And
            Me.Contact_id = Recipient.Contact_id And
            Me.Gsm = Recipient.Gsm Then
            IsEqual = True
        Else
            IsEqual = False
        End If
    End Function
End Class
