' Holds one internal row (Id, Username, Pass and a Ver number) and imports JalnoVan for the
' Security helper used on Pass. The constructor stores pPass exactly as given, but assigning the
' Pass property encrypts the value first. The getter returns whichever form was stored.
Imports JalnoVan


Public Class CBO_Internal
	Inherits CBO_Base

	Dim _Id As Integer
	Dim _Username As String
	Dim _Pass As String
	Dim _Ver As Integer

	Sub New(ByVal pId As Integer, _
	ByVal pUsername As String, _
	ByVal pPass As String, _
	ByVal pVer As Integer)
		Me._Id = pId
		Me._Username = pUsername
		Me._Pass = pPass
		Me._Ver = pVer
	End Sub

	Sub New()
		Me._Id = 0
		Me._Username = Nothing
		Me._Pass = Nothing
		Me._Ver = 0
	End Sub

	Public Property Id() As Integer
		Get
			Return Me._Id
		End Get
		Set(ByVal Value As Integer)
			Me._Id = Value
		End Set
	End Property


	Public Property Username() As String
		Get
			Return Me._Username
		End Get
		Set(ByVal Value As String)
			Me._Username = Value
		End Set
	End Property


	''' <summary>
	''' Reading Pass and assigning the result back runs it through encryption a second time, so code
	''' that changes only Ver, as SetVersion does, leaves Pass untouched.
	''' </summary>
	Public Property Pass() As String
		Get
			Return Me._Pass
		End Get
		Set(ByVal Value As String)
			'new scheme: use DES3 encryption (triple des)
			Me._Pass = Security.DESEncryptData(Value, Security.ECryptoType.DES3)
		End Set
	End Property


	Public Property Ver() As Integer
		Get
			Return Me._Ver
		End Get
		Set(ByVal Value As Integer)
			Me._Ver = Value
		End Set
	End Property

	Public Function IsEqual(ByVal Internal As CBO_Internal, ByVal Optional checkId As Boolean = False) As Boolean

		Dim res As Boolean = True
		If (checkId) Then
			res = Me.Id = Internal.Id
		End If

		If res And
		Me.Username = Internal.Username And
		Me.Pass = Internal.Pass And
		Me.Ver = Internal.Ver Then
			IsEqual = True
		Else
			IsEqual = False
		End If
	End Function
End Class
