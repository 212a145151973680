<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.TimerCheckService = New System.Windows.Forms.Timer(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblServiceStatus = New System.Windows.Forms.Label()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.cmdDisable = New System.Windows.Forms.Button()
        Me.cmdEnable = New System.Windows.Forms.Button()
        Me.lblStartMode = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdRestartNow = New System.Windows.Forms.Button()
        Me.lblRestartRequired = New System.Windows.Forms.Label()
        Me.TimerReboot = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel8 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblExecutionPolicyInstalling = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblExecutionPolicy = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblNuGetInstalling = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblNuGet = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel18 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblPSWindowsUpdateInstall = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblPSWindowsUpdate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel14 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblAuto = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtResult = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkPsAutoReboot = New System.Windows.Forms.CheckBox()
        Me.cmdUpdateWithPowerShell = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.cmdOpenWindowsSystemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdInstallWithVBSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdSetupPrerequisitesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdUpdateProgram = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdScheduleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerPrerequisites = New System.Windows.Forms.Timer(Me.components)
        Me.TimerAuto = New System.Windows.Forms.Timer(Me.components)
        Me.TimerScheduledTask = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.AllThreeInOneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowScriptsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TimerCheckService
        '
        Me.TimerCheckService.Enabled = True
        Me.TimerCheckService.Interval = 1000
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(48, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Status"
        '
        'lblServiceStatus
        '
        Me.lblServiceStatus.AutoSize = True
        Me.lblServiceStatus.Location = New System.Drawing.Point(91, 19)
        Me.lblServiceStatus.Name = "lblServiceStatus"
        Me.lblServiceStatus.Size = New System.Drawing.Size(67, 13)
        Me.lblServiceStatus.TabIndex = 3
        Me.lblServiceStatus.Text = "Not Running"
        '
        'cmdStart
        '
        Me.cmdStart.Enabled = False
        Me.cmdStart.Location = New System.Drawing.Point(13, 70)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(75, 23)
        Me.cmdStart.TabIndex = 4
        Me.cmdStart.Text = "Start"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'cmdStop
        '
        Me.cmdStop.Enabled = False
        Me.cmdStop.Location = New System.Drawing.Point(94, 70)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(75, 23)
        Me.cmdStop.TabIndex = 5
        Me.cmdStop.Text = "Stop"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'cmdDisable
        '
        Me.cmdDisable.Enabled = False
        Me.cmdDisable.Location = New System.Drawing.Point(94, 99)
        Me.cmdDisable.Name = "cmdDisable"
        Me.cmdDisable.Size = New System.Drawing.Size(75, 23)
        Me.cmdDisable.TabIndex = 7
        Me.cmdDisable.Text = "Disable"
        Me.cmdDisable.UseVisualStyleBackColor = True
        '
        'cmdEnable
        '
        Me.cmdEnable.Enabled = False
        Me.cmdEnable.Location = New System.Drawing.Point(13, 99)
        Me.cmdEnable.Name = "cmdEnable"
        Me.cmdEnable.Size = New System.Drawing.Size(75, 23)
        Me.cmdEnable.TabIndex = 6
        Me.cmdEnable.Text = "Enable"
        Me.cmdEnable.UseVisualStyleBackColor = True
        '
        'lblStartMode
        '
        Me.lblStartMode.AutoSize = True
        Me.lblStartMode.Location = New System.Drawing.Point(91, 43)
        Me.lblStartMode.Name = "lblStartMode"
        Me.lblStartMode.Size = New System.Drawing.Size(27, 13)
        Me.lblStartMode.TabIndex = 9
        Me.lblStartMode.Text = "N/A"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Start Mode:"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(349, 335)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(10, 13)
        Me.lblStatus.TabIndex = 12
        Me.lblStatus.Text = "."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdRestartNow)
        Me.GroupBox1.Controls.Add(Me.lblRestartRequired)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 175)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(185, 109)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Restart Required"
        '
        'cmdRestartNow
        '
        Me.cmdRestartNow.Location = New System.Drawing.Point(26, 71)
        Me.cmdRestartNow.Name = "cmdRestartNow"
        Me.cmdRestartNow.Size = New System.Drawing.Size(132, 23)
        Me.cmdRestartNow.TabIndex = 1
        Me.cmdRestartNow.Text = "Restart Windows Now"
        Me.cmdRestartNow.UseVisualStyleBackColor = True
        '
        'lblRestartRequired
        '
        Me.lblRestartRequired.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRestartRequired.Location = New System.Drawing.Point(19, 18)
        Me.lblRestartRequired.Name = "lblRestartRequired"
        Me.lblRestartRequired.Size = New System.Drawing.Size(150, 49)
        Me.lblRestartRequired.TabIndex = 0
        Me.lblRestartRequired.Text = "No Restart Required At This Time"
        Me.lblRestartRequired.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimerReboot
        '
        Me.TimerReboot.Enabled = True
        Me.TimerReboot.Interval = 1000
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblVersion, Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel8, Me.lblExecutionPolicyInstalling, Me.lblExecutionPolicy, Me.ToolStripStatusLabel6, Me.ToolStripStatusLabel4, Me.lblNuGetInstalling, Me.lblNuGet, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel18, Me.lblPSWindowsUpdateInstall, Me.lblPSWindowsUpdate, Me.ToolStripStatusLabel14, Me.lblAuto})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 295)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(944, 22)
        Me.StatusStrip1.TabIndex = 14
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblVersion
        '
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(29, 17)
        Me.lblVersion.Text = "N/A"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(10, 17)
        Me.ToolStripStatusLabel1.Text = "|"
        '
        'ToolStripStatusLabel8
        '
        Me.ToolStripStatusLabel8.Name = "ToolStripStatusLabel8"
        Me.ToolStripStatusLabel8.Size = New System.Drawing.Size(94, 17)
        Me.ToolStripStatusLabel8.Text = "ExecutionPolicy:"
        '
        'lblExecutionPolicyInstalling
        '
        Me.lblExecutionPolicyInstalling.BackColor = System.Drawing.Color.Yellow
        Me.lblExecutionPolicyInstalling.Name = "lblExecutionPolicyInstalling"
        Me.lblExecutionPolicyInstalling.Size = New System.Drawing.Size(64, 17)
        Me.lblExecutionPolicyInstalling.Text = "Installing..."
        Me.lblExecutionPolicyInstalling.Visible = False
        '
        'lblExecutionPolicy
        '
        Me.lblExecutionPolicy.Name = "lblExecutionPolicy"
        Me.lblExecutionPolicy.Size = New System.Drawing.Size(29, 17)
        Me.lblExecutionPolicy.Text = "N/A"
        '
        'ToolStripStatusLabel6
        '
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        Me.ToolStripStatusLabel6.Size = New System.Drawing.Size(10, 17)
        Me.ToolStripStatusLabel6.Text = "|"
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(44, 17)
        Me.ToolStripStatusLabel4.Text = "NuGet:"
        '
        'lblNuGetInstalling
        '
        Me.lblNuGetInstalling.BackColor = System.Drawing.Color.Yellow
        Me.lblNuGetInstalling.Name = "lblNuGetInstalling"
        Me.lblNuGetInstalling.Size = New System.Drawing.Size(64, 17)
        Me.lblNuGetInstalling.Text = "Installing..."
        Me.lblNuGetInstalling.Visible = False
        '
        'lblNuGet
        '
        Me.lblNuGet.Name = "lblNuGet"
        Me.lblNuGet.Size = New System.Drawing.Size(29, 17)
        Me.lblNuGet.Text = "N/A"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(10, 17)
        Me.ToolStripStatusLabel3.Text = "|"
        '
        'ToolStripStatusLabel18
        '
        Me.ToolStripStatusLabel18.Name = "ToolStripStatusLabel18"
        Me.ToolStripStatusLabel18.Size = New System.Drawing.Size(110, 17)
        Me.ToolStripStatusLabel18.Text = "PSWindowsUpdate:"
        '
        'lblPSWindowsUpdateInstall
        '
        Me.lblPSWindowsUpdateInstall.BackColor = System.Drawing.Color.Yellow
        Me.lblPSWindowsUpdateInstall.Name = "lblPSWindowsUpdateInstall"
        Me.lblPSWindowsUpdateInstall.Size = New System.Drawing.Size(64, 17)
        Me.lblPSWindowsUpdateInstall.Text = "Installing..."
        Me.lblPSWindowsUpdateInstall.Visible = False
        '
        'lblPSWindowsUpdate
        '
        Me.lblPSWindowsUpdate.Name = "lblPSWindowsUpdate"
        Me.lblPSWindowsUpdate.Size = New System.Drawing.Size(29, 17)
        Me.lblPSWindowsUpdate.Text = "N/A"
        '
        'ToolStripStatusLabel14
        '
        Me.ToolStripStatusLabel14.Name = "ToolStripStatusLabel14"
        Me.ToolStripStatusLabel14.Size = New System.Drawing.Size(10, 17)
        Me.ToolStripStatusLabel14.Text = "|"
        '
        'lblAuto
        '
        Me.lblAuto.Name = "lblAuto"
        Me.lblAuto.Size = New System.Drawing.Size(121, 17)
        Me.lblAuto.Text = "Running In 3 Seconds"
        Me.lblAuto.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtResult)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.chkPsAutoReboot)
        Me.GroupBox2.Controls.Add(Me.cmdUpdateWithPowerShell)
        Me.GroupBox2.Location = New System.Drawing.Point(203, 31)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(477, 253)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Using PowerShell"
        '
        'txtResult
        '
        Me.txtResult.Location = New System.Drawing.Point(11, 49)
        Me.txtResult.Multiline = True
        Me.txtResult.Name = "txtResult"
        Me.txtResult.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtResult.Size = New System.Drawing.Size(453, 188)
        Me.txtResult.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Result"
        '
        'chkPsAutoReboot
        '
        Me.chkPsAutoReboot.AutoSize = True
        Me.chkPsAutoReboot.Location = New System.Drawing.Point(150, 24)
        Me.chkPsAutoReboot.Name = "chkPsAutoReboot"
        Me.chkPsAutoReboot.Size = New System.Drawing.Size(86, 17)
        Me.chkPsAutoReboot.TabIndex = 8
        Me.chkPsAutoReboot.Text = "Auto Reboot"
        Me.chkPsAutoReboot.UseVisualStyleBackColor = True
        '
        'cmdUpdateWithPowerShell
        '
        Me.cmdUpdateWithPowerShell.Location = New System.Drawing.Point(242, 18)
        Me.cmdUpdateWithPowerShell.Name = "cmdUpdateWithPowerShell"
        Me.cmdUpdateWithPowerShell.Size = New System.Drawing.Size(215, 23)
        Me.cmdUpdateWithPowerShell.TabIndex = 5
        Me.cmdUpdateWithPowerShell.Text = "Windows Update with PowerSshell"
        Me.cmdUpdateWithPowerShell.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdOpenWindowsSystemsToolStripMenuItem, Me.cmdInstallWithVBSToolStripMenuItem, Me.cmdSetupPrerequisitesMenuItem, Me.cmdUpdateProgram, Me.cmdScheduleToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(944, 24)
        Me.MenuStrip1.TabIndex = 16
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'cmdOpenWindowsSystemsToolStripMenuItem
        '
        Me.cmdOpenWindowsSystemsToolStripMenuItem.Name = "cmdOpenWindowsSystemsToolStripMenuItem"
        Me.cmdOpenWindowsSystemsToolStripMenuItem.Size = New System.Drawing.Size(192, 20)
        Me.cmdOpenWindowsSystemsToolStripMenuItem.Text = "Open Windows Updates Systems"
        '
        'cmdInstallWithVBSToolStripMenuItem
        '
        Me.cmdInstallWithVBSToolStripMenuItem.Name = "cmdInstallWithVBSToolStripMenuItem"
        Me.cmdInstallWithVBSToolStripMenuItem.Size = New System.Drawing.Size(147, 20)
        Me.cmdInstallWithVBSToolStripMenuItem.Text = "Install Updates With VBS"
        '
        'cmdSetupPrerequisitesMenuItem
        '
        Me.cmdSetupPrerequisitesMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllThreeInOneToolStripMenuItem, Me.ManualToolStripMenuItem, Me.ShowScriptsToolStripMenuItem})
        Me.cmdSetupPrerequisitesMenuItem.Name = "cmdSetupPrerequisitesMenuItem"
        Me.cmdSetupPrerequisitesMenuItem.Size = New System.Drawing.Size(119, 20)
        Me.cmdSetupPrerequisitesMenuItem.Text = "Setup Prerequisites"
        '
        'cmdUpdateProgram
        '
        Me.cmdUpdateProgram.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdUpdateProgram.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdUpdateProgram.Image = CType(resources.GetObject("cmdUpdateProgram.Image"), System.Drawing.Image)
        Me.cmdUpdateProgram.Name = "cmdUpdateProgram"
        Me.cmdUpdateProgram.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.cmdUpdateProgram.Size = New System.Drawing.Size(28, 20)
        Me.cmdUpdateProgram.Text = "Download and Upgrade Program"
        '
        'cmdScheduleToolStripMenuItem
        '
        Me.cmdScheduleToolStripMenuItem.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cmdScheduleToolStripMenuItem.Image = CType(resources.GetObject("cmdScheduleToolStripMenuItem.Image"), System.Drawing.Image)
        Me.cmdScheduleToolStripMenuItem.Name = "cmdScheduleToolStripMenuItem"
        Me.cmdScheduleToolStripMenuItem.Size = New System.Drawing.Size(83, 20)
        Me.cmdScheduleToolStripMenuItem.Text = "Schedule"
        '
        'TimerPrerequisites
        '
        Me.TimerPrerequisites.Enabled = True
        Me.TimerPrerequisites.Interval = 1000
        '
        'TimerAuto
        '
        Me.TimerAuto.Interval = 1000
        '
        'TimerScheduledTask
        '
        Me.TimerScheduledTask.Enabled = True
        Me.TimerScheduledTask.Interval = 1000
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmdStop)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.lblServiceStatus)
        Me.GroupBox3.Controls.Add(Me.cmdStart)
        Me.GroupBox3.Controls.Add(Me.cmdEnable)
        Me.GroupBox3.Controls.Add(Me.lblStartMode)
        Me.GroupBox3.Controls.Add(Me.cmdDisable)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 31)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(185, 138)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Windows Update"
        '
        'AllThreeInOneToolStripMenuItem
        '
        Me.AllThreeInOneToolStripMenuItem.Name = "AllThreeInOneToolStripMenuItem"
        Me.AllThreeInOneToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AllThreeInOneToolStripMenuItem.Text = "All At Once"
        '
        'ManualToolStripMenuItem
        '
        Me.ManualToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4})
        Me.ManualToolStripMenuItem.Name = "ManualToolStripMenuItem"
        Me.ManualToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ManualToolStripMenuItem.Text = "Manual"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(192, 22)
        Me.ToolStripMenuItem2.Text = "1. Set Execution Policy"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(192, 22)
        Me.ToolStripMenuItem3.Text = "2. Set NuGet"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(211, 22)
        Me.ToolStripMenuItem4.Text = "3. Set PS Windows Update"
        '
        'ShowScriptsToolStripMenuItem
        '
        Me.ShowScriptsToolStripMenuItem.Name = "ShowScriptsToolStripMenuItem"
        Me.ShowScriptsToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ShowScriptsToolStripMenuItem.Text = "Show Scripts"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(944, 317)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Windows Update Service"
        Me.GroupBox1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TimerCheckService As Timer
    Friend WithEvents Label2 As Label
    Friend WithEvents lblServiceStatus As Label
    Friend WithEvents cmdStart As Button
    Friend WithEvents cmdStop As Button
    Friend WithEvents cmdDisable As Button
    Friend WithEvents cmdEnable As Button
    Friend WithEvents lblStartMode As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblStatus As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cmdRestartNow As Button
    Friend WithEvents lblRestartRequired As Label
    Friend WithEvents TimerReboot As Timer
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents lblVersion As ToolStripStatusLabel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents chkPsAutoReboot As CheckBox
    Friend WithEvents cmdUpdateWithPowerShell As Button
    Friend WithEvents txtResult As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents cmdOpenWindowsSystemsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmdInstallWithVBSToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel8 As ToolStripStatusLabel
    Friend WithEvents lblExecutionPolicy As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel6 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel4 As ToolStripStatusLabel
    Friend WithEvents lblNuGet As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel18 As ToolStripStatusLabel
    Friend WithEvents lblPSWindowsUpdate As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel14 As ToolStripStatusLabel
    Friend WithEvents cmdSetupPrerequisitesMenuItem As ToolStripMenuItem
    Friend WithEvents TimerPrerequisites As Timer
    Friend WithEvents lblExecutionPolicyInstalling As ToolStripStatusLabel
    Friend WithEvents lblNuGetInstalling As ToolStripStatusLabel
    Friend WithEvents lblPSWindowsUpdateInstall As ToolStripStatusLabel
    Friend WithEvents lblAuto As ToolStripStatusLabel
    Friend WithEvents TimerAuto As Timer
    Friend WithEvents cmdUpdateProgram As ToolStripMenuItem
    Friend WithEvents cmdScheduleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TimerScheduledTask As Timer
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents AllThreeInOneToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ManualToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents ShowScriptsToolStripMenuItem As ToolStripMenuItem
End Class
