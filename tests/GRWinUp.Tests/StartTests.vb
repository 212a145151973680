''' <summary>
''' Checks start-up and the ini helpers. frmMain must show 50 pixels left of the working area's
''' right edge, with its version, and colour each prerequisite label from the ini: green for True,
''' pink for False. AUTO REBOOT on the command line must run the PowerShell update with -AutoReboot
''' and then end the program. ReadIni and WriteIni must keep other sections and keys, match names
''' ignoring case and return the default for a missing key.
''' </summary>
Public Class StartTests
    Inherits JobTest

    <Fact>
    Public Sub MainWindowShowsVersionAndPrerequisiteStatesFromIni()
        WriteIni("Settings", "mbNuGet", "True", "")
        StartMain()

        Assert.True(Main.Visible)
        ' For example, a 1920-pixel working area and a 600-pixel form give a Left of 1270.
        Assert.Equal(Screen.PrimaryScreen.WorkingArea.Width - Main.Width - 50, Main.Left)
        Assert.Equal("v." & GetType(frmMain).Assembly.GetName().Version.ToString, Main.lblVersion.Text)
        Assert.True(Pump(Function() Main.lblNuGet.Text = "True", 3))
        Assert.Equal(Color.LightGreen, Main.lblNuGet.BackColor)
        Assert.Equal("False", Main.lblExecutionPolicy.Text)
        Assert.Equal(Color.LightPink, Main.lblPSWindowsUpdate.BackColor)
    End Sub

    <Fact>
    Public Sub AutoRebootOnTheCommandLineRunsTheUpdateThenCloses()
        Using p As Process = RunProgram("AUTO REBOOT")
            Assert.True(p.WaitForExit(60000))
        End Using
        Assert.Contains("powershell.exe Get-WindowsUpdate -AcceptAll -Install -AutoReboot", StubCalls())
    End Sub

    <Fact>
    Public Sub IniKeepsOtherSectionsAndKeysAndGivesTheDefaultWhenMissing()
        Dim sIni As String = Path.Combine(Path.GetTempPath(), "gr-winup-tests.ini")
        File.Delete(sIni)
        ' False is converted to the default string "False".
        Assert.Equal("False", ReadIni("Settings", "mbNuGet", False, sIni))

        File.WriteAllLines(sIni, {"[Other]", "mbNuGet=Other", "[settings]", "MBNUGET = False", "mbKept=1"})
        WriteIni("Settings", "mbNuGet", True, sIni)
        WriteIni("Settings", "mbNew", "x", sIni)
        WriteIni("New", "mbNuGet", "y", sIni)

        ' [Other] is untouched, MBNUGET's line is rewritten, mbNew is appended at the end of
        ' [settings], and [New] is added last.
        Assert.Equal({"[Other]", "mbNuGet=Other", "[settings]", "mbNuGet=True", "mbKept=1", "mbNew=x", "[New]", "mbNuGet=y"}, File.ReadAllLines(sIni))
        Assert.Equal("True", ReadIni("SETTINGS", "mbnuget", "False", sIni))
        Assert.Equal("Other", ReadIni("Other", "mbNuGet", "False", sIni))
        Assert.Equal("d", ReadIni("Settings", "mbMissing", "d", sIni))
        File.Delete(sIni)
    End Sub
End Class
