Imports System.IO
Imports System.Linq
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' What the program sets up before its controls run: a fresh database (in a temporary folder), the
''' settings at their defaults (the tests' home is their own, see inbox.runsettings), the locale,
''' and the gateway stand-in on a free loopback port with the account demo/demo. The controls under
''' test are placed on one form.
''' </summary>
Public MustInherit Class TestProgram
	Implements IDisposable

	Private ReadOnly database As New TestDatabase()
	Protected ReadOnly folder As String = database.Folder
	Protected ReadOnly db As FirebirdProvider = database.Provider
	Protected ReadOnly server As Global.Gateway.GatewayServer
	Protected ReadOnly host As New Form With {.Size = New Drawing.Size(1000, 700)}
	Private ReadOnly url As String

	Public Sub New()
		DataModule.provider = db
		DataModule.gsmCorrecter = New GSMCorrecter(db, False)
		Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE").Close()
		' The stand-in speaks plain HTTP.
		Properties.Container.UseSecureConnection = False
		DataModule.InitLanguage()

		TestDatabase.SetPassword(db, "demo")
		File.WriteAllText(Path.Combine(folder, "gateway.cfg"), "username=demo" & vbLf & "password=demo" & vbLf & "cash=10.00" & vbLf & "price=0.10" & vbLf)
		server = Global.Gateway.GatewayServer.Load(Path.Combine(folder, "gateway.cfg"))
		Dim port As Integer = ProgramCopy.FreePort()
		server.Start(port)
		url = "http://127.0.0.1:" & port & "/Send.asmx"
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
			f.Dispose()
		Next
		host.Dispose()
		server.Dispose()
		database.Dispose()
	End Sub

	''' <summary>
	''' An exchange with the gateway, as GUICommunicator runs it.
	''' </summary>
	Protected Function Exchange(ByVal type As CommunicationType) As CommunicationInfo
		Dim c As New Communicator(db, Nothing, 10000)
		c.Url = url
		Return c.Communicate(type)
	End Function

	Protected Sub Show(ByVal ParamArray controls As Control())
		For Each c As Control In controls
			c.Dock = DockStyle.Left
			c.Width = 480
			host.Controls.Add(c)
		Next
		host.Show()
		Application.DoEvents()
	End Sub

	Protected Shared Function Find(Of T As Control)(ByVal root As Control, ByVal name As String) As T
		Return CType(root.Controls.Find(name, True).First(), T)
	End Function

	''' <summary>
	''' Runs answer on the first form of type TForm to open (a modal dialog), then closes it if the
	''' answer did not.
	''' </summary>
	Protected Shared Sub WhenOpen(Of TForm As Form)(ByVal answer As Action(Of TForm))
		Dim timer As New Timer With {.Interval = 200}
		AddHandler timer.Tick, Sub()
								   Dim f As TForm = Application.OpenForms.OfType(Of TForm)().FirstOrDefault()
								   If f Is Nothing Then Return
								   timer.Stop()
								   answer(f)
								   If f.Visible Then f.Close()
							   End Sub
		timer.Start()
	End Sub

	''' <summary>
	''' Opens an .xls sheet on the outer tab, loads it whole and chooses the number column (Nothing
	''' chooses none); gives the sheet's grid.
	''' </summary>
	Protected Function LoadSheet(ByVal outer As ucOuter, ByVal sheet As String, ByVal gsmColumn As String) As UltraGrid
		Dim file As UltraComboEditor = Find(Of UltraComboEditor)(outer, "cmbFile1")
		file.Text = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "contacts.xls")
		Find(Of ImportData.ucExcelImport)(outer, "ExcelImportControl").OnCMbFileKeyPress(file, New KeyPressEventArgs(ChrW(13)))
		Dim sheets As UltraGrid = Find(Of UltraGrid)(outer, "dgWorkSheet")
		sheets.ActiveRow = sheets.Rows.Cast(Of UltraGridRow)().First(Function(r) CStr(r.Cells(0).Value) = sheet)
		Find(Of Button)(outer, "btnLoad1").PerformClick()
		Dim gsm As UltraComboEditor = Find(Of UltraComboEditor)(outer, "cbGsm")
		gsm.DroppedDown = False
		gsm.SelectedIndex = If(gsmColumn Is Nothing, 0, gsm.Items.Cast(Of Infragistics.Win.ValueListItem)().ToList().FindIndex(Function(i) i.DisplayText = gsmColumn))
		Return Find(Of UltraGrid)(outer, "directGrid")
	End Function

	Protected Shared Sub MenuClick(ByVal grid As UltraGrid, ByVal item As String)
		grid.ContextMenuStrip.Show(grid, 1, 1)
		grid.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = item).PerformClick()
		grid.ContextMenuStrip.Close()
	End Sub

	Protected Shared Function Column(ByVal table As DataTable, ByVal name As String) As String()
		Return table.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(name))).ToArray()
	End Function

End Class
