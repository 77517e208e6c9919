''' <summary>
''' Contact entity. Gsm holds the number as entered; Gsm_corrected is stored separately and both
''' take part in equality.
''' </summary>
Public Class CBO_Contact
    Inherits CBO_Base

    ''' <summary>
    ''' Id is 0 after the parameterless constructor. IsEqual compares it only when checkId is True,
    ''' so an unsaved contact can still match a stored one.
    ''' </summary>
    Dim _Id As Integer
    Dim _Name As String
    Dim _Surname As String
    ''' <summary>
    ''' _Gsm and _Gsm_corrected are set independently. Nothing in this class derives one from the
    ''' other, so changing Gsm leaves Gsm_corrected as it was.
    ''' </summary>
    Dim _Gsm As String
    ''' <summary>
    ''' _Sex is a plain integer with no range check. Any value assigned is stored and compared as it
    ''' is.
    ''' </summary>
    Dim _Sex As Integer
    Dim _Dateofbirth As System.DateTime
    Dim _Description As String
    Dim _Date_inserted As System.DateTime
    Dim _Nickname As String
    Dim _Gsm_corrected As String

    ''' <summary>
    ''' Stores every argument exactly as passed, with no validation or trimming. Nothing strings and
    ''' DateTime.MinValue dates go straight into the fields.
    ''' </summary>
    Sub New(ByVal pId As Integer, _
            ByVal pName As String, _
            ByVal pSurname As String, _
            ByVal pGsm As String, _
            ByVal pSex As Integer, _
            ByVal pDateofbirth As Date, _
            ByVal pDescription As String, _
            ByVal pDate_inserted As Date, _
            ByVal pNickname As String, _
            ByVal pGsm_corrected As String)
        Me._Id = pId
        Me._Name = pName
        Me._Surname = pSurname
        Me._Gsm = pGsm
        Me._Sex = pSex
        Me._Dateofbirth = pDateofbirth
        Me._Description = pDescription
        Me._Date_inserted = pDate_inserted
        Me._Nickname = pNickname
        Me._Gsm_corrected = pGsm_corrected
    End Sub

    ''' <summary>
    ''' Dates set to Nothing become DateTime.MinValue, not a null date, so an unset birth date
    ''' cannot be told apart from MinValue.
    ''' </summary>
    Sub New()
        ' Integers get 0 and strings get Nothing, so a contact built this way has every string
        ' field empty for IsEqual's purposes.
        Me._Id = 0
        Me._Name = Nothing
        Me._Surname = Nothing
        Me._Gsm = Nothing
        Me._Sex = 0
        Me._Dateofbirth = Nothing
        Me._Description = Nothing
        Me._Date_inserted = Nothing
        Me._Nickname = Nothing
        Me._Gsm_corrected = Nothing
    End Sub

    ''' <summary>
    ''' Each property is a pass-through: the setter stores the value unchanged and the getter
    ''' returns it, so what IsEqual compares is exactly what was written.
    ''' </summary>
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


    Public Property Surname() As String
        Get
            Return Me._Surname
        End Get
        Set(ByVal Value As String)
            Me._Surname = Value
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


    Public Property Sex() As Integer
        Get
            Return Me._Sex
        End Get
        Set(ByVal Value As Integer)
            Me._Sex = Value
        End Set
    End Property


    Public Property Dateofbirth() As System.DateTime
        Get
            Return Me._Dateofbirth
        End Get
        Set(ByVal Value As System.DateTime)
            Me._Dateofbirth = Value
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


    Public Property Date_inserted() As System.DateTime
        Get
            Return Me._Date_inserted
        End Get
        Set(ByVal Value As System.DateTime)
            Me._Date_inserted = Value
        End Set
    End Property

    Public Property Nickname() As String
        Get
            Return Me._Nickname
        End Get
        Set(ByVal Value As String)
            Me._Nickname = Value
        End Set
    End Property
    Public Property Gsm_corrected() As String
        Get
            Return Me._Gsm_corrected
        End Get
        Set(ByVal Value As String)
            Me._Gsm_corrected = Value
        End Set
    End Property

    ''' <summary>
    ''' The Id is ignored unless checkId is True. Passing Nothing throws a NullReferenceException.
    ''' </summary>
    Public Function IsEqual(ByVal Contact As CBO_Contact, ByVal Optional checkId As Boolean = False) As Boolean
        ' res starts True, so when checkId is False the Id has no effect and the field comparisons
        ' alone decide the result.
        Dim res As Boolean = True
        If (checkId) Then
            ' The first = assigns and the second compares. Ids 5 and 5 give res True, while 5 and
            ' 6 give False.
            res = Me.Id = Contact.Id
        End If

        ' Dates are compared through ToString(), which uses the current culture and drops
        ' fractions of a second. For example, 10:15:30.200 and 10:15:30.900 on the same day
        ' compare equal.
        If res And
            Me.Name = Contact.Name And
            Me.Surname = Contact.Surname And
            Me.Gsm = Contact.Gsm And
            Me.Sex = Contact.Sex And
            Me.Dateofbirth.ToString() = Contact.Dateofbirth.ToString() And
            Me.Description = Contact.Description And
            Me.Date_inserted.ToString() = Contact.Date_inserted.ToString() And
            Me.Nickname = Contact.Nickname And
            Me.Gsm_corrected = Contact.Gsm_corrected Then
            ' Reached only when res and all ten field tests hold. VB's And does not short-circuit,
            ' so every field is compared even when res is already False. The string fields use
            ' VB's = operator, under which Nothing and an empty string are equal, so a Name of
            ' Nothing matches a Name of "".
            IsEqual = True
        Else
            ' A single mismatch is enough to land here, including differing Ids when checkId is
            ' True.
            IsEqual = False
        End If
    End Function
End Class
