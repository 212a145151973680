'The Windows Update service and the updates: with PowerShell, with the VBS script, the Windows settings, and the program's own upgrade
Public Class UpdateTests
    Inherits JobTest

    <Fact>
    Public Sub UpdateWithPowerShellShowsTheAnswerWithAutoRebootOnlyWhenTicked()
        ' Marks the three prerequisites as done in the ini before the form loads.
        WriteIni("Settings", "mbExecutionPolicy", "True", "")
        WriteIni("Settings", "mbNuGet", "True", "")
        WriteIni("Settings", "mbPSWindowsUpdate", "True", "")
        StartMain()

        Main.cmdUpdateWithPowerShell.PerformClick()
        ' The first click runs without -AutoReboot, since the box starts unticked.
        Assert.StartsWith("powershell.exe: done: Get-WindowsUpdate -AcceptAll -Install" & vbLf, Main.txtResult.Text)
        Assert.EndsWith("=" & vbCrLf & "Error: " & vbCrLf & "None", Main.txtResult.Text)

        Main.chkPsAutoReboot.Checked = True
        Main.cmdUpdateWithPowerShell.PerformClick()
        Assert.StartsWith("powershell.exe: done: Get-WindowsUpdate -AcceptAll -Install -AutoReboot" & vbLf, Main.txtResult.Text)

        'The service is enabled through sc.exe, and ServiceController, which Mono leaves unimplemented, fails without stopping the job
        Assert.Equal("sc.exe config wuauserv start= auto", StubCalls()(0))
        ' One Get-WindowsUpdate call per click.
        Assert.Equal(2, StubCalls().Count(Function(s) s.StartsWith("powershell.exe Get-WindowsUpdate")))
        ' Matched against the way WriteToErrorLog lays out its tab-separated fields: the module,
        ' the routine, then the service and the action.
        Assert.Contains("modService" & vbTab & "ServiceControl" & vbTab & "wuauserv Start_e: ", ErrorLog())

        'A command that writes much to its error stream is read to its end, without waiting on it
        Dim sFlood As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "gr-winup-tests-flood")).FullName
        ' seq writes 40000 lines to stderr; if the program left that pipe unread, seq would block
        ' until timeout killed it, and echo would print 124 instead of 0.
        File.WriteAllText(Path.Combine(sFlood, "powershell.exe"), "#!/bin/sh" & vbLf & "timeout 10 seq 40000 >&2" & vbLf & "echo written: $?" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(sFlood, "powershell.exe")).WaitForExit()
        ' The flood folder comes first on PATH, so its powershell.exe is found before the stubs.
        WithPath(sFlood & ":" & Environment.GetEnvironmentVariable("PATH"), AddressOf Main.cmdUpdateWithPowerShell.PerformClick)
        Assert.StartsWith("written: 0" & vbLf, Main.txtResult.Text)
    End Sub

    <Fact>
    Public Sub DisableStopsTheServiceAndEnableSetsItAutomatic()
        StartMain()
        ' PerformClick does nothing on a disabled button, so each button is enabled first.
        Main.cmdDisable.Enabled = True
        Main.cmdDisable.PerformClick()
        Main.cmdEnable.Enabled = True
        Main.cmdEnable.PerformClick()

        ' Disable sets the start type to disabled and Enable sets it to auto, in that order.
        Assert.Equal({"sc.exe config wuauserv start= disabled", "sc.exe config wuauserv start= auto"}, StubCalls())
        Assert.Contains("ServiceControl" & vbTab & "wuauserv Stop_e: ", ErrorLog())
        ' ServiceControl's Finally puts the cursor back even though ServiceController fails.
        Assert.Equal(Cursors.Default, Main.Cursor)
    End Sub

    <Fact>
    Public Sub InstallWithVbsWritesTheScriptAndRunsItWithCscript()
        StartMain()
        Main.cmdInstallWithVBSToolStripMenuItem.PerformClick()

        Dim sScript As String = Path.Combine(ExeFolder, "UShort.vbs")
        ' The saved script is exactly UpdateScript's text.
        Assert.Equal(UpdateScript(), File.ReadAllText(sScript))
        Assert.Contains("CreateObject(""Microsoft.Update.Session"")", UpdateScript())
        ' The script runs with cscript, followed by wuauclt.exe /updatenow.
        Assert.Equal({"cscript " & ExeFolder & "\UShort.vbs", "wuauclt.exe /updatenow"}, StubCalls())
        Assert.Equal("0", Main.lblVersion.Text)
    End Sub

    <Fact>
    Public Sub OpenWindowsUpdateStartsControlPanelThroughRunMyProcess()
        StartMain()
        Main.cmdOpenWindowsSystemsToolStripMenuItem.PerformClick()

        'Mono gives no System folder and there is no control.exe: the attempt is logged with module, routine, message and line
        Assert.Matches("modFunctions\tRunMyProcess\t\\control.exe /name Microsoft.WindowsUpdate: .+\tLine 0", ErrorLog())
    End Sub

    <Fact>
    Public Sub DownloadAndUpgradeFetchesTheInstallerOpensItAndEnds()
        ' A point 8 px inside the menu item, taken from an in-process window before the separate
        ' program opens at the same place.
        Dim ptItem As Point = StartMain().MenuStrip1.PointToScreen(Main.cmdUpdateProgram.Bounds.Location + New Size(8, 8))
        Main.Close()
        Dim sInstaller As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "RENRAVO-WinUp_Install.exe")
        ' Deleted first, so the final check reads only this download.
        File.Delete(sInstaller)

        'The download server: a proxy on this machine, as the http_proxy setting says, that opens the tunnel and answers over TLS
        'as downloads.example, with a certificate that the program's Mono trusts through XDG_CONFIG_HOME
        Dim sCerts As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "gr-winup-tests-certs")).FullName
        ' A one-day self-signed certificate for downloads.example; the subjectAltName carries the
        ' host name that TLS clients check.
        Openssl("req -x509 -newkey rsa:2048 -nodes -days 1 -subj /CN=downloads.example -addext subjectAltName=DNS:downloads.example -keyout key.pem -out cert.pem", sCerts)
        ' Packed with an empty password, matching the "" given to X509Certificate2 below.
        Openssl("pkcs12 -export -in cert.pem -inkey key.pem -out cert.pfx -passout pass: -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1", sCerts)
        Dim sTrust As String = Directory.CreateDirectory(Path.Combine(sCerts, ".mono/new-certs/Trust")).FullName
        ' Named by its subject hash plus ".0" inside sCerts, which RunProgram passes as
        ' XDG_CONFIG_HOME.
        File.Copy(Path.Combine(sCerts, "cert.pem"), Path.Combine(sTrust, Openssl("x509 -subject_hash -noout -in cert.pem", sCerts).Trim() & ".0"), True)
        Dim oCertificate As New Security.Cryptography.X509Certificates.X509Certificate2(Path.Combine(sCerts, "cert.pfx"), "")

        ' Port 0 lets the system pick a free port, which is read back when the proxy address is
        ' built.
        Dim oServer As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oServer.Start()
        Dim sConnect As String = Nothing
        Dim sRequest As String = Nothing
        Dim tServer As Threading.Tasks.Task = Threading.Tasks.Task.Run(
            Sub()
                ' The server accepts one connection: first the CONNECT, then the GET inside the
                ' tunnel.
                Using oClient As Net.Sockets.TcpClient = oServer.AcceptTcpClient(), oStream As Net.Sockets.NetworkStream = oClient.GetStream()
                    sConnect = ReadHead(oStream)
                    Dim aTunnel As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                    oStream.Write(aTunnel, 0, aTunnel.Length)
                    Using oTls As New Net.Security.SslStream(oStream)
                        ' TLS starts on the same stream once the tunnel answer has been sent.
                        oTls.AuthenticateAsServer(oCertificate)
                        sRequest = ReadHead(oTls)
                        ' Content-Length 9 is the length of "installer".
                        Dim aAnswer As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: 9" & vbCrLf & vbCrLf & "installer")
                        oTls.Write(aAnswer, 0, aAnswer.Length)
                    End Using
                End Using
            End Sub)

        Using p As Process = RunProgram("", "http://127.0.0.1:" & CType(oServer.LocalEndpoint, Net.IPEndPoint).Port, sCerts)
            ClickAt(ptItem)
            Assert.True(p.WaitForExit(20000))
        End Using
        oServer.Stop()
        Directory.Delete(sCerts, True)

        Assert.Equal("CONNECT downloads.example:443 HTTP/1.1", sConnect)
        Assert.Equal("GET /zips/Tools/RENRAVO-WinUp/RENRAVO-WinUp_Install.exe HTTP/1.1", sRequest)
        Assert.Equal("installer", File.ReadAllText(sInstaller))
        Assert.Contains(StubCalls(), Function(s) s.StartsWith("explorer.exe ") AndAlso s.EndsWith("RENRAVO-WinUp_Install.exe"))
    End Sub

    'The first line of a request; the rest of its head is read past
    Private Shared Function ReadHead(oStream As Stream) As String
        ' The reader may buffer beyond the head; on the plain stream the client sends nothing more
        ' until the proxy answers, so no TLS bytes are lost.
        Dim oReader As New StreamReader(oStream)
        ReadHead = oReader.ReadLine()
        ' ReadLine gives Nothing at the end of the stream, which equals "" in VB, so the loop also
        ' stops there.
        Do Until oReader.ReadLine() = ""
        Loop
    End Function

    Private Shared Function Openssl(sArguments As String, sFolder As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo("openssl", sArguments) With {.UseShellExecute = False, .WorkingDirectory = sFolder, .RedirectStandardOutput = True})
            ' Output is read to its end before waiting, so a full pipe cannot stall openssl.
            Openssl = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
        End Using
    End Function
End Class
