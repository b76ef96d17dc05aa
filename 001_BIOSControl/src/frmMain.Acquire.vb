' Handles the main form's controls for preset and acquisition settings, the coordinate list grid,
' and two background workers. BW_StageStatus polls the stage about every 10 ms and repaints the
' position and limit labels on the UI thread. BW_Acquire calls AcquireProc repeatedly, and
' AcquireProc visits the rows of the grid through mMark.Pos. Each worker cancels itself when a
' flag in mStage or mAcquire is set, and its completion handler reads the same flags to choose the
' message. mMark.Pos has to follow the grid's row order, so sorting the grid rebuilds it.
Imports System.Runtime.InteropServices
Imports System.IO.Ports

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "プリセット"
    Private Sub Button_Preset_Click(sender As System.Object, e As System.EventArgs) Handles Button_Preset.Click
        Using dia As New frmPresetConfig
            dia.mStageParameters = Me.mStage
            ' The current row count is written into the preset before the dialog receives it, so
            ' the dialog sees how many positions the list holds.
            Me.mPreset.set_pos_count = Me.DGV.Rows.Count()
            dia.mPresetParameters = Me.mPreset
            dia.mMarkParameters = Me.mMark
            dia.StageControlClass = Me.Stage
            ' The edited preset and mark values are taken back only on OK. The grid and list are
            ' then emptied and refilled from set_pos_count, so the rows are rebuilt from the
            ' preset rather than kept.
            If dia.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.mPreset = dia.mPresetParameters
                Me.mMark = dia.mMarkParameters
                Me.ClearAllDataGridViewData()               '表全データの削除
                Me.DeleteListData()                                '編集リストの削除
                Me.DispPresetListData(Me.mPreset.set_pos_count) 'プリセットデータの表示
            End If
        End Using
    End Sub
#End Region

#Region "画像取得設定"
    Private Sub Button_AcquireConfig_Click(sender As System.Object, e As System.EventArgs) Handles Button_AcquireConfig.Click
        ' While an acquisition run is in progress the settings cannot be changed, and the click is
        ' ignored.
        If Me.BW_Acquire.IsBusy = True Then
            Exit Sub
        End If
        Using dia As New frmAcquireConfig
            dia.StartPosition = FormStartPosition.Manual
            ' The dialog is placed at a fixed offset from the main form's top-left corner.
            dia.Location = New Point(Me.Left + 35, Me.Top + 412)
            dia.mAcquireParameters = Me.mAcquire
            If dia.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.mAcquire = dia.mAcquireParameters
            Else
                Exit Sub
            End If
        End Using
    End Sub
#End Region

#Region "観察実行"
    ''' <summary>
    ''' Acquire実行関数
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button_Acquire_Click(sender As System.Object, e As System.EventArgs) Handles Button_Acquire.Click
        ' The same button starts a run when the worker is idle and requests a stop when it is
        ' busy.
        If Me.BW_Acquire.IsBusy = False Then
            If Me.DGV.Rows.Count < 1 Then
                Dim msg As String = ""
                msg += "座標リストが未登録です。" & vbNewLine
                MsgBox(msg, vbExclamation, "注意")
                Exit Sub
            End If
            Me.InitializeAcquireParameters()
            ' The last index AcquireProc visits is the last grid row; for example, 5 rows give
            ' final_index 4.
            Me.mAcquire.final_index = Me.DGV.Rows.Count() - 1
            ' The worker starts only once the run's parameters are set.
            If Me.BW_Acquire.IsBusy = False Then
                BW_Acquire.RunWorkerAsync()  '観察開始
            End If
            Me.DispAcquireButtonTextChange()
            Me.SetEnabled()
        Else
            ' Stopping is only requested here. BW_Acquire_DoWork sees the flag on its next pass
            ' and cancels itself, and the completion handler then shows the stop message.
            Me.mAcquire.userstop_flag = True
        End If
    End Sub
#End Region
#Region "編集リスト"
    ''' <summary>
    ''' 編集リストのキーイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DGV_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyData
            Case Keys.Delete
                Call DeleteListData()                '選択行の削除
            Case Keys.Escape
                Me.DGV.ClearSelection()
        End Select
    End Sub
    ''' <summary>
    ''' ソートが実行された
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DGV_Sorted(sender As Object, e As System.EventArgs) Handles DGV.Sorted
        ' After a sort, mMark.Pos is rebuilt in the new row order so that index i in Pos matches
        ' row i, which AcquireProc reads through current_index.
        Call InitializeMarkPositionArray() 'マーク座標格納配列の初期化処理

        Dim cnt As Integer = Me.DGV.RowCount() : Dim i As Integer
        For i = 0 To cnt - 1
            ' Each ColumnKinds value is used directly as the column index into the grid.
            For Each c As ColumnKinds In [Enum].GetValues(GetType(ColumnKinds))
                Select Case c
                    Case ColumnKinds.Number
                        Me.mMark.Pos(i).number = CInt(Me.DGV.Item(c, i).Value)
                    Case ColumnKinds.X
                        ' Val yields 0 for text that does not start with a number, so such a cell
                        ' becomes coordinate 0.
                        Me.mMark.Pos(i).X = Val(Me.DGV.Item(c, i).Value)
                    Case ColumnKinds.Y
                        Me.mMark.Pos(i).Y = Val(Me.DGV.Item(c, i).Value)
                    Case ColumnKinds.Comments
                        Call SetCommentArray(i)
                End Select
            Next
        Next
    End Sub
