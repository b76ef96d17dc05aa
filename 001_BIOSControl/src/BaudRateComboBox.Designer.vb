Partial Class BaudRateComboBox
    Inherits System.Windows.Forms.ComboBox

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New(ByVal container As System.ComponentModel.IContainer)
		MyClass.New()
		If (container IsNot Nothing) Then
			container.Add(Me)
		End If
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		MyBase.New()
		Me.InitializeComponent()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If (disposing AndAlso Me.components IsNot Nothing) Then
				Me.components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		components = New System.ComponentModel.Container
	End Sub
End Class
