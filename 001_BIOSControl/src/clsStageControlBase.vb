Imports System.IO.Ports

Public MustInherit Class clsStageControlBase

#Region "Common"
	''' <summary>
	''' コントローラの機種
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Property ControllerModel() As String

	''' <summary>
	''' 軸の数
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
    Public MustOverride Property AxisNum() As Integer

	''' <summary>
	''' ビジー状態
	''' </summary>
	''' <value></value>
	''' <returns>True=ビジー有り False=ビジー無し</returns>
	''' <remarks></remarks>
	Public MustOverride ReadOnly Property IsBusy() As Boolean

	''' <summary>
	''' 送信コマンド
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride ReadOnly Property SendCommand() As String

	''' <summary>
	''' 応答コマンド
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride ReadOnly Property RecieveCommand() As String

	''' <summary>
	''' LogWriterのフラグをセットする
	''' </summary>
	''' <value>True=状態出力 False=状態出力無し</value>
	''' <remarks></remarks>
	Public MustOverride WriteOnly Property StatusLogFlag() As Boolean

	''' <summary>
	''' LogWriterのフラグをセットする
	''' </summary>
	''' <value>True=駆動出力 False=駆動出力無し</value>
	''' <remarks></remarks>
	Public MustOverride WriteOnly Property DriveLogFlag() As Boolean

	''' <summary>
	''' 前回のエラー内容を返す
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride ReadOnly Property LastErrorMessage() As String

	''' <summary>
	''' シリアルポート名
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Property PortName() As String

	''' <summary>
	''' シリアルポート番号
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Property PortNumber() As Integer

	''' <summary>
	''' シリアルポートBoudRate
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Property BaudRate() As Integer

	''' <summary>
	''' シリアルポートの書き込み操作がタイムアウトになるまでのミリ秒数
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Property WriteTimeOut() As Integer

	''' <summary>
	''' シリアルポートの読み込み操作がタイムアウトになるまでのミリ秒
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Property ReadTimeOut() As Integer

	''' <summary>
	''' シリアルポートのデータ ビット数
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Property DataBits() As Integer

	''' <summary>
	''' シリアルポートのパリティ チェック プロトコル
	''' </summary>
	''' <value></value>
	''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Property Parity() As Parity

	''' <summary>
	''' シリアルポートのストップ ビット数
	''' </summary>
	''' <value></value>
	''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Property StopBits() As StopBits

	''' <summary>
	''' シリアルポートのデータ フロー プロトコル
	''' </summary>
	''' <value></value>
	''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Property HandShake() As Handshake

	''' <summary>
	''' 区切り文字
	''' </summary>
	''' <value></value>
	''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Property Delimiter() As String

	''' <summary>
	''' ポートの開閉状態
	''' </summary>
	''' <value></value>
	''' <returns>True=ポートが開いている False=ポートが閉じている</returns>
	''' <remarks></remarks>
	Public MustOverride ReadOnly Property IsOpen() As Boolean
#End Region

