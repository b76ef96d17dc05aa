''' <summary>Jobs 7 to 15: motion from the main window's handlers on the controller stand-in.</summary>
Public Class MotionTests

    ''' <summary>SHOT at 0.1 um pulses and 5 mm/s; FC-401G at 0.01 um pulses and 1 mm/s.</summary>
    Private Shared Function Open(sim As Controller, family As String, ParamArray more() As String) As frmMain
        ' The SHOT family gets resolution 0.1 and SpeedXY 5000, every other family gets 0.05 and
        ' 1000, and both get soft limits of ±1 mm on each axis.
        Dim lines = {"Resolution=" & If(family = "shot", "0.1", "0.05"), "SpeedXY=" & If(family = "shot", "5000", "1000"),
                     "SoftLimit_Max_X=1", "SoftLimit_Min_X=-1", "SoftLimit_Max_Y=1", "SoftLimit_Min_Y=-1"}
        ' Entries passed by the caller are placed ahead of these defaults in the list handed to
        ' OpenConnected.
        Return OpenConnected(sim, family, more.Concat(lines).ToArray())
    End Function

    ''' <summary>Waits until the display shows the position and the stage is at rest.</summary>
    Private Shared Sub AssertAt(main As frmMain, x As Double, y As Double)
        ' The expected values are formatted with the same format string the labels use, so text
        ' comparison is exact.
        Dim fmt = main.StageParameters.current_position_format_type
        ' On a timeout, the failure message shows both the expected and the displayed positions.
        Assert.True(WaitFor(Function() main.Label_PositionX.Text = Format(x, fmt) AndAlso main.Label_PositionY.Text = Format(y, fmt) AndAlso Not main.StageControlClass.IsBusy),
                    $"expected ({x}, {y}), shown ({main.Label_PositionX.Text}, {main.Label_PositionY.Text})")
    End Sub

    Private Shared Sub DriveTo(main As frmMain, x As Double, y As Double)
        main.NTextBox_Xabs.TextDouble = x
        main.NTextBox_Yabs.TextDouble = y
        ' Button_XYabs drives both axes to the values in the two absolute boxes.
        main.Button_XYabs.PerformClick()
        AssertAt(main, x, y)
    End Sub

    <Theory>
    <InlineData("shot")>
    <InlineData("fc")>
    Public Sub ZeroLogicalOriginAndMechanicalOriginAfterConfirmation(family As String)
        Using sim As New Controller(family)
            Dim main = Open(sim, family)
            Try
                DriveTo(main, 0.5, -0.3)
                ' The queued answers are No, then Yes, for the two Zero presses that follow.
                Dim ui As New Dialogs(Dialogs.No, Dialogs.Yes)
                ui.Run(Sub() main.Button_Zero.PerformClick())
                ' After the No answer the origin offset is still 0.
                Assert.Equal(0, main.StageControlClass.GetOffsetMoriginPulse(1))
                ' The Yes answer makes the current position the logical origin, so the display
                ' reads (0, 0) without the stage moving.
                ui.Run(Sub() main.Button_Zero.PerformClick())
                AssertAt(main, 0, 0)
                DriveTo(main, 0.2, 0.1)
                ' EOrigin drives back to the logical origin, which shows as (0, 0).
                main.Button_EOrigin.PerformClick()
                AssertAt(main, 0, 0)
                ui = New Dialogs(Dialogs.No, Dialogs.Yes)
                ui.Run(Sub() main.Button_MOrigin.PerformClick())
                ' Under the No answer the mechanical-origin command is refused, so the offset set
                ' by Zero is still there.
                Assert.NotEqual(0, main.StageControlClass.GetOffsetMoriginPulse(1))
                ui.Run(Sub() main.Button_MOrigin.PerformClick())
                ' After the Yes answer the offset is cleared and the display again reads (0, 0).
                Assert.Equal(0, main.StageControlClass.GetOffsetMoriginPulse(1))
                AssertAt(main, 0, 0)
                DriveTo(main, 0.2, 0.1)
                ' With no offset, EOrigin returns to the same (0, 0).
                main.Button_EOrigin.PerformClick()
                AssertAt(main, 0, 0)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("shot")>
    <InlineData("fc")>
    Public Sub SpeedGoesOutOnReleaseArrowKeysAndSet(family As String)
        Using sim As New Controller(family)
            Dim main = Open(sim, family)
            Try
                Dim stage = main.StageControlClass
                ' Setting Value alone sends nothing; the speed goes out on the mouse release.
                main.TrackBar_Speed.Value = 800
                Raise(main.TrackBar_Speed, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                Assert.Equal(800.0, stage.GetSpeedMicrometer(1))
                main.TrackBar_Speed.Value = 600
                ' Releasing the Right key sends the speed to the controller, and axis 2 receives
                ' it as well.
                Raise(main.TrackBar_Speed, "OnKeyUp", New KeyEventArgs(Keys.Right))
                Assert.Equal(600.0, stage.GetSpeedMicrometer(2))
                main.TrackBar_Speed.Value = 700
                ' Releasing the Up key sends nothing: axis 1 keeps 600 even though the bar shows
                ' 700.
                Raise(main.TrackBar_Speed, "OnKeyUp", New KeyEventArgs(Keys.Up))
                Assert.Equal(600.0, stage.GetSpeedMicrometer(1))
                main.NTextBox_Speed.TextInt = 400
                ' Button_SetSpeed sends the box value and copies it to the track bar and to
                ' speed_XY.
                main.Button_SetSpeed.PerformClick()
                Assert.Equal(400.0, stage.GetSpeedMicrometer(1))
                Assert.Equal(400, main.TrackBar_Speed.Value)
                Assert.Equal(400, main.StageParameters.speed_XY)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("shot")>
    <InlineData("fc")>
    Public Sub StepModeArrowsMoveByTheStepAmounts(family As String)
        Using sim As New Controller(family)
            Dim main = Open(sim, family)
            Try
                main.ComboBox_DriveMode.SelectedItem = "STEP"
                ' Choosing STEP enables the step boxes.
                Assert.True(main.NTextBox_Xstep.Enabled)
                ' For FC-401G (resolution 0.05) the last decimal is trimmed to a 0.05 um step.
                main.NTextBox_Xstep.TextDouble = If(family = "shot", 0.2, 0.12347)
                main.NTextBox_Ystep.TextDouble = 0.3
                ' dx is the step after trimming; for FC-401G, 0.12347 becomes 0.12345.
                Dim dx As Double = If(family = "shot", 0.2, 0.12345), dy As Double = 0.3
                Dim x, y As Double
                ' The eight buttons cover every direction once, and the moves cancel out, so the
                ' run ends back at (0, 0).
                For Each b In {main.Button_XpYp, main.Button_Xminus, main.Button_XmYm, main.Button_Yplus,
                               main.Button_XmYp, main.Button_Xplus, main.Button_XpYm, main.Button_Yminus}
                    b.PerformClick()
                    ' The sign of the difference between the index of "Xp" and the index of "Xm"
                    ' in the button name gives the X direction; for example, in Button_XmYp only
                    ' "Xm" is found, at 7, so Sign(-1 - 7) = -1, and a name with neither gives 0.
                    x += Math.Sign(b.Name.IndexOf("Xp") - b.Name.IndexOf("Xm")) * dx
                    y += Math.Sign(b.Name.IndexOf("Yp") - b.Name.IndexOf("Ym")) * dy
                    AssertAt(main, x, y)
                Next
                ' After the run, the step box holds the trimmed value.
                Assert.Equal(dx, main.NTextBox_Xstep.TextDouble)
                main.ComboBox_DriveMode.SelectedItem = "JOG"
                Assert.False(main.NTextBox_Xstep.Enabled)
                ' In JOG mode a click with no held press does not move the stage.
                main.Button_Xplus.PerformClick()
                AssertAt(main, x, y)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("shot")>
    <InlineData("fc")>
    Public Sub JogRunsWhilePressedAndStopsOnRelease(family As String)
        Using sim As New Controller(family)
            ' SpeedXY=500 is added to the defaults so the jog is still under way when the button
            ' is released.
            Dim main = Open(sim, family, "SpeedXY=500")
            Try
                Dim stage = main.StageControlClass
                Dim press As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
                Raise(main.Button_Xplus, "OnMouseDown", press)
                Assert.True(stage.IsBusy)
                ' The press is held for 200 ms before the release.
                Threading.Thread.Sleep(200)
                Raise(main.Button_Xplus, "OnMouseUp", press)
                Assert.True(WaitFor(Function() Not stage.IsBusy))
                Dim stopped = stage.GetPositionMillimeter(1)
                ' The stage moved, but stopped short of the 1 mm soft limit.
                Assert.InRange(stopped, 0.01, 0.9)
                ' After a further 200 ms the position is unchanged, which shows the stage really
                ' stopped.
                Threading.Thread.Sleep(200)
                AssertAt(main, stopped, 0)
                ' This press is never released, so the diagonal jog runs on to the soft limits at
                ' (-1, -1).
                Raise(main.Button_XmYm, "OnMouseDown", press)
                AssertAt(main, -1, -1)
                ' Gold on Label_LimitX marks that X is at a limit.
                Assert.Equal(Color.Gold, main.Label_LimitX.BackColor)
                ' At the limit the stage never reports busy, and a released press still returns;
                ' should it hang, pausing the stand-in ends it with a status error.
                Dim ui As New Dialogs()
                Using guard As New Timer With {.Interval = 3000}
                    ' If the press hangs, the timer signals STOP on sim after 3 s.
                    AddHandler guard.Tick, Sub() sim.Signal("STOP")
                    guard.Start()
                    ui.Run(Sub() Raise(main.Button_XmYm, "OnMouseDown", press))
                End Using
                ' No message means the press returned on its own, before the guard fired.
                Assert.Empty(ui.Messages)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("shot")>
    <InlineData("fc")>
    Public Sub AbsoluteDrivesGoToTheTargetsWithinTheSoftLimitsAndStopHalts(family As String)
        Using sim As New Controller(family)
            Dim main = Open(sim, family, "SpeedXY=500")
            Try
                main.NTextBox_Xabs.TextDouble = 0.3
                main.NTextBox_Yabs.TextDouble = -0.2
                ' Button_Xabs drives X only, so Y stays at 0.
                main.Button_Xabs.PerformClick()
                AssertAt(main, 0.3, 0)
                ' Button_Yabs then drives Y only, so X keeps its 0.3.
                main.Button_Yabs.PerformClick()
                AssertAt(main, 0.3, -0.2)
                main.NTextBox_Xabs.TextDouble = 5
                main.NTextBox_Yabs.TextDouble = 0.1
                ' The 5 mm target lies past the 1 mm soft limit, so X stops at 1, while Y reaches
                ' 0.1.
                main.Button_XYabs.PerformClick()
                AssertAt(main, 1, 0.1)
                main.NTextBox_Xabs.TextDouble = -1
                main.Button_XYabs.PerformClick()
                ' After 600 ms the 2 mm drive from 1 toward -1 is still under way when Stop is
                ' pressed.
                Threading.Thread.Sleep(600)
                main.Button_Stop.PerformClick()
                Dim stage = main.StageControlClass
                Assert.True(WaitFor(Function() Not stage.IsBusy))
                Dim stopped = stage.GetPositionMillimeter(1)
                ' The stop landed strictly between the two limits.
                Assert.InRange(stopped, -0.9, 0.9)
                Threading.Thread.Sleep(200)
                AssertAt(main, stopped, 0.1)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("shot")>
    <InlineData("fc")>
    Public Sub AControllerThatDoesNotAnswerShowsTheClassMessage(family As String)
        ' No Using block here, because sim is disposed on purpose before the click.
        Dim sim As New Controller(family)
        Dim main = Open(sim, family)
        ' Once sim is disposed, the window's commands get no answer.
        sim.Dispose()
        Dim ui As New Dialogs()
        ui.Run(Sub() main.Button_EOrigin.PerformClick())
        ' The message is read before CloseMain.
        Dim message = main.StageControlClass.LastErrorMessage
        CloseMain(main)
        Assert.False(String.IsNullOrEmpty(message))
        ' The message box showed exactly the class's LastErrorMessage.
        Assert.Contains(message, ui.Messages)
    End Sub

    <Theory>
    <InlineData(12.34567, 12.34565)>
    <InlineData(12.34562, 12.3456)>
    <InlineData(-0.30004, -0.3)>
    <InlineData(0.3, 0.3)>
    Public Sub TrimmingSnapsTheLastDecimalToAFiveStep(value As Double, trimmed As Double)
        ' The value is passed in an array, and the trimmed result is read back from args(0).
        Dim args As Object() = {value}
        Harness.Invoke(New frmMain(), "TrimMinmumValue", args)
        ' The last decimal snaps to a 0.05 step: 12.34567 becomes 12.34565, 12.34562 becomes
        ' 12.3456, and -0.30004 becomes -0.3.
        Assert.Equal(trimmed, CDbl(args(0)), 6)
    End Sub

    <Theory>
    <InlineData("shot")>
    <InlineData("fc")>
    Public Sub TargetsAreClampedAtTheStrokeLimitsShiftedByTheOrigin(family As String)
        ' The port is never opened; it exists only to construct the stage class.
        Dim port As New IO.Ports.SerialPort()
        ' Typed As Object, the stage's calls are late-bound, so one set of calls serves both
        ' classes.
        Dim stage As Object = If(family = "shot", New clsStageControlSHOT(port), CType(New clsStageControlTECH(port), clsStageControlBase))
        stage.SetStrokeLimitMaxPulse(1, 1000)
        stage.SetStrokeLimitMinPulse(1, -500)
        stage.SetOffsetMoriginPulse(1, 200)
        ' The limits shift down by the 200-pulse offset: 900 is clamped to 1000 - 200 = 800.
        Assert.Equal(800, stage.TrimStrokeLimitPulse(1, 900))
        ' -800 is clamped to -500 - 200 = -700, while 100, inside both limits, is returned
        ' unchanged.
        Assert.Equal(-700, stage.TrimStrokeLimitPulse(1, -800))
        Assert.Equal(100, stage.TrimStrokeLimitPulse(1, 100))
    End Sub
End Class
