<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmScripts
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.txtScripts = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtScripts
        '
        Me.txtScripts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtScripts.Multiline = True
        Me.txtScripts.Name = "txtScripts"
        Me.txtScripts.ReadOnly = True
        Me.txtScripts.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtScripts.TabIndex = 0
        Me.txtScripts.Text = "Set-ExecutionPolicy Unrestricted -Force" & vbCrLf &
            "[Net.ServicePointManager]::SecurityProtocol = [Net.SecurityProtocolType]::Tls12; Install-PackageProvider -Name NuGet -MinimumVersion 2.8.5.201 -Force" & vbCrLf &
            "Install-Module PSWindowsUpdate -Force -AllowClobber -Repository PSGallery"
        Me.txtScripts.WordWrap = False
        '
        'frmScripts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 90)
        Me.Controls.Add(Me.txtScripts)
        Me.Name = "frmScripts"
        Me.Text = "Prerequisite Scripts"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtScripts As TextBox
End Class
