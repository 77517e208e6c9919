Imports System.Linq
Imports BradeTra.ImportData
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors

''' <summary>
''' Runs the import wizard as a user would: a timer on the wizard's message loop fills in each step
''' and presses Next, then reads and closes the results form.
''' </summary>
Public Class ImportWizardTests
	Implements IDisposable

	Private ReadOnly database As New TestDatabase()
	Private ReadOnly provider As FirebirdProvider = database.Provider
	Private ReadOnly messages As New List(Of String)
	Private previewRows As Integer = -1
	Private imported As String
	Private notImported As New List(Of String)
	Private acting As Boolean
	Private ReadOnly clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()

	Public Sub Dispose() Implements IDisposable.Dispose
		database.Dispose()
	End Sub

	Friend Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
		Return CType(parent.Controls.Find(name, True).First(), T)
	End Function

	Friend Shared Sub SelectItem(ByVal combo As UltraComboEditor, ByVal text As String)
		For i As Integer = 0 To combo.Items.Count - 1
			If combo.Items(i).DisplayText = text Then combo.SelectedIndex = i
		Next
	End Sub

	''' <summary>
	''' One tick: answers an open message box or reads and closes the results form, otherwise fills
	''' the wizard's current step and presses Next.
	''' </summary>
	Private Sub Drive(ByVal sender As Object, ByVal e As EventArgs)
		Dim forms As Form() = Application.OpenForms.Cast(Of Form)().ToArray()
		Dim box As Form = forms.FirstOrDefault(Function(f) TypeOf f Is frmMessageBox)
		Dim results As Form = forms.FirstOrDefault(Function(f) TypeOf f Is frmResults)
		Dim wizard As Form = forms.FirstOrDefault(Function(f) TypeOf f Is frmImportWizard)
		If clock.Elapsed.TotalSeconds > 60 Then
			messages.Add("timed out")
			For i As Integer = forms.Length - 1 To 0 Step -1
				forms(i).Close()
			Next
		ElseIf box IsNot Nothing Then
			messages.Add(Find(Of Label)(box, "UltraLabel1").Text)
			box.Close()
		ElseIf results IsNot Nothing Then
			imported = Find(Of Label)(results, "lblImportirano").Text
			For Each row As UltraGridRow In Find(Of UltraGrid)(results, "ugridNeimp").Rows
				notImported.Add(row.Cells(0).Value & ": " & row.Cells(3).Value)
			Next
			results.Close()
		ElseIf wizard IsNot Nothing AndAlso Not acting AndAlso Not forms.Any(Function(f) TypeOf f Is ProgressDialog) Then
			Dim stepControl As Control = Find(Of Control)(wizard, "ugb").Controls.OfType(Of ucImportWizardControl)().First(Function(c) c.Visible)
			If TypeOf stepControl Is ucSelectFile Then
				Find(Of TextBox)(stepControl, "txtFile1").Text = ExcelImportTests.XlsPath
			ElseIf TypeOf stepControl Is ucSelectWorksheet Then
				Dim grid As UltraGrid = Find(Of UltraGrid)(stepControl, "dgWorkSheet")
				grid.ActiveRow = grid.Rows.Cast(Of UltraGridRow)().First(Function(r) CStr(r.Cells(0).Value) = "Kontakti$")
			ElseIf TypeOf stepControl Is ucManageData Then
				SelectItem(Find(Of UltraComboEditor)(stepControl, "comboName1"), "Ime")
				SelectItem(Find(Of UltraComboEditor)(stepControl, "comboSurname1"), "Prezime")
				SelectItem(Find(Of UltraComboEditor)(stepControl, "comboPhone1"), "GSM")
				SelectItem(Find(Of UltraComboEditor)(stepControl, "comboBirthdate1"), "Datum")
				SelectItem(Find(Of UltraComboEditor)(stepControl, "comboSex1"), "Spol")
				SelectItem(Find(Of UltraComboEditor)(stepControl, "comboDescription1"), "Opis")
			ElseIf TypeOf stepControl Is ucPreview Then
				previewRows = Find(Of UltraGrid)(stepControl, "ugridPreview").Rows.Count
			ElseIf TypeOf stepControl Is ucGroupInsert Then
				Dim list As CheckedListBox = Find(Of CheckedListBox)(stepControl, "CheckedListBox1")
				list.SetItemChecked(list.Items.IndexOf("Prijatelji"), True)
			End If
			' Pressed from the message queue, so this tick ends and the timer goes on ticking in
			' the modal forms that Next opens.
			acting = True
			wizard.BeginInvoke(New MethodInvoker(
				Sub()
					Find(Of Button)(wizard, "btnNext1").PerformClick()
					acting = False
				End Sub))
		End If
	End Sub

	<Fact>
	Public Sub ContactsAreImportedThroughTheWizardSteps()
		Dim friends As New CBO_Group(0, "Prijatelji", "", 0)
		provider.AddGroup(friends)

		Dim timer As New Timer With {.Interval = 50}
		AddHandler timer.Tick, AddressOf Drive
		timer.Start()
		ImportWizard.Start(provider)
		timer.Stop()

		Assert.Empty(messages)
		Assert.Equal(4, previewRows)
		' Pero's number cannot be corrected; the second Ana repeats name and number.
		Assert.Equal("2/4", imported)
		Assert.Equal(New String() {"Pero: Neispravan broj telefona!", "Ana: Već postoji zapis s istim imenom i brojem telefona!"}, notImported.ToArray())

		Dim saved As List(Of CBO_Contact) = provider.GetAllContacts().Cast(Of CBO_Contact)().OrderBy(Function(c) c.Name).ToList()
		Assert.Equal(New String() {"Ana", "Marko"}, saved.Select(Function(c) c.Name).ToArray())
		Assert.Equal("385911234567", saved(0).Gsm_corrected)
		Assert.Equal(New DateTime(1980, 5, 17), saved(0).Dateofbirth)
		Assert.Equal(2, saved(0).Sex)
		Assert.Equal("prijateljica", saved(0).Description)
		Assert.Equal("385981234567", saved(1).Gsm_corrected)
		Assert.Equal(1, saved(1).Sex)
		Assert.Equal(2, provider.GetAllContactsByGroup(friends.Id).Count)
	End Sub
End Class
