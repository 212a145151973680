''' <summary>
''' Manages the one Task Scheduler task, at gsTaskPath &amp; gsTaskName, that runs this program
''' daily. CreateScheduledTask writes its time and its AUTO/REBOOT arguments, ReadScheduledTask
''' recovers them from the first trigger and the first action, and DeleteScheduledTask removes it.
''' Each opens its own TaskService and logs failures rather than throwing.
''' </summary>
Module modTaskScheduler
    Private msModuleName As String = "modTaskScheduler"
    Public gsTaskName As String = "GR WinUp Auto Update"
    Public Const gsTaskPath As String = "\Zaldatia\"

    'Registers, or replaces, the daily run of this program with AUTO, and REBOOT when bAutoReboot
    Public Function CreateScheduledTask(dRunAt As Date, bAutoReboot As Boolean) As Boolean
        CreateScheduledTask = False
        Try
            Using ts As New TaskService()
                Dim td As TaskDefinition = ts.NewTask()
                ' An interval of 1: every day.
                Dim dt As New DailyTrigger(1)
                ' Seconds are dropped: a picked 03:00:45 starts today at 03:00.
                dt.StartBoundary = Date.Today.AddHours(dRunAt.Hour).AddMinutes(dRunAt.Minute)
                td.Triggers.Add(dt)
                ' The arguments are "AUTO" or "AUTO REBOOT", and the program runs in its own
                ' folder.
                td.Actions.Add(Application.ExecutablePath, "AUTO" & IIf(bAutoReboot, " REBOOT", ""), My.Application.Info.DirectoryPath)
                td.Principal.RunLevel = TaskRunLevel.Highest
                ts.RootFolder.RegisterTaskDefinition(gsTaskPath & gsTaskName, td)
            End Using
            CreateScheduledTask = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "CreateScheduledTask", ex.Message, Erl)
        End Try
    End Function

    Public Sub DeleteScheduledTask()
        Try
            Using ts As New TaskService()
                ' False: no error is raised when no task exists.
                ts.RootFolder.DeleteTask(gsTaskPath & gsTaskName, False)
            End Using
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "DeleteScheduledTask", ex.Message, Erl)
        End Try
    End Sub

    'The registered task's time and reboot choice; False when there is none
    Public Function ReadScheduledTask(ByRef dRunAt As Date, ByRef bAutoReboot As Boolean) As Boolean
        ReadScheduledTask = False
        Try
            Using ts As New TaskService()
                Dim schedTask As Microsoft.Win32.TaskScheduler.Task = ts.GetTask(gsTaskPath & gsTaskName)
                If schedTask Is Nothing Then Exit Function
                dRunAt = schedTask.Definition.Triggers(0).StartBoundary
                ' A first action that is not an ExecAction throws here; the Catch logs it and the
                ' result stays False.
                bAutoReboot = CType(schedTask.Definition.Actions(0), ExecAction).Arguments.Contains("REBOOT")
                ReadScheduledTask = True
            End Using
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ReadScheduledTask", ex.Message, Erl)
        End Try
    End Function
End Module
