Imports System.IO
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' The options dialog as the program opens it: a fresh database, a fresh settings key (the tests'
''' home is their own, see options.runsettings) and the locale of the language stored.
''' </summary>
Public Class OptionsTests
	Implements IDisposable

	Private ReadOnly database As New TestDatabase()
	Private ReadOnly db As FirebirdProvider = database.Provider

	Public Sub New()
		DataModule.provider = db
		DataModule.gsmCorrecter = New GSMCorrecter(db, False)
		' No settings stored: Properties starts again from its defaults.
		Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE").DeleteSubKeyTree("BradeTra", False)
		GetType(Properties).GetField("oProperties", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
		DataModule.InitLanguage()
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
			f.Dispose()
		Next
		database.Dispose()
	End Sub

	Private Shared Function Open() As frmOptions
		Dim f As New frmOptions
		f.Show()
		Application.DoEvents()
		Return f
	End Function

	''' <summary>
	''' Runs the steps one after another, also while a step waits in a modal dialog. Each has a
	''' timer of its own, since Mono does not tick a timer again while its Tick is running.
	''' </summary>
	Private Shared Sub Drive(ByVal ParamArray steps As Action())
		If steps.Length = 0 Then Return
		Dim timer As New Timer With {.Interval = 300}
		AddHandler timer.Tick, Sub()
								   timer.Stop()
								   Drive(steps.Skip(1).ToArray())
								   steps(0)()
							   End Sub
		timer.Start()
	End Sub

	<Fact>
	Public Sub SettingsAreShownAndSavedToTheRegistry()
		With Properties.Container
			.DefaultSenderName = "Shop"
			.ProxyUse = True
			.ProxyHostname = "proxy.local"
			.NotifyOnDR = False
		End With
		Dim f As frmOptions = Open()
		With f.UcOptions1
			Assert.Equal("Shop", .txtDefaultSender.Text)
			Assert.Equal("proxy.local", .txtProxyHost.Text)
			Assert.False(.chkNotifyDR.Checked)
			Assert.True(.chkSecure.Checked)

			.txtDefaultSender.Text = "Office"
			.chkFastSending.Checked = False
			.chkSentItemsFilter.Checked = True
			.chkConnect.Checked = True
			.txtInterval.Text = "15"
			.txtProxyPort.Text = "3128"
			.chkMsgSound.Checked = False
			.chkIncomingPanel.Checked = False
		End With
		f.btnCommit.PerformClick()
		Assert.Equal(DialogResult.OK, f.DialogResult)

		' A settings object made anew reads what the dialog wrote.
		Dim stored As Properties = CType(Activator.CreateInstance(GetType(Properties), True), Properties)
		Assert.Equal("Office", stored.DefaultSenderName)
		Assert.False(stored.UseFastSending)
		Assert.True(stored.ShowSentItemsFilter)
		Assert.True(stored.ConnectToServer)
		Assert.Equal(15, stored.ConnectToServerInterval)
		Assert.Equal(3128, stored.ProxyPort)
		Assert.False(stored.MsgSound)
		Assert.False(stored.ShowIncomingPanel)
		Assert.False(stored.NotifyOnDR)
	End Sub

	<Fact>
	Public Sub IntervalAndProxyFieldsAreEditableOnlyWhenSwitchedOn()
		With Open().UcOptions1
			Assert.False(.txtInterval.Enabled)
			.chkConnect.Checked = True
			Assert.True(.txtInterval.Enabled)

			Assert.False(.txtProxyHost.Enabled)
			.chkProxyUse.Checked = True
			Assert.True(.txtProxyHost.Enabled)
			Assert.True(.chkProxyDefaultCredentials.Checked)
			Assert.False(.txtProxyUsername.Enabled)
			.chkProxyDefaultCredentials.Checked = False
			Assert.True(.txtProxyUsername.Enabled)
		End With
	End Sub

	<Fact>
	Public Sub InvalidIntervalOrProxyPortIsRefusedAndTheDialogStaysOpen()
		Dim f As New frmOptions
		Dim messages As New List(Of String)
		Dim openAfterRefusal As New List(Of Boolean)
		Dim answerMessage As Action = Sub()
										  Dim box As frmMessageBox = Application.OpenForms.OfType(Of frmMessageBox)().First()
										  messages.Add(box.Controls.Find("UltraLabel1", True)(0).Text)
										  box.DialogResult = DialogResult.OK
									  End Sub
		Drive(Sub()
				  f.UcOptions1.chkConnect.Checked = True
				  f.UcOptions1.txtInterval.Text = "0"
				  f.btnCommit.PerformClick()
			  End Sub,
			  answerMessage,
			  Sub()
				  openAfterRefusal.Add(f.Visible)
				  f.UcOptions1.txtInterval.Text = "5"
				  f.UcOptions1.chkProxyUse.Checked = True
				  f.UcOptions1.txtProxyPort.Text = "eighty"
				  f.btnCommit.PerformClick()
			  End Sub,
			  answerMessage,
			  Sub()
				  openAfterRefusal.Add(f.Visible)
				  f.btnRollback.PerformClick()
			  End Sub)

		Assert.Equal(DialogResult.Cancel, f.ShowDialog())
		Assert.Equal(2, messages.Count)
		Assert.Contains("1440", messages(0))
		Assert.Contains("65535", messages(1))
		Assert.Equal({True, True}, openAfterRefusal.ToArray())
		Assert.False(Properties.Container.ConnectToServer)
		Assert.False(Properties.Container.ProxyUse)
	End Sub

	<Fact>
	Public Sub AccountIsStoredEncryptedAndCancelRestoresIt()
		Dim f As frmOptions = Open()
		f.UcOptions1.txtUsername.Text = "demo"
		f.UcOptions1.txtPassword.Text = "secret"
		f.btnCommit.PerformClick()
		f.Close()
		Dim account As CBO_Internal = db.GetInternal(1)
		Assert.Equal("demo", account.Username)
		Assert.NotEqual("secret", account.Pass)
		Assert.Equal("secret", JalnoVan.Security.DESDecryptData(account.Pass, JalnoVan.Security.ECryptoType.DES3))

		' The routes page stores the account typed, for the route download; Cancel writes back the
		' one stored when the dialog opened.
		f = Open()
		Assert.Equal("demo", f.UcOptions1.txtUsername.Text)
		Assert.Equal("", f.UcOptions1.txtPassword.Text)
		f.UcOptions1.txtUsername.Text = "other"
		f.UcOptions1.txtPassword.Text = "guess"
		f.UcOptions1.tabOptions.Tabs("routes").Selected = True
		Assert.Equal("other", db.GetInternal(1).Username)
		f.btnRollback.PerformClick()
		account = db.GetInternal(1)
		Assert.Equal("demo", account.Username)
		Assert.Equal("secret", JalnoVan.Security.DESDecryptData(account.Pass, JalnoVan.Security.ECryptoType.DES3))
	End Sub

	<Fact>
	Public Sub LanguageChosenTranslatesTheDialogs()
		Properties.Container.Language = DictionaryLanguageEnum.LANGUAGE_HR
		DataModule.InitLanguage()
		Dim f As frmOptions = Open()
		Assert.Equal("Opcije", f.Text)
		Assert.Equal("Općenito", f.UcOptions1.tabOptions.Tabs("general").Text)
		ChooseLanguage(f.UcOptions1, DictionaryLanguageEnum.LANGUAGE_EN)
		f.btnCommit.PerformClick()
		f.Close()
		Assert.Equal("0", Properties.LoadKey("Language"))

		' As the main window does after OK.
		DataModule.InitLanguage()
		f = Open()
		Assert.Equal("Options", f.Text)
		Assert.Equal("General", f.UcOptions1.tabOptions.Tabs("general").Text)
		Assert.Equal("Send messages at once", f.UcOptions1.chkSendImmediately.Text)
		Assert.Equal("Cancel", f.btnRollback.Text)
	End Sub

	<Fact>
	Public Sub EveryLanguageHasItsLocaleFileWithEveryEnglishKey()
		Dim program As Reflection.Assembly = GetType(frmMain).Assembly
		Dim english As New Nini.Config.IniConfigSource(program.GetManifestResourceStream("locales-en.ini"))
		For Each language As DictionaryLanguageEnum In [Enum].GetValues(GetType(DictionaryLanguageEnum))
			Properties.Container.Language = language
			DataModule.InitLanguage()
			Dim file As String = Translator.TranslatorFactory.getInstance().ResourceManager.BaseName & ".ini"
			Dim stream As Stream = program.GetManifestResourceStream(file)
			Assert.True(stream IsNot Nothing, file & " is missing")
			Dim locale As New Nini.Config.IniConfigSource(stream)
			Assert.Equal(english.Configs(0).GetKeys(), locale.Configs(0).GetKeys())
		Next
	End Sub

	<Fact>
	Public Sub CountryMovedToTheTopAndTheCountAreSavedOnOK()
		Dim f As frmOptions = Open()
		f.UcOptions1.tabOptions.Tabs("countries").Selected = True
		With f.UcOptions1.UcCountryPriority1
			' Croatia (priority 1) first, then the others in stored order.
			Assert.Equal("Croatia", .ugCountries.Rows(0).Cells(0).Value)
			.ugCountries.ActiveRow = .ugCountries.Rows.Cast(Of UltraGridRow)().First(Function(r) CStr(r.Cells(0).Value) = "Germany")
			.btnTop.PerformClick()
			.ucbCount.SelectedIndex = 1
		End With
		f.btnCommit.PerformClick()

		Dim priority = db.GetAllAo_countries().Cast(Of CBO_Ao_countrie)().ToDictionary(Function(c) c.Code, Function(c) c.Priority)
		Assert.Equal({1, 2, 0}, {priority("DE"), priority("HR"), priority("SI")})
		Assert.Equal("1", Properties.LoadKey("CountryCorrectionCount"))
		' Corrected with the new priority: a German network before the Croatian ones.
		Assert.Equal("4915112345678", DataModule.gsmCorrecter.getCorrectedNumber("0151 1234 5678"))
	End Sub

	<Fact>
	Public Sub CountryTemplateAppliedSetsThePrioritiesAndTheCorrection()
		Dim countries As New ucCountryPriority
		Dim host As New Form
		host.Controls.Add(countries)
		' The templates of the program's countries.cfg (the control reads it beside the program, here
		' the test host).
		For Each t As CountryTemplate In New CountryTemplator(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "countries.cfg")).Templates
			countries.ucbTemplates.Items.Add(t, t.CountryName)
		Next
		countries.loadCountries()
		host.Show()
		Assert.Equal("", DataModule.gsmCorrecter.getCorrectedNumber("064 123 456"))

		countries.ucbTemplates.SelectedIndex = 1
		countries.btnApply.PerformClick()

		Dim priority = db.GetAllAo_countries().Cast(Of CBO_Ao_countrie)().ToDictionary(Function(c) c.Code, Function(c) c.Priority)
		Assert.Equal({1, 2, 3, 4, 5, 0}, {priority("SI"), priority("HR"), priority("AT"), priority("IT"), priority("DE"), priority("BA")})
		Assert.Equal(4, Properties.Container.CountryCorrectionCount)
		Assert.Equal("Slovenia", countries.ugCountries.Rows(0).Cells(0).Value)
		Assert.Equal("38664123456", DataModule.gsmCorrecter.getCorrectedNumber("064 123 456"))
	End Sub

End Class

''' <summary>
''' The options as the program opens them from its main window: each test runs one scenario of
''' Driver in a fresh copy of the program, with the gateway stand-in (see ProgramCopy).
''' </summary>
Public Class MainWindowTests

	Private Shared Sub Run(ByVal scenario As String)
		ProgramCopy.RunFresh(scenario, True)
	End Sub

	<Fact>
	Public Sub OptionsAreAppliedByTheMainWindowWithRoutesFromTheGateway()
		Run("MainWindow")
	End Sub

	<Fact>
	Public Sub CountryTemplateStoredIsAppliedAtTheNextStart()
		Run("TemplateAtStart")
	End Sub

End Class
