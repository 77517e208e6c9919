''' <summary>
''' Message entity. Is_flash and Is_complex are integer flags rather than Booleans.
''' </summary>
Public Class CBO_Message
    Inherits CBO_Base

    ''' <summary>
    ''' Id is 0 after the parameterless constructor and counts in IsEqual only when checkId is True.
    ''' </summary>
    Dim _Id As Integer
    ''' <summary>
    ''' _Messagetype_id is a raw integer. IsEqual compares it numerically, with no lookup or range
    ''' check.
    ''' </summary>
    Dim _Messagetype_id As Integer
    Dim _Date_created As System.DateTime
    Dim _Sendername As String
    Dim _Message_text As String
    Dim _Datesent As System.DateTime
    ''' <summary>
    ''' Stored as an integer, not a Boolean; equality compares the raw value.
    ''' </summary>
    Dim _Is_flash As Integer
    ''' <summary>
    ''' _Is_complex, like _Is_flash, is compared by raw value, so 1 and 2 are unequal even though
    ''' both are non-zero.
    ''' </summary>
    Dim _Is_complex As Integer
    Dim _Routecode As String
    ''' <summary>
    ''' _Datacoding is stored unchanged; no check limits its range.
    ''' </summary>
    Dim _Datacoding As Integer

    ''' <summary>
    ''' Stores each argument exactly as passed, with no validation. A Datesent of MinValue is kept
    ''' as it is.
    ''' </summary>
    Sub New(ByVal pId As Integer, _
            ByVal pMessagetype_id As Integer, _
            ByVal pDate_created As System.DateTime, _
            ByVal pSendername As String, _
            ByVal pMessage_text As String, _
            ByVal pDatesent As System.DateTime, _
            ByVal pIs_flash As Integer, _
            ByVal pIs_complex As Integer, _
            ByVal pRoutecode As String, _
            ByVal pDatacoding As Integer)
        Me._Id = pId
        Me._Messagetype_id = pMessagetype_id
        Me._Date_created = pDate_created
        Me._Sendername = pSendername
        Me._Message_text = pMessage_text
        Me._Datesent = pDatesent
        Me._Is_flash = pIs_flash
        Me._Is_complex = pIs_complex
        Me._Routecode = pRoutecode
        Me._Datacoding = pDatacoding
    End Sub

    ''' <summary>
    ''' Dates set to Nothing become DateTime.MinValue, so an unsent message has Datesent equal to
    ''' MinValue.
    ''' </summary>
    Sub New()
        ' Integers and flags become 0 and strings become Nothing, which IsEqual treats the same as
        ' empty strings.
        Me._Id = 0
        Me._Messagetype_id = 0
        Me._Date_created = Nothing
        Me._Sendername = Nothing
        Me._Message_text = Nothing
        Me._Datesent = Nothing
        Me._Is_flash = 0
        Me._Is_complex = 0
        Me._Routecode = Nothing
        Me._Datacoding = 0
    End Sub

    ''' <summary>
    ''' The properties are pass-through accessors, so no value is normalised between being set and
    ''' being compared in IsEqual.
    ''' </summary>
    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal Value As Integer)
            Me._Id = Value
        End Set
    End Property

    Public Property Messagetype_id() As Integer
        Get
            Return Me._Messagetype_id
        End Get
        Set(ByVal Value As Integer)
            Me._Messagetype_id = Value
        End Set
    End Property


    Public Property Date_created() As System.DateTime
        Get
            Return Me._Date_created
        End Get
        Set(ByVal Value As System.DateTime)
            Me._Date_created = Value
        End Set
    End Property


    Public Property Sendername() As String
        Get
            Return Me._Sendername
        End Get
        Set(ByVal Value As String)
            Me._Sendername = Value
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


    Public Property Datesent() As System.DateTime
        Get
            Return Me._Datesent
        End Get
        Set(ByVal Value As System.DateTime)
            Me._Datesent = Value
        End Set
    End Property


    ''' <summary>
    ''' The setter accepts any integer, not just 0 or 1, and stores it unchanged.
    ''' </summary>
    Public Property Is_flash() As Integer
        Get
            Return Me._Is_flash
        End Get
        Set(ByVal Value As Integer)
            Me._Is_flash = Value
        End Set
    End Property


    Public Property Is_complex() As Integer
        Get
            Return Me._Is_complex
        End Get
        Set(ByVal Value As Integer)
            Me._Is_complex = Value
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
    Public Function IsEqual(ByVal Message As CBO_Message, ByVal Optional checkId As Boolean = False) As Boolean
        ' res starts True, so when checkId is False only the field comparisons decide the result.
        Dim res As Boolean = True
        If (checkId) Then
            ' The first = assigns and the second compares: equal Ids give True, different Ids give
            ' False.
            res = Me.Id = Message.Id
        End If

        ' Both dates are compared as culture-formatted text, so differences below one second are
        ' lost. For example, 12:00:00.1 and 12:00:00.8 compare equal. Routecode and Datacoding
        ' both have to match as well.
        If res And
            Me.Messagetype_id = Message.Messagetype_id And
            Me.Date_created.ToString() = Message.Date_created.ToString() And
            Me.Sendername = Message.Sendername And
            Me.Message_text = Message.Message_text And
            Me.Datesent.ToString() = Message.Datesent.ToString() And
            Me.Is_flash = Message.Is_flash And
            Me.Is_complex = Message.Is_complex And
            Me.Routecode = Message.Routecode And
            Me.Datacoding = Message.Datacoding Then
            ' Reached only when res and every field test hold. VB's And evaluates all operands, so
            ' every comparison runs even after a mismatch. For Sendername, Message_text and
            ' Routecode, VB's string = treats Nothing as equal to "", so a message with Sendername
            ' Nothing matches one with Sendername "".
            IsEqual = True
        Else
            ' Any single differing field lands here, as does a differing Id when checkId is True.
            IsEqual = False
        End If
    End Function
End Class
