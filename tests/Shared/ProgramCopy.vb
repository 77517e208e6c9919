Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' The program (the test folder holds it, with the driver, unless another folder is given) copied
''' to a fresh temporary folder, with a fresh home (registry, Firebird's locks), where the driver
''' runs one scenario: started as "mono X.Tests.exe scenario port", the port a free loopback one
''' that the copy's config names as the gateway's address (GatewayUrl, where the config has that
''' setting).
''' </summary>
Public Class ProgramCopy

	Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "bradetra-" & Guid.NewGuid().ToString("N"))
	Public ReadOnly App As String = Path.Combine(Root, "app")
	Public ReadOnly Home As String = Path.Combine(Root, "home")
	Public ReadOnly Port As Integer = FreePort()
	Private ReadOnly exe As String = Path.Combine(App, GetType(ProgramCopy).Assembly.GetName().Name & ".exe")

	''' <param name="gateway">
	''' Whether the driver starts the gateway stand-in on the port: gateway.cfg gives it the account
	''' demo/demo, 10.00 of cash at 0.10 a message and two routes.
	''' </param>
	''' <param name="source">The folder copied, when not the test folder.</param>
	Public Sub New(ByVal gateway As Boolean, Optional ByVal source As String = Nothing)
		Directory.CreateDirectory(App)
		Directory.CreateDirectory(Home)
		For Each file As String In Directory.GetFiles(If(source, AppDomain.CurrentDomain.BaseDirectory))
			If Not file.EndsWith(".fdb") And Not file.EndsWith(".log") Then IO.File.Copy(file, Path.Combine(App, Path.GetFileName(file)))
		Next
		Dim config As String = exe & ".config"
		If IO.File.Exists(config) Then IO.File.WriteAllText(config, IO.File.ReadAllText(config).Replace("key=""GatewayUrl"" value=""""", "key=""GatewayUrl"" value=""http://127.0.0.1:" & Port & "/"""))
		If gateway Then IO.File.WriteAllText(Path.Combine(App, "gateway.cfg"), "username=demo" & vbLf & "password=demo" & vbLf & "cash=10.00" & vbLf & "price=0.10" & vbLf & "route=DEFAULT;Default" & vbLf & "route=PREMIUM;Premium" & vbLf)
	End Sub

	Public Shared Function FreePort() As Integer
		Dim listener As New TcpListener(IPAddress.Loopback, 0)
		listener.Start()
		FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
		listener.Stop()
	End Function

	''' <summary>
	''' Runs the scenario in a fresh copy and deletes the copy once the scenario has passed (a copy
	''' where it failed stays, to be looked at).
	''' </summary>
	Public Shared Sub RunFresh(ByVal scenario As String, ByVal gateway As Boolean)
		Dim copy As New ProgramCopy(gateway)
		copy.Run(scenario)
		Directory.Delete(copy.Root, True)
	End Sub

	''' <summary>
	''' A start of a program from the copy's folder, with the copy's home; Firebird's lock files go
	''' there too, apart from other users of the embedded engine on this machine.
	''' </summary>
	Public Function StartInfo(ByVal program As String, ByVal args As String) As ProcessStartInfo
		Dim info As New ProcessStartInfo(program, args)
		info.WorkingDirectory = App
		info.UseShellExecute = False
		info.EnvironmentVariables("HOME") = Home
		info.EnvironmentVariables("MONO_IOMAP") = "all"
		info.EnvironmentVariables("FIREBIRD_LOCK") = Path.Combine(Home, "firebird")
		Return info
	End Function

	''' <summary>
	''' Runs the scenario in this copy, from the copy's folder, and asserts that the driver wrote
	''' SCENARIO PASSED; prepare may change the start further (folder, environment).
	''' </summary>
	Public Sub Run(ByVal scenario As String, Optional ByVal prepare As Action(Of ProcessStartInfo) = Nothing)
		Dim info As ProcessStartInfo = StartInfo("mono", exe & " " & scenario & " " & Port)
		info.RedirectStandardOutput = True
		info.RedirectStandardError = True
		If prepare IsNot Nothing Then prepare(info)
		Dim driver As Process = Process.Start(info)
		Dim output As String = ""
		Dim errors As String = ""
		Dim reader As New Thread(Sub() output = driver.StandardOutput.ReadToEnd())
		Dim errorReader As New Thread(Sub() errors = driver.StandardError.ReadToEnd())
		reader.Start()
		errorReader.Start()
		Dim ended As Boolean = driver.WaitForExit(240000)
		If Not ended Then driver.Kill()
		reader.Join(10000)
		errorReader.Join(10000)
		Assert.True(ended AndAlso output.Contains("SCENARIO PASSED"), scenario & ": " & output & errors)
	End Sub

End Class
