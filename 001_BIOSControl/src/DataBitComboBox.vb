' Lists data bit counts 5 through 8 as text items and reads the chosen entry back as an integer.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class DataBitComboBox

	<CategoryAttribute("表示"), DescriptionAttribute("データビット値を取得します。")>
	Public ReadOnly Property TextInt() As Integer
		Get
			Dim result As Integer
			' Text outside 5 to 8, including an empty box, yields 8, the same as choosing 8.
			Select Case Me.Text
				Case "5" : result = 5
				Case "6" : result = 6
				Case "7" : result = 7
				Case "8" : result = 8
				Case Else : result = 8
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

		' Saved before clearing so a selection survives recreation; index 3 selects 8 again, while
		' -1 stays unselected.
		Dim currentSelectedIndex As Integer = Me.SelectedIndex

		Me.Items.Clear()

		Dim ConstDataBits As Integer() = {5, 6, 7, 8}

		For index As Integer = 0 To ConstDataBits.Count - 1 Step 1
			Me.Items.Add(ConstDataBits(index).ToString)
		Next

		If currentSelectedIndex < Me.Items.Count Then
			Me.SelectedIndex = currentSelectedIndex
		End If
	End Sub
End Class
