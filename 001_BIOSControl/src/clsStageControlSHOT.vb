' Drives a serial-port stage controller through short text commands and keeps a cached model of
' each axis (position, limit state, stroke limits, speeds, origin offset) in clsStageAxisSHOT
' objects. The constructor builds two axes, and status parsing handles one-, two- and four-axis
' reply layouts. Callers open the port, usually through ConnectDevice, then poll UpdateStatus to
' refresh the cache. Relative moves, jog targets and logical-origin resets read the cached
' position, so a fresh UpdateStatus must come before them. Each exchange runs under
' lock_communication, clears both port buffers, writes one CR LF line and reads one reply line.
' Unit-based overloads divide by a per-axis factor and funnel into pulse methods that clamp
' targets to the stroke window shifted by the software offset.
Imports System.IO.Ports
Imports SGLib.FileIO

Public Class clsStageControlSHOT
    Inherits clsStageControlBase

    'シグマ光機SHOTコントローラークラス

#Region "SHOT初期化パラメータ"

    ''' <summary>
    ''' The constructor matches controller_model against this string to pick the axis count.
    ''' ControllerModel returns this string until a caller sets another one.
    ''' </summary>
    Public Const CONTROLLER_MODEL_DEFAULT As String = "SHOT-702 / SHOT-302GS"
    ''' <summary>
    ''' The axis count used both for the default model and for any model string the constructor does
    ''' not recognise.
    ''' </summary>
    Public Const AXIS_COUNT_DEFAULT As Integer = 2
    Public Const BUSY_FLAG_DEFAULT As Integer = 0
    Public Const SEND_COMMAND_DEFAULT As String = ""
    Public Const RECIEVE_COMMAND_DEFAULT As String = ""

    Public Const PORT_NAME_DEFAULT As String = "COM1"
    ''' <summary>
    ''' The enum value is the baud number itself, so assigning it to SerialPort.BaudRate in the
    ''' constructor sets 38400.
    ''' </summary>
    Public Const BAUDRATE_DEFAULT As BaudRateKind = BaudRateKind.BR_38400 'SHOTシリーズはボーレート38400fix
    Public Const WRITE_TIMEOUT_DEFAULT As Integer = 500
    ''' <summary>
    ''' Both timeouts are in milliseconds. A ReadLine that gets no complete line within this time
    ''' throws TimeoutException, which each exchange catches and reports as False with the message
    ''' saved.
    ''' </summary>
    Public Const READ_TIMEOUT_DEFAULT As Integer = 500
    Public Const DATABITS_DEFAULT As Integer = 8
    Public Const PARITY_DEFAULT As Parity = Parity.None
    Public Const STOPBITS_DEFAULT As StopBits = StopBits.One
    ''' <summary>
    ''' With RTS/CTS flow control the port holds outgoing bytes while CTS is inactive. A stalled
    ''' line therefore shows up as a write timeout rather than a silent hang.
    ''' </summary>
    Public Const HANDSHAKE_DEFAULT As Handshake = Handshake.RequestToSend
    ''' <summary>
    ''' This becomes SerialPort.NewLine, so WriteLine ends each command with CR LF and ReadLine
    ''' returns the reply with CR LF removed. The exact comparisons against "OK", "B" and "R" depend
    ''' on that stripping.
    ''' </summary>
    Public Const DELIMITER_DEFAULT As String = vbCrLf

#End Region

    ''' <summary>
    ''' Holds one entry per axis, with index 0 as axis 1. It is filled only in the constructor, so
    ''' axis_count must not exceed its count or axis(i) throws.
    ''' </summary>
    Private axis As New List(Of clsStageAxisSHOT)
    ''' <summary>
    ''' This is the SerialPort object passed to the constructor, not a copy. Any other holder of it
    ''' sees every setting, open and close made here.
    ''' </summary>
    Private comports As SerialPort
    Private controller_model As String
    Private axis_count As Integer
    ''' <summary>
    ''' Set from the busy character of a status reply or the "!:" reply: "B" sets it and "R" clears
    ''' it. Any other character keeps the previous value.
    ''' </summary>
    Private busy_flag As Boolean
    ''' <summary>
    ''' send_command and recieve_command are written only by GenericCommand, which records the last
    ''' raw line sent and the line received.
    ''' </summary>
    Private send_command As String
    Private recieve_command As String
    ''' <summary>
    ''' Holds the exception text or validation message from the latest failure. Nothing after the
    ''' constructor clears it, so after a later success it may describe an older error.
    ''' </summary>
    Private last_errormessage As String

    Private log_writer As LogWriter
    ''' <summary>
    ''' Gates logging of the status queries "Q:" and "!:". drive_log_flag gates the motion, origin,
    ''' stop, speed and resolution commands.
    ''' </summary>
    Private status_log_flag As Boolean
    Private drive_log_flag As Boolean

    ''' <summary>
    ''' Serialises whole command/reply exchanges, so one thread cannot read a reply that answers
    ''' another thread's command.
    ''' </summary>
    Private lock_communication As New Object

#Region "定数など"

    ''' <summary>
    ''' Each member's value is the number in its name, so casting a member to Integer gives that
    ''' number; for example, div_25 gives 25.
    ''' </summary>
    Public Enum DivisionNumberKind
        div_1 = 1
        div_2 = 2
        div_4 = 4
        div_5 = 5
        div_8 = 8
        div_10 = 10
        div_20 = 20
        div_25 = 25
        div_40 = 40
        div_50 = 50
        div_80 = 80
        div_100 = 100
        div_125 = 125
        div_200 = 200
        div_250 = 250
    End Enum

    ''' <summary>
    ''' Members carry the baud rate itself as their value, so one can be assigned straight to the
    ''' Integer BaudRate of a SerialPort.
    ''' </summary>
    Public Enum BaudRateKind
        BR_2400 = 2400
        BR_4800 = 4800
        BR_9600 = 9600
        BR_19200 = 19200
        BR_38400 = 38400
    End Enum

    Public Overrides Property ControllerModel As String
        Get
            Return controller_model
        End Get
        Set(value As String)
            controller_model = value
        End Set
    End Property
    ''' <summary>
    ''' Changes only the count used by the 1..axis_count guards and loops. The axis list keeps the
    ''' size the constructor built.
    ''' </summary>
    Public Overrides Property AxisNum As Integer
        Get
            Return axis_count
        End Get
        Set(value As Integer)
            axis_count = value
        End Set
    End Property

    Public Overrides ReadOnly Property IsBusy As Boolean
        Get
            Return busy_flag
        End Get
    End Property

    Public Overrides ReadOnly Property SendCommand As String
        Get
            Return send_command
        End Get
    End Property

    Public Overrides ReadOnly Property RecieveCommand As String
        Get
            Return recieve_command
        End Get
    End Property

    ''' <summary>
    ''' This value is read only by the status exchanges before they enqueue log lines; it has no
    ''' getter.
    ''' </summary>
    Public Overrides WriteOnly Property StatusLogFlag As Boolean
        Set(value As Boolean)
            status_log_flag = value
        End Set
    End Property

    Public Overrides WriteOnly Property DriveLogFlag As Boolean
        Set(value As Boolean)
            drive_log_flag = value
        End Set
    End Property

    Public Overrides ReadOnly Property LastErrorMessage As String
        Get
            Return last_errormessage
        End Get
    End Property

#End Region

