Imports System.Management.Automation
Imports System.ServiceProcess
Imports System.IO
Imports Microsoft.Win32.TaskScheduler
Imports System.Threading

''' <summary>
''' The form drives Windows Update on this machine. It reads three prerequisite flags from the INI
''' settings and installs any missing PowerShell prerequisites on worker threads. It runs
''' Get-WindowsUpdate through powershell.exe. Its timers keep the wuauserv service state, the
''' reboot-required flag and the scheduled-task indicator up to date. Worker threads write into the
''' shared string and flag fields, and each caller reads those fields only after its thread has
''' ended.
''' </summary>
Public Class frmMain
    Private msModuleName As String = "frmMain"
    ''' <summary>
    ''' Persisted flags with a default of False. SetExecutionPolicy, NuGet and PSWindowsUpdate set
    ''' these to True only on success; none of the shown code sets them back to False.
    ''' </summary>
    Private mbExecutionPolicy As Boolean = modINI.ReadIni("Settings", "mbExecutionPolicy", False, "")
    Private mbNuGet As Boolean = modINI.ReadIni("Settings", "mbNuGet", False, "")
    Private mbPSWindowsUpdate As Boolean = modINI.ReadIni("Settings", "mbPSWindowsUpdate", False, "")
    ''' <summary>
    ''' sResults and sErrors are the ByRef targets shared by all three prerequisite steps. Each run
    ''' overwrites them, so they hold only the output of the most recent step.
    ''' </summary>
    Private sResults As String
    Private sErrors As String
    ''' <summary>
    ''' The VBScript is written beside the executable. DownloadAndInstallUpdatesWithVBS deletes and
    ''' rewrites it on every run.
    ''' </summary>
    Private msUpdateScriptFile As String = My.Application.Info.DirectoryPath & "\" & "UShort.vbs"
    ''' <summary>
    ''' Holds the value that Shell returns in RunUpdatesNow. It is reset to 0 before each run and
    ''' shown in lblVersion afterwards.
    ''' </summary>
    Private miReturnedResult As Integer = 0
    ''' <summary>
    ''' msPsResult and sPsErrors receive the output of RunTheUpdateUsingPS. mbPsAutoReboot is a copy
    ''' of the checkbox, taken on the UI thread so the worker thread never reads the control.
    ''' </summary>
    Private msPsResult As String = "None"
    Private sPsErrors As String = "None"
    Private mbPsAutoReboot As Boolean = False

    ''' <summary>
    ''' Countdown for auto mode, decremented once per TimerAuto tick. Starting from 6, the label
    ''' shows 5 down to 0, and the update runs on the sixth tick.
    ''' </summary>
    Private miAutoSeconds As Integer = 6
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            lblVersion.Text = "v." & My.Application.Info.Version.ToString

            ' Centres the form vertically and places its right edge 50 pixels inside the working
            ' area.
            Me.Top = (My.Computer.Screen.WorkingArea.Height - Me.Height) / 2
            Me.Left = My.Computer.Screen.WorkingArea.Width - Me.Width - 50

            Me.Show()
            Me.BringToFront()
            If My.Application.CommandLineArgs.Count > 0 Then
                Dim sargs As String

                For Each sargs In My.Application.CommandLineArgs
                    ' The match is a case-insensitive substring, so any argument containing AUTO
                    ' (for example "/auto") starts the countdown. A single argument can match both
                    ' AUTO and REBOOT.
                    If sargs.ToUpper.Contains("AUTO") Then
                        TimerAuto.Enabled = True
                    End If

                    If sargs.ToUpper.Contains("REBOOT") Then
                        ' The checkbox state reaches the update command through mbPsAutoReboot
                        ' when the update starts.
                        chkPsAutoReboot.Checked = True
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "frmMain_Load", ex.Message, Erl)
        End Try
    End Sub
    Private Sub SetExecutionPolicyNow()
        Try
            lblExecutionPolicyInstalling.Visible = True
20:
            ' The policy change runs on its own thread while the UI thread pumps messages until
            ' that thread ends. The method therefore returns only when the step is done, which
            ' keeps SetPrerequisites' steps strictly in sequence.
            Dim SetExecutionPolicyThread As New Thread(AddressOf SetExecutionPolicy)
            SetExecutionPolicyThread.Start()
