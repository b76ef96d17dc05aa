' Lets the user pick a line delimiter by name and returns the matching control character string.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class DelimiterComboBox

	<CategoryAttribute("表示"), DescriptionAttribute("デリミタ値を取得します。")>
	Public ReadOnly Property TextValue() As String
		Get
			Dim result As String
			' CR gives vbCr and LF gives vbLf; any other text, even empty, gives vbCrLf exactly as
			' CRLF does.
			Select Case Me.Text
				Case "CRLF" : result = vbCrLf
				Case "CR" : result = vbCr
				Case "LF" : result = vbLf
				Case Else : result = vbCrLf
			End Select

			Return result
		End Get
	End Property

	Public Sub NumericalTextBox()
		Call Me.InitializeComponent()
	End Sub

	''' <summary>
	''' Adds this control to the passed container through a late-bound Add call before
	''' InitializeComponent runs.
	''' </summary>
	Public Sub NumericalTextBox(ByVal IContainer As Object, ByVal container As Object)

		Call container.Add(Me)

		Call Me.InitializeComponent()

	End Sub

	Protected Overrides Sub OnCreateControl()
		MyBase.OnCreateControl()

		Dim currentSelectedIndex As Integer = Me.SelectedIndex

		Me.Items.Clear()

		Dim ConstDelimitor As String() = {"CRLF", "CR", "LF"}

		For index As Integer = 0 To ConstDelimitor.Count - 1 Step 1
			Me.Items.Add(ConstDelimitor(index))
		Next

		If currentSelectedIndex < Me.Items.Count Then
			Me.SelectedIndex = currentSelectedIndex
		End If
	End Sub
End Class
