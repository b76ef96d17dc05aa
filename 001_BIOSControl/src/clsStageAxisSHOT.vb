''' <summary>
''' Holds the settings of one stage axis: position, fast speed, stroke limits and the morigin offset
''' are stored as pulse counts, and each is also exposed in nanometers, micrometers, millimeters and
''' degrees. Linear units convert through pulse_to_nm, a whole number of nanometers per pulse, and
''' degrees convert through pulse_to_deg; micrometer and millimeter setters first round to whole
''' nanometers. Only pulses are stored, and the factors are applied on each call, so set
''' PulseToNanometer or PulseToDegree before entering values in other units. A later change of
''' factor rescales every converted reading of the same pulses, and no setter checks ranges or the
''' order of the limits.
''' </summary>
Public Class clsStageAxisSHOT
    Public Const POSITION_PULSE_DEFAULT As Integer = 0 'Default current position
    Public Const FULLSTEP_MICROMETER_DEFAULT As Double = 2.0 'Default full step value (um)
    ''' <summary>
    ''' Evaluates to 0.005 degree per full step.
    ''' </summary>
    Public Const FULLSTEP_DEGREE_DEFAULT As Double = 360.0 / 72000.0 'Default full step value (degree)
    Public Const DIVISION_NUMBER_DEFAULT As clsStageAxisSHOT.DivisionNum = DivisionNum.Div20 'Default resolution (number of divisions)
    ''' <summary>
    ''' With this default one pulse is 100 nm, so 1 um is 10 pulses and 1 mm is 10000 pulses.
    ''' </summary>
    Public Const PULSE_TO_NANOMETER_DEFAULT As Integer = 100 'Default pulse-nanometer transformation constant (nanometer / pulse)
    Public Const PULSE_TO_DEGREE_DEFAULT As Double = 0.0025 'Default pulse-degree transformation constant (degree / pulse)
    Public Const LIMIT_STATE_DEFAULT As clsStageAxisSHOT.AxisLimitState = AxisLimitState.LimitState_None  'Default motor memory output
    Public Const SPEED_FAST_DEFAULT As Integer = 30000
    Public Const SPEED_SLOW_DEFAULT As Integer = 15000
    Public Const SPEED_ACT_DEFAULT As Integer = 100
    ''' <summary>
    ''' The limits are pulse counts; at 100 nm per pulse they correspond to about ±9999.9999 mm.
    ''' </summary>
    Public Const STROKE_LIMIT_MAX_DEFAULT As Integer = 99999999
    Public Const STROKE_LIMIT_MIN_DEFAULT As Integer = -99999999
    Public Const OFFSET_MORIGIN_DEFAULT As Integer = 0

    Public Enum AxisLimitState
        LimitState_None = 0
        LimitState_Soft = 1
        LimitState_Hard = 2
    End Enum

    ''' <summary>
    ''' Each member's value equals its division count, so converting a member to Integer gives the
    ''' divisor directly.
    ''' </summary>
    Public Enum DivisionNum    'resolution
        Div1 = 1
        Div2 = 2
        Div4 = 4
        Div5 = 5
        Div8 = 8
        Div10 = 10
        Div20 = 20
        Div25 = 25
        Div40 = 40
        Div50 = 50
        Div80 = 80
        Div100 = 100
        Div125 = 125
        Div200 = 200
        Div250 = 250
    End Enum

    Private position_pulse As Integer = POSITION_PULSE_DEFAULT
    ''' <summary>
    ''' fullstep_um, fullstep_deg and division_number are only stored and returned; no conversion in
    ''' this class reads them.
    ''' </summary>
    Private fullstep_um As Double = FULLSTEP_MICROMETER_DEFAULT
    Private fullstep_deg As Double = FULLSTEP_DEGREE_DEFAULT
    Private division_number As DivisionNum = DIVISION_NUMBER_DEFAULT
    Private pulse_to_nm As Integer = PULSE_TO_NANOMETER_DEFAULT
    Private pulse_to_deg As Double = PULSE_TO_DEGREE_DEFAULT
    Private limit_state As AxisLimitState = LIMIT_STATE_DEFAULT
    Private speed_fast As Integer = SPEED_FAST_DEFAULT
    Private speed_slow As Integer = SPEED_SLOW_DEFAULT
    Private speed_act As Integer = SPEED_ACT_DEFAULT
    Private stroke_limit_max As Integer = STROKE_LIMIT_MAX_DEFAULT
    Private stroke_limit_min As Integer = STROKE_LIMIT_MIN_DEFAULT
    Private offset_morigin As Integer = OFFSET_MORIGIN_DEFAULT


    Public Property FullstepMoveValueMicrometer As Double
        Get
            Return fullstep_um
        End Get
        Set(value As Double)
            fullstep_um = value
        End Set
    End Property

    Public Property FullstepMoveValueDegree As Double
        Get
            Return fullstep_deg
        End Get
        Set(value As Double)
            fullstep_deg = value
        End Set
    End Property

    Public Property DivisionNumber As clsStageAxisSHOT.DivisionNum
        Get
            Return division_number
        End Get
        Set(value As DivisionNum)
            division_number = value
        End Set
    End Property

    Public Property PositionPulse As Integer 'unit: pulse
        Get
            Return position_pulse
        End Get
        Set(value As Integer)
            position_pulse = value
        End Set
    End Property

    ''' <summary>
    ''' Derived on every read from the stored pulses; for example 12 pulses at 100 nm per pulse
    ''' reads 1200 nm.
    ''' </summary>
    Public Property PositionNanometer As Integer 'unit: nm
        Get
            Return position_pulse * pulse_to_nm
        End Get
        Set(value As Integer)
            ' The / operator divides as Double and CInt rounds to nearest with halves to even, so
            ' 250 nm gives 2.5 → 2 pulses and 350 nm gives 3.5 → 4. A pulse_to_nm of 0 yields
            ' Infinity or NaN, which CInt rejects with OverflowException.
            position_pulse = CInt(value / pulse_to_nm)
        End Set
    End Property

    Public Property PositionMicrometer As Double 'unit: um
        Get
            Return PositionNanometer / 1000
        End Get
        Set(value As Double)
            ' Rounds twice, first to whole nanometers and then to pulses: 1.23456 um → 1235 nm →
            ' 12.35 → 12 pulses, which reads back as 1.2 um.
            PositionNanometer = CInt(value * 1000)
        End Set
    End Property

    Public Property PositionMillimeter As Double 'unit: mm
        Get
            Return PositionNanometer / 1000000
        End Get
        Set(value As Double)
            ' value * 1000000 must fit an Integer, so magnitudes past about 2147.48 mm make CInt
            ' throw OverflowException.
            PositionNanometer = CInt(value * 1000000)
        End Set
    End Property

    Public Property PositionDegree As Double 'unit: degree
        Get
            ' Degrees skip the nanometer step and use pulse_to_deg directly: 36000 pulses × 0.0025
            ' = 90 degrees.
            Return position_pulse * pulse_to_deg
        End Get
        Set(value As Double)
            ' 90 / 0.0025 gives 36000 pulses; as with nanometers, a zero factor makes CInt throw.
            position_pulse = CInt(value / pulse_to_deg)
        End Set
    End Property

    Public Property PulseToNanometer As Integer 'unit: nm
        Get
            Return Me.pulse_to_nm
        End Get
        Set(value As Integer)
            ' Stored pulses are untouched, so every nm, um and mm reading of position, speed,
            ' stroke and offset rescales at once.
            Me.pulse_to_nm = value
        End Set
    End Property
    Public Property PulseToMicrometer As Double 'unit: um
        Get
            Return Me.pulse_to_nm / 1000
        End Get
        Set(value As Double)
            ' The factor is kept as whole nanometers, so 0.1234 um becomes 123 nm per pulse.
            Me.pulse_to_nm = CInt(value * 1000)
        End Set
    End Property

    Public Property PulseToMillimeter As Double 'unit: mm
        Get
            Return Me.pulse_to_nm / 1000000
        End Get
        Set(value As Double)
            Me.pulse_to_nm = CInt(value * 1000000)
        End Set
    End Property

    Public Property PulseToDegree As Double 'unit: degree
        Get
            Return pulse_to_deg
        End Get
        Set(value As Double)
            ' Rescales every degree reading in the same way; existing pulse values are not
            ' reconverted.
            pulse_to_deg = value
        End Set
    End Property

    Public Property LimitState As clsStageAxisSHOT.AxisLimitState
        Get
            Return limit_state
        End Get
        Set(value As AxisLimitState)
            limit_state = value
        End Set
    End Property

    Public Property SpeedFastPulse As Integer 'unit: pulse
        Get
            Return speed_fast
        End Get
        Set(value As Integer)
            speed_fast = value
        End Set
    End Property

    ''' <summary>
    ''' Shares pulse_to_nm with position, so fast speed in length units follows the same rounding:
    ''' 1550 nm → 15.5 → 16 pulses.
    ''' </summary>
    Public Property SpeedFastNanometer As Integer 'unit: nm
        Get
            Return speed_fast * pulse_to_nm
        End Get
        Set(value As Integer)
            speed_fast = CInt(value / pulse_to_nm)
        End Set
    End Property

    Public Property SpeedFastMicrometer As Double 'unit: um
        Get
            Return Me.SpeedFastNanometer / 1000
        End Get
        Set(value As Double)
            Me.SpeedFastNanometer = CInt(value * 1000)
        End Set
    End Property

    Public Property SpeedFastMillimeter As Double 'unit: mm
        Get
            Return Me.SpeedFastNanometer / 1000000
        End Get
        Set(value As Double)
            Me.SpeedFastNanometer = CInt(value * 1000000)
        End Set
    End Property

    Public Property SpeedFastDegree As Double 'unit: degree
        Get
            Return speed_fast * pulse_to_deg
        End Get
        Set(value As Double)
            speed_fast = CInt(value / pulse_to_deg)
        End Set
    End Property

    ''' <summary>
    ''' Slow speed exists only in pulses; no unit form is provided for it.
    ''' </summary>
    Public Property SpeedSlowPulse As Integer 'unit: pulse
        Get
            Return speed_slow
        End Get
        Set(value As Integer)
            speed_slow = value
        End Set
    End Property

    Public Property SpeedActMillisecond As Integer 'unit: millisecond (1/1000 sec)
        Get
            Return speed_act
        End Get
        Set(value As Integer)
            speed_act = value
        End Set
    End Property

    ''' <summary>
    ''' Maximum and minimum are set independently, and nothing keeps MaxStrokePulse at or above
    ''' MinStrokePulse.
    ''' </summary>
    Public Property MaxStrokePulse As Integer 'unit: pulse
        Get
            Return stroke_limit_max
        End Get
        Set(value As Integer)
            stroke_limit_max = value
        End Set
    End Property

    Public Property MaxStrokeNanometer As Integer 'unit: nm
        Get
            Return stroke_limit_max * pulse_to_nm
        End Get
        Set(value As Integer)
            stroke_limit_max = CInt(value / pulse_to_nm)
        End Set
    End Property

    Public Property MaxStrokeMicrometer As Double 'unit: um
        Get
            ' CDbl widens before multiplying, so the default 99999999 pulses × 100 nm = 9999999900
            ' is computed in Double, a value the Integer nanometer form cannot hold.
            Return CDbl(stroke_limit_max) * pulse_to_nm / 1000
        End Get
        Set(value As Double)
            ' The setter still passes through the Integer nanometer form, so input is limited to
            ' about ±2147483 um.
            Me.MaxStrokeNanometer = CInt(value * 1000)
        End Set
    End Property

    Public Property MaxStrokeMillimeter As Double 'unit: mm
        Get
            Return CDbl(stroke_limit_max) * pulse_to_nm / 1000000
        End Get
        Set(value As Double)
            ' Through the same Integer nanometer form, input is limited to about ±2147.48 mm.
            Me.MaxStrokeNanometer = CInt(value * 1000000)
        End Set
    End Property

    Public Property MaxStrokeDegree As Double 'unit: degree
        Get
            Return stroke_limit_max * pulse_to_deg
        End Get
        Set(value As Double)
            stroke_limit_max = CInt(value / pulse_to_deg)
        End Set
    End Property

    Public Property MinStrokePulse As Integer 'unit: pulse
        Get
            Return stroke_limit_min
        End Get
        Set(value As Integer)
            stroke_limit_min = value
        End Set
    End Property

    Public Property MinStrokeNanometer As Integer 'unit: nm
        Get
            Return stroke_limit_min * pulse_to_nm
        End Get
        Set(value As Integer)
            stroke_limit_min = CInt(value / pulse_to_nm)
        End Set
    End Property

    Public Property MinStrokeMicrometer As Double 'unit: um
        Get
            Return CDbl(stroke_limit_min) * pulse_to_nm / 1000
        End Get
        Set(value As Double)
            Me.MinStrokeNanometer = CInt(value * 1000)
        End Set
    End Property

    Public Property MinStrokeMillimeter As Double 'unit: mm
        Get
            Return CDbl(stroke_limit_min) * pulse_to_nm / 1000000
        End Get
        Set(value As Double)
            Me.MinStrokeNanometer = CInt(value * 1000000)
        End Set
    End Property

    Public Property MinStrokeDegree As Double 'unit: degree
        Get
            Return stroke_limit_min * pulse_to_deg
        End Get
        Set(value As Double)
            stroke_limit_min = CInt(value / pulse_to_deg)
        End Set
    End Property

    ''' <summary>
    ''' The offset converts like position, through the same factors and the same rounding.
    ''' </summary>
    Public Property OffsetMoriginPulse As Integer 'unit: pulse
        Get
            Return offset_morigin
        End Get
        Set(value As Integer)
            offset_morigin = value
        End Set
    End Property

    Public Property OffsetMoriginNanometer As Integer 'unit: nm
        Get
            Return offset_morigin * pulse_to_nm
        End Get
        Set(value As Integer)
            offset_morigin = CInt(value / pulse_to_nm)
        End Set
    End Property

    Public Property OffsetMoriginMicrometer As Double 'unit: um
        Get
            Return Me.OffsetMoriginNanometer / 1000
        End Get
        Set(value As Double)
            Me.OffsetMoriginNanometer = CInt(value * 1000)
        End Set
    End Property

    Public Property OffsetMoriginMillimeter As Double 'unit: mm
        Get
            Return Me.OffsetMoriginNanometer / 1000000
        End Get
        Set(value As Double)
            Me.OffsetMoriginNanometer = CInt(value * 1000000)
        End Set
    End Property

    Public Property OffsetMoriginDegree As Double 'unit: degree
        Get
            Return offset_morigin * pulse_to_deg
        End Get
        Set(value As Double)
            offset_morigin = CInt(value / pulse_to_deg)
        End Set
    End Property

    ''' <summary>
    ''' Every field already holds its *_DEFAULT constant through its initializer, so a new instance
    ''' needs no further setup.
    ''' </summary>
    Public Sub New()

    End Sub
End Class
