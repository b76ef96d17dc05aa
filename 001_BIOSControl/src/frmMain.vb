' Holds the main form's default settings for the stage's serial connection, motion limits,
' acquisition loop and preset positions, along with the form's own state. It keeps the stage
' controller, a file helper and four parameter structures as private fields. Two native functions
' from csvFile.dll read and write arrays of position records with their comments. The rest is
' designer plumbing: disposing the component container and declaring the grid, menu items, buttons
' and labels.
Imports System.IO
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Define constant for initial parameters"

    '       ************************************************************************************
    '                       Define constants of default initial parameters
    '       ************************************************************************************

#Region "Default constant for stage control initial parameters"


    Public Const STAGE_CONTROLLER_MODEL_DEFAULT As String = "SHOT-702 / SHOT-302GS"
    Public Const STAGE_ISAUTOCONNECT_FLAG_DEFAULT As Boolean = False
    ''' <summary>
    ''' Parity, stop bits, handshaking and delimiter below are stored as text, not enum values, so
    ''' turning them into serial-port settings needs a conversion step.
    ''' </summary>
    Public Const STAGE_COMPORT_NAME_DEFAULT As String = "COM1"
    Public Const STAGE_BAUDRATE_DEFAULT As Integer = 9600
    ''' <summary>
    ''' Write and read timeouts are both half a second.
    ''' </summary>
    Public Const STAGE_WRITETIMEOUT_MSEC_DEFAULT As Integer = 500                                   'Write timeout [msec]
    Public Const STAGE_READTIMEOUT_MSEC_DEFAULT As Integer = 500                                    'Read timeout [msec]
    Public Const STAGE_DATABITS_DEFAULT As Integer = 8
    Public Const STAGE_PARITY_DEFAULT As String = "None"
    Public Const STAGE_STOPBITS_DEFAULT As String = "1"
    Public Const STAGE_HANDSHAKING_DEFAULT As String = "Hardware"
    Public Const STAGE_DELIMITER_DEFAULT As String = "CRLF"                                           'newline code from stage return
    ''' <summary>
    ''' Resolution is kept as a string, unlike the Double stroke limits that follow.
    ''' </summary>
    Public Const STAGE_RESOLUTION_DEFAULT As String = "0.1"                                         'Resolution of the stage
    Public Const STAGE_ACCEL_MSEC_DEFAULT As Integer = 100
    ''' <summary>
    ''' X travel runs from -60 to +60, a 120 mm span; Y runs from -40 to +40, an 80 mm span.
    ''' </summary>
    Public Const STAGE_STROKE_LIMIT_MAX_X_DEFAULT As Double = 60.0                                  'Positive max stroke [mm]
    Public Const STAGE_STROKE_LIMIT_MIN_X_DEFAULT As Double = -60.0                                 'Negative max stroke [mm]
    Public Const STAGE_STROKE_LIMIT_MAX_Y_DEFAULT As Double = 40.0                                  'Positive max stroke [mm]
    Public Const STAGE_STROKE_LIMIT_MIN_Y_DEFAULT As Double = -40.0                                 'Negative max stroke [mm]
    ''' <summary>
    ''' A .NET numeric format with four fixed decimals, so 12.5 is shown as 12.5000.
    ''' </summary>
    Public Const STAGE_CURRENTPOS_DISPFORMAT_DEFAULT As String = "0.0000"                           'set label display format
    Public Const STAGE_SPEED_XY_DEFAULT As Integer = 3000                                           'default value
    Public Const STAGE_STATUS_ERRORSTOP_FLAG_DEFAULT As Boolean = False

#End Region

#Region "Default constant for acquire parameters"

    '       ********************************************************************************
    '                           constants for acquire procedure
    '       ********************************************************************************
    Public Const ACQUIRE_STATE_DEFAULT As frmMain.AcquireState = frmMain.AcquireState.GoToTarget
    Public Const ACQUIRE_INTERVAL_DEFAULT As Integer = 0
    ''' <summary>
    ''' The run counter starts at 1, while the current and final indices start at 0.
    ''' </summary>
    Public Const ACQUIRE_RUN_COUNT_DEFAULT As Integer = 1
    Public Const ACQUIRE_RUN_CURRENT_COUNTER_DEFAULT As Integer = 1
    Public Const ACQUIRE_INFINITE_FLAG_DEFAULT As Boolean = False
    Public Const ACQUIRE_ERROR_FLAG_DEFAULT As Boolean = False
    Public Const ACQUIRE_USERSTOP_FLAG_DEFAULT As Boolean = False
    Public Const ACQUIRE_COMPLETE_FLAG_DEFAULT As Boolean = False
    Public Const ACQUIRE_CURRENT_INDEX_DEFAULT As Integer = 0
    Public Const ACQUIRE_FINAL_INDEX_DEFAULT As Integer = 0
    Public Const ACQUIRE_ERROR_MESSAGE_DEFAULT As String = ""

#End Region

#Region "defalut constant for preset position parameters"

    '       *******************************************************************************
    '                               constants for preset parameters
    '       *******************************************************************************
    Public Const PRESET_WELLPRATE_TYPE_DEFAULT As String = "96"
    Public Const PRESET_SET_POSITION_COUNT As Integer = 0

#End Region

#End Region

#Region "Private Variables"

    ''' <summary>
    ''' Declared as the base class, so any subclass instance can be assigned here.
    ''' </summary>
    Private Stage As clsStageControlBase
    Private file As clsFile

#End Region

    Private mStage As STAGE_PARAMETERS
    Private mMark As MARK_PARAMETERS
    Private mAcquire As ACQUIRE_PARAMETERS
    Private mPreset As PRESET_PARAMETERS

    ''' <summary>
    ''' Public so other code can reach them as frmMain.MAXDATANUM and frmMain.COMMENTLENGTH.
    ''' </summary>
    Public Const MAXDATANUM As Integer = 1000
    Public Const COMMENTLENGTH As Integer = 32

    ''' <summary>
    ''' Passing the first element of an array ByRef hands the native code the array's address.
    ''' Declare Ansi marshals filepath as an ANSI string. arraycount is ByRef, so the native side
    ''' can write back how many records it read, and maxdata bounds that count.
    ''' </summary>
    Public Declare Ansi Function Read_csvFile Lib "csvFile.dll" (ByRef positondata As MARK_PARAMETERS.POSITION_PARAMETERS, ByRef comment As Byte, ByRef arraycount As Integer, ByVal filepath As String, ByVal maxdata As Integer) As Integer
    ''' <summary>
    ''' Unlike the read call, arraycount is passed ByVal because the caller supplies the count. By
    ''' default Declare marshals addwriteflag as a 4-byte Win32 BOOL.
    ''' </summary>
    Public Declare Ansi Function Write_csvFile Lib "csvFile.dll" (ByRef positondata As MARK_PARAMETERS.POSITION_PARAMETERS, ByRef comment As Byte, ByVal arraycount As Integer, ByVal filepath As String, ByVal addwriteflag As Boolean) As Integer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' Managed components are released only when disposing is True, meaning the call came
            ' from Dispose rather than from finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The grid's columns run in this order: number, X position, Y position, comment.
    ''' </summary>
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Column_Number As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_PositionX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_PositionY As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Comment As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class attach click handlers to these menu
    ''' items and buttons.
    ''' </summary>
    Friend WithEvents FileMenu_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolMenu_DeviceConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu_About As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu_UsersManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label_LimitY As System.Windows.Forms.Label
    Friend WithEvents Label_LimitX As System.Windows.Forms.Label
    Friend WithEvents Button_Preset As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
