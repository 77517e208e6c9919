Imports System.Security.Cryptography
Imports System.Text

Namespace Global.JalnoVan

	''' <summary>
	''' The company's encryption helper: short texts, such as the account password kept in
	''' INTERNALS, are stored in encrypted form. Triple DES in CBC mode with a fixed key; the
	''' result is Base64 text.
	''' </summary>
	Public Class Security

		Public Enum ECryptoType
			DES3
		End Enum

		Private Shared Key As Byte() = New Byte() {&H31, &HB7, &HDD, &H91, &H6, &H28, &H24, &H8F, &H4D, &H5B, &H6, &HDD, &H17, &H6E, &H19, &H4C, &H1A, &H95, &HBE, &H39, &H15, &H5A, &H1A, &HBF}
		Private Shared IV As Byte() = New Byte() {&HA, &H6D, &H71, &H4A, &H8D, &H6E, &H4E, &HAC}

		''' <summary>Encrypts value; Nothing and "" are returned as they are.</summary>
		Public Shared Function DESEncryptData(ByVal value As String, ByVal type As ECryptoType) As String
			If String.IsNullOrEmpty(value) Then Return value
			Dim data As Byte() = Encoding.UTF8.GetBytes(value)
			Return Convert.ToBase64String(Transform(data, True))
		End Function

		''' <summary>Gives back the text that DESEncryptData encrypted.</summary>
		Public Shared Function DESDecryptData(ByVal value As String, ByVal type As ECryptoType) As String
			If String.IsNullOrEmpty(value) Then Return value
			Return Encoding.UTF8.GetString(Transform(Convert.FromBase64String(value), False))
		End Function

		Private Shared Function Transform(ByVal data As Byte(), ByVal encrypt As Boolean) As Byte()
			Dim des As TripleDES = TripleDES.Create()
			Try
				Dim t As ICryptoTransform
				If encrypt Then
					t = des.CreateEncryptor(Key, IV)
				Else
					t = des.CreateDecryptor(Key, IV)
				End If
				Try
					Return t.TransformFinalBlock(data, 0, data.Length)
				Finally
					t.Dispose()
				End Try
			Finally
				des.Dispose()
			End Try
		End Function

	End Class

End Namespace
