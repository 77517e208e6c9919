Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl

''' <summary>
''' The options dialog as the program opens it: a fresh database, a fresh settings key (the tests'
''' home is their own, see options.runsettings) and the locale of the language stored.
''' </summary>
Public Class OptionsTests
	Implements IDisposable

	Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "bradetra-options-" & Guid.NewGuid().ToString("N"))
	Private ReadOnly db As FirebirdProvider

	Public Sub New()
		Directory.CreateDirectory(folder)
		FirebirdProvider.CreateDatabase(Path.Combine(folder, "firebird.fdb"))
		db = New FirebirdProvider(Path.Combine(folder, "firebird.fdb"), False)
		DataModule.provider = db
		DataModule.gsmCorrecter = New GSMCorrecter(db, False)
		' No settings stored: Properties starts again from its defaults.
		Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE").DeleteSubKeyTree("BradeTra", False)
		GetType(Properties).GetField("oProperties", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
		DataModule.InitLanguage()
	End Sub

	Public Shared Sub Tr(ByVal s As String)
		IO.File.AppendAllText("/tmp/opt/trace.txt", DateTime.Now.ToString("HH:mm:ss.fff") & " " & s & vbLf)
	End Sub
	Public Sub Dispose() Implements IDisposable.Dispose
		Tr("dispose")
		For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
			Tr("dispose form " & f.Name)
			f.Dispose()
		Next
		Tr("db close")
		db.Close()
		Tr("delete")
		Directory.Delete(folder, True)
		Tr("disposed")
	End Sub

	Private Shared Function Find(Of T As Control)(ByVal root As Control, ByVal name As String) As T
		Return CType(root.Controls.Find(name, True)(0), T)
	End Function

	Private Shared Function Open() As frmOptions
		Tr("open")
		Dim f As New frmOptions
		Tr("new")
		f.Show()
		Tr("shown")
		Application.DoEvents()
		Tr("events")
		Return f
	End Function

	Private Shared Sub ShowTab(ByVal f As frmOptions, ByVal key As String)
		Find(Of UltraTabControl)(f, "tabOptions").Tabs(key).Selected = True
		Application.DoEvents()
	End Sub

	Private Shared Sub Click(ByVal f As Control, ByVal button As String)
		Find(Of Button)(f, button).PerformClick()
		Application.DoEvents()
	End Sub

	''' <summary>
	''' Runs one step per timer tick, also while a step waits in a modal dialog.
	''' </summary>
	Private Shared Sub Drive(ByVal ParamArray steps As Action())
		Dim timer As New Timer With {.Interval = 300}
		Dim i As Integer = 0
		AddHandler timer.Tick, Sub()
								   If i >= steps.Length Then
									   timer.Stop()
									   Return
								   End If
								   i += 1
								   steps(i - 1)()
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
		Assert.Equal("Shop", Find(Of UltraTextEditor)(f, "txtDefaultSender").Text)
		Assert.Equal("proxy.local", Find(Of UltraTextEditor)(f, "txtProxyHost").Text)
		Assert.False(Find(Of UltraCheckEditor)(f, "chkNotifyDR").Checked)
		Assert.True(Find(Of UltraCheckEditor)(f, "chkSecure").Checked)

		Find(Of UltraTextEditor)(f, "txtDefaultSender").Text = "Office"
		Find(Of UltraCheckEditor)(f, "chkFastSending").Checked = False
		Find(Of UltraCheckEditor)(f, "chkSentItemsFilter").Checked = True
		Find(Of UltraCheckEditor)(f, "chkConnect").Checked = True
		Find(Of UltraTextEditor)(f, "txtInterval").Text = "15"
		Find(Of UltraTextEditor)(f, "txtProxyPort").Text = "3128"
		Find(Of UltraCheckEditor)(f, "chkMsgSound").Checked = False
		Find(Of UltraCheckEditor)(f, "chkIncomingPanel").Checked = False
		Click(f, "btnCommit")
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
		Dim f As frmOptions = Open()
		Tr("enable test")
		Dim connect As UltraCheckEditor = Find(Of UltraCheckEditor)(f, "chkConnect")
		Dim proxy As UltraCheckEditor = Find(Of UltraCheckEditor)(f, "chkProxyUse")
		Dim defaults As UltraCheckEditor = Find(Of UltraCheckEditor)(f, "chkProxyDefaultCredentials")
		Assert.False(Find(Of UltraTextEditor)(f, "txtInterval").Enabled)
		connect.Checked = True
		Assert.True(Find(Of UltraTextEditor)(f, "txtInterval").Enabled)

		Assert.False(Find(Of UltraTextEditor)(f, "txtProxyHost").Enabled)
		proxy.Checked = True
		Assert.True(Find(Of UltraTextEditor)(f, "txtProxyHost").Enabled)
		Assert.True(defaults.Checked)
		Assert.False(Find(Of UltraTextEditor)(f, "txtProxyUsername").Enabled)
		defaults.Checked = False
		Assert.True(Find(Of UltraTextEditor)(f, "txtProxyUsername").Enabled)
		Tr("enable done")
	End Sub

	<Fact>
	Public Sub InvalidIntervalOrProxyPortIsRefusedAndTheDialogStaysOpen()
		Dim f As New frmOptions
		Dim messages As New List(Of String)
		Dim openAfterRefusal As New List(Of Boolean)
		Dim answerMessage As Action = Sub()
										  Dim box As frmMessageBox = Application.OpenForms.OfType(Of frmMessageBox)().First()
										  messages.Add(Find(Of Label)(box, "UltraLabel1").Text)
										  Find(Of Button)(box, "btn3").PerformClick()
									  End Sub
		Drive(Sub()
				  Find(Of UltraCheckEditor)(f, "chkConnect").Checked = True
				  Find(Of UltraTextEditor)(f, "txtInterval").Text = "0"
				  Click(f, "btnCommit")
			  End Sub,
			  answerMessage,
			  Sub()
				  openAfterRefusal.Add(f.Visible)
				  Find(Of UltraTextEditor)(f, "txtInterval").Text = "5"
				  Find(Of UltraCheckEditor)(f, "chkProxyUse").Checked = True
				  Find(Of UltraTextEditor)(f, "txtProxyPort").Text = "eighty"
				  Click(f, "btnCommit")
			  End Sub,
			  answerMessage,
			  Sub()
				  openAfterRefusal.Add(f.Visible)
				  Click(f, "btnRollback")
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
		Find(Of UltraTextEditor)(f, "txtUsername").Text = "demo"
		Find(Of UltraTextEditor)(f, "txtPassword").Text = "secret"
		Click(f, "btnCommit")
		f.Close()
		Dim account As CBO_Internal = db.GetInternal(1)
		Assert.Equal("demo", account.Username)
		Assert.NotEqual("secret", account.Pass)
		Assert.Equal("secret", JalnoVan.Security.DESDecryptData(account.Pass, JalnoVan.Security.ECryptoType.DES3))

		' The routes page stores the account typed for the download; Cancel writes the one back
		' that was stored when the dialog opened.
		f = Open()
		Assert.Equal("demo", Find(Of UltraTextEditor)(f, "txtUsername").Text)
		Assert.Equal("", Find(Of UltraTextEditor)(f, "txtPassword").Text)
		Find(Of UltraTextEditor)(f, "txtUsername").Text = "other"
		Find(Of UltraTextEditor)(f, "txtPassword").Text = "guess"
		ShowTab(f, "routes")
		Assert.Equal("other", db.GetInternal(1).Username)
		Click(f, "btnRollback")
		account = db.GetInternal(1)
		Assert.Equal("demo", account.Username)
		Assert.Equal("secret", JalnoVan.Security.DESDecryptData(account.Pass, JalnoVan.Security.ECryptoType.DES3))
	End Sub

	<Fact>
	Public Sub RoutesAreDownloadedWithTheAccountTypedAndTheDefaultRouteIsSaved()
		File.WriteAllText(Path.Combine(folder, "gateway.cfg"), "username=demo" & vbLf & "password=secret" & vbLf & "cash=1.00" & vbLf & "price=0.10" & vbLf & "route=R1;First" & vbLf & "route=R2;Second" & vbLf)
		Using server As Gateway.GatewayServer = Gateway.GatewayServer.Load(Path.Combine(folder, "gateway.cfg"))
			Dim listener As New TcpListener(IPAddress.Loopback, 0)
			listener.Start()
			Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
			listener.Stop()
			server.Start(port)
			' The program's setting GatewayUrl, in this test assembly's configuration.
			Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
			config.AppSettings.Settings.Remove("GatewayUrl")
			config.AppSettings.Settings.Add("GatewayUrl", "http://127.0.0.1:" & port & "/")
			config.Save()
			ConfigurationManager.RefreshSection("appSettings")
			' The stand-in speaks plain HTTP; the user switched the secure connection off before.
			Properties.Container.UseSecureConnection = False

			Dim f As frmOptions = Open()
			Dim routing As UltraCheckEditor = Find(Of UltraCheckEditor)(f, "chkUseRouting")
			Assert.False(routing.Enabled)
			ShowTab(f, "connection")
			Find(Of UltraTextEditor)(f, "txtUsername").Text = "demo"
			Find(Of UltraTextEditor)(f, "txtPassword").Text = "secret"
			ShowTab(f, "routes")
			Click(f, "btnLoadRoutes")

			Dim grid As UltraGrid = Find(Of UltraGrid)(f, "ugRoutes")
			Assert.Equal(2, grid.Rows.Count)
			Assert.True(routing.Enabled)
			routing.Checked = True
			grid.ActiveRow = grid.Rows(1)
			Click(f, "btnSetDefaultRoute")
			' Set again on the row now marked as the default.
			Click(f, "btnSetDefaultRoute")
			Click(f, "btnCommit")
		End Using
		Assert.True(Properties.Container.UseRouting)
		Assert.Equal("R2", Properties.Container.DefaultRouteCode)
		Assert.Equal("R2", Properties.LoadKey("LastRoute"))
	End Sub

	<Fact>
	Public Sub LanguageChosenTranslatesTheDialogs()
		Properties.Container.Language = DictionaryLanguageEnum.LANGUAGE_HR
		DataModule.InitLanguage()
		Dim f As frmOptions = Open()
		Assert.Equal("Opcije", f.Text)
		Assert.Equal("Općenito", Find(Of UltraTabControl)(f, "tabOptions").Tabs("general").Text)
		Dim languages As UltraComboEditor = Find(Of UltraComboEditor)(f, "cmbLanguage")
		languages.SelectedIndex = languages.Items.Cast(Of Infragistics.Win.ValueListItem)().ToList().FindIndex(Function(i) CInt(i.DataValue) = DictionaryLanguageEnum.LANGUAGE_EN)
		Click(f, "btnCommit")
		f.Close()

		' As the main window does after OK.
		DataModule.InitLanguage()
		f = Open()
		Assert.Equal("Options", f.Text)
		Assert.Equal("General", Find(Of UltraTabControl)(f, "tabOptions").Tabs("general").Text)
		Assert.Equal("Send messages at once", Find(Of UltraCheckEditor)(f, "chkSendImmediately").Text)
		Assert.Equal("Cancel", Find(Of Button)(f, "btnRollback").Text)
		Assert.Equal("0", Properties.LoadKey("Language"))
	End Sub

	<Fact>
	Public Sub CountryMovedToTheTopAndTheCountAreSavedOnOK()
		Dim f As frmOptions = Open()
		ShowTab(f, "countries")
		Dim grid As UltraGrid = Find(Of UltraGrid)(f, "ugCountries")
		' Croatia (priority 1) first, then the others in stored order.
		Assert.Equal("Croatia", grid.Rows(0).Cells(0).Value)
		Dim germany As UltraGridRow = grid.Rows.Cast(Of UltraGridRow)().First(Function(r) CStr(r.Cells(0).Value) = "Germany")
		grid.ActiveRow = germany
		Click(f, "btnTop")
		Find(Of UltraComboEditor)(f, "ucbCount").SelectedIndex = 1
		Click(f, "btnCommit")

		Dim priority = db.GetAllAo_countries().Cast(Of CBO_Ao_countrie)().ToDictionary(Function(c) c.Code, Function(c) c.Priority)
		Assert.Equal(1, priority("DE"))
		Assert.Equal(2, priority("HR"))
		Assert.Equal(0, priority("SI"))
		Assert.Equal("1", Properties.LoadKey("CountryCorrectionCount"))
		' Corrected with the new priority: a German network before the Croatian ones.
		Assert.Equal("4915112345678", DataModule.gsmCorrecter.getCorrectedNumber("0151 1234 5678"))
	End Sub

	<Fact>
	Public Sub CountryTemplateAppliedSetsThePrioritiesAndTheCorrection()
		Dim countries As New ucCountryPriority
		Dim host As New Form
		host.Controls.Add(countries)
		' The templates of the program's countries.cfg (the control reads it beside the program).
		Dim templates As UltraComboEditor = Find(Of UltraComboEditor)(countries, "ucbTemplates")
		For Each t As CountryTemplate In New CountryTemplator(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "countries.cfg")).Templates
			templates.Items.Add(t, t.CountryName)
		Next
		countries.loadCountries()
		host.Show()
		Assert.Equal("", DataModule.gsmCorrecter.getCorrectedNumber("064 123 456"))

		templates.SelectedIndex = 1
		Click(countries, "btnApply")

		Dim priority = db.GetAllAo_countries().Cast(Of CBO_Ao_countrie)().ToDictionary(Function(c) c.Code, Function(c) c.Priority)
		Assert.Equal({1, 2, 3, 4, 5, 0}, {priority("SI"), priority("HR"), priority("AT"), priority("IT"), priority("DE"), priority("BA")})
		Assert.Equal(4, Properties.Container.CountryCorrectionCount)
		Assert.Equal("Slovenia", Find(Of UltraGrid)(countries, "ugCountries").Rows(0).Cells(0).Value)
		Assert.Equal("38664123456", DataModule.gsmCorrecter.getCorrectedNumber("064 123 456"))
	End Sub

End Class
