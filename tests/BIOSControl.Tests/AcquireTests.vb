''' <summary>Jobs 24 and 25: acquisition conditions and the timed run over the list.</summary>
Public Class AcquireTests

    ''' <summary>
    ''' Each x, y pair in xy is driven to and marked, giving one list row per pair in the order
    ''' given. With no pairs, the list stays empty.
    ''' </summary>
    Private Shared Function Open(sim As Controller, ParamArray xy() As Double) As frmMain
        Dim main = OpenConnected(sim, sim.Family, "SpeedXY=5000", "Resolution=0.1")
        MarkAt(main, xy)
        Return main
    End Function

    ''' <summary>
    ''' The acquisition dialog opens through its button. The Dialogs timer finds the modal
    ''' frmAcquireConfig and fills it, and Set commits the three values that later show up in
    ''' mAcquire.
    ''' </summary>
    Private Shared Sub SetConditions(main As frmMain, interval As Integer, runs As Integer, infinite As Boolean)
        Dim ui As New Dialogs(
            Sub(f)
                Dim d = CType(f, frmAcquireConfig)
                d.NTextBox_Interval.TextInt = interval
                d.NTextBox_RunCount.TextInt = runs
                d.CheckBox_Infinite.Checked = infinite
                d.Button_Set.PerformClick()
            End Sub)
        ui.Run(Sub() main.Button_AcquireConfig.PerformClick())
    End Sub

    ''' <summary>
    ''' Reads the form's private mAcquire through reflection on every call, so each assertion sees
    ''' the values as they are at that moment.
    ''' </summary>
    Private Shared Function Acquire(main As frmMain) As frmMain.ACQUIRE_PARAMETERS
        Return Field(Of frmMain.ACQUIRE_PARAMETERS)(main, "mAcquire")
    End Function

    <Fact>
    Public Sub ConditionsReachTheNextRunAndCancelLeavesThem()
        Using sim As New Controller("shot")
            Dim main = Open(sim)
            Try
                ' Endless is switched on here, which the next dialog shows by disabling its run
                ' count box.
                SetConditions(main, 250, 3, True)
                Assert.Equal({250, 3}, {Acquire(main).interval, Acquire(main).run_count})
                Assert.True(Acquire(main).infinite_flag)
                Dim ui As New Dialogs(
                    Sub(f)
                        Dim d = CType(f, frmAcquireConfig)
                        Assert.False(d.NTextBox_RunCount.Enabled)
                        d.NTextBox_Interval.TextInt = 900
                        d.CheckBox_Infinite.Checked = False
                        ' Cancel after changing the interval to 900 and clearing endless must
                        ' leave 250 and the endless flag as they were.
                        d.Button_Cancel.PerformClick()
                    End Sub)
                ui.Run(Sub() main.Button_AcquireConfig.PerformClick())
                Assert.Equal(250, Acquire(main).interval)
                Assert.True(Acquire(main).infinite_flag)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("shot")>
    <InlineData("fc")>
    Public Sub StartVisitsEveryRowInOrderForTheRunCount(family As String)
        Using sim As New Controller(family)
            ' Three rows are marked: (0.1, 0.1), (0.3, -0.1) and (-0.2, 0.2).
            Dim main = Open(sim, 0.1, 0.1, 0.3, -0.1, -0.2, 0.2)
            Try
                SetConditions(main, 150, 2, False)
                Dim visits As New List(Of String)
                ' Row indices are logged only while BW_Acquire is busy, so cell changes outside
                ' the run do not count.
                AddHandler main.DGV.CurrentCellChanged,
                    Sub()
                        If main.DGV.CurrentCell IsNot Nothing AndAlso main.BW_Acquire.IsBusy Then visits.Add($"{main.DGV.CurrentCell.RowIndex}")
                    End Sub
                Dim ui As New Dialogs()
                Dim sw = Stopwatch.StartNew()
                ' The wait runs inside ui.Run and pumps the UI thread, so the timer keeps
                ' answering and the end-of-run message box gets OK. Messages fills only at that
                ' point.
                ui.Run(Sub()
                           main.Button_Acquire.PerformClick()
                           Assert.Equal("STOP", main.Button_Acquire.Text)
                           Assert.True(WaitFor(Function() ui.Messages.Count > 0, 20000))
                       End Sub)
                ' Two runs over three rows make six visits at 150 ms each, so the run takes at
                ' least 900 ms.
                Assert.True(sw.ElapsedMilliseconds >= 6 * 150)
                Assert.Equal({"動作が終了しました。"}, ui.Messages)
                Assert.Equal({"0", "1", "2", "0", "1", "2"}, visits)
                Assert.Equal("START", main.Button_Acquire.Text)
                ' The last row visited is row 2, so X rests at -0.2.
                Assert.Equal("-0.2000", main.Label_PositionX.Text)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub StopEndsAnEndlessRunAndAnEmptyListIsRefused()
        Using sim As New Controller("shot")
            Dim main = Open(sim)
            Try
                Dim ui As New Dialogs()
                ' Open added no rows, so Start is refused with one message box and no run.
                ui.Run(Sub() main.Button_Acquire.PerformClick())
                Assert.Equal({"座標リストが未登録です。" & vbCrLf}, ui.Messages)
                MarkAt(main, 0, 0, 0.2, 0)
                ' The run count is one but endless is on, so the run must go past row 1 and back
                ' to row 0.
                SetConditions(main, 50, 1, True)
                ui = New Dialogs()
                ui.Run(Sub()
                           main.Button_Acquire.PerformClick()
                           ' Index 1 in run 1 and then index 0 again shows that the run wrapped
                           ' round instead of ending. The second click on the button, now reading
                           ' STOP, ends the run.
                           Assert.True(WaitFor(Function() Acquire(main).current_run_counter = 1 AndAlso Acquire(main).current_index = 1))
                           Assert.True(WaitFor(Function() Acquire(main).current_index = 0))
                           main.Button_Acquire.PerformClick()
                           Assert.True(WaitFor(Function() ui.Messages.Count > 0))
                       End Sub)
                Assert.Equal({"途中停止しました。"}, ui.Messages)
                Assert.False(main.BW_Acquire.IsBusy)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AcquireProcStepsThroughItsStatesAndCountsRuns()
        Using sim As New Controller("shot")
            Dim main = Open(sim, 0.1, 0, 0.2, 0)
            Try
                Dim a = Acquire(main)
                a.final_index = 1
                a.run_count = 2
                a.interval = 0
                ' Writes the changed parameters back into mAcquire so that AcquireProc works on
                ' two rows, two runs and no wait.
                main.GetType().GetField("mAcquire", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(main, a)
                ' The arguments are the state, the done flag and the message. MethodInfo.Invoke
                ' copies ByRef results back into this array, so args carries the next state and
                ' the flag from call to call.
                Dim args As Object() = {frmMain.AcquireState.GoToTarget, False, ""}
                Dim seen As New List(Of String)
                Do Until CBool(args(1))
                    Assert.True(CBool(Harness.Invoke(main, "AcquireProc", args)))
                    ' Each entry is the state number, the index and the run counter. Repeats are
                    ' dropped because a state can hold over several calls while the stage moves.
                    Dim now = $"{CInt(args(0))}{Acquire(main).current_index}{Acquire(main).current_run_counter}"
                    If seen.Count = 0 OrElse seen.Last() <> now Then seen.Add(now)
                    ' Pumps the UI for about 10 ms between steps.
                    WaitFor(Function() False, 10)
                Loop
                ' The states cycle 2, 3, 4, 1 for each row. After the 4 step of row 0 the index
                ' goes to 1 (111). After row 1, the final index, it returns to 0 and the counter
                ' goes to 2 (102). After run 2's row 1 the counter reaches 3, above run_count 2,
                ' and the done flag ends the loop on 423.
                Assert.Equal({"201", "301", "401", "111", "211", "311", "411", "102", "202", "302", "402", "112", "212", "312", "412", "423"}, seen)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub
End Class
