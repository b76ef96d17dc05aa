<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPresetConfig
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PictureBox_WellPrateImage = New System.Windows.Forms.PictureBox()
        Me.Button_AutoTransferList = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.ComboBox_WellPrateType = New System.Windows.Forms.ComboBox()
        Me.CheckBox_DriveMode = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button_GetCurrentPosition = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NTextBox_BasePosX = New NumericalTextBox(Me.components)
        Me.NTextBox_BasePosY = New NumericalTextBox(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NTextBox_PitchY = New NumericalTextBox(Me.components)
        Me.NTextBox_PitchX = New NumericalTextBox(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button_Default = New System.Windows.Forms.Button()
        Me.Button_AllCellFixed = New System.Windows.Forms.Button()
        Me.Button_EMStop = New System.Windows.Forms.Button()
        Me.Label_CurrentAddress = New System.Windows.Forms.Label()
        CType(Me.PictureBox_WellPrateImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox_WellPrateImage
        '
        Me.PictureBox_WellPrateImage.BackColor = System.Drawing.Color.Black
        Me.PictureBox_WellPrateImage.Location = New System.Drawing.Point(11, 38)
        Me.PictureBox_WellPrateImage.Name = "PictureBox_WellPrateImage"
        Me.PictureBox_WellPrateImage.Size = New System.Drawing.Size(400, 300)
        Me.PictureBox_WellPrateImage.TabIndex = 1
        Me.PictureBox_WellPrateImage.TabStop = False
        '
        'Button_AutoTransferList
        '
        Me.Button_AutoTransferList.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_AutoTransferList.Location = New System.Drawing.Point(420, 257)
        Me.Button_AutoTransferList.Name = "Button_AutoTransferList"
        Me.Button_AutoTransferList.Size = New System.Drawing.Size(125, 25)
        Me.Button_AutoTransferList.TabIndex = 2
        Me.Button_AutoTransferList.Text = "リスト登録"
        Me.Button_AutoTransferList.UseVisualStyleBackColor = True
        '
        'Button_Cancel
        '
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Cancel.Location = New System.Drawing.Point(420, 313)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(125, 25)
        Me.Button_Cancel.TabIndex = 3
        Me.Button_Cancel.Text = "キャンセル"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'ComboBox_WellPrateType
        '
        Me.ComboBox_WellPrateType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_WellPrateType.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox_WellPrateType.FormattingEnabled = True
        Me.ComboBox_WellPrateType.Location = New System.Drawing.Point(11, 8)
        Me.ComboBox_WellPrateType.Name = "ComboBox_WellPrateType"
        Me.ComboBox_WellPrateType.Size = New System.Drawing.Size(51, 25)
        Me.ComboBox_WellPrateType.TabIndex = 4
        '
        'CheckBox_DriveMode
        '
        Me.CheckBox_DriveMode.AutoSize = True
        Me.CheckBox_DriveMode.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox_DriveMode.Location = New System.Drawing.Point(420, 12)
        Me.CheckBox_DriveMode.Name = "CheckBox_DriveMode"
        Me.CheckBox_DriveMode.Size = New System.Drawing.Size(88, 21)
        Me.CheckBox_DriveMode.TabIndex = 5
        Me.CheckBox_DriveMode.Text = "Drive Mode"
        Me.CheckBox_DriveMode.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 17)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "X"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 78)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 17)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Y"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button_GetCurrentPosition)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.NTextBox_BasePosX)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.NTextBox_BasePosY)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(420, 67)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(125, 105)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "基準位置(A-1)"
        '
        'Button_GetCurrentPosition
        '
        Me.Button_GetCurrentPosition.Font = New System.Drawing.Font("メイリオ", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_GetCurrentPosition.Location = New System.Drawing.Point(23, 17)
        Me.Button_GetCurrentPosition.Name = "Button_GetCurrentPosition"
        Me.Button_GetCurrentPosition.Size = New System.Drawing.Size(70, 25)
        Me.Button_GetCurrentPosition.TabIndex = 15
        Me.Button_GetCurrentPosition.Text = "CurrentPos"
        Me.Button_GetCurrentPosition.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("メイリオ", 7.25!)
        Me.Label7.Location = New System.Drawing.Point(95, 84)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(27, 15)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "mm"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("メイリオ", 7.25!)
        Me.Label2.Location = New System.Drawing.Point(95, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 15)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "mm"
        '
        'NTextBox_BasePosX
        '
        Me.NTextBox_BasePosX.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NTextBox_BasePosX.Location = New System.Drawing.Point(23, 46)
        Me.NTextBox_BasePosX.MaxDigit = 4
        Me.NTextBox_BasePosX.MaxDigitSyousuu = 4
        Me.NTextBox_BasePosX.MaxValue = 99999999.0R
        Me.NTextBox_BasePosX.MinValue = -99999999.0R
        Me.NTextBox_BasePosX.Name = "NTextBox_BasePosX"
        Me.NTextBox_BasePosX.Size = New System.Drawing.Size(70, 24)
        Me.NTextBox_BasePosX.TabIndex = 6
        Me.NTextBox_BasePosX.Text = "0.0000"
        Me.NTextBox_BasePosX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_BasePosX.TextDouble = 0.0R
        Me.NTextBox_BasePosX.TextInt = 0
        '
        'NTextBox_BasePosY
        '
        Me.NTextBox_BasePosY.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NTextBox_BasePosY.Location = New System.Drawing.Point(23, 75)
        Me.NTextBox_BasePosY.MaxDigit = 4
        Me.NTextBox_BasePosY.MaxDigitSyousuu = 4
        Me.NTextBox_BasePosY.MaxValue = 99999999.0R
        Me.NTextBox_BasePosY.MinValue = -99999999.0R
        Me.NTextBox_BasePosY.Name = "NTextBox_BasePosY"
        Me.NTextBox_BasePosY.Size = New System.Drawing.Size(70, 24)
        Me.NTextBox_BasePosY.TabIndex = 7
        Me.NTextBox_BasePosY.Text = "0.0000"
        Me.NTextBox_BasePosY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_BasePosY.TextDouble = 0.0R
        Me.NTextBox_BasePosY.TextInt = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.NTextBox_PitchY)
        Me.GroupBox2.Controls.Add(Me.NTextBox_PitchX)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(420, 175)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(125, 77)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ピッチ"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("メイリオ", 7.25!)
        Me.Label8.Location = New System.Drawing.Point(95, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(27, 15)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "mm"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("メイリオ", 7.25!)
        Me.Label9.Location = New System.Drawing.Point(95, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(27, 15)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "mm"
        '
        'NTextBox_PitchY
        '
        Me.NTextBox_PitchY.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NTextBox_PitchY.Location = New System.Drawing.Point(23, 46)
        Me.NTextBox_PitchY.MaxDigit = 4
        Me.NTextBox_PitchY.MaxDigitSyousuu = 4
        Me.NTextBox_PitchY.MaxValue = 99999999.0R
        Me.NTextBox_PitchY.MinValue = -99999999.0R
        Me.NTextBox_PitchY.Name = "NTextBox_PitchY"
        Me.NTextBox_PitchY.Size = New System.Drawing.Size(70, 24)
        Me.NTextBox_PitchY.TabIndex = 14
        Me.NTextBox_PitchY.Text = "0.0000"
        Me.NTextBox_PitchY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_PitchY.TextDouble = 0.0R
        Me.NTextBox_PitchY.TextInt = 0
        '
        'NTextBox_PitchX
        '
        Me.NTextBox_PitchX.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NTextBox_PitchX.Location = New System.Drawing.Point(23, 17)
        Me.NTextBox_PitchX.MaxDigit = 4
        Me.NTextBox_PitchX.MaxDigitSyousuu = 4
        Me.NTextBox_PitchX.MaxValue = 99999999.0R
        Me.NTextBox_PitchX.MinValue = -99999999.0R
        Me.NTextBox_PitchX.Name = "NTextBox_PitchX"
        Me.NTextBox_PitchX.Size = New System.Drawing.Size(70, 24)
        Me.NTextBox_PitchX.TabIndex = 13
        Me.NTextBox_PitchX.Text = "0.0000"
        Me.NTextBox_PitchX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_PitchX.TextDouble = 0.0R
        Me.NTextBox_PitchX.TextInt = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(15, 17)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Y"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 17)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "X"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(69, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 17)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "ウェルプレート"
        '
        'Button_Default
        '
        Me.Button_Default.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Default.Location = New System.Drawing.Point(420, 285)
        Me.Button_Default.Name = "Button_Default"
        Me.Button_Default.Size = New System.Drawing.Size(125, 25)
        Me.Button_Default.TabIndex = 16
        Me.Button_Default.Text = "初期設定"
        Me.Button_Default.UseVisualStyleBackColor = True
        '
        'Button_AllCellFixed
        '
        Me.Button_AllCellFixed.BackColor = System.Drawing.Color.DimGray
        Me.Button_AllCellFixed.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_AllCellFixed.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_AllCellFixed.ForeColor = System.Drawing.Color.White
        Me.Button_AllCellFixed.Location = New System.Drawing.Point(420, 38)
        Me.Button_AllCellFixed.Name = "Button_AllCellFixed"
        Me.Button_AllCellFixed.Size = New System.Drawing.Size(60, 23)
        Me.Button_AllCellFixed.TabIndex = 17
        Me.Button_AllCellFixed.Text = "全選択"
        Me.Button_AllCellFixed.UseVisualStyleBackColor = False
        '
        'Button_EMStop
        '
        Me.Button_EMStop.BackColor = System.Drawing.Color.Crimson
        Me.Button_EMStop.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button_EMStop.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_EMStop.ForeColor = System.Drawing.Color.White
        Me.Button_EMStop.Location = New System.Drawing.Point(485, 38)
        Me.Button_EMStop.Name = "Button_EMStop"
        Me.Button_EMStop.Size = New System.Drawing.Size(60, 23)
        Me.Button_EMStop.TabIndex = 18
        Me.Button_EMStop.Text = "STOP"
        Me.Button_EMStop.UseVisualStyleBackColor = False
        '
        'Label_CurrentAddress
        '
        Me.Label_CurrentAddress.BackColor = System.Drawing.Color.Black
        Me.Label_CurrentAddress.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_CurrentAddress.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label_CurrentAddress.ForeColor = System.Drawing.Color.White
        Me.Label_CurrentAddress.Location = New System.Drawing.Point(337, 9)
        Me.Label_CurrentAddress.Name = "Label_CurrentAddress"
        Me.Label_CurrentAddress.Size = New System.Drawing.Size(75, 25)
        Me.Label_CurrentAddress.TabIndex = 19
        Me.Label_CurrentAddress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmPresetConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(554, 349)
        Me.Controls.Add(Me.Label_CurrentAddress)
        Me.Controls.Add(Me.Button_EMStop)
        Me.Controls.Add(Me.Button_AllCellFixed)
        Me.Controls.Add(Me.Button_Default)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CheckBox_DriveMode)
        Me.Controls.Add(Me.ComboBox_WellPrateType)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_AutoTransferList)
        Me.Controls.Add(Me.PictureBox_WellPrateImage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPresetConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preset"
        CType(Me.PictureBox_WellPrateImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox_WellPrateImage As System.Windows.Forms.PictureBox
    Friend WithEvents Button_AutoTransferList As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents ComboBox_WellPrateType As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_DriveMode As System.Windows.Forms.CheckBox
    Friend WithEvents NTextBox_BasePosX As NumericalTextBox
    Friend WithEvents NTextBox_BasePosY As NumericalTextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NTextBox_PitchY As NumericalTextBox
    Friend WithEvents NTextBox_PitchX As NumericalTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button_Default As System.Windows.Forms.Button
    Friend WithEvents Button_AllCellFixed As System.Windows.Forms.Button
    Friend WithEvents Button_EMStop As System.Windows.Forms.Button
    Friend WithEvents Label_CurrentAddress As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button_GetCurrentPosition As System.Windows.Forms.Button
End Class
