''' <summary>
''' Edits the daily scheduled run: loading shows the registered time and reboot choice, Save closes
''' only once registration succeeds, and Delete removes the task and closes.
''' </summary>
Public Class frmScheduledTask
    Private Sub frmScheduledTask_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dRunAt As Date
        Dim bAutoReboot As Boolean
        If ReadScheduledTask(dRunAt, bAutoReboot) Then
            ' Only the time of day is used, set on today's date.
            dtpTime.Value = Date.Today.Add(dRunAt.TimeOfDay)
            chkAutoReboot.Checked = bAutoReboot
        End If
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        If CreateScheduledTask(dtpTime.Value, chkAutoReboot.Checked) Then Me.Close()
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        DeleteScheduledTask()
        Me.Close()
    End Sub
End Class
