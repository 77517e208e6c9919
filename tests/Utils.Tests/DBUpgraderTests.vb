Imports System.Resources

Public Class DBUpgraderTests
	''' <summary>The shipped upgrade scripts plus a script "2".</summary>
	Private Class ScriptsWithSecond
		Inherits ResourceManager

		Private ReadOnly shipped As ResourceManager

		Public Sub New(ByVal shipped As ResourceManager)
			Me.shipped = shipped
		End Sub

		Public Overrides Function GetString(ByVal name As String) As String
			If name = "2" Then Return "CREATE TABLE UPGRADE_TEST (ID INTEGER)"
			Return shipped.GetString(name)
		End Function
	End Class

	Private Class ProviderWithSecondScript
		Inherits FirebirdProvider

		Public Sub New(ByVal file As String)
			MyBase.New(file, False)
		End Sub

		Public Overrides Function GetUpdateManager() As ResourceManager
			Return New ScriptsWithSecond(MyBase.GetUpdateManager())
		End Function
	End Class

	<Fact>
	Public Sub CreatedDatabaseIsCurrentAndLaterScriptsRunOnce()
		Using db As New TestDatabase()
			' Creation ran script 1, so upgrading finds nothing to run, however often.
			DBUpgrader.RunUpgrade(db.Provider)
			DBUpgrader.RunUpgrade(db.Provider)

			Dim upgraded As New ProviderWithSecondScript(db.File)
			Try
				' A second run would fail on the existing table if script 2 ran again.
				DBUpgrader.RunUpgrade(upgraded)
				DBUpgrader.RunUpgrade(upgraded)
				Assert.Equal(2, upgraded.GetInternal(1).Ver)
			Finally
				upgraded.Close()
			End Try
		End Using
	End Sub
End Class
