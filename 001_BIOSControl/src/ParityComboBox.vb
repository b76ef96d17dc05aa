''' <summary>
''' Drop-down of serial parity choices that fills itself with five fixed names when the control is
''' created and maps the displayed text back to a System.IO.Ports.Parity value. OnCreateControl
''' discards any items already in the list, adds the names in a fixed order and restores the earlier
''' selected index if it is still within range. TextValue reads the text, not the index.
''' </summary>
Public Class ParityComboBox
    Inherits System.Windows.Forms.ComboBox

    ''' <summary>
    ''' パリティ値を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("表示"), _
     System.ComponentModel.Description("パリティ値を取得します。")> _
    Public ReadOnly Property TextValue() As System.IO.Ports.Parity
        Get
            Select Case MyBase.Text
                Case "None"
                    Return System.IO.Ports.Parity.None
                Case "Odd"
                    Return System.IO.Ports.Parity.Odd
                Case "Even"
                    Return System.IO.Ports.Parity.Even
                Case "Mark"
                    Return System.IO.Ports.Parity.Mark
                Case "Space"
                    Return System.IO.Ports.Parity.Space
                ' Empty text, or any string not in the list, yields None, the same result as
                ' choosing "None".
                Case Else
                    Return System.IO.Ports.Parity.None
            End Select
        End Get
    End Property

    Sub NumericalTextBox()

        InitializeComponent()

    End Sub

    Sub NumericalTextBox(IContainer As Object, container As Object)

        container.Add(Me)

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Called when this control created
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnCreateControl()
        ' Base class control
        MyBase.OnCreateControl()

        ' Remember selected index
        Dim lastSelectedIndex As Integer = MyBase.SelectedIndex

        ' Clear manualy added items
        MyBase.Items.Clear()

        ' Manualy items add
        Dim itemNames As String() = New String() {"None", _
                                                  "Odd", _
                                                  "Even", _
                                                  "Mark", _
                                                  "Space"}
        For i As Integer = 0 To itemNames.Count - 1
            ' Add
            MyBase.Items.Add(itemNames(i))
        Next

        ' SelectedIndex is -1 when nothing was selected; -1 passes this test and leaves the list
        ' unselected, while an earlier index of 2 comes back as "Even".
        If lastSelectedIndex < Me.Items.Count Then
            ' Selected index was under max index of items

            ' Rester selected index
            MyBase.SelectedIndex = lastSelectedIndex
        End If
    End Sub
End Class
