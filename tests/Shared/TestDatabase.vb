Imports System.IO

''' <summary>
''' A fresh embedded database made by FirebirdProvider.CreateDatabase in a temporary folder.
''' </summary>
Public Class TestDatabase
	Implements IDisposable

	Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "bradetra-" & Guid.NewGuid().ToString("N"))
	Public ReadOnly File As String = Path.Combine(Folder, "firebird.fdb")
	Public ReadOnly Provider As FirebirdProvider

	Public Sub New()
		Directory.CreateDirectory(Folder)
		FirebirdProvider.CreateDatabase(File)
		Provider = New FirebirdProvider(File, False)
	End Sub

	''' <summary>The gateway account the program signs in with: demo, with this password.</summary>
	Public Shared Sub SetPassword(ByVal db As DataProvider, ByVal password As String)
		Dim account As CBO_Internal = db.GetInternal(1)
		account.Username = "demo"
		account.Pass = password
		db.UpdateInternal(account)
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Provider.Close()
		Directory.Delete(Folder, True)
	End Sub
End Class
