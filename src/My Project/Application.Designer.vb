Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.GR_WinUp.frmMain
        End Sub
    End Class
End Namespace
