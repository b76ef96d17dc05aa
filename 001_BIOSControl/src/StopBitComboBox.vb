''' <summary>
''' Lists the stop bit names and maps the shown text to System.IO.Ports.StopBits.
''' </summary>
Public Class StopBitComboBox
    Inherits System.Windows.Forms.ComboBox

    ''' <summary>
    ''' ストップビット値を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("ストップビット値を取得します。"), _
     System.ComponentModel.Category("表示")> _
    Public ReadOnly Property TextValue() As System.IO.Ports.StopBits
        Get
            ' The match is on exact text, so "1.50" or " 1" do not match.
            Select Case MyBase.Text
                Case "None"
                    Return System.IO.Ports.StopBits.None
                Case "1"
                    Return System.IO.Ports.StopBits.One
                Case "1.5"
                    Return System.IO.Ports.StopBits.OnePointFive
                Case "2"
                    Return System.IO.Ports.StopBits.Two
                Case Else
                    ' Unknown or typed text reads as StopBits.One, not None.
                    Return System.IO.Ports.StopBits.One
            End Select
        End Get
    End Property

    ''' <summary>
    ''' This is an ordinary method, not a constructor, so it runs only when called.
    ''' </summary>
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
                                                  "1", _
                                                  "1.5", _
                                                  "2"}
        ' The list is rebuilt every time the control is created, so items added in the designer
        ' are discarded.
        For i As Integer = 0 To itemNames.Count - 1
            ' Add
            MyBase.Items.Add(itemNames(i))
        Next

        ' An index of -1 also passes this check, and it leaves the selection empty.
        If lastSelectedIndex < Me.Items.Count Then
            ' Selected index was under max index of items

            ' Rester selected index
            MyBase.SelectedIndex = lastSelectedIndex
        End If
    End Sub
End Class
