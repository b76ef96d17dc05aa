' Controls a two-axis stage through a text command protocol on a serial port, implementing
' clsStageControlBase. Per-axis state lives in a list of clsStageAxisTECH objects: the Get and Set
' members touch only that cache, while UpdateStatus and PositioningStatus refresh position, limit
' state and the busy flag from replies. Unit-based drive and speed calls divide by per-axis
' factors and pass pulses to the pulse methods, which clip targets to stroke limits and write
' commands. Each exchange holds lock_communication and discards both buffers first. Drive commands
' read no reply, so callers poll status, and UpdateStatus should run before relative moves or
' origin resets, which use cached positions.
Imports System.IO.Ports
Imports SGLib.FileIO

''' <summary>
''' Besides the SerialPort reference, an instance holds only the axis cache, flags and recorded
''' strings. The port is handed in by the caller, so two instances built on one SerialPort object
''' share its settings and its open state, and closing through one closes it for the other.
''' </summary>
Public Class clsStageControlTECH
    Inherits clsStageControlBase

    '定数'
    '機種名'
    Public Const CONTROLLER_MODEL_DEFAULT As String = "FC-101G"
    '軸数'
    Public Const AXIS_COUNT_DEFAULT As Integer = 2
    'Busyフラグ'
    Public Const BUSY_FLAG_DEFAULT As Integer = 0
    '送受信コマンド'
    Public Const SEND_COMMAND_DEFAULT As String = ""
    ''' <summary>
    ''' The two command defaults seed send_command and recieve_command, so SendCommand and
    ''' RecieveCommand return these values until the first GenericCommand call replaces them.
    ''' </summary>
    Public Const RECIEVE_COMMAND_DEFAULT As String = ""

    ' RS232C 設定値'
    Public Const PORT_NAME_DEFAULT As String = "COM1"
    ''' <summary>
    ''' Five standard rates. The BaudRate property takes any Integer, so this enum only supplies
    ''' named values and the default. A member converts to its number, for example BR_19200 to
    ''' 19200.
    ''' </summary>
    Public Enum BaudRateKind
        BR_2400 = 2400
        BR_4800 = 4800
        BR_9600 = 9600
        BR_19200 = 19200
        BR_38400 = 38400
    End Enum
    ''' <summary>
    ''' Applied only when the constructor receives a port that is still closed; assigning it to the
    ''' port's Integer BaudRate yields 9600.
    ''' </summary>
    Public Const BAUDRATE_DEFAULT As BaudRateKind = BaudRateKind.BR_9600
    ''' <summary>
    ''' Milliseconds a WriteLine may block before it throws a TimeoutException. Every sending method
    ''' catches that exception, stores its message and returns False.
    ''' </summary>
    Public Const WRITE_TIMEOUT_DEFAULT As Integer = 500
    ''' <summary>
    ''' Milliseconds ReadLine waits for a complete delimited line. UpdateStatus, PositioningStatus
    ''' and GenericCommand return False when the controller stays silent longer than this, or when
    ''' it sends text without the delimiter.
    ''' </summary>
    Public Const READ_TIMEOUT_DEFAULT As Integer = 500
    Public Const DATABITS_DEFAULT As Integer = 8
    Public Const PARITY_DEFAULT As Parity = Parity.None
    Public Const STOPBITS_DEFAULT As StopBits = StopBits.One
    ''' <summary>
    ''' RTS/CTS hardware flow control is the default, so writes wait on the controller's
    ''' clear-to-send line and can hit the write timeout if that line is never asserted.
    ''' </summary>
    Public Const HANDSHAKE_DEFAULT As Handshake = Handshake.RequestToSend
    ''' <summary>
    ''' Becomes the port's NewLine. WriteLine appends it to every command and ReadLine splits
    ''' replies on it, so it must match the line ending the controller sends and expects.
    ''' </summary>
    Public Const DELIMITER_DEFAULT As String = vbCrLf

    '変数'
    '各軸の状態'
    Private axis As New List(Of clsStageAxisTECH)
    'シリアルポート'
    Private comports As SerialPort
    '機種'
    Private controller_model As String
    '軸数'
    Private axis_count As Integer
    '動作状態'
    Private busy_flag As Boolean
    '送受信コマンド'
    Private send_command, recieve_command As String
    '最後のエラーメッセージ'
    Private last_errormessage As String
    'ログ書き込み'
    Private log_writer As LogWriter
    'ログを記録するか'
    Private status_log_flag As Boolean
    ''' <summary>
    ''' drive_log_flag gates logging of origin, stop, drive and speed commands, and status_log_flag
    ''' gates the Q: and !: exchanges including their replies. Both start False by language default,
    ''' so nothing reaches log_writer until the write-only properties set them. GenericCommand logs
    ''' under neither flag.
    ''' </summary>
    Private drive_log_flag As Boolean

    'クリティカルセクション制御'
    Private lock_communication As New Object

    ''###############################################################################
    ''#以下プロパティ
    ''###############################################################################
    '機種'
    Public Overrides Property ControllerModel() As String
        Get
            Return controller_model
        End Get
        Set(ByVal value As String)
            ' Stores any string without contacting the device; the value comes back only through
            ' the getter.
            controller_model = value
        End Set
    End Property
    '軸数'
    Public Overrides Property AxisNum() As Integer
        Get
            Return axis_count
        End Get
        Set(ByVal value As Integer)
            ' The axis list is filled once in the constructor and never resized, yet every
            ' per-axis loop and every range check uses axis_count. A value larger than the number
            ' of created entries makes those loops index past the list. A smaller value hides the
            ' upper axes from getters, setters and all-axis commands.
            axis_count = value
        End Set
    End Property
    'ビジーフラグ'
    Public Overrides ReadOnly Property IsBusy() As Boolean
        Get
            ' Cached flag, changed only when UpdateStatus or PositioningStatus parses a B or R
            ' reply. Drive methods leave it alone, so it can still read False right after a move
            ' was sent, until status is polled again.
            Return busy_flag
        End Get
    End Property
    '送受信コマンド'
    Public Overrides ReadOnly Property SendCommand() As String
        Get
            ' Holds only what GenericCommand last wrote. Commands sent by the drive, origin, speed
            ' and status methods are not recorded here.
            Return send_command
        End Get
    End Property
    Public Overrides ReadOnly Property RecieveCommand() As String
        Get
            Return recieve_command
        End Get
    End Property
    'ログ関連'
    Public Overrides WriteOnly Property StatusLogFlag() As Boolean
        Set(ByVal value As Boolean)
            ' Turns on logging for UpdateStatus and PositioningStatus. These are the only methods
            ' that log received text as well as sent text.
            status_log_flag = value
        End Set
    End Property
    Public Overrides WriteOnly Property DriveLogFlag() As Boolean
        Set(ByVal value As Boolean)
            drive_log_flag = value
        End Set
    End Property
    '最後のエラーメッセージ'
    Public Overrides ReadOnly Property LastErrorMessage() As String
        Get
            ' Written on every caught exception, by CheckSpeedParameters and by the unsupported
            ' commands. It is never cleared when a later call succeeds, so it is meaningful only
            ' right after a False return.
            Return last_errormessage
        End Get
    End Property
    'RS232C 設定項目'
    Public Overrides Property PortName() As String
        Get
            ' Reads straight from the shared port, so a change made through another holder of the
            ' same SerialPort object shows up here.
            Return comports.PortName
        End Get
        Set(ByVal value As String)
            ' Nothing falls back to the default port name. VB string equality treats Nothing and
            ' an empty string as equal, so an empty name falls back to the default too.
            If value = Nothing Then
                comports.PortName = PORT_NAME_DEFAULT
            Else
                comports.PortName = value
            End If
        End Set
    End Property
    Public Overrides Property PortNumber() As Integer
        Get
            Dim return_value As Integer = 0
            ' Removes every COM substring and parses what remains. For example, COM12 gives 12,
            ' while a name that leaves letters or nothing behind fails TryParse and yields 0
            ' instead of throwing.
            Dim temp As String = comports.PortName.Replace("COM", "")
            If Integer.TryParse(temp, return_value) = True Then
                Return return_value
            End If
            Return 0
        End Get
        Set(ByVal value As Integer)
            ' Builds the name from the number, so 5 gives COM5. SerialPort rejects a PortName
            ' change on an open port with an exception, so set this before Open or ConnectDevice.
            comports.PortName = "COM" & value.ToString
        End Set
    End Property
    Public Overrides Property BaudRate() As Integer
        Get
            Return comports.BaudRate
        End Get
        Set(ByVal value As Integer)
            ' Passed straight to the port, which does its own validation. No check against
            ' BaudRateKind is made, so any rate the serial driver accepts goes through.
            comports.BaudRate = value
        End Set
    End Property
    Public Overrides Property WriteTimeOut() As Integer
        Get
            Return comports.WriteTimeout
        End Get
        Set(ByVal value As Integer)
            comports.WriteTimeout = value
        End Set
    End Property
    Public Overrides Property ReadTimeOut() As Integer
        Get
            ' Also governs the single-line reads in UpdateStatus, PositioningStatus and
            ' GenericCommand; raising it makes a missing controller take longer to report False.
            Return comports.ReadTimeout
        End Get
        Set(ByVal value As Integer)
            comports.ReadTimeout = value
        End Set
    End Property
    Public Overrides Property DataBits() As Integer
        Get
            Return comports.DataBits
        End Get
        Set(ByVal value As Integer)
            comports.DataBits = value
        End Set
    End Property
    ''' <summary>
    ''' This and the other serial properties through Delimiter pass straight to the shared port
    ''' without their own validation. A change therefore affects every user of that SerialPort
    ''' object, not only this instance.
    ''' </summary>
    Public Overrides Property Parity() As Parity
        Get
            Return comports.Parity
        End Get
        Set(ByVal value As Parity)
            comports.Parity = value
        End Set
    End Property
    Public Overrides Property StopBits() As StopBits
        Get
            Return comports.StopBits
        End Get
        Set(ByVal value As StopBits)
            comports.StopBits = value
        End Set
    End Property
    Public Overrides Property HandShake() As Handshake
        Get
            Return comports.Handshake
        End Get
        Set(ByVal value As Handshake)
            comports.Handshake = value
        End Set
    End Property
    Public Overrides Property Delimiter() As String
        Get
            ' Returns the port's current NewLine. That equals DELIMITER_DEFAULT only when the
            ' constructor configured a closed port and no one changed it afterwards.
            Return comports.NewLine
        End Get
        Set(ByVal value As String)
            comports.NewLine = value
        End Set
    End Property
    Public Overrides ReadOnly Property IsOpen() As Boolean
        Get
            ' True after Open or ConnectDevice succeeds, and also when the caller passed in a port
            ' that was already open.
            Return comports.IsOpen
        End Get
    End Property

    ''' <summary>
    ''' ByRef is not used to replace the caller's variable: only the reference is stored. The class
    ''' never disposes the port, so the caller keeps responsibility for its lifetime.
    ''' </summary>
    Public Sub New(ByRef ports As SerialPort)
        '初期設定'
        controller_model = CONTROLLER_MODEL_DEFAULT
        ' axis_count is set before the loop, so the list ends up with AXIS_COUNT_DEFAULT entries,
        ' index 0 and 1 for axis numbers 1 and 2.
        axis_count = AXIS_COUNT_DEFAULT
        '各軸インスタンスの作成'
        For i As Integer = 0 To axis_count - 1
            '軸数分作る'
            axis.Add(New clsStageAxisTECH)
        Next i
        ' The instance starts not busy, with no commands recorded and no error text, until the
        ' first exchange with the controller.
        busy_flag = False                           '動作状態'
        send_command = SEND_COMMAND_DEFAULT         '送信コマンド'
        recieve_command = RECIEVE_COMMAND_DEFAULT
        last_errormessage = ""
        'RS-232C COM設定値'
        comports = ports
        ' Defaults are written only to a closed port, so a port already opened elsewhere keeps its
        ' current settings. SerialPort would also refuse a PortName change on an open port.
        If comports.IsOpen = False Then
            comports.PortName = PORT_NAME_DEFAULT
            comports.BaudRate = BAUDRATE_DEFAULT
            comports.WriteTimeout = WRITE_TIMEOUT_DEFAULT
            comports.ReadTimeout = READ_TIMEOUT_DEFAULT
            comports.DataBits = DATABITS_DEFAULT
            comports.Parity = PARITY_DEFAULT
            comports.StopBits = STOPBITS_DEFAULT
            comports.Handshake = HANDSHAKE_DEFAULT
            comports.NewLine = DELIMITER_DEFAULT
        End If
        'ログの設定'
        log_writer = New LogWriter()
        ' The log writer is created even when both log flags stay False. Entries reach it only
        ' through the EnqueueString calls that those flags gate.
        log_writer.FileNameAddDate = "StageControllerStatusLog"
        log_writer.AddTimeText = True
    End Sub
    '########################################################################################

    ''###############################################################################
    ''#以下状態取得
    ''###############################################################################

    '-------------------------------------------------------------------------------
    '　名称：GetPositionPulse
    '　機能：パルス単位での現在位置を取得する関数
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Integer]
    '  　　現在位置[パルス単位]、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetPositionPulse(ByVal axisnum As Integer) As Integer
        ' Axis numbers are 1-based: Case 1 To axis_count maps 1 to index 0. Anything outside that
        ' range, including 0 and negative numbers, returns 0 instead of throwing. The value is the
        ' one last parsed by UpdateStatus, not a fresh read from the controller.
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PositionPulse
            Case Else
                Return 0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetPositionNanometer
    '　機能：ナノメートル単位での現在位置を取得する関数
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Integer]
    '  　　現在位置[ナノメートル単位]、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetPositionNanometer(ByVal axisnum As Integer) As Integer
        ' This class writes only PositionPulse. The nanometer figure is read from the axis object
        ' as it stands, with the same 1-based guard returning 0 for a bad axis number.
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PositionNanometer
            Case Else
                Return 0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetPositionMicrometer
    '　機能：マイクロメートル単位での現在位置を取得する関数
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '  　　現在位置[マイクロメートル単位]、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetPositionMicrometer(ByVal axisnum As Integer) As Double
        ' Double result. An invalid axis number returns 0.0, which a caller cannot tell apart from
        ' an axis that sits at zero.
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PositionMicrometer
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetPositionMillimeter
    '　機能：ミリメートル単位での現在位置を取得する関数
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '  　　現在位置[ミリメートル単位]、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetPositionMillimeter(ByVal axisnum As Integer) As Double
        ' Same guard and cached-read behaviour in millimeters. Check the axis number beforehand if
        ' 0.0 must be distinguished from an error.
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PositionMillimeter
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetPositionDegree
    '　機能：度単位での現在位置を取得する関数
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '  　　現在位置[度単位]、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetPositionDegree(ByVal axisnum As Integer) As Double
        ' Degree reading with the same fallback of 0.0 for an axis number outside 1 to axis_count.
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PositionDegree
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetLimitSignal
    '　機能：各軸のリミット状態を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Integer]
    '  　　リミット状態、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetLimitSignal(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                ' UpdateStatus sets LimitState to None, Hard or Soft from
                ' clsStageAxisTECH.AxisLimitState, and this method returns it as its underlying
                ' Integer. A bad axis number returns 0.
                Return axis(axisnum - 1).LimitState
            Case Else
                Return 0
        End Select
    End Function

    '########################################################################################

    ''###############################################################################
    ''#以下状態設定
    ''###############################################################################
    '-------------------------------------------------------------------------------
    '　名称：GetPulseToNanometer
    '　機能：ナノメートルをパルスに換算する数値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Integer]
    '　　パルスあたりナノメートル、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetPulseToNanometer(ByVal axisnum As Integer) As Integer
        ' This factor is the divisor that every nanometer drive, relative-move and speed method
        ' uses to turn nanometers into pulses.
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PulseToNanometer
            Case Else
                Return 0
        End Select
    End Function


    '-------------------------------------------------------------------------------
    '　名称：SetPulseToNanometer
    '　機能：ナノメートルをパルスに換算する数値の設定
    '　引数：axisnum - 設定したい軸番号[1-]
    '  　　　value   - 設定したい値[パルスあたりナノメートル][>0]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetPulseToNanometer(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                ' No range check is made here, although the header asks for a value above 0. A
                ' zero factor makes the later nanometer divisions produce Infinity or NaN, and
                ' converting that to Integer throws an OverflowException before any command is
                ' sent.
                axis(axisnum - 1).PulseToNanometer = value
            Case Else
        End Select
    End Sub
    '-------------------------------------------------------------------------------
    '　名称：GetPulseToMicrometer
    '　機能：マイクロメートルをパルスに換算する数値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '　　パルスあたりマイクロメートル、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetPulseToMicrometer(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                ' Divisor for the micrometer drive, relative-move and speed methods. A factor of 0
                ' makes those conversions throw before anything reaches the port.
                Return axis(axisnum - 1).PulseToMicrometer
            Case Else
                Return 0.0
        End Select
    End Function


    '-------------------------------------------------------------------------------
    '　名称：GetPulseToMillimeter
    '　機能：ミリメートルをパルスに換算する数値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '　　パルスあたりミリメートル、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetPulseToMillimeter(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                ' Divisor for millimeter targets, pitches and speeds. For example, 1.5 mm at 0.001
                ' mm per pulse becomes 1500 pulses.
                Return axis(axisnum - 1).PulseToMillimeter
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetPulseToDegree
    '　機能：度をパルスに換算する数値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '　　パルスあたり度数、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetPulseToDegree(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                ' Divisor for degree targets, pitches and speeds. For example, 90 degrees at 0.01
                ' degrees per pulse gives 9000 pulses.
                Return axis(axisnum - 1).PulseToDegree
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetOffsetMoriginPulse
    '　機能：原点位置の取得[パルス単位])
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Integer]
    '  　　原点位置、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetOffsetMoriginPulse(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                ' The pulse offset is the sum of the cached positions taken at each
                ' SetLogicalOrigin call since the last mechanical origin return, which resets it
                ' to 0. Stroke clipping, jog targets and the soft-limit check subtract it, which
                ' moves limits kept in the unshifted frame into the controller's current frame.
                Return axis(axisnum - 1).OffsetMoriginPulse
            Case Else
                Return 0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetOffsetMoriginNanometer
    '　機能：原点位置の取得[ナノメートル単位])
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Integer]
    '  　　原点位置、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetOffsetMoriginNanometer(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                ' Read from the axis object as it stands. Within this class, only the pulse offset
                ' is changed by origin operations.
                Return axis(axisnum - 1).OffsetMoriginNanometer
            Case Else
                Return 0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetOffsetMoriginMicrometer
    '　機能：原点位置の取得[マイクロメートル単位])
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '  　　原点位置、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetOffsetMoriginMicrometer(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                ' Double offset read as stored on the axis object; a bad axis number gives 0.0.
                Return axis(axisnum - 1).OffsetMoriginMicrometer
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetOffsetMoriginMillimeter
    '　機能：原点位置の取得[ミリメートル単位])
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '  　　原点位置、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetOffsetMoriginMillimeter(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).OffsetMoriginMillimeter
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetOffsetMoriginDegree
    '　機能：原点位置の取得[度単位])
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '  　　原点位置、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetOffsetMoriginDegree(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).OffsetMoriginDegree
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：SetOffsetMoriginPulse
    '　機能：原点位置の設定[パルス単位])
    '　引数：axisnum - 設定したい軸番号[1-]
    '        value   - 原点値[パルス単位]
    '   戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetOffsetMoriginPulse(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                ' Overwrites the accumulated offset directly, and the new value takes effect at
                ' the next clip. For example, with MaxStrokePulse 10000, an offset of 2000 caps
                ' absolute targets at 8000.
                axis(axisnum - 1).OffsetMoriginPulse = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetOffsetMoriginNanometer
    '　機能：原点位置の設定[ナノメートル単位])
    '　引数：axisnum - 設定したい軸番号[1-]
    '        value   - 原点値[ナノメートル単位]
    '   戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetOffsetMoriginNanometer(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                ' Writes the nanometer offset on the axis object. The stroke clipping in this
                ' class reads only OffsetMoriginPulse.
                axis(axisnum - 1).OffsetMoriginNanometer = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetOffsetMoriginMicrometer
    '　機能：原点位置の設定[マイクロメートル単位])
    '　引数：axisnum - 設定したい軸番号[1-]
    '        value   - 原点値[マイクロメートル単位]
    '   戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetOffsetMoriginMicrometer(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                ' The Double value goes to the axis object unchanged. An axis number outside the
                ' range is ignored silently, with no error text set.
                axis(axisnum - 1).OffsetMoriginMicrometer = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetOffsetMoriginMillimeter
    '　機能：原点位置の設定[ミリメートル単位])
    '　引数：axisnum - 設定したい軸番号[1-]
    '        value   - 原点値[ミリメートル単位]
    '   戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetOffsetMoriginMillimeter(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).OffsetMoriginMillimeter = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetOffsetMoriginDegree
    '　機能：原点位置の設定[度単位])
    '　引数：axisnum - 設定したい軸番号[1-]
    '        value   - 原点値[度単位]
    '   戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetOffsetMoriginDegree(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).OffsetMoriginDegree = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：GetStrokeLimitMaxPulse
    '　機能：各軸のパルス単位での最大ストローク値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Integer]
    '   最大ストローク値、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetStrokeLimitMaxPulse(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                ' This limit is kept in the frame before origin offsets. The effective upper bound
                ' for targets is MaxStrokePulse minus OffsetMoriginPulse.
                Return axis(axisnum - 1).MaxStrokePulse
            Case Else
                Return 0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetStrokeLimitMaxNanometer
    '　機能：各軸のナノメートル単位での最大ストローク値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Integer]
    '   最大ストローク値、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetStrokeLimitMaxNanometer(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                ' Nanometer form read from the axis object; the clip and the jog targets in this
                ' class use only the pulse limits.
                Return axis(axisnum - 1).MaxStrokeNanometer
            Case Else
                Return 0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetStrokeLimitMaxMicrometer
    '　機能：各軸のマイクロメートル単位での最大ストローク値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '   最大ストローク値、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetStrokeLimitMaxMicrometer(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MaxStrokeMicrometer
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetStrokeLimitMaxMillimeter
    '　機能：各軸のミリメートル単位での最大ストローク値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '   最大ストローク値、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetStrokeLimitMaxMillimeter(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MaxStrokeMillimeter
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetStrokeLimitMaxDegree
    '　機能：各軸の度単位での最大ストローク値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '   最大ストローク値、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetStrokeLimitMaxDegree(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MaxStrokeDegree
            Case Else
                Return 0.0
        End Select
    End Function


    '-------------------------------------------------------------------------------
    '　名称：GetStrokeLimitMinPulse
    '　機能：各軸のパルス単位での最小ストローク値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Integer]
    '   最小ストローク値、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetStrokeLimitMinPulse(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                ' Lower limit in the same unshifted frame. TrimStrokeLimitPulse and the jog
                ' methods use MinStrokePulse minus the offset.
                Return axis(axisnum - 1).MinStrokePulse
            Case Else
                Return 0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetStrokeLimitMinNanometer
    '　機能：各軸のナノメートル単位での最小ストローク値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Integer]
    '   最小ストローク値、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetStrokeLimitMinNanometer(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MinStrokeNanometer
            Case Else
                Return 0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetStrokeLimitMinMicrometer
    '　機能：各軸のマイクロメートル単位での最小ストローク値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '   最小ストローク値、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetStrokeLimitMinMicrometer(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MinStrokeMicrometer
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetStrokeLimitMinMillimeter
    '　機能：各軸のミリメートル単位での最小ストローク値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '   最小ストローク値、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetStrokeLimitMinMillimeter(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MinStrokeMillimeter
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetStrokeLimitMinDegree
    '　機能：各軸の度単位での最小ストローク値を返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '   最小ストローク値、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetStrokeLimitMinDegree(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MinStrokeDegree
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：SetStrokeLimitMaxPulse
    '　機能：各軸のパルス単位での最大ストローク値を設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　value   - 設定したいストローク値[パルス単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetStrokeLimitMaxPulse(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                ' Changes only the cached limit used when clipping targets. Nothing is sent to the
                ' controller, and an invalid axis number is ignored without setting error text.
                axis(axisnum - 1).MaxStrokePulse = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetStrokeLimitMaxNanometer
    '　機能：各軸のナノメートル単位での最大ストローク値を設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　value   - 設定したいストローク値[ナノメートル単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetStrokeLimitMaxNanometer(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                ' Stored on the axis object. Clipping compares only against the pulse limits, so
                ' set MaxStrokePulse when moves must be bounded.
                axis(axisnum - 1).MaxStrokeNanometer = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetStrokeLimitMaxMicrometer
    '　機能：各軸のマイクロメートル単位での最大ストローク値を設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　value   - 設定したいストローク値[マイクロメートル単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetStrokeLimitMaxMicrometer(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MaxStrokeMicrometer = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetStrokeLimitMaxMillimeter
    '　機能：各軸のミリメートル単位での最大ストローク値を設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　value   - 設定したいストローク値[ミリメートル単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetStrokeLimitMaxMillimeter(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MaxStrokeMillimeter = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetStrokeLimitMaxDegree
    '　機能：各軸の度単位での最大ストローク値を設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　value   - 設定したいストローク値[度単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetStrokeLimitMaxDegree(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MaxStrokeDegree = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetStrokeLimitMinPulse
    '　機能：各軸のパルス単位での最小ストローク値を設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　value   - 設定したいストローク値[パルス単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetStrokeLimitMinPulse(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                ' Takes effect at the next drive call. TrimStrokeLimitPulse tests this lower bound
                ' before the upper one.
                axis(axisnum - 1).MinStrokePulse = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetStrokeLimitMinNanometer
    '　機能：各軸のナノメートル単位での最小ストローク値を設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　value   - 設定したいストローク値[ナノメートル単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetStrokeLimitMinNanometer(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MinStrokeNanometer = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetStrokeLimitMinMicrometer
    '　機能：各軸のマイクロメートル単位での最小ストローク値を設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　value   - 設定したいストローク値[マイクロメートル単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetStrokeLimitMinMicrometer(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MinStrokeMicrometer = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetStrokeLimitMinMillimeter
    '　機能：各軸のミリメートル単位での最小ストローク値を設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　value   - 設定したいストローク値[ミリメートル単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetStrokeLimitMinMillimeter(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MinStrokeMillimeter = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetStrokeLimitMinDegree
    '　機能：各軸の度単位での最小ストローク値を設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　value   - 設定したいストローク値[度単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetStrokeLimitMinDegree(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MinStrokeDegree = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：GetSpeedPulse
    '　機能：各軸の現在の速度をパルス単位で返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Integer]
    '  　　速度、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetSpeedPulse(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                ' Cached speed, written after SetSpeedSinglePulse or SetSpeedAllPulse succeeds. It
                ' is never read back from the controller.
                Return axis(axisnum - 1).SpeedValuePulse
            Case Else
                Return 0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetSpeedNanometer
    '　機能：各軸の現在の速度をナノメートル単位で返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Integer]
    '  　　速度、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetSpeedNanometer(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                ' Nanometer speed read from the axis object. The controller's speed changes only
                ' through the speed-setting methods that send D: lines.
                Return axis(axisnum - 1).SpeedValueNanometer
            Case Else
                Return 0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetSpeedMicrometer
    '　機能：各軸の現在の速度をマイクロメートル単位で返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '  　　速度、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetSpeedMicrometer(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).SpeedValueMicrometer
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetSpeedMillimeter
    '　機能：各軸の現在の速度をミリメートル単位で返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '  　　速度、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetSpeedMillimeter(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).SpeedValueMillimeter
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：GetSpeedDegree
    '　機能：各軸の現在の速度を度単位で返す
    '　引数：axisnum - 取得したい軸番号[1-]
    '　戻値：[Double]
    '  　　速度、軸番号が範囲外の場合は0
    '-------------------------------------------------------------------------------
    Public Overrides Function GetSpeedDegree(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).SpeedValueDegree
            Case Else
                Return 0.0
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '　名称：SetSpeedPulse
    '　機能：各軸の現在の速度をパルス単位で設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '  　　　value   - 設定したい速度[パルス単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetSpeedPulse(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                ' Updates only the cache. The controller's speed changes through
                ' SetSpeedSinglePulse or SetSpeedAllPulse, which send D: and ACC: lines.
                axis(axisnum - 1).SpeedValuePulse = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetSpeedNanometer
    '　機能：各軸の現在の速度をナノメートル単位で設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '  　　　value   - 設定したい速度[ナノメートル単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetSpeedNanometer(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                ' Cache only, like the pulse variant. Nothing here converts the value or checks it
                ' against the 1 to 100000 range.
                axis(axisnum - 1).SpeedValueNanometer = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetSpeedMicrometer
    '　機能：各軸の現在の速度をマイクロメートル単位で設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '  　　　value   - 設定したい速度[マイクロメートル単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetSpeedMicrometer(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).SpeedValueMicrometer = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetSpeedMillimeter
    '　機能：各軸の現在の速度をミリメートル単位で設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '  　　　value   - 設定したい速度[ミリメートル単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetSpeedMillimeter(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).SpeedValueMillimeter = value
            Case Else
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    '　名称：SetSpeedDegree
    '　機能：各軸の現在の速度を度単位で設定する
    '　引数：axisnum - 設定したい軸番号[1-]
    '  　　　value   - 設定したい速度[度単位]
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetSpeedDegree(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).SpeedValueDegree = value
            Case Else
        End Select
    End Sub


    '-------------------------------------------------------------------------------
    ' 　名称：GetAccelTime
    ' 　機能：各軸の加速時間をミリ秒単位で返す [ミリ秒]
    ' 　<--  axisnum - 取得したい軸番号[1-]
    ' 　-->  [Integer] 加速時間、軸番号が範囲外の場合は100
    '-------------------------------------------------------------------------------
    Public Overrides Function GetAccelTime(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                ' Cached acceleration time in milliseconds. The speed-setting methods write it
                ' together with the speed.
                Return axis(axisnum - 1).SpeedActMillisecond
            Case Else
                ' Unlike the other getters, an invalid axis number returns 100 rather than 0.
                Return 100
        End Select
    End Function

    '-------------------------------------------------------------------------------
    ' 　名称：SetAccelTime
    ' 　機能：各軸の加速時間をミリ秒単位で設定する [ミリ秒]
    ' 　<--  axisnum - 設定したい軸番号[1-]
    ' 　<--  value   - 設定する加速時間[ミリ秒]
    ' 　-->  なし
    '-------------------------------------------------------------------------------
    Public Overrides Sub SetAccelTime(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                ' Cache only: no ACC: line is sent, so the controller keeps the time last sent by
                ' a speed-setting method.
                axis(axisnum - 1).SpeedActMillisecond = value
            Case Else
        End Select
    End Sub

    '########################################################################################

    ''###############################################################################
    ''#以下状態更新
    ''###############################################################################
    '-------------------------------------------------------------------------------
    '　名称：UpdateStatus
    '　機能：装置状態の更新
    '　引数：なし
    '  　　　
    '　戻値：[Boolean]
    '  　　取得成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function UpdateStatus() As Boolean
        ' Returns True once the reply has been parsed, and False with the exception text when
        ' writing, reading or parsing throws. It is the only writer of PositionPulse, which
        ' relative moves and logical origin resets read, so it should run before those.
        Dim sendcom As String = ""          '送信コマンド'
        Dim comstring As String = ""    '返ってきた文字列'
        ' Holding the lock across the write and the read keeps another thread's command from
        ' landing between Q: and its reply, which would otherwise be read as the status line.
        SyncLock (lock_communication)
            Try
                comstring = ""
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                'コマンドの送信'
                sendcom = "Q:"
                comports.WriteLine(sendcom)
                If status_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                '状態の受信（文頭[フォーカス]-文末[改行コード]まで読み込む)'
                comstring = comports.ReadLine()
                ' The reply is read at fixed zero-based offsets: a sign at 10*i with eight digits
                ' after it for axis i, limit characters at 22 and 24, and the busy character at
                ' 31. Mid is 1-based, so Mid(comstring, 2 + 10 * i, 8) takes characters 1 to 8 for
                ' the first axis and 11 to 18 for the second.
                If status_log_flag = True Then
                    log_writer.EnqueueString("[Recieve] " & comstring)
                End If
                '文字列を分解する'
                '各軸位置'
                For i As Integer = 0 To axis_count - 1
                    'データ'
                    axis(i).PositionPulse = CInt(Mid(comstring, 2 + 10 * i, 8))
                    '符号'
                    If comstring(10 * i) = "-"c Then
                        ' CInt parses the digits as unsigned, so the separate sign character flips
                        ' the value. A '-' at offset 0 followed by 00001234 gives -1234, and any
                        ' other character there leaves it positive. Non-numeric digits throw
                        ' InvalidCastException and the method returns False.
                        axis(i).PositionPulse *= -1
                    End If
                Next i
                'リミット状態'
                ''ここでのリミット状態は電気的リミットのみ取得''
                Select Case comstring(22)
                    ' K or M marks the first axis as free of a hard limit, and C or W marks it as
                    ' at one. Any other character leaves the state from the previous call
                    ' untouched.
                    Case "K"c, "M"c
                        axis(0).LimitState = clsStageAxisTECH.AxisLimitState.LimitState_None
                    Case "C"c, "W"c
                        axis(0).LimitState = clsStageAxisTECH.AxisLimitState.LimitState_Hard
                End Select
                ' Only these two fixed offsets are examined, so a third axis, if axis_count were
                ' raised, would never get a hard-limit state from this reply.
                Select Case comstring(24)
                    Case "K"c, "M"c
                        axis(1).LimitState = clsStageAxisTECH.AxisLimitState.LimitState_None
                    Case "C"c, "W"c
                        axis(1).LimitState = clsStageAxisTECH.AxisLimitState.LimitState_Hard
                End Select
                'ソフトウェアリミットのチェック'
                '電気的リミットが効いていない状態のみ、ソフトリミットをチェック'
                For i As Integer = 0 To axis_count - 1
                    ' A soft limit is reported only when the position equals a shifted stroke
                    ' bound exactly. For example, MaxStrokePulse 10000 with offset 2000 flags
                    ' position 8000. A position between the bounds does not clear a Soft state
                    ' left from an earlier call unless the limit character above has reassigned
                    ' it.
                    If axis(i).LimitState <> clsStageAxisTECH.AxisLimitState.LimitState_Hard Then
                        If axis(i).PositionPulse = (axis(i).MaxStrokePulse - axis(i).OffsetMoriginPulse) Then
                            axis(i).LimitState = clsStageAxisTECH.AxisLimitState.LimitState_Soft
                        ElseIf axis(i).PositionPulse = (axis(i).MinStrokePulse - axis(i).OffsetMoriginPulse) Then
                            axis(i).LimitState = clsStageAxisTECH.AxisLimitState.LimitState_Soft
                        End If
                    End If
                Next i
                ' The last offset read is 31, so a reply shorter than 32 characters throws
                ' IndexOutOfRangeException and returns False. Positions parsed before that point
                ' have already been written to the cache. B sets busy, R clears it, and any other
                ' character keeps the old flag.
                If comstring(31) = "B"c Then
                    busy_flag = True
                ElseIf comstring(31) = "R"c Then
                    busy_flag = False
                End If
                Return True
            Catch ex As Exception
                '送信中に例外が発生'
                last_errormessage = ex.Message
                ' Every failure along the way, timeouts included, ends here. The method never
                ' rethrows, so callers must check the Boolean and then read LastErrorMessage.
                Return False
            End Try
        End SyncLock
    End Function

    '-------------------------------------------------------------------------------
    '　名称：PositioningStatus
    '　機能：全軸の位置決め状態の取得
    '　引数：なし
    '  　　　
    '　戻値：[Boolean]
    '  　　取得成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function PositioningStatus() As Boolean
        ' A lighter poll than UpdateStatus: it sends !: and reads back only a busy indication,
        ' leaving positions and limits as they are.
        Dim sendcom As String = ""          '送信コマンド'
        Dim comstring As String = ""    '返ってきた文字列'
        SyncLock (lock_communication)
            Try
                comstring = ""
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                'コマンドの送信'
                sendcom = "!:"
                comports.WriteLine(sendcom)
                If status_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                '状態の受信（文頭[フォーカス]-文末[改行コード]まで読み込む)'
                comstring = comports.ReadLine()
                If status_log_flag = True Then
                    log_writer.EnqueueString("[Recieve] " & comstring)
                End If
                '文字列を分解する'
                Select Case comstring
                    ' The whole line is compared, so only a reply of exactly B or R changes the
                    ' flag. Any other reply still returns True and leaves IsBusy unchanged.
                    Case "B"
                        busy_flag = True
                    Case "R"
                        busy_flag = False
                End Select
                Return True
            Catch ex As Exception
                '送信中に例外が発生'
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function

    '########################################################################################

    ''###############################################################################
    ''#以下原点復帰
    ''###############################################################################

    '-------------------------------------------------------------------------------
    '　名称：ReturnMechanicalOriginSingle
    '　機能：単一軸における機械原点復帰動作
    '　引数：axisnum - 設定したい軸番号[1-]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function ReturnMechanicalOriginSingle(ByVal axisnum As Integer) As Boolean
        '一時変数'
        Dim sendcom As String = ""  '送信コマンド'
        ' The origin return only writes H: and does not wait for the move, so IsBusy stays at its
        ' last polled value until status is read again.
        SyncLock (lock_communication)
            Try
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                'Hコマンドの送信'
                'コマンド組み立て'
                sendcom = "H:" & axisnum.ToString
                ' Sends H: plus the axis number, for example H:2, without reading a reply. The
                ' axis offset is then reset to 0 so stroke limits apply unshifted again. An axis
                ' number outside the list still sends the command, and the index then throws
                ' inside the Try, giving False.
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                '各軸実測位置の初期化'
                axis(axisnum - 1).OffsetMoriginPulse = 0
                Return True
            Catch ex As Exception
                '送信中に例外が発生'
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function

    '-------------------------------------------------------------------------------
    '　名称：ReturnMechanicalOriginAll
    '　機能：全軸原点復帰動作
    '　引数：なし
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function ReturnMechanicalOriginAll() As Boolean
        '一時変数'
        Dim sendcom As String = ""  '送信コマンド'
        SyncLock (lock_communication)
            Try
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                'Hコマンドの送信'
                'コマンド組み立て'
                sendcom = "H:" & "W"
                ' H:W addresses every axis in one line, and afterwards every cached offset up to
                ' axis_count is reset to 0.
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                '各軸実測位置の初期化'
                For i As Integer = 0 To axis_count - 1
                    axis(i).OffsetMoriginPulse = 0
                Next i
                Return True
            Catch ex As Exception
                '送信中に例外が発生'
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function

    '-------------------------------------------------------------------------------
    '　名称：ReturnLogicalOriginSingle
    '　機能：単一軸論理原点復帰動作
    '　引数：axisnum - 設定したい軸番号[1-]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function ReturnLogicalOriginSingle(ByVal axisnum As Integer) As Boolean
        ' The logical origin is position 0 in the controller's current frame, so this is an
        ' absolute move to 0. It is still clipped to the shifted stroke bounds.
        Return AbsoluteDriveSinglePulse(axisnum, 0)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：ReturnLogicalOriginAll
    '　機能：全軸論理原点復帰動作
    '　引数：なし
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function ReturnLogicalOriginAll() As Boolean
        ' A new Integer array already holds zeros, one per axis. The loop only restates that
        ' before the all-axis absolute move.
        Dim targetpos(axis_count - 1) As Integer
        For i As Integer = 0 To axis_count - 1
            targetpos(i) = 0
        Next i
        Return AbsoluteDriveAllPulse(targetpos)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：SetLogicalOriginSingle
    '　機能：単一軸における現在の位置を論理的原点と設定する
    '        現在の座標を常に[0]と見なして動作
    '　引数：axisnum - 設定したい軸番号[1-]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function SetLogicalOriginSingle(ByVal axisnum As Integer) As Boolean
        '一時変数'
        Dim prepos As Integer                   '初期位置の保存'
        Dim sendcom As String = ""  '送信コマンド'
        SyncLock (lock_communication)
            Try
                ' The saved position is the cached one from the last UpdateStatus, not a fresh
                ' read, so a stale cache adds the wrong amount to the offset. After R:n is sent,
                ' the position is added to the offset: offset 0 with position 3000 becomes 3000,
                ' and a later reset at 500 makes it 3500.
                prepos = axis(axisnum - 1).PositionPulse
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                'コマンドの送信'
                sendcom = "R:" & axisnum.ToString
                ' R: plus the axis number, for example R:1. If this write throws, the offset is
                ' not changed, so cache and controller stay consistent.
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                '各軸実測位置の設定'
                axis(axisnum - 1).OffsetMoriginPulse += prepos
                Return True
            Catch ex As Exception
                '送信中に例外が発生'
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function

    '-------------------------------------------------------------------------------
    '　名称：SetLogicalOriginAll
    '　機能：全軸における現在の位置を論理的原点と設定する
    '　引数：なし
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function SetLogicalOriginAll() As Boolean
        '一時変数'
        Dim prepos() As Integer                   '初期位置の保存'
        Dim sendcom As String = ""  '送信コマンド'
        SyncLock (lock_communication)
            Try
                ' Each axis's cached position is captured before R:W goes out, so every offset
                ' grows by what that axis read at the last status update.
                ReDim prepos(axis_count - 1)
                For i As Integer = 0 To axis_count - 1
                    prepos(i) = axis(i).PositionPulse
                Next i
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                'コマンドの送信'
                sendcom = "R:" & "W"
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                '各軸実測位置の設定'
                For i As Integer = 0 To axis_count - 1
                    ' Offsets accumulate rather than being replaced, which keeps stroke bounds
                    ' stored in the unshifted frame valid after repeated resets.
                    axis(i).OffsetMoriginPulse += prepos(i)
                Next i
                Return True
            Catch ex As Exception
                '送信中に例外が発生'
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function

    '########################################################################################

    ''###############################################################################
    ''#以下駆動
    ''###############################################################################
    '-------------------------------------------------------------------------------
    '　名称：StopDriveSingle
    '　機能：単一軸における駆動の停止
    '　引数：axisnum - 設定したい軸番号[1-]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function StopDriveSingle(ByVal axisnum As Integer) As Boolean
        '一時変数'
        Dim sendcom As String = ""  '送信コマンド'
        SyncLock (lock_communication)
            Try
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                'コマンドの送信'
                sendcom = "L:" & axisnum.ToString
                ' L: plus the axis number, for example L:1. True only means the line was written,
                ' not that motion has stopped.
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                Return True
            Catch ex As Exception
                '送信中に例外が発生'
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function

    '-------------------------------------------------------------------------------
    '　名称：StopDriveAll
    '　機能：全軸における駆動の停止
    '　引数：なし
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function StopDriveAll() As Boolean
        '一時変数'
        Dim sendcom As String = ""  '送信コマンド'
        SyncLock (lock_communication)
            Try
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                'コマンドの送信'
                sendcom = "L:W"
                ' L:W addresses all axes at once and, like the single-axis stop, waits for no
                ' acknowledgement.
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                Return True
            Catch ex As Exception
                '送信中に例外が発生'
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function

    '-------------------------------------------------------------------------------
    '　名称：EmergencyStop
    '　機能：緊急停止
    '　引数：なし
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function EmergencyStop() As Boolean
        '一時変数'
        Dim sendcom As String = ""  '送信コマンド'
        SyncLock (lock_communication)
            Try
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                'コマンドの送信'
                sendcom = "L:E"
                ' L:E goes through the same lock as every other exchange, so it waits for any
                ' status read or drive command already in progress before it is written.
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                Return True
            Catch ex As Exception
                '送信中に例外が発生'
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function

    '-------------------------------------------------------------------------------
    '　名称：TrimStrokeLimitPulse
    '　機能：ストローク範囲内に目標位置を修正する
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　target  - 絶対的目標位置[パルス単位]
    '　戻値：[Integer]
    '  　　修正した目標位置[パルス単位]
    '-------------------------------------------------------------------------------
    Public Function TrimStrokeLimitPulse(ByVal axisnum As Integer, ByVal target As Integer) As Integer
        'ストローク限界の判定と限界値の設定'
        If target < (axis(axisnum - 1).MinStrokePulse - axis(axisnum - 1).OffsetMoriginPulse) Then
            ' Bounds are shifted by the origin offset before comparing. With MinStrokePulse -5000,
            ' MaxStrokePulse 5000 and offset 1000, the allowed range is -6000 to 4000, so a target
            ' of -7000 returns -6000.
            Return (axis(axisnum - 1).MinStrokePulse - axis(axisnum - 1).OffsetMoriginPulse)
        ElseIf (axis(axisnum - 1).MaxStrokePulse - axis(axisnum - 1).OffsetMoriginPulse) < target Then
            ' The same shift applies on the upper side: in that example, 4500 comes back as 4000
            ' and 3000 passes unchanged. The function takes no lock and touches no port, so drive
            ' methods can call it while holding lock_communication. A bad axis number throws on
            ' the index.
            Return (axis(axisnum - 1).MaxStrokePulse - axis(axisnum - 1).OffsetMoriginPulse)
        End If
        Return target
    End Function

    '-------------------------------------------------------------------------------
    '　名称：AbsoluteDriveSinglePulse
    '　機能：単一軸・絶対位置駆動
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　target  - 絶対的目標位置[パルス単位]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function AbsoluteDriveSinglePulse(ByVal axisnum As Integer, ByVal target As Integer) As Boolean
        '一時変数'
        Dim newtargetpos As Integer          '修正された目標位置保持'
        Dim pmstr As String                 '符号'
        Dim sendcom As String = ""  '送信コマンド'
        SyncLock (lock_communication)
            Try
                ' Clipping runs inside the Try, so an axis number outside the list throws on its
                ' index here and returns False before anything is sent.
                newtargetpos = TrimStrokeLimitPulse(axisnum, target)
                '符号の設定'
                If newtargetpos > 0 Then
                    ' Only strictly positive targets get +, so a target of exactly 0 is sent as
                    ' -P0.
                    pmstr = "+"
                Else
                    pmstr = "-"
                End If
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                'Aコマンドの送信'
                'コマンド組み立て'
                sendcom = "A:" & axisnum.ToString & pmstr & "P" & Math.Abs(newtargetpos).ToString
                ' The sign string plus the absolute magnitude make, for axis 1 and target 1500,
                ' the line A:1+P1500.
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                'Gコマンドの送信'
                sendcom = "G"
                ' G is written right after the A: line, with no reply read between them. The
                ' method returns without waiting for motion to finish, so poll PositioningStatus
                ' or UpdateStatus to see IsBusy.
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                ' True means both lines were written, not that the stage reached the target. A
                ' clipped target is not reported back to the caller.
                Return True
            Catch ex As Exception
                '送信中に例外が発生'
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function
    '-------------------------------------------------------------------------------
    '　名称：AbsoluteDriveSingleNanometer
    '　機能：単一軸・絶対位置駆動
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　target  - 絶対的目標位置[ナノメートル単位]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function AbsoluteDriveSingleNanometer(ByVal axisnum As Integer, ByVal target As Integer) As Boolean
        'パルス単位での駆動に移行'
        Return AbsoluteDriveSinglePulse(axisnum, target / axis(axisnum - 1).PulseToNanometer)
    End Function
    '-------------------------------------------------------------------------------
    '　名称：AbsoluteDriveSingleMicrometer
    '　機能：単一軸・絶対位置駆動
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　target  - 絶対的目標位置[マイクロメートル単位]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function AbsoluteDriveSingleMicrometer(ByVal axisnum As Integer, ByVal target As Double) As Boolean
        'パルス単位での駆動に移行'
        Return AbsoluteDriveSinglePulse(axisnum, target / axis(axisnum - 1).PulseToMicrometer)
    End Function
    '-------------------------------------------------------------------------------
    '　名称：AbsoluteDriveSingleMillimeter
    '　機能：単一軸・絶対位置駆動
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　target  -  絶対的目標位置[ミリメートル単位]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function AbsoluteDriveSingleMillimeter(ByVal axisnum As Integer, ByVal target As Double) As Boolean
        'パルス単位での駆動に移行'
        Return AbsoluteDriveSinglePulse(axisnum, target / axis(axisnum - 1).PulseToMillimeter)
    End Function
    '-------------------------------------------------------------------------------
    '　名称：AbsoluteDriveSingleDegree
    '　機能：単一軸・絶対位置駆動
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　target  - 絶対的目標位置[度単位]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function AbsoluteDriveSingleDegree(ByVal axisnum As Integer, ByVal target As Double) As Boolean
        'パルス単位での駆動に移行'
        Return AbsoluteDriveSinglePulse(axisnum, target / axis(axisnum - 1).PulseToDegree)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：AbsoluteDriveAllPulse
    '　機能：全軸・絶対位置駆動
    '　引数：target  - 各軸の絶対的目標位置[パルス単位](配列)
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function AbsoluteDriveAllPulse(ByVal target() As Integer) As Boolean
        '一時変数'
        Dim i, j, k As Integer                  'ループ制御'
        Dim preposval As Integer                'トリム前の目標位置'
        Dim newtargetpos() As Integer   '修正された目標位置保持'
        Dim newtarget() As String   '軸あたりの符号'
        Dim sendcom As String = ""   '送信コマンド'
        ' target must hold at least axis_count entries. A shorter array throws inside the Try and
        ' returns False before any line is written.
        SyncLock (lock_communication)
            Try
                ReDim newtargetpos(axis_count - 1)
                ReDim newtarget(axis_count - 1)
                '指定されたソフトウェアリミットの値に修正するだけ'
                For i = 1 To axis_count
                    preposval = target(i - 1)                           'ソフトウェアリミットへのトリム前の値を保持'
                    ' TrimStrokeLimitPulse takes a 1-based axis number, which is why this loop
                    ' runs from 1 and indexes with i - 1.
                    newtargetpos(i - 1) = TrimStrokeLimitPulse(i, preposval)
                Next i
                '符号を決めていく'
                For j = 0 To axis_count - 1
                    ' As in the single-axis drive, a target of 0 gets the - sign.
                    If newtargetpos(j) > 0 Then
                        newtarget(j) = "+"
                    Else
                        newtarget(j) = "-"
                    End If
                Next j
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                'Aコマンドの送信'
                'コマンド組み立て'
                sendcom = "A:" & "W"
                For k = 0 To axis_count - 1
                    ' Sign, P and magnitude are appended per axis. For example, targets 1500 and
                    ' -200 produce A:W+P1500-P200, followed by a single G line.
                    sendcom &= newtarget(k) & "P" & Math.Abs(newtargetpos(k))
                Next k
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                'Gコマンドの送信'
                sendcom = "G"
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                Return True
            Catch ex As Exception
                '送信中に例外が発生'
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function

    '-------------------------------------------------------------------------------
    '　名称：AbsoluteDriveAllNanometer
    '　機能：全軸・絶対位置駆動
    '　引数：target  - 各軸の絶対的目標位置[ナノメートル単位](配列)
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function AbsoluteDriveAllNanometer(ByVal target() As Integer) As Boolean
        'パルス単位での駆動に移行'
        Dim temptarget(axis_count - 1) As Integer  '目標位置'
        '目標位置の決定'
        For i As Integer = 0 To axis_count - 1
            ' Dividing with / yields a Double, and VB rounds it to the nearest Integer with ties
            ' to even. For example, 2500 nm at 1000 nm per pulse gives 2.5, which becomes 2, while
            ' 3500 becomes 4. The array must hold axis_count entries; a shorter one throws here,
            ' outside any Try, to the caller.
            temptarget(i) = target(i) / axis(i).PulseToNanometer
        Next i
        Return AbsoluteDriveAllPulse(temptarget)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：AbsoluteDriveAllMicrometer
    '　機能：全軸・絶対位置駆動
    '　引数：target  - 各軸の絶対的目標位置[マイクロメートル単位](配列)
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function AbsoluteDriveAllMicrometer(ByVal target() As Double) As Boolean
        'パルス単位での駆動に移行'
        Dim temptarget(axis_count - 1) As Integer  '目標位置'
        '目標位置の決定'
        For i As Integer = 0 To axis_count - 1
            ' Micrometers are divided by the factor and rounded the same way. For example, 12.5
            ' micrometers at 0.5 per pulse gives 25 pulses.
            temptarget(i) = target(i) / axis(i).PulseToMicrometer
        Next i
        Return AbsoluteDriveAllPulse(temptarget)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：AbsoluteDriveAllMillimeter
    '　機能：全軸・絶対位置駆動
    '　引数：target  - 各軸の絶対的目標位置[ミリメートル単位](配列)
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function AbsoluteDriveAllMillimeter(ByVal target() As Double) As Boolean
        'パルス単位での駆動に移行'
        Dim temptarget(axis_count - 1) As Integer  '目標位置'
        '目標位置の決定'
        For i As Integer = 0 To axis_count - 1
            ' A zero millimeter factor gives Infinity or NaN here. Converting that to Integer
            ' throws OverflowException before AbsoluteDriveAllPulse is reached.
            temptarget(i) = target(i) / axis(i).PulseToMillimeter
        Next i
        Return AbsoluteDriveAllPulse(temptarget)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：AbsoluteDriveAllDegree
    '　機能：全軸・絶対位置駆動
    '　引数：target  - 各軸の絶対的目標位置[度単位](配列)
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function AbsoluteDriveAllDegree(ByVal target() As Double) As Boolean
        'パルス単位での駆動に移行'
        Dim temptarget(axis_count - 1) As Integer  '目標位置'
        '目標位置の決定'
        For i As Integer = 0 To axis_count - 1
            ' Converted targets still pass through the stroke clipping in AbsoluteDriveAllPulse,
            ' so a degree value beyond the limits is capped, not rejected.
            temptarget(i) = target(i) / axis(i).PulseToDegree
        Next i
        Return AbsoluteDriveAllPulse(temptarget)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：RelativeDriveSinglePulse
    '　機能：単一軸・相対位置駆動
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　pitch   - 移動量[パルス単位]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function RelativeDriveSinglePulse(ByVal axisnum As Integer, ByVal pitch As Integer) As Boolean
        'AbsoluteDriveSinglePulseへの指示を行う'
        Return AbsoluteDriveSinglePulse(axisnum, axis(axisnum - 1).PositionPulse + pitch)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：RelativeDriveSingleNanometer
    '　機能：単一軸・相対位置駆動
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　pitch   - 移動量[ナノメートル単位]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function RelativeDriveSingleNanometer(ByVal axisnum As Integer, ByVal pitch As Integer) As Boolean
        'パルス単位での駆動に移行'
        Return RelativeDriveSinglePulse(axisnum, pitch / axis(axisnum - 1).PulseToNanometer)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：RelativeDriveSingleMicrometer
    '　機能：単一軸・相対位置駆動
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　pitch   - 移動量[マイクロメートル単位]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function RelativeDriveSingleMicrometer(ByVal axisnum As Integer, ByVal pitch As Double) As Boolean
        'パルス単位での駆動に移行'
        Return RelativeDriveSinglePulse(axisnum, pitch / axis(axisnum - 1).PulseToMicrometer)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：RelativeDriveSingleMillimeter
    '　機能：単一軸・相対位置駆動
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　pitch   - 移動量[ミリメートル単位]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function RelativeDriveSingleMillimeter(ByVal axisnum As Integer, ByVal pitch As Double) As Boolean
        'パルス単位での駆動に移行'
        Return RelativeDriveSinglePulse(axisnum, pitch / axis(axisnum - 1).PulseToMillimeter)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：RelativeDriveSingleDegree
    '　機能：単一軸・相対位置駆動
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　pitch   - 移動量[度単位]
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function RelativeDriveSingleDegree(ByVal axisnum As Integer, ByVal pitch As Double) As Boolean
        'パルス単位での駆動に移行'
        Return RelativeDriveSinglePulse(axisnum, pitch / axis(axisnum - 1).PulseToDegree)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：RelativeDriveAllPulse
    '　機能：全軸・相対位置駆動
    '　引数：pitch   - 各軸の移動量[パルス単位](配列)
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function RelativeDriveAllPulse(ByVal pitch() As Integer) As Boolean
        '一時変数'
        Dim targetpos(axis_count - 1) As Integer '目標位置'
        '目標位置の決定'
        For i As Integer = 0 To axis_count - 1
            ' Relative targets start from the cached positions. An axis at 1000 with pitch 500 is
            ' sent to 1500 before clipping, so an out-of-date cache shifts every move. pitch needs
            ' axis_count entries.
            targetpos(i) = axis(i).PositionPulse + pitch(i)
        Next i
        Return AbsoluteDriveAllPulse(targetpos)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：RelativeDriveAllNanometer
    '　機能：全軸・相対位置駆動
    '　引数：pitch   - 各軸の移動量[ナノメートル単位](配列)
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function RelativeDriveAllNanometer(ByVal pitch() As Integer) As Boolean
        '一時変数'
        Dim targetpos(axis_count - 1) As Integer '移動量'
        '移動量の決定'
        For i As Integer = 0 To axis_count - 1
            ' Pitches are converted to pulses first and only then added to the cached positions,
            ' so rounding acts on the step. For example, 1500 nm at 1000 nm per pulse becomes 2
            ' pulses.
            targetpos(i) = pitch(i) / axis(i).PulseToNanometer
        Next i
        Return RelativeDriveAllPulse(targetpos)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：RelativeDriveAllMicrometer
    '　機能：全軸・相対位置駆動
    '　引数：pitch   - 各軸の移動量[マイクロメートル単位](配列)
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function RelativeDriveAllMicrometer(ByVal pitch() As Double) As Boolean
        '一時変数'
        Dim targetpos(axis_count - 1) As Integer '移動量'
        '移動量の決定'
        For i As Integer = 0 To axis_count - 1
            ' Each micrometer pitch is rounded to whole pulses on its own. Repeated steps below
            ' half a pulse therefore round to 0 and never move the axis.
            targetpos(i) = pitch(i) / axis(i).PulseToMicrometer
        Next i
        Return RelativeDriveAllPulse(targetpos)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：RelativeDriveAllMillimeter
    '　機能：全軸・相対位置駆動
    '　引数：pitch   - 各軸の移動量[ミリメートル単位](配列)
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function RelativeDriveAllMillimeter(ByVal pitch() As Double) As Boolean
        '一時変数'
        Dim targetpos(axis_count - 1) As Integer '移動量'
        '移動量の決定'
        For i As Integer = 0 To axis_count - 1
            ' Millimeter pitches follow the same path: convert, add to the cached positions, then
            ' clip.
            targetpos(i) = pitch(i) / axis(i).PulseToMillimeter
        Next i
        Return RelativeDriveAllPulse(targetpos)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：RelativeDriveAllDegree
    '　機能：全軸・相対位置駆動
    '　引数：pitch   - 各軸の移動量[度単位](配列)
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function RelativeDriveAllDegree(ByVal pitch() As Double) As Boolean
        '一時変数'
        Dim targetpos(axis_count - 1) As Integer '移動量'
        '移動量の決定'
        For i As Integer = 0 To axis_count - 1
            ' Degree pitches likewise. A negative pitch yields a negative pulse step, and the
            ' resulting sum is clipped at the lower shifted bound.
            targetpos(i) = pitch(i) / axis(i).PulseToDegree
        Next i
        Return RelativeDriveAllPulse(targetpos)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：JOGDriveSingle
    '　機能：単一軸JOG 連続的駆動
    '　引数：axisnum - 設定したい軸番号[1-]
    '　　　　plusflag - +側に移動させるか-側に移動させるかのフラグ
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function JOGDriveSingle(ByVal axisnum As Integer, ByVal plusflag As Boolean) As Boolean
        'plusflagの設定によって座標を決定'
        Dim targetval As Integer '目標位置
        If plusflag = True Then
            ' Jogging is an absolute move to the shifted stroke bound in the chosen direction. For
            ' example, MaxStrokePulse 10000 with offset 2000 targets 8000. StopDriveSingle is the
            ' method that sends the stop line.
            targetval = axis(axisnum - 1).MaxStrokePulse - axis(axisnum - 1).OffsetMoriginPulse
        Else
            ' The minus direction targets MinStrokePulse minus the offset, the same lower bound
            ' the clip uses, so the clip leaves this target unchanged.
            targetval = axis(axisnum - 1).MinStrokePulse - axis(axisnum - 1).OffsetMoriginPulse
        End If
        Return AbsoluteDriveSinglePulse(axisnum, targetval)
    End Function

    '-------------------------------------------------------------------------------
    '　名称：JOGDriveAll
    '　機能：全軸JOG 連続的駆動
    '　引数：plusflag - +側に移動させるか-側に移動させるかのフラグ(配列)
    '　戻値：[Boolean]
    '  　　駆動成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function JOGDriveAll(ByVal plusflag() As Boolean) As Boolean
        Dim targetpos(axis_count - 1) As Integer  '目標位置'
        '全ての軸に目標を指定する'
        For i As Integer = 0 To axis_count - 1
            'プラス側'
            If plusflag(i) = True Then
                ' Each axis picks its own bound from plusflag(i), which must hold axis_count
                ' flags. All targets then go out together in one A:W line.
                targetpos(i) = axis(i).MaxStrokePulse - axis(i).OffsetMoriginPulse
            Else
                '　マイナス側'
                targetpos(i) = axis(i).MinStrokePulse - axis(i).OffsetMoriginPulse
            End If
        Next i
        Return AbsoluteDriveAllPulse(targetpos)
    End Function


    '########################################################################################

    ''###############################################################################
    ''#以下速度設定
    ''###############################################################################
    '------------------------------------------------------------------
    '引数のチェック
    '------------------------------------------------------------------
    Private Function CheckSpeedParameters(ByVal value As Integer, ByVal act As Integer) As Boolean
        ' Accepted speeds are 1 to 100000 inclusive. The error text is set before returning, so
        ' LastErrorMessage explains the refusal.
        If value < 1 Or 100000 < value Then
            last_errormessage = "不正な速度が設定されています。"
            Return False
        End If
        ' The acceleration and deceleration time must be 10 to 2000 inclusive. Speed is checked
        ' first, so when both values are bad only the speed message is kept.
        If act < 10 Or 2000 < act Then
            last_errormessage = "不正な加減速時間が設定されています。"   'エラーメッセージを設定'
            Return False
        End If
        Return True
    End Function

    '-------------------------------------------------------------------------------
    ' 　名称：SetSpeedSinglePulse
    ' 　機能：指定された軸の単独速度を設定する [パルス]
    '-------------------------------------------------------------------------------
    Public Overrides Function SetSpeedSinglePulse(ByVal axisnum As Integer, ByVal value As Integer, ByVal act As Integer) As Boolean
        '一時変数'
        Dim sendcom As String = ""  '送信コマンド'
        ' Validation happens inside the lock but before any buffer is touched, so a refused call
        ' sends nothing and leaves the cache unchanged.
        SyncLock (lock_communication)
            Try
                '例外処理'
                If CheckSpeedParameters(value, act) = False Then
                    Return False
                End If
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                'Dコマンドの送信'
                'コマンド組み立て'
                sendcom = "D:" & axisnum.ToString & "F" & value.ToString
                ' The speed line is D:, the axis number, F and the value, for example D:1F2000.
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                'ACC:[axisnum] [act]'
                'コマンド組み立て'
                sendcom = "ACC:" & axisnum.ToString & " " & act.ToString
                ' The acceleration time goes in its own line with a space separator, for example
                ' ACC:1 100. No reply to either line is read.
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                'ここまで来ていればいいだろうという判定で書き込む'
                axis(axisnum - 1).SpeedValuePulse = value
                ' Speed and time are copied into the cache only after both writes succeed. If the
                ' second write throws, the controller may already hold the new speed while the
                ' cache keeps the old one. An axis number outside the list fails at this index,
                ' after the lines were sent.
                axis(axisnum - 1).SpeedActMillisecond = act
                Return True

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function
    '-------------------------------------------------------------------------------
    ' 　名称：SetSpeedSingleNanometer
    ' 　機能：指定された軸の単独速度を設定する [ナノメートル→パルス]
    '-------------------------------------------------------------------------------
    Public Overrides Function SetSpeedSingleNanometer(ByVal axisnum As Integer, ByVal value As Integer, ByVal act As Integer) As Boolean
        'パルス単位での駆動に移行'
        Dim pulsvalue As Integer   '目標パルス速度'
        ' The value is rounded to whole pulses before validation. For example, 150 nm at 100 nm
        ' per pulse becomes 2, and very small speeds can round to 0, which CheckSpeedParameters
        ' then refuses.
        pulsvalue = value / axis(axisnum - 1).PulseToNanometer
        Return SetSpeedSinglePulse(axisnum, pulsvalue, act)
    End Function
    '-------------------------------------------------------------------------------
    ' 　名称：SetSpeedSingleMicrometer
    ' 　機能：指定された軸の単独速度を設定する [マイクロメートル→パルス]
    '-------------------------------------------------------------------------------
    Public Overrides Function SetSpeedSingleMicrometer(ByVal axisnum As Integer, ByVal value As Double, ByVal act As Integer) As Boolean
        'パルス単位での駆動に移行'
        Dim pulsvalue As Integer   '目標パルス速度'
        ' The 1 to 100000 range applies to the converted pulse value, not to the micrometer figure
        ' the caller passed in.
        pulsvalue = value / axis(axisnum - 1).PulseToMicrometer
        Return SetSpeedSinglePulse(axisnum, pulsvalue, act)
    End Function
    '-------------------------------------------------------------------------------
    ' 　名称：SetSpeedSingleMillimeter
    ' 　機能：指定された軸の単独速度を設定する [ミリメートル→パルス]
    '-------------------------------------------------------------------------------
    Public Overrides Function SetSpeedSingleMillimeter(ByVal axisnum As Integer, ByVal value As Double, ByVal act As Integer) As Boolean
        'パルス単位での駆動に移行'
        Dim pulsvalue As Integer   '目標パルス速度'
        ' Same conversion with the millimeter factor. act passes through unconverted, in
        ' milliseconds.
        pulsvalue = value / axis(axisnum - 1).PulseToMillimeter
        Return SetSpeedSinglePulse(axisnum, pulsvalue, act)
    End Function
    '-------------------------------------------------------------------------------
    ' 　名称：SetSpeedSingleDegree
    ' 　機能：指定された軸の単独速度を設定する [度→パルス]
    '-------------------------------------------------------------------------------
    Public Overrides Function SetSpeedSingleDegree(ByVal axisnum As Integer, ByVal value As Double, ByVal act As Integer) As Boolean
        'パルス単位での駆動に移行'
        Dim pulsvalue As Integer   '目標パルス速度'
        pulsvalue = value / axis(axisnum - 1).PulseToDegree
        Return SetSpeedSinglePulse(axisnum, pulsvalue, act)
    End Function


    '-------------------------------------------------------------------------------
    ' 　名称：SetSpeedAllPulse
    ' 　機能：全軸を各速度で設定する [パルス]
    '-------------------------------------------------------------------------------
    Public Overrides Function SetSpeedAllPulse(ByVal value() As Integer, ByVal act() As Integer) As Boolean
        '一時変数'
        Dim i, j, k, l As Integer  'ループ制御'
        Dim sendcom As String = ""  '送信コマンド'
        SyncLock (lock_communication)
            Try
                '例外処理'
                For i = 0 To axis_count - 1
                    ' Every axis is validated before anything is written, so one bad pair rejects
                    ' the whole call with nothing sent. value and act each need axis_count
                    ' entries.
                    If CheckSpeedParameters(value(i), act(i)) = False Then
                        Return False
                    End If
                Next i
                sendcom = ""
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                'Dコマンドの送信'
                'コマンド組み立て'
                sendcom = "D:" & "W"
                For j = 0 To axis_count - 1
                    ' Speeds are chained with an F before each one, so 2000 and 3000 produce
                    ' D:WF2000F3000.
                    sendcom &= "F" & value(j).ToString
                Next j
                comports.WriteLine(sendcom)
                If drive_log_flag = True Then
                    log_writer.EnqueueString("[Send] " & sendcom)
                End If
                'ACC:[axisnum] [act]'
                '各軸に対して送信する'
                For k = 0 To axis_count - 1
                    ' Acceleration times go out one line per axis with 1-based numbers, for
                    ' example ACC:1 100 then ACC:2 200. If a write fails part way, the earlier
                    ' lines have been sent but the cache is left untouched.
                    sendcom = "ACC:" & (k + 1) & " " & act(k)
                    comports.WriteLine(sendcom)
                    If drive_log_flag = True Then
                        log_writer.EnqueueString("[Send] " & sendcom)
                    End If
                Next k
                'ここまで来ていればいいだろうという判定で書き込む'
                For l = 0 To axis_count - 1
                    axis(l).SpeedValuePulse = value(l)
                    axis(l).SpeedActMillisecond = act(l)
                Next l
                Return True

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function

    '-------------------------------------------------------------------------------
    ' 　名称：SetSpeedAllNanometer
    ' 　機能：全軸を各速度で設定する [ナノメートル→パルス]
    '-------------------------------------------------------------------------------
    Public Overrides Function SetSpeedAllNanometer(ByVal value() As Integer, ByVal act() As Integer) As Boolean
        'パルス単位での駆動に移行'
        Dim pulsvalue(axis_count - 1) As Integer   '目標パルス速度'
        '目標パルス速度の決定'
        For i As Integer = 0 To axis_count - 1
            ' Each axis uses its own factor, so the same nanometer speed can become different
            ' pulse values on the two axes.
            pulsvalue(i) = value(i) / axis(i).PulseToNanometer
        Next i
        Return SetSpeedAllPulse(pulsvalue, act)
    End Function
    '-------------------------------------------------------------------------------
    ' 　名称：SetSpeedAllMicrometer
    ' 　機能：全軸を各速度で設定する [マイクロメートル→パルス]
    '-------------------------------------------------------------------------------
    Public Overrides Function SetSpeedAllMicrometer(ByVal value() As Double, ByVal act() As Integer) As Boolean
        'パルス単位での駆動に移行'
        Dim pulsvalue(axis_count - 1) As Integer   '目標パルス速度'
        '目標パルス速度の決定'
        For i As Integer = 0 To axis_count - 1
            pulsvalue(i) = value(i) / axis(i).PulseToMicrometer
        Next i
        Return SetSpeedAllPulse(pulsvalue, act)
    End Function
    '-------------------------------------------------------------------------------
    ' 　名称：SetSpeedAllMillimeter
    ' 　機能：全軸を各速度で設定する [ミリメートル→パルス]
    '-------------------------------------------------------------------------------
    Public Overrides Function SetSpeedAllMillimeter(ByVal value() As Double, ByVal act() As Integer) As Boolean
        'パルス単位での駆動に移行'
        Dim pulsvalue(axis_count - 1) As Integer   '目標パルス速度'
        '目標パルス速度の決定'
        For i As Integer = 0 To axis_count - 1
            ' Converted speeds then face the 1 to 100000 pulse check in SetSpeedAllPulse, which
            ' rejects the whole set if any axis falls outside it.
            pulsvalue(i) = value(i) / axis(i).PulseToMillimeter
        Next i
        Return SetSpeedAllPulse(pulsvalue, act)
    End Function
    '-------------------------------------------------------------------------------
    ' 　名称：SetSpeedAllDegree
    ' 　機能：全軸を各速度で設定する [度→パルス]
    '-------------------------------------------------------------------------------
    Public Overrides Function SetSpeedAllDegree(ByVal value() As Double, ByVal act() As Integer) As Boolean
        'パルス単位での駆動に移行'
        Dim pulsvalue(axis_count - 1) As Integer   '目標パルス速度'
        '目標パルス速度の決定'
        For i As Integer = 0 To axis_count - 1
            pulsvalue(i) = value(i) / axis(i).PulseToDegree
        Next i
        Return SetSpeedAllPulse(pulsvalue, act)
    End Function

    '########################################################################################

    ''###############################################################################
    ''#以下直線補間駆動
    ''###############################################################################
    '-------------------------------------------------------------------------------
    ' 　名称：LinearInterpolationPulse
    ' 　機能：X-Y 直線補間駆動 [パルス]
    '-------------------------------------------------------------------------------
    Public Overrides Function LinearInterpolationPulse(ByVal move_x As Integer, ByVal move_y As Integer) As Boolean
        '直線補間は当装置では出来ない！常にFalseを返す'
        last_errormessage = "未対応コマンドです。"
        ' A fixed refusal: nothing is sent, the lock is not taken, and the message is set so
        ' LastErrorMessage explains the False.
        Return False
    End Function

    '-------------------------------------------------------------------------------
    ' 　名称：LinearInterpolationNanometer
    ' 　機能：X-Y 直線補間駆動 [ナノメートル]
    '-------------------------------------------------------------------------------
    Public Overrides Function LinearInterpolationNanometer(ByVal move_x As Integer, ByVal move_y As Integer) As Boolean
        '直線補間は当装置では出来ない！常にFalseを返す'
        last_errormessage = "未対応コマンドです。"
        Return False
    End Function

    '-------------------------------------------------------------------------------
    ' 　名称：LinearInterpolationMicrometer
    ' 　機能：X-Y 直線補間駆動 [マイクロメートル]
    '-------------------------------------------------------------------------------
    Public Overrides Function LinearInterpolationMicrometer(ByVal move_x As Double, ByVal move_y As Double) As Boolean
        '直線補間は当装置では出来ない！常にFalseを返す'
        last_errormessage = "未対応コマンドです。"
        Return False
    End Function

    '-------------------------------------------------------------------------------
    ' 　名称：LinearInterpolationMillimeter
    ' 　機能：X-Y 直線補間駆動 [ミリメートル]
    '-------------------------------------------------------------------------------
    Public Overrides Function LinearInterpolationMillimeter(ByVal move_x As Double, ByVal move_y As Double) As Boolean
        '直線補間は当装置では出来ない！常にFalseを返す'
        last_errormessage = "未対応コマンドです。"
        Return False
    End Function

    '########################################################################################

    ''###############################################################################
    ''#以下分解能
    ''###############################################################################
    '-------------------------------------------------------------------------------
    ' 　名称：SetResolution
    ' 　機能：分解能設定
    ' 　補足：オプション機能
    '        機種によって実装されている機能
    '-------------------------------------------------------------------------------
    Public Overrides Function SetResolution(ByVal axisnum As Integer, ByVal value As Integer) As Boolean
        '分解能設定は当装置では出来ない！常にFalseを返す'
        last_errormessage = "未対応コマンドです。"
        ' Resolution changes are refused the same way. The per-axis conversion factors are the
        ' only resolution settings this class keeps.
        Return False
    End Function

    '########################################################################################

    ''###############################################################################
    ''#以下ファンクションコマンド
    ''###############################################################################

    '-------------------------------------------------------------------------------
    '　名称：GenericCommand
    '　機能：既定のコマンド以外のファンクションコマンドの送信
    '　引数：sendcom - 送信するコマンド[String]
    '    戻値：[Boolean]
    '  　　送受信成功時にTrue、失敗時にFalse
    '-------------------------------------------------------------------------------
    Public Overrides Function GenericCommand(ByVal sendcom As String) As Boolean
        '一時変数'
        Dim retstr As String = ""  'RS232C 返送値'
        ' The lock and the buffer discards pair this reply with this command. Exactly one line is
        ' read, so a command the controller answers with no line fails after ReadTimeout. Extra
        ' lines after the first are left for the next exchange to discard.
        SyncLock (lock_communication)
            Try
                retstr = ""
                '事前にバッファをクリアしておく'
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                comports.WriteLine(sendcom)
                ' send_command changes only after the write succeeds. If ReadLine then times out,
                ' SendCommand shows the new command while RecieveCommand still shows the previous
                ' reply.
                send_command = sendcom
                retstr = comports.ReadLine()
                recieve_command = retstr
                Return True
            Catch ex As Exception
                '送信中に例外が発生'
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function

    '########################################################################################

    ''###############################################################################
    ''#以下通信関数
    ''###############################################################################
    Public Overrides Function Open() As Boolean
        Try
            ' Open and Close take no lock, so they should not run while another thread is inside a
            ' command exchange. Opening a port that is already open throws, and the method returns
            ' False with the message.
            comports.Open()
            Return True
        Catch ex As Exception
            last_errormessage = ex.Message
            Return False
        End Try
    End Function
    Public Overrides Function Close() As Boolean
        Try
            ' Close failures are reported the same way. The SerialPort object stays with the
            ' caller and can be opened again.
            comports.Close()
            Return True
        Catch ex As Exception
            last_errormessage = ex.Message
            Return False
        End Try
    End Function
    Public Overrides Function ConnectDevice() As Boolean
        ' An already open port counts as failure, so ConnectDevice cannot be used to confirm an
        ' existing connection.
        If comports.IsOpen = True Then
            Return False
        End If
        ' After opening, one UpdateStatus round trip checks that a controller answers in the
        ' expected layout and fills the position cache. If it fails, the port is closed again, so
        ' the next ConnectDevice starts from a closed port.
        If Open() = True Then
            '開けたら状態を取得する'
            If UpdateStatus() = True Then
                Return True
            Else
                '状態が取得できなかった場合は接続失敗とみなし、通信用ポートを閉じ切断とする'
                Close()
                Return False
            End If
        End If
        ' Reached when Open fails; its exception message is already in LastErrorMessage.
        Return False
    End Function

    '########################################################################################
End Class
