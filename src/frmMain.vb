''' <summary>
''' Installs and manages a Windows service from a single form. The install button writes embedded
''' program files into a folder under Program Files, registers and starts the service with sc.exe,
''' and opens the firewall with netsh. The remove button undoes those steps in reverse. A timer
''' reads the service's registry Start value to pick which buttons are enabled and what the
''' start-type list shows. The shared AppStartup flag makes the command and settings helpers return
''' early while the form sets its own controls, so that filling the list does not write back to the
''' service.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' The path ends with a backslash, so file names are appended to it directly.
    ''' </summary>
    Dim InstallDir As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\AirPrint\"
    Dim AppStartup As Boolean

    Private Sub cmdInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInstall.Click
        ' A failing step does not stop the steps after it. For example, MkDir failing on a folder
        ' that already exists still lets the copies and service setup run.
        On Error Resume Next

        MkDir(InstallDir)

        ' The target files are opened with FileMode.Create, so a reinstall overwrites them. Copy
        ' errors are shown by CopyStreamToFile itself.
        CopyStreamToFile("airprint.exe", InstallDir & "airprint.exe")
        CopyStreamToFile("libairprint.dll", InstallDir & "libairprint.dll")
        CopyStreamToFile("XpdfPrint.dll", InstallDir & "XpdfPrint.dll")


        ' The space after each "binPath=", "depend=" and "start=" is required by sc.exe. The inner
        ' quotes keep the path and its switches as one binPath value, and the escaped ones (\") keep
        ' the spaces in the path from splitting it. The service will not start unless
        ' "Bonjour Service" exists.
        ProcessRunHidden("sc.exe", "create AirPrint binPath= ""\""" & InstallDir & "airprint.exe\"" -R _ipp._tcp,_universal -s"" depend= ""Bonjour Service"" start= ""auto""")
        ' The start command runs right after create, and its result is not checked.
        ProcessRunHidden("sc.exe", "start AirPrint")
        ' The rule is added through both the advfirewall and the older firewall netsh contexts.
        ' Whichever one the system rejects fails quietly in ProcessRunHidden.
        ProcessRunHidden("netsh.exe", "advfirewall firewall add rule name=""AirPrint for Windows"" dir=in action=allow program=""" & InstallDir & "airprint.exe"" enable=yes")
        ProcessRunHidden("netsh.exe", "firewall add allowedprogram """ & InstallDir & "airprint.exe"" ""AirPrint for Windows"" ENABLE")

        MsgBox("You may have to Enable the Guest Account from Control Panel > User Accounts to remove any password access.", MsgBoxStyle.Exclamation)

        MsgBox("Please follow step 2 if no printers are found on your iOS Device.", MsgBoxStyle.Information)

    End Sub

    ''' <summary>
    ''' Runs a program with a hidden window and blocks until it exits. A launch failure is
    ''' swallowed, so callers cannot tell whether the command ran.
    ''' </summary>
    Public Sub ProcessRunHidden(ByVal ProcessFile As String, ByVal ProcessArgs As String)
        ' AppStartup is True only inside frmMain_Load and while the status timer sets the list.
        If AppStartup = True Then Exit Sub

        Try
            Dim Proc As New Process
            Proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            Proc.StartInfo.FileName = ProcessFile
            Proc.StartInfo.Arguments = ProcessArgs
            ' Waits for the process to finish, without checking its exit code.
            Proc.Start()
            Proc.WaitForExit()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies one byte per loop pass, Length times; a 3-byte resource is written as 3 single-byte
    ''' writes. If the resource is missing, the stream is Nothing, so reading its length fails. That
    ''' error is shown together with the target path.
    ''' </summary>
    Public Sub CopyStreamToFile(ByVal StreamName As String, ByVal FileName As String)
        Try
            Using MyStream As IO.Stream = GetEmbededFile(StreamName), MyFileStream As New System.IO.FileStream(FileName, IO.FileMode.Create)
                Dim MyCounter As Long
                For MyCounter = 1 To MyStream.Length
                    MyFileStream.WriteByte(CType(MyStream.ReadByte(), Byte))
                Next
            End Using

        Catch ex As Exception
            MessageBox.Show(ex.Message & " - " & FileName)
        End Try
    End Sub

    ''' <summary>
    ''' Manifest names carry the root namespace as a prefix, so "airprint.exe" is looked up as
    ''' "AirPrint_Installer.airprint.exe". GetManifestResourceStream returns Nothing when no
    ''' resource has that name.
    ''' </summary>
    Public Function GetEmbededFile(ByVal FileName As String) As System.IO.Stream
        Return System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("AirPrint_Installer." & FileName)
    End Function

    Private Sub cboStartType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStartType.SelectedIndexChanged
        ' When the timer sets this list, AppStartup is True, so ServiceConfig returns without
        ' running sc.exe.
        ServiceConfig("AirPrint", cboStartType.Text)
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AppStartup = True
        Me.Text = "AirPrint Installer " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor

        cboStartType.Items.Add("Auto")
        cboStartType.Items.Add("Manual")
        cboStartType.Items.Add("Disabled")

        ' From here on, the timer keeps the buttons and the list in step with the service's
        ' registry entry.
        TimerCheckStatus.Enabled = True
        AppStartup = False
    End Sub

    Public Sub ServiceConfig(ByVal ServiceName As String, ByVal StartupType As String)
        Try
            If AppStartup = True Then Exit Sub
            ' The combo text is passed to sc.exe, which calls Manual demand. It must finish before
            ' the start or stop below.
            Shell("sc.exe config " & ServiceName & " start= " & Replace(StartupType, "Manual", "demand"), AppWinStyle.Hide, True)
            ' Only "disabled", in any case, stops the service. "Auto" and "Manual" both start it.
            If LCase(StartupType) = "disabled" Then
                ServiceManager(ServiceName, False)
            Else
                ServiceManager(ServiceName, True)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Start is launched without waiting for sc.exe, while stop waits until sc.exe exits. The
    ''' remove path depends on that wait before it deletes the service and files.
    ''' </summary>
    Public Sub ServiceManager(ByVal ServiceName As String, ByVal RunService As Boolean)
        Try
            If RunService = True Then
                Shell("sc.exe start " & ServiceName, AppWinStyle.Hide)
            Else
                Shell("sc.exe stop " & ServiceName, AppWinStyle.Hide, True)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmdStartService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartService.Click
        ServiceManager("AirPrint", True)
    End Sub

    Private Sub TimerCheckStatus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCheckStatus.Tick
        Dim bAirPrintServiceExists As Boolean
        ' This file check survives only for a Start value outside 0 to 5, because every case below
        ' overwrites it.
        If IO.File.Exists(InstallDir & "airprint.exe") = True Then bAirPrintServiceExists = True

        ' "5" is not a Windows Start value. It stands for a missing key or value: OpenSubKey then
        ' returns Nothing or GetValue returns the default, and either way the string stays "5".
        Dim StartStatus As String = "5"
        Try
            Dim ServReg As Microsoft.Win32.RegistryKey = Nothing
            ServReg = My.Computer.Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\AirPrint", True)
            StartStatus = ServReg.GetValue("Start", "5").ToString
            ServReg.Close()
        Catch ex As Exception
        End Try

        ' Windows Start values are 0 boot, 1 system, 2 automatic, 3 manual and 4 disabled. Setting the
        ' list's text raises SelectedIndexChanged, so AppStartup keeps ServiceConfig from running.
        AppStartup = True
        Select Case StartStatus
            ' With no service entry, every service control is disabled and only install remains
            ' possible.
            Case Is = "5"
                bAirPrintServiceExists = False
                cmdStartService.Enabled = False
                cboStartType.Enabled = False
            Case Is = "4"
                bAirPrintServiceExists = False
                cboStartType.Text = "Disabled"
                cboStartType.Enabled = True
            Case Is = "3"
                bAirPrintServiceExists = True
                cboStartType.Text = "Manual"
                cboStartType.Enabled = True
            Case Is = "2"
                bAirPrintServiceExists = True
                cboStartType.Text = "Auto"
                cboStartType.Enabled = True
            ' For boot and system start the list text is left unchanged, since it has no matching
            ' entry.
            Case Is = "1"
                bAirPrintServiceExists = True
                cboStartType.Enabled = True
            Case Is = "0"
                bAirPrintServiceExists = True
                cboStartType.Enabled = True
        End Select
        AppStartup = False

        ' Install and the service buttons are mutually exclusive, so an existing service cannot be
        ' installed twice from this form.
        If bAirPrintServiceExists = True Then
            cmdStopService.Enabled = True
            cmdStartService.Enabled = True
            cmdRemoveService.Enabled = True
            cmdInstall.Enabled = False
        Else
            cmdInstall.Enabled = True
            cmdRemoveService.Enabled = False
            cmdStopService.Enabled = False
            cmdStartService.Enabled = False
        End If
    End Sub

    Private Sub cmdStopService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStopService.Click
        ServiceManager("AirPrint", False)
    End Sub

    ''' <summary>
    ''' Stops the service and waits, then removes both firewall rules and the service, then deletes
    ''' the files. The first file that cannot be deleted, for example one still in use, skips the
    ''' remaining deletes and asks for a restart.
    ''' </summary>
    Private Sub cmdRemoveService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveService.Click
        ServiceManager("AirPrint", False)

        ProcessRunHidden("netsh.exe", "advfirewall firewall delete rule name=""AirPrint for Windows"" program=""" & InstallDir & "airprint.exe""")
        ProcessRunHidden("netsh.exe", "firewall delete allowedprogram """ & InstallDir & "airprint.exe"" ""AirPrint for Windows""")
        ProcessRunHidden("sc.exe", "Delete AirPrint")
        Try
            IO.File.Delete(InstallDir & "airprint.exe")
            IO.File.Delete(InstallDir & "libairprint.dll")
            IO.File.Delete(InstallDir & "XpdfPrint.dll")
        Catch ex As Exception
            MessageBox.Show("Please try removal again after restarting Windows." & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes an integer value under HKEY_LOCAL_MACHINE. If the key is missing, OpenSubKey returns
    ''' Nothing and the resulting error is swallowed, as is any access error.
    ''' </summary>
    Private Sub SaveValueDWORD(ByVal RegKeyPath As String, ByVal RegKeyName As String, ByVal RegKeyValue As Integer)
        Try
            If AppStartup = True Then Exit Sub

            My.Computer.Registry.LocalMachine.OpenSubKey(RegKeyPath, True).SetValue(RegKeyName, RegKeyValue)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SaveSettingIfOK(ByVal SettingName As String, ByVal SettingValue As String)
        If AppStartup = True Then Exit Sub

        ' Stores the value in the Visual Basic per-user settings area, under the assembly name and
        ' a fixed "Settings" section.
        SaveSetting(My.Application.Info.AssemblyName, "Settings", SettingName, SettingValue)
    End Sub
End Class
