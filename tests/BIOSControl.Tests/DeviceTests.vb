Imports System.IO

''' <summary>Jobs 2, 3 and 4 on the controller stand-in: status display, exit, device settings.</summary>
Public Class DeviceTests

    <Theory>
    <InlineData("shot")>
    <InlineData("fc")>
    Public Sub TheDisplayFollowsTheControllersPositionAndLimits(family As String)
        ' The stand-in's hard limits are at 2 mm for 0.1 um pulses and 0.2 mm for FC-401G's 0.01 um.
        Using sim As New Controller(family, limitPulses:=20000)
            ' The soft Y maximum of 0.1 mm lies inside both hard limits, so Y can be held by the
            ' soft limit while X runs to the hard one.
            Dim main = OpenConnected(sim, family, "SoftLimit_Max_Y=0.1", "SpeedXY=1000",
                                     "Resolution=" & If(family = "shot", "0.1", "0.05"))
            Try
                Dim stage = main.StageControlClass
                ' mm scales the targets to each family's hard limit: 1.0 mm against 2 mm for shot,
                ' and 0.1 mm against 0.2 mm for fc.
                Dim mm As Double = If(family = "shot", 1.0, 0.1)
                ' Formats with the program's own position format, so the expected label text
                ' matches for either family.
                Dim shown = Function(v As Double) Format(v, main.StageParameters.current_position_format_type)
                ' Y at 0.1 sits exactly on the soft maximum, which the Y label shows as Gold. X is
                ' within range and stays ForestGreen.
                Assert.True(stage.AbsoluteDriveAllMillimeter({-mm, 0.1}))
                Assert.True(WaitFor(Function() main.Label_PositionX.Text = shown(-mm) AndAlso main.Label_PositionY.Text = shown(0.1)))
                Assert.True(WaitFor(Function() main.Label_LimitY.BackColor = Color.Gold))
                Assert.Equal(Color.ForestGreen, main.Label_LimitX.BackColor)
                ' The X target of 5 mm (shot) or 0.5 mm (fc) is past the hard limit. The stage
                ' stops at 2 mm or 0.2 mm and the X label turns Crimson.
                Assert.True(stage.AbsoluteDriveSingleMillimeter(1, 5 * mm))
                Assert.True(WaitFor(Function() main.Label_LimitX.BackColor = Color.Crimson))
                Assert.Equal(shown(2 * mm), main.Label_PositionX.Text)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AfterAFailedStatusReadReconnectingBringsTheDisplayBack()
        Using sim As New Controller("shot", "/dev/ttyUSB91")
            Dim main = OpenConnected(sim, "shot", "SpeedXY=1000")
            Try
                ' Pausing the sim process leaves the program's status reads without replies, which
                ' surfaces as a message box. The wait keeps the timer running so that it can close
                ' that box with OK.
                sim.Signal("STOP")
                Dim ui As New Dialogs()
                ui.Run(Sub() Assert.True(WaitFor(Function() ui.Messages.Count > 0)))
                ' After resuming, the dialog's first Connect click closes the open port and the
                ' second reopens it. Fixed then applies the settings.
                sim.Signal("CONT")
                ui = New Dialogs(Sub(f)
                                     Dim d = CType(f, frmStageConfig)
                                     d.Button_Connect.PerformClick()
                                     d.Button_Connect.PerformClick()
                                     d.Button_Fixed.PerformClick()
                                 End Sub)
                ui.Run(Sub() main.ToolMenu_DeviceConfig.PerformClick())
                Assert.True(main.StageControlClass.AbsoluteDriveAllMillimeter({0.3, -0.2}))
                ' The labels track a new move and no further message box appears, which shows the
                ' status display has recovered.
                ui.Run(Sub() Assert.True(WaitFor(Function() main.Label_PositionX.Text = "0.3000" AndAlso main.Label_PositionY.Text = "-0.2000")))
                Assert.Empty(ui.Messages)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("shot")>
    <InlineData("fc")>
    Public Sub ExitStopsTheMoveClosesThePortAndWritesTheIni(family As String)
        Using sim As New Controller(family)
            Dim main = OpenConnected(sim, family, "SpeedXY=1000")
            Dim stage = main.StageControlClass
            ' A jog on axis 1 keeps the stage busy, so closing the window has a running move to
            ' stop.
            Assert.True(stage.JOGDriveSingle(1, True))
            Assert.True(WaitFor(Function() stage.IsBusy))
            CloseMain(main)
            Assert.False(stage.IsOpen)
            ' Two status reads 200 ms apart must match, showing the position no longer changes
            ' after exit. The status line must also end in R.
            Dim first = sim.Status()
            Threading.Thread.Sleep(200)
            Assert.Equal(first, sim.Status())
            Assert.EndsWith("R", first)
            ' Closing writes the ini with the model in use.
            Assert.Contains("DeviceName=" & Model(family), File.ReadAllText(IniPath))
        End Using
    End Sub

    <Theory>
    <InlineData("shot")>
    <InlineData("fc")>
    Public Sub DeviceSettingsConnectAndApplyToTheMainWindow(family As String)
        Using sim As New Controller(family, "/dev/ttyUSB90")
            ' Without auto-connect, the main window opens unconnected and the dialog does the
            ' connecting.
            WriteIni("AutoConnectFlag=0")
            Dim main = OpenMain()
            Dim texts As New List(Of String)
            Dim accel As Double(), refused As Integer
            Dim ui As New Dialogs(
                Sub(f)
                    Dim d = CType(f, frmStageConfig)
                    d.ComboBox_StageControllerModel.Text = Model(family)
                    d.ComboBox_ComPort.Text = sim.Device
                    d.ComboBox_BaudRate.Text = "19200"
                    d.NTextBox_Readtimeout.TextInt = 700
                    d.ComboBox_DataBit.Text = "7"
                    d.ComboBox_Parity.Text = "Even"
                    d.ComboBox_StopBit.Text = "2"
                    d.ComboBox_Handshake.Text = "None"
                    d.ComboBox_Delimiter.Text = "CR"
                    ' Connect toggles: from disconnected the first click connects. The button and
                    ' label texts are recorded after each toggle.
                    d.Button_Connect.PerformClick()
                    texts.Add(d.Button_Connect.Text & " " & d.Label_IsConnect.Text)
                    ' Initialized while connected is refused with the one message box expected
                    ' below.
                    d.Button_Initialized.PerformClick()
                    d.Button_Connect.PerformClick()
                    texts.Add(d.Button_Connect.Text & " " & d.Label_IsConnect.Text)
                    ' The third click connects again, so Fixed applies with an open port. The
                    ' acceleration limits read here depend on the chosen model.
                    d.Button_Connect.PerformClick()
                    accel = {d.NTextBox_Acceltime.MinValue, d.NTextBox_Acceltime.MaxValue}
                    ' For fc the limit comes back as 12.34565 mm. That is 246913 whole steps of
                    ' 0.05 um, while 12.34567 mm would be 246913.4 steps. For shot the typed value
                    ' is kept.
                    d.NTextBox_LimitMaxX.Text = "12.34567"
                    d.CheckBox_AutoConnection.Checked = True
                    d.Button_Fixed.PerformClick()
                End Sub)
            ui.Run(Sub() main.ToolMenu_DeviceConfig.PerformClick())
            Try
                Assert.Equal({"切断 connect", "接続 disconnect"}, texts)
                Assert.Equal({"通信接続中です。" & vbCrLf & "初期設定に戻す場合は通信を切断してください。"}, ui.Messages)
                Dim p = main.StageParameters
                Assert.Equal(Model(family), p.controller_model)
                Assert.True(p.auto_connect_flag)
                Assert.Equal("19200", p.com.baud_rate)
                ' The stage class type follows the model chosen in the dialog.
                Assert.IsType(If(family = "shot", GetType(clsStageControlSHOT), GetType(clsStageControlTECH)), main.StageControlClass)
                Assert.True(main.StageControlClass.IsOpen)
                Assert.True(main.GroupBox_StageControl.Enabled)
                With main.SP_Stage
                    Assert.Equal({19200, 700, 7}, {.BaudRate, .ReadTimeout, .DataBits})
                    Assert.Equal(IO.Ports.Parity.Even, .Parity)
                    Assert.Equal(IO.Ports.StopBits.Two, .StopBits)
                    Assert.Equal(IO.Ports.Handshake.None, .Handshake)
                    ' CR in the delimiter box becomes the port's NewLine.
                    Assert.Equal(vbCr, .NewLine)
                End With
                If family = "shot" Then
                    Assert.Equal({0.0, 1000.0}, accel)
                    Assert.Equal(12.34567, p.stroke_limit_Xmax)
                Else
                    Assert.Equal({10.0, 2000.0}, accel)
                    Assert.Equal(12.34565, p.stroke_limit_Xmax, 6)
                    Assert.Equal("0.05", p.resolution)
                End If
                ' The stage class reports the same X maximum as the parameters, to 4 decimals.
                Assert.Equal(p.stroke_limit_Xmax, main.StageControlClass.GetStrokeLimitMaxMillimeter(1), 4)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DefaultsComeBackOnlyAfterYesWhileDisconnected()
        Using sim As New Controller("shot")
            ' Auto-connect at 4800 baud makes the dialog open connected. Its first Connect click
            ' disconnects, so Initialized asks for confirmation rather than refusing.
            WriteIni("AutoConnectFlag=1", "COMPortName=" & sim.Device, "BaudRate=4800")
            Dim main = OpenMain()
            Dim baud As New List(Of String)
            Dim ui As New Dialogs(
                Sub(f)
                    Dim d = CType(f, frmStageConfig)
                    d.Button_Connect.PerformClick()
                    d.Button_Initialized.PerformClick()
                    baud.Add(d.ComboBox_BaudRate.Text)
                    d.Button_Initialized.PerformClick()
                    baud.Add(d.ComboBox_BaudRate.Text)
                    d.Button_Cancel.PerformClick()
                End Sub, Dialogs.No, Dialogs.Yes)
            ui.Run(Sub() main.ToolMenu_DeviceConfig.PerformClick())
            CloseMain(main)
            Assert.Equal({"4800", "9600"}, baud)
            ' Only the two confirmation boxes appear, and none for a refusal.
            Assert.Equal(2, ui.Messages.Count)
        End Using
    End Sub

    <Fact>
    Public Sub CancelLeavesTheMainWindowsSettings()
        ' No controller is needed, because the values come from the ini alone.
        WriteIni("AutoConnectFlag=0", "BaudRate=4800", "AccelAndDeceleTimes=300")
        Dim main = OpenMain()
        Try
            Dim ui As New Dialogs(
                Sub(f)
                    Dim d = CType(f, frmStageConfig)
                    d.ComboBox_BaudRate.Text = "38400"
                    d.NTextBox_Acceltime.TextInt = 500
                    d.Button_Cancel.PerformClick()
                End Sub)
            ui.Run(Sub() main.ToolMenu_DeviceConfig.PerformClick())
            ' Cancel must leave the baud rate and the acceleration time as the ini set them, 4800
            ' and 300.
            Assert.Equal("4800", main.StageParameters.com.baud_rate)
            Assert.Equal(300, main.StageParameters.act)
        Finally
            CloseMain(main)
        End Try
    End Sub
End Class
