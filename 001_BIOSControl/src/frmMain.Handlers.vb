' Handles the main window's events for an XY stage controller: startup and shutdown, menu
' commands, origin and zero commands, speed setting, step, jog and absolute moves, and a list of
' marked positions that can be reordered, visited, saved and loaded. Stage commands go through the
' shared Stage object, and a failed call is reported by passing Stage.LastErrorMessage to
' CreateErrorMessage. Most drive and list handlers return at once when Stage.IsBusy or
' BW_Acquire.IsBusy is true, so no new command starts during a move or an acquisition run. The
' eight arrow buttons are shared by three handlers whose roles depend on ComboBox_DriveMode: in
' STEP mode only Click moves the stage, and in JOG mode MouseDown starts a move and MouseUp stops
' it. Marked positions live in two parallel stores, the DGV rows and mMark.Pos, kept at the same
' index.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "メンバー変数"
    Private sw_interval As New Stopwatch()

    ''' <summary>
    ''' The two drive mode names; the arrow-button handlers compare ComboBox_DriveMode.SelectedItem
    ''' against these same literal strings, so a renamed item here must be renamed there too.
    ''' </summary>
    Dim aryStageDriveMode As String() = New String() {"JOG", _
                                                      "STEP"}
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Gives other forms the live stage controller object that this form drives.
    ''' </summary>
    Public ReadOnly Property StageControlClass() As clsStageControlBase
        Get
            Return Stage
        End Get
    End Property

    ''' <summary>
    ''' Gives other forms the current stage parameter set held in mStage.
    ''' </summary>
    Public ReadOnly Property StageParameters() As STAGE_PARAMETERS
        Get
            Return mStage
        End Get
    End Property
