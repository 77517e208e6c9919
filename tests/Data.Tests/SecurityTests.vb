Imports JalnoVan

Public Class SecurityTests
	<Fact>
	Public Sub StoredPasswordIsEncryptedAndComesBack()
		Dim internal As New CBO_Internal()
		internal.Pass = "secret"
		Assert.NotEqual("secret", internal.Pass)
		Assert.Equal("secret", Security.DESDecryptData(internal.Pass, Security.ECryptoType.DES3))
	End Sub
End Class
