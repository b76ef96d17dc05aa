Imports System.IO

''' <summary>Jobs 1 and 3: start-up from the ini file, auto-connect, and exit.</summary>
Public Class StartupTests

    <Fact>
    Public Sub StartReadsTheIniFileAndShowsNameAndVersion()
        ' AutoConnectFlag=0 keeps the port closed, so the stage group must stay disabled. Keys
        ' left out of the file fall back to defaults, as the Xmin check below expects.
        WriteIni("AutoConnectFlag=0", "COMPortName=COM7", "SpeedXY=1500", "SoftLimit_Max_X=55.5", "Parity=Even")
        Dim main = OpenMain()
        Try
            Assert.Equal("BIOSControl v1.0.0", main.Text)
            Dim p = main.StageParameters
            Assert.Equal("COM7", p.com.port_name)
            Assert.Equal(1500, p.speed_XY)
            Assert.Equal(55.5, p.stroke_limit_Xmax)
            Assert.Equal("Even", p.com.parity)
            ' SoftLimit_Min_X is not written, so this is the default the form applies when the key
            ' is missing.
            Assert.Equal(-60.0, p.stroke_limit_Xmin)
            Assert.False(main.GroupBox_StageControl.Enabled)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Fact>
    Public Sub ClosingWritesTheSettingsBackForTheNextStart()
        ' Opening and closing with nothing else changed must rewrite the file, adding a [Preset]
        ' section the test never wrote.
        WriteIni("AutoConnectFlag=0", "SpeedXY=2500")
        CloseMain(OpenMain())
        Dim text = File.ReadAllText(IniPath)
        Assert.Contains("SpeedXY=2500", text)
        Assert.Contains("[Preset]", text)
        Assert.Contains("96WellPrate_Pitch_X=9", text)
        ' A second start must read the preset back. The private mPreset field is reached through
        ' the Field helper, and entry 4 is expected to carry the 96WellPrate pitch of 9.
        Dim main = OpenMain()
        Assert.Equal(9.0, Field(Of frmMain.PRESET_PARAMETERS)(main, "mPreset").WellPrate(4).pitch_X)
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub AFailedAutoConnectWarnsAndTheWindowStillOpens()
        ' A port path that cannot be opened makes auto-connect fail, yet exactly one warning must
        ' appear and the window must still show.
        WriteIni("AutoConnectFlag=1", "COMPortName=/tmp/bioscontrol-no-such-tty")
        Dim ui As New Dialogs()
        Dim main = OpenMain(ui)
        Try
            Assert.True(main.Visible)
            Assert.Single(ui.Messages)
            Assert.StartsWith("通信接続できません。", ui.Messages(0))
            Assert.False(main.StageControlClass.IsOpen)
        Finally
            CloseMain(main)
        End Try
    End Sub

    <Theory>
    <InlineData("shot", "SHOT-702 / SHOT-302GS")>
    <InlineData("fc", "FC-101G / SC-101G")>
    Public Sub AutoConnectInitialisesTheControllerAndPollsItsStatus(family As String, model As String)
        ' One case per controller family. sim.Device is the port name the form is told to connect
        ' to.
        Using sim As New Controller(family)
            ' StopBits is given an empty value, which is expected to read as StopBits.One.
            ' SpeedXY=2000 is expected as 20000 speed pulses, ten per unit.
            WriteIni("AutoConnectFlag=1", "DeviceName=" & model, "COMPortName=" & sim.Device,
                     "SpeedXY=2000", "AccelAndDeceleTimes=200", "SoftLimit_Max_Y=30", "StopBits=")
            Dim main = OpenMain()
            Try
                Dim stage = main.StageControlClass
                Assert.True(stage.IsOpen)
                Assert.Equal(IO.Ports.StopBits.One, stage.StopBits)
                Assert.Equal(20000, stage.GetSpeedPulse(1))
                Assert.Equal(200, stage.GetAccelTime(2))
                Assert.Equal(30.0, stage.GetStrokeLimitMaxMillimeter(2))
                ' The status label changes only after a poll has run, so WaitFor retries until it
                ' turns ForestGreen instead of checking once.
                Assert.True(WaitFor(Function() main.Label_LimitX.BackColor = Color.ForestGreen))
                Assert.True(main.GroupBox_StageControl.Enabled)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AFieldAtTheEndOfAFileIsRead()
        Dim file As New clsFile
        Dim field As String = "", message As String = ""
        ' The input has no trailing separator. The second call must still return "last", and only
        ' the third reports end of data.
        Using reader As New StreamReader(New MemoryStream(Text.Encoding.ASCII.GetBytes("a,last")))
            Assert.True(file.File_Input(reader, field, message))
            Assert.True(file.File_Input(reader, field, message))
            Assert.Equal("last", field)
            Assert.False(file.File_Input(reader, field, message))
        End Using
    End Sub
End Class