25:

            While SetExecutionPolicyThread.IsAlive
                My.Application.DoEvents()
            End While
30:

            ' Only a success is written to the INI file. On failure, sErrors still holds the
            ' stderr text from SetExecutionPolicy and is logged instead.
            If mbExecutionPolicy = True Then
                WriteIni("Settings", "mbExecutionPolicy", mbExecutionPolicy, "")
            Else
                WriteToErrorLog(msModuleName, "SetPrerequisites/ExecutionPolicy", sErrors, 0)
            End If
            lblExecutionPolicyInstalling.Visible = False

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SetExecutionPolicyNow", ex.Message, Erl)
        End Try
    End Sub
    Private Sub SetNuGetNow()
        Try
40:

            lblNuGetInstalling.Visible = True
            ' Same pattern as the execution-policy step: the call blocks on the thread while
            ' keeping the UI responsive, and mbNuGet is read only after the thread has finished.
            Dim NuGetThread As New Thread(AddressOf NuGet)
            NuGetThread.Start()
            While NuGetThread.IsAlive
                My.Application.DoEvents()
            End While
50:
            If mbNuGet = True Then
51:
                WriteIni("Settings", "mbNuGet", mbNuGet, "")
52:
            Else
53:
                ' Both streams are logged, because the NuGet step can leave useful text in either
                ' one.
                WriteToErrorLog(msModuleName, "Install NuGet", "Message: " & sResults & vbCrLf & "Errors: " & sErrors, 0)
54:
            End If
55:
            lblNuGetInstalling.Visible = False
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SetNuGetNow", ex.Message, Erl)
        End Try
    End Sub
    Private Sub SetPSWindowsUpdate()
        Try
56:
            lblPSWindowsUpdateInstall.Visible = True
60:


            ' mbPSWindowsUpdate is read after the loop, once the worker thread has set it or left
            ' it unchanged.
            Dim PSWindowsUpdateThread As New Thread(AddressOf PSWindowsUpdate)
            PSWindowsUpdateThread.Start()
            While PSWindowsUpdateThread.IsAlive
                My.Application.DoEvents()
            End While
70:
            If mbPSWindowsUpdate = True Then
                WriteIni("Settings", "mbPSWindowsUpdate", mbPSWindowsUpdate, "")
            Else
                WriteToErrorLog(msModuleName, "Install mbPSWindowsUpdate", sErrors, 0)
            End If
80:
            lblPSWindowsUpdateInstall.Visible = False
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SetPSWindowsUpdate", ex.Message, Erl)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the three steps in a fixed order: execution policy, then NuGet, then PSWindowsUpdate.
    ''' The Finally block runs even after an exception: it hides every progress label and writes all
    ''' three flags, including False ones, so the INI file matches memory. The result is True only
    ''' when all three flags are True.
    ''' </summary>
    Private Function SetPrerequisites() As Boolean
        SetPrerequisites = False
        Try
