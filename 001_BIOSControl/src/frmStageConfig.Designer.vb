<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStageConfig
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStageConfig))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ComboBox_Delimiter = New BIOSControl.DelimiterComboBox(Me.components)
        Me.ComboBox_Handshake = New BIOSControl.HandshakeComboBox(Me.components)
        Me.ComboBox_StopBit = New BIOSControl.StopBitComboBox(Me.components)
        Me.ComboBox_Parity = New BIOSControl.ParityComboBox(Me.components)
        Me.ComboBox_DataBit = New BIOSControl.DataBitComboBox(Me.components)
        Me.ComboBox_BaudRate = New BIOSControl.BaudRateComboBox(Me.components)
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.NTextBox_Readtimeout = New BIOSControl.NumericalTextBox(Me.components)
        Me.NTextBox_Writetimeout = New BIOSControl.NumericalTextBox(Me.components)
        Me.Button_Connect = New System.Windows.Forms.Button()
        Me.ComboBox_ComPort = New BIOSControl.ComPortComboBox(Me.components)
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBox_AutoConnection = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label_Resolution = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NTextBox_Acceltime = New BIOSControl.NumericalTextBox(Me.components)
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NTextBox_LimitMinY = New BIOSControl.NumericalTextBox(Me.components)
        Me.NTextBox_LimitMaxY = New BIOSControl.NumericalTextBox(Me.components)
        Me.NTextBox_LimitMinX = New BIOSControl.NumericalTextBox(Me.components)
        Me.NTextBox_LimitMaxX = New BIOSControl.NumericalTextBox(Me.components)
        Me.Button_Initialized = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Button_Fixed = New System.Windows.Forms.Button()
        Me.Label_IsConnect = New System.Windows.Forms.Label()
        Me.ComboBox_StageControllerModel = New BIOSControl.StageControllerModelComboBox(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ComboBox_Delimiter)
        Me.GroupBox1.Controls.Add(Me.ComboBox_Handshake)
        Me.GroupBox1.Controls.Add(Me.ComboBox_StopBit)
        Me.GroupBox1.Controls.Add(Me.ComboBox_Parity)
        Me.GroupBox1.Controls.Add(Me.ComboBox_DataBit)
        Me.GroupBox1.Controls.Add(Me.ComboBox_BaudRate)
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.GroupBox1.Controls.Add(Me.Label29)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.NTextBox_Readtimeout)
        Me.GroupBox1.Controls.Add(Me.NTextBox_Writetimeout)
        Me.GroupBox1.Controls.Add(Me.Button_Connect)
        Me.GroupBox1.Controls.Add(Me.ComboBox_ComPort)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(10, 47)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(250, 331)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "通信 [RS232C]"
        '
        'ComboBox_Delimiter
        '
        Me.ComboBox_Delimiter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Delimiter.FormattingEnabled = True
        Me.ComboBox_Delimiter.Items.AddRange(New Object() {"CRLF", "CR", "LF"})
        Me.ComboBox_Delimiter.Location = New System.Drawing.Point(111, 293)
        Me.ComboBox_Delimiter.Name = "ComboBox_Delimiter"
        Me.ComboBox_Delimiter.Size = New System.Drawing.Size(80, 25)
        Me.ComboBox_Delimiter.TabIndex = 43
        '
        'ComboBox_Handshake
        '
        Me.ComboBox_Handshake.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Handshake.FormattingEnabled = True
        Me.ComboBox_Handshake.Items.AddRange(New Object() {"Hardware", "None", "Software"})
        Me.ComboBox_Handshake.Location = New System.Drawing.Point(111, 259)
        Me.ComboBox_Handshake.Name = "ComboBox_Handshake"
        Me.ComboBox_Handshake.Size = New System.Drawing.Size(80, 25)
        Me.ComboBox_Handshake.TabIndex = 42
        '
        'ComboBox_StopBit
        '
        Me.ComboBox_StopBit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_StopBit.FormattingEnabled = True
        Me.ComboBox_StopBit.Items.AddRange(New Object() {"None", "1", "1.5", "2"})
        Me.ComboBox_StopBit.Location = New System.Drawing.Point(111, 225)
        Me.ComboBox_StopBit.Name = "ComboBox_StopBit"
        Me.ComboBox_StopBit.Size = New System.Drawing.Size(80, 25)
        Me.ComboBox_StopBit.TabIndex = 41
        '
        'ComboBox_Parity
        '
        Me.ComboBox_Parity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Parity.FormattingEnabled = True
        Me.ComboBox_Parity.Items.AddRange(New Object() {"None", "Odd", "Even", "Mark", "Space"})
        Me.ComboBox_Parity.Location = New System.Drawing.Point(111, 191)
        Me.ComboBox_Parity.Name = "ComboBox_Parity"
        Me.ComboBox_Parity.Size = New System.Drawing.Size(80, 25)
        Me.ComboBox_Parity.TabIndex = 40
        '
        'ComboBox_DataBit
        '
        Me.ComboBox_DataBit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_DataBit.FormattingEnabled = True
        Me.ComboBox_DataBit.Items.AddRange(New Object() {"5", "6", "7", "8"})
        Me.ComboBox_DataBit.Location = New System.Drawing.Point(111, 157)
        Me.ComboBox_DataBit.Name = "ComboBox_DataBit"
        Me.ComboBox_DataBit.Size = New System.Drawing.Size(80, 25)
        Me.ComboBox_DataBit.TabIndex = 39
        '
        'ComboBox_BaudRate
        '
        Me.ComboBox_BaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_BaudRate.FormattingEnabled = True
        Me.ComboBox_BaudRate.Items.AddRange(New Object() {"2400", "4800", "9600", "19200", "38400"})
        Me.ComboBox_BaudRate.Location = New System.Drawing.Point(111, 55)
        Me.ComboBox_BaudRate.Name = "ComboBox_BaudRate"
        Me.ComboBox_BaudRate.Size = New System.Drawing.Size(80, 25)
        Me.ComboBox_BaudRate.TabIndex = 38
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(193, 66)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(27, 17)
        Me.Label31.TabIndex = 34
        Me.Label31.Text = "bps"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(193, 130)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(36, 17)
        Me.Label29.TabIndex = 33
        Me.Label29.Text = "msec"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(193, 100)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(36, 17)
        Me.Label27.TabIndex = 32
        Me.Label27.Text = "msec"
        '
        'NTextBox_Readtimeout
        '
        Me.NTextBox_Readtimeout.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NTextBox_Readtimeout.Location = New System.Drawing.Point(111, 123)
        Me.NTextBox_Readtimeout.MaxDigit = 8
        Me.NTextBox_Readtimeout.MaxDigitSyousuu = 0
        Me.NTextBox_Readtimeout.MaxValue = 99999999.0R
        Me.NTextBox_Readtimeout.MinValue = 1.0R
        Me.NTextBox_Readtimeout.Name = "NTextBox_Readtimeout"
        Me.NTextBox_Readtimeout.Size = New System.Drawing.Size(80, 24)
        Me.NTextBox_Readtimeout.TabIndex = 28
        Me.NTextBox_Readtimeout.Text = "100"
        Me.NTextBox_Readtimeout.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_Readtimeout.TextDouble = 100.0R
        Me.NTextBox_Readtimeout.TextInt = 100
        '
        'NTextBox_Writetimeout
        '
        Me.NTextBox_Writetimeout.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NTextBox_Writetimeout.Location = New System.Drawing.Point(111, 90)
        Me.NTextBox_Writetimeout.MaxDigit = 8
        Me.NTextBox_Writetimeout.MaxDigitSyousuu = 0
        Me.NTextBox_Writetimeout.MaxValue = 99999999.0R
        Me.NTextBox_Writetimeout.MinValue = 1.0R
        Me.NTextBox_Writetimeout.Name = "NTextBox_Writetimeout"
        Me.NTextBox_Writetimeout.Size = New System.Drawing.Size(80, 24)
        Me.NTextBox_Writetimeout.TabIndex = 27
        Me.NTextBox_Writetimeout.Text = "100"
        Me.NTextBox_Writetimeout.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_Writetimeout.TextDouble = 100.0R
        Me.NTextBox_Writetimeout.TextInt = 100
        '
        'Button_Connect
        '
        Me.Button_Connect.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Connect.Location = New System.Drawing.Point(194, 21)
        Me.Button_Connect.Name = "Button_Connect"
        Me.Button_Connect.Size = New System.Drawing.Size(50, 25)
        Me.Button_Connect.TabIndex = 27
        Me.Button_Connect.Text = "接続"
        Me.Button_Connect.UseVisualStyleBackColor = True
        '
        'ComboBox_ComPort
        '
        Me.ComboBox_ComPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_ComPort.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox_ComPort.FormattingEnabled = True
        Me.ComboBox_ComPort.Items.AddRange(New Object() {"COM1", "COM2", "COM7", "COM11", "COM12", "COM13", "COM14"})
        Me.ComboBox_ComPort.Location = New System.Drawing.Point(111, 21)
        Me.ComboBox_ComPort.Name = "ComboBox_ComPort"
        Me.ComboBox_ComPort.Size = New System.Drawing.Size(80, 25)
        Me.ComboBox_ComPort.TabIndex = 2
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("メイリオ", 7.5!)
        Me.Label18.Location = New System.Drawing.Point(55, 299)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(47, 15)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "デリミタ"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("メイリオ", 7.5!)
        Me.Label16.Location = New System.Drawing.Point(45, 263)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(57, 15)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "フロー制御"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("メイリオ", 7.5!)
        Me.Label14.Location = New System.Drawing.Point(25, 229)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 15)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "ストップビット"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("メイリオ", 7.5!)
        Me.Label12.Location = New System.Drawing.Point(55, 195)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(47, 15)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "パリティ"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("メイリオ", 7.5!)
        Me.Label10.Location = New System.Drawing.Point(35, 161)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 15)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "データビット"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("メイリオ", 7.5!)
        Me.Label7.Location = New System.Drawing.Point(15, 126)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(87, 15)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "受信タイムアウト"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("メイリオ", 7.5!)
        Me.Label6.Location = New System.Drawing.Point(15, 93)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 15)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "送信タイムアウト"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("メイリオ", 7.5!)
        Me.Label4.Location = New System.Drawing.Point(45, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 15)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "ボーレート"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("メイリオ", 7.5!)
        Me.Label3.Location = New System.Drawing.Point(45, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 15)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "接続ポート"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "制御機器"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox_AutoConnection
        '
        Me.CheckBox_AutoConnection.AutoSize = True
        Me.CheckBox_AutoConnection.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox_AutoConnection.Location = New System.Drawing.Point(353, 15)
        Me.CheckBox_AutoConnection.Name = "CheckBox_AutoConnection"
        Me.CheckBox_AutoConnection.Size = New System.Drawing.Size(71, 21)
        Me.CheckBox_AutoConnection.TabIndex = 26
        Me.CheckBox_AutoConnection.Text = "自動接続"
        Me.CheckBox_AutoConnection.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label_Resolution)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(266, 117)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(168, 48)
        Me.GroupBox3.TabIndex = 28
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "分解能"
        '
        'Label_Resolution
        '
        Me.Label_Resolution.BackColor = System.Drawing.Color.LightGray
        Me.Label_Resolution.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_Resolution.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Resolution.Location = New System.Drawing.Point(51, 18)
        Me.Label_Resolution.Name = "Label_Resolution"
        Me.Label_Resolution.Size = New System.Drawing.Size(71, 23)
        Me.Label_Resolution.TabIndex = 18
        Me.Label_Resolution.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(126, 25)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(26, 17)
        Me.Label30.TabIndex = 16
        Me.Label30.Text = "um"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(266, 47)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(168, 64)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "接続軸"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.LightGray
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label23.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(51, 39)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(71, 20)
        Me.Label23.TabIndex = 12
        Me.Label23.Text = "STAGE2"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(25, 40)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 17)
        Me.Label22.TabIndex = 11
        Me.Label22.Text = "Y -"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.LightGray
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label21.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(51, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(71, 20)
        Me.Label21.TabIndex = 10
        Me.Label21.Text = "STAGE1"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(25, 17)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 17)
        Me.Label20.TabIndex = 9
        Me.Label20.Text = "X -"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.NTextBox_Acceltime)
        Me.GroupBox4.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(266, 171)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(168, 50)
        Me.GroupBox4.TabIndex = 29
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "加減速時間"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(126, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 17)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "msec"
        '
        'NTextBox_Acceltime
        '
        Me.NTextBox_Acceltime.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NTextBox_Acceltime.Location = New System.Drawing.Point(51, 19)
        Me.NTextBox_Acceltime.MaxDigit = 4
        Me.NTextBox_Acceltime.MaxDigitSyousuu = 0
        Me.NTextBox_Acceltime.MaxValue = 1000.0R
        Me.NTextBox_Acceltime.MinValue = 0.0R
        Me.NTextBox_Acceltime.Name = "NTextBox_Acceltime"
        Me.NTextBox_Acceltime.Size = New System.Drawing.Size(71, 24)
        Me.NTextBox_Acceltime.TabIndex = 0
        Me.NTextBox_Acceltime.Text = "100"
        Me.NTextBox_Acceltime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_Acceltime.TextDouble = 100.0R
        Me.NTextBox_Acceltime.TextInt = 100
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.Label24)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.NTextBox_LimitMinY)
        Me.GroupBox5.Controls.Add(Me.NTextBox_LimitMaxY)
        Me.GroupBox5.Controls.Add(Me.NTextBox_LimitMinX)
        Me.GroupBox5.Controls.Add(Me.NTextBox_LimitMaxX)
        Me.GroupBox5.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(266, 228)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(168, 150)
        Me.GroupBox5.TabIndex = 30
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "ソフトリミット"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(126, 126)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(30, 17)
        Me.Label26.TabIndex = 23
        Me.Label26.Text = "mm"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(126, 94)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(30, 17)
        Me.Label25.TabIndex = 22
        Me.Label25.Text = "mm"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(126, 63)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(30, 17)
        Me.Label24.TabIndex = 21
        Me.Label24.Text = "mm"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(126, 32)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(30, 17)
        Me.Label19.TabIndex = 17
        Me.Label19.Text = "mm"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(8, 121)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(39, 17)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Y-Min"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 89)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 17)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Y-Max"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 58)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 17)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "X-Min"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 17)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "X-Max"
        '
        'NTextBox_LimitMinY
        '
        Me.NTextBox_LimitMinY.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NTextBox_LimitMinY.Location = New System.Drawing.Point(51, 117)
        Me.NTextBox_LimitMinY.MaxDigit = 4
        Me.NTextBox_LimitMinY.MaxDigitSyousuu = 4
        Me.NTextBox_LimitMinY.MaxValue = 110.0R
        Me.NTextBox_LimitMinY.MinValue = -110.0R
        Me.NTextBox_LimitMinY.Name = "NTextBox_LimitMinY"
        Me.NTextBox_LimitMinY.Size = New System.Drawing.Size(71, 24)
        Me.NTextBox_LimitMinY.TabIndex = 3
        Me.NTextBox_LimitMinY.Text = "-40.0000"
        Me.NTextBox_LimitMinY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_LimitMinY.TextDouble = -40.0R
        Me.NTextBox_LimitMinY.TextInt = -40
        '
        'NTextBox_LimitMaxY
        '
        Me.NTextBox_LimitMaxY.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NTextBox_LimitMaxY.Location = New System.Drawing.Point(51, 85)
        Me.NTextBox_LimitMaxY.MaxDigit = 4
        Me.NTextBox_LimitMaxY.MaxDigitSyousuu = 4
        Me.NTextBox_LimitMaxY.MaxValue = 75.0R
        Me.NTextBox_LimitMaxY.MinValue = -75.0R
        Me.NTextBox_LimitMaxY.Name = "NTextBox_LimitMaxY"
        Me.NTextBox_LimitMaxY.Size = New System.Drawing.Size(71, 24)
        Me.NTextBox_LimitMaxY.TabIndex = 2
        Me.NTextBox_LimitMaxY.Text = "40.0000"
        Me.NTextBox_LimitMaxY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_LimitMaxY.TextDouble = 40.0R
        Me.NTextBox_LimitMaxY.TextInt = 40
        '
        'NTextBox_LimitMinX
        '
        Me.NTextBox_LimitMinX.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NTextBox_LimitMinX.Location = New System.Drawing.Point(51, 54)
        Me.NTextBox_LimitMinX.MaxDigit = 4
        Me.NTextBox_LimitMinX.MaxDigitSyousuu = 4
        Me.NTextBox_LimitMinX.MaxValue = 110.0R
        Me.NTextBox_LimitMinX.MinValue = -110.0R
        Me.NTextBox_LimitMinX.Name = "NTextBox_LimitMinX"
        Me.NTextBox_LimitMinX.Size = New System.Drawing.Size(71, 24)
        Me.NTextBox_LimitMinX.TabIndex = 1
        Me.NTextBox_LimitMinX.Text = "-60.0000"
        Me.NTextBox_LimitMinX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_LimitMinX.TextDouble = -60.0R
        Me.NTextBox_LimitMinX.TextInt = -60
        '
        'NTextBox_LimitMaxX
        '
        Me.NTextBox_LimitMaxX.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NTextBox_LimitMaxX.Location = New System.Drawing.Point(51, 23)
        Me.NTextBox_LimitMaxX.MaxDigit = 4
        Me.NTextBox_LimitMaxX.MaxDigitSyousuu = 4
        Me.NTextBox_LimitMaxX.MaxValue = 110.0R
        Me.NTextBox_LimitMaxX.MinValue = -110.0R
        Me.NTextBox_LimitMaxX.Name = "NTextBox_LimitMaxX"
        Me.NTextBox_LimitMaxX.Size = New System.Drawing.Size(71, 24)
        Me.NTextBox_LimitMaxX.TabIndex = 0
        Me.NTextBox_LimitMaxX.Text = "60.0000"
        Me.NTextBox_LimitMaxX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_LimitMaxX.TextDouble = 60.0R
        Me.NTextBox_LimitMaxX.TextInt = 60
        '
        'Button_Initialized
        '
        Me.Button_Initialized.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Initialized.Location = New System.Drawing.Point(179, 390)
        Me.Button_Initialized.Name = "Button_Initialized"
        Me.Button_Initialized.Size = New System.Drawing.Size(82, 25)
        Me.Button_Initialized.TabIndex = 31
        Me.Button_Initialized.Text = "初期設定"
        Me.Button_Initialized.UseVisualStyleBackColor = True
        '
        'Button_Cancel
        '
        Me.Button_Cancel.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Cancel.Location = New System.Drawing.Point(266, 390)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(82, 25)
        Me.Button_Cancel.TabIndex = 32
        Me.Button_Cancel.Text = "キャンセル"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'Button_Fixed
        '
        Me.Button_Fixed.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button_Fixed.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Fixed.Location = New System.Drawing.Point(352, 390)
        Me.Button_Fixed.Name = "Button_Fixed"
        Me.Button_Fixed.Size = New System.Drawing.Size(82, 25)
        Me.Button_Fixed.TabIndex = 33
        Me.Button_Fixed.Text = "設定"
        Me.Button_Fixed.UseVisualStyleBackColor = True
        '
        'Label_IsConnect
        '
        Me.Label_IsConnect.BackColor = System.Drawing.Color.LightGray
        Me.Label_IsConnect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_IsConnect.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_IsConnect.ForeColor = System.Drawing.Color.White
        Me.Label_IsConnect.Location = New System.Drawing.Point(266, 14)
        Me.Label_IsConnect.Name = "Label_IsConnect"
        Me.Label_IsConnect.Size = New System.Drawing.Size(75, 22)
        Me.Label_IsConnect.TabIndex = 34
        Me.Label_IsConnect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBox_StageControllerModel
        '
        Me.ComboBox_StageControllerModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_StageControllerModel.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox_StageControllerModel.FormattingEnabled = True
        Me.ComboBox_StageControllerModel.Items.AddRange(New Object() {"SHOT-702 / SHOT-302GS", "FC-101G / SC-101G", "FC-401G", "FC-501G"})
        Me.ComboBox_StageControllerModel.Location = New System.Drawing.Point(67, 12)
        Me.ComboBox_StageControllerModel.Name = "ComboBox_StageControllerModel"
        Me.ComboBox_StageControllerModel.Size = New System.Drawing.Size(187, 25)
        Me.ComboBox_StageControllerModel.TabIndex = 35
        Me.ComboBox_StageControllerModel.UseMicroscopeModelFlag = True
        '
        'frmStageConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(442, 423)
        Me.Controls.Add(Me.ComboBox_StageControllerModel)
        Me.Controls.Add(Me.Label_IsConnect)
        Me.Controls.Add(Me.Button_Fixed)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Initialized)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CheckBox_AutoConnection)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStageConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "デバイス設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents NTextBox_Readtimeout As NumericalTextBox
    Friend WithEvents NTextBox_Writetimeout As NumericalTextBox
    Friend WithEvents Button_Connect As System.Windows.Forms.Button
    Friend WithEvents ComboBox_ComPort As ComPortComboBox
    Friend WithEvents CheckBox_AutoConnection As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NTextBox_Acceltime As NumericalTextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NTextBox_LimitMinY As NumericalTextBox
    Friend WithEvents NTextBox_LimitMaxY As NumericalTextBox
    Friend WithEvents NTextBox_LimitMinX As NumericalTextBox
    Friend WithEvents NTextBox_LimitMaxX As NumericalTextBox
    Friend WithEvents Button_Initialized As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Button_Fixed As System.Windows.Forms.Button
    Friend WithEvents Label_IsConnect As System.Windows.Forms.Label
    Friend WithEvents Label_Resolution As System.Windows.Forms.Label
    Friend WithEvents ComboBox_BaudRate As BaudRateComboBox
    Friend WithEvents ComboBox_DataBit As DataBitComboBox
    Friend WithEvents ComboBox_Parity As ParityComboBox
    Friend WithEvents ComboBox_StopBit As StopBitComboBox
    Friend WithEvents ComboBox_Handshake As HandshakeComboBox
    Friend WithEvents ComboBox_Delimiter As DelimiterComboBox
    Friend WithEvents ComboBox_StageControllerModel As StageControllerModelComboBox

End Class
