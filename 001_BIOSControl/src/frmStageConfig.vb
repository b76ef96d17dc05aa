''' <summary>
''' Edits the stage controller settings held in a STAGE_PARAMETERS value (model, serial port,
''' acceleration time, soft stroke limits), and opens or closes the stage link through two delegates
''' passed in by the caller. The caller assigns mStageParameters before the form loads, and Load
''' fills every control from mStage through DispParameter. Picking a model derives the resolution,
''' the acceleration range and the limit decimal places, and asks the caller to build a matching
''' stage class. Connect takes the stage object from frmMain, pushes the port fields into it and
''' toggles the link. Fix copies the controls back into mStage and, when a stage object exists, into
''' the stage axis by axis; the caller reads the result back through mStageParameters.
''' </summary>
Public Class frmStageConfig
#Region "変数定義"
    ''' <summary>
    ''' Invoked with True to open the link and False to close it; the Boolean result is treated as
    ''' success.
    ''' </summary>
    Public Delegate Function CONNECT_STAGE(ByVal OnOff As Boolean) As Boolean
    Private m_ConnectStage As CONNECT_STAGE

    ''' <summary>
    ''' Invoked with m_ShotFlag for the first model string and with its negation for the other
    ''' three, so the argument selects the stage class family.
    ''' </summary>
    Public Delegate Sub CREATE_STAGECLASS(ByVal SHOT As Boolean)
    Private m_CreateStageClass As CREATE_STAGECLASS

    Private Main As frmMain                         '画面クラス

    Private Stage As clsStageControlBase            'ステージクラス
    ''' <summary>
    ''' Working copy edited by this form; Fix writes into it and Cancel leaves whatever was already
    ''' changed by model selection or Connect.
    ''' </summary>
    Private mStage As frmMain.STAGE_PARAMETERS      'ステージパラメータ情報

    Private m_ShotFlag As Boolean
#End Region

#Region "プロパティ"
    Public WriteOnly Property MainFormClass() As frmMain
        Set(ByVal mainForm As frmMain)
            Main = mainForm
            Exit Property
        End Set
    End Property

    Public Property StageControlClass() As clsStageControlBase
        Get
            Return Stage
        End Get
        Set(ByVal value As clsStageControlBase)
            Stage = value
        End Set
    End Property

    Public Property mStageParameters() As frmMain.STAGE_PARAMETERS
        Get
            Return mStage
        End Get
        Set(ByVal value As frmMain.STAGE_PARAMETERS)
            mStage = value
        End Set
    End Property
#End Region

#Region "コンストラクタ"
    Public Sub New(ByVal connectStage As CONNECT_STAGE, _
                   ByVal createStage As CREATE_STAGECLASS)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_ConnectStage = connectStage
        m_CreateStageClass = createStage
        ' Stays True in the code shown, so SetStageControlClass effectively passes True or False
        ' by model.
        m_ShotFlag = True
    End Sub
#End Region

#Region "ロード処理"
    Private Sub Fm_StageConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ハードウェア情報表示
        DispParameter()
    End Sub
#End Region

#Region "接続処理"
    'デバイス接続
    Private Sub Button_Connect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Connect.Click
        Dim Reply As Boolean    '関数戻り値

        ' Refreshed from frmMain each time, because SetStageControlClass only asks the caller to
        ' build a stage class and never assigns Stage here.
        Stage = frmMain.StageControlClass

        'ステージ情報をSerialPortクラスにセット
        SetStageSerialPortParameters()

        'ステージ接続
        Reply = m_ConnectStage(Not Stage.IsOpen)
        ' Passing Not IsOpen makes the button a toggle: an open link is closed and a closed one is
        ' opened; on success the controls follow the new IsOpen state.
        If Reply = True Then
            'こんとろーる機器情報表示
            SetStageSerialPortParamEnabled(Stage.IsOpen)
        Else
            CreateErrorMessage("制御機器が認識できません。")
            Exit Sub
        End If
    End Sub
#End Region

#Region "初期設定"
    Private Sub Button_Initialized_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Initialized.Click
        Dim Message As String
        Dim mgbReply As Integer

        ' Reset is refused while no stage object exists or while the link is open, so port
        ' settings cannot change under a live connection.
        If Stage Is Nothing Then Exit Sub

        If Stage.IsOpen Then
            Message = "通信接続中です。" & vbCrLf
            Message += "初期設定に戻す場合は通信を切断してください。"
            MsgBox(Message, MsgBoxStyle.Exclamation, "注意")
            Exit Sub
        End If

        Message = "初期設定に戻します。" & vbCrLf
        mgbReply = MsgBox(Message, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "確認")
        If mgbReply <> MsgBoxResult.Yes Then Exit Sub

        ' Defaults are rebuilt in frmMain and then pulled into mStage, so the form shows them and
        ' a later Fix saves them.
        frmMain.InitializeStageParameters()

        mStage = frmMain.StageParameters
        DispParameter()
    End Sub
#End Region

#Region "キャンセル処理"
    'キャンセル
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.Close()
    End Sub
#End Region

#Region "設定処理"
    '設定後終了
    Private Sub Button_Fixed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Fixed.Click
        'ハードウェア情報セット
        SetParameter()
        Me.Close()
    End Sub
#End Region

#Region "型式切替処理"
    Private Sub ComboBox_StageControllerModel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_StageControllerModel.SelectedIndexChanged
        ' A different model discards the current stage object so that a class for the new model is
        ' requested below; the same model keeps it.
        If Stage IsNot Nothing Then
            If mStage.controller_model <> ComboBox_StageControllerModel.Text Then
                Stage = Nothing
            End If
        End If

        ' Stored before the helpers below, because each of them branches on
        ' mStage.controller_model.
        mStage.controller_model = ComboBox_StageControllerModel.Text

        If Stage Is Nothing Then
            SetStageControlClass()
        End If

        ' Order matters: resolution first, then the acceleration range, then the decimal places
        ' before the limit values are shown again.
        SetResolution() '分解能設定
        SetActParameterLimit()

        SetSoftLimitValueFormat()
        DispSoftLimit()

    End Sub

    Private Sub SetStageControlClass()
        Select Case mStage.controller_model
            ' Any model string not listed here requests no stage class.
            Case "SHOT-702 / SHOT-302GS"
                m_CreateStageClass(m_ShotFlag)
            Case "FC-101G / SC-101G", _
                 "FC-401G", _
                 "FC-501G"
                m_CreateStageClass(Not m_ShotFlag)
        End Select
    End Sub
#End Region

#Region "デバイスパラメータソフト格納(SHOT制御)"
    'デバイスパラメータをSerialPortParamに設定
    Private Sub SetStageSerialPortParameters()
        '接続していない状態ならデバイス情報をSerialPortクラスへ設定
        If Stage.IsOpen = False Then
            ' Only runs while the link is closed; Stage must already be set, since IsOpen is read
            ' before anything else.
            mStage.com.port_name = ComboBox_ComPort.Text
            mStage.com.baud_rate = ComboBox_BaudRate.Text
            mStage.com.write_timeout = NTextBox_Writetimeout.TextInt
            mStage.com.read_timeout = NTextBox_Readtimeout.TextInt

            mStage.com.data_bit = ComboBox_DataBit.Text
            mStage.com.parity = ComboBox_Parity.Text
            mStage.com.stop_bit = ComboBox_StopBit.Text
            mStage.com.handshake = ComboBox_Handshake.Text
            mStage.com.delimiter = ComboBox_Delimiter.Text

            'SerialPortクラスへセット
            Stage.PortName = mStage.com.port_name
            ' mStage keeps the combo box text, while the stage object gets the parsed TextInt or
            ' TextValue forms.
            Stage.BaudRate = ComboBox_BaudRate.TextInt
            Stage.WriteTimeOut = mStage.com.write_timeout
            Stage.ReadTimeOut = mStage.com.read_timeout

            Stage.DataBits = ComboBox_DataBit.TextInt
            Stage.Parity = ComboBox_Parity.TextValue
            Stage.StopBits = ComboBox_StopBit.TextValue
            Stage.HandShake = ComboBox_Handshake.TextValue
            Stage.Delimiter = ComboBox_Delimiter.TextValue
        End If
    End Sub
#End Region

#Region "デバイスパラメータアプリ格納(SHOT制御)"
    'デバイスステージパラメータをframmain.mStageParamに設定
    Private Sub SetParameter()

        '自動接続ON/OFF設定
        mStage.auto_connect_flag = CheckBox_AutoConnection.Checked '自動接続設定

        '各軸の分解能設定
        Dim i As Integer '軸設定用
        ' Axes are numbered from 1 to AxisNum; with no stage object only mStage is updated and
        ' hardware calls are skipped.
        If Stage IsNot Nothing Then
            For i = 1 To Stage.AxisNum
                ' Resolution 0.1 maps to 100 nm per pulse, and 0.05 or 0.01 map to 10 nm; any
                ' other resolution string leaves the setting untouched.
                Select Case mStage.resolution
                    Case "0.1"
                        Stage.SetPulseToNanometer(i, 100)
                    Case "0.05", "0.01"
                        Stage.SetPulseToNanometer(i, 10)
                End Select
            Next i
        End If

        '加減速時間設定
        mStage.act = NTextBox_Acceltime.TextInt
        ' The same acceleration time goes to every axis.
        If Stage IsNot Nothing Then
            For i = 1 To Stage.AxisNum
                Stage.SetAccelTime(i, mStage.act)
            Next i
        End If

        ' Snaps the limit text boxes to 0.05 steps before they are read, so the saved limits
        ' already lie on that grid.
        If mStage.resolution = "0.05" Then SetSoftLimit50nm()
        'ソフトリミット設定
        mStage.stroke_limit_Xmax = NTextBox_LimitMaxX.TextDouble
        mStage.stroke_limit_Xmin = NTextBox_LimitMinX.TextDouble
        mStage.stroke_limit_Ymax = NTextBox_LimitMaxY.TextDouble
        mStage.stroke_limit_Ymin = NTextBox_LimitMinY.TextDouble

        ' Axis 1 takes the X limits and axis 2 the Y limits, in millimetres.
        If Stage IsNot Nothing Then
            Stage.SetStrokeLimitMaxMillimeter(1, mStage.stroke_limit_Xmax)
            Stage.SetStrokeLimitMinMillimeter(1, mStage.stroke_limit_Xmin)
            Stage.SetStrokeLimitMaxMillimeter(2, mStage.stroke_limit_Ymax)
            Stage.SetStrokeLimitMinMillimeter(2, mStage.stroke_limit_Ymin)
        End If
    End Sub
#End Region

#Region "デバイスパラメータ表示(SHOT制御)"

    ''' <summary>
    ''' Fills every control from mStage; used on Load and after a reset to defaults.
    ''' </summary>
    Private Sub DispParameter()
        '機種名表示
        ComboBox_StageControllerModel.Text = mStage.controller_model
        '自動接続チェックボックス
        CheckBox_AutoConnection.Checked = mStage.auto_connect_flag

        'ポートの表示
        ComboBox_ComPort.Text = mStage.com.port_name
        ComboBox_BaudRate.Text = mStage.com.baud_rate
        NTextBox_Writetimeout.TextInt = mStage.com.write_timeout
        NTextBox_Readtimeout.TextInt = mStage.com.read_timeout

        ComboBox_DataBit.Text = mStage.com.data_bit
        ComboBox_Parity.Text = mStage.com.parity
        ComboBox_StopBit.Text = mStage.com.stop_bit
        ComboBox_Handshake.Text = mStage.com.handshake
        ComboBox_Delimiter.Text = mStage.com.delimiter

        '分解能表示
        SetResolution()

        ' The acceleration range is set before the stored time is written into the box.
        SetActParameterLimit() '加減速時間表示

        NTextBox_Acceltime.TextInt = mStage.act

        'ソフトリミットの設定範囲を検出
        SetSoftLimitValueFormat()

        ''ソフトリミットの値を表示
        DispSoftLimit()

        'リミットの最小単位に応じて、値を一括更新
        If mStage.resolution = "0.05" Then SetSoftLimit50nm()

        ' Without a stage object the controls are shown as disconnected and editable.
        If Stage IsNot Nothing Then
            SetStageSerialPortParamEnabled(Stage.IsOpen)
        Else
            SetStageSerialPortParamEnabled(False)
        End If

    End Sub

    Private Sub DispSoftLimit()
        '最大 - 最小表示

        NTextBox_LimitMaxX.TextDouble = mStage.stroke_limit_Xmax
        NTextBox_LimitMinX.TextDouble = mStage.stroke_limit_Xmin

        NTextBox_LimitMaxY.TextDouble = mStage.stroke_limit_Ymax
        NTextBox_LimitMinY.TextDouble = mStage.stroke_limit_Ymin

    End Sub
    '%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%
    'ソフトリミットの値数
    '%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%
    Private Sub SetSoftLimitValueFormat()
        ' A model not listed here leaves the previous number of decimal places.
        Select Case mStage.controller_model
            Case "SHOT-702 / SHOT-302GS", _
                 "FC-101G / SC-101G"
                NTextBox_LimitMaxX.MaxDigitSyousuu = 4
                NTextBox_LimitMinX.MaxDigitSyousuu = 4

                NTextBox_LimitMaxY.MaxDigitSyousuu = 4
                NTextBox_LimitMinY.MaxDigitSyousuu = 4
            Case "FC-401G", _
                 "FC-501G"
                NTextBox_LimitMaxX.MaxDigitSyousuu = 5
                NTextBox_LimitMinX.MaxDigitSyousuu = 5

                NTextBox_LimitMaxY.MaxDigitSyousuu = 5
                NTextBox_LimitMinY.MaxDigitSyousuu = 5
        End Select
    End Sub
    '%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%
    '分解能を画面上に表示する
    '%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%
    Private Sub SetResolution()
        ' An unknown model keeps the previous resolution, and the label still shows it.
        Select Case mStage.controller_model
            Case "SHOT-702 / SHOT-302GS", _
                 "FC-101G / SC-101G"
                mStage.resolution = "0.1"               '分解能 0.1(SHOT-702時に使用)
            Case "FC-401G"
                mStage.resolution = "0.05"              '分解能 0.05(FC-401G時に使用)
            Case "FC-501G"
                mStage.resolution = "0.01"              '分解能 0.01(FC-501G時に使用)
        End Select
        Label_Resolution.Text = mStage.resolution

    End Sub

    ''' <summary>
    ''' The first model allows 0 to 1000 for acceleration time; the other three allow 10 to 2000.
    ''' </summary>
    Private Sub SetActParameterLimit()
        ''加減速時間
        Select Case mStage.controller_model
            Case "SHOT-702 / SHOT-302GS"
                With NTextBox_Acceltime
                    .MaxValue = 1000    '加速時間制限
                    .MinValue = 0       '減速時間制限
                End With
            Case "FC-101G / SC-101G", _
                 "FC-401G", _
                 "FC-501G"
                With NTextBox_Acceltime
                    .MaxValue = 2000    '加速時間制限
                    .MinValue = 10      '減速時間制限
                End With

        End Select
    End Sub
#End Region

#Region "コントロール"

    '最小単位の0の部分を5に切り替える
    Private Sub SetSoftLimit50nm()
        Dim Xmin As Double
        Dim Xmax As Double
        Dim Ymin As Double
        Dim Ymax As Double

        ' Reads all four limit boxes, snaps each value with TrimMinmumValue, and writes them back,
        ' so the shown limits match the 0.05 grid.
        Xmax = NTextBox_LimitMaxX.TextDouble
        Xmin = NTextBox_LimitMinX.TextDouble
        Ymax = NTextBox_LimitMaxY.TextDouble
        Ymin = NTextBox_LimitMinY.TextDouble
        Call TrimMinmumValue(Xmax)
        Call TrimMinmumValue(Xmin)
        Call TrimMinmumValue(Ymax)
        Call TrimMinmumValue(Ymin)

        NTextBox_LimitMaxX.TextDouble = Xmax
        NTextBox_LimitMinX.TextDouble = Xmin
        NTextBox_LimitMaxY.TextDouble = Ymax
        NTextBox_LimitMinY.TextDouble = Ymin
    End Sub
    ''' <summary>
    ''' Snaps the fifth decimal (0.01 um of a value in mm) to a 0.05 um step: 1 to 4 become 0, 6 to
    ''' 9 become 5, and 0 or 5 stay. Example: 12.34567 gives 12.34565, and -40.00003 gives -40. It
    ''' works on a fixed decimal place, so 12.3 stays 12.3.
    ''' </summary>
    Private Sub TrimMinmumValue(ByRef value As Double)
        Dim dColumn As Integer
        Dim StrValue As String
        Dim ChrValue As String

        ' F5 always gives exactly five decimals, so the last character is the fifth decimal digit;
        ' a minus sign sits at the front and does not shift it.
        StrValue = value.ToString("F5")
        dColumn = StrValue.Length

        ' Formatting to F5 rounds first, e.g. 1.234568 becomes "1.23457" and then 1.23455.
        Dim nValue As Integer
        '最後の一桁の値を抽出
        nValue = CInt(Strings.Mid(StrValue, dColumn, 1))

        ChrValue = ""
        '最後の桁が1～4であれば0に
        If (nValue >= 1) And (nValue <= 4) Then
            ' Replaces only the last character, e.g. "40.00003" becomes "40.00000", which parses
            ' to 40.
            ChrValue = StrValue.Substring(0, dColumn - 1) & "0"

        ElseIf (nValue >= 6) And (nValue <= 9) Then
            ChrValue = StrValue.Substring(0, dColumn - 1) & "5"

        Else
            ' A final 0 or 5 is already on the grid and is parsed back unchanged.
            ChrValue = StrValue
        End If

        value = CDbl(ChrValue)

    End Sub


    ''' <summary>
    ''' True locks the model and every port field and labels the button 切断 (disconnect); False
    ''' unlocks them and labels it 接続 (connect).
    ''' </summary>
    Private Sub SetStageSerialPortParamEnabled(ByVal isOpen As Boolean)
        If isOpen = True Then
            '使用不可
            ComboBox_StageControllerModel.Enabled = False
            Button_Connect.Text = "切断"

            Label_IsConnect.Text = "connect"
            Label_IsConnect.BackColor = Color.ForestGreen

            ComboBox_ComPort.Enabled = False
            ComboBox_BaudRate.Enabled = False
            NTextBox_Writetimeout.Enabled = False
            NTextBox_Readtimeout.Enabled = False
            ComboBox_DataBit.Enabled = False
            ComboBox_Parity.Enabled = False
            ComboBox_StopBit.Enabled = False
            ComboBox_Handshake.Enabled = False
            ComboBox_Delimiter.Enabled = False
        Else
            '入力可
            ComboBox_StageControllerModel.Enabled = True
            Button_Connect.Text = "接続"

            Label_IsConnect.Text = "disconnect"
            Label_IsConnect.BackColor = Color.DimGray

            ComboBox_ComPort.Enabled = True
            ComboBox_BaudRate.Enabled = True
            NTextBox_Writetimeout.Enabled = True
            NTextBox_Readtimeout.Enabled = True
            ComboBox_DataBit.Enabled = True
            ComboBox_Parity.Enabled = True
            ComboBox_StopBit.Enabled = True
            ComboBox_Handshake.Enabled = True
            ComboBox_Delimiter.Enabled = True
        End If
    End Sub
    'エラーを表示する（内容を確認して「ＯＫ」ボタンをクリックすると、元の処理に戻る）
    Private Sub CreateErrorMessage(ByVal errmsg As String)
        Dim reply As Integer

        ' Modal and OK-only, so the calling handler stops here until the message is dismissed.
        reply = MsgBox(errmsg, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "警告")
    End Sub

#End Region

End Class