#End Region

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist; the defaults below are then in
    ''' place before frmMain_Load reads the ini file and displays parameters.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        InitializeStageParameters()

        ' Acquisition state starts from its defaults: stopped counters, cleared error, user-stop
        ' and complete flags, and default index range and message.
        mAcquire.state = ACQUIRE_STATE_DEFAULT
        mAcquire.interval = ACQUIRE_INTERVAL_DEFAULT
        mAcquire.run_count = ACQUIRE_RUN_COUNT_DEFAULT
        mAcquire.infinite_flag = ACQUIRE_INFINITE_FLAG_DEFAULT
        mAcquire.current_run_counter = ACQUIRE_RUN_CURRENT_COUNTER_DEFAULT
        mAcquire.errorstop_flag = ACQUIRE_ERROR_FLAG_DEFAULT
        mAcquire.userstop_flag = ACQUIRE_USERSTOP_FLAG_DEFAULT
        mAcquire.complete_flag = ACQUIRE_COMPLETE_FLAG_DEFAULT

        mAcquire.current_index = ACQUIRE_CURRENT_INDEX_DEFAULT
        mAcquire.final_index = ACQUIRE_FINAL_INDEX_DEFAULT

        mAcquire.error_message = ACQUIRE_ERROR_MESSAGE_DEFAULT

        ' Preset well-plate type and position count start from their defaults as well.
        mPreset.wellprate_type = PRESET_WELLPRATE_TYPE_DEFAULT
        mPreset.set_pos_count = PRESET_SET_POSITION_COUNT

    End Sub

#Region "ステージパラメータ初期化"
    '
    ' 概要：ステージパラメータ　初期化処理
    '
    '
    ' 引数：
    '       なし
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Public Sub InitializeStageParameters()

        ' Sets every stage field to its default value; being public, it can also be called later
        ' to return mStage to its starting values.
        mStage.controller_model = STAGE_CONTROLLER_MODEL_DEFAULT

        mStage.auto_connect_flag = STAGE_ISAUTOCONNECT_FLAG_DEFAULT

        mStage.com.port_name = STAGE_COMPORT_NAME_DEFAULT
        mStage.com.baud_rate = STAGE_BAUDRATE_DEFAULT
        mStage.com.write_timeout = STAGE_WRITETIMEOUT_MSEC_DEFAULT
        mStage.com.read_timeout = STAGE_READTIMEOUT_MSEC_DEFAULT
        mStage.com.data_bit = STAGE_DATABITS_DEFAULT
        mStage.com.parity = STAGE_PARITY_DEFAULT
        mStage.com.stop_bit = STAGE_STOPBITS_DEFAULT
        mStage.com.handshake = STAGE_HANDSHAKING_DEFAULT
        mStage.com.delimiter = STAGE_DELIMITER_DEFAULT

        mStage.resolution = STAGE_RESOLUTION_DEFAULT
        mStage.act = STAGE_ACCEL_MSEC_DEFAULT

        mStage.stroke_limit_Xmax = STAGE_STROKE_LIMIT_MAX_X_DEFAULT
        mStage.stroke_limit_Xmin = STAGE_STROKE_LIMIT_MIN_X_DEFAULT
        mStage.stroke_limit_Ymax = STAGE_STROKE_LIMIT_MAX_Y_DEFAULT
        mStage.stroke_limit_Ymin = STAGE_STROKE_LIMIT_MIN_Y_DEFAULT

        mStage.current_position_format_type = STAGE_CURRENTPOS_DISPFORMAT_DEFAULT

        mStage.speed_XY = STAGE_SPEED_XY_DEFAULT

        mStage.status_errorstop_flag = STAGE_STATUS_ERRORSTOP_FLAG_DEFAULT

    End Sub
#End Region

#Region "終了"
    ''' <summary>
    ''' Runs on every way of closing the window, including the Exit menu, which only calls Me.Close.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        EndApplication()
    End Sub
#End Region

#Region "起動"
    ''' <summary>
    ''' Startup order matters: the ini path must exist before ReadIniFile, settings must be read
    ''' before the auto-connect check uses them, and DispParameter and SetEnabled come last so the
    ''' screen reflects the loaded values and connection state.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        file = New clsFile
        Dim ret As Boolean = file.SetIniFilePath()
        ' Without an ini path nothing else in this handler runs, so settings, grid setup,
        ' parameter display and control enabling are all skipped.
        If ret = False Then
            Call CreateErrorMessage("Iniファイルパスの作成に失敗しました。")
            Exit Sub
        End If

        Call ReadIniFile()

        ' A failed connection only shows a checklist message; startup continues so the user can
        ' fix the settings from the device config menu.
        ret = CheckAutoConnectProcess()
        Dim msg As String
        If ret = False Then
            msg = "通信接続できません。下記項目を確認してください。" + vbNewLine
            msg += vbNewLine
            msg += "　" + "・コントローラの電源[ON/OFF]" + vbNewLine
            msg += vbNewLine
            msg += "　" + "・通信用ケーブルの接続" + vbNewLine
            msg += vbNewLine
            msg += "　" + "・通信設定パラメータの条件"
            Call CreateErrorMessage(msg)
        End If

        ' The mark array and grid are prepared even with no connection, so the position list can
        ' still be loaded and edited.
        Call InitializeMarkPositionArray()

        Call SetDataGridViewProperty()

        'メニューの色計算
        Call SetMenuStripBackColor()

        '// about box 表示項目を アセンブリ情報から設定

        '　以下のForm起動せずに取得できる
        Dim ainfo As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        ainfo = My.Application.Info

        '　Form生成してから表示できる項目
        Me.Text = ainfo.AssemblyName + " v" + ainfo.Version.Major.ToString + "." _
                        + ainfo.Version.Minor.ToString + "." + ainfo.Version.Build.ToString

        ainfo = Nothing

        'パラメータ部の表示
        Call DispParameter()
        ' Enables or disables controls from the state set above; it is also called after the
        ' config dialog and on every drive mode change.
        Call SetEnabled()

    End Sub
#End Region

#Region "メニュー"
#Region "ステージ　終了 イベント"
    '
    ' 概要：ステージ　終了 イベント
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub FileMenu_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileMenu_Exit.Click
        Me.Close()
    End Sub
#End Region

#Region "機器情報設定 イベント"
    '
    ' 概要：機器情報設定 イベント
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub ToolMenu_DeviceConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolMenu_DeviceConfig.Click
        ' The dialog gets delegates for ConnectStage and CreateStageClass so it can connect or
        ' rebuild the stage object itself; Using disposes the dialog however it closes.
        Using configForm As frmStageConfig = New frmStageConfig(AddressOf ConnectStage,
                                                                AddressOf CreateStageClass)
            configForm.mStageParameters = mStage
            configForm.StageControlClass = Stage
            ' mStage is copied back only on OK, so cancelling leaves the main form's parameters as
            ' they were.
            If configForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                mStage = configForm.mStageParameters
                DispParameter()
            End If
        End Using
        ' Runs whatever the dialog result, since the dialog may have changed the connection
        ' through the delegates it holds.
        SetEnabled()
    End Sub
#End Region

#Region "バージョン情報 イベント"
    '
    ' 概要：バージョン情報 イベント
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub HelpMenu_About_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpMenu_About.Click
        ' Opens the default instance of the about form without blocking, so the main window stays
        ' usable.
        frmAbout.Show()
    End Sub
#End Region

#Region "ユーザーズマニュアル起動 イベント"
    '
    ' 概要：ユーザーズマニュアル起動 イベント
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub HelpMenu_UsersManual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpMenu_UsersManual.Click

        Dim filePath As String
        Dim errInfo As System.Exception
        '起動用情報の設定
        Dim reader As ProcessStartInfo = New ProcessStartInfo()
        '起動プロセスの生成
        Dim child As Process = New Process()
        '起動プロセスの設定
        Dim ArgList As ArrayList = New ArrayList

        ' The manual must sit next to the executable and be named after the assembly, as
        ' "<AssemblyName> User's Manual.pdf".
        filePath = My.Application.Info.DirectoryPath + "\" + My.Application.Info.AssemblyName + " User's Manual.pdf"

        Try
            '起動するアプリケーションファイル
            With reader
                .FileName = filePath                 ' アプリケーション名
                .CreateNoWindow = False
                .WindowStyle = ProcessWindowStyle.Normal        ' ウィンドウは通常・普通
            End With

            child.StartInfo = reader

            ' Process.Start returns False when no new process was started; on success the UI
            ' thread sleeps three seconds, which keeps the window frozen for that time.
            If child.Start Then
                ' プロセス起動完了を待つ
                Threading.Thread.Sleep(3000)
            Else
                Call CreateErrorMessage("マニュアルが開けませんでした。")
            End If

        Catch errInfo
            ' A missing file or a failed launch raises an exception, whose text is shown as the
            ' error.
            Call CreateErrorMessage(errInfo.Message)
        Finally
            ' Disposing the Process object only releases this form's handle to it; the opened
            ' viewer keeps running.
            child.Dispose()
        End Try


    End Sub
#End Region
#End Region

#Region "ステージ　駆動部"
#Region "機械原点復帰処理"
    '
    ' 概要：機械原点復帰　押下時処理
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_Morigin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_MOrigin.Click


        Dim msg As String
        Dim ret As Boolean
        Dim mbsRet As MsgBoxResult

        ' The same two guards open most handlers below: no command is sent while the stage reports
        ' busy or while the acquisition worker runs.
        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub

        msg = "機械原点復帰します。" + vbNewLine
        msg += "動作前に周辺の安全を確認してください。"

        ' Only an explicit Yes goes on; No or closing the box cancels the homing.
        mbsRet = MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "注意")
        If mbsRet <> MsgBoxResult.Yes Then Exit Sub


        ' Homes all axes; on failure the controller's last error text is shown and nothing else is
        ' changed here.
        ret = Stage.ReturnMechanicalOriginAll()
        If ret = False Then
            Call CreateErrorMessage(Stage.LastErrorMessage)
            Exit Sub
        End If

    End Sub

#End Region

#Region "現在位置を０点設定処理"
    '
    ' 概要：現在位置を０点設定 押下時処理
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_Zero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Zero.Click

        Dim msg As String
        Dim ret As Boolean
        Dim mbsRet As MsgBoxResult

        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub

        msg = "現在位置をゼロ点に設定します。" + vbNewLine
        ' Like homing, zeroing asks for confirmation first, because it changes the coordinate
        ' frame every later position refers to.
        mbsRet = MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, "注意")
        If mbsRet <> MsgBoxResult.Yes Then Exit Sub


        ret = Stage.SetLogicalOriginAll()
        If ret = False Then
            Call CreateErrorMessage(Stage.LastErrorMessage)
            Exit Sub
        End If

    End Sub
#End Region

#Region "任意位置復帰処理"
    '
    ' 概要：任意位置復帰　押下時処理
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_Eorigin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_EOrigin.Click

        Dim ret As Boolean

        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub


        ' Returns all axes to the logical origin set by the zero button, without a confirmation
        ' prompt, unlike homing and zeroing.
        ret = Stage.ReturnLogicalOriginAll()
        If ret = False Then
            Call CreateErrorMessage(Stage.LastErrorMessage)
            Exit Sub
        End If

    End Sub
#End Region
#End Region

#Region "速度"
#Region "スライドバー操作処理"
    '
    ' 概要：スライドバー操作処理
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub TrackBar_Speed_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_Speed.Scroll

        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub


        ' Dragging only mirrors the bar value into the speed box; no speed command is sent until
        ' the mouse or arrow key is released.
        NTextBox_Speed.TextInt = TrackBar_Speed.Value
    End Sub

#End Region

#Region "スライドバー操作処理"
    '
    ' 概要：スライドバー操作処理 ⇒　マウス　押した後　離した場合の処理
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub TrackBar_ChangeSpeed_MouseUp(ByVal sender As System.Object, _
                                             ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBar_Speed.MouseUp

        Dim ret As Boolean

        ' Reads the bar value on mouse release and sends it; mStage.speed_XY already holds the new
        ' value even when SetSpeed then fails.
        mStage.speed_XY = TrackBar_Speed.Value
        ret = Me.SetSpeed(mStage.speed_XY)
        If ret = False Then
            Call CreateErrorMessage(Stage.LastErrorMessage)
            Exit Sub
        End If

    End Sub

#End Region

#Region "スライドバー操作処理"
    '
    ' 概要：スライドバー操作処理 ⇒　キー　押した後　離した場合の処理
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub TrackBar_Speed_KeyUp(ByVal sender As System.Object, _
                                     ByVal e As System.Windows.Forms.KeyEventArgs) Handles TrackBar_Speed.KeyUp

        Dim ret As Boolean

        ' Only Left and Right releases send the speed; other keys that move the bar leave the
        ' controller speed unchanged until a later send.
        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Then
            mStage.speed_XY = TrackBar_Speed.Value
            ret = SetSpeed(mStage.speed_XY)
            If ret = False Then
                Call CreateErrorMessage(Stage.LastErrorMessage)
                Exit Sub
            End If
        End If

    End Sub

#End Region
#Region "速度設定処理"
    '
    ' 概要：速度設定処理
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_SetSpeed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_SetSpeed.Click

        Dim ret As Boolean

        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub

        ' The speed comes from the text box, and the bar is moved to match only after SetSpeed
        ' succeeds, so on failure the bar keeps the old value while mStage.speed_XY holds the new
        ' one.
        mStage.speed_XY = NTextBox_Speed.TextInt

        ret = SetSpeed(mStage.speed_XY)
        If ret = False Then
            Call CreateErrorMessage(Stage.LastErrorMessage)
            Exit Sub
        End If

        TrackBar_Speed.Value = NTextBox_Speed.TextInt
    End Sub
#End Region
#End Region

#Region "ステージ　駆動部 ： ステップ駆動、ジョグ駆動"
#Region "ステップ駆動処理"
    '
    ' 概要：ステップボタン　押下時処理
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_StepDrive_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Button_Xminus.Click, Button_Xplus.Click, Button_Yplus.Click, Button_Yminus.Click, _
                Button_XpYp.Click, Button_XmYp.Click, Button_XmYm.Click, Button_XpYm.Click

        Dim ret As Boolean
        Dim axis As Integer
        Dim add_x As Double
        Dim add_y As Double

        Dim xyStep As Double()

        ' Click fires after MouseDown and MouseUp for every arrow; in JOG mode those two handlers
        ' do the work, so this one does nothing.
        If ComboBox_DriveMode.SelectedItem = "JOG" Then Exit Sub

        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub

        ' With resolution "0.05", both step values are passed through TrimMinmumValue and written
        ' back, so the boxes show the exact values that will be driven.
        If mStage.resolution = "0.05" Then

            Dim x_val As Double
            Dim y_val As Double

            x_val = NTextBox_Xstep.TextDouble
            y_val = NTextBox_Ystep.TextDouble

            Call TrimMinmumValue(x_val)
            Call TrimMinmumValue(y_val)
            NTextBox_Xstep.TextDouble = x_val
            NTextBox_Ystep.TextDouble = y_val

        End If

        ' Each button picks signed step values and an axis code: 1 for X only, 2 for Y only, 0 for
        ' a diagonal on both axes.
        Select Case CType(sender, Control).Name
            Case "Button_Xplus"
                add_x = NTextBox_Xstep.TextDouble
                axis = 1
            Case "Button_Xminus"
                add_x = -1 * NTextBox_Xstep.TextDouble
                axis = 1
            Case "Button_Yplus"
                add_y = NTextBox_Ystep.TextDouble
                axis = 2
            Case "Button_Yminus"
                add_y = -1 * NTextBox_Ystep.TextDouble
                axis = 2

            Case "Button_XpYp"
                add_x = NTextBox_Xstep.TextDouble
                add_y = NTextBox_Ystep.TextDouble
                axis = 0
            Case "Button_XmYp"
                add_x = -1 * NTextBox_Xstep.TextDouble
                add_y = NTextBox_Ystep.TextDouble
                axis = 0
            Case "Button_XmYm"
                add_x = -1 * NTextBox_Xstep.TextDouble
                add_y = -1 * NTextBox_Ystep.TextDouble
                axis = 0
            Case "Button_XpYm"
                add_x = NTextBox_Xstep.TextDouble
                add_y = -1 * NTextBox_Ystep.TextDouble
                axis = 0
        End Select

        ' Example: Button_XmYp with X step 1.5 and Y step 2.0 gives xyStep = {-1.5, 2.0} and a
        ' relative move of both axes; any further axes keep 0 and so are not moved.
        Select Case axis
            Case 0
                ReDim xyStep(Stage.AxisNum - 1)
                xyStep(0) = add_x
                xyStep(1) = add_y

                ret = Stage.RelativeDriveAllMillimeter(xyStep)
                If ret = False Then
                    Call Me.CreateErrorMessage(Stage.LastErrorMessage)
                    Exit Sub
                End If

            Case 1
                ' Single-axis moves pass the axis code itself as the axis number, 1 for X and 2
                ' for Y.
                ret = Stage.RelativeDriveSingleMillimeter(axis, add_x)
                If ret = False Then
                    Call Me.CreateErrorMessage(Stage.LastErrorMessage)
                    Exit Sub
                End If
            Case 2
                ret = Stage.RelativeDriveSingleMillimeter(axis, add_y)
                If ret = False Then
                    Call Me.CreateErrorMessage(Stage.LastErrorMessage)
                    Exit Sub
                End If
        End Select

    End Sub

#End Region

#Region "ジョグ駆動処理"
    '
    ' 概要：ジョグボタン　項目上にカーソルが在る間押され続けている場合の処理
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_JogDrive_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Button_Xminus.MouseDown, Button_Xplus.MouseDown, Button_Yplus.MouseDown, Button_Yminus.MouseDown, _
                Button_XpYp.MouseDown, Button_XmYp.MouseDown, Button_XmYm.MouseDown, Button_XpYm.MouseDown

        Dim ret As Boolean
        Dim axis As Integer = 0
        Dim plus_x As Boolean
        Dim plus_y As Boolean

        Dim xyPlusFlag As Boolean()
        'ジョグの時だけ有効
        If ComboBox_DriveMode.SelectedItem = "STEP" Then Exit Sub

        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub

        ' Same button-to-axis mapping as the step handler, but with direction flags in place of
        ' distances: True means the plus direction.
        Select Case CType(sender, Control).Name
            Case "Button_Xplus"
                plus_x = True
                axis = 1
            Case "Button_Xminus"
                plus_x = False
                axis = 1
            Case "Button_Yplus"
                plus_y = True
                axis = 2
            Case "Button_Yminus"
                plus_y = False
                axis = 2

            Case "Button_XpYp"
                plus_x = True
                plus_y = True
                axis = 0
            Case "Button_XmYp"
                plus_x = False
                plus_y = True
                axis = 0
            Case "Button_XmYm"
                plus_x = False
                plus_y = False
                axis = 0
            Case "Button_XpYm"
                plus_x = True
                plus_y = False
                axis = 0
        End Select

        ' Example: Button_XpYm gives xyPlusFlag = {True, False}, jogging X plus and Y minus
        ' together; extra axes keep False.
        Select Case axis
            Case 0
                ReDim xyPlusFlag(Stage.AxisNum - 1)
                xyPlusFlag(0) = plus_x
                xyPlusFlag(1) = plus_y
                ret = Stage.JOGDriveAll(xyPlusFlag)
                If ret = False Then
                    Call CreateErrorMessage(Stage.LastErrorMessage)
                    Exit Sub
                End If

            Case 1
                ret = Stage.JOGDriveSingle(axis, plus_x)
                If ret = False Then
                    Call CreateErrorMessage(Stage.LastErrorMessage)
                    Exit Sub
                End If

            Case 2
                ret = Stage.JOGDriveSingle(axis, plus_y)
                If ret = False Then
                    Call CreateErrorMessage(Stage.LastErrorMessage)
                    Exit Sub
                End If
        End Select

        ' Polls until the controller reports busy, calling DoEvents on each pass so the
        ' MouseUp handler can send the stop while this handler is still running. It also ends
        ' once the button is released, since a stage that stops at once, as at a stroke limit
        ' or on a short click, never reports busy.
        Do
            System.Windows.Forms.Application.DoEvents()
            ' Refreshes the controller status that Stage.IsBusy reports; a failed status read ends
            ' the wait with an error.
            ret = Stage.UpdateStatus()
            If ret = False Then
                Call CreateErrorMessage(Stage.LastErrorMessage)
                Exit Sub
            End If

            If Stage.IsBusy OrElse Control.MouseButtons = MouseButtons.None Then Exit Do

        Loop

    End Sub
#End Region

#Region "矢印ボタン　ボタンから飛び出た場合の処理"
    '
    ' 概要：矢印ボタン　ボタンから飛び出た場合　ジョグとステップでは処理が異なる
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub ArrowButton_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Button_Xminus.MouseUp, Button_Xplus.MouseUp, Button_Yplus.MouseUp, Button_Yminus.MouseUp, _
                Button_XpYp.MouseUp, Button_XmYp.MouseUp, Button_XmYm.MouseUp, Button_XpYm.MouseUp


        Dim ret As Boolean

        ' In JOG mode any arrow release stops all axes; there is no busy check, so the stop is
        ' sent while the stage is still moving.
        If ComboBox_DriveMode.SelectedItem = "STEP" Then Exit Sub

        ' A button keeps mouse capture while held, so the release is delivered here even after the
        ' pointer has left the button, and the jog still stops.
        ret = Stage.StopDriveAll()
        If ret = False Then
            Call CreateErrorMessage(Stage.LastErrorMessage)
            Exit Sub
        End If
    End Sub
#End Region
#End Region

#Region "コンボボックス　選択項目が変更された場合の処理"
    '
    ' 概要：コンボボックス　選択項目が変更された場合の処理
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub ComboBox_DriveMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_DriveMode.SelectedIndexChanged
        ' Enabled states depend on the drive mode, so they are recalculated on each change.
        Call SetEnabled()
    End Sub
#End Region

#Region "停止処理"
    '
    ' 概要：停止ボタン押下時処理
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Stop.Click
        Dim ret As Boolean

        ' Only acquisition blocks the stop button; it deliberately skips the Stage.IsBusy check so
        ' it can halt a move in progress.
        If BW_Acquire.IsBusy = True Then Exit Sub

        ret = Stage.StopDriveAll()
        If ret = False Then
            Call CreateErrorMessage(Stage.LastErrorMessage)
            Exit Sub
        End If
    End Sub
#End Region

#Region "個別駆動部 ： 絶対　駆動"
    '
    ' 概要：絶対移動　押下時処理
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_AbsoluteDrive_Click(ByVal sender As Object, ByVal e As EventArgs) _
       Handles Button_XYabs.Click, Button_Yabs.Click, Button_Xabs.Click
        Dim posX As Double
        Dim posY As Double
        Dim ax As AxisKinds
        Dim ret As Boolean
        Dim xyTarget As Double()


        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub

        ' As with step moves, absolute targets are passed through TrimMinmumValue at resolution
        ' "0.05" and written back to the boxes before use.
        If mStage.resolution = "0.05" Then

            Dim x_val As Double
            Dim y_val As Double

            x_val = NTextBox_Xabs.TextDouble
            y_val = NTextBox_Yabs.TextDouble

            Call TrimMinmumValue(x_val)
            Call TrimMinmumValue(y_val)
            NTextBox_Xabs.TextDouble = x_val
            NTextBox_Yabs.TextDouble = y_val

        End If


        ' The XY button reads both boxes; each single-axis button reads only its own box, so the
        ' other box's value is ignored.
        Select Case CType(sender, Control).Name
            Case "Button_XYabs"
                ax = AxisKinds.XY
                posX = NTextBox_Xabs.TextDouble
                posY = NTextBox_Yabs.TextDouble
            Case "Button_Xabs"
                ax = AxisKinds.X
                posX = NTextBox_Xabs.TextDouble
            Case "Button_Yabs"
                ax = AxisKinds.Y
                posY = NTextBox_Yabs.TextDouble
        End Select

        Select Case ax
            Case AxisKinds.XY
                ' For two-axis moves the target array is sized to AxisNum, with X at index 0 and Y
                ' at index 1; further elements stay 0.
                ReDim xyTarget(Stage.AxisNum - 1)
                xyTarget(0) = posX
                xyTarget(1) = posY
                ret = Stage.AbsoluteDriveAllMillimeter(xyTarget)
                If ret = False Then
                    Call CreateErrorMessage(Stage.LastErrorMessage)
                    Exit Sub
                End If
            Case AxisKinds.X
                ' Single-axis absolute moves pass the AxisKinds value as the axis identifier.
                ret = Stage.AbsoluteDriveSingleMillimeter(ax, posX)
                If ret = False Then
                    Call CreateErrorMessage(Stage.LastErrorMessage)
                    Exit Sub
                End If
            Case AxisKinds.Y
                ret = Stage.AbsoluteDriveSingleMillimeter(ax, posY)
                If ret = False Then
                    Call CreateErrorMessage(Stage.LastErrorMessage)
                    Exit Sub
                End If

        End Select
    End Sub
#End Region

#Region "ポジションリスト操作"
#Region "マーク押下時"
    '
    ' 概要：マーク押下時
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_Mark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Mark.Click

        Dim msg As String
        Dim dgvRowCount As Integer
        Dim dgvRowLastIndex As Integer

        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub

        ' The row is added before the limit check, so dgvRowCount includes it. The check fires
        ' when this new row takes the count past MAXDATANUM, and the row is taken out again.
        DGV.Rows.Add()

        ' dgvRowCount includes the row just added, so dgvRowLastIndex is its index.
        dgvRowCount = DGV.RowCount
        dgvRowLastIndex = dgvRowCount - 1

        If dgvRowCount > MAXDATANUM Then
            DGV.Rows.RemoveAt(dgvRowLastIndex)
            msg = "登録上限数【 MAX：1000 】を超過しています。" + vbNewLine
            Call CreateErrorMessage(msg)
            Exit Sub
        End If

        ' Numbers continue from the previous mark's stored number instead of the row count; if the
        ' last mark is numbered 7, the new one gets 8 even when fewer rows exist. The first row
        ' gets 1.
        If dgvRowCount > 1 Then
            DGV.Item(ColumnKinds.Number, dgvRowLastIndex).Value = mMark.Pos(dgvRowLastIndex - 1).number + 1
        Else
            DGV.Item(ColumnKinds.Number, dgvRowLastIndex).Value = dgvRowCount
        End If


        ' Coordinates are stored as text in the current display format, so the values copied into
        ' mMark.Pos below carry the display rounding.
        DGV.Item(ColumnKinds.X, dgvRowLastIndex).Value = Format(Stage.GetPositionMillimeter(1), mStage.current_position_format_type)
        DGV.Item(ColumnKinds.Y, dgvRowLastIndex).Value = Format(Stage.GetPositionMillimeter(2), mStage.current_position_format_type)

        ' この時点ではコメントは未設定
        ' DataGridViewの値をもとにコメントを取得する必要有り
        DGV.Item(ColumnKinds.Comments, dgvRowLastIndex).Value = "N.D"

        ' 座標取得後、リストに格納
        mMark.Pos(dgvRowLastIndex).number = DGV.Item(ColumnKinds.Number, dgvRowLastIndex).Value
        ' mMark.Pos is filled at the same index as the grid row, keeping the two stores aligned
        ' for reordering, deletion and GoTo.
        mMark.Pos(dgvRowLastIndex).X = DGV.Item(ColumnKinds.X, dgvRowLastIndex).Value
        mMark.Pos(dgvRowLastIndex).Y = DGV.Item(ColumnKinds.Y, dgvRowLastIndex).Value
        Call SetCommentArray(dgvRowLastIndex)

        ' Making the new row current lets the list and GoTo buttons act on it at once.
        DGV.CurrentCell = DGV.Item(ColumnKinds.Number, dgvRowLastIndex)

    End Sub
#End Region

#Region "リストの行を上げる"
    '
    ' 概要：リストの行を上げる
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_ListUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ListUp.Click

        Dim currentRowIndex As Integer

        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub

        ' Reordering needs a non-empty list, a single selected row, and a row that is not already
        ' at the top.
        If DGV.Rows.Count < 1 Then Exit Sub
        If DGV.Rows.GetRowCount(DataGridViewElementStates.Selected) > 1 Then Exit Sub
        If DGV.CurrentRow.Index = 0 Then Exit Sub

        currentRowIndex = DGV.CurrentRow.Index
        ' True moves the current row up one place; ReorderingList does the actual swap.
        Call ReorderingList(currentRowIndex, True)


    End Sub
#End Region

#Region "リストの行を下げる"
    '
    ' 概要：リストの行を下げる
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_ListDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ListDown.Click

        Dim currentRowIndex As Integer

        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub

        If DGV.Rows.Count < 1 Then Exit Sub
        If DGV.Rows.GetRowCount(DataGridViewElementStates.Selected) > 1 Then Exit Sub
        ' A row already at the bottom cannot move down.
        If DGV.CurrentRow.Index = DGV.RowCount - 1 Then Exit Sub

        currentRowIndex = DGV.CurrentRow.Index
        Call ReorderingList(currentRowIndex, False)

    End Sub
#End Region

#Region "Delete押下時"
    '
    ' 概要：Delete押下時
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Delete.Click

        ' No busy guards are applied here; any checks belong to DeleteListData.
        Call DeleteListData()

    End Sub
#End Region

#Region "選択項目に移動"
    '
    ' 概要：選択項目に移動
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_GoTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_GoTo.Click

        Dim ret As Boolean

        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub

        If DGV.Rows.Count < 1 Then Exit Sub
        ' GoTo acts on the current row only and is ignored while several rows are selected.
        If DGV.Rows.GetRowCount(DataGridViewElementStates.Selected) > 1 Then Exit Sub

        ' Failures are reported with the stage's last error text.
        ret = RunGoToTarget(DGV.CurrentRow.Index)
        If ret = False Then
            Call CreateErrorMessage(Stage.LastErrorMessage)
            Exit Sub
        End If
    End Sub
#End Region

#Region "一つ前の項目に移動"
    '
    ' 概要：一つ前の項目に移動
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_GoToReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_GoToReturn.Click

        Dim ret As Boolean
        Dim returnIndex As Integer

        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub

        If DGV.Rows.Count < 1 Then Exit Sub
        If DGV.Rows.GetRowCount(DataGridViewElementStates.Selected) > 1 Then Exit Sub

        ' Example: with row 0 current, returnIndex is -1 and the handler exits; with row 3
        ' current, the stage moves to row 2's position.
        returnIndex = DGV.CurrentRow.Index - 1
        ' これ以上移動できない場合は何もしない
        If returnIndex < 0 Then Exit Sub
        ret = RunGoToTarget(returnIndex)
        If ret = False Then
            Call CreateErrorMessage(Stage.LastErrorMessage)
            Exit Sub
        End If

    End Sub
#End Region

#Region "一つ後に進む"
    '
    ' 概要：一つ後の項目に移動
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_GoToAdvance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_GoToAdvance.Click

        Dim ret As Boolean
        Dim advanceIndex As Integer

        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub

        If DGV.Rows.Count < 1 Then Exit Sub
        If DGV.Rows.GetRowCount(DataGridViewElementStates.Selected) > 1 Then Exit Sub

        ' Example: in a five-row list with row 4 current, advanceIndex is 5, past the last index
        ' 4, so nothing moves.
        advanceIndex = DGV.CurrentRow.Index + 1
        ' これ以上移動できない場合は何もしない
        If advanceIndex > DGV.Rows.Count - 1 Then Exit Sub
        ret = RunGoToTarget(advanceIndex)
        If ret = False Then
            Call CreateErrorMessage(Stage.LastErrorMessage)
            Exit Sub
        End If

    End Sub
#End Region

#Region "XMLファイルに保存"
    '
    ' 概要：XMLファイルに保存
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_SaveList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_SaveList.Click

        ' Saving sends no stage command, so only a running acquisition and an empty list block it.
        If BW_Acquire.IsBusy = True Then Exit Sub
        If DGV.Rows.Count < 1 Then Exit Sub

        Call SaveMarkPositionListFile()
    End Sub
#End Region

#Region "XMLファイル読み込み"
    '
    ' 概要：XMLファイル読み込み
    '
    '
    ' 引数：
    '       [IN] sender：イベントを発生源オブジェクト
    '       [IN] e：イベントデータ
    '
    ' 戻り値：
    '         なし
    '
    ' 備考：
    '       なし
    '
    Private Sub Button_ReadList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ReadList.Click

        ' Loading a list is blocked while the stage is busy or an acquisition runs, since the list
        ' may be in use for moves.
        If Stage.IsBusy = True Then Exit Sub
        If BW_Acquire.IsBusy = True Then Exit Sub

        Call ReadMarkPositionListFile()
    End Sub
#End Region


#End Region

End Class
