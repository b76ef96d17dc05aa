' Connects and configures the XY stage controller over a serial port, and runs the point-to-point
' acquisition sequence. ConnectStage applies formats, split number and speed to a stage object
' that is already set up. CheckAutoConnectProcess builds the stage object from the saved model,
' copies the saved serial settings into it, connects, and then applies the fuller setup in
' AutoInitializeStageController. Both routes end by starting the status worker. The GetAutoStage
' functions turn saved setting text into serial-port values, and AcquireProc is a state machine
' that the acquisition worker steps.
Imports System.IO.Ports
Partial Public Class frmMain

#Region "ステージ"
    ''' <summary>
    ''' xyステージの接続制御
    ''' </summary>
    ''' <param name="connect"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConnectStage(ByVal connect As Boolean) As Boolean
        If connect = True Then
            ' シリアルポートを開き，コントローラから情報を得る
            If Me.Stage.ConnectDevice() = False Then
                Return False
            End If
            ' 位置フォーマット
            SetCurrentPositionFormat()
            SetDriveValueFormat()
            ' コントローラが forciaFC-8mc,SC-8mcならば，分割数のセット
            ' The model is taken from the stage class, since the device dialog may have just
            ' created one for a model that mStage does not hold yet.
            Select Case Me.Stage.ControllerModel
                ' Only the default controller model gets a split number; other models skip this
                ' step.
                Case STAGE_CONTROLLER_MODEL_DEFAULT
                    If SetSplitNum() = False Then
                        Return False
                    End If
            End Select

            ' Any failing step returns False at once, and the status worker is not started.
            If SetSpeed(mStage.speed_XY) = False Then
                Return False
            End If


            If Me.BW_StageStatus.IsBusy = False Then
                Me.BW_StageStatus.RunWorkerAsync()  'XYステージのステータス表示
            End If
        Else
            ' The worker is only asked to cancel and may still be looping when the port closes. A
            ' failed read on a closed port does not set the error flag, so no error message
            ' follows a disconnect.
            If Me.BW_StageStatus.IsBusy = True Then Me.BW_StageStatus.CancelAsync()
            Me.Stage.Close()
            ' The limit labels are greyed out because status is no longer read.
            Me.Label_LimitX.BackColor = Color.LightGray
            Me.Label_LimitY.BackColor = Color.LightGray
        End If
        Return True
    End Function
    ''' <summary>
    ''' stage DLLクラスの生成
    ''' </summary>
    ''' <param name="shot"></param>
    ''' <remarks></remarks>
    Private Sub CreateStageClass(ByVal shot As Boolean)
        ' True selects the SHOT controller class and False the TECH one. Both receive the same
        ' serial port component.
        If shot = True Then
            Me.Stage = New clsStageControlSHOT(SP_Stage)
        Else
            Me.Stage = New clsStageControlTECH(SP_Stage)
        End If
    End Sub

    Private Sub SetStagePulseConversionValue()
        Dim i As Integer
        ' Axes are numbered from 1 here. The default resolution gives a factor of 100, and "0.05"
        ' or "0.01" give 10. Any other resolution text leaves the factor unchanged.
        For i = 1 To Me.Stage.AxisNum
            Select Case Me.mStage.resolution
                Case STAGE_RESOLUTION_DEFAULT
                    Me.Stage.SetPulseToNanometer(i, 100)
                Case "0.05", "0.01"
                    Me.Stage.SetPulseToNanometer(i, 10)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' 分割数のセット
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSplitNum() As Boolean
        Dim i As Integer
        Dim ret As Boolean
        ' Every axis gets split number 20. The first axis that fails ends the loop, and later axes
        ' are not set.
        For i = 1 To Me.Stage.AxisNum
            ret = Me.Stage.SetResolution(i, 20)
            If ret = False Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' 速度の設定
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSpeed(ByVal value As Integer) As Boolean
        ' The arrays are zero-based, so axis i goes into slot i - 1. Every axis receives the same
        ' speed and the same mStage.act value.
        Dim speed(Me.Stage.AxisNum - 1) As Double
        Dim act(Me.Stage.AxisNum - 1) As Integer
        Dim i As Integer

        For i = 1 To Me.Stage.AxisNum
            speed(i - 1) = value
            act(i - 1) = Me.mStage.act
        Next
        Dim ret As Boolean
        ret = Me.Stage.SetSpeedAllMicrometer(speed, act)
        If ret = False Then Return False

        Return True
    End Function
    ''' <summary>
    ''' 自動接続処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckAutoConnectProcess() As Boolean
        ' With auto connect off, nothing is done and True is returned.
        If mStage.auto_connect_flag = True Then
            '自動接続処理
            Dim shot As Boolean
            Dim ret As Boolean
            '機種別にステージインスタンスの生成
            shot = True
            ' The model text picks the controller class. A model not listed here leaves Me.Stage
            ' as it was before this call.
            Select Case mStage.controller_model
                Case STAGE_CONTROLLER_MODEL_DEFAULT
                    CreateStageClass(shot)
                Case "FC-101G / SC-101G", "FC-401G", "FC-501G"
                    CreateStageClass(Not shot)
            End Select
            '接続情報のセット
            SetAutoSerialParameters()
            ' A failed connect returns False without a message, while a failed initialisation
            ' shows the stage's last error first.
            ret = Me.Stage.ConnectDevice() ' シリアルポートを開き，コントローラから情報を得る
            If ret = False Then Return False
            ret = AutoInitializeStageController()
            If ret = False Then
                CreateErrorMessage(Me.Stage.LastErrorMessage)
                Return False
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' ステージコントローラの初期化
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AutoInitializeStageController() As Boolean
        ' Unlike ConnectStage, this path also sets pulse conversion, acceleration time and stroke
        ' limits. It also takes the model from mStage rather than from the stage object.
        SetStagePulseConversionValue() 'ステージからパルスへの変換
        SetCurrentPositionFormat() 'ステージの絶対位置
        SetDriveValueFormat() '相対移動量のフォーマット

        Dim ret As Boolean

        ' コントローラが forciaFC-8mc,SC-8mcならば，分割数のセット
        Select Case mStage.controller_model
            Case STAGE_CONTROLLER_MODEL_DEFAULT
                ret = SetSplitNum()
                If ret = False Then Return False
        End Select

        Dim i As Integer
        ' mStage.act is applied to each axis as acceleration time and is also passed along with
        ' the speed in SetSpeed.
        For i = 1 To Me.Stage.AxisNum
            Me.Stage.SetAccelTime(i, mStage.act)
        Next

        ret = SetSpeed(mStage.speed_XY)
        If ret = False Then Return False

        ' The stroke limits are set only if every earlier step succeeded.
        Me.Stage.SetStrokeLimitMaxMillimeter(Axis.X, Me.mStage.stroke_limit_Xmax)
        Me.Stage.SetStrokeLimitMinMillimeter(Axis.X, Me.mStage.stroke_limit_Xmin)
        Me.Stage.SetStrokeLimitMaxMillimeter(Axis.Y, Me.mStage.stroke_limit_Ymax)
        Me.Stage.SetStrokeLimitMinMillimeter(Axis.Y, Me.mStage.stroke_limit_Ymin)

        If Me.BW_StageStatus.IsBusy = False Then Me.BW_StageStatus.RunWorkerAsync()
        Return True
    End Function
    Private Sub SetAutoSerialParameters()
        '接続情報のセット
        If Me.Stage.IsOpen = False Then
            Me.Stage.PortName = mStage.com.port_name
            Me.Stage.BaudRate = CInt(mStage.com.baud_rate)
            Me.Stage.WriteTimeOut = mStage.com.write_timeout
            Me.Stage.ReadTimeOut = mStage.com.read_timeout
            Me.Stage.DataBits = CInt(mStage.com.data_bit)
            Me.Stage.Parity = GetAutoStageParity(mStage.com.parity)
            Me.Stage.StopBits = GetAutoStageStopBits(mStage.com.stop_bit)
            Me.Stage.HandShake = GetAutoStageHandShake(mStage.com.handshake)
            Me.Stage.Delimiter = GetAutoStageDelimiter(mStage.com.delimiter)
        End If
    End Sub
    ''' <summary>
    ''' パリティを返す
    ''' </summary>
    ''' <param name="parity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAutoStageParity(ByVal parity As String) As System.IO.Ports.Parity
        ' The default constant and any unrecognised text both give Parity.None.
        Select Case parity
            Case STAGE_PARITY_DEFAULT
                Return IO.Ports.Parity.None
            Case "Odd"
                Return IO.Ports.Parity.Odd
            Case "Even"
                Return IO.Ports.Parity.Even
            Case "Mark"
                Return IO.Ports.Parity.Mark
            Case "Space"
                Return IO.Ports.Parity.Space
            Case Else
                Return IO.Ports.Parity.None
        End Select
    End Function
    ''' <summary>
    ''' ストップビットを返す
    ''' </summary>
    ''' <param name="stopbits"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAutoStageStopBits(ByVal stopbits As String) As System.IO.Ports.StopBits
        ' Accepts "1", "2" and "1.5" as written in the INI file; other text reads as One, as in
        ' StopBitComboBox.
        Select Case stopbits
            Case "None"
                Return IO.Ports.StopBits.None
            Case "1"
                Return IO.Ports.StopBits.One
            Case "2"
                Return IO.Ports.StopBits.Two
            Case "1.5"
                Return IO.Ports.StopBits.OnePointFive
            Case Else
                Return IO.Ports.StopBits.One
        End Select
    End Function
    ''' <summary>
    ''' ハンドシェークを返す
    ''' </summary>
    ''' <param name="handshake"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAutoStageHandShake(ByVal handshake As String) As System.IO.Ports.Handshake
        ' The default constant and unknown text both give RequestToSend, and "Software" is the
        ' name that selects XOnXOff.
        Select Case handshake
            Case STAGE_HANDSHAKING_DEFAULT
                Return IO.Ports.Handshake.RequestToSend
            Case "None"
                Return IO.Ports.Handshake.None
            Case "Software"
                Return IO.Ports.Handshake.XOnXOff
            Case Else
                Return IO.Ports.Handshake.RequestToSend
        End Select
    End Function
    ''' <summary>
    ''' デリミタを返す
    ''' </summary>
    ''' <param name="delimiter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAutoStageDelimiter(ByVal delimiter As String) As String
        ' The line ending itself is returned; the default constant and unknown text both give CR
        ' LF.
        Select Case delimiter
            Case STAGE_DELIMITER_DEFAULT
                Return vbCrLf
            Case "CR"
                Return vbCr
            Case "LF"
                Return vbLf
            Case Else
                Return vbCrLf
        End Select
    End Function
#End Region
#Region "オートメーション"
    ''' <summary>
    ''' Auto状態時の自動実行
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AcquireProc(ByRef state As AcquireState, ByRef endflag As Boolean, ByRef errmsg As String) As Boolean
        ' Each call performs one step and returns. Because the worker calls it repeatedly, the
        ' sequence GoToTarget, MonitorPositioning, MonitorInterval, JudgeCompleteCondition spreads
        ' over many calls. False is returned only when a stage command fails, and errmsg is set in
        ' that case.
        Select Case state
            Case AcquireState.GoToTarget
                'ターゲット位置へ移動
                Dim ret As Boolean

                ' The target comes from mMark.Pos at current_index, which follows grid row order.
                ' X and Y go into slots Axis.X - 1 and Axis.Y - 1 of a zero-based array.
                Dim target(Me.Stage.AxisNum - 1) As Double
                target(Axis.X - 1) = Me.mMark.Pos(mAcquire.current_index).X
                target(Axis.Y - 1) = Me.mMark.Pos(mAcquire.current_index).Y
                ret = Me.Stage.AbsoluteDriveAllMillimeter(target)
                If ret = False Then
                    errmsg = Me.Stage.LastErrorMessage
                    Return False
                End If
                ' The status is refreshed after the move command, before MonitorPositioning reads
                ' IsBusy.
                ret = Me.Stage.UpdateStatus()
                If ret = False Then
                    errmsg = Me.Stage.LastErrorMessage
                    Return False
                End If
                state = AcquireState.MonitorPositioning
            Case AcquireState.MonitorPositioning
                'ウェルの座標へ到達したか
                If Me.Stage.IsBusy = False Then
                    ' The interval is timed from the moment the stage stops moving, not from when
                    ' the move command was sent.
                    sw_interval.Reset()
                    sw_interval.Start()    'ストップウォッチのスタート
                    state = AcquireState.MonitorInterval
                End If
            Case AcquireState.MonitorInterval
                'ストップウォッチで設定した間隔に到達したか
                If sw_interval.ElapsedMilliseconds >= mAcquire.interval Then
                    sw_interval.Stop() 'ストップウォッチのストップ
                    state = AcquireState.JudgeCompleteCondition
                End If
            Case AcquireState.JudgeCompleteCondition
                '終了条件を満たしているかチェック
                mAcquire.current_index += 1
                If mAcquire.current_index > mAcquire.final_index Then
                    '1ループ終了
                    If mAcquire.infinite_flag = True Then
                        '無限に繰り返す場合
                        mAcquire.current_index = 0
                        ' In infinite mode endflag is never set, so the run ends only by a user
                        ' stop or an error.
                        state = AcquireState.GoToTarget
                    Else
                        ' 1ループの処理が終了したらcounterをカウントアップ
                        mAcquire.current_run_counter += 1
                        ' The counter is compared with run_count after it is incremented. With
                        ' run_count 2, a counter going from 2 to 3 sets endflag, while one going
                        ' from 1 to 2 starts another pass. Once endflag is set, the state stays at
                        ' JudgeCompleteCondition and the worker stops at its next check.
                        If mAcquire.current_run_counter > mAcquire.run_count Then
                            endflag = True ' 指定した周回数分のループを終えた場合
                        Else
                            'ループで繰り返す場合
                            mAcquire.current_index = 0
                            state = AcquireState.GoToTarget
                        End If
                    End If
                Else
                    ' 次のウェルへ
                    state = AcquireState.GoToTarget
                End If
        End Select
        Return True
    End Function
#End Region
End Class