10:
            MouseWait(Me)
            SetExecutionPolicyNow()
            SetNuGetNow()
            SetPSWindowsUpdate()
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "SetPrerequisites", ex.Message, Erl)
        Finally
            lblExecutionPolicyInstalling.Visible = False
            lblNuGetInstalling.Visible = False
            lblPSWindowsUpdateInstall.Visible = False

            WriteIni("Settings", "mbExecutionPolicy", mbExecutionPolicy, "")
            WriteIni("Settings", "mbNuGet", mbNuGet, "")
            WriteIni("Settings", "mbPSWindowsUpdate", mbPSWindowsUpdate, "")

            MouseGo(Me)
            ' And on Booleans evaluates every operand. One False flag, for example NuGet failing,
            ' makes the result False.
            SetPrerequisites = mbExecutionPolicy And mbNuGet And mbPSWindowsUpdate
        End Try
    End Function

    ''' <summary>
    ''' Runs on a worker thread. A failure leaves the flag unchanged and raises a message box with
    ''' the stderr text from that thread. Exceptions are swallowed, which also leaves the flag as it
    ''' was.
    ''' </summary>
    Private Sub PSWindowsUpdate()
        Dim bResults As Boolean = False
        Try
            ' -Force and -AllowClobber let the install run without confirmation prompts and let
            ' the module replace commands of the same name from other modules.
            bResults = RunPowerShellScriptAndReturnResult("Install-Module PSWindowsUpdate -Force -AllowClobber -Repository PSGallery", sResults, sErrors, True)

            If bResults Then
                mbPSWindowsUpdate = True
            Else
                MsgBox(sErrors)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub NuGet()
        Dim bResults As Boolean = False
        Try
            bResults = RunPowerShellScriptAndReturnResult("[Net.ServicePointManager]::SecurityProtocol = [Net.SecurityProtocolType]::Tls12; Install-PackageProvider -Name NuGet -MinimumVersion 2.8.5.201 -Force", sResults, sErrors, True)

            If bResults = True Then
                mbNuGet = True
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The policy counts as set when stderr is empty. It also counts as set when stderr is
    ''' non-empty but contains the phrase "updated your execution policy successfully".
    ''' </summary>
    Private Sub SetExecutionPolicy()
        Dim bResults As Boolean = False
        Try
            bResults = RunPowerShellScriptAndReturnResult("Set-ExecutionPolicy Unrestricted -Force", sResults, sErrors, True)
            If bResults = True Then
                mbExecutionPolicy = True
            Else
                If sErrors.Contains("updated your execution policy successfully") Then
                    mbExecutionPolicy = True
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TimerCheckService_Tick(sender As Object, e As EventArgs) Handles TimerCheckService.Tick
        Try
            ' The timer is stopped while it works so ticks cannot overlap. Both the normal path
            ' and the Catch block start it again.
            TimerCheckService.Enabled = False
            Using sc As New ServiceController()
                sc.ServiceName = "wuauserv"
                lblStartMode.Text = "Not Available"

                Const sKey As String = "HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\wuauserv"
                ' Reads the service's Start value, with "-1" returned when the value is missing.
                ' GetValue returns Nothing when the key itself is missing. Values 2, 3 and 4 map
                ' to labels; any other value leaves "Not Available".
                Dim sMode As String = My.Computer.Registry.GetValue(sKey, "Start", "-1")
                If sMode IsNot Nothing AndAlso sMode <> "-1" Then
                    If sMode = "2" Then
                        lblStartMode.Text = "Automatique"
                    ElseIf sMode = "3" Then
                        lblStartMode.Text = "Manual"
                    ElseIf sMode = "4" Then
                        lblStartMode.Text = "Disabled"
                    End If
                End If

                If sc.Status = ServiceControllerStatus.Running Then
                    lblServiceStatus.Text = "Running"
                    lblServiceStatus.BackColor = Color.LightGreen
                Else
                    lblServiceStatus.Text = "Not Running"
                    lblServiceStatus.BackColor = Color.LightPink
                End If

                ' This branch compares the label text, so renaming "Disabled" changes which
                ' buttons are enabled. A disabled service offers only Enable. Any other mode
                ' offers Disable plus either Stop or Start; for example, mode 3 with the service
                ' stopped enables Start and Disable.
                If lblStartMode.Text = "Disabled" Then
                    cmdStart.Enabled = False
                    cmdStop.Enabled = False
                    cmdEnable.Enabled = True
                    cmdDisable.Enabled = False
                Else
                    cmdEnable.Enabled = False
                    cmdDisable.Enabled = True
                    If sc.Status = ServiceControllerStatus.Running Then
                        cmdStart.Enabled = False
                        cmdStop.Enabled = True
                    Else
                        cmdStart.Enabled = True
                        cmdStop.Enabled = False
                    End If
                End If
            End Using

            TimerCheckService.Enabled = True
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "TimerCheckService_Tick", ex.Message, Erl)
            TimerCheckService.Enabled = True
        End Try
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        Try
            MouseWait(Me)
            ServiceControl("wuauserv", ServiceFunction_enum.Start_e, Me, "", "", "", "", "")
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "cmdStart_Click", ex.Message, Erl)
        Finally
            MouseGo(Me)
        End Try
    End Sub

    Private Sub cmdStop_Click(sender As Object, e As EventArgs) Handles cmdStop.Click
        Try
            MouseWait(Me)
            ServiceControl("wuauserv", ServiceFunction_enum.Stop_e, Me, "", "", "", "", "")
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "cmdStop_Click", ex.Message, Erl)
        Finally
            MouseGo(Me)
        End Try
    End Sub

    Private Sub cmdEnable_Click(sender As Object, e As EventArgs) Handles cmdEnable.Click
        Try
            MouseWait(Me)
            SetServiceStartType("wuauserv", "auto")
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "cmdEnable_Click", ex.Message, Erl)
        Finally
            MouseGo(Me)
        End Try
    End Sub

    Private Sub cmdDisable_Click(sender As Object, e As EventArgs) Handles cmdDisable.Click
        Try
            MouseWait(Me)
            ' The service is stopped first, then its start type is set to disabled.
            ServiceControl("wuauserv", ServiceFunction_enum.Stop_e, Me, "", "", "", "", "")
            SetServiceStartType("wuauserv", "disabled")
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "cmdEnable_Click", ex.Message, Erl)
        Finally
            MouseGo(Me)
        End Try
    End Sub
    Private Sub OpenWindowsUpdate()
        ' Major version 6 and later open the Windows Update Control Panel item through
        ' control.exe. Earlier versions launch Wupdmgr.
        If Environment.OSVersion.Version.Major > 5 Then

            RunMyProcess(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\control.exe", "/name Microsoft.WindowsUpdate", False, "", True)
        Else
            Shell("Wupdmgr", AppWinStyle.NormalFocus)
        End If
    End Sub
    ''' <summary>
    ''' Replaces the script file with the text from UpdateScript, runs it with cscript on a worker
    ''' thread while pumping UI messages, then shows the value from Shell. It finally runs wuauclt
    ''' /updatenow and waits for it to exit. If WriteTextToFile returns False, nothing runs.
    ''' </summary>
    Private Sub DownloadAndInstallUpdatesWithVBS()
        Try
            If File.Exists(msUpdateScriptFile) = True Then File.Delete(msUpdateScriptFile)
            Dim sTextBuild As String

            sTextBuild = UpdateScript()

            If WriteTextToFile(sTextBuild, msUpdateScriptFile, True) Then

                Dim thread1 As New Thread(AddressOf RunUpdatesNow)

                thread1.Start()

                While thread1.IsAlive
                    My.Application.DoEvents()
                    ' The status text is reassigned on every pump iteration until the script
                    ' thread ends.
                    lblVersion.Text = "Running Update Script..."
                End While

                lblVersion.Text = miReturnedResult.ToString
                Shell("wuauclt.exe /updatenow", AppWinStyle.NormalFocus, True)


            End If

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "DownloadAndInstallUpdatesWithVBS", ex.Message, Erl)

        End Try
    End Sub
    Private Sub RunUpdatesNow()
        Try
            miReturnedResult = 0
            ' With Wait set to True, Shell blocks this worker thread until cscript exits. The
            ' script path goes through DoubleQuoteMyPath before it is appended to the command.
            miReturnedResult = Shell("cscript" & " " & DoubleQuoteMyPath(msUpdateScriptFile), AppWinStyle.NormalFocus, True)


        Catch ex As Exception
            WriteToErrorLog(msModuleName, "RunUpdatesNow", ex.Message, Erl)

        End Try
    End Sub

    ''' <summary>
    ''' Each tick first resets the label and disables GroupBox1. Both are switched on only if a
    ''' subkey name under Auto Update contains "RebootRequired". When the key is absent, OpenSubKey
    ''' returns Nothing, the next call throws and the exception is logged. The Finally block
    ''' restarts the timer in every case.
    ''' </summary>
    Private Sub TimerReboot_Tick(sender As Object, e As EventArgs) Handles TimerReboot.Tick
        Try
            lblRestartRequired.Text = "No Restart Required At This Time"
            GroupBox1.Enabled = False
            TimerReboot.Enabled = False

            Using regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\WindowsUpdate\Auto Update")
                Dim aSubKeyNames As String() = regKey.GetSubKeyNames()
                For Each sKey As String In aSubKeyNames
                    If sKey.Contains("RebootRequired") Then
                        lblRestartRequired.Text = "A Restart is Required"
                        GroupBox1.Enabled = True
                    End If
                Next
            End Using
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "TimerReboot_Tick", ex.Message, Erl)
        Finally
            TimerReboot.Enabled = True
        End Try
    End Sub

    Private Sub cmdRestartNow_Click(sender As Object, e As EventArgs) Handles cmdRestartNow.Click
        ' Two confirmations are required. shutdown /r /f /t 5 restarts after 5 seconds and forces
        ' applications to close, and End then terminates this program immediately.
        If MsgBox("Are you sure?", vbYesNo) = MsgBoxResult.Yes Then
            If MsgBox("Are you REALLY Sure?", vbYesNo) = MsgBoxResult.Yes Then
                Shell("shutdown /r /f /t 5", AppWinStyle.MinimizedFocus)
                End
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starts powershell.exe with the text as its command-line arguments and captures both output
    ''' streams. The result is True only when stderr is empty, so any stderr text, even a warning,
    ''' gives False. Empty outputs are replaced with "None" after that test. An exception is logged
    ''' and the function returns False; the ByRef values may then be partly set.
    ''' </summary>
    Private Function RunPowerShellScriptAndReturnResult(sScriptStringOrFile As String, ByRef sReturnResult As String, ByRef sReturnErrors As String, Optional bShowWindow As Boolean = False) As Boolean
        RunPowerShellScriptAndReturnResult = False
        Try

            sReturnResult = ""
            Using myprocess As New Process()
                myprocess.StartInfo.FileName = "powershell.exe"
                myprocess.StartInfo.Arguments = sScriptStringOrFile 'Input parameters to console application
                myprocess.StartInfo.RedirectStandardOutput = True
                myprocess.StartInfo.RedirectStandardError = True
                myprocess.StartInfo.UseShellExecute = False
                myprocess.StartInfo.CreateNoWindow = Not bShowWindow
                myprocess.Start()
                ' Stderr is drained asynchronously while stdout is read to the end. This stops
                ' either pipe from filling up and stalling the child process while the other
                ' stream is being read.
                Dim tErrors As Tasks.Task(Of String) = myprocess.StandardError.ReadToEndAsync()
                sReturnResult = myprocess.StandardOutput.ReadToEnd()
                sReturnErrors = tErrors.Result
            End Using

            ' This test must come before the "None" substitution below, otherwise an empty stderr
            ' would read as an error.
            If sReturnErrors = "" Then
                RunPowerShellScriptAndReturnResult = True
            Else
                RunPowerShellScriptAndReturnResult = False
            End If

            If sReturnResult = "" Then sReturnResult = "None"
            If sReturnErrors = "" Then sReturnErrors = "None"

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "RunPowerShellScriptAndReturnResult", ex.Message, Erl)
        End Try

    End Function
    ''' <summary>
    ''' Runs the same Get-WindowsUpdate command in an in-process PowerShell instance and shows that
    ''' session's variable named Return in txtResult. It reads the checkbox directly, so it needs
    ''' the UI thread.
    ''' </summary>
    Private Sub RunMyPowerShellScript()
        Try
            Dim PowerShellInstance As PowerShell = PowerShell.Create()
            Dim builder As New System.Text.StringBuilder()

            builder.AppendLine("Get-WindowsUpdate -AcceptAll -Install " & IIf(chkPsAutoReboot.Checked, "-AutoReboot", "") & " ")
            PowerShellInstance.AddScript(builder.ToString())
            PowerShellInstance.Invoke()

            txtResult.Text = CStr(PowerShellInstance.Runspace.SessionStateProxy.GetVariable("Return"))
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "RunMyPowerShellScript", ex.Message, Erl)
        End Try
    End Sub
    ''' <summary>
    ''' Pauses for the given number of seconds while still pumping UI messages, with the wait cursor
    ''' shown. For example, Wait(10) loops until the stopwatch passes 10000 ms. Exceptions are
    ''' swallowed.
    ''' </summary>
    Public Sub Wait(WaitInSeconds As Integer)
        Try
            Cursor = Cursors.WaitCursor
            Dim sw As New Stopwatch()
            sw.Start()
            Do While sw.ElapsedMilliseconds < (WaitInSeconds * 1000)
                Application.DoEvents()
            Loop

            sw.Stop()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
        End Try
    End Sub
    Private Sub cmdUpdateWithPowerShell_Click(sender As Object, e As EventArgs) Handles cmdUpdateWithPowerShell.Click
        ' Sets the service to automatic start and starts it, pausing one second after each step.
        ' The prerequisites are installed only if at least one flag is False.
        SetServiceStartType("wuauserv", "auto")
        Wait(1)
        ServiceControl("wuauserv", ServiceFunction_enum.Start_e, Me, "", "", "", "", "")
        Wait(1)
        txtResult.Text = ""
        Dim bPrerequisites As Boolean = False
        If mbExecutionPolicy = True And mbNuGet = True And mbPSWindowsUpdate = True Then
            bPrerequisites = True
        Else
            SetPrerequisites()
        End If

        MouseWait(Me)
        msPsResult = ""
        sPsErrors = ""
        ' The checkbox is copied into a field before the thread starts, because
        ' RunTheUpdateUsingPS reads only fields.
        mbPsAutoReboot = chkPsAutoReboot.Checked
        Dim PThread As New Thread(AddressOf RunTheUpdateUsingPS)
        PThread.Start()

        While PThread.IsAlive
            My.Application.DoEvents()
        End While

        ' The output, a separator line and the stderr text are shown together. Each of them may
        ' read "None" when its stream was empty.
        txtResult.Text = msPsResult & vbCrLf & vbCrLf
        txtResult.Text &= "===================================================" & vbCrLf
        txtResult.Text &= "Error: " & vbCrLf & sPsErrors

        MouseGo(Me)
    End Sub
    ''' <summary>
    ''' Worker thread for the update. It builds "Get-WindowsUpdate -AcceptAll -Install" with an
    ''' optional "-AutoReboot" and runs it with the window hidden. The output lands in msPsResult
    ''' and sPsErrors through ByRef, and exceptions leave them as the caller cleared them.
    ''' </summary>
    Private Sub RunTheUpdateUsingPS()
        Try
            Dim bResults As Boolean
            Dim sScript As String
            sScript = "Get-WindowsUpdate -AcceptAll -Install " & IIf(mbPsAutoReboot, "-AutoReboot", "") & " "
            bResults = RunPowerShellScriptAndReturnResult(sScript, msPsResult, sPsErrors, False)
            If bResults Then

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OpenWindowsSystemsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles cmdOpenWindowsSystemsToolStripMenuItem.Click
        OpenWindowsUpdate()
    End Sub

    Private Sub InstallWithVBSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles cmdInstallWithVBSToolStripMenuItem.Click
        DownloadAndInstallUpdatesWithVBS()
    End Sub

    Private Sub TimerAuto_Tick(sender As Object, e As EventArgs) Handles TimerAuto.Tick
        Try
            miAutoSeconds = miAutoSeconds - 1
            lblAuto.Visible = True
            lblAuto.Text = "Auto Run In " & miAutoSeconds

            If miAutoSeconds <= 0 Then
                ' The timer is stopped before the synchronous update starts, so a later tick
                ' cannot start a second run while this one is still going. After the update, the
                ' form waits 10 seconds and closes.
                TimerAuto.Enabled = False

                lblAuto.Text = "Doing Auto Update..."
                cmdUpdateWithPowerShell_Click(Nothing, Nothing)
                lblAuto.Text = "Auto Close In 10 Sec."
                Wait(10)
                Me.Close()

            End If

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "TimerAuto_Tick", ex.Message, Erl)
        End Try


    End Sub

    Private Sub cmdUpdateProgram_Click(sender As Object, e As EventArgs) Handles cmdUpdateProgram.Click
        DownloadAndUpdate()
    End Sub
    ''' <summary>
    ''' Fixed download target for the installer, in the user's local application data folder.
    ''' </summary>
    Dim msTargetForDownloadUpdateFile As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\" & "RENRAVO-WinUp_Install.exe"
    ''' <summary>
    ''' Deletes any earlier copy and downloads the installer to the target path. If the file exists
    ''' afterwards, it is launched through RunAsUser and the program ends. Both branches of the
    ''' first check set bFileWorked, so the download is skipped only if File.Delete throws. A failed
    ''' download throws into the Catch block, which logs it, and the function returns False.
    ''' </summary>
    Private Function DownloadAndUpdate() As Boolean
        DownloadAndUpdate = False
        Try
            Dim bFileWorked As Boolean = False
            'Set state to busy, this is optional but recommended 
            Me.Cursor = Cursors.WaitCursor
            If (File.Exists(msTargetForDownloadUpdateFile)) Then
                File.Delete(msTargetForDownloadUpdateFile)
                bFileWorked = True
            Else
                bFileWorked = True
            End If

            If bFileWorked = True Then
                bFileWorked = False
                Dim client As New System.Net.WebClient

                client.DownloadFile("https://downloads.example/zips/Tools/RENRAVO-WinUp/RENRAVO-WinUp_Install.exe", msTargetForDownloadUpdateFile)
                client.Dispose()
                client = Nothing
                Wait(1)
                bFileWorked = True
            End If
            If (File.Exists(msTargetForDownloadUpdateFile)) Then

                RunAsUser(msTargetForDownloadUpdateFile)
                DownloadAndUpdate = True
                End
            End If

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "DownloadAndUpdate", ex.Message, Erl)
        End Try
    End Function

    ''' <summary>
    ''' Hands the path to explorer.exe as its argument instead of starting the file directly, so the
    ''' file is opened through Explorer.
    ''' </summary>
    Public Sub RunAsUser(myApp As String)
        Try
            Dim ps As New Process()
            ps.StartInfo.UseShellExecute = True
            ps.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            ps.StartInfo.FileName = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "explorer.exe")
            ps.StartInfo.Verb = ""
            ps.StartInfo.Arguments = myApp
            ps.Start()
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "RunAsUser", ex.Message, Erl)
        End Try

    End Sub

    Private Sub ScheduleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles cmdScheduleToolStripMenuItem.Click
        Try
            frmScheduledTask.ShowDialog(Me)
        Catch ex As Exception
            WriteToErrorLog(msModuleName, "ScheduleToolStripMenuItem_Click", ex.Message, Erl)
        End Try

    End Sub

    Private Sub TimerScheduledTask_Tick(sender As Object, e As EventArgs) Handles TimerScheduledTask.Tick
        Try
            Using ts As New TaskService()
                ' The task is looked up by gsTaskPath joined with gsTaskName. GetTask returns
                ' Nothing when no such task exists, and the menu item then goes back to the normal
                ' control colour.
                Dim schedTask As Microsoft.Win32.TaskScheduler.Task = ts.GetTask(modTaskScheduler.gsTaskPath & modTaskScheduler.gsTaskName)
                If schedTask Is Nothing Then
                    cmdScheduleToolStripMenuItem.BackColor = SystemColors.Control
                Else
                    cmdScheduleToolStripMenuItem.BackColor = Color.LightGreen
                End If
            End Using

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "TimerScheduledTask_Tick", ex.Message, Erl)
        End Try
    End Sub

    Private Sub AllThreeInOneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AllThreeInOneToolStripMenuItem.Click
        ' Runs all three prerequisite steps and writes every flag. The single-step menu items
        ' below write a flag only on success.
        SetPrerequisites()
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        SetExecutionPolicyNow()
    End Sub

    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        SetNuGetNow()
    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        SetPSWindowsUpdate()
    End Sub

    Private Sub ShowScriptsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowScriptsToolStripMenuItem.Click
        frmScripts.Show()
        frmScripts.BringToFront()
        ' Opens the scripts form and also starts an interactive PowerShell console.
        Process.Start("PowerShell.exe")
    End Sub

    Private Sub TimerPrerequisites_Tick(sender As Object, e As EventArgs) Handles TimerPrerequisites.Tick
        Try
            ' Assigning a Boolean to Text shows "True" or "False". IIf evaluates both colours and
            ' returns an Object, which is then converted to Color.
            lblExecutionPolicy.Text = mbExecutionPolicy
            lblExecutionPolicy.BackColor = IIf(mbExecutionPolicy, Color.LightGreen, Color.LightPink)

            lblNuGet.Text = mbNuGet
            lblNuGet.BackColor = IIf(mbNuGet, Color.LightGreen, Color.LightPink)


            lblPSWindowsUpdate.Text = mbPSWindowsUpdate
            lblPSWindowsUpdate.BackColor = IIf(mbPSWindowsUpdate, Color.LightGreen, Color.LightPink)

        Catch ex As Exception
            WriteToErrorLog(msModuleName, "TimerPrerequisites_Tick", ex.Message, Erl)
        End Try
    End Sub
End Class
