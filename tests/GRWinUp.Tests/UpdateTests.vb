'The Windows Update service and the updates: with PowerShell, with the VBS script, the Windows settings, and the program's own upgrade
Public Class UpdateTests
    Inherits JobTest

    <Fact>
    Public Sub UpdateWithPowerShellShowsTheAnswerWithAutoRebootOnlyWhenTicked()
        WriteIni("Settings", "mbExecutionPolicy", "True", "")
        WriteIni("Settings", "mbNuGet", "True", "")
        WriteIni("Settings", "mbPSWindowsUpdate", "True", "")
        StartMain()

        Main.cmdUpdateWithPowerShell.PerformClick()
        Assert.StartsWith("powershell.exe: done: Get-WindowsUpdate -AcceptAll -Install" & vbLf, Main.txtResult.Text)
        Assert.EndsWith("=" & vbCrLf & "Error: " & vbCrLf & "None", Main.txtResult.Text)

        Main.chkPsAutoReboot.Checked = True
        Main.cmdUpdateWithPowerShell.PerformClick()
        Assert.StartsWith("powershell.exe: done: Get-WindowsUpdate -AcceptAll -Install -AutoReboot" & vbLf, Main.txtResult.Text)

        'The service is enabled through sc.exe, and ServiceController, which Mono leaves unimplemented, fails without stopping the job
        Assert.Equal("sc.exe config wuauserv start= auto", StubCalls()(0))
        Assert.Equal(2, StubCalls().Count(Function(s) s.StartsWith("powershell.exe Get-WindowsUpdate")))
        Assert.Contains("modService" & vbTab & "ServiceControl" & vbTab & "wuauserv Start_e: ", ErrorLog())
    End Sub

    <Fact>
    Public Sub DisableStopsTheServiceAndEnableSetsItAutomatic()
        StartMain()
        Main.cmdDisable.Enabled = True
        Main.cmdDisable.PerformClick()
        Main.cmdEnable.Enabled = True
        Main.cmdEnable.PerformClick()

        Assert.Equal({"sc.exe config wuauserv start= disabled", "sc.exe config wuauserv start= auto"}, StubCalls())
        Assert.Contains("ServiceControl" & vbTab & "wuauserv Stop_e: ", ErrorLog())
        Assert.Equal(Cursors.Default, Main.Cursor)
    End Sub

    <Fact>
    Public Sub InstallWithVbsWritesTheScriptAndRunsItWithCscript()
        StartMain()
        Main.cmdInstallWithVBSToolStripMenuItem.PerformClick()

        Dim sScript As String = Path.Combine(ExeFolder, "UShort.vbs")
        Assert.Equal(UpdateScript(), File.ReadAllText(sScript))
        Assert.Contains("CreateObject(""Microsoft.Update.Session"")", UpdateScript())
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
        Dim ptItem As Point = StartMain().MenuStrip1.PointToScreen(Main.cmdUpdateProgram.Bounds.Location + New Size(8, 8))
        Main.Close()
        Dim sInstaller As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "RENRAVO-WinUp_Install.exe")
        File.Delete(sInstaller)

        'The download server: one answer on this machine, reached as the http_proxy setting says
        Dim oServer As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oServer.Start()
        Dim sRequest As String = Nothing
        Dim tServer As Threading.Tasks.Task = Threading.Tasks.Task.Run(
            Sub()
                Using oClient As Net.Sockets.TcpClient = oServer.AcceptTcpClient(), oStream As Net.Sockets.NetworkStream = oClient.GetStream()
                    Dim oReader As New StreamReader(oStream)
                    sRequest = oReader.ReadLine()
                    Do Until oReader.ReadLine() = ""
                    Loop
                    Dim aAnswer As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: 9" & vbCrLf & vbCrLf & "installer")
                    oStream.Write(aAnswer, 0, aAnswer.Length)
                End Using
            End Sub)

        Using p As Process = RunProgram("", "http://127.0.0.1:" & CType(oServer.LocalEndpoint, Net.IPEndPoint).Port)
            ClickAt(ptItem)
            Assert.True(p.WaitForExit(20000))
        End Using
        oServer.Stop()

        Assert.Equal("GET http://downloads.example/zips/Tools/RENRAVO-WinUp/RENRAVO-WinUp_Install.exe HTTP/1.1", sRequest)
        Assert.Equal("installer", File.ReadAllText(sInstaller))
        Assert.Contains(StubCalls(), Function(s) s.StartsWith("explorer.exe ") AndAlso s.EndsWith("RENRAVO-WinUp_Install.exe"))
    End Sub
End Class