#Region "SerialPortデリゲート"

    Public Overrides Property PortName As String
        Get
            Return comports.PortName
        End Get
        Set(value As String)
            ' In Visual Basic an empty string compares equal to Nothing, so both Nothing and ""
            ' fall back to PORT_NAME_DEFAULT.
            If value = Nothing Then
                comports.PortName = PORT_NAME_DEFAULT
            Else
                comports.PortName = value
            End If
        End Set
    End Property

    Public Overrides Property PortNumber As Integer
        Get
            Dim num As Integer = 0
            ' Every "COM" is removed and the rest is parsed. "COM12" gives 12, while a name
            ' leaving other text behind, such as "COM3A", fails TryParse and gives 0.
            Dim s As String = comports.PortName.Replace("COM", "")
            If Integer.TryParse(s, num) Then Return num
            Return 0
        End Get
        Set(value As Integer)
            ' The name is built from the number alone, so 5 becomes "COM5". SerialPort refuses a
            ' port name change while the port is open.
            comports.PortName = "COM" + value.ToString
        End Set
    End Property

    Public Overrides Property BaudRate As Integer
        Get
            Return comports.BaudRate
        End Get
        Set(value As Integer)
            comports.BaudRate = value
        End Set
    End Property

    ''' <summary>
    ''' This timeout applies to every write below, including the second "G:" write of a drive.
    ''' </summary>
    Public Overrides Property WriteTimeOut As Integer
        Get
            Return comports.WriteTimeout
        End Get
        Set(value As Integer)
            comports.WriteTimeout = value
        End Set
    End Property

    Public Overrides Property ReadTimeOut As Integer
        Get
            Return comports.ReadTimeout
        End Get
        Set(value As Integer)
            comports.ReadTimeout = value
        End Set
    End Property

    Public Overrides Property DataBits As Integer
        Get
            Return comports.DataBits
        End Get
        Set(value As Integer)
            comports.DataBits = value
        End Set
    End Property

    Public Overrides Property Parity As Parity
        Get
            Return comports.Parity
        End Get
        Set(value As Parity)
            comports.Parity = value
        End Set
    End Property

    Public Overrides Property StopBits As StopBits
        Get
            Return comports.StopBits
        End Get
        Set(value As StopBits)
            comports.StopBits = value
        End Set
    End Property

    Public Overrides Property HandShake As Handshake
        Get
            Return comports.Handshake
        End Get
        Set(value As Handshake)
            comports.Handshake = value
        End Set
    End Property

    ''' <summary>
    ''' Changing this changes both the terminator WriteLine appends and the one ReadLine waits for,
    ''' so it must match what the controller sends back.
    ''' </summary>
    Public Overrides Property Delimiter As String
        Get
            Return comports.NewLine
        End Get
        Set(value As String)
            comports.NewLine = value
        End Set
    End Property

    Public Overrides ReadOnly Property IsOpen As Boolean
        Get
            Return comports.IsOpen
        End Get
    End Property

#End Region

#Region "基本メソッド"

    ''' <summary>
    ''' Builds the axis list and resets the cached fields. Default serial settings are written only
    ''' when the supplied port is still closed, so an already-open port keeps the settings it was
    ''' opened with.
    ''' </summary>
    Public Sub New(ByRef ports As SerialPort)

        controller_model = CONTROLLER_MODEL_DEFAULT

        '軸数の設定
        Select Case controller_model
            Case "GIP-101"
                axis_count = 1
            Case CONTROLLER_MODEL_DEFAULT
                axis_count = AXIS_COUNT_DEFAULT
            Case "SHOT-304GS"
                axis_count = 4
            Case Else
                axis_count = AXIS_COUNT_DEFAULT
        End Select
        ' Creates one axis object per axis. The getters and setters below index this list with
        ' axisnum - 1.
        For i As Integer = 0 To axis_count - 1
            axis.Add(New clsStageAxisSHOT())
        Next

        'ローカル変数の初期化
        busy_flag = False
        send_command = SEND_COMMAND_DEFAULT
        recieve_command = RECIEVE_COMMAND_DEFAULT
        last_errormessage = ""

        'コントロール変数の初期化
        comports = ports

        If comports.IsOpen Then
            'ポートが開かない場合は初期化しなおす
        Else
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

        ' Each instance gets its own LogWriter. The exchanges queue "[Send]" and "[Recieve]" lines
        ' to it through EnqueueString.
        log_writer = New LogWriter
        log_writer.FileNameAddDate = "StageControllerStatusLog"

        log_writer.AddTimeText = True

    End Sub

    ''' <summary>
    ''' Returns the value cached by the last UpdateStatus, not a fresh reading. axisnum is 1-based;
    ''' anything outside 1..axis_count falls through to Return Nothing, which is 0 for an Integer.
    ''' </summary>
    Public Overrides Function GetPositionPulse(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PositionPulse
        End Select
        Return Nothing
    End Function
    Public Overrides Function GetPositionNanometer(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PositionNanometer
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the same 1-based guard. Out of range, Nothing becomes 0.0 for a Double, so a caller
    ''' cannot tell an invalid axis from a real zero.
    ''' </summary>
    Public Overrides Function GetPositionMicrometer(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PositionMicrometer
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetPositionMillimeter(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PositionMillimeter
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetPositionDegree(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PositionDegree
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the axis's AxisLimitState as an Integer. The soft-limit state is set only by the
    ''' status parsers, never by this getter.
    ''' </summary>
    Public Overrides Function GetLimitSignal(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).LimitState
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetPulseToNanometer(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PulseToNanometer
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Setters share the 1..axis_count guard and silently ignore any other axisnum. Every
    ''' unit-based drive, speed and interpolation method divides by the factor stored here.
    ''' </summary>
    Public Overrides Sub SetPulseToNanometer(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).PulseToNanometer = value
        End Select
    End Sub

    Public Overrides Function GetPulseToMicrometer(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PulseToMicrometer
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetPulseToMillimeter(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PulseToMillimeter
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetPulseToDegree(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).PulseToDegree
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' The software origin offset in pulses. SetLogicalOrigin* adds to it, and
    ''' ReturnMechanicalOrigin* resets it to 0. It shifts the stroke window used by
    ''' TrimStrokeLimitPulse and by the soft-limit checks.
    ''' </summary>
    Public Overrides Function GetOffsetMoriginPulse(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).OffsetMoriginPulse
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetOffsetMoriginNanometer(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).OffsetMoriginNanometer
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetOffsetMoriginMicrometer(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).OffsetMoriginMicrometer
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetOffsetMoriginMillimeter(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).OffsetMoriginMillimeter
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetOffsetMoriginDegree(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).OffsetMoriginDegree
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Overwriting the offset sends nothing and does not move the stage. It only changes the window
    ''' that later targets are clamped to.
    ''' </summary>
    Public Overrides Sub SetOffsetMoriginPulse(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                Me.axis(axisnum - 1).OffsetMoriginPulse = value
        End Select
    End Sub

    Public Overrides Sub SetOffsetMoriginNanometer(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                Me.axis(axisnum - 1).OffsetMoriginNanometer = value
        End Select
    End Sub

    Public Overrides Sub SetOffsetMoriginMicrometer(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                Me.axis(axisnum - 1).OffsetMoriginMicrometer = value
        End Select
    End Sub

    Public Overrides Sub SetOffsetMoriginMillimeter(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                Me.axis(axisnum - 1).OffsetMoriginMillimeter = value
        End Select
    End Sub

    Public Overrides Sub SetOffsetMoriginDegree(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                Me.axis(axisnum - 1).OffsetMoriginDegree = value
        End Select
    End Sub


    ''' <summary>
    ''' Stroke limits are stored without the origin offset. The drive and status code subtract
    ''' OffsetMoriginPulse from them to compare against controller positions.
    ''' </summary>
    Public Overrides Function GetStrokeLimitMaxPulse(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MaxStrokePulse
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetStrokeLimitMaxNanometer(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MaxStrokeNanometer
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetStrokeLimitMaxMicrometer(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MaxStrokeMicrometer
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetStrokeLimitMaxMillimeter(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MaxStrokeMillimeter
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetStrokeLimitMaxDegree(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MaxStrokeDegree
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetStrokeLimitMinPulse(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MinStrokePulse
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetStrokeLimitMinNanometer(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MinStrokeNanometer
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetStrokeLimitMinMicrometer(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MinStrokeMicrometer
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetStrokeLimitMinMillimeter(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MinStrokeMillimeter
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetStrokeLimitMinDegree(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).MinStrokeDegree
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' A new limit takes effect at the next clamp or status poll. Nothing is sent to the
    ''' controller.
    ''' </summary>
    Public Overrides Sub SetStrokeLimitMaxPulse(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MaxStrokePulse = value
        End Select
    End Sub

    Public Overrides Sub SetStrokeLimitMaxNanometer(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MaxStrokeNanometer = value
        End Select
    End Sub

    Public Overrides Sub SetStrokeLimitMaxMicrometer(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MaxStrokeMicrometer = value
        End Select
    End Sub

    Public Overrides Sub SetStrokeLimitMaxMillimeter(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MaxStrokeMillimeter = value
        End Select
    End Sub

    Public Overrides Sub SetStrokeLimitMaxDegree(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MaxStrokeDegree = value
        End Select
    End Sub

    Public Overrides Sub SetStrokeLimitMinPulse(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MinStrokePulse = value
        End Select
    End Sub

    Public Overrides Sub SetStrokeLimitMinNanometer(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MinStrokeNanometer = value
        End Select
    End Sub

    Public Overrides Sub SetStrokeLimitMinMicrometer(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MinStrokeMicrometer = value
        End Select
    End Sub

    Public Overrides Sub SetStrokeLimitMinMillimeter(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MinStrokeMillimeter = value
        End Select
    End Sub

    Public Overrides Sub SetStrokeLimitMinDegree(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).MinStrokeDegree = value
        End Select
    End Sub

    ''' <summary>
    ''' Returns the cached fast speed. SetSpeedSinglePulse and SetSpeedAllPulse update it only after
    ''' the controller answers OK.
    ''' </summary>
    Public Overrides Function GetSpeedPulse(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).SpeedFastPulse
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetSpeedNanometer(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).SpeedFastNanometer
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetSpeedMicrometer(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).SpeedFastMicrometer
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetSpeedMillimeter(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).SpeedFastMillimeter
        End Select
        Return Nothing
    End Function

    Public Overrides Function GetSpeedDegree(ByVal axisnum As Integer) As Double
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).SpeedFastDegree
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the cache only. The controller keeps its own speed until a "D:" command goes out
    ''' through SetSpeedSinglePulse or SetSpeedAllPulse.
    ''' </summary>
    Public Overrides Sub SetSpeedPulse(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).SpeedFastPulse = value
        End Select
    End Sub

    Public Overrides Sub SetSpeedNanometer(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).SpeedFastNanometer = value
        End Select
    End Sub

    Public Overrides Sub SetSpeedMicrometer(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).SpeedFastMicrometer = value
        End Select
    End Sub

    Public Overrides Sub SetSpeedMillimeter(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).SpeedFastMillimeter = value
        End Select
    End Sub

    Public Overrides Sub SetSpeedDegree(ByVal axisnum As Integer, ByVal value As Double)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).SpeedFastDegree = value
        End Select
    End Sub

    ''' <summary>
    ''' Unlike the other getters, an out-of-range axisnum returns 100 here instead of 0.
    ''' </summary>
    Public Overrides Function GetAccelTime(ByVal axisnum As Integer) As Integer
        Select Case axisnum
            Case 1 To axis_count
                Return axis(axisnum - 1).SpeedActMillisecond
        End Select
        Return 100
    End Function

    Public Overrides Sub SetAccelTime(ByVal axisnum As Integer, ByVal value As Integer)
        Select Case axisnum
            Case 1 To axis_count
                axis(axisnum - 1).SpeedActMillisecond = value
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' The parser is chosen by axis count because each reply layout puts the limit and busy
    ''' characters at different offsets. Any count other than 1, 2 or 4 returns False without
    ''' sending anything or setting a message.
    ''' </summary>
    Public Overrides Function UpdateStatus() As Boolean
        Dim ans As Boolean = False

        Select Case axis_count
            Case 1
                ans = GetStatusAxis1()
            Case 2
                ans = GetStatusAxis2()
            Case 4
                ans = GetStatusAxis4()
        End Select
        Return ans

    End Function

    ''' <summary>
    ''' Sends "Q:" and parses a reply that starts with a sign and nine digits, followed by
    ''' comma-separated fields. The limit character is at index 13 and the busy character at index
    ''' 15.
    ''' </summary>
    Private Function GetStatusAxis1() As Boolean

        SyncLock lock_communication

            Try
                Dim reccom As String = ""

                ' Clearing both buffers first keeps a late, unread reply from an earlier command
                ' from being taken as the answer to this one.
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendstr As String = "Q:"

                comports.WriteLine(sendstr)

                ' Command() returns the process command line. Launching with exactly "debug"
                ' prints markers around the write and the read, and Debug.Print only emits in
                ' debug builds.
                If Command() = "debug" Then
                    Debug.Print("1")
                End If

                ' The send is logged after the write and before the read. A logged send with no
                ' matching receive line therefore marks a read that timed out or failed.
                If status_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                ' Blocks until a CR LF line arrives or ReadTimeout runs out. A timeout throws and
                ' ends in the Catch, which returns False.
                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If status_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                ' Mid is 1-based, so start 2 takes the nine digits after the sign at index 0. A
                ' reply starting "-000012345" yields 12345, and the sign test then makes it
                ' -12345.
                axis(0).PositionPulse = CInt(Mid(reccom, 2, 9))
                If reccom(0) = "-"c Then axis(0).PositionPulse *= (-1)

                ' Characters other than K or L leave the limit state unchanged. A reply shorter
                ' than 16 characters throws here or at the busy index after the position has
                ' already been stored, and the method returns False.
                Select Case reccom(13)
                    Case "K"c
                        axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                    Case "L"c
                        axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                End Select

                ' An axis not at a hard limit is marked Soft when its position equals a clamp
                ' bound exactly. For example, MaxStrokePulse 100000 with offset 30000 flags Soft
                ' at 70000. Soft is replaced only when a later limit character sets None or Hard.
                For i As Integer = 0 To axis_count - 1
                    If Not axis(i).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard Then
                        If axis(i).PositionPulse = axis(i).MaxStrokePulse - axis(i).OffsetMoriginPulse Then
                            axis(i).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Soft
                        ElseIf axis(i).PositionPulse = axis(i).MinStrokePulse - axis(i).OffsetMoriginPulse Then
                            axis(i).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Soft
                        End If
                    End If
                Next

                ' "B" sets busy and "R" clears it. Any other character keeps the old flag while
                ' the method still returns True.
                Select Case reccom(15)
                    Case "B"c
                        busy_flag = True
                    Case "R"c
                        busy_flag = False
                End Select

                Return True

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock


    End Function

    ''' <summary>
    ''' Two-axis layout: each axis takes an 11-character block of sign, nine digits and comma. After
    ''' 22 characters come further fields, which puts the limit character at index 24 and the busy
    ''' character at index 26.
    ''' </summary>
    Private Function GetStatusAxis2() As Boolean

        SyncLock lock_communication

            Try
                Dim reccom As String = ""

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendstr As String = "Q:"

                comports.WriteLine(sendstr)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If status_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If status_log_flag Then log_writer.EnqueueString("[Recieve]" + reccom)

                ' For i = 1, Mid(reccom, 13, 9) reads indices 12 to 20 and reccom(11) holds the
                ' sign, which matches the 11-character stride.
                For i As Integer = 0 To axis_count - 1
                    axis(i).PositionPulse = CInt(Mid(reccom, 2 + 11 * i, 9))
                    If reccom(11 * i) = "-"c Then axis(i).PositionPulse *= (-1)
                Next

                'この書き方、あほみたい・・・
                Select Case reccom(24)

                    ' K clears both axes, L marks axis 1 hard, M marks axis 2 hard and W marks
                    ' both hard. Other characters leave both states as they were before the
                    ' soft-limit pass.
                    Case "K"c
                        axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                        axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                    Case "L"c
                        axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                        axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                    Case "M"c
                        axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                        axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                    Case "W"c
                        axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                        axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard

                End Select

                For i As Integer = 0 To axis_count - 1
                    If Not axis(i).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard Then
                        If axis(i).PositionPulse = axis(i).MaxStrokePulse - axis(i).OffsetMoriginPulse Then
                            axis(i).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Soft
                        ElseIf axis(i).PositionPulse = axis(i).MinStrokePulse - axis(i).OffsetMoriginPulse Then
                            axis(i).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Soft
                        End If
                    End If
                Next

                Select Case reccom(26)
                    Case "B"c
                        busy_flag = True
                    Case "R"c
                        busy_flag = False
                End Select

                Return True

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock

    End Function

    ''' <summary>
    ''' Four-axis layout: four 11-character blocks put the limit character at index 46 and the busy
    ''' character at index 48. The limit character is decoded by CheckLimitStateAxis4 instead of
    ''' inline.
    ''' </summary>
    Private Function GetStatusAxis4() As Boolean

        SyncLock lock_communication

            Try
                Dim reccom As String = ""
                Dim error_counter As Integer = 0
                Dim sendstr As String

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()

                Do

                    sendstr = "Q:"

                    comports.WriteLine(sendstr)

                    If Command() = "debug" Then
                        Debug.Print("1")
                    End If
                    If status_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                    If comports.BytesToRead >= 0 Then

                        reccom = comports.ReadLine()

                        If Command() = "debug" Then
                            Debug.Print("2")
                        End If

                        If status_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                        Exit Do
                    End If

                    error_counter += 1

                    If error_counter >= 5 Then
                        last_errormessage = "ステータス取得エラー"
                        Return False
                    End If

                    If comports.IsOpen Then
                        comports.Close()
                        comports.Open()
                    Else
                        comports.Open()
                    End If
                Loop

                ' This is the same block parse as the two-axis case, run over four blocks, with
                ' axis i's sign at index 11 * i.
                For i As Integer = 0 To axis_count - 1
                    axis(i).PositionPulse = CInt(Mid(reccom, 2 + 11 * i, 9))
                    If reccom(11 * i) = "-"c Then axis(i).PositionPulse *= (-1)
                Next

                ' reccom(46) is a Char. Passing it to the String parameter turns it into a
                ' one-character string for the Select Case there.
                CheckLimitStateAxis4(reccom(46))

                For i As Integer = 0 To axis_count - 1
                    If Not axis(i).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard Then
                        If axis(i).PositionPulse = axis(i).MaxStrokePulse - axis(i).OffsetMoriginPulse Then
                            axis(i).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Soft
                        ElseIf axis(i).PositionPulse = axis(i).MinStrokePulse - axis(i).OffsetMoriginPulse Then
                            axis(i).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Soft
                        End If
                    End If
                Next

                Select Case reccom(48)
                    Case "B"c
                        busy_flag = True
                    Case "R"c
                        busy_flag = False
                End Select

                Return True

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock

    End Function

    ''' <summary>
    ''' K clears all axes and W marks every axis hard. The digits 1 to E act as a bit mask, with bit
    ''' 0 for axis 1 up to bit 3 for axis 4; "5" (0101) marks axes 1 and 3 hard and clears the
    ''' others. Any other character changes nothing, and the digit cases index axis(0) to axis(3),
    ''' so they need four entries in the list.
    ''' </summary>
    Private Sub CheckLimitStateAxis4(ByVal reccom As String)

        Select Case reccom
            Case "K"
                For i As Integer = 0 To axis_count - 1
                    axis(i).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                Next

            Case "1"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None

            Case "2"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None

            Case "3"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None

            Case "4"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None

            Case "5"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None

            Case "6"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None

            Case "7"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None

            Case "8"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard

            Case "9"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard

            Case "A"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard

            Case "B"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard

            Case "C"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard

            Case "D"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard

            Case "E"
                axis(0).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_None
                axis(1).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(2).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                axis(3).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard

            Case "W"
                For i As Integer = 0 To axis_count - 1
                    axis(i).LimitState = clsStageAxisSHOT.AxisLimitState.LimitState_Hard
                Next

        End Select

    End Sub

    ''' <summary>
    ''' Sends "!:" and expects a bare one-character reply that sets or clears busy_flag. Any other
    ''' reply still returns True with the flag unchanged. Unlike UpdateStatus, this refreshes
    ''' neither positions nor limits.
    ''' </summary>
    Public Overrides Function PositioningStatus() As Boolean
        SyncLock lock_communication
            Try
                Dim reccom As String = ""

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendstr As String = "!:"

                comports.WriteLine(sendstr)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If status_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If status_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                Select Case reccom
                    Case "B"
                        busy_flag = True
                    Case "R"
                        busy_flag = False
                End Select

                Return True

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try
        End SyncLock
    End Function

#Region "原点復帰/移動"

    'シグマ光機文字列コマンドについて詳しくは 
    'http://www.sigma-koki.com/archives/sgk_ptc/slitter/sg0137.html 
    'のp.13以降を参照のこと

    'レスポンス
    'OK	コマンドを受け付けた
    'FError	鏡筒消勢のエラーが発生
    'LimitError	動作中にPot1/2(LIMIT)を検出
    'TerminateError	動作中に旧指令が取消し
    'CommandError	不正コマンド

    '注意：パルス指定押してから実行コマンドまで少し時間あり

    'HSシリーズでは、電源投入時の位置は 0:0 で、回転台コントローラーの位置はリセットされない。
    'XSシリーズでは、電源投入時の位置は 500000:500000 で、（中央あたりだと思う）原点は原点出しSWで決定する。


    Public Overrides Function ReturnMechanicalOriginSingle(ByVal axisnum As Integer) As Boolean
        ' Sends "H:" plus the axis number, as in "H:1", and on OK zeroes that axis's software
        ' offset. True means the command was accepted; the method does not wait for motion to end.
        ' Any other reply leaves the Select and the function returns its default False, with
        ' last_errormessage untouched.
        SyncLock lock_communication
            Try
                Dim reccom As String = ""

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                ' axisnum is sent without a range check. On OK, axis(axisnum - 1) throws for an
                ' out-of-range number, and the Catch turns that into False.
                Dim sendstr As String = "H:" + axisnum.ToString

                comports.WriteLine(sendstr)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                Select Case reccom
                    Case "OK" 'レスポンス
                        'ソフトのオフセットは０
                        axis(axisnum - 1).OffsetMoriginPulse = 0
                        Return True

                End Select

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock

    End Function


    ''' <summary>
    ''' The all-axis form sends "H:W" and, on OK, zeroes the offset of every cached axis.
    ''' </summary>
    Public Overrides Function ReturnMechanicalOriginAll() As Boolean
        SyncLock lock_communication
            Try
                Dim reccom As String = ""

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()

                Dim sendstr As String = "H:W"

                comports.WriteLine(sendstr)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                Select Case reccom
                    Case "OK"
                        For i As Integer = 0 To axis_count - 1
                            axis(i).OffsetMoriginPulse = 0
                        Next
                        Return True

                End Select

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock

    End Function

    ''' <summary>
    ''' Drives to controller position 0, which after SetLogicalOrigin* is the software origin. The
    ''' target still passes through the offset-shifted clamp.
    ''' </summary>
    Public Overrides Function ReturnLogicalOriginSingle(ByVal axisnum As Integer) As Boolean
        'パルス指定可能なstepコントローラーはReturnMechanicalOriginでSetソフトオフセットに戻る
        Return AbsoluteDriveSinglePulse(axisnum, 0)
    End Function

    Public Overrides Function ReturnLogicalOriginAll() As Boolean
        'パルス指定可能なstepコントローラーはReturnMechanicalOriginでSetソフトオフセットに戻る

        Dim target(axis_count - 1) As Integer

        ' Builds an all-zero target per axis, and AbsoluteDriveAllPulse sends them as one combined
        ' move.
        For i As Integer = 0 To axis_count - 1
            target(i) = 0
        Next

        Return AbsoluteDriveAllPulse(target)
    End Function

    ''' <summary>
    ''' Makes the current spot the new zero. It records the cached position, sends "R:" plus the
    ''' axis number, and on OK adds that position to the offset so the stored stroke limits keep
    ''' their meaning. Example: offset 0, cached position 30000 and MaxStrokePulse 100000 become
    ''' offset 30000, with an upper clamp bound of 70000 in controller terms.
    ''' </summary>
    Public Overrides Function SetLogicalOriginSingle(ByVal axisnum As Integer) As Boolean
        SyncLock lock_communication
            Try
                Dim reccom As String = ""

                'ソフトのリセットによるオフセットは Pose(axisnum) だけ
                Dim ofset As Integer

                ' This is the position cached by the last UpdateStatus. If the stage moved after
                ' that poll, the offset shifts by the wrong amount.
                ofset = axis(axisnum - 1).PositionPulse

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendcom As String = "R:" + axisnum.ToString

                comports.WriteLine(sendcom)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendcom)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                Select Case reccom
                    Case "OK"
                        ' Offsets accumulate. A second reset 10000 pulses further on raises the
                        ' earlier offset of 30000 to 40000.
                        axis(axisnum - 1).OffsetMoriginPulse += ofset
                        Return True

                End Select

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock

    End Function

    ''' <summary>
    ''' Snapshots every cached position first, then sends "R:W". Each snapshot is added to its axis
    ''' offset only after OK, so a refused reset leaves all offsets as they were.
    ''' </summary>
    Public Overrides Function SetLogicalOriginAll() As Boolean
        SyncLock lock_communication
            Try
                Dim reccom As String = ""

                Dim ofset(axis_count - 1) As Integer

                For i As Integer = 0 To axis_count - 1
                    ofset(i) = axis(i).PositionPulse
                Next

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendcom As String = "R:W"

                comports.WriteLine(sendcom)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendcom)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                Select Case reccom
                    Case "OK"
                        For i As Integer = 0 To axis_count - 1
                            axis(i).OffsetMoriginPulse += ofset(i)
                        Next
                        Return True

                End Select

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock
    End Function

    ''' <summary>
    ''' Sends "L:" with the axis number and returns True only when the reply is exactly "OK". It
    ''' does not wait for the axis to come to rest.
    ''' </summary>
    Public Overrides Function StopDriveSingle(ByVal axisnum As Integer) As Boolean
        SyncLock lock_communication
            Try
                Dim reccom As String = ""

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendcom As String = "L:" + axisnum.ToString

                comports.WriteLine(sendcom)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendcom)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                Select Case reccom
                    Case "OK"
                        Return True

                End Select

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock

    End Function

    ''' <summary>
    ''' Sends "L:W" and, like the single-axis stop, returns True only for an exact "OK" reply.
    ''' </summary>
    Public Overrides Function StopDriveAll() As Boolean
        SyncLock lock_communication
            Try
                Dim reccom As String = ""

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendcom As String = "L:W"

                comports.WriteLine(sendcom)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If

                If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendcom)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                Select Case reccom
                    Case "OK"
                        Return True
                End Select

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock
    End Function

    ''' <summary>
    ''' Sends "L:E" under the same lock as every other exchange. It therefore waits for any exchange
    ''' already in progress on another thread to finish first.
    ''' </summary>
    Public Overrides Function EmergencyStop() As Boolean

        SyncLock lock_communication
            Try
                Dim reccom As String = ""

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendcom As String = "L:E"

                comports.WriteLine(sendcom)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendcom)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                Select Case reccom
                    Case "OK"
                        Return True

                End Select

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock

    End Function


    ''' <summary>
    ''' Clamps a controller-coordinate target into the range MinStrokePulse - offset to
    ''' MaxStrokePulse - offset. With Min 0, Max 100000 and offset 20000 the window is
    ''' -20000..80000, so 90000 becomes 80000 and -25000 becomes -20000. It takes no lock, and
    ''' axisnum must be in 1..axis_count or axis() throws.
    ''' </summary>
    Function TrimStrokeLimitPulse(ByVal axisnum As Integer, ByVal target As Integer) As Integer

        If target < axis(axisnum - 1).MinStrokePulse - axis(axisnum - 1).OffsetMoriginPulse Then
            Return axis(axisnum - 1).MinStrokePulse - axis(axisnum - 1).OffsetMoriginPulse
        ElseIf axis(axisnum - 1).MaxStrokePulse - axis(axisnum - 1).OffsetMoriginPulse < target Then
            Return axis(axisnum - 1).MaxStrokePulse - axis(axisnum - 1).OffsetMoriginPulse
        Else
            Return target
        End If

    End Function

    ''' <summary>
    ''' Clamps the target and sends an absolute-move line, then starts the move with "G:"; True
    ''' needs OK to both commands. Example: axis 1 with an in-range target of -1500 sends
    ''' "A:1-P1500".
    ''' </summary>
    Public Overrides Function AbsoluteDriveSinglePulse(ByVal axisnum As Integer, ByVal target As Integer) As Boolean
        SyncLock lock_communication
            Try
                Dim reccom As String = ""
                Dim errcom As String = ""

                Dim startdirect As String
                Dim newtargetpos As Integer = TrimStrokeLimitPulse(axisnum, target)

                ' The sign is "+" only for positive values, so a target of 0 goes out as "-P0".
                If newtargetpos > 0 Then
                    startdirect = "+"c
                Else
                    startdirect = "-"c
                End If

                ' The buffers are cleared only before the first command. The "G:" exchange relies
                ' on the first reply having been read completely.
                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendstr As String = _
                    "A:" _
                    + axisnum.ToString _
                    + startdirect _
                    + "P" _
                    + Math.Abs(newtargetpos).ToString

                comports.WriteLine(sendstr)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                Select Case reccom
                    Case "OK"
                        sendstr = "G:"

                        comports.WriteLine(sendstr)

                        If Command() = "debug" Then
                            Debug.Print("1")
                        End If
                        If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                        errcom = comports.ReadLine()

                        If Command() = "debug" Then
                            Debug.Print("2")
                        End If
                        If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + errcom)

                        ' If the move line was accepted but "G:" gets any reply other than OK, the
                        ' function still ends with its default False.
                        Select Case errcom
                            Case "OK"
                                Return True

                        End Select

                End Select

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock
    End Function

    ''' <summary>
    ''' Divides by the nanometres-per-pulse factor and passes the Double to an Integer parameter,
    ''' which rounds to nearest with ties to even: factor 2 and 1001 nm give 500.5, sent as 500. A
    ''' zero factor gives infinity or NaN, and the conversion throws OverflowException outside any
    ''' Try, so it reaches the caller.
    ''' </summary>
    Public Overrides Function AbsoluteDriveSingleNanometer(ByVal axisnum As Integer, ByVal target As Integer) As Boolean
        Return AbsoluteDriveSinglePulse(axisnum, target / axis(axisnum - 1).PulseToNanometer)
    End Function

    ''' <summary>
    ''' Uses the same conversion in micrometres: a factor of 0.5 turns 12.3 into 24.6 pulses, which
    ''' rounds to 25.
    ''' </summary>
    Public Overrides Function AbsoluteDriveSingleMicrometer(ByVal axisnum As Integer, ByVal target As Double) As Boolean
        Return AbsoluteDriveSinglePulse(axisnum, target / axis(axisnum - 1).PulseToMicrometer)
    End Function

    Public Overrides Function AbsoluteDriveSingleMillimeter(ByVal axisnum As Integer, ByVal target As Double) As Boolean
        Return AbsoluteDriveSinglePulse(axisnum, target / axis(axisnum - 1).PulseToMillimeter)
    End Function

    Public Overrides Function AbsoluteDriveSingleDegree(ByVal axisnum As Integer, ByVal target As Double) As Boolean
        Return AbsoluteDriveSinglePulse(axisnum, target / axis(axisnum - 1).PulseToDegree)
    End Function

    ''' <summary>
    ''' Builds one "A:W" line with a sign, "P" and magnitude for each axis in order, each target
    ''' clamped to its own window, then starts the move with "G:". With two axes and clamped targets
    ''' 1000 and -200 it sends "A:W+P1000-P200". A target array shorter than axis_count throws
    ''' inside the Try and returns False.
    ''' </summary>
    Public Overrides Function AbsoluteDriveAllPulse(ByVal target() As Integer) As Boolean
        SyncLock lock_communication
            Try
                Dim startdirect(axis_count - 1) As String
                Dim pitch(axis_count - 1) As Integer

                Dim reccom As String = ""
                Dim errcom As String = ""

                For i As Integer = 1 To axis_count
                    pitch(i - 1) = TrimStrokeLimitPulse(i, target(i - 1))
                Next

                For i As Integer = 0 To axis_count - 1
                    If pitch(i) > 0 Then
                        startdirect(i) = "+"c
                    Else
                        startdirect(i) = "-"c
                    End If
                Next

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendstr As String = "A:W"

                For i As Integer = 0 To axis_count - 1
                    ' & converts the Integer from Math.Abs to text, so no explicit ToString is
                    ' needed here.
                    sendstr &= startdirect(i) & "P" & Math.Abs(pitch(i))
                Next

                comports.WriteLine(sendstr)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                Select Case reccom
                    Case "OK"
                        sendstr = "G:"

                        comports.WriteLine(sendstr)

                        If Command() = "debug" Then
                            Debug.Print("1")
                        End If
                        If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                        errcom = comports.ReadLine()

                        If Command() = "debug" Then
                            Debug.Print("2")
                        End If
                        If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + errcom)

                        Select Case errcom
                            Case "OK"
                                Return True

                        End Select

                End Select


            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock

    End Function

    ''' <summary>
    ''' Each entry is converted with its own axis factor and rounded into the Integer array. A zero
    ''' factor throws here, before any lock is taken.
    ''' </summary>
    Public Overrides Function AbsoluteDriveAllNanometer(ByVal target() As Integer) As Boolean
        Dim temp(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            temp(i) = target(i) / axis(i).PulseToNanometer
        Next

        Return AbsoluteDriveAllPulse(temp)
    End Function

    Public Overrides Function AbsoluteDriveAllMicrometer(ByVal target() As Double) As Boolean
        Dim temp(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            temp(i) = target(i) / axis(i).PulseToMicrometer
        Next

        Return AbsoluteDriveAllPulse(temp)
    End Function

    Public Overrides Function AbsoluteDriveAllMillimeter(ByVal target() As Double) As Boolean
        Dim temp(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            temp(i) = target(i) / axis(i).PulseToMillimeter
        Next

        Return AbsoluteDriveAllPulse(temp)
    End Function

    Public Overrides Function AbsoluteDriveAllDegree(ByVal target() As Double) As Boolean
        Dim temp(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            temp(i) = target(i) / axis(i).PulseToDegree
        Next

        Return AbsoluteDriveAllPulse(temp)
    End Function

    ''' <summary>
    ''' Adds the step to the position cached by the last UpdateStatus and then drives there
    ''' absolutely. Example: cached 5000 and pitch -7000 aim at -2000 before clamping, and a stale
    ''' cache shifts the destination.
    ''' </summary>
    Public Overrides Function RelativeDriveSinglePulse(ByVal axisnum As Integer, ByVal pitch As Integer) As Boolean
        Return AbsoluteDriveSinglePulse(axisnum, axis(axisnum - 1).PositionPulse + pitch)
    End Function

    ''' <summary>
    ''' The step is rounded to whole pulses before it is added: 3 nm at 2 nm per pulse is 1.5, which
    ''' rounds to 2.
    ''' </summary>
    Public Overrides Function RelativeDriveSingleNanometer(ByVal axisnum As Integer, ByVal pitch As Integer) As Boolean
        Return RelativeDriveSinglePulse(axisnum, pitch / axis(axisnum - 1).PulseToNanometer)
    End Function

    Public Overrides Function RelativeDriveSingleMicrometer(ByVal axisnum As Integer, ByVal pitch As Double) As Boolean
        Return RelativeDriveSinglePulse(axisnum, pitch / axis(axisnum - 1).PulseToMicrometer)
    End Function

    Public Overrides Function RelativeDriveSingleMillimeter(ByVal axisnum As Integer, ByVal pitch As Double) As Boolean
        Return RelativeDriveSinglePulse(axisnum, pitch / axis(axisnum - 1).PulseToMillimeter)
    End Function

    Public Overrides Function RelativeDriveSingleDegree(ByVal axisnum As Integer, ByVal pitch As Double) As Boolean
        Return RelativeDriveSinglePulse(axisnum, pitch / axis(axisnum - 1).PulseToDegree)
    End Function

    ''' <summary>
    ''' pitch needs at least axis_count entries. This loop runs outside any Try, so a short array
    ''' throws to the caller.
    ''' </summary>
    Public Overrides Function RelativeDriveAllPulse(ByVal pitch() As Integer) As Boolean
        Dim temp(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            temp(i) = axis(i).PositionPulse + pitch(i)
        Next

        Return AbsoluteDriveAllPulse(temp)
    End Function

    Public Overrides Function RelativeDriveAllNanometer(ByVal pitch() As Integer) As Boolean
        Dim temp(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            temp(i) = pitch(i) / axis(i).PulseToNanometer
        Next

        Return RelativeDriveAllPulse(temp)
    End Function

    Public Overrides Function RelativeDriveAllMicrometer(ByVal pitch() As Double) As Boolean
        Dim temp(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            temp(i) = pitch(i) / axis(i).PulseToMicrometer
        Next

        Return RelativeDriveAllPulse(temp)
    End Function

    Public Overrides Function RelativeDriveAllMillimeter(ByVal pitch() As Double) As Boolean
        Dim temp(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            temp(i) = pitch(i) / axis(i).PulseToMillimeter
        Next

        Return RelativeDriveAllPulse(temp)
    End Function

    Public Overrides Function RelativeDriveAllDegree(ByVal pitch() As Double) As Boolean
        Dim temp(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            temp(i) = pitch(i) / axis(i).PulseToDegree
        Next

        Return RelativeDriveAllPulse(temp)
    End Function

    ''' <summary>
    ''' Jogs by driving to the end of the offset-shifted stroke window in the chosen direction, so
    ''' stopping early needs StopDriveSingle or StopDriveAll. The target equals a clamp bound, so
    ''' the clamp passes it unchanged and the next status poll reports Soft on arrival.
    ''' </summary>
    Public Overrides Function JOGDriveSingle(ByVal axisnum As Integer, ByVal plusflag As Boolean) As Boolean
        Dim target As Integer

        If plusflag Then
            target = axis(axisnum - 1).MaxStrokePulse - axis(axisnum - 1).OffsetMoriginPulse
        Else
            target = axis(axisnum - 1).MinStrokePulse - axis(axisnum - 1).OffsetMoriginPulse
        End If

        Return AbsoluteDriveSinglePulse(axisnum, target)

    End Function

    ''' <summary>
    ''' plusflag needs one entry per axis. Each axis heads to its own window end within a single
    ''' combined move.
    ''' </summary>
    Public Overrides Function JOGDriveAll(ByVal plusflag As Boolean()) As Boolean
        Dim target(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            If plusflag(i) Then
                target(i) = axis(i).MaxStrokePulse - axis(i).OffsetMoriginPulse
            Else
                target(i) = axis(i).MinStrokePulse - axis(i).OffsetMoriginPulse
            End If
        Next
        Return AbsoluteDriveAllPulse(target)

    End Function

#End Region

#Region "速度設定/直線補間"

    ''' <summary>
    ''' Checks in order that slow is 1..500000, fast is 1..500000, slow is not above fast, and act
    ''' is 0..1000, stopping at the first failure with its message saved. Callers derive slow by
    ''' halving fast, so fast 1 gives slow 0 and fails the first test; 2 is the smallest fast that
    ''' passes.
    ''' </summary>
    Function CheckSpeedParameters(ByVal fast As Integer, ByVal slow As Integer, ByVal act As Integer) As Boolean

        If slow < 1 Or 500000 < slow Then
            last_errormessage = "不正なslow速度が設定されています。"
            Return False
        ElseIf fast < 1 Or 500000 < fast Then
            last_errormessage = "不正なfast速度が設定されています。"
            Return False
        ElseIf slow > fast Then
            last_errormessage = "fast速度より大きなslow速度が設定されています。"
            Return False
        ElseIf act < 0 Or 1000 < act Then
            last_errormessage = "不正な加減速時間が設定されています。"
            Return False
        End If
        Return True

    End Function


    ''' <summary>
    ''' Sends "D:" with the axis number and the slow, fast and act fields: axis 1, value 1000 and
    ''' act 100 send "D:1S500F1000R100". The cache changes only after OK. value / 2 rounds ties to
    ''' even, so 101 gives 50 and 103 gives 52.
    ''' </summary>
    Public Overrides Function SetSpeedSinglePulse(ByVal axisnum As Integer, ByVal value As Integer, ByVal act As Integer) As Boolean
        SyncLock lock_communication
            Try
                Dim reccom As String = ""
                Dim slow As Integer = value / 2

                ' A validation failure returns from inside the SyncLock before the port is
                ' touched. The lock is released on that return.
                If Not CheckSpeedParameters(value, slow, act) Then Return False

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendstr _
                    As String = _
                    "D:" + axisnum.ToString _
                    + "S" + slow.ToString _
                    + "F" + value.ToString _
                    + "R" + act.ToString

                comports.WriteLine(sendstr)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                Select Case reccom
                    Case "OK"
                        axis(axisnum - 1).SpeedFastPulse = value
                        axis(axisnum - 1).SpeedSlowPulse = slow
                        axis(axisnum - 1).SpeedActMillisecond = act

                        Return True

                End Select

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock
    End Function

    Public Overrides Function SetSpeedSingleNanometer(ByVal axisnum As Integer, ByVal value As Integer, ByVal act As Integer) As Boolean
        Dim pulse As Integer = value / axis(axisnum - 1).PulseToNanometer
        Return SetSpeedSinglePulse(axisnum, pulse, act)
    End Function

    Public Overrides Function SetSpeedSingleMicrometer(ByVal axisnum As Integer, ByVal value As Double, ByVal act As Integer) As Boolean
        Dim pulse As Integer = value / axis(axisnum - 1).PulseToMicrometer
        Return SetSpeedSinglePulse(axisnum, pulse, act)
    End Function

    Public Overrides Function SetSpeedSingleMillimeter(ByVal axisnum As Integer, ByVal value As Double, ByVal act As Integer) As Boolean
        Dim pulse As Integer = value / axis(axisnum - 1).PulseToMillimeter
        Return SetSpeedSinglePulse(axisnum, pulse, act)
    End Function

    Public Overrides Function SetSpeedSingleDegree(ByVal axisnum As Integer, ByVal value As Double, ByVal act As Integer) As Boolean
        Dim pulse As Integer = value / axis(axisnum - 1).PulseToDegree
        Return SetSpeedSinglePulse(axisnum, pulse, act)
    End Function

    ''' <summary>
    ''' Halves each fast speed and validates every axis before anything is sent, then sends one
    ''' "D:W" line with an S/F/R group per axis. The first failing axis ends the call with its
    ''' message saved. Both value and act need axis_count entries or the call throws inside the Try
    ''' and returns False.
    ''' </summary>
    Public Overrides Function SetSpeedAllPulse(ByVal value() As Integer, ByVal act() As Integer) As Boolean

        SyncLock lock_communication

            Try
                Dim reccom As String = ""
                Dim slow(axis_count - 1) As Integer

                For i As Integer = 0 To axis_count - 1
                    slow(i) = value(i) / 2
                Next

                For i As Integer = 0 To axis_count - 1
                    If Not CheckSpeedParameters(value(i), slow(i), act(i)) Then Return False
                Next

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendstr _
                    As String = _
                    "D:W"
                For i As Integer = 0 To axis_count - 1
                    sendstr _
                        = sendstr _
                    + "S" + slow(i).ToString _
                    + "F" + value(i).ToString _
                    + "R" + act(i).ToString
                Next

                comports.WriteLine(sendstr)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                Select Case reccom
                    Case "OK"
                        For i As Integer = 0 To axis_count - 1
                            axis(i).SpeedFastPulse = value(i)
                            axis(i).SpeedSlowPulse = slow(i)
                            axis(i).SpeedActMillisecond = act(i)
                        Next
                        Return True

                End Select

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock

    End Function

    ''' <summary>
    ''' Each speed is rounded to whole pulses before validation, so a value converting to fewer than
    ''' 2 pulses is rejected by CheckSpeedParameters.
    ''' </summary>
    Public Overrides Function SetSpeedAllNanometer(ByVal value() As Integer, ByVal act() As Integer) As Boolean
        Dim pulse(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            pulse(i) = value(i) / axis(i).PulseToNanometer
        Next

        Return SetSpeedAllPulse(pulse, act)
    End Function

    Public Overrides Function SetSpeedAllMicrometer(ByVal value() As Double, ByVal act() As Integer) As Boolean
        Dim pulse(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            pulse(i) = value(i) / axis(i).PulseToMicrometer
        Next

        Return SetSpeedAllPulse(pulse, act)
    End Function

    Public Overrides Function SetSpeedAllMillimeter(ByVal value() As Double, ByVal act() As Integer) As Boolean
        Dim pulse(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            pulse(i) = value(i) / axis(i).PulseToMillimeter
        Next

        Return SetSpeedAllPulse(pulse, act)
    End Function

    Public Overrides Function SetSpeedAllDegree(ByVal value() As Double, ByVal act() As Integer) As Boolean
        Dim pulse(axis_count - 1) As Integer

        For i As Integer = 0 To axis_count - 1
            pulse(i) = value(i) / axis(i).PulseToDegree
        Next

        Return SetSpeedAllPulse(pulse, act)
    End Function

    ''' <summary>
    ''' Moves axes 1 and 2 together with "K:W". Each move is added to the cached position, clamped,
    ''' and sent as an absolute target with its own sign. With cached positions 1000 and 2000 and
    ''' moves +500 and -3000 in range, it sends "K:W+P1500-P1000". errcom first holds axis 2's sign
    ''' and is then reused for the "G:" reply.
    ''' </summary>
    Public Overrides Function LinearInterpolationPulse(ByVal move_x As Integer, ByVal move_y As Integer) As Boolean

        SyncLock lock_communication
            Try
                Dim startdirect As String
                Dim rectemp As String = ""
                Dim errcom As String = ""
                Dim movepulse0 As Integer
                Dim movepulse1 As Integer

                ' GetPositionPulse and TrimStrokeLimitPulse take no lock, so calling them inside
                ' this SyncLock cannot block.
                movepulse0 = TrimStrokeLimitPulse(1, GetPositionPulse(1) + move_x)
                movepulse1 = TrimStrokeLimitPulse(2, GetPositionPulse(2) + move_y)

                If movepulse0 > 0 Then
                    startdirect = "+"c
                Else
                    startdirect = "-"c
                End If

                If movepulse1 > 0 Then
                    errcom = "+"c
                Else
                    errcom = "-"c
                End If

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendstr As String = _
                    "K:W" _
                    + startdirect _
                    + "P" _
                    + Math.Abs(movepulse0).ToString _
                    + errcom _
                    + "P" _
                    + Math.Abs(movepulse1).ToString

                comports.WriteLine(sendstr)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                rectemp = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + rectemp)

                If rectemp = "OK" Then
                    sendstr = "G:"

                    comports.WriteLine(sendstr)

                    If Command() = "debug" Then
                        Debug.Print("1")
                    End If
                    If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendstr)

                    errcom = comports.ReadLine()

                    If Command() = "debug" Then
                        Debug.Print("2")
                    End If
                    If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + errcom)

                    If errcom = "OK" Then
                        Return True
                    End If
                End If

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock
    End Function

    ''' <summary>
    ''' Converts with axis 1's factor for x and axis 2's factor for y, rounding each to whole pulses
    ''' before LinearInterpolationPulse adds them to the cached positions.
    ''' </summary>
    Public Overrides Function LinearInterpolationNanometer(ByVal move_x As Integer, ByVal move_y As Integer) As Boolean
        Return LinearInterpolationPulse(move_x / axis(0).PulseToNanometer, move_y / axis(1).PulseToNanometer)
    End Function

    Public Overrides Function LinearInterpolationMicrometer(ByVal move_x As Double, ByVal move_y As Double) As Boolean
        Return LinearInterpolationPulse(move_x / axis(0).PulseToMicrometer, move_y / axis(1).PulseToMicrometer)
    End Function

    Public Overrides Function LinearInterpolationMillimeter(ByVal move_x As Double, ByVal move_y As Double) As Boolean
        Return LinearInterpolationPulse(move_x / axis(0).PulseToMillimeter, move_y / axis(1).PulseToMillimeter)
    End Function

    ''' <summary>
    ''' Sends "S:" followed directly by the axis number and the value with no separator, so axis 1
    ''' with value 20 becomes "S:120". True needs an OK reply, and nothing in the axis cache changes
    ''' either way.
    ''' </summary>
    Public Overrides Function SetResolution(ByVal axisnum As Integer, ByVal value As Integer) As Boolean
        SyncLock lock_communication
            Try
                Dim reccom As String = ""

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                Dim sendcom As String = "S:" + axisnum.ToString + value.ToString

                comports.WriteLine(sendcom)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                If drive_log_flag Then log_writer.EnqueueString("[Send] " + sendcom)

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If

                If drive_log_flag Then log_writer.EnqueueString("[Recieve] " + reccom)

                Select Case reccom
                    Case "OK"
                        Return True

                End Select

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False
            End Try

        End SyncLock

    End Function
#End Region

#Region "パルス送信/接続/切断"

    ''' <summary>
    ''' Sends any caller-supplied line and records the line and its reply for SendCommand and
    ''' RecieveCommand. It returns True for any reply line, whatever its content, and does not log.
    ''' Only a write failure or a read timeout gives False.
    ''' </summary>
    Public Overrides Function GenericCommand(ByVal sendcom As String) As Boolean
        SyncLock lock_communication
            Try
                Dim reccom As String = ""

                comports.DiscardOutBuffer()
                comports.DiscardInBuffer()
                comports.WriteLine(sendcom)

                If Command() = "debug" Then
                    Debug.Print("1")
                End If
                ' The command is recorded only after the write succeeds, so a failed write leaves
                ' the previous command in SendCommand.
                send_command = sendcom '出力された値を変数に入れる

                reccom = comports.ReadLine()

                If Command() = "debug" Then
                    Debug.Print("2")
                End If
                recieve_command = reccom '返答された値を変数に入れる
                Return True

            Catch ex As Exception
                last_errormessage = ex.Message
                Return False

            End Try

        End SyncLock

    End Function

    ''' <summary>
    ''' Opening a SerialPort that is already open throws, and this turns that into False with the
    ''' message saved.
    ''' </summary>
    Public Overrides Function Open() As Boolean
        Try
            comports.Open()
            Return True

        Catch ex As Exception
            last_errormessage = ex.Message
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Any exception from closing becomes False with its message in last_errormessage.
    ''' </summary>
    Public Overrides Function Close() As Boolean
        Try
            comports.Close()
            Return True

        Catch ex As Exception
            last_errormessage = ex.Message
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Returns False if the port is already open. Otherwise it opens the port and confirms the link
    ''' with one UpdateStatus, closing the port again if that poll fails so a later call can retry.
    ''' Because the poll depends on axis_count, a count other than 1, 2 or 4 makes every connect
    ''' attempt fail.
    ''' </summary>
    Public Overrides Function ConnectDevice() As Boolean

        If comports.IsOpen Then
            Return False
        Else
            If Open() Then
                If UpdateStatus() Then
                    Return True
                Else
                    Close()
                End If
            End If

        End If

        Return False

    End Function

#End Region

End Class
