''' <summary>
''' Checks the restart indicator and Restart Now against Mono's registry, which keeps keys as
''' folders. Creating and deleting the RebootRequired folder must flip frmMain's label and GroupBox1
''' within a few seconds. Restart Now, after two confirmations, must run a forced shutdown and end
''' the program. The constructor makes any missing folders of the Auto Update key, and Dispose
''' removes only those.
''' </summary>
Public Class RestartTests
    Inherits JobTest

    'Mono's registry keeps HKLM in folders, looked up in lower case; the sub-key name is read as its folder is named
    Private Const AutoUpdateKey As String = "/etc/mono/registry/LocalMachine/software/microsoft/windows/currentversion/windowsupdate/auto update"
    Private ReadOnly msFirstMadeFolder As String
    Private ReadOnly msRebootRequired As String = Path.Combine(AutoUpdateKey, "RebootRequired")

    Public Sub New()
        Dim sFolder As String = AutoUpdateKey
        Do Until Directory.Exists(sFolder)
            ' Ends as the topmost missing folder, or stays Nothing when the key already existed.
            msFirstMadeFolder = sFolder
            sFolder = Path.GetDirectoryName(sFolder)
        Loop
        Directory.CreateDirectory(AutoUpdateKey)
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        If Directory.Exists(msRebootRequired) Then Directory.Delete(msRebootRequired)
        If msFirstMadeFolder IsNot Nothing Then Directory.Delete(msFirstMadeFolder, True)
    End Sub

    <Fact>
    Public Sub RestartIsRequiredWhileTheRebootRequiredKeyExists()
        StartMain()
        Assert.True(Pump(Function() Not Main.GroupBox1.Enabled, 3))
        Assert.Equal("No Restart Required At This Time", Main.lblRestartRequired.Text)

        Directory.CreateDirectory(msRebootRequired)
        Assert.True(Pump(Function() Main.lblRestartRequired.Text = "A Restart is Required", 3))
        Assert.True(Main.GroupBox1.Enabled)

        Directory.Delete(msRebootRequired)
        Assert.True(Pump(Function() Main.lblRestartRequired.Text = "No Restart Required At This Time", 3))
        Assert.False(Main.GroupBox1.Enabled)
    End Sub

    <Fact>
    Public Sub RestartNowAsksTwiceThenShutsDownAndEnds()
        Directory.CreateDirectory(msRebootRequired)
        ' The point is taken from an in-process window and then used on the separate program's
        ' window at the same place.
        Dim ptButton As Point = StartMain().cmdRestartNow.PointToScreen(New Point(20, 10))
        Main.Close()

        Using p As Process = RunProgram("")
            ClickAt(ptButton)
            Threading.Thread.Sleep(1500)
            Xdotool("key Return")
            Threading.Thread.Sleep(1500)
            Xdotool("key Return")
            Assert.True(p.WaitForExit(20000))
        End Using
        Assert.Equal({"shutdown /r /f /t 5"}, StubCalls())
    End Sub
End Class
