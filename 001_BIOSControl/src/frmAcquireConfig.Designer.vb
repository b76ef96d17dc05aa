<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAcquireConfig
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
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.NTextBox_Interval = New BIOSControl.NumericalTextBox(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.NTextBox_RunCount = New BIOSControl.NumericalTextBox(Me.components)
        Me.CheckBox_Infinite = New System.Windows.Forms.CheckBox
        Me.Button_Set = New System.Windows.Forms.Button
        Me.Button_Cancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "インターバル"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(32, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "実行回数"
        '
        'NTextBox_Interval
        '
        Me.NTextBox_Interval.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NTextBox_Interval.Location = New System.Drawing.Point(90, 9)
        Me.NTextBox_Interval.MaxDigit = 8
        Me.NTextBox_Interval.MaxDigitSyousuu = 0
        Me.NTextBox_Interval.MaxValue = 99999999
        Me.NTextBox_Interval.MinValue = 0
        Me.NTextBox_Interval.Name = "NTextBox_Interval"
        Me.NTextBox_Interval.Size = New System.Drawing.Size(60, 24)
        Me.NTextBox_Interval.TabIndex = 2
        Me.NTextBox_Interval.Text = "0"
        Me.NTextBox_Interval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_Interval.TextDouble = 0
        Me.NTextBox_Interval.TextInt = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(156, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 17)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "msec"
        '
        'NTextBox_RunCount
        '
        Me.NTextBox_RunCount.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NTextBox_RunCount.Location = New System.Drawing.Point(90, 40)
        Me.NTextBox_RunCount.MaxDigit = 8
        Me.NTextBox_RunCount.MaxDigitSyousuu = 0
        Me.NTextBox_RunCount.MaxValue = 99999999
        Me.NTextBox_RunCount.MinValue = 1
        Me.NTextBox_RunCount.Name = "NTextBox_RunCount"
        Me.NTextBox_RunCount.Size = New System.Drawing.Size(60, 24)
        Me.NTextBox_RunCount.TabIndex = 4
        Me.NTextBox_RunCount.Text = "1"
        Me.NTextBox_RunCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NTextBox_RunCount.TextDouble = 1
        Me.NTextBox_RunCount.TextInt = 1
        '
        'CheckBox_Infinite
        '
        Me.CheckBox_Infinite.AutoSize = True
        Me.CheckBox_Infinite.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox_Infinite.Location = New System.Drawing.Point(159, 41)
        Me.CheckBox_Infinite.Name = "CheckBox_Infinite"
        Me.CheckBox_Infinite.Size = New System.Drawing.Size(41, 24)
        Me.CheckBox_Infinite.TabIndex = 5
        Me.CheckBox_Infinite.Text = "∞"
        Me.CheckBox_Infinite.UseVisualStyleBackColor = True
        '
        'Button_Set
        '
        Me.Button_Set.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button_Set.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Set.Location = New System.Drawing.Point(206, 10)
        Me.Button_Set.Name = "Button_Set"
        Me.Button_Set.Size = New System.Drawing.Size(75, 25)
        Me.Button_Set.TabIndex = 6
        Me.Button_Set.Text = "設定"
        Me.Button_Set.UseVisualStyleBackColor = True
        '
        'Button_Cancel
        '
        Me.Button_Cancel.Font = New System.Drawing.Font("メイリオ", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button_Cancel.Location = New System.Drawing.Point(206, 40)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(75, 25)
        Me.Button_Cancel.TabIndex = 1
        Me.Button_Cancel.Text = "キャンセル"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'frmAcquireConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 11.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(293, 73)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Set)
        Me.Controls.Add(Me.CheckBox_Infinite)
        Me.Controls.Add(Me.NTextBox_RunCount)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NTextBox_Interval)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAcquireConfig"
        Me.ShowInTaskbar = False
        Me.Text = "条件設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NTextBox_Interval As BIOSControl.NumericalTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NTextBox_RunCount As BIOSControl.NumericalTextBox
    Friend WithEvents CheckBox_Infinite As System.Windows.Forms.CheckBox
    Friend WithEvents Button_Set As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
End Class