#End Region
#Region "ステージステータス"
    ''' <summary>
    ''' ステージステータスバックグランドワーカー
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BW_StageStatus_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BW_StageStatus.DoWork
        ' Successful reads are passed to the UI thread through ReportProgress. A failed read
        ' counts as an error only while the port is still open, so closing the port does not raise
        ' an error stop.
        While BW_StageStatus.CancellationPending = False
            System.Threading.Thread.Sleep(10)
            If Me.Stage.UpdateStatus() = True Then
                BW_StageStatus.ReportProgress(0)
            ElseIf Me.Stage.IsOpen = True Then
                Me.mStage.status_errorstop_flag = True
            End If
            ' The flag stays set after cancelling so that the completion handler can report it.
            If Me.mStage.status_errorstop_flag = True Then BW_StageStatus.CancelAsync()
        End While
    End Sub
    ''' <summary>
    ''' ステータスの値を更新
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BW_StageStatus_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BW_StageStatus.ProgressChanged
        Me.Label_PositionX.Text = Format(Stage.GetPositionMillimeter(Axis.X), mStage.current_position_format_type)
        Me.Label_PositionY.Text = Format(Stage.GetPositionMillimeter(Axis.Y), mStage.current_position_format_type)
        ' x軸の状態
        Select Case Stage.GetLimitSignal(Axis.X)
            ' A limit signal value other than 0, 1 or 2 leaves the label colour unchanged.
            Case 0
                Me.Label_LimitX.BackColor = Color.ForestGreen
            Case 1
                Me.Label_LimitX.BackColor = Color.Gold
            Case 2
                Me.Label_LimitX.BackColor = Color.Crimson
        End Select

        ' Y軸の状態
        Select Case Stage.GetLimitSignal(Axis.Y)
            Case 0
                Me.Label_LimitY.BackColor = Color.ForestGreen
            Case 1
                Me.Label_LimitY.BackColor = Color.Gold
            Case 2
                Me.Label_LimitY.BackColor = Color.Crimson
        End Select
    End Sub
    ''' <summary>
    ''' ステータスの値を更新した後
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BW_StageStatus_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BW_StageStatus.RunWorkerCompleted
        ' A message is shown only when polling stopped on a failed read, not when it was cancelled
        ' by a disconnect. The flag is cleared once the message has been shown, so neither a later
        ' start of polling nor a copy of mStage taken afterwards (the device dialog's) carries it.
        If Me.mStage.status_errorstop_flag = True Then
            CreateErrorMessage(Me.Stage.LastErrorMessage)
            Me.mStage.status_errorstop_flag = False
        End If
    End Sub
#End Region
#Region "観察"
    ''' <summary>
    ''' 観察ワーカー
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BW_Acquire_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles BW_Acquire.DoWork
        ' One AcquireProc step runs on each pass. The state, completion flag and error text are
        ' passed ByRef, so the step writes them straight back into mAcquire.
        While BW_Acquire.CancellationPending = False
            System.Threading.Thread.Sleep(10)
            If Me.AcquireProc(Me.mAcquire.state, Me.mAcquire.complete_flag, Me.mAcquire.error_message) = True Then
                BW_Acquire.ReportProgress(0)
            ElseIf Me.Stage.IsOpen = True Then
                ' A failed step stops the run only while the port is open.
                Me.mAcquire.errorstop_flag = True
            End If
            ' Any of the three flags ends the loop at its next check.
            If Me.mAcquire.errorstop_flag = True Or Me.mAcquire.userstop_flag = True Or Me.mAcquire.complete_flag = True Then
                BW_Acquire.CancelAsync()
            End If
        End While
    End Sub
    ''' <summary>
    ''' 観察中の表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BW_Acquire_ProgressChanged(sender As System.Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BW_Acquire.ProgressChanged
        ' This reads the state AcquireProc has already advanced to. The current row stays
        ' highlighted while the stage moves to it and waits there, and the selection is cleared at
        ' the step between rows.
        Select Case Me.mAcquire.state
            Case AcquireState.GoToTarget, AcquireState.MonitorPositioning
                Me.DGV.Rows(Me.mAcquire.current_index).Selected = True
                Me.DGV.CurrentCell = Me.DGV(0, Me.mAcquire.current_index)
            Case AcquireState.JudgeCompleteCondition
                Me.DGV.ClearSelection()
        End Select
    End Sub
    ''' <summary>
    ''' 観察の終了処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BW_Acquire_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BW_Acquire.RunWorkerCompleted
        ' The flags are checked in this order, so an error takes precedence over a user stop, and
        ' a user stop over normal completion.
        If Me.mAcquire.errorstop_flag = True Then
            Me.EndAcquire()
            CreateErrorMessage(Me.mAcquire.error_message)
        ElseIf Me.mAcquire.userstop_flag = True Then
            Me.EndAcquire()
            Dim msg As String = ""
            msg += "途中停止しました。"
            MsgBox(msg, vbInformation, "情報")
        ElseIf Me.mAcquire.complete_flag = True Then
            Me.EndAcquire()
            Dim msg As String = ""
            msg += "動作が終了しました。"
            MsgBox(msg, vbInformation, "情報")
        End If
    End Sub
#End Region

End Class