#Region "For 1 Axis"
	''' <summary>
	''' 現在位置取得（単位pulse)
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>現在位置</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetPositionPulse(ByVal axisnum As Integer) As Integer

	''' <summary>
	''' 現在位置取得（単位nanometer)
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>現在位置</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetPositionNanometer(ByVal axisnum As Integer) As Integer

	''' <summary>
	''' 現在位置取得（単位micrometer)
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>現在位置</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetPositionMicrometer(ByVal axisnum As Integer) As Double

	''' <summary>
	''' 現在位置取得（単位millimeter)
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>現在位置</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetPositionMillimeter(ByVal axisnum As Integer) As Double

	''' <summary>
	''' 現在位置取得（単位degree)
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Function GetPositionDegree(ByVal axisnum As Integer) As Double

	''' <summary>
	''' 単位換算取得（単位nm)
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>換算値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetPulseToNanometer(ByVal axisnum As Integer) As Integer

	''' <summary>
	''' 単位換算取得（単位um)
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>換算値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetPulseToMicrometer(ByVal axisnum As Integer) As Double

	''' <summary>
	''' 単位換算取得（単位mm)
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>換算値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetPulseToMillimeter(ByVal axisnum As Integer) As Double

	''' <summary>
	''' 単位換算取得（単位degree)
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>換算値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetPulseToDegree(ByVal axisnum As Integer) As Double

	''' <summary>
	''' 単位換算（単位nm)
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">換算値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetPulseToNanometer(ByVal axisnum As Integer, ByVal value As Integer)

	''' <summary>
	''' リミット信号取得
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>リミット情報</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetLimitSignal(ByVal axisnum As Integer) As Integer

	''' <summary>
	''' 速度設定値取得（単位pulse）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>速度設定</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetSpeedPulse(ByVal axisnum As Integer) As Integer

	''' <summary>
	''' 速度設定値取得（単位nanometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>速度設定</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetSpeedNanometer(ByVal axisnum As Integer) As Integer

	''' <summary>
	''' 速度設定値取得（単位micrometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>速度設定</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetSpeedMicrometer(ByVal axisnum As Integer) As Double

	''' <summary>
	''' 速度設定値取得（単位millimeter）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>速度設定</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetSpeedMillimeter(ByVal axisnum As Integer) As Double

	''' <summary>
	''' 速度設定値取得（単位degree）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>速度設定</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetSpeedDegree(ByVal axisnum As Integer) As Double

	''' <summary>
	''' 速度設定値（単位pulse）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">速度設定</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetSpeedPulse(ByVal axisnum As Integer, ByVal value As Integer)

	''' <summary>
	''' 速度設定値（単位nanometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">速度設定</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetSpeedNanometer(ByVal axisnum As Integer, ByVal value As Integer)

	''' <summary>
	''' 速度設定値（単位micrometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">速度設定</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetSpeedMicrometer(ByVal axisnum As Integer, ByVal value As Double)

	''' <summary>
	''' 速度設定値（単位millimeter）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">速度設定</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetSpeedMillimeter(ByVal axisnum As Integer, ByVal value As Double)

	''' <summary>
	''' 速度設定値（単位degree）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">速度設定</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetSpeedDegree(ByVal axisnum As Integer, ByVal value As Double)

	''' <summary>
	''' 加速時間
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Function GetAccelTime(ByVal axisnum As Integer) As Integer

	''' <summary>
	''' 加速時間
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">時間</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetAccelTime(ByVal axisnum As Integer, ByVal value As Integer)

	''' <summary>
	''' ストロークリミット最大値（単位pulse）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>ストロークリミット最大値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetStrokeLimitMaxPulse(ByVal axisnum As Integer) As Integer

	''' <summary>
	''' ストロークリミット最大値（単位nanometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>ストロークリミット最大値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetStrokeLimitMaxNanometer(ByVal axisnum As Integer) As Integer

	''' <summary>
	''' ストロークリミット最大値（単位micrometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>ストロークリミット最大値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetStrokeLimitMaxMicrometer(ByVal axisnum As Integer) As Double

	''' <summary>
	''' ストロークリミット最大値（単位millimeter）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>ストロークリミット最大値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetStrokeLimitMaxMillimeter(ByVal axisnum As Integer) As Double

	''' <summary>
	''' ストロークリミット最大値（単位degree）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>ストロークリミット最大値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetStrokeLimitMaxDegree(ByVal axisnum As Integer) As Double

	''' <summary>
	''' ストロークリミット最大値（単位pulse）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">ストロークリミット最大値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetStrokeLimitMaxPulse(ByVal axisnum As Integer, ByVal value As Integer)

	''' <summary>
	''' ストロークリミット最大値（単位nanometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">ストロークリミット最大値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetStrokeLimitMaxNanometer(ByVal axisnum As Integer, ByVal value As Integer)

	''' <summary>
	''' ストロークリミット最大値（単位micrometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">ストロークリミット最大値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetStrokeLimitMaxMicrometer(ByVal axisnum As Integer, ByVal value As Double)

	''' <summary>
	''' ストロークリミット最大値（単位millimete）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">ストロークリミット最大値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetStrokeLimitMaxMillimeter(ByVal axisnum As Integer, ByVal value As Double)

	''' <summary>
	''' ストロークリミット最大値（単位degree）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">ストロークリミット最大値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetStrokeLimitMaxDegree(ByVal axisnum As Integer, ByVal value As Double)

	''' <summary>
	''' ストロークリミット最小値（単位pulse）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>ストロークリミット最小値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetStrokeLimitMinPulse(ByVal axisnum As Integer) As Integer

	''' <summary>
	''' ストロークリミット最小値（単位nanometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>ストロークリミット最小値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetStrokeLimitMinNanometer(ByVal axisnum As Integer) As Integer

	''' <summary>
	''' ストロークリミット最小値（単位micrometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>ストロークリミット最小値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetStrokeLimitMinMicrometer(ByVal axisnum As Integer) As Double

	''' <summary>
	''' ストロークリミット最小値（単位millimeter）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>ストロークリミット最小値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetStrokeLimitMinMillimeter(ByVal axisnum As Integer) As Double

	''' <summary>
	''' ストロークリミット最小値（単位degree）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>ストロークリミット最小値</returns>
	''' <remarks></remarks>
	Public MustOverride Function GetStrokeLimitMinDegree(ByVal axisnum As Integer) As Double

	''' <summary>
	''' ストロークリミット最小値（単位pulse）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">ストロークリミット最小値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetStrokeLimitMinPulse(ByVal axisnum As Integer, ByVal value As Integer)

	''' <summary>
	''' ストロークリミット最小値（単位nanometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">ストロークリミット最小値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetStrokeLimitMinNanometer(ByVal axisnum As Integer, ByVal value As Integer)

	''' <summary>
	''' ストロークリミット最小値（単位micrometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">ストロークリミット最小値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetStrokeLimitMinMicrometer(ByVal axisnum As Integer, ByVal value As Double)

	''' <summary>
	''' ストロークリミット最小値（単位millimeter）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">ストロークリミット最小値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetStrokeLimitMinMillimeter(ByVal axisnum As Integer, ByVal value As Double)

	''' <summary>
	''' ストロークリミット最小値（単位degree）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">ストロークリミット最小値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetStrokeLimitMinDegree(ByVal axisnum As Integer, ByVal value As Double)

	''' <summary>
	''' オフセットの値（単位pulse）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Function GetOffsetMoriginPulse(ByVal axisnum As Integer) As Integer

	''' <summary>
	''' オフセットの値（単位nanometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Function GetOffsetMoriginNanometer(ByVal axisnum As Integer) As Integer

	''' <summary>
	''' オフセットの値（単位micrometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Function GetOffsetMoriginMicrometer(ByVal axisnum As Integer) As Double

	''' <summary>
	''' オフセットの値（単位millimeter）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Function GetOffsetMoriginMillimeter(ByVal axisnum As Integer) As Double

	''' <summary>
	''' オフセットの値（単位degree）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Function GetOffsetMoriginDegree(ByVal axisnum As Integer) As Double

	''' <summary>
	''' オフセットの値（単位pulse）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">オフセットの値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetOffsetMoriginPulse(ByVal axisnum As Integer, ByVal value As Integer)

	''' <summary>
	''' オフセットの値（単位nanometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">オフセットの値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetOffsetMoriginNanometer(ByVal axisnum As Integer, ByVal value As Integer)

	''' <summary>
	''' オフセットの値（単位micrometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">オフセットの値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetOffsetMoriginMicrometer(ByVal axisnum As Integer, ByVal value As Double)

	''' <summary>
	''' オフセットの値（単位millimeter）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">オフセットの値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetOffsetMoriginMillimeter(ByVal axisnum As Integer, ByVal value As Double)

	''' <summary>
	''' オフセットの値（単位degree）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">オフセットの値</param>
	''' <remarks></remarks>
	Public MustOverride Sub SetOffsetMoriginDegree(ByVal axisnum As Integer, ByVal value As Double)
