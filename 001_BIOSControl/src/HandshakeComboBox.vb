' Offers three flow control choices as text and converts the chosen one to a SerialPort Handshake
' value.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.IO.Ports

Public Class HandshakeComboBox

	<CategoryAttribute("表示"), DescriptionAttribute("フロー制御値を取得します。")>
	Public ReadOnly Property TextValue() As Handshake
		Get
			Dim result As Handshake
			' Hardware means RTS/CTS (RequestToSend) and Software means XOn/XOff; unmatched or
			' empty text returns RequestToSend, the same as Hardware.
			Select Case Me.Text
				Case "Hardware" : result = Handshake.RequestToSend
				Case "None" : result = Handshake.None
				Case "Software" : result = Handshake.XOnXOff
				Case Else : result = Handshake.RequestToSend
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

		Dim currentSelectedIndex As Integer = Me.SelectedIndex

		Me.Items.Clear()

		' This order fixes the indexes: 0 is Hardware, 1 None, 2 Software, so a restored index
		' keeps the same meaning after rebuilding.
		Dim ConstHandshake As String() = {"Hardware", "None", "Software"}

		For index As Integer = 0 To ConstHandshake.Count - 1 Step 1
			Me.Items.Add(ConstHandshake(index).ToString)
		Next

		If currentSelectedIndex < Me.Items.Count Then
			Me.SelectedIndex = currentSelectedIndex
		End If
	End Sub
End Class
