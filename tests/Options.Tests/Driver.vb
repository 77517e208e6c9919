Imports System.IO
Imports System.Linq

''' <summary>
''' Runs in a copy of the program's folder, started by MainWindowTests as "Options.Tests.exe
''' scenario port": starts the gateway stand-in on the port, then runs the scenario (a method of
''' this module) in the program (see ScenarioHost). Message boxes are answered with OK and their
''' texts kept.
''' </summary>
Public Module Driver

	Public Function Main(ByVal args As String()) As Integer
		Dim server As Gateway.GatewayServer = Gateway.GatewayServer.Load(Path.Combine(Application.StartupPath, "gateway.cfg"))
		server.Start(CInt(args(1)))
		' Set as an installer sets it, for the next start.
		If args(0) = "TemplateAtStart" Then Properties.SaveKey("CountryTemplate", "2")
		Return StartProgram(Sub()
								For Each box As frmMessageBox In Application.OpenForms.OfType(Of frmMessageBox)().Where(Function(b) b.Visible AndAlso b.DialogResult = DialogResult.None).ToArray()
									Messages.Add(box.Controls.Find("UltraLabel1", True)(0).Text)
									box.DialogResult = DialogResult.OK
								Next
							End Sub, Sub() GetType(Driver).GetMethod(args(0)).Invoke(Nothing, Nothing))
	End Function

	''' <summary>
	''' Chooses the language in the options' language list.
	''' </summary>
	Friend Sub ChooseLanguage(ByVal options As ucOptions, ByVal language As DictionaryLanguageEnum)
		With options.cmbLanguage
			.SelectedIndex = .Items.Cast(Of Infragistics.Win.ValueListItem)().ToList().FindIndex(Function(i) CInt(i.DataValue) = language)
		End With
	End Sub

	''' <summary>
	''' Opens the options from the main window's toolbar and, once the dialog shows, works in it.
	''' </summary>
	Private Sub InOptions(ByVal work As Action(Of frmOptions))
		Dim failure As Exception = Nothing
		Dim timer As New Timer With {.Interval = 300}
		AddHandler timer.Tick, Sub()
								   Dim dialog As frmOptions = Application.OpenForms.OfType(Of frmOptions)().FirstOrDefault()
								   If dialog Is Nothing OrElse Not dialog.Visible Then Return
								   timer.Stop()
								   Try
									   work(dialog)
								   Catch ex As Exception
									   failure = ex
									   dialog.Close()
								   End Try
							   End Sub
		timer.Start()
		Tool("options")
		If Not failure Is Nothing Then Throw New Exception("in the options", failure)
	End Sub

	''' <summary>
	''' The user sets the account, a plain connection (the stand-in speaks HTTP) and English; then
	''' downloads the routes, switches routing on and chooses the default route.
	''' </summary>
	Public Sub MainWindow()
		' The incoming messages, shown (none yet) before the language changes, take the new one.
		Form.tabControl.Tabs("inbox").Selected = True
		InOptions(Sub(dialog)
					  ChooseLanguage(dialog.UcOptions1, DictionaryLanguageEnum.LANGUAGE_HR)
					  dialog.btnCommit.PerformClick()
				  End Sub)
		Assert.Equal("Pošiljatelj", Form.UcIncomingMessages1.ugIncoming.DisplayLayout.Bands(0).Columns("SENDER").Header.Caption)
		Assert.Equal("(bez grupe)", Form.UcIncomingMessages1.cmbGroups.Items(0).DisplayText)

		InOptions(Sub(dialog)
					  With dialog.UcOptions1
						  .tabOptions.Tabs("connection").Selected = True
						  .txtUsername.Text = "demo"
						  .txtPassword.Text = "demo"
						  .chkSecure.Checked = False
						  ChooseLanguage(dialog.UcOptions1, DictionaryLanguageEnum.LANGUAGE_EN)
					  End With
					  dialog.btnCommit.PerformClick()
				  End Sub)
		' The main window applied the language.
		Assert.Equal("Contacts", Form.tabControl.Tabs("contacts").Text)
		Assert.Equal("Options", Form.utManager.Tools("options").SharedProps.Caption)
		Assert.Equal("Send", Form.SmsToolbar.btnSend.Text)
		Assert.False(Form.SmsSend1.cmbRoutes.Visible)

		Dim routes As Integer = 0
		InOptions(Sub(dialog)
					  Assert.Equal("Options", dialog.Text)
					  With dialog.UcOptions1.UcRouteOptions1
						  dialog.UcOptions1.tabOptions.Tabs("routes").Selected = True
						  .btnLoadRoutes.PerformClick()
						  routes = .ugRoutes.Rows.Count
						  .chkUseRouting.Checked = True
						  .ugRoutes.ActiveRow = .ugRoutes.Rows(1)
						  .btnSetDefaultRoute.PerformClick()
						  ' Set again on the row now marked as the default.
						  .btnSetDefaultRoute.PerformClick()
					  End With
					  dialog.btnCommit.PerformClick()
				  End Sub)
		Assert.Equal(2, routes)
		Assert.Equal("PREMIUM", Properties.Container.DefaultRouteCode)
		' The main window's message form offers the routes, the default chosen.
		Assert.True(Form.SmsSend1.cmbRoutes.Visible)
		Assert.Equal("PREMIUM", CStr(Form.SmsSend1.cmbRoutes.SelectedItem.DataValue))
		Assert.Empty(Messages)
	End Sub

	''' <summary>
	''' The template stored before the start (the third of countries.cfg) was applied while the main
	''' window loaded, and only once.
	''' </summary>
	Public Sub TemplateAtStart()
		Dim priority = DataModule.provider.GetAllAo_countries().Cast(Of CBO_Ao_countrie)().ToDictionary(Function(c) c.Code, Function(c) c.Priority)
		Assert.Equal({1, 2, 3, 4, 5, 0}, {priority("RS"), priority("ME"), priority("BA"), priority("HR"), priority("SI"), priority("DE")})
		Assert.Equal("-1", Properties.LoadKey("CountryTemplate"))
		Assert.Equal("38164123456", DataModule.gsmCorrecter.getCorrectedNumber("064 123 456"))
	End Sub

End Module
