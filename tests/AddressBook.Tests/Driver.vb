''' <summary>
''' Runs in a copy of the test folder, started by AddressBookTests as "AddressBook.Tests.exe
''' scenario port": runs the scenario (a method of Scenarios) in the program (see ScenarioHost). A
''' timer plays the user in the dialog on top: a message box is answered with its first button (OK,
''' Yes) or, when No was queued, its last one, and its text kept in Messages; an input box gets the
''' next text of Inputs; another dialog gets the step its type is given in Steps, run after the tick
''' (so that the dialogs it opens are played too) until it returns False.
''' </summary>
Public Module Driver

	Public ReadOnly Inputs As New Queue(Of String)
	Public ReadOnly NoAnswers As New Queue(Of Boolean)
	Public ReadOnly Steps As New Dictionary(Of Type, Func(Of Form, Boolean))
	Private ReadOnly acting As New List(Of Form)

	Public Function Main(ByVal args As String()) As Integer
		Return StartProgram(AddressOf Drive, Sub() GetType(Scenarios).GetMethod(args(0)).Invoke(Nothing, Nothing))
	End Function

	Private Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
		Return CType(parent.Controls.Find(name, True).First(), T)
	End Function

	Private Sub Drive(ByVal sender As Object, ByVal e As EventArgs)
		Dim top As Form = Application.OpenForms.Cast(Of Form)().Reverse().FirstOrDefault(Function(f) f.Visible AndAlso f.Modal AndAlso Not TypeOf f Is ProgressDialog)
		If top Is Nothing OrElse acting.Contains(top) Then Return
		If TypeOf top Is frmMessageBox Then
			Messages.Add(Find(Of Control)(top, "UltraLabel1").Text)
			Dim buttons As Button() = {Find(Of Button)(top, "btn1"), Find(Of Button)(top, "btn2"), Find(Of Button)(top, "btn3")}
			If NoAnswers.Count > 0 AndAlso NoAnswers.Dequeue() Then
				buttons(2).PerformClick()
			Else
				buttons.First(Function(b) b.Visible).PerformClick()
			End If
		ElseIf TypeOf top Is frmInputBox Then
			Find(Of Control)(top, "txt").Text = Inputs.Dequeue()
			Find(Of Button)(top, "btn1").PerformClick()
		ElseIf Steps.ContainsKey(top.GetType()) Then
			Dim [step] As Func(Of Form, Boolean) = Steps(top.GetType())
			acting.Add(top)
			top.BeginInvoke(New MethodInvoker(Sub()
												  Try
													  If Not [step](top) Then Steps.Remove(top.GetType())
												  Finally
													  acting.Remove(top)
												  End Try
											  End Sub))
		End If
	End Sub

	''' <summary>A double-click of the left button at a point of the control.</summary>
	Public Sub DoubleClick(ByVal target As Control, ByVal where As Drawing.Rectangle)
		Raise(target, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, where.X + where.Width \ 2, where.Y + where.Height \ 2, 0))
	End Sub

End Module
