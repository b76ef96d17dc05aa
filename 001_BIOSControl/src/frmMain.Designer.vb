Partial Class frmMain
    Inherits System.Windows.Forms.Form


    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.BW_StageStatus = New System.ComponentModel.BackgroundWorker
        Me.BW_Acquire = New System.ComponentModel.BackgroundWorker
        Me.SP_Stage = New System.IO.Ports.SerialPort(Me.components)
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.MenuStrip_File = New System.Windows.Forms.ToolStripMenuItem
        Me.FileMenu_Exit = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip_Tool = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolMenu_DeviceConfig = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip_Help = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpMenu_About = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpMenu_UsersManual = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox_CurrentPosition = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label_LimitY = New System.Windows.Forms.Label
        Me.Label_LimitX = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label_PositionY = New System.Windows.Forms.Label
        Me.Label_PositionX = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox_Origin = New System.Windows.Forms.GroupBox
        Me.Button_EOrigin = New System.Windows.Forms.Button
        Me.Button_MOrigin = New System.Windows.Forms.Button
        Me.Button_Zero = New System.Windows.Forms.Button
        Me.GroupBox_StageControl = New System.Windows.Forms.GroupBox
        Me.GroupBox_StageSpeed = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.NTextBox_Speed = New BIOSControl.NumericalTextBox(Me.components)
        Me.Button_SetSpeed = New System.Windows.Forms.Button
        Me.TrackBar_Speed = New System.Windows.Forms.TrackBar
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.NTextBox_Yabs = New BIOSControl.NumericalTextBox(Me.components)
        Me.NTextBox_Xabs = New BIOSControl.NumericalTextBox(Me.components)
        Me.Button_XYabs = New System.Windows.Forms.Button
        Me.Button_Yabs = New System.Windows.Forms.Button
        Me.Button_Xabs = New System.Windows.Forms.Button
        Me.GroupBox_DriveMode = New System.Windows.Forms.GroupBox
        Me.ComboBox_DriveMode = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.NTextBox_Ystep = New BIOSControl.NumericalTextBox(Me.components)
        Me.NTextBox_Xstep = New BIOSControl.NumericalTextBox(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button_XpYm = New System.Windows.Forms.Button
        Me.Button_XmYm = New System.Windows.Forms.Button
        Me.Button_XmYp = New System.Windows.Forms.Button
        Me.Button_XpYp = New System.Windows.Forms.Button
        Me.Button_Yminus = New System.Windows.Forms.Button
        Me.Button_Yplus = New System.Windows.Forms.Button
        Me.Button_Xminus = New System.Windows.Forms.Button
        Me.Button_Xplus = New System.Windows.Forms.Button
        Me.Button_Stop = New System.Windows.Forms.Button
        Me.GroupBox_MarkPosition = New System.Windows.Forms.GroupBox
        Me.Button_Preset = New System.Windows.Forms.Button
        Me.Button_Acquire = New System.Windows.Forms.Button
        Me.Button_AcquireConfig = New System.Windows.Forms.Button
        Me.Button_SaveList = New System.Windows.Forms.Button
        Me.Button_ReadList = New System.Windows.Forms.Button
        Me.Button_GoToAdvance = New System.Windows.Forms.Button
        Me.Button_GoToReturn = New System.Windows.Forms.Button
        Me.Button_GoTo = New System.Windows.Forms.Button
        Me.Button_Delete = New System.Windows.Forms.Button
        Me.Button_ListDown = New System.Windows.Forms.Button
        Me.Button_ListUp = New System.Windows.Forms.Button
        Me.Button_Mark = New System.Windows.Forms.Button
        Me.DGV = New System.Windows.Forms.DataGridView
        Me.Column_Number = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column_PositionX = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column_PositionY = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column_Comment = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.MenuStrip.SuspendLayout()
        Me.GroupBox_CurrentPosition.SuspendLayout()
        Me.GroupBox_Origin.SuspendLayout()
        Me.GroupBox_StageControl.SuspendLayout()
        Me.GroupBox_StageSpeed.SuspendLayout()
        CType(Me.TrackBar_Speed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox_DriveMode.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox_MarkPosition.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BW_StageStatus
        '
        Me.BW_StageStatus.WorkerReportsProgress = True
        Me.BW_StageStatus.WorkerSupportsCancellation = True
        '
        'BW_Acquire
        '
        Me.BW_Acquire.WorkerReportsProgress = True
        Me.BW_Acquire.WorkerSupportsCancellation = True
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.Color.LightGray
        Me.MenuStrip.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStrip_File, Me.MenuStrip_Tool, Me.MenuStrip_Help})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(426, 25)
        Me.MenuStrip.TabIndex = 0
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'MenuStrip_File
        '
        Me.MenuStrip_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu_Exit})
        Me.MenuStrip_File.ForeColor = System.Drawing.Color.Black
        Me.MenuStrip_File.Name = "MenuStrip_File"
        Me.MenuStrip_File.Size = New System.Drawing.Size(80, 21)
        Me.MenuStrip_File.Text = "ファイル(&F)"
        '
        'FileMenu_Exit
        '
        Me.FileMenu_Exit.Name = "FileMenu_Exit"
        Me.FileMenu_Exit.Size = New System.Drawing.Size(115, 22)
        Me.FileMenu_Exit.Text = "終了(&X)"
        '
        'MenuStrip_Tool
        '
        Me.MenuStrip_Tool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolMenu_DeviceConfig})
        Me.MenuStrip_Tool.ForeColor = System.Drawing.Color.Black
        Me.MenuStrip_Tool.Name = "MenuStrip_Tool"
        Me.MenuStrip_Tool.Size = New System.Drawing.Size(70, 21)
        Me.MenuStrip_Tool.Text = "ツール(&T)"
        '
        'ToolMenu_DeviceConfig
        '
        Me.ToolMenu_DeviceConfig.Image = CType(resources.GetObject("ToolMenu_DeviceConfig.Image"), System.Drawing.Image)
        Me.ToolMenu_DeviceConfig.Name = "ToolMenu_DeviceConfig"
        Me.ToolMenu_DeviceConfig.Size = New System.Drawing.Size(159, 22)
        Me.ToolMenu_DeviceConfig.Text = "デバイス設定(&S)"
        '
        'MenuStrip_Help
        '
        Me.MenuStrip_Help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpMenu_About, Me.HelpMenu_UsersManual})
        Me.MenuStrip_Help.ForeColor = System.Drawing.Color.Black
        Me.MenuStrip_Help.Name = "MenuStrip_Help"
        Me.MenuStrip_Help.Size = New System.Drawing.Size(71, 21)
        Me.MenuStrip_Help.Text = "ヘルプ(&H)"
        '
        'HelpMenu_About
        '
        Me.HelpMenu_About.Name = "HelpMenu_About"
        Me.HelpMenu_About.Size = New System.Drawing.Size(216, 22)
        Me.HelpMenu_About.Text = "バージョン情報(&A)"
        '
        'HelpMenu_UsersManual
        '
        Me.HelpMenu_UsersManual.Name = "HelpMenu_UsersManual"
        Me.HelpMenu_UsersManual.Size = New System.Drawing.Size(216, 22)
        Me.HelpMenu_UsersManual.Text = "ユーザーズ・マニュアル(&M)"
        '
        'GroupBox_CurrentPosition
        '
        Me.GroupBox_CurrentPosition.Controls.Add(Me.Label2)
        Me.GroupBox_CurrentPosition.Controls.Add(Me.Label_LimitY)
        Me.GroupBox_CurrentPosition.Controls.Add(Me.Label_LimitX)
        Me.GroupBox_CurrentPosition.Controls.Add(Me.Label6)
        Me.GroupBox_CurrentPosition.Controls.Add(Me.Label5)
        Me.GroupBox_CurrentPosition.Controls.Add(Me.Label_PositionY)
        Me.GroupBox_CurrentPosition.Controls.Add(Me.Label_PositionX)
        Me.GroupBox_CurrentPosition.Controls.Add(Me.Label1)
        Me.GroupBox_CurrentPosition.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox_CurrentPosition.Location = New System.Drawing.Point(10, 34)
        Me.GroupBox_CurrentPosition.Name = "GroupBox_CurrentPosition"
        Me.GroupBox_CurrentPosition.Size = New System.Drawing.Size(200, 80)
        Me.GroupBox_CurrentPosition.TabIndex = 1
        Me.GroupBox_CurrentPosition.TabStop = False
        Me.GroupBox_CurrentPosition.Text = "現在位置"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Black
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("メイリオ", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(7, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 25)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Y"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_LimitY
        '
        Me.Label_LimitY.BackColor = System.Drawing.Color.LightGray
        Me.Label_LimitY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_LimitY.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_LimitY.ForeColor = System.Drawing.Color.Black
        Me.Label_LimitY.Location = New System.Drawing.Point(152, 48)
        Me.Label_LimitY.Name = "Label_LimitY"
        Me.Label_LimitY.Size = New System.Drawing.Size(12, 25)
        Me.Label_LimitY.TabIndex = 7
        Me.Label_LimitY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_LimitX
        '
        Me.Label_LimitX.BackColor = System.Drawing.Color.LightGray
        Me.Label_LimitX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_LimitX.Font = New System.Drawing.Font("Calibri", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_LimitX.ForeColor = System.Drawing.Color.Black
        Me.Label_LimitX.Location = New System.Drawing.Point(152, 20)
        Me.Label_LimitX.Name = "Label_LimitX"
        Me.Label_LimitX.Size = New System.Drawing.Size(12, 25)
        Me.Label_LimitX.TabIndex = 6
        Me.Label_LimitX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(166, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 17)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "mm"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(166, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 17)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "mm"
        '
        'Label_PositionY
        '
        Me.Label_PositionY.BackColor = System.Drawing.Color.Black
        Me.Label_PositionY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_PositionY.Font = New System.Drawing.Font("メイリオ", 12.5!)
        Me.Label_PositionY.ForeColor = System.Drawing.Color.White
        Me.Label_PositionY.Location = New System.Drawing.Point(32, 48)
        Me.Label_PositionY.Name = "Label_PositionY"
        Me.Label_PositionY.Size = New System.Drawing.Size(120, 25)
        Me.Label_PositionY.TabIndex = 3
        Me.Label_PositionY.Text = "0.0000"
        Me.Label_PositionY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_PositionX
        '
        Me.Label_PositionX.BackColor = System.Drawing.Color.Black
        Me.Label_PositionX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_PositionX.Font = New System.Drawing.Font("メイリオ", 12.5!)
        Me.Label_PositionX.ForeColor = System.Drawing.Color.White
        Me.Label_PositionX.Location = New System.Drawing.Point(32, 20)
        Me.Label_PositionX.Name = "Label_PositionX"
        Me.Label_PositionX.Size = New System.Drawing.Size(120, 25)
        Me.Label_PositionX.TabIndex = 2
        Me.Label_PositionX.Text = "0.0000"
        Me.Label_PositionX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("メイリオ", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(7, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "X"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox_Origin
        '
        Me.GroupBox_Origin.Controls.Add(Me.Button_EOrigin)
        Me.GroupBox_Origin.Controls.Add(Me.Button_MOrigin)
        Me.GroupBox_Origin.Controls.Add(Me.Button_Zero)
        Me.GroupBox_Origin.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox_Origin.Location = New System.Drawing.Point(216, 34)
        Me.GroupBox_Origin.Name = "GroupBox_Origin"
        Me.GroupBox_Origin.Size = New System.Drawing.Size(200, 80)
        Me.GroupBox_Origin.TabIndex = 2
        Me.GroupBox_Origin.TabStop = False
        Me.GroupBox_Origin.Text = "原点"
        '
        'Button_EOrigin
        '
        Me.Button_EOrigin.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_EOrigin.Location = New System.Drawing.Point(65, 47)
        Me.Button_EOrigin.Name = "Button_EOrigin"
        Me.Button_EOrigin.Size = New System.Drawing.Size(128, 25)
        Me.Button_EOrigin.TabIndex = 2
        Me.Button_EOrigin.Text = "E-ORG"
        Me.Button_EOrigin.UseVisualStyleBackColor = True
        '
        'Button_MOrigin
        '
        Me.Button_MOrigin.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_MOrigin.Location = New System.Drawing.Point(65, 19)
        Me.Button_MOrigin.Name = "Button_MOrigin"
        Me.Button_MOrigin.Size = New System.Drawing.Size(128, 25)
        Me.Button_MOrigin.TabIndex = 1
        Me.Button_MOrigin.Text = "M-ORG"
        Me.Button_MOrigin.UseVisualStyleBackColor = True
        '
        'Button_Zero
        '
        Me.Button_Zero.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Zero.Location = New System.Drawing.Point(8, 19)
        Me.Button_Zero.Name = "Button_Zero"
        Me.Button_Zero.Size = New System.Drawing.Size(53, 53)
        Me.Button_Zero.TabIndex = 0
        Me.Button_Zero.Text = "ZERO"
        Me.Button_Zero.UseVisualStyleBackColor = True
        '
        'GroupBox_StageControl
        '
        Me.GroupBox_StageControl.Controls.Add(Me.GroupBox_StageSpeed)
        Me.GroupBox_StageControl.Controls.Add(Me.GroupBox1)
        Me.GroupBox_StageControl.Controls.Add(Me.GroupBox_DriveMode)
        Me.GroupBox_StageControl.Controls.Add(Me.Panel1)
        Me.GroupBox_StageControl.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox_StageControl.Location = New System.Drawing.Point(10, 120)
        Me.GroupBox_StageControl.Name = "GroupBox_StageControl"
        Me.GroupBox_StageControl.Size = New System.Drawing.Size(406, 208)
        Me.GroupBox_StageControl.TabIndex = 3
        Me.GroupBox_StageControl.TabStop = False
        Me.GroupBox_StageControl.Text = "ステージコントロール"
        '
        'GroupBox_StageSpeed
        '
        Me.GroupBox_StageSpeed.Controls.Add(Me.Label3)
        Me.GroupBox_StageSpeed.Controls.Add(Me.NTextBox_Speed)
        Me.GroupBox_StageSpeed.Controls.Add(Me.Button_SetSpeed)
        Me.GroupBox_StageSpeed.Controls.Add(Me.TrackBar_Speed)
        Me.GroupBox_StageSpeed.Location = New System.Drawing.Point(8, 138)
        Me.GroupBox_StageSpeed.Name = "GroupBox_StageSpeed"
        Me.GroupBox_StageSpeed.Size = New System.Drawing.Size(389, 60)
        Me.GroupBox_StageSpeed.TabIndex = 3
        Me.GroupBox_StageSpeed.TabStop = False
        Me.GroupBox_StageSpeed.Text = "速度"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(335, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 17)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "um/sec"
        '
        'NTextBox_Speed
        '
        Me.NTextBox_Speed.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NTextBox_Speed.Location = New System.Drawing.Point(288, 23)
        Me.NTextBox_Speed.MaxDigit = 4
        Me.NTextBox_Speed.MaxDigitSyousuu = 0
        Me.NTextBox_Speed.MaxValue = 5000
        Me.NTextBox_Speed.MinValue = 10
        Me.NTextBox_Speed.Name = "NTextBox_Speed"
        Me.NTextBox_Speed.Size = New System.Drawing.Size(45, 24)
        Me.NTextBox_Speed.TabIndex = 10
        Me.NTextBox_Speed.Text = "3000"
        Me.NTextBox_Speed.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NTextBox_Speed.TextDouble = 3000
        Me.NTextBox_Speed.TextInt = STAGE_SPEED_XY_DEFAULT
        '
        'Button_SetSpeed
        '
        Me.Button_SetSpeed.Location = New System.Drawing.Point(244, 23)
        Me.Button_SetSpeed.Name = "Button_SetSpeed"
        Me.Button_SetSpeed.Size = New System.Drawing.Size(40, 25)
        Me.Button_SetSpeed.TabIndex = 1
        Me.Button_SetSpeed.Text = "SET"
        Me.Button_SetSpeed.UseVisualStyleBackColor = True
        '
        'TrackBar_Speed
        '
        Me.TrackBar_Speed.AutoSize = False
        Me.TrackBar_Speed.LargeChange = 10
        Me.TrackBar_Speed.Location = New System.Drawing.Point(6, 20)
        Me.TrackBar_Speed.Maximum = 5000
        Me.TrackBar_Speed.Minimum = 10
        Me.TrackBar_Speed.Name = "TrackBar_Speed"
        Me.TrackBar_Speed.Size = New System.Drawing.Size(232, 30)
        Me.TrackBar_Speed.TabIndex = 0
        Me.TrackBar_Speed.TickFrequency = 500
        Me.TrackBar_Speed.Value = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.NTextBox_Yabs)
        Me.GroupBox1.Controls.Add(Me.NTextBox_Xabs)
        Me.GroupBox1.Controls.Add(Me.Button_XYabs)
        Me.GroupBox1.Controls.Add(Me.Button_Yabs)
        Me.GroupBox1.Controls.Add(Me.Button_Xabs)
        Me.GroupBox1.Location = New System.Drawing.Point(262, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(136, 112)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "絶対駆動"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(105, 87)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(30, 17)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "mm"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(105, 57)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(30, 17)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "mm"
        '
        'NTextBox_Yabs
        '
        Me.NTextBox_Yabs.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NTextBox_Yabs.Location = New System.Drawing.Point(34, 79)
        Me.NTextBox_Yabs.MaxDigit = 4
        Me.NTextBox_Yabs.MaxDigitSyousuu = 4
        Me.NTextBox_Yabs.MaxValue = 99999999.0R
        Me.NTextBox_Yabs.MinValue = -99999999.0R
        Me.NTextBox_Yabs.Name = "NTextBox_Yabs"
        Me.NTextBox_Yabs.Size = New System.Drawing.Size(70, 24)
        Me.NTextBox_Yabs.TabIndex = 8
        Me.NTextBox_Yabs.Text = "0.0000"
        Me.NTextBox_Yabs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_Yabs.TextDouble = 0
        Me.NTextBox_Yabs.TextInt = 0
        '
        'NTextBox_Xabs
        '
        Me.NTextBox_Xabs.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NTextBox_Xabs.Location = New System.Drawing.Point(34, 49)
        Me.NTextBox_Xabs.MaxDigit = 4
        Me.NTextBox_Xabs.MaxDigitSyousuu = 4
        Me.NTextBox_Xabs.MaxValue = 99999999.0R
        Me.NTextBox_Xabs.MinValue = -99999999.0R
        Me.NTextBox_Xabs.Name = "NTextBox_Xabs"
        Me.NTextBox_Xabs.Size = New System.Drawing.Size(70, 24)
        Me.NTextBox_Xabs.TabIndex = 7
        Me.NTextBox_Xabs.Text = "0.0000"
        Me.NTextBox_Xabs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_Xabs.TextDouble = 0
        Me.NTextBox_Xabs.TextInt = 0
        '
        'Button_XYabs
        '
        Me.Button_XYabs.Location = New System.Drawing.Point(34, 20)
        Me.Button_XYabs.Name = "Button_XYabs"
        Me.Button_XYabs.Size = New System.Drawing.Size(70, 25)
        Me.Button_XYabs.TabIndex = 2
        Me.Button_XYabs.Text = "XY"
        Me.Button_XYabs.UseVisualStyleBackColor = True
        '
        'Button_Yabs
        '
        Me.Button_Yabs.Location = New System.Drawing.Point(5, 78)
        Me.Button_Yabs.Name = "Button_Yabs"
        Me.Button_Yabs.Size = New System.Drawing.Size(25, 25)
        Me.Button_Yabs.TabIndex = 1
        Me.Button_Yabs.Text = "Y"
        Me.Button_Yabs.UseVisualStyleBackColor = True
        '
        'Button_Xabs
        '
        Me.Button_Xabs.Location = New System.Drawing.Point(5, 49)
        Me.Button_Xabs.Name = "Button_Xabs"
        Me.Button_Xabs.Size = New System.Drawing.Size(25, 25)
        Me.Button_Xabs.TabIndex = 0
        Me.Button_Xabs.Text = "X"
        Me.Button_Xabs.UseVisualStyleBackColor = True
        '
        'GroupBox_DriveMode
        '
        Me.GroupBox_DriveMode.Controls.Add(Me.ComboBox_DriveMode)
        Me.GroupBox_DriveMode.Controls.Add(Me.Label10)
        Me.GroupBox_DriveMode.Controls.Add(Me.Label9)
        Me.GroupBox_DriveMode.Controls.Add(Me.Label8)
        Me.GroupBox_DriveMode.Controls.Add(Me.Label7)
        Me.GroupBox_DriveMode.Controls.Add(Me.NTextBox_Ystep)
        Me.GroupBox_DriveMode.Controls.Add(Me.NTextBox_Xstep)
        Me.GroupBox_DriveMode.Location = New System.Drawing.Point(120, 19)
        Me.GroupBox_DriveMode.Name = "GroupBox_DriveMode"
        Me.GroupBox_DriveMode.Size = New System.Drawing.Size(136, 112)
        Me.GroupBox_DriveMode.TabIndex = 1
        Me.GroupBox_DriveMode.TabStop = False
        Me.GroupBox_DriveMode.Text = "駆動モード"
        '
        'ComboBox_DriveMode
        '
        Me.ComboBox_DriveMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_DriveMode.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox_DriveMode.FormattingEnabled = True
        Me.ComboBox_DriveMode.Location = New System.Drawing.Point(28, 21)
        Me.ComboBox_DriveMode.Name = "ComboBox_DriveMode"
        Me.ComboBox_DriveMode.Size = New System.Drawing.Size(70, 25)
        Me.ComboBox_DriveMode.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(101, 87)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 17)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "mm"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(101, 57)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 17)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "mm"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 83)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(15, 17)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Y"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(15, 17)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "X"
        '
        'NTextBox_Ystep
        '
        Me.NTextBox_Ystep.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NTextBox_Ystep.Location = New System.Drawing.Point(28, 80)
        Me.NTextBox_Ystep.MaxDigit = 4
        Me.NTextBox_Ystep.MaxDigitSyousuu = 4
        Me.NTextBox_Ystep.MaxValue = 99999999.0R
        Me.NTextBox_Ystep.MinValue = 0
        Me.NTextBox_Ystep.Name = "NTextBox_Ystep"
        Me.NTextBox_Ystep.Size = New System.Drawing.Size(70, 24)
        Me.NTextBox_Ystep.TabIndex = 1
        Me.NTextBox_Ystep.Text = "0.0000"
        Me.NTextBox_Ystep.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_Ystep.TextDouble = 0
        Me.NTextBox_Ystep.TextInt = 0
        '
        'NTextBox_Xstep
        '
        Me.NTextBox_Xstep.Font = New System.Drawing.Font("メイリオ", 8.0!)
        Me.NTextBox_Xstep.Location = New System.Drawing.Point(28, 51)
        Me.NTextBox_Xstep.MaxDigit = 4
        Me.NTextBox_Xstep.MaxDigitSyousuu = 4
        Me.NTextBox_Xstep.MaxValue = 99999999.0R
        Me.NTextBox_Xstep.MinValue = 0
        Me.NTextBox_Xstep.Name = "NTextBox_Xstep"
        Me.NTextBox_Xstep.Size = New System.Drawing.Size(70, 23)
        Me.NTextBox_Xstep.TabIndex = 0
        Me.NTextBox_Xstep.Text = "0.0000"
        Me.NTextBox_Xstep.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_Xstep.TextDouble = 0
        Me.NTextBox_Xstep.TextInt = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DarkGray
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Button_XpYm)
        Me.Panel1.Controls.Add(Me.Button_XmYm)
        Me.Panel1.Controls.Add(Me.Button_XmYp)
        Me.Panel1.Controls.Add(Me.Button_XpYp)
        Me.Panel1.Controls.Add(Me.Button_Yminus)
        Me.Panel1.Controls.Add(Me.Button_Yplus)
        Me.Panel1.Controls.Add(Me.Button_Xminus)
        Me.Panel1.Controls.Add(Me.Button_Xplus)
        Me.Panel1.Controls.Add(Me.Button_Stop)
        Me.Panel1.Location = New System.Drawing.Point(8, 23)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(105, 108)
        Me.Panel1.TabIndex = 0
        '
        'Button_XpYm
        '
        Me.Button_XpYm.Font = New System.Drawing.Font("メイリオ", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_XpYm.Image = CType(resources.GetObject("Button_XpYm.Image"), System.Drawing.Image)
        Me.Button_XpYm.Location = New System.Drawing.Point(69, 71)
        Me.Button_XpYm.Name = "Button_XpYm"
        Me.Button_XpYm.Size = New System.Drawing.Size(30, 30)
        Me.Button_XpYm.TabIndex = 8
        Me.Button_XpYm.UseVisualStyleBackColor = True
        '
        'Button_XmYm
        '
        Me.Button_XmYm.Font = New System.Drawing.Font("メイリオ", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_XmYm.Image = CType(resources.GetObject("Button_XmYm.Image"), System.Drawing.Image)
        Me.Button_XmYm.Location = New System.Drawing.Point(4, 71)
        Me.Button_XmYm.Name = "Button_XmYm"
        Me.Button_XmYm.Size = New System.Drawing.Size(30, 30)
        Me.Button_XmYm.TabIndex = 7
        Me.Button_XmYm.UseVisualStyleBackColor = True
        '
        'Button_XmYp
        '
        Me.Button_XmYp.Font = New System.Drawing.Font("メイリオ", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_XmYp.Image = CType(resources.GetObject("Button_XmYp.Image"), System.Drawing.Image)
        Me.Button_XmYp.Location = New System.Drawing.Point(4, 5)
        Me.Button_XmYp.Name = "Button_XmYp"
        Me.Button_XmYp.Size = New System.Drawing.Size(30, 30)
        Me.Button_XmYp.TabIndex = 6
        Me.Button_XmYp.UseVisualStyleBackColor = True
        '
        'Button_XpYp
        '
        Me.Button_XpYp.Font = New System.Drawing.Font("メイリオ", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_XpYp.Image = CType(resources.GetObject("Button_XpYp.Image"), System.Drawing.Image)
        Me.Button_XpYp.Location = New System.Drawing.Point(69, 5)
        Me.Button_XpYp.Name = "Button_XpYp"
        Me.Button_XpYp.Size = New System.Drawing.Size(30, 30)
        Me.Button_XpYp.TabIndex = 5
        Me.Button_XpYp.UseVisualStyleBackColor = True
        '
        'Button_Yminus
        '
        Me.Button_Yminus.Image = CType(resources.GetObject("Button_Yminus.Image"), System.Drawing.Image)
        Me.Button_Yminus.Location = New System.Drawing.Point(36, 71)
        Me.Button_Yminus.Name = "Button_Yminus"
        Me.Button_Yminus.Size = New System.Drawing.Size(30, 30)
        Me.Button_Yminus.TabIndex = 4
        Me.Button_Yminus.UseVisualStyleBackColor = True
        '
        'Button_Yplus
        '
        Me.Button_Yplus.Image = CType(resources.GetObject("Button_Yplus.Image"), System.Drawing.Image)
        Me.Button_Yplus.Location = New System.Drawing.Point(36, 5)
        Me.Button_Yplus.Name = "Button_Yplus"
        Me.Button_Yplus.Size = New System.Drawing.Size(30, 30)
        Me.Button_Yplus.TabIndex = 3
        Me.Button_Yplus.UseVisualStyleBackColor = True
        '
        'Button_Xminus
        '
        Me.Button_Xminus.Image = CType(resources.GetObject("Button_Xminus.Image"), System.Drawing.Image)
        Me.Button_Xminus.Location = New System.Drawing.Point(4, 38)
        Me.Button_Xminus.Name = "Button_Xminus"
        Me.Button_Xminus.Size = New System.Drawing.Size(30, 30)
        Me.Button_Xminus.TabIndex = 2
        Me.Button_Xminus.UseVisualStyleBackColor = True
        '
        'Button_Xplus
        '
        Me.Button_Xplus.BackColor = System.Drawing.Color.DarkGray
        Me.Button_Xplus.Image = CType(resources.GetObject("Button_Xplus.Image"), System.Drawing.Image)
        Me.Button_Xplus.Location = New System.Drawing.Point(69, 38)
        Me.Button_Xplus.Name = "Button_Xplus"
        Me.Button_Xplus.Size = New System.Drawing.Size(30, 30)
        Me.Button_Xplus.TabIndex = 1
        Me.Button_Xplus.UseVisualStyleBackColor = False
        '
        'Button_Stop
        '
        Me.Button_Stop.Image = CType(resources.GetObject("Button_Stop.Image"), System.Drawing.Image)
        Me.Button_Stop.Location = New System.Drawing.Point(36, 38)
        Me.Button_Stop.Name = "Button_Stop"
        Me.Button_Stop.Size = New System.Drawing.Size(30, 30)
        Me.Button_Stop.TabIndex = 0
        Me.Button_Stop.UseVisualStyleBackColor = True
        '
        'GroupBox_MarkPosition
        '
        Me.GroupBox_MarkPosition.Controls.Add(Me.Button_Preset)
        Me.GroupBox_MarkPosition.Controls.Add(Me.Button_Acquire)
        Me.GroupBox_MarkPosition.Controls.Add(Me.Button_AcquireConfig)
        Me.GroupBox_MarkPosition.Controls.Add(Me.Button_SaveList)
        Me.GroupBox_MarkPosition.Controls.Add(Me.Button_ReadList)
        Me.GroupBox_MarkPosition.Controls.Add(Me.Button_GoToAdvance)
        Me.GroupBox_MarkPosition.Controls.Add(Me.Button_GoToReturn)
        Me.GroupBox_MarkPosition.Controls.Add(Me.Button_GoTo)
        Me.GroupBox_MarkPosition.Controls.Add(Me.Button_Delete)
        Me.GroupBox_MarkPosition.Controls.Add(Me.Button_ListDown)
        Me.GroupBox_MarkPosition.Controls.Add(Me.Button_ListUp)
        Me.GroupBox_MarkPosition.Controls.Add(Me.Button_Mark)
        Me.GroupBox_MarkPosition.Controls.Add(Me.DGV)
        Me.GroupBox_MarkPosition.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox_MarkPosition.Location = New System.Drawing.Point(10, 334)
        Me.GroupBox_MarkPosition.Name = "GroupBox_MarkPosition"
        Me.GroupBox_MarkPosition.Size = New System.Drawing.Size(406, 190)
        Me.GroupBox_MarkPosition.TabIndex = 4
        Me.GroupBox_MarkPosition.TabStop = False
        Me.GroupBox_MarkPosition.Text = "座標登録"
        '
        'Button_Preset
        '
        Me.Button_Preset.Location = New System.Drawing.Point(174, 159)
        Me.Button_Preset.Name = "Button_Preset"
        Me.Button_Preset.Size = New System.Drawing.Size(80, 25)
        Me.Button_Preset.TabIndex = 61
        Me.Button_Preset.Text = "Preset"
        Me.Button_Preset.UseVisualStyleBackColor = True
        '
        'Button_Acquire
        '
        Me.Button_Acquire.BackColor = System.Drawing.Color.LimeGreen
        Me.Button_Acquire.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_Acquire.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Acquire.ForeColor = System.Drawing.Color.White
        Me.Button_Acquire.Location = New System.Drawing.Point(341, 160)
        Me.Button_Acquire.Name = "Button_Acquire"
        Me.Button_Acquire.Size = New System.Drawing.Size(57, 23)
        Me.Button_Acquire.TabIndex = 60
        Me.Button_Acquire.Text = "START"
        Me.Button_Acquire.UseVisualStyleBackColor = False
        '
        'Button_AcquireConfig
        '
        Me.Button_AcquireConfig.Location = New System.Drawing.Point(257, 159)
        Me.Button_AcquireConfig.Name = "Button_AcquireConfig"
        Me.Button_AcquireConfig.Size = New System.Drawing.Size(80, 25)
        Me.Button_AcquireConfig.TabIndex = 59
        Me.Button_AcquireConfig.Text = "条件設定"
        Me.Button_AcquireConfig.UseVisualStyleBackColor = True
        '
        'Button_SaveList
        '
        Me.Button_SaveList.Location = New System.Drawing.Point(90, 159)
        Me.Button_SaveList.Name = "Button_SaveList"
        Me.Button_SaveList.Size = New System.Drawing.Size(80, 25)
        Me.Button_SaveList.TabIndex = 58
        Me.Button_SaveList.Text = "リスト保存"
        Me.Button_SaveList.UseVisualStyleBackColor = True
        '
        'Button_ReadList
        '
        Me.Button_ReadList.Location = New System.Drawing.Point(7, 159)
        Me.Button_ReadList.Name = "Button_ReadList"
        Me.Button_ReadList.Size = New System.Drawing.Size(80, 25)
        Me.Button_ReadList.TabIndex = 57
        Me.Button_ReadList.Text = "リスト読込"
        Me.Button_ReadList.UseVisualStyleBackColor = True
        '
        'Button_GoToAdvance
        '
        Me.Button_GoToAdvance.Image = CType(resources.GetObject("Button_GoToAdvance.Image"), System.Drawing.Image)
        Me.Button_GoToAdvance.Location = New System.Drawing.Point(372, 131)
        Me.Button_GoToAdvance.Name = "Button_GoToAdvance"
        Me.Button_GoToAdvance.Size = New System.Drawing.Size(27, 23)
        Me.Button_GoToAdvance.TabIndex = 56
        Me.Button_GoToAdvance.UseVisualStyleBackColor = True
        '
        'Button_GoToReturn
        '
        Me.Button_GoToReturn.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_GoToReturn.Image = CType(resources.GetObject("Button_GoToReturn.Image"), System.Drawing.Image)
        Me.Button_GoToReturn.Location = New System.Drawing.Point(341, 131)
        Me.Button_GoToReturn.Name = "Button_GoToReturn"
        Me.Button_GoToReturn.Size = New System.Drawing.Size(27, 23)
        Me.Button_GoToReturn.TabIndex = 55
        Me.Button_GoToReturn.UseVisualStyleBackColor = True
        '
        'Button_GoTo
        '
        Me.Button_GoTo.Location = New System.Drawing.Point(341, 103)
        Me.Button_GoTo.Name = "Button_GoTo"
        Me.Button_GoTo.Size = New System.Drawing.Size(58, 25)
        Me.Button_GoTo.TabIndex = 54
        Me.Button_GoTo.Text = "GoTo"
        Me.Button_GoTo.UseVisualStyleBackColor = True
        '
        'Button_Delete
        '
        Me.Button_Delete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button_Delete.Location = New System.Drawing.Point(341, 75)
        Me.Button_Delete.Name = "Button_Delete"
        Me.Button_Delete.Size = New System.Drawing.Size(58, 25)
        Me.Button_Delete.TabIndex = 53
        Me.Button_Delete.Text = "削除"
        Me.Button_Delete.UseVisualStyleBackColor = True
        '
        'Button_ListDown
        '
        Me.Button_ListDown.Image = CType(resources.GetObject("Button_ListDown.Image"), System.Drawing.Image)
        Me.Button_ListDown.Location = New System.Drawing.Point(372, 48)
        Me.Button_ListDown.Name = "Button_ListDown"
        Me.Button_ListDown.Size = New System.Drawing.Size(27, 23)
        Me.Button_ListDown.TabIndex = 52
        Me.Button_ListDown.UseVisualStyleBackColor = True
        '
        'Button_ListUp
        '
        Me.Button_ListUp.Image = CType(resources.GetObject("Button_ListUp.Image"), System.Drawing.Image)
        Me.Button_ListUp.Location = New System.Drawing.Point(341, 48)
        Me.Button_ListUp.Name = "Button_ListUp"
        Me.Button_ListUp.Size = New System.Drawing.Size(27, 23)
        Me.Button_ListUp.TabIndex = 51
        Me.Button_ListUp.UseVisualStyleBackColor = True
        '
        'Button_Mark
        '
        Me.Button_Mark.Location = New System.Drawing.Point(341, 20)
        Me.Button_Mark.Name = "Button_Mark"
        Me.Button_Mark.Size = New System.Drawing.Size(58, 25)
        Me.Button_Mark.TabIndex = 50
        Me.Button_Mark.Text = "登録"
        Me.Button_Mark.UseVisualStyleBackColor = True
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column_Number, Me.Column_PositionX, Me.Column_PositionY, Me.Column_Comment})
        Me.DGV.Location = New System.Drawing.Point(8, 21)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersVisible = False
        Me.DGV.RowTemplate.Height = 21
        Me.DGV.Size = New System.Drawing.Size(328, 132)
        Me.DGV.TabIndex = 49
        '
        'Column_Number
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column_Number.DefaultCellStyle = DataGridViewCellStyle1
        Me.Column_Number.HeaderText = "No"
        Me.Column_Number.Name = "Column_Number"
        Me.Column_Number.Width = 40
        '
        'Column_PositionX
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column_PositionX.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column_PositionX.HeaderText = "X[mm]"
        Me.Column_PositionX.Name = "Column_PositionX"
        Me.Column_PositionX.Width = 80
        '
        'Column_PositionY
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column_PositionY.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column_PositionY.HeaderText = "Y[mm]"
        Me.Column_PositionY.Name = "Column_PositionY"
        Me.Column_PositionY.Width = 80
        '
        'Column_Comment
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Column_Comment.DefaultCellStyle = DataGridViewCellStyle4
        Me.Column_Comment.HeaderText = "コメント"
        Me.Column_Comment.Name = "Column_Comment"
        Me.Column_Comment.Width = 125
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(426, 533)
        Me.Controls.Add(Me.GroupBox_MarkPosition)
        Me.Controls.Add(Me.GroupBox_StageControl)
        Me.Controls.Add(Me.GroupBox_Origin)
        Me.Controls.Add(Me.GroupBox_CurrentPosition)
        Me.Controls.Add(Me.MenuStrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.GroupBox_CurrentPosition.ResumeLayout(False)
        Me.GroupBox_CurrentPosition.PerformLayout()
        Me.GroupBox_Origin.ResumeLayout(False)
        Me.GroupBox_StageControl.ResumeLayout(False)
        Me.GroupBox_StageSpeed.ResumeLayout(False)
        Me.GroupBox_StageSpeed.PerformLayout()
        CType(Me.TrackBar_Speed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox_DriveMode.ResumeLayout(False)
        Me.GroupBox_DriveMode.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox_MarkPosition.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
