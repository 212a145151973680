''' <summary>
''' Controls a Windows service: ServiceControl starts or stops it with ServiceController while the
''' form shows the wait cursor, and SetServiceStartType runs sc.exe hidden and waits for it.
''' ServiceControl logs any failure, a timeout included, with the service name and the action.
''' </summary>
Module modService
    Private msModuleName As String = "modService"

    Public Enum ServiceFunction_enum
        Start_e
        Stop_e
    End Enum

    'Starts or stops the service and waits, at most 30 seconds, for it to be Running or Stopped
    Public Sub ServiceControl(sServiceName As String, eFunction As ServiceFunction_enum, oForm As Form,
                              sMachineName As String, sUserName As String, sPassword As String, sDomain As String, sArguments As String)
        Try
            MouseWait(oForm)
            ' An empty machine name means the local computer, ".".
            Using sc As New ServiceController(sServiceName, IIf(sMachineName = "", ".", sMachineName))
                If eFunction = ServiceFunction_enum.Start_e Then
                    If sc.Status <> ServiceControllerStatus.Running Then sc.Start()
                    sc.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                Else
                    If sc.Status <> ServiceControllerStatus.Stopped Then sc.Stop()
                    sc.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                End If
            End Using
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ServiceControl", sServiceName & " " & eFunction.ToString & ": " & ex.Message, Erl)
        Finally
            ' The cursor is restored even after a failure.
            MouseGo(oForm)
        End Try
    End Sub

    'sStartType as sc.exe takes it: auto, demand, disabled
    Public Sub SetServiceStartType(sServiceName As String, sStartType As String)
        ' sc.exe needs the space after start=, giving for example "config wuauserv start= auto".
        RunMyProcess("sc.exe", "config " & sServiceName & " start= " & sStartType, True, "", False)
    End Sub
End Module
