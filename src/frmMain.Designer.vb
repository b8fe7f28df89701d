<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cmdInstall = New System.Windows.Forms.Button
        Me.gbServiceManager = New System.Windows.Forms.GroupBox
        Me.cmdRemoveService = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboStartType = New System.Windows.Forms.ComboBox
        Me.cmdStopService = New System.Windows.Forms.Button
        Me.cmdStartService = New System.Windows.Forms.Button
        Me.TimerCheckStatus = New System.Windows.Forms.Timer(Me.components)
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.gbSteps = New System.Windows.Forms.GroupBox
        Me.gbServiceManager.SuspendLayout()
        Me.gbSteps.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdInstall
        '
        Me.cmdInstall.Enabled = False
        Me.cmdInstall.Location = New System.Drawing.Point(7, 19)
        Me.cmdInstall.Name = "cmdInstall"
        Me.cmdInstall.Size = New System.Drawing.Size(171, 23)
        Me.cmdInstall.TabIndex = 0
        Me.cmdInstall.Text = "Install AirPrint Service"
        Me.cmdInstall.UseVisualStyleBackColor = True
        '
        'gbServiceManager
        '
        Me.gbServiceManager.Controls.Add(Me.cmdRemoveService)
        Me.gbServiceManager.Controls.Add(Me.Label1)
        Me.gbServiceManager.Controls.Add(Me.cboStartType)
        Me.gbServiceManager.Controls.Add(Me.cmdStopService)
        Me.gbServiceManager.Controls.Add(Me.cmdStartService)
        Me.gbServiceManager.Controls.Add(Me.cmdInstall)
        Me.gbServiceManager.Location = New System.Drawing.Point(2, 2)
        Me.gbServiceManager.Name = "gbServiceManager"
        Me.gbServiceManager.Size = New System.Drawing.Size(366, 111)
        Me.gbServiceManager.TabIndex = 1
        Me.gbServiceManager.TabStop = False
        Me.gbServiceManager.Text = "AirPrint Service Installer"
        '
        'cmdRemoveService
        '
        Me.cmdRemoveService.Enabled = False
        Me.cmdRemoveService.Location = New System.Drawing.Point(185, 19)
        Me.cmdRemoveService.Name = "cmdRemoveService"
        Me.cmdRemoveService.Size = New System.Drawing.Size(171, 23)
        Me.cmdRemoveService.TabIndex = 5
        Me.cmdRemoveService.Text = "Remove AirPrint Service"
        Me.cmdRemoveService.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Service Startup"
        '
        'cboStartType
        '
        Me.cboStartType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStartType.Enabled = False
        Me.cboStartType.FormattingEnabled = True
        Me.cboStartType.Location = New System.Drawing.Point(7, 77)
        Me.cboStartType.Name = "cboStartType"
        Me.cboStartType.Size = New System.Drawing.Size(171, 21)
        Me.cboStartType.TabIndex = 3
        '
        'cmdStopService
        '
        Me.cmdStopService.Enabled = False
        Me.cmdStopService.Location = New System.Drawing.Point(281, 75)
        Me.cmdStopService.Name = "cmdStopService"
        Me.cmdStopService.Size = New System.Drawing.Size(75, 23)
        Me.cmdStopService.TabIndex = 2
        Me.cmdStopService.Text = "Stop"
        Me.cmdStopService.UseVisualStyleBackColor = True
        '
        'cmdStartService
        '
        Me.cmdStartService.Enabled = False
        Me.cmdStartService.Location = New System.Drawing.Point(185, 75)
        Me.cmdStartService.Name = "cmdStartService"
        Me.cmdStartService.Size = New System.Drawing.Size(74, 23)
        Me.cmdStartService.TabIndex = 1
        Me.cmdStartService.Text = "Start"
        Me.cmdStartService.UseVisualStyleBackColor = True
        '
        'TimerCheckStatus
        '
        Me.TimerCheckStatus.Interval = 2000
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(300, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "For iOS 6"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(7, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Step 1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(7, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Step 2"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(173, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Click 'Install AirPrint Service'"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(13, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(347, 46)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Open 'Printers' in the 'Control Panel', right click your printer and click 'Print" & _
            "er Properties'. Click the sharing tab and share the printer."
        '
        'gbSteps
        '
        Me.gbSteps.Controls.Add(Me.Label7)
        Me.gbSteps.Controls.Add(Me.Label6)
        Me.gbSteps.Controls.Add(Me.Label5)
        Me.gbSteps.Controls.Add(Me.Label3)
        Me.gbSteps.Controls.Add(Me.Label2)
        Me.gbSteps.Location = New System.Drawing.Point(2, 119)
        Me.gbSteps.Name = "gbSteps"
        Me.gbSteps.Size = New System.Drawing.Size(366, 122)
        Me.gbSteps.TabIndex = 3
        Me.gbSteps.TabStop = False
        Me.gbSteps.Text = "Instructions"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(373, 245)
        Me.Controls.Add(Me.gbSteps)
        Me.Controls.Add(Me.gbServiceManager)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AirPrint Installer"
        Me.gbServiceManager.ResumeLayout(False)
        Me.gbServiceManager.PerformLayout()
        Me.gbSteps.ResumeLayout(False)
        Me.gbSteps.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdInstall As System.Windows.Forms.Button
    Friend WithEvents gbServiceManager As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboStartType As System.Windows.Forms.ComboBox
    Friend WithEvents cmdStopService As System.Windows.Forms.Button
    Friend WithEvents cmdStartService As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveService As System.Windows.Forms.Button
    Friend WithEvents TimerCheckStatus As System.Windows.Forms.Timer
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents gbSteps As System.Windows.Forms.GroupBox

End Class
