Public Class PrerequisiteTests
    Inherits JobTest

    <Fact>
    Public Sub AllAtOnceRunsTheThreeStepsAndKeepsTheirStatesInTheIni()
        StartMain()
        Main.AllThreeInOneToolStripMenuItem.PerformClick()

        Assert.Equal(3, StubCalls().Count(Function(s) s.StartsWith("powershell.exe ")))
        For Each sKey As String In {"mbExecutionPolicy", "mbNuGet", "mbPSWindowsUpdate"}
            Assert.Equal("True", ReadIni("Settings", sKey, "False", ""))
        Next
        Assert.True(Pump(Function() Main.lblExecutionPolicy.Text = "True" And Main.lblNuGet.Text = "True" And Main.lblPSWindowsUpdate.Text = "True", 3))
        Assert.Equal(Color.LightGreen, Main.lblPSWindowsUpdate.BackColor)
    End Sub

    <Fact>
    Public Sub AStepFailsWhenPowerShellIsMissing()
        WithPath("/nowhere", Sub()
                                 StartMain()
                                 Main.ToolStripMenuItem2.PerformClick()
                             End Sub)

        Assert.Contains("RunPowerShellScriptAndReturnResult", ErrorLog())
        Assert.Equal("False", ReadIni("Settings", "mbExecutionPolicy", "False", ""))
        ' Gives the form's timers over a second to refresh the label before it is read.
        Pump(Function() False, 1.2)
        Assert.Equal("False", Main.lblExecutionPolicy.Text)
    End Sub

    <Fact>
    Public Sub ShowScriptsListsTheThreeCommandsAsTheStepsRunThem()
        StartMain()
        Main.AllThreeInOneToolStripMenuItem.PerformClick()
        ' Keeps only the command text after the stub's program name; the log is then cleared, so
        ' it holds only the scripts window's own calls.
        Dim sCommands As String() = StubCalls().Select(Function(s) s.Substring("powershell.exe ".Length)).ToArray()
        File.Delete(StubLog)

        Main.ShowScriptsToolStripMenuItem.PerformClick()
        Dim oScripts As frmScripts = Application.OpenForms.OfType(Of frmScripts)().Single()
        Try
            Assert.True(oScripts.Visible)
            Assert.Equal(sCommands, oScripts.txtScripts.Lines)
            Assert.True(Pump(Function() StubCalls().Contains("PowerShell.exe "), 5))
        Finally
            oScripts.Close()
        End Try
    End Sub
End Class
