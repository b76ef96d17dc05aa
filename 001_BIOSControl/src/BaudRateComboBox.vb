' Offers the fixed baud rates 2400 to 38400 as combo box items and converts the chosen text back
' to an integer for serial settings.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class BaudRateComboBox

	<CategoryAttribute("表示"), DescriptionAttribute("ボーレート値を取得します。")>
	Public ReadOnly Property TextInt() As Integer
		Get
			Dim result As Integer
			' Only exact matches of the listed rates count, so empty or typed text such as 57600
			' falls back to 9600.
			Select Case Me.Text
				Case "2400" : result = 2400
				Case "4800" : result = 4800
				Case "9600" : result = 9600
				Case "19200" : result = 19200
				Case "38400" : result = 38400
				Case Else : result = 9600
			End Select

			Return result
		End Get
	End Property

	Public Sub NumericalTextBox()
		Call Me.InitializeComponent()
	End Sub

	Public Sub NumericalTextBox(ByVal IContainer As Object, ByVal container As Object)

		Call container.Add(Me)

		Call Me.InitializeComponent()

	End Sub

	Protected Overrides Sub OnCreateControl()
		MyBase.OnCreateControl()

		' Items are rebuilt on every control creation, so the earlier index is reapplied while
		' still in range; -1 leaves nothing selected.
		Dim currentSelectedIndex As Integer = Me.SelectedIndex

		Me.Items.Clear()

		Dim ConstBaudRate As Integer() = {2400, 4800, 9600, 19200, 38400}

		For index As Integer = 0 To ConstBaudRate.Count - 1 Step 1
			Me.Items.Add(ConstBaudRate(index).ToString)
		Next

		If currentSelectedIndex < Me.Items.Count Then
			Me.SelectedIndex = currentSelectedIndex
		End If
	End Sub
End Class
