' The jobs of frmMain, through the form as the program shows it, with stubs/ first on PATH: what the
' program did is read from the stand-ins' log, the registry and the install folder. The tests share
' the service's registry key and the install folder, so they stand in one class, which xunit runs one
' test at a time, and each removes both when it ends.
Public Class frmMainTests
    Implements IDisposable

    Const ServiceKey As String = "System\CurrentControlSet\Services\AirPrint"
    ' As the program names it: Program Files, with backslashes, which MONO_IOMAP=all maps.
    ReadOnly InstallDir As String = FileIO.SpecialDirectories.ProgramFiles & "\AirPrint\"
    ReadOnly ServiceFiles As String() = {"airprint.exe", "libairprint.dll", "XpdfPrint.dll"}
    ReadOnly StubsLog As String = Path.Combine(Path.GetTempPath(), "airprint-stubs.log")
    ReadOnly Main As New AirPrint_Installer.frmMain
    ' Under Mono a message box is an open form: this timer reads its text and closes it.
    WithEvents MessageCloser As New Timer With {.Interval = 200}
    ReadOnly Messages As New List(Of String)

    Public Sub New()
        File.Delete(StubsLog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Dispose()
        MessageCloser.Dispose()
        Registry.LocalMachine.DeleteSubKeyTree(ServiceKey, False)
        If Directory.Exists(InstallDir) Then Directory.Delete(InstallDir, True)
    End Sub

    Private Sub MessageCloser_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles MessageCloser.Tick
        For Each Shown As Form In Application.OpenForms.Cast(Of Form).ToList
            If Shown IsNot Main Then
                Messages.Add(Shown.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Shown))
                Shown.Close()
            End If
        Next
    End Sub

    ' Shows the form and runs its message loop for a while, as the program's own loop would.
    Private Sub Pump(ByVal Milliseconds As Integer)
        Main.Show()
        Dim Until As Date = Now.AddMilliseconds(Milliseconds)
        Do While Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ' Long enough for one tick of the 2000 ms status timer, and for the stand-ins that a click starts.
    Private Sub WaitTick()
        Pump(2500)
    End Sub

    ' The service's Start value, written from outside the form.
    Private Sub SetStart(ByVal Value As Integer)
        Using Key As RegistryKey = Registry.LocalMachine.CreateSubKey(ServiceKey)
            Key.SetValue("Start", Value, RegistryValueKind.DWord)
        End Using
    End Sub

    ' The service installed (Auto) and shown so, with the log cleared.
    Private Sub ShowInstalled()
        SetStart(2)
        WaitTick()
        File.Delete(StubsLog)
    End Sub

    Private Function Log() As String
        Return If(File.Exists(StubsLog), File.ReadAllText(StubsLog), "")
    End Function

    ' Install, Remove, Start and Stop: whether each is enabled.
    Private Function Buttons() As Boolean()
        Return {Main.cmdInstall.Enabled, Main.cmdRemoveService.Enabled, Main.cmdStartService.Enabled, Main.cmdStopService.Enabled}
    End Function

    <Fact>
    Public Sub StartingTheProgramOpensTheMainWindowTitledWithTheVersionAndItsStartupTypes()
        Dim Opened As AirPrint_Installer.frmMain = Nothing, StartupTypes As String() = Nothing, TimerStarted As Boolean
        Dim Closer As New Timer With {.Interval = 500}
        AddHandler Closer.Tick, Sub()
                                    Opened = Application.OpenForms.OfType(Of AirPrint_Installer.frmMain).Single
                                    StartupTypes = Opened.cboStartType.Items.Cast(Of String).ToArray
                                    TimerStarted = Opened.TimerCheckStatus.Enabled AndAlso Opened.TimerCheckStatus.Interval = 2000
                                    Opened.Close()
                                End Sub
        Closer.Start()
        Try
            AirPrint_Installer.My.MyProject.Application.Run({})
        Finally
            Closer.Dispose()
        End Try

        Dim Version As Version = GetType(AirPrint_Installer.frmMain).Assembly.GetName.Version
        Assert.Equal("AirPrint Installer " & Version.Major & "." & Version.Minor, Opened.Text)
        Assert.Equal({"Auto", "Manual", "Disabled"}, StartupTypes)
        Assert.True(TimerStarted)
    End Sub

    <Fact>
    Public Sub TheTimerFollowsTheStartValueWrittenOutsideTheForm()
        WaitTick()
        Assert.Equal({True, False, False, False}, Buttons())
        Assert.False(Main.cboStartType.Enabled)

        SetStart(2)
        WaitTick()
        Assert.Equal("Auto", Main.cboStartType.Text)
        Assert.Equal({False, True, True, True}, Buttons())

        SetStart(4)
        WaitTick()
        Assert.Equal("Disabled", Main.cboStartType.Text)
        Assert.Equal({True, False, False, False}, Buttons())
        ' Showing the state runs no sc.exe.
        Assert.Equal("", Log())
    End Sub

    <Fact>
    Public Sub InstallCopiesTheEmbeddedFilesCreatesAndStartsTheServiceAndOpensTheFirewall()
        ' A longer airprint.exe left from before is overwritten whole.
        Directory.CreateDirectory(InstallDir)
        File.WriteAllText(InstallDir & "airprint.exe", New String("x"c, 1000))
        WaitTick()
        MessageCloser.Start()
        Main.cmdInstall.PerformClick()
        WaitTick()

        For Each Name As String In ServiceFiles
            Using Embedded As New MemoryStream
                GetType(AirPrint_Installer.frmMain).Assembly.GetManifestResourceStream("AirPrint_Installer." & Name).CopyTo(Embedded)
                Assert.Equal(Embedded.ToArray, File.ReadAllBytes(InstallDir & Name))
            End Using
        Next
        ' In order, each once the one before has ended; airprint.exe's path is quoted inside binPath.
        Dim InstallCalls As String() = File.ReadAllLines(StubsLog)
        Assert.Equal(4, InstallCalls.Length)
        Assert.StartsWith("sc.exe create AirPrint binPath= """ & InstallDir & "airprint.exe"" -R ", InstallCalls(0))
        Assert.EndsWith(" start= auto", InstallCalls(0))
        Assert.Equal("sc.exe start AirPrint", InstallCalls(1))
        Assert.StartsWith("netsh.exe advfirewall firewall add rule ", InstallCalls(2))
        Assert.StartsWith("netsh.exe firewall add allowedprogram ", InstallCalls(3))
        Assert.Equal(2, Messages.Count)
        Assert.Equal("Auto", Main.cboStartType.Text)
        Assert.Equal({False, True, True, True}, Buttons())
    End Sub

    <Fact>
    Public Sub CopyingAFileThatIsNotEmbeddedShowsAMessageNamingTheTargetFile()
        Dim Target As String = Path.Combine(Path.GetTempPath(), "missing.dll")
        MessageCloser.Start()
        Main.CopyStreamToFile("missing.dll", Target)
        File.Delete(Target)
        Assert.EndsWith(" - " & Target, Assert.Single(Messages))
    End Sub

    <Fact>
    Public Sub ChoosingAStartupTypeConfiguresTheServiceAndStartsOrStopsIt()
        ShowInstalled()
        Main.cboStartType.SelectedIndex = 1
        WaitTick()
        Assert.Contains("sc.exe config AirPrint start= demand", Log())
        Assert.Contains("sc.exe start AirPrint", Log())
        ' sc.exe's demand is Start 3, which the tick after it shows as Manual.
        Assert.Equal(2, File.ReadAllLines(StubsLog).Length)
        Assert.Equal("Manual", Main.cboStartType.Text)

        File.Delete(StubsLog)
        Main.cboStartType.SelectedIndex = 2
        WaitTick()
        Assert.Contains("sc.exe config AirPrint start= Disabled", Log())
        Assert.Contains("sc.exe stop AirPrint", Log())
        Assert.Equal({True, False, False, False}, Buttons())
    End Sub

    <Fact>
    Public Sub StartRunsScStart()
        ShowInstalled()
        Main.cmdStartService.PerformClick()
        Pump(500)
        Assert.Equal({"sc.exe start AirPrint"}, File.ReadAllLines(StubsLog))
    End Sub

    <Fact>
    Public Sub StopRunsScStop()
        ShowInstalled()
        Main.cmdStopService.PerformClick()
        Pump(500)
        Assert.Equal({"sc.exe stop AirPrint"}, File.ReadAllLines(StubsLog))
    End Sub

    <Fact>
    Public Sub RemoveStopsTheServiceClosesTheFirewallDeletesTheServiceAndItsFiles()
        Directory.CreateDirectory(InstallDir)
        For Each Name As String In ServiceFiles
            File.WriteAllText(InstallDir & Name, Name)
        Next
        ShowInstalled()
        Main.cmdRemoveService.PerformClick()
        WaitTick()

        Assert.Contains("sc.exe stop AirPrint", Log())
        Assert.Contains("netsh.exe advfirewall firewall delete rule name=AirPrint for Windows program=" & InstallDir & "airprint.exe", Log())
        Assert.Contains("netsh.exe firewall delete allowedprogram " & InstallDir & "airprint.exe AirPrint for Windows", Log())
        Assert.Contains("sc.exe Delete AirPrint", Log())
        Assert.Empty(Directory.GetFiles(InstallDir))
        Assert.Equal({True, False, False, False}, Buttons())
    End Sub

    <Fact>
    Public Sub RemovingAFileThatCannotBeDeletedAsksToRestartWindows()
        ' A folder in the place of airprint.exe can't be deleted as a file.
        Directory.CreateDirectory(InstallDir & "airprint.exe")
        ShowInstalled()
        MessageCloser.Start()
        Main.cmdRemoveService.PerformClick()
        Assert.StartsWith("Please try removal again after restarting Windows.", Assert.Single(Messages))
    End Sub
End Class
