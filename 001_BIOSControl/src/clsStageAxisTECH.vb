' Holds one stage axis's position, speed, stroke limits and offset as Integer pulse counts, and
' exposes each through properties that convert to nanometres, micrometres, millimetres or degrees
' on the fly. Linear views use unit_conversion as nanometres per pulse; micrometre and millimetre
' views are derived from the nanometre view by dividing or multiplying by 1000 or 1000000, while
' degree views multiply by pulse_to_deg directly. Setters in other units round to whole pulses,
' and changing a conversion factor later reinterprets the stored pulses rather than rescaling
' them. The values are plain fields with no validation and no device I/O.
Imports System.Math
Imports SGLib.FileIO

''' <summary>
''' One instance describes a single axis; the constructor does nothing, so a new object starts from
''' the default constants below.
''' </summary>
Public Class clsStageAxisTECH

#Region "Member variable Default"
	Public Const POSITION_PULSE_DEFAULT As Integer = 0
	''' <summary>
	''' The default factor makes each pulse count as 100 nm, so PositionNanometer equals pulses ×
	''' 100.
	''' </summary>
	Public Const UNIT_CONVERSION_DEFAULT As UnitConversionKind = UnitConversionKind.unit_100nm
	''' <summary>
	''' At 0.005 degree per pulse, 200 pulses make one degree and 72000 make a full turn.
	''' </summary>
	Public Const PULSE_TO_DEGREE_DEFAULT As Double = 0.005
	Public Const LIMIT_STATE_DEFAULT As AxisLimitState = AxisLimitState.LimitState_None
	''' <summary>
	''' With the default factor, 30000 pulses read back as 3,000,000 through SpeedValueNanometer and
	''' as 3 through SpeedValueMillimeter.
	''' </summary>
	Public Const SPEED_VALUE_DEFAULT As Integer = 30000
	Public Const SPEED_ACT_DEFAULT As Integer = 100
	''' <summary>
	''' The nanometre product of these defaults (about 1e10) does not fit in Integer; the micrometre
	''' and millimetre stroke getters convert to Double first and give ±9999999.9 µm.
	''' </summary>
	Public Const STROKE_LIMIT_MAX_DEFAULT As Integer = 99999999		'UNDEFINED
	Public Const STROKE_LIMIT_MIN_DEFAULT As Integer = -99999999	'UNDEFINED
	Public Const OFFSET_MORIGIN_DEFAULT As Integer = 0
#End Region

#Region "Member variable Definition"
	'現在位置（単位Pulse)
	Dim position_pulse As Integer = POSITION_PULSE_DEFAULT
	'単位変換
	Dim unit_conversion As UnitConversionKind = UNIT_CONVERSION_DEFAULT

	'1パルスあたりの回転角度
	Dim pulse_to_deg As Double = PULSE_TO_DEGREE_DEFAULT

	'リミット状態
	Dim limit_state As AxisLimitState = LIMIT_STATE_DEFAULT
	'速度設定値
	Dim speed_value As Integer = SPEED_VALUE_DEFAULT
	'スピード単位
	Dim speed_act As Integer = SPEED_ACT_DEFAULT
	'ストロークリミット最大
	Dim stroke_limit_max As Integer = STROKE_LIMIT_MAX_DEFAULT
	'ストロークリミット最小
	Dim stroke_limit_min As Integer = STROKE_LIMIT_MIN_DEFAULT
	'オフセット
	Dim offset_morigin As Integer = OFFSET_MORIGIN_DEFAULT
#End Region

#Region "Structure and Enumerated Type Name"
	''' <summary>
	''' 単位定数
	''' </summary>
	''' <remarks></remarks>
	Public Enum UnitConversionKind As Integer
		''' <summary>
		''' The enum's number is the nanometres-per-pulse multiplier used by every nanometre-based
		''' property.
		''' </summary>
		unit_100nm = 100
		''' <summary>
		''' With factor 10, 1000 pulses read as 10,000 nm, which is 10 µm.
		''' </summary>
		unit_50or10nm = 10
	End Enum

	''' <summary>
	''' 軸のリミット状態
	''' </summary>
	''' <remarks></remarks>
	Public Enum AxisLimitState As Integer
		''' <summary>
		''' The class only stores this state and never sets it from the stroke limits.
		''' </summary>
		LimitState_None = 0
		LimitState_Soft = 1
		LimitState_Hard = 2
	End Enum
#End Region

#Region "Public Property"
	''' <summary>
	''' 現在位置（単位pulse)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property PositionPulse() As Integer
		Get
			Return position_pulse
		End Get
		Set(ByVal value As Integer)
			position_pulse = value
		End Set
	End Property
	''' <summary>
	''' 単位変換
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property UnitConversion() As UnitConversionKind
		Get
			Return unit_conversion
		End Get
		Set(ByVal value As UnitConversionKind)
			unit_conversion = value
		End Set
	End Property

	''' <summary>
	''' 現在位置（単位nm)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property PositionNanometer() As Integer
		Get
			' This is an Integer multiply, so the result must fit Integer: 5,000,000 pulses × 100
			' is fine, but 30,000,000 × 100 is not.
			Return position_pulse * CType(unit_conversion, Integer)
		End Get
		Set(ByVal value As Integer)
			' "/" yields a Double, and assigning it rounds to the nearest even whole number. At
			' factor 100, 1050 nm gives 10.5 → 10 pulses and 1150 nm gives 11.5 → 12 pulses. A
			' factor of 0 gives a non-finite quotient that cannot become an Integer.
			position_pulse = value / CType(unit_conversion, Integer)
		End Set
	End Property

	''' <summary>
	''' 現在位置（単位um)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property PositionMicrometer() As Double
		Get
			' "/" on two Integers is Double division, so 12,345 nm returns 12.345 µm rather than a
			' truncated 12.
			Return PositionNanometer / 1000
		End Get
		Set(ByVal value As Double)
			' The value is rounded twice: 1.2345 µm → 1234.5 → 1234 nm (to even) → 12.34 → 12
			' pulses at factor 100.
			PositionNanometer = value * 1000
		End Set
	End Property

	''' <summary>
	''' 現在位置（単位mm)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property PositionMillimeter() As Double
		Get
			' For example, 2,500,000 nm returns 2.5 mm.
			Return PositionNanometer / 1000000
		End Get
		Set(ByVal value As Double)
			PositionNanometer = value * 1000000
		End Set
	End Property

	''' <summary>
	''' 現在位置（単位degree)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property PositionDegree() As Double
		Get
			' Angular views use only pulse_to_deg and ignore unit_conversion: 100 pulses × 0.005 =
			' 0.5 degree.
			Return position_pulse * pulse_to_deg
		End Get
		Set(ByVal value As Double)
			' 0.5 degree / 0.005 = 100 pulses. A pulse_to_deg of 0 makes the quotient infinite,
			' which cannot convert to Integer.
			position_pulse = value / pulse_to_deg
		End Set
	End Property

	''' <summary>
	''' 単位換算（単位nm)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property PulseToNanometer() As Integer
		Get
			' Returns the enum's underlying number, which is 100 or 10 for the named kinds.
			Return unit_conversion
		End Get
		Set(ByVal value As Integer)
			' Any Integer is stored, not only the two named kinds. All length views use the new
			' factor at once, and stored pulse counts keep their values.
			unit_conversion = value
		End Set
	End Property

	''' <summary>
	''' 単位換算（単位um)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property PulseToMicrometer() As Double
		Get
			' At 100 nm per pulse, this returns 0.1 µm per pulse.
			Return unit_conversion / 1000
		End Get
		Set(ByVal value As Double)
			' The product is rounded to Integer before it becomes the factor: 0.05 µm gives 50,
			' and 0.0125 gives 12.5 → 12.
			unit_conversion = value * 1000
		End Set
	End Property

	''' <summary>
	''' 単位換算（単位mm)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property PulseToMillimeter() As Double
		Get
			' At factor 100, this returns 0.0001 mm per pulse.
			Return unit_conversion / 1000000
		End Get
		Set(ByVal value As Double)
			unit_conversion = value * 1000000
		End Set
	End Property

	''' <summary>
	''' 単位換算（単位degree)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property PulseToDegree() As Double
		Get
			Return pulse_to_deg
		End Get
		Set(ByVal value As Double)
			' This changes what every stored pulse count means in degrees; no stored value is
			' rescaled.
			pulse_to_deg = value
		End Set
	End Property

	''' <summary>
	''' 軸状態
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property LimitState() As AxisLimitState
		Get
			Return limit_state
		End Get
		Set(ByVal value As AxisLimitState)
			limit_state = value
		End Set
	End Property

	''' <summary>
	''' 速度設定値（単位pulse）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property SpeedValuePulse() As Integer
		Get
			Return speed_value
		End Get
		Set(ByVal value As Integer)
			speed_value = value
		End Set
	End Property

	''' <summary>
	''' 速度設定値（単位nm）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property SpeedValueNanometer() As Integer
		Get
			' Same Integer-range rule as PositionNanometer.
			Return speed_value * CType(unit_conversion, Integer)
		End Get
		Set(ByVal value As Integer)
			' Rounds to whole pulses the same way as the PositionNanometer setter.
			speed_value = value / CType(unit_conversion, Integer)
		End Set
	End Property

	''' <summary>
	''' 速度設定値（単位um）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property SpeedValueMicrometer() As Double
		Get
			Return SpeedValueNanometer / 1000
		End Get
		Set(ByVal value As Double)
			SpeedValueNanometer = value * 1000
		End Set
	End Property

	''' <summary>
	''' 速度設定値（単位mm）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property SpeedValueMillimeter() As Double
		Get
			Return SpeedValueNanometer / 1000000
		End Get
		Set(ByVal value As Double)
			SpeedValueNanometer = value * 1000000
		End Set
	End Property

	''' <summary>
	''' 速度設定値（単位degree）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property SpeedValueDegree() As Double
		Get
			' With the defaults, 30000 pulses × 0.005 = 150 degree.
			Return speed_value * pulse_to_deg
		End Get
		Set(ByVal value As Double)
			speed_value = value / pulse_to_deg
		End Set
	End Property

	''' <summary>
	''' 単位ミリ秒
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property SpeedActMillisecond() As Integer
		Get
			' Stored as given, with no unit conversion.
			Return speed_act
		End Get
		Set(ByVal value As Integer)
			speed_act = value
		End Set
	End Property

	''' <summary>
	''' 単位△（単位pulse）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property MaxStrokePulse() As Integer
		Get
			Return stroke_limit_max
		End Get
		Set(ByVal value As Integer)
			stroke_limit_max = value
		End Set
	End Property

	''' <summary>
	''' 単位△（単位nm）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property MaxStrokeNanometer() As Integer
		Get
			' The Integer product must fit; the default 99999999 × 100 does not.
			Return stroke_limit_max * CType(unit_conversion, Integer)
		End Get
		Set(ByVal value As Integer)
			stroke_limit_max = value / CType(unit_conversion, Integer)
		End Set
	End Property

	''' <summary>
	''' 単位△（単位um）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property MaxStrokeMicrometer() As Double
		Get
			' Converting with CDbl before multiplying keeps the product in Double, so large pulse
			' counts avoid Integer overflow, unlike MaxStrokeNanometer.
			Return CDbl(stroke_limit_max) * CType(unit_conversion, Integer) / 1000
		End Get
		Set(ByVal value As Double)
			' This goes through MaxStrokeNanometer, so value × 1000 must fit Integer and is
			' rounded to nanometres, then to pulses.
			MaxStrokeNanometer = value * 1000
		End Set
	End Property

	''' <summary>
	''' 単位△（単位mm）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property MaxStrokeMillimeter() As Double
		Get
			' With the defaults, this returns 9999.9999 mm.
			Return CDbl(stroke_limit_max) * CType(unit_conversion, Integer) / 1000000
		End Get
		Set(ByVal value As Double)
			MaxStrokeNanometer = value * 1000000
		End Set
	End Property

	''' <summary>
	''' 単位△（単位degree）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property MaxStrokeDegree() As Double
		Get
			' With the defaults, 99999999 × 0.005 = 499999.995 degree.
			Return stroke_limit_max * pulse_to_deg
		End Get
		Set(ByVal value As Double)
			stroke_limit_max = value / pulse_to_deg
		End Set
	End Property

	''' <summary>
	''' 単位△（単位pulse）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property MinStrokePulse() As Integer
		Get
			Return stroke_limit_min
		End Get
		Set(ByVal value As Integer)
			stroke_limit_min = value
		End Set
	End Property

	''' <summary>
	''' 単位△（単位nm）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property MinStrokeNanometer() As Integer
		Get
			' Mirrors MaxStrokeNanometer, including the Integer-range rule for the negative
			' default.
			Return stroke_limit_min * CType(unit_conversion, Integer)
		End Get
		Set(ByVal value As Integer)
			stroke_limit_min = value / CType(unit_conversion, Integer)
		End Set
	End Property

	''' <summary>
	''' 単位△（単位um）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property MinStrokeMicrometer() As Double
		Get
			' Uses the same Double path as MaxStrokeMicrometer; the default reads -9999999.9 µm.
			Return CDbl(stroke_limit_min) * CType(unit_conversion, Integer) / 1000
		End Get
		Set(ByVal value As Double)
			MinStrokeNanometer = value * 1000
		End Set
	End Property

	''' <summary>
	''' 単位△（単位mm）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property MinStrokeMillimeter() As Double
		Get
			Return CDbl(stroke_limit_min) * CType(unit_conversion, Integer) / 1000000
		End Get
		Set(ByVal value As Double)
			' Rounds through MinStrokeNanometer: -1.00005 mm → -1000050 nm → -10000.5 → -10000
			' pulses (to even).
			MinStrokeNanometer = value * 1000000
		End Set
	End Property

	''' <summary>
	''' 単位△（単位degree）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property MinStrokeDegree() As Double
		Get
			Return stroke_limit_min * pulse_to_deg
		End Get
		Set(ByVal value As Double)
			' A zero pulse_to_deg gives an infinite quotient, as in PositionDegree.
			stroke_limit_min = value / pulse_to_deg
		End Set
	End Property

	''' <summary>
	''' 単位△（単位pulse）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property OffsetMoriginPulse() As Integer
		Get
			Return offset_morigin
		End Get
		Set(ByVal value As Integer)
			offset_morigin = value
		End Set
	End Property

	''' <summary>
	''' 単位△（単位nm）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property OffsetMoriginNanometer() As Integer
		Get
			' The offset uses the same factor and Integer-range rule as the position.
			Return offset_morigin * CType(unit_conversion, Integer)
		End Get
		Set(ByVal value As Integer)
			' 250 nm at factor 100 gives 2.5 → 2 pulses, because the rounding goes to the even
			' number.
			offset_morigin = value / CType(unit_conversion, Integer)
		End Set
	End Property

	''' <summary>
	''' 単位△（単位um）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property OffsetMoriginMicrometer() As Double
		Get
			' Double division, so 150 nm returns 0.15 µm.
			Return OffsetMoriginNanometer / 1000
		End Get
		Set(ByVal value As Double)
			OffsetMoriginNanometer = value * 1000
		End Set
	End Property

	''' <summary>
	''' 単位△（単位mm）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property OffsetMoriginMillimeter() As Double
		Get
			Return OffsetMoriginNanometer / 1000000
		End Get
		Set(ByVal value As Double)
			OffsetMoriginNanometer = value * 1000000
		End Set
	End Property

	''' <summary>
	''' 単位△（単位degree）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property OffsetMoriginDegree() As Double
		Get
			' With the defaults, an offset of 400 pulses reads as 2 degree.
			Return offset_morigin * pulse_to_deg
		End Get
		Set(ByVal value As Double)
			offset_morigin = value / pulse_to_deg
		End Set
	End Property
#End Region

	''' <summary>
	''' コンストラクタ
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()

	End Sub
End Class
