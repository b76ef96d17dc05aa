Imports System.Math

''' <summary>
''' A TextBox that only accepts digits, one leading '-' and one '.'. When it loses focus, text that
''' cannot be parsed is put back to the text from when focus arrived. Parsable text is clamped to
''' MinValue..MaxValue and shown with MaxDigitSyousuu decimals.
''' </summary>
Public Class NumericalTextBox
    Inherits System.Windows.Forms.TextBox

    ' Previous value of this text box
    Private previousText As String = ""

    ' Max of input value
    Private inputMaxValue As Double = 99999999

    ' Min of input value
    Private inputMinValue As Double = -99999999

    ' Max integer digit
    Private inputMaxDigit As Integer = 8

    ' Max Syousuu digit
    Private inputMaxDigitSyousuu As Integer = 0

    ''' <summary>
    ''' テキストを整数値として取得または設定します。
    ''' </summary>
    <System.ComponentModel.Description("テキストを整数値として取得または設定します。"), _
     System.ComponentModel.Category("表示")> _
    Public Property TextInt() As Integer
        Get
            ' Parsed as Double first, so text with decimals still gives an integer.
            Dim value As Double

            ' Truncate goes toward zero, so -1.7 gives -1 and 1.7 gives 1.
            If Double.TryParse(Me.Text, value) Then
                ' 0未満についての挙動は小数点以下があることを考える。
                ' 1/10の計算を行わない場合、0未満を適切に処理できる項。
                Return CInt(Truncate(value))
            Else
                ' Empty or unparsable text reads as 0 and does not throw.
                Return 0
            End If
        End Get
        Set(value As Integer)
            ' double to string
            Me.Text = Rounding(value).ToString(String.Format("F{0}", inputMaxDigitSyousuu))
        End Set
    End Property

    ''' <summary>
    ''' テキストを浮動小数点数値として取得または設定します。
    ''' </summary>
    <System.ComponentModel.Category("表示"), _
     System.ComponentModel.Description("テキストを浮動小数点数値として取得または設定します。")> _
    Public Property TextDouble() As Double
        Get
            Dim value As Double
            ' Only TryParse is used here, so no exception escapes from bad text.
            If Double.TryParse(Me.Text, value) Then
                Return value
            Else
                ' Empty or unparsable text reads as 0.
                Return 0
            End If
        End Get
        Set(value As Double)
            ' double to string
            Me.Text = Rounding(value).ToString(String.Format("F{0}", inputMaxDigitSyousuu))
        End Set
    End Property

    ''' <summary>
    ''' 入力可能な最大値を示します。
    ''' </summary>
    <System.ComponentModel.Description("入力可能な最大値を示します。"), _
     System.ComponentModel.Category("動作")> _
    Public Property MaxValue As Double
        Get
            Return inputMaxValue
        End Get
        Set(value As Double)
            ' Lowering the maximum below the minimum moves the minimum down too, so Max >= Min
            ' always holds.
            If value < inputMinValue Then
                inputMinValue = value
            End If
            inputMaxValue = value

            ' Null操作
            Me.Text = Me.Text
        End Set
    End Property

    ''' <summary>
    ''' 入力可能な最小値を示します。
    ''' </summary>
    <System.ComponentModel.Category("動作"), _
     System.ComponentModel.Description("入力可能な最小値を示します。")> _
    Public Property MinValue As Double
        Get
            Return inputMinValue
        End Get
        Set(value As Double)
            ' Paramのチェックなし / Max値との比較のみ
            If value > inputMaxValue Then
                ' Raising the minimum above the maximum moves the maximum up too, keeping Max >=
                ' Min.
                inputMaxValue = value
            End If
            inputMinValue = value

            ' Null操作
            Me.Text = Me.Text
        End Set
    End Property

    ''' <summary>
    ''' 入力可能な最大桁数を示します。
    ''' </summary>
    <System.ComponentModel.Category("動作"), _
     System.ComponentModel.Description("入力可能な最大桁数を示します。")> _
    Public Property MaxDigit As Integer
        Get
            Return inputMaxDigit
        End Get
        Set(value As Integer)
            ' Counts integer digits only. OnKeyPress reads it to build the total length limit, and
            ' the current text is not changed.
            inputMaxDigit = value
        End Set
    End Property

    ''' <summary>
    ''' 取り扱う小数点以下の最大桁数を示します。
    ''' </summary>
    <System.ComponentModel.Category("動作"), _
     System.ComponentModel.Description("取り扱う小数点以下の最大桁数を示します。")> _
    Public Property MaxDigitSyousuu As Integer
        Get
            Return inputMaxDigitSyousuu
        End Get
        Set(value As Integer)
            ' Sets the "F" format precision used by the TextInt and TextDouble setters.
            inputMaxDigitSyousuu = value

            ' Null操作, 文字列を再設定
            Me.Text = Me.Text
        End Set
    End Property

    ''' <summary>
    ''' Initialization
    ''' </summary>
    ''' <remarks></remarks>
    Sub NumericalTextBox()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Initialization for Component Designer support
    ''' </summary>
    ''' <remarks></remarks>
    Sub NumericalTextBox(IContainer As Object, container As Object)

        ' This is an ordinary method, not a constructor, so it runs only when called. Add is
        ' late-bound, so the object passed must have an Add that accepts this control.
        container.Add(Me)

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Replacement of limits
    ''' </summary>
    ''' <param name="maxValue"></param>
    ''' <param name="minValue"></param>
    ''' <param name="maxDigit"></param>
    ''' <param name="maxDigitSyousuu"></param>
    ''' <remarks></remarks>
    Sub SetImputLimits(maxValue As Double, minValue As Double, _
                       maxDigit As Integer, maxDigitSyousuu As Integer)
        ' Max < MinValue
        If maxValue < minValue Then

            ' Change value
            inputMaxValue = minValue
            ' The arguments are swapped when reversed: (0, 10) is stored as Max 10, Min 0.
            inputMinValue = maxValue
        Else
            ' Replace value
            inputMaxValue = maxValue
            inputMinValue = minValue
        End If

        ' Replace digit vars
        inputMaxDigit = maxDigit
        ' Unlike the property setters, this does not reformat the current text. The new limits
        ' show at the next set or when focus is lost.
        inputMaxDigitSyousuu = maxDigitSyousuu
    End Sub

    ''' <summary>
    ''' Rounding Value for TextDouble and TextInt
    ''' </summary>
    ''' <param name="originalValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Rounding(originalValue As Double) As Double
        ' Only clamps to the limits. Decimal rounding comes from the "F" format in the callers:
        ' with Max 100, 150 becomes 100.
        Dim returnValue As Double = originalValue

        ' Control Max Limit
        If originalValue > inputMaxValue Then
            returnValue = inputMaxValue

            ' Control Min Limit
        ElseIf originalValue < inputMinValue Then
            returnValue = inputMinValue

        End If

        Return returnValue

    End Function

    ''' <summary>
    ''' Operation Called when this control got focus
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnGotFocus(e As System.EventArgs)
        ' The text present at focus is what OnLostFocus restores if the edit fails to parse.
        MyBase.OnGotFocus(e)

        ' Renew earlier value
        previousText = Me.Text
    End Sub

    ''' <summary>
    ''' Operation Called when this control lost focus
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnLostFocus(e As System.EventArgs)
        ' Text input check
        If CheckInputValue() Then

            ' Rounding Value and Re-setting this control
            Me.TextDouble = Me.TextDouble

            ' Renew earlier value
            previousText = Me.Text
        Else

            ' Input string does not follow the rule
            ' Returned to earlier value
            Me.Text = previousText
        End If

        ' Base call
        MyBase.OnLostFocus(e)
    End Sub

    ''' <summary>
    ''' Operation Called when this control got keypress
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnKeyPress(e As System.Windows.Forms.KeyPressEventArgs)
        ' MyBase.
        MyBase.OnKeyPress(e)

        ' Remember index of '.'
        Dim index As Integer = Me.Text.IndexOf("."c)

        ' Setting Max Length
        Dim maxTextLength As Integer = Me.MaxDigit

        ' Total character limit, for example MaxDigit 2 and MaxDigitSyousuu 2 gives 5 for "15.12".
        If Me.MaxDigitSyousuu > 0 Then
            ' ex. 15.12  Digit : 2 / Syousuu : 2
            maxTextLength += Me.MaxDigitSyousuu + 1
        End If

        ' One extra character for the sign, so that case gives 6 for "-15.12".
        If Me.inputMinValue < 0 Then
            ' This state has a "-"
            ' -15.12  Digit : 2 / Syousuu : 2

            ' - |1|5|.|1|2|
            ' 0 1 2 3 4 5
            maxTextLength += 1
        End If

        '" "0-9" is key(char) 0 -9"
        If "0"c <= e.KeyChar AndAlso e.KeyChar <= "9"c Then

            '  We needs to check current text have an '-',
            '  when a SelectionStart > 0

            ' If all selected, Replaceable 
            If String.IsNullOrEmpty(Me.Text) = False Then

                ' No selected Text
                If Me.SelectionLength = 0 Then

                    ' when -, SelectionStart must be 0
                    If Me.Text.Chars(0) = "-"c AndAlso Me.SelectionStart = 0 Then
                        ' Ignore a Key
                        e.Handled = True

                    End If

                    ' over the max lenght
                    If (Me.Text.Length >= maxTextLength) Then
                        ' Ignore a Key
                        e.Handled = True
                    End If
                End If
            End If

        ElseIf e.KeyChar = "-"c Then
            ' "-"c
            ' Negative Number

            ' Min a numeral
            If inputMinValue >= 0 Then
                ' No Processing
                e.Handled = True

            ElseIf Me.Text.Length > 0 Then
                ' "-" must be the first key

                ' Centor a character
                If Me.SelectionStart > 0 Then
                    ' Ignore a Key
                    e.Handled = True

                ElseIf Me.SelectionLength = 0 AndAlso
                       Me.Text.Chars(0) = "-"c Then
                    ' No selection
                    ' The First character

                    ' Ignore a Key
                    e.Handled = True
                End If
            End If

        ElseIf e.KeyChar = "."c Then
            ' "."c

            ' MaxDigitSyousuu == 0 => No syousuutensyori
            If Me.inputMaxDigitSyousuu = 0 Then
                ' No Processing 
                e.Handled = True

            ElseIf index > -1 Then
                ' ひとつまでのルール.
                ' Already exist '.'

                ' Setting key is double at the target point
                If index < Me.SelectionStart OrElse
                    (Me.SelectionStart + Me.SelectionLength) < index + 1 Then
                    ' No Processing 
                    e.Handled = True

                End If

                ' Nothing Eval
                ' if index == -1
            End If

        ElseIf e.KeyChar = ChrW(Keys.Enter) Then
            ' Trnslating a Key ChrW(13) to Next focus
            Me.TopLevelControl.SelectNextControl _
                (Me, ModifierKeys <> Keys.Shift, True, True, True)

            ' BackSpace
        ElseIf e.KeyChar = ChrW(Keys.Back) Then
            ' Nothing Process 
            ' Base Process
        Else
            ' Don't do input key
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Text input check
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckInputValue() As Boolean
        Dim value As Double

        ' Empty text, a lone "-" or a lone "." fail here, so losing focus restores the earlier
        ' text.
        If Double.TryParse(Me.Text, value) Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
