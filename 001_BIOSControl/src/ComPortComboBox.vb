Imports System.ComponentModel
Imports System.IO.Ports
Imports System.Windows.Forms

Public Class ComPortComboBox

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

		Dim portNames As String() = SerialPort.GetPortNames

		If portNames.Count > 0 Then
			' Sorting numbers rather than strings puts COM2 before COM10; a name that is not "COM"
			' plus digits, such as a device path, is listed as it is.
			Dim portNumbers As Integer() = New Integer(portNames.Count - 1) {}
			For index As Integer = 0 To portNames.Count - 1
				If Not Integer.TryParse(portNames(index).Replace("COM", String.Empty), portNumbers(index)) Then
					Me.Items.Add(portNames(index))
					portNumbers(index) = -1
				End If
			Next

			Array.Sort(portNumbers)

			For Each portNumber As Integer In portNumbers
				If portNumber >= 0 Then Me.Items.Add("COM" & portNumber.ToString())
			Next
		End If


		' Reapplied by position: if the port set changed, this may select a different port.
		If currentSelectedIndex < Me.Items.Count Then
			Me.SelectedIndex = currentSelectedIndex
		End If
	End Sub
End Class
