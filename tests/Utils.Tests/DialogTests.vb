Imports System.Linq

''' <summary>
''' The input and message boxes answer with what the user typed and pressed. A timer on the
''' dialog's message loop plays the user.
''' </summary>
Public Class DialogTests
	Private user As Action(Of Form)

	Private Shared Function Find(ByVal form As Form, ByVal name As String) As Control
		Return form.Controls.Find(name, True).First()
	End Function

	Private Sub Drive(ByVal sender As Object, ByVal e As EventArgs)
		Dim dialog As Form = Application.OpenForms.OfType(Of frmBaseForm)().FirstOrDefault(Function(f) f.Visible)
		If dialog IsNot Nothing AndAlso user IsNot Nothing Then
			Dim act As Action(Of Form) = user
			user = Nothing
			act(dialog)
		End If
	End Sub

	Private Function Answer(Of T)(ByVal dialog As Func(Of T), ByVal act As Action(Of Form)) As T
		user = act
		Using timer As New Timer With {.Interval = 50}
			AddHandler timer.Tick, AddressOf Drive
			timer.Start()
			Return dialog()
		End Using
	End Function

	<Fact>
	Public Sub DialogsAnswerWithWhatTheUserDid()
		TestLocale.Load()
		Dim captions As String() = Nothing
		Dim name As String = Answer(Function() frmInputBox.InputBox("Ime grupe:", "Nova grupa", ""),
			Sub(f)
				captions = {Find(f, "btn1").Text, Find(f, "btn2").Text}
				Find(f, "txt").Text = "Obitelj"
				CType(Find(f, "btn1"), Button).PerformClick()
			End Sub)
		Assert.Equal("Obitelj", name)
		' OK through the mapper's button_ok; Cancel through its place in the translated form.
		Assert.Equal(New String() {"U redu", "Odustani"}, captions)

		Assert.Equal(MsgBoxResult.No, Answer(Function() frmMessageBox.MsgBox("Obrisati?", MsgBoxStyle.YesNo), Sub(f) CType(Find(f, "btn3"), Button).PerformClick()))
	End Sub
End Class
