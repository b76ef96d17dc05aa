Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both workers are declared WithEvents, so any handler with a Handles clause on this field
    ''' attaches to whatever instance the field holds, and assigning a new instance moves those
    ''' handlers to it. DoWork runs on a thread pool thread, so form controls should be changed only
    ''' from ProgressChanged or RunWorkerCompleted.
    ''' </summary>
    Friend WithEvents BW_StageStatus As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' RunWorkerAsync throws if this worker is still busy, so a second start has to wait until
    ''' IsBusy is False or the previous run has completed.
    ''' </summary>
    Friend WithEvents BW_Acquire As System.ComponentModel.BackgroundWorker


    ''' <summary>
    ''' DataReceived on a SerialPort is raised on a secondary thread, not the UI thread, so a
    ''' handler that touches controls must go through Invoke or BeginInvoke. Open throws if the port
    ''' is already open or the named port does not exist.
    ''' </summary>
    Friend WithEvents SP_Stage As System.IO.Ports.SerialPort

    ''' <summary>
    ''' Friend lets any code in the same assembly reach these controls directly. Each field stays
    ''' Nothing until an instance is assigned, and its WithEvents handlers only fire after that.
    ''' </summary>
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuStrip_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip_Tool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip_Help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox_CurrentPosition As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label_PositionY As System.Windows.Forms.Label
    Friend WithEvents Label_PositionX As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox_Origin As System.Windows.Forms.GroupBox
    Friend WithEvents Button_EOrigin As System.Windows.Forms.Button
    Friend WithEvents Button_MOrigin As System.Windows.Forms.Button
    Friend WithEvents Button_Zero As System.Windows.Forms.Button
    Friend WithEvents GroupBox_StageControl As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox_DriveMode As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button_XpYm As System.Windows.Forms.Button
    Friend WithEvents Button_XmYm As System.Windows.Forms.Button
    Friend WithEvents Button_XmYp As System.Windows.Forms.Button
    Friend WithEvents Button_XpYp As System.Windows.Forms.Button
    Friend WithEvents Button_Yminus As System.Windows.Forms.Button
    Friend WithEvents Button_Yplus As System.Windows.Forms.Button
    Friend WithEvents Button_Xminus As System.Windows.Forms.Button
    Friend WithEvents Button_Xplus As System.Windows.Forms.Button
    Friend WithEvents Button_Stop As System.Windows.Forms.Button
    Friend WithEvents GroupBox_StageSpeed As System.Windows.Forms.GroupBox
    Friend WithEvents NTextBox_Speed As BIOSControl.NumericalTextBox
    Friend WithEvents Button_SetSpeed As System.Windows.Forms.Button
    ''' <summary>
    ''' Setting Value outside the range from Minimum to Maximum throws ArgumentOutOfRangeException,
    ''' so values copied in from elsewhere must be clamped first.
    ''' </summary>
    Friend WithEvents TrackBar_Speed As System.Windows.Forms.TrackBar
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents NTextBox_Yabs As BIOSControl.NumericalTextBox
    Friend WithEvents NTextBox_Xabs As BIOSControl.NumericalTextBox
    Friend WithEvents Button_XYabs As System.Windows.Forms.Button
    Friend WithEvents Button_Yabs As System.Windows.Forms.Button
    Friend WithEvents Button_Xabs As System.Windows.Forms.Button
    ''' <summary>
    ''' SelectedIndex is -1 while no item is chosen, so code that reads the drive mode needs to
    ''' handle that case before indexing.
    ''' </summary>
    Friend WithEvents ComboBox_DriveMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents NTextBox_Ystep As BIOSControl.NumericalTextBox
    Friend WithEvents NTextBox_Xstep As BIOSControl.NumericalTextBox
    Friend WithEvents GroupBox_MarkPosition As System.Windows.Forms.GroupBox
    Friend WithEvents Button_Acquire As System.Windows.Forms.Button
    Friend WithEvents Button_AcquireConfig As System.Windows.Forms.Button
    Friend WithEvents Button_SaveList As System.Windows.Forms.Button
    Friend WithEvents Button_ReadList As System.Windows.Forms.Button
    Friend WithEvents Button_GoToAdvance As System.Windows.Forms.Button
    Friend WithEvents Button_GoToReturn As System.Windows.Forms.Button
    Friend WithEvents Button_GoTo As System.Windows.Forms.Button
    Friend WithEvents Button_Delete As System.Windows.Forms.Button
    Friend WithEvents Button_ListDown As System.Windows.Forms.Button
    Friend WithEvents Button_ListUp As System.Windows.Forms.Button
    Friend WithEvents Button_Mark As System.Windows.Forms.Button


End Class
