Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs in a copy of the test folder, started by AddressBookTests as "AddressBook.Tests.exe
''' scenario": opens frmMain as the program does, runs the scenario (a method of Scenarios) on the
''' UI thread and writes SCENARIO PASSED, or FAIL and the reason, as its last line. A timer plays the
''' user in the dialog on top: a message box is answered with its first button (OK, Yes) or, when
''' No was queued, its last one, and its text kept in Messages; an input box gets the next text of
''' Inputs; another dialog gets the step its type is given in Steps, run after the tick (so that the
''' dialogs it opens are played too) until it returns False.
''' </summary>
Public Module Driver

	Public Form As frmMain
	Public ReadOnly Messages As New List(Of String)
	Public ReadOnly Inputs As New Queue(Of String)
	Public ReadOnly NoAnswers As New Queue(Of Boolean)
	Public ReadOnly Steps As New Dictionary(Of Type, Func(Of Form, Boolean))
	Private ReadOnly acting As New List(Of Form)

	Public Function Main(ByVal args As String()) As Integer
		Form = New frmMain()
		Dim dialogs As New System.Windows.Forms.Timer With {.Interval = 50}
		AddHandler dialogs.Tick, AddressOf Drive
		dialogs.Start()
		Dim starter As New System.Windows.Forms.Timer With {.Interval = 200}
		AddHandler starter.Tick, Sub()
									 If Form.Visible AndAlso frmMain.splash Is Nothing Then
										 starter.Stop()
										 RunScenario(args(0))
									 End If
								 End Sub
		starter.Start()
		Application.Run(Form)
		Return 0
	End Function

	Private Sub RunScenario(ByVal name As String)
		Dim code As Integer = 0
		Dim watchdog As New Thread(Sub()
									   Thread.Sleep(150000)
									   Console.WriteLine("FAIL: timed out; message boxes: " & String.Join(" | ", Messages))
									   Console.Out.Flush()
									   Process.GetCurrentProcess().Kill()
								   End Sub)
		watchdog.IsBackground = True
		watchdog.Start()
		Try
			GetType(Scenarios).GetMethod(name).Invoke(Nothing, Nothing)
			Console.WriteLine("SCENARIO PASSED")
		Catch ex As Exception
			If TypeOf ex Is TargetInvocationException Then ex = ex.InnerException
			Console.WriteLine("FAIL: " & ex.ToString())
			Console.WriteLine("message boxes: " & String.Join(" | ", Messages))
			code = 1
		End Try
		Console.Out.Flush()
		' Ends at once: Mono's Windows Forms can fail in finalizers while a process exits.
		If code = 0 Then Process.GetCurrentProcess().Kill()
		Environment.Exit(code)
	End Sub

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

	''' <summary>Lets the program work (and the dialogs be answered) until the condition holds.</summary>
	Public Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal what As String)
		Dim until As DateTime = DateTime.Now.AddSeconds(60)
		While Not condition()
			If DateTime.Now > until Then Throw New TimeoutException("waiting for " & what)
			Application.DoEvents()
			Thread.Sleep(20)
		End While
	End Sub

	''' <summary>Calls a protected On... method, as Windows Forms does for the user's action.</summary>
	Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
		target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
	End Sub

	''' <summary>A double-click of the left button at a point of the control.</summary>
	Public Sub DoubleClick(ByVal target As Control, ByVal where As Drawing.Rectangle)
		Raise(target, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, where.X + where.Width \ 2, where.Y + where.Height \ 2, 0))
	End Sub

End Module
