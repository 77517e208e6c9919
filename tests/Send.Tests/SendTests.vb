Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Each test copies the program (this folder holds it, with the driver) to a fresh folder, with a
''' fresh home (registry, Firebird's locks), picks a free loopback port for the gateway stand-in and
''' runs one scenario of Scenarios there (see Driver); the database is created at the start, as on a
''' new machine.
''' </summary>
Public Class SendTests

	Private Shared Sub Run(ByVal scenario As String)
		Dim root As String = Path.Combine(Path.GetTempPath(), "bradetra-send-" & Guid.NewGuid().ToString("N"))
		Dim app As String = Path.Combine(root, "app")
		Dim home As String = Path.Combine(root, "home")
		Directory.CreateDirectory(app)
		Directory.CreateDirectory(home)
		For Each file As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
			If Not file.EndsWith(".fdb") And Not file.EndsWith(".log") Then IO.File.Copy(file, Path.Combine(app, Path.GetFileName(file)))
		Next
		Dim listener As New TcpListener(IPAddress.Loopback, 0)
		listener.Start()
		Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
		listener.Stop()
		Dim config As String = Path.Combine(app, "Send.Tests.exe.config")
		IO.File.WriteAllText(config, IO.File.ReadAllText(config).Replace("key=""GatewayUrl"" value=""""", "key=""GatewayUrl"" value=""http://127.0.0.1:" & port & "/"""))
		IO.File.WriteAllText(Path.Combine(app, "gateway.cfg"), "username=demo" & vbLf & "password=demo" & vbLf & "cash=10.00" & vbLf & "price=0.10" & vbLf & "route=DEFAULT;Default" & vbLf & "route=PREMIUM;Premium" & vbLf)

		Dim info As New ProcessStartInfo("mono", "Send.Tests.exe " & scenario & " " & port)
		info.WorkingDirectory = app
		info.UseShellExecute = False
		info.RedirectStandardOutput = True
		info.EnvironmentVariables("HOME") = home
		info.EnvironmentVariables("MONO_IOMAP") = "all"
		info.EnvironmentVariables("FIREBIRD_LOCK") = Path.Combine(home, "firebird")
		Dim driver As Process = Process.Start(info)
		Dim output As String = ""
		Dim reader As New Threading.Thread(Sub() output = driver.StandardOutput.ReadToEnd())
		reader.Start()
		Dim ended As Boolean = driver.WaitForExit(240000)
		If Not ended Then driver.Kill()
		reader.Join(10000)
		Assert.True(ended AndAlso output.Contains("SCENARIO PASSED"), scenario & ": " & output)
		Directory.Delete(root, True)
	End Sub

	<Fact>
	Public Sub Composing()
		Run("Composing")
	End Sub

	<Fact>
	Public Sub Sending()
		Run("Sending")
	End Sub

	<Fact>
	Public Sub SendAndReceive()
		Run("SendAndReceive")
	End Sub

	<Fact>
	Public Sub SentArchives()
		Run("SentArchives")
	End Sub

End Class
