Imports System.IO
Imports SGLib.FileIO

''' <summary>Jobs 5, 6 and 26: About, the user's manual, and the LogWriter library.</summary>
Public Class HelpAndLogTests

    <Fact>
    Public Sub AboutShowsTheAssemblysNameAndVersion()
        WriteIni("AutoConnectFlag=0")
        Dim main = OpenMain()
        Try
            main.HelpMenu_About.PerformClick()
            ' frmAbout is the default instance and not modal, so the Dialogs timer leaves it alone
            ' and the test closes it.
            Dim about = Global.BIOSControl.My.MyProject.Forms.frmAbout
            Assert.True(WaitFor(Function() about.Visible))
            Assert.Contains("BIOSControl", about.Label_About.Text)
            ' The version appears with spaces between its parts.
            Assert.Contains("1 . 0 . 0", about.Label_About.Text)
            Assert.Contains(Environment.MachineName, about.Label_About.Text)
            about.Close()
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub TheManualBesideTheProgramIsHandedToTheShell()
        ' The manual must lie beside the program. On failure, the assertion message shows the
        ' folder searched.
        Assert.True(File.Exists(Path.Combine(ProgramDir, "BIOSControl User's Manual.pdf")), ProgramDir)
        WriteIni("AutoConnectFlag=0")
        Dim main = OpenMain()
        Dim ui As New Dialogs()
        Try
            ' Any message box the handler shows is recorded and closed with OK.
            ui.Run(Sub() main.HelpMenu_UsersManual.PerformClick())
        Finally
            CloseMain(main)
        End Try
        ' Mono on Linux refuses to shell-execute the document, and the handler shows why.
        Assert.DoesNotContain("マニュアルが開けませんでした。", ui.Messages)
        ' A message containing "not find" would mean the handler did not find the manual.
        Assert.All(ui.Messages, Sub(m) Assert.DoesNotContain("not find", m))
    End Sub

    <Fact>
    Public Sub QueuedLinesReachTheLogFileWithTheTimePrefix()
        Dim dir = Path.Combine(Path.GetTempPath(), "bioscontrol-log")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        ' A 10 ms interval lets the second line follow quickly once the first pass has run.
        Dim writer As New LogWriter With {.FileDir = dir, .FileNameAddDate = "run", .AddTimeText = True, .WriteInterval = 10}
        ' The file name is FileNameAddDate plus the month and day.
        Dim file = Path.Combine(dir, "run" & Date.Now.ToString("MMdd") & ".log")
        ' While another handle holds the file, the line waits for the next pass. The writer's
        ' first pass comes after its default interval of 1 s.
        Directory.CreateDirectory(dir)
        ' FileShare.None makes the writer's first attempt fail while this handle is open. The 1500
        ' ms wait is past the first pass at 1 s.
        Using hold As New FileStream(file, FileMode.Create, FileAccess.ReadWrite, FileShare.None)
            writer.EnqueueString("first line")
            Threading.Thread.Sleep(1500)
        End Using
        writer.EnqueueString("second line")
        ' Both lines arrive in queue order, with the held-back first line ahead of the second.
        Assert.True(WaitFor(Function() IO.File.Exists(file) AndAlso IO.File.ReadAllLines(file).Length = 2, 3000))
        Dim lines = IO.File.ReadAllLines(file)
        ' Each line starts with the local date and time in brackets.
        Assert.Matches("^\[\d{4}/\d\d/\d\d \d\d:\d\d:\d\d\]first line$", lines(0))
        Assert.EndsWith("]second line", lines(1))
    End Sub

    <Fact>
    Public Sub FinalizingTheWriterDeletesLogsOlderThanTheAutoDeleteDays()
        Dim dir = Path.Combine(Path.GetTempPath(), "bioscontrol-old-logs")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        Dim old = Path.Combine(dir, "old.log"), recent = Path.Combine(dir, "recent.log")
        File.WriteAllText(old, "x")
        File.WriteAllText(recent, "x")
        ' With AutoDeleteDate at 7, the 8-day-old file is past the limit and the 6-day-old one is
        ' not.
        File.SetLastWriteTime(old, Date.Now.AddDays(-8))
        File.SetLastWriteTime(recent, Date.Now.AddDays(-6))
        Dim writer As New LogWriter With {.FileDir = dir, .WriteInterval = 10, .AutoDeleteDate = 7}
        ' The running write task keeps the writer reachable, so the runtime finalizes it at exit;
        ' the test calls the finalizer as the runtime would.
        GetType(LogWriter).GetMethod("Finalize", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(writer, Nothing)
        ' Stops the runtime from finalizing the writer a second time.
        GC.SuppressFinalize(writer)
        Assert.False(File.Exists(old))
        Assert.True(File.Exists(recent))
    End Sub

    <Fact>
    Public Sub DriveLogFlagMakesTheStageClassLogItsCommands()
        Dim dir = Path.Combine(Path.GetTempPath(), "bioscontrol-drive-log")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Using sim As New Controller("shot")
            Dim stage As New clsStageControlSHOT(New IO.Ports.SerialPort())
            ' The log folder is redirected before connecting, so the file lands in the emptied
            ' temp folder.
            Field(Of LogWriter)(stage, "log_writer").FileDir = dir
            stage.PortName = sim.Device
            Assert.True(stage.ConnectDevice())
            ' This first move comes before DriveLogFlag is set and must not appear in the log.
            stage.AbsoluteDriveSinglePulse(1, 50)
            stage.DriveLogFlag = True
            stage.AbsoluteDriveSinglePulse(1, 100)
            stage.Close()
        End Using
        Dim file = Path.Combine(dir, "StageControllerStatusLog" & Date.Now.ToString("MMdd") & ".log")
        ' Four lines are expected: the move command and G:, each with its OK reply.
        Assert.True(WaitFor(Function() IO.File.Exists(file) AndAlso IO.File.ReadAllLines(file).Length = 4, 3000))
        ' Drops the time prefix up to the first closing bracket. The remaining text keeps its own
        ' bracketed tag.
        Dim lines = IO.File.ReadAllLines(file).Select(Function(l) l.Substring(l.IndexOf("]"c) + 1)).ToArray()
        Assert.Equal({"[Send] A:1+P100", "[Recieve] OK", "[Send] G:", "[Recieve] OK"}, lines)
    End Sub
End Class
