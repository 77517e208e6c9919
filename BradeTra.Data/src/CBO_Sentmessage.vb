''' <summary>
''' One sent SMS per destination. It copies the text, flash flag, route and data coding from the
''' message, and adds delivery data.
''' </summary>
Public Class CBO_Sentmessage
    Inherits CBO_Base

    Dim _Id As Integer
    ''' <summary>
    ''' _Message_id links this row to its message by integer only. Nothing here checks that the
    ''' copied text, flash flag, route or coding still agree with that message.
    ''' </summary>
    Dim _Message_id As Integer
    Dim _Message_text As String
    ''' <summary>
    ''' _Destination_address is stored as given, without format checks, and must match exactly in
    ''' IsEqual.
    ''' </summary>
    Dim _Destination_address As String
    Dim _Date_sent As System.DateTime
    ''' <summary>
    ''' _Is_flash is a raw integer copied from the message, so any value, not just 0 or 1, is kept
    ''' and compared.
    ''' </summary>
    Dim _Is_flash As Integer
    ''' <summary>
    ''' Integer status code kept as a raw integer, not as a typed enum.
    ''' </summary>
    Dim _Status As Integer
    ''' <summary>
    ''' _Smsc_sign is compared with VB's string =, so Nothing and "" count as the same signature.
    ''' </summary>
    Dim _Smsc_sign As String
    ''' <summary>
    ''' Delivery report arrival time; it stays DateTime.MinValue until it is set.
    ''' </summary>
    Dim _Dr_arrivaltime As System.DateTime
    ''' <summary>
    ''' Decimal holds exact decimal digits. For example, 0.1 plus 0.2 is exactly 0.3, so summing
    ''' prices does not drift the way Double would.
    ''' </summary>
    Dim _Price As Decimal
    ''' <summary>
    ''' _Group_id and _Contact_id default to 0. The code gives 0 no special meaning and compares it
    ''' like any other id.
    ''' </summary>
    Dim _Group_id As Integer
    Dim _Contact_id As Integer
    ''' <summary>
    ''' _Recipient_name is stored on the row itself rather than looked up through _Contact_id, so it
    ''' can differ from the contact's current name.
    ''' </summary>
    Dim _Recipient_name As String
    ''' <summary>
    ''' Integer "new" flag that SetSentMessageIsNew and SetAllSentMessagesNotNew write to.
    ''' </summary>
    Dim _Is_new As Integer
    Dim _Routecode As String
    Dim _Datacoding As Integer

    ''' <summary>
    ''' Stores all sixteen arguments exactly as passed, with no validation. A Dr_arrivaltime of
    ''' MinValue is kept as is.
    ''' </summary>
    Sub New(ByVal pId As Integer, _
            ByVal pMessage_id As Integer, _
            ByVal pMessage_text As String, _
            ByVal pDestination_address As String, _
            ByVal pDate_sent As System.DateTime, _
            ByVal pIs_flash As Integer, _
            ByVal pStatus As Integer, _
            ByVal pSmsc_sign As String, _
            ByVal pDr_arrivaltime As System.DateTime, _
            ByVal pPrice As Decimal, _
            ByVal pGroup_id As Integer, _
            ByVal pContact_id As Integer, _
            ByVal pRecipient_name As String, _
            ByVal pIs_new As Integer, _
            ByVal pRoutecode As String, _
            ByVal pDatacoding As Integer)
        Me._Id = pId
        Me._Message_id = pMessage_id
        Me._Message_text = pMessage_text
        Me._Destination_address = pDestination_address
        Me._Date_sent = pDate_sent
        Me._Is_flash = pIs_flash
        Me._Status = pStatus
        Me._Smsc_sign = pSmsc_sign
        Me._Dr_arrivaltime = pDr_arrivaltime
        Me._Price = pPrice
        Me._Group_id = pGroup_id
        Me._Contact_id = pContact_id
        Me._Recipient_name = pRecipient_name
        Me._Is_new = pIs_new
        Me._Routecode = pRoutecode
        Me._Datacoding = pDatacoding
    End Sub

    ''' <summary>
    ''' Both dates default to DateTime.MinValue.
    ''' </summary>
    Sub New()
        ' Integer fields become 0 and strings become Nothing. Two rows built this way compare
        ' equal under IsEqual.
        Me._Id = 0
        Me._Message_id = 0
        Me._Message_text = Nothing
        Me._Destination_address = Nothing
        Me._Date_sent = Nothing
        Me._Is_flash = 0
        Me._Status = 0
        Me._Smsc_sign = Nothing
        Me._Dr_arrivaltime = Nothing
        ' Assigning Nothing to a Decimal gives 0.
        Me._Price = Nothing
        Me._Group_id = 0
        Me._Contact_id = 0
        Me._Recipient_name = Nothing
        Me._Is_new = 0
        Me._Routecode = Nothing
        Me._Datacoding = 0
    End Sub

    ''' <summary>
    ''' The properties are pass-through accessors. No setter validates or converts its value, so
    ''' IsEqual sees exactly what was set.
    ''' </summary>
    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal Value As Integer)
            Me._Id = Value
        End Set
    End Property

    Public Property Message_id() As Integer
        Get
            Return Me._Message_id
        End Get
        Set(ByVal Value As Integer)
            Me._Message_id = Value
        End Set
    End Property


    Public Property Message_text() As String
        Get
            Return Me._Message_text
        End Get
        Set(ByVal Value As String)
            Me._Message_text = Value
        End Set
    End Property


    Public Property Destination_address() As String
        Get
            Return Me._Destination_address
        End Get
        Set(ByVal Value As String)
            Me._Destination_address = Value
        End Set
    End Property


    Public Property Date_sent() As System.DateTime
        Get
            Return Me._Date_sent
        End Get
        Set(ByVal Value As System.DateTime)
            Me._Date_sent = Value
        End Set
    End Property


    Public Property Is_flash() As Integer
        Get
            Return Me._Is_flash
        End Get
        Set(ByVal Value As Integer)
            Me._Is_flash = Value
        End Set
    End Property


    ''' <summary>
    ''' The setter accepts any integer and stores it unchanged. IsEqual compares it numerically.
    ''' </summary>
    Public Property Status() As Integer
        Get
            Return Me._Status
        End Get
        Set(ByVal Value As Integer)
            Me._Status = Value
        End Set
    End Property

    Public Property Smsc_sign() As String
        Get
            Return Me._Smsc_sign
        End Get
        Set(ByVal Value As String)
            Me._Smsc_sign = Value
        End Set
    End Property

    ''' <summary>
    ''' While no delivery report has arrived, both sides hold MinValue, their formatted strings
    ''' match, and that field does not make two rows unequal.
    ''' </summary>
    Public Property Dr_arrivaltime() As System.DateTime
        Get
            Return Me._Dr_arrivaltime
        End Get
        Set(ByVal Value As System.DateTime)
            Me._Dr_arrivaltime = Value
        End Set
    End Property

    Public Property Price() As Decimal
        Get
            Return Me._Price
        End Get
        Set(ByVal Value As Decimal)
            Me._Price = Value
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

    Public Property Recipient_name() As String
        Get
            Return Me._Recipient_name
        End Get
        Set(ByVal Value As String)
            Me._Recipient_name = Value
        End Set
    End Property

    ''' <summary>
    ''' Is_new takes part in IsEqual, so flipping it alone makes two otherwise identical rows
    ''' unequal.
    ''' </summary>
    Public Property Is_new() As Integer
        Get
            Return Me._Is_new
        End Get
        Set(ByVal Value As Integer)
            Me._Is_new = Value
        End Set
    End Property

    Public Property Routecode() As String
        Get
            Return Me._Routecode
        End Get
        Set(ByVal Value As String)
            Me._Routecode = Value
        End Set
    End Property

    Public Property Datacoding() As Integer
        Get
            Return Me._Datacoding
        End Get
        Set(ByVal Value As Integer)
            Me._Datacoding = Value
        End Set
    End Property

    ''' <summary>
    ''' The Id is ignored unless checkId is True. Passing Nothing throws a NullReferenceException.
    ''' </summary>
    Public Function IsEqual(ByVal Sentmessage As CBO_Sentmessage, ByVal Optional checkId As Boolean = False) As Boolean
        ' res starts True, so when checkId is False the Id is ignored and the fifteen field tests
        ' decide the result.
        Dim res As Boolean = True
        If (checkId) Then
            ' The first = assigns and the second compares: Ids 7 and 7 give True, 7 and 8 give
            ' False.
            res = Me.Id = Sentmessage.Id
        End If

        ' Dates are compared as culture-formatted text, so sub-second differences are lost. Price
        ' uses Decimal value equality, so 1.0 equals 1.00.
        If res And
            Me.Message_id = Sentmessage.Message_id And
            Me.Message_text = Sentmessage.Message_text And
            Me.Destination_address = Sentmessage.Destination_address And
            Me.Date_sent.ToString() = Sentmessage.Date_sent.ToString() And
            Me.Is_flash = Sentmessage.Is_flash And
            Me.Status = Sentmessage.Status And
            Me.Smsc_sign = Sentmessage.Smsc_sign And
            Me.Dr_arrivaltime.ToString() = Sentmessage.Dr_arrivaltime.ToString() And
            Me.Price = Sentmessage.Price And
            Me.Group_id = Sentmessage.Group_id And
            Me.Contact_id = Sentmessage.Contact_id And
            Me.Recipient_name = Sentmessage.Recipient_name And
            Me.Is_new = Sentmessage.Is_new And
            Me.Routecode = Sentmessage.Routecode And
            Me.Datacoding = Sentmessage.Datacoding Then
            ' Reached only when res and all fifteen field tests hold. VB's And does not
            ' short-circuit, so every comparison runs even after res is False. The string fields
            ' treat Nothing and "" as equal, so a Recipient_name of Nothing matches "".
            IsEqual = True
        Else
            ' One differing field is enough to land here, and with checkId True a differing Id is
            ' too.
            IsEqual = False
        End If
    End Function
End Class
