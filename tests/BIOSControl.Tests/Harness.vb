Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the stand-ins' folder, the program's ini file, pumping the UI thread and
''' answering the modal windows that a handler opens.
''' </summary>
Friend Module Harness
    Friend ReadOnly StubDir As String = FindStubDir()
    Friend ReadOnly ProgramDir As String = Path.GetDirectoryName(GetType(frmMain).Assembly.Location)
    Friend ReadOnly IniPath As String = Path.Combine(ProgramDir, "BIOSControl_Setting2.ini")

    Private Function FindStubDir() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(dir, "stubs", "build"))
            dir = Path.GetDirectoryName(dir)
        Loop
        Return Path.Combine(dir, "stubs", "build")
    End Function

    ''' <summary>Writes the program's ini file: [XYStage] with the given key=value lines.</summary>
    Friend Sub WriteIni(ParamArray lines() As String)
        File.WriteAllText(IniPath, "[XYStage]" & vbLf & String.Join(vbLf, lines) & vbLf)
    End Sub

    ''' <summary>Pumps the UI thread until the condition holds; False after the timeout.</summary>
    Friend Function WaitFor(condition As Func(Of Boolean), Optional timeoutMs As Integer = 10000) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do Until condition()
            If sw.ElapsedMilliseconds > timeoutMs Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return True
    End Function

    ''' <summary>Reads a private or friend field of the program's forms.</summary>
    Friend Function Field(Of T)(target As Object, name As String) As T
        Dim type As Type = target.GetType()
        Do Until type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance) IsNot Nothing
            type = type.BaseType
        Loop
        Return CType(type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(target), T)
    End Function

    ''' <summary>Calls a private method of the program's forms.</summary>
    Friend Function Invoke(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>Opens the main window as the program does, with a display of message boxes answered.</summary>
    Friend Function OpenMain(Optional ui As Dialogs = Nothing) As frmMain
        Dim main As frmMain = Global.BIOSControl.My.MyProject.Forms.frmMain
        If ui Is Nothing Then ui = New Dialogs()
        ui.Run(Sub() main.Show())
        Return main
    End Function

    Friend Function Model(family As String) As String
        Return If(family = "shot", "SHOT-702 / SHOT-302GS", "FC-401G")
    End Function

    ''' <summary>Opens the main window auto-connected to the stand-in, with more ini lines.</summary>
    Friend Function OpenConnected(sim As Controller, family As String, ParamArray more() As String) As frmMain
        WriteIni({"AutoConnectFlag=1", "DeviceName=" & Model(family), "COMPortName=" & sim.Device}.Concat(more).ToArray())
        Dim main = OpenMain()
        Assert.True(main.StageControlClass.IsOpen)
        Return main
    End Function

    ''' <summary>Raises a control's event as a user's mouse or key would, through its On... method.</summary>
    Friend Sub Raise(control As Control, onEvent As String, e As EventArgs)
        control.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(control, {e})
    End Sub

    ''' <summary>Drives to each position (x, y pairs, 0.1 um resolution) and marks it.</summary>
    Friend Sub MarkAt(main As frmMain, ParamArray xy() As Double)
        For i = 0 To xy.Length - 1 Step 2
            Dim x = xy(i), y = xy(i + 1)
            main.StageControlClass.AbsoluteDriveAllMillimeter({x, y})
            Assert.True(WaitFor(Function() main.Label_PositionX.Text = x.ToString("0.0000") AndAlso main.Label_PositionY.Text = y.ToString("0.0000") AndAlso Not main.StageControlClass.IsBusy))
            main.Button_Mark.PerformClick()
        Next
    End Sub

    Friend Sub CloseMain(main As frmMain)
        Dim ui As New Dialogs()
        ui.Run(Sub() main.Close())
    End Sub
End Module

''' <summary>
''' Answers, in order, the modal windows that open while an action runs: message boxes have their
''' text recorded, and each gets the next answer; with none left a message box is closed with OK
''' and a dialog with Cancel, so no test waits on a window.
''' </summary>
Friend Class Dialogs
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private ReadOnly seen As New HashSet(Of Form)

    Public Sub New(ParamArray answerList() As Action(Of Form))
        For Each a In answerList
            answers.Enqueue(a)
        Next
    End Sub

    Public Shared ReadOnly Yes As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes
    Public Shared ReadOnly No As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.No

    ''' <summary>Answers an open or save file dialog with the file's path.</summary>
    Public Shared Function FilePath(path As String) As Action(Of Form)
        Return Sub(f)
                   Dim owner = Harness.Field(Of Object)(f, "owner")
                   Harness.Field(Of ComboBox)(owner, "fileNameComboBox").Text = path
                   Harness.Field(Of Button)(owner, "openSaveButton").PerformClick()
               End Sub
    End Function

    Public Sub Run(action As Action)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, AddressOf Answer
            timer.Start()
            action()
            Application.DoEvents()
        End Using
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible OrElse seen.Contains(f) Then Continue For
            seen.Add(f)
            Dim isMessage As Boolean = f.GetType().Name = "MessageBoxForm"
            If isMessage Then Messages.Add(Harness.Field(Of String)(f, "msgbox_text"))
            Dim a As Action(Of Form)
            If answers.Count > 0 Then
                a = answers.Dequeue()
            ElseIf isMessage Then
                a = Sub(x) x.DialogResult = DialogResult.OK
            Else
                a = Sub(x) x.DialogResult = DialogResult.Cancel
            End If
            f.BeginInvoke(a, f)
        Next
    End Sub
End Class

''' <summary>The controller stand-in (stubs/stagesim) on a pseudo-terminal linked at Device.</summary>
Friend Class Controller
    Implements IDisposable

    Public ReadOnly Device As String
    Public ReadOnly Family As String
    Private ReadOnly sim As Process

    Public Sub New(family As String, Optional device As String = "/tmp/bioscontrol-test-tty", Optional limitPulses As Integer = 10000000)
        Me.Device = device
        Me.Family = family
        sim = Process.Start(New ProcessStartInfo(Path.Combine(StubDir, "stagesim"),
                                                 $"-f {family} -l {limitPulses} {device}") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        sim.StandardOutput.ReadLine()
    End Sub

    ''' <summary>The stand-in's own status line, asked for on a port of the test's.</summary>
    Public Function Status() As String
        Using port As New IO.Ports.SerialPort(Device) With {.ReadTimeout = 2000, .NewLine = vbCrLf}
            port.Open()
            port.WriteLine("Q:")
            Return port.ReadLine()
        End Using
    End Function

    ''' <summary>Sends the stand-in a signal as kill does: "STOP" pauses it, "CONT" resumes it.</summary>
    Public Sub Signal(name As String)
        Process.Start("kill", $"-{name} {sim.Id}").WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not sim.HasExited Then sim.Kill()
        sim.WaitForExit()
    End Sub
End Class

''' <summary>
''' A pseudo-terminal that plays the controller with set replies: each line the program sends is
''' kept in Received and answered with the next reply, if any.
''' </summary>
Friend Class ScriptedLine
    Implements IDisposable

    Private Declare Function posix_openpt Lib "libc" (ByVal flags As Integer) As Integer
    Private Declare Function grantpt Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function unlockpt Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function ptsname Lib "libc" (ByVal fd As Integer) As IntPtr
    Private Declare Function read Lib "libc" (ByVal fd As Integer, ByVal buf As Byte(), ByVal count As IntPtr) As IntPtr
    Private Declare Function write Lib "libc" (ByVal fd As Integer, ByVal buf As Byte(), ByVal count As IntPtr) As IntPtr
    Private Declare Function close Lib "libc" (ByVal fd As Integer) As Integer

    Public ReadOnly Device As String
    Public ReadOnly Received As New Concurrent.ConcurrentQueue(Of String)
    Private ReadOnly replies As New Concurrent.ConcurrentQueue(Of String)
    Private ReadOnly master As Integer
    Private ReadOnly reader As Threading.Thread

    Public Sub New()
        master = posix_openpt(&H102)     ' O_RDWR | O_NOCTTY
        grantpt(master)
        unlockpt(master)
        Device = Runtime.InteropServices.Marshal.PtrToStringAnsi(ptsname(master))
        reader = New Threading.Thread(AddressOf Answer) With {.IsBackground = True}
        reader.Start()
    End Sub

    Public Sub Reply(ParamArray lines() As String)
        For Each l In lines
            replies.Enqueue(l)
        Next
    End Sub

    Private Sub Answer()
        Dim line As New Text.StringBuilder()
        Dim one(0) As Byte
        Do While read(master, one, New IntPtr(1)).ToInt32() = 1
            Dim b As Integer = one(0)
            If b <> 13 AndAlso b <> 10 Then
                line.Append(ChrW(b))
            ElseIf line.Length > 0 Then
                Received.Enqueue(line.ToString())
                line.Clear()
                Dim r As String = Nothing
                If replies.TryDequeue(r) Then
                    Dim bytes = Text.Encoding.ASCII.GetBytes(r & vbCrLf)
                    write(master, bytes, New IntPtr(bytes.Length))
                End If
            End If
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Once the program has closed its end, the reader ends on EIO; waiting for it keeps it from
        ' reading the next line's terminal when that reuses this descriptor number.
        reader.Join(2000)
        close(master)
    End Sub
End Class
