''' <summary>
''' Drop-down of controller model names that picks a four-entry or a six-entry list according to
''' UseMicroscopeModelFlag. The list is built only in OnCreateControl, after any existing items are
''' cleared, so the flag must be set before the control is created. The earlier selected index is
''' restored by position, not by name.
''' </summary>
Public Class StageControllerModelComboBox
    Inherits System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Defaults to False, which selects the six-entry list.
    ''' </summary>
    Private microscope_model_use_flag As Boolean

    ''' <summary>
    ''' コントローラ機種リストを変更します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Description("コントローラ機種リストを変更します。"), _
     System.ComponentModel.Category("表示")> _
    Public Property UseMicroscopeModelFlag() As Boolean
        Get
            Return microscope_model_use_flag
        End Get
        Set(value As Boolean)
            ' Only stores the flag; items already in the list stay as they are.
            microscope_model_use_flag = value
        End Set
    End Property

    Sub NumericalTextBox()

        InitializeComponent()

    End Sub

    Sub NumericalTextBox(IContainer As Object, container As Object)

        container.Add(Me)

        InitializeComponent()

    End Sub

    Protected Overrides Sub OnCreateControl()
        ' Base class control
        MyBase.OnCreateControl()

        ' Remember selected index
        Dim lastSelectedIndex As Integer = MyBase.SelectedIndex

        ' Clear manualy added items
        MyBase.Items.Clear()

        ' Manualy items add
        Dim microscopeModels As String() = New String() { _
            "SHOT-702 / SHOT-302GS", _
            "FC-101G / SC-101G", _
            "FC-401G", _
            "FC-501G"}
        Dim optionModels As String() = New String() {
            "GIP-101", _
            "SHOT-702 / SHOT-302GS", _
            "SHOT-304GS", _
            "FC-101G / SC-101G", _
            "FC-401G", _
            "FC-501G"}

        Dim itemNames As String()

        ' Use Microscope model or option model
        If microscope_model_use_flag Then
            itemNames = CType(microscopeModels.Clone(), String())
        Else
            itemNames = CType(optionModels.Clone(), String())

        End If

        ' add to ControllerModels.Items
        For i As Integer = 0 To itemNames.Count - 1
            ' Add
            MyBase.Items.Add(itemNames(i))
        Next

        ' Index 1 is "FC-101G / SC-101G" in the short list but "SHOT-702 / SHOT-302GS" in the long
        ' one; an index of 5 from the long list fails against 4 items and leaves nothing selected.
        If lastSelectedIndex < MyBase.Items.Count Then
            ' Selected index was under max index of items

            ' Rester selected index
            MyBase.SelectedIndex = lastSelectedIndex
        End If
    End Sub
End Class