#End Region

#Region "Connect Controller"
	''' <summary>
	''' コントローラの接続状況を確認
	''' </summary>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function ConnectDevice() As Boolean

	''' <summary>
	''' コントローラとの接続を開く
	''' </summary>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function Open() As Boolean

	''' <summary>
	''' コントローラとの接続を閉じる
	''' </summary>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function Close() As Boolean
#End Region

#Region "COMMON InstructionS"
	''' <summary>
	''' ステータスの更新
	''' </summary>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function UpdateStatus() As Boolean

	''' <summary>
	''' 位置決め状態の確認
	''' </summary>
	''' <returns>True=ビジー有り False=ビジー無し</returns>
	''' <remarks></remarks>
	Public MustOverride Function PositioningStatus() As Boolean
#End Region

#Region "Basic Instructions"
	''' <summary>
	''' 機械原点復帰（単一軸）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function ReturnMechanicalOriginSingle(ByVal axisnum As Integer) As Boolean

	''' <summary>
	''' 機械原点復帰（全軸）
	''' </summary>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function ReturnMechanicalOriginAll() As Boolean

	''' <summary>
	''' 論理原点復帰（単一軸）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function ReturnLogicalOriginSingle(ByVal axisnum As Integer) As Boolean

	''' <summary>
	''' 論理原点復帰（全軸）
	''' </summary>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function ReturnLogicalOriginAll() As Boolean

	''' <summary>
	''' 論理原点設定（単一軸）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function SetLogicalOriginSingle(ByVal axisnum As Integer) As Boolean

	''' <summary>
	''' 論理原点設定（全軸）
	''' </summary>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function SetLogicalOriginAll() As Boolean

	''' <summary>
	''' ドライブ停止（単一軸）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function StopDriveSingle(ByVal axisnum As Integer) As Boolean

	''' <summary>
	''' ドライブ停止（全軸）
	''' </summary>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function StopDriveAll() As Boolean

	''' <summary>
 	''' 非常停止
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride Function EmergencyStop() As Boolean

	''' <summary>
	''' 絶対位置決定ドライブ（単一軸単位pulse）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="target">目的地座標</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function AbsoluteDriveSinglePulse(ByVal axisnum As Integer, ByVal target As Integer) As Boolean

	''' <summary>
	''' 絶対位置決定ドライブ（単一軸単位nanometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="target">目的地座標</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function AbsoluteDriveSingleNanometer(ByVal axisnum As Integer, ByVal target As Integer) As Boolean


	''' <summary>
	''' 絶対位置決定ドライブ（単一軸単位micrometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="target">目的地座標</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function AbsoluteDriveSingleMicrometer(ByVal axisnum As Integer, ByVal target As Double) As Boolean

	''' <summary>
	''' 絶対位置決定ドライブ（単一軸単位millimeter）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="target">目的地座標</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function AbsoluteDriveSingleMillimeter(ByVal axisnum As Integer, ByVal target As Double) As Boolean

	''' <summary>
	''' 絶対位置決定ドライブ（単一軸単位degree）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="target">目的地座標</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function AbsoluteDriveSingleDegree(ByVal axisnum As Integer, ByVal target As Double) As Boolean

	''' <summary>
	''' 絶対位置決定ドライブ（自由軸単位pulse）
	''' </summary>
	''' <param name="target">座標位置</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function AbsoluteDriveAllPulse(ByVal target() As Integer) As Boolean

	''' <summary>
	''' 絶対位置決定ドライブ（自由軸単位nanometer）
	''' </summary>
	''' <param name="target">座標位置</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function AbsoluteDriveAllNanometer(ByVal target() As Integer) As Boolean

	''' <summary>
	''' 絶対位置決定ドライブ（自由軸単位micrometer）
	''' </summary>
	''' <param name="target">座標位置</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function AbsoluteDriveAllMicrometer(ByVal target() As Double) As Boolean

	''' <summary>
	''' 絶対位置決定ドライブ（自由軸単位millimeter）
	''' </summary>
	''' <param name="target">座標位置</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function AbsoluteDriveAllMillimeter(ByVal target() As Double) As Boolean

	''' <summary>
	''' 絶対位置決定ドライブ（自由軸単位degree）
	''' </summary>
	''' <param name="target">座標位置</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function AbsoluteDriveAllDegree(ByVal target() As Double) As Boolean


	''' <summary>
	''' 相対位置決定ドライブ（単一軸単位pulse）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="pitch">ピッチ数</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function RelativeDriveSinglePulse(ByVal axisnum As Integer, ByVal pitch As Integer) As Boolean

	''' <summary>
	''' 相対位置決定ドライブ（単一軸単位nanometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="pitch">ピッチ数</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function RelativeDriveSingleNanometer(ByVal axisnum As Integer, ByVal pitch As Integer) As Boolean

	''' <summary>
	''' 相対位置決定ドライブ（単一軸単位micrometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="pitch">ピッチ数</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function RelativeDriveSingleMicrometer(ByVal axisnum As Integer, ByVal pitch As Double) As Boolean

	''' <summary>
	''' 相対位置決定ドライブ（単一軸単位millimeter）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="pitch">ピッチ数</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function RelativeDriveSingleMillimeter(ByVal axisnum As Integer, ByVal pitch As Double) As Boolean

	''' <summary>
	''' 相対位置決定ドライブ（単一軸単位degree）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="pitch">ピッチ数</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function RelativeDriveSingleDegree(ByVal axisnum As Integer, ByVal pitch As Double) As Boolean

	''' <summary>
	''' 相対位置決定ドライブ（自由軸単位pulse）
	''' </summary>
	''' <param name="pitch">ピッチ数</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function RelativeDriveAllPulse(ByVal pitch() As Integer) As Boolean

	''' <summary>
	''' 相対位置決定ドライブ（自由軸単位nanometer）
	''' </summary>
	''' <param name="pitch">ピッチ数</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function RelativeDriveAllNanometer(ByVal pitch() As Integer) As Boolean

	''' <summary>
	''' 相対位置決定ドライブ（自由軸単位micrometer）
	''' </summary>
	''' <param name="pitch">ピッチ数</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function RelativeDriveAllMicrometer(ByVal pitch() As Double) As Boolean

	''' <summary>
	''' 相対位置決定ドライブ（自由軸単位millimeter）
	''' </summary>
	''' <param name="pitch">ピッチ数</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function RelativeDriveAllMillimeter(ByVal pitch() As Double) As Boolean

	''' <summary>
	''' 相対位置決定ドライブ（自由軸単位degree）
	''' </summary>
	''' <param name="pitch">ピッチ数</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function RelativeDriveAllDegree(ByVal pitch() As Double) As Boolean


	''' <summary>
	''' JOGドライブ（単一軸）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="plusflag">True=マイナス方向 False=プラス方向</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function JOGDriveSingle(ByVal axisnum As Integer, ByVal plusflag As Boolean) As Boolean

	''' <summary>
	''' JOGドライブ（全軸）
	''' </summary>
	''' <param name="plusflag">True=マイナス方向 False=プラス方向</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function JOGDriveAll(ByVal plusflag() As Boolean) As Boolean

	''' <summary>
	''' ドライブ速度設定（単一軸単位pulse）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">速度設定</param>
	''' <param name="act">ミリセコンド</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function SetSpeedSinglePulse(ByVal axisnum As Integer, ByVal value As Integer, ByVal act As Integer) As Boolean


	''' <summary>
	''' ドライブ速度設定（単一軸単位nanometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">速度設定</param>
	''' <param name="act">ミリセコンド</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function SetSpeedSingleNanometer(ByVal axisnum As Integer, ByVal value As Integer, ByVal act As Integer) As Boolean

	''' <summary>
	''' ドライブ速度設定（単一軸単位micrometer）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">速度設定</param>
	''' <param name="act">ミリセコンド</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function SetSpeedSingleMicrometer(ByVal axisnum As Integer, ByVal value As Double, ByVal act As Integer) As Boolean

	''' <summary>
	''' ドライブ速度設定（単一軸単位millimeter）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">速度設定</param>
	''' <param name="act">ミリセコンド</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function SetSpeedSingleMillimeter(ByVal axisnum As Integer, ByVal value As Double, ByVal act As Integer) As Boolean

	''' <summary>
	''' ドライブ速度設定（単一軸単位degree）
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">速度設定</param>
	''' <param name="act">ミリセコンド</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function SetSpeedSingleDegree(ByVal axisnum As Integer, ByVal value As Double, ByVal act As Integer) As Boolean

	''' <summary>
	''' ドライブ速度設定（自由軸単位pulse）
	''' </summary>
	''' <param name="value">速度設定</param>
	''' <param name="act">ミリセコンド</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function SetSpeedAllPulse(ByVal value() As Integer, ByVal act() As Integer) As Boolean

	''' <summary>
	''' ドライブ速度設定（自由軸単位nanometer）
	''' </summary>
	''' <param name="value">速度設定</param>
	''' <param name="act">ミリセコンド</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function SetSpeedAllNanometer(ByVal value() As Integer, ByVal act() As Integer) As Boolean

	''' <summary>
	''' ドライブ速度設定（自由軸単位micrometer）
	''' </summary>
	''' <param name="value">速度設定</param>
	''' <param name="act">ミリセコンド</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function SetSpeedAllMicrometer(ByVal value() As Double, ByVal act() As Integer) As Boolean

	''' <summary>
	''' ドライブ速度設定（自由軸単位millimeter）
	''' </summary>
	''' <param name="value">速度設定</param>
	''' <param name="act">ミリセコンド</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function SetSpeedAllMillimeter(ByVal value() As Double, ByVal act() As Integer) As Boolean

	''' <summary>
	''' ドライブ速度設定（自由軸単位degree）
	''' </summary>
	'''		<param name="value">速度設定</param>
	'''		<param name="act">ミリセコンド</param>
	'''	<returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function SetSpeedAllDegree(ByVal value() As Double, ByVal act() As Integer) As Boolean

	''' <summary>
	''' 直線補間、円弧補間、ON/OFFコントロール補間ドライブ（単位pulse）
	''' </summary>
	''' <param name="move_x">x軸方向への移動量</param>
	''' <param name="move_y">y軸方向への移動量</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function LinearInterpolationPulse(ByVal move_x As Integer, ByVal move_y As Integer) As Boolean

	''' <summary>
	''' 直線補間、円弧補間、ON/OFFコントロール補間ドライブ（単位nanometer）
	''' </summary>
	''' <param name="move_x">x軸方向への移動量</param>
	''' <param name="move_y">y軸方向への移動量</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function LinearInterpolationNanometer(ByVal move_x As Integer, ByVal move_y As Integer) As Boolean

	''' <summary>
	''' 直線補間、円弧補間、ON/OFFコントロール補間ドライブ（単位micrometer）
	''' </summary>
	''' <param name="move_x">x軸方向への移動量</param>
	''' <param name="move_y">y軸方向への移動量</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function LinearInterpolationMicrometer(ByVal move_x As Double, ByVal move_y As Double) As Boolean

	''' <summary>
	''' 直線補間、円弧補間、ON/OFFコントロール補間ドライブ（単位millimeter）
	''' </summary>
	''' <param name="move_x">x軸方向への移動量</param>
	''' <param name="move_y">y軸方向への移動量</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function LinearInterpolationMillimeter(ByVal move_x As Double, ByVal move_y As Double) As Boolean

	''' <summary>
	''' 分解能を設定
	''' </summary>
	''' <param name="axisnum">軸番号</param>
	''' <param name="value">設定値</param>
	''' <returns>True=成功 False=失敗</returns>
	Public MustOverride Function SetResolution(ByVal axisnum As Integer, ByVal value As Integer) As Boolean
#End Region

#Region "Generic Command"
	''' <summary>
	''' 送信コマンドの設定と応答コマンドを返す
	''' </summary>
	''' <param name="sendcom">送信コマンド</param>
	''' <returns>True=成功 False=失敗</returns>
	''' <remarks></remarks>
	Public MustOverride Function GenericCommand(ByVal sendcom As String) As Boolean
#End Region

End Class
