Public Class ScheduleTests
    Inherits JobTest

    Private Function RegisteredTask() As Microsoft.Win32.TaskScheduler.Task
        Using ts As New Microsoft.Win32.TaskScheduler.TaskService()
            ' Repeats gsTaskPath as a literal.
            Return ts.GetTask("\Zaldatia\" & gsTaskName)
        End Using
    End Function

    <Fact>
    Public Sub SaveRegistersTheDailyAutoRunAndDeleteRemovesIt()
        StartMain()
        Dim oDialog As New frmScheduledTask()
        oDialog.Show()
        oDialog.dtpTime.Value = Date.Today.AddHours(3)
        oDialog.chkAutoReboot.Checked = True
        oDialog.cmdSave.PerformClick()

        Dim oTask As Microsoft.Win32.TaskScheduler.Task = RegisteredTask()
        Assert.Equal(TimeSpan.FromHours(3), oTask.Definition.Triggers(0).StartBoundary.TimeOfDay)
        Assert.Equal("AUTO REBOOT", CType(oTask.Definition.Actions(0), Microsoft.Win32.TaskScheduler.ExecAction).Arguments)
        Assert.True(Pump(Function() Main.cmdScheduleToolStripMenuItem.BackColor = Color.LightGreen, 3))

        oDialog = New frmScheduledTask()
        oDialog.Show()
        Assert.Equal(TimeSpan.FromHours(3), oDialog.dtpTime.Value.TimeOfDay)
        Assert.True(oDialog.chkAutoReboot.Checked)
        oDialog.cmdDelete.PerformClick()

        Assert.Null(RegisteredTask())
        Assert.True(Pump(Function() Main.cmdScheduleToolStripMenuItem.BackColor = SystemColors.Control, 3))
    End Sub
End Class
