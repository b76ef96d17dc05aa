' Holds the form-side logic for an XY stage controller: the structures for stage settings, mark
' positions, presets and the acquisition loop, plus the routines that keep a grid of mark
' positions in step with the mMark arrays. The grid is the editing surface, and mMark.Pos with its
' flat Shift-JIS comment buffer is what the CSV helpers and RunGoToTarget read. After rows are
' deleted or swapped, the arrays are rebuilt from the grid so that array index i again matches
' grid row i. Acquisition progress lives in mAcquire, and the look of the START/STOP button
' follows BW_Acquire.IsBusy. Which control groups are enabled follows whether Stage exists and its
' port is open.
Imports System.Drawing.Drawing2D
Imports System.Text

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' 定数

    ' 列挙
    Public Enum AxisKinds
        XY
        X
        Y
    End Enum

    ''' <summary>
    ''' Unlike AxisKinds, which starts at 0, these values start at 1.
    ''' </summary>
    Public Enum Axis
        X = 1
        Y
    End Enum

    ''' <summary>
    ''' The values 0 to 3 serve directly as column indexes in DGV.Item(kind, row), so their order
    ''' must match the order of the grid's columns.
    ''' </summary>
    Public Enum ColumnKinds
        Number
        X
        Y
        Comments
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so the zero value of a fresh structure matches no member;
    ''' InitializeAcquireParameters sets the state from ACQUIRE_STATE_DEFAULT.
    ''' </summary>
    Public Enum AcquireState
        GoToTarget = 1
        MonitorPositioning
        MonitorInterval
        JudgeCompleteCondition
    End Enum

    ' ステージ情報パラメータ
    Public Structure STAGE_PARAMETERS
        ''' <summary>
        ''' Inside a Structure, a Dim member is Public, the same as the members marked Public.
        ''' </summary>
        Dim auto_connect_flag As Boolean
        ''' <summary>
        ''' This is the format string that Format uses for X and Y in the grid.
        ''' SetCurrentPositionFormat sets it from the pulse-to-nanometer ratio.
        ''' </summary>
        Public current_position_format_type As String
        Public com As COM_PARAMETERS
        Structure COM_PARAMETERS
            Public port_name As String
            Public baud_rate As String
            Public write_timeout As Integer
            Public read_timeout As Integer
            Public data_bit As String
            Public parity As String
            Public stop_bit As String
            Public handshake As String
            Public delimiter As String
        End Structure
        Public controller_model As String
        Public resolution As String

        Public act As Integer

        ''' <summary>
        ''' DispParameter copies this value into TrackBar_Speed.Value, so it must lie within the
        ''' track bar's Minimum to Maximum range, or the assignment throws.
        ''' </summary>
        Public speed_XY As Integer
        Public stroke_limit_Xmax As Double
        Public stroke_limit_Xmin As Double
        Public stroke_limit_Ymax As Double
        Public stroke_limit_Ymin As Double

        Public status_errorstop_flag As Boolean
    End Structure

    ' マークポジションパラメータ
    Public Structure MARK_PARAMETERS
        Structure POSITION_PARAMETERS
            Public number As Integer
            Public X As Double
            Public Y As Double
        End Structure
        ''' <summary>
        ''' InitializeMarkPositionArray allocates MAXDATANUM entries; entry i holds grid row i.
        ''' </summary>
        Dim Pos() As POSITION_PARAMETERS
        ''' <summary>
        ''' This is one flat buffer with COMMENTLENGTH bytes per row, and row i starts at byte i *
        ''' COMMENTLENGTH. For example, with 20-byte slots, row 3 uses bytes 60 to 79.
        ''' </summary>
        Dim comments() As Byte
    End Structure

    ' プリセットポジションパラメータ
    Public Structure PRESET_PARAMETERS
        Structure WELLPRATE_PARAMETERS
            Public base_pos_X As Double
            Public base_pos_Y As Double
            Public pitch_X As Double
            Public pitch_Y As Double
        End Structure
        Dim WellPrate() As WELLPRATE_PARAMETERS
        Dim wellprate_type As String
        Public set_pos_count As Integer
    End Structure

    ' 取込みパラメータ
    Public Structure ACQUIRE_PARAMETERS
        ''' <summary>
        ''' InitializeAcquireParameters resets the state, the three flags and the index and counter
        ''' fields together. It does not touch interval, run_count, infinite_flag or error_message,
        ''' so those keep their values from one run to the next.
        ''' </summary>
        Public state As AcquireState
        Public errorstop_flag As Boolean
        Public userstop_flag As Boolean
        Public complete_flag As Boolean
        Public current_index As Integer
        Public final_index As Integer
        Public current_run_counter As Integer
        Public interval As Integer
        Public run_count As Integer
        Public infinite_flag As Boolean
        Public error_message As String
    End Structure

#Region "プロパティ"
#End Region

#Region "取込み関連関数群"
    ''' <summary>
    ''' Returns the progress fields and flags to their defaults and resets sw_interval, so the next
    ''' run starts from a clean state.
    ''' </summary>
    Private Sub InitializeAcquireParameters()
        mAcquire.current_index = ACQUIRE_CURRENT_INDEX_DEFAULT
        mAcquire.final_index = ACQUIRE_FINAL_INDEX_DEFAULT
        mAcquire.current_run_counter = ACQUIRE_RUN_CURRENT_COUNTER_DEFAULT
        mAcquire.errorstop_flag = ACQUIRE_ERROR_FLAG_DEFAULT
        mAcquire.userstop_flag = ACQUIRE_USERSTOP_FLAG_DEFAULT
        mAcquire.complete_flag = ACQUIRE_COMPLETE_FLAG_DEFAULT
        mAcquire.state = ACQUIRE_STATE_DEFAULT
        sw_interval.Reset()
    End Sub

    Private Sub EndAcquire()
        ' Motion is stopped before anything is reset. If the stop fails, the error is shown and
        ' the method returns early, so the acquisition state, button and enabled controls stay as
        ' they were.
        If Stage.IsBusy Then
            Dim ret As Boolean = Stage.StopDriveAll
            If ret = False Then
                CreateErrorMessage(Stage.LastErrorMessage)
                Exit Sub
            End If
        End If
        InitializeAcquireParameters()
        DispAcquireButtonTextChange()
        SetEnabled()
    End Sub

    ''' <summary>
    ''' Paints a gradient bitmap the size of the button: green with the text START while BW_Acquire
    ''' is idle, red with the text STOP while it runs. The result reflects the worker's state at the
    ''' moment of the call.
    ''' </summary>
    Private Sub DispAcquireButtonTextChange()
        ' This bitmap is not disposed here, because it becomes the button's image.
        Dim bmp As New Bitmap(Button_Acquire.Width, Button_Acquire.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Button_Acquire.ForeColor = Color.White

        ' グラデーションブラシを作成
        'GammaCorrectionプロパティを真(True)にし、ガンマ補正を行う
        If Not BW_Acquire.IsBusy Then
            Button_Acquire.Text = "START"
            Dim lgb As New LinearGradientBrush(g.VisibleClipBounds, Color.LimeGreen, Color.DarkGreen, LinearGradientMode.ForwardDiagonal)
            lgb.GammaCorrection = True

            ' ブラシでキャンバスを塗りつぶす
            g.FillRectangle(lgb, g.VisibleClipBounds)
            ' リソースを解放する
            lgb.Dispose()
        Else
            Button_Acquire.Text = "STOP"
            Dim lgb As New LinearGradientBrush(g.VisibleClipBounds, Color.DarkRed, Color.Crimson, LinearGradientMode.ForwardDiagonal)
            lgb.GammaCorrection = True

            ' ブラシでキャンバスを塗りつぶす
            g.FillRectangle(lgb, g.VisibleClipBounds)
            ' リソースを解放する
            lgb.Dispose()

        End If
        ' リソースを解放する
        g.Dispose()

        ' The bitmap it replaces is released once the button no longer shows it.
        Dim oldImage As Image = Button_Acquire.Image
        Button_Acquire.Image = bmp
        If oldImage IsNot Nothing Then oldImage.Dispose()

    End Sub

#End Region

#Region "データグリッドビュー(リスト)操作関連関数群"
    Private Sub ClearAllDataGridViewData()
        If DGV.Rows.Count > 0 Then
            ' The For bounds are evaluated once, and each pass removes whatever row is currently
            ' first. After Rows.Count passes the grid is empty.
            For i = 0 To DGV.Rows.Count - 1
                DGV.Rows.RemoveAt(0)
            Next
        End If
    End Sub

    Private Sub InitializeMarkPositionArray()
        ' ReDim without Preserve allocates new zeroed arrays and drops every earlier position and
        ' comment. A zeroed comment slot decodes to an empty string once it is cut at the first
        ' null.
        ReDim mMark.Pos(MAXDATANUM - 1)
        ReDim mMark.comments(MAXDATANUM * COMMENTLENGTH - 1)
    End Sub

    Private Sub SetCommentArray(ByVal index As Integer)
        ' An empty cell formats as "", and a comment longer than its slot is cut to it. The slot is
        ' cleared first, so a shorter comment leaves no bytes of the one before it.
        Dim tmp As String = DGV.Item(ColumnKinds.Comments, index).FormattedValue
        ' Shift-JIS is used here and in DispPresetListData, so the slot limit counts bytes, not
        ' characters; a double-byte character uses two of them.
        Dim bytes As Byte() = System.Text.Encoding.GetEncoding("Shift-JIS").GetBytes(tmp)
        Array.Clear(mMark.comments, index * COMMENTLENGTH, COMMENTLENGTH)
        Array.Copy(bytes, 0, mMark.comments, index * COMMENTLENGTH, Math.Min(bytes.Length, COMMENTLENGTH))
    End Sub

    Private Function RunGoToTarget(ByVal index As Integer) As Boolean
        ' The target array is AxisNum long, and only the first two entries are filled with X and Y
        ' in mm, so the stage must report at least two axes. The position comes from mMark.Pos,
        ' not from the grid, so the arrays must already match the grid.
        Dim targetpos(Stage.AxisNum - 1) As Double
        targetpos(0) = mMark.Pos(index).X
        targetpos(1) = mMark.Pos(index).Y
        Dim ret As Boolean = Stage.AbsoluteDriveAllMillimeter(targetpos)        ' 引数:mm単位の位置
        ' When the drive fails, the method returns False and leaves the grid selection untouched.
        If ret = False Then Return False
        DGV.ClearSelection()                        ' データグリッドビューにある選択中行のハイライト状態を解除
        DGV.Rows(index).Selected = True           ' データグリッドビューにおいて指定の行をハイライトにする
        ' Setting CurrentCell makes this row the current row and scrolls it into view.
        DGV.CurrentCell = DGV(ColumnKinds.Number, index)          ' データグリッドビューでフォーカスをあてる行を指定
        SetEnabled()
        Return True
    End Function

    Private Sub DeleteListData()
        ' The list cannot be edited while the stage is moving or an acquisition is running.
        If Stage.IsBusy Then Exit Sub
        If BW_Acquire.IsBusy Then Exit Sub
        If DGV.Rows.Count < 1 Then Return

        Dim datacount, index2 As Integer
        Dim totalrowcount As Integer = DGV.Rows.Count
        For k As Integer = 0 To totalrowcount - 1
            SetCommentArray(k)
        Next

        ' 選択した行の数をカウントする
        Dim count As Integer = 0
        For Each row As DataGridViewRow In DGV.SelectedRows
            If row.IsNewRow = False Then count += 1 ' 項目を追加するための行だったら数えない
        Next
        ' 全選択されていた場合、ユーザに確認する
        If count = totalrowcount Then
            Dim msg As String = "リストを全て削除します。" & vbCrLf
            Dim res As MsgBoxResult = MsgBox(msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "注意")
            If res <> MsgBoxResult.Yes Then Exit Sub
        End If

        ' 選択されている行を削除する
        For Each row As DataGridViewRow In DGV.SelectedRows
            If row.IsNewRow = False Then DGV.Rows.Remove(row)
        Next
        ' Once the rows are gone, the arrays are cleared and refilled from the remaining rows, so
        ' indexes close up. Entries past the new row count stay zero.
        InitializeMarkPositionArray()

        'データグリッドビュー(リスト)に残った表示データを配列に格納する
        datacount = DGV.Rows.Count
        For index2 = 0 To datacount - 1                                ' リスト内の各行に以下をそれぞれ処理する
            For Each kind As ColumnKinds In [Enum].GetValues(GetType(ColumnKinds))
                Select Case kind
                    Case ColumnKinds.Number
                        mMark.Pos(index2).number = DGV.Item(kind, index2).Value
                    Case ColumnKinds.X
                        mMark.Pos(index2).X = Val(DGV.Item(kind, index2).Value)      ' 数字以外の文字の場合強制的に0にする
                    Case ColumnKinds.Y
                        mMark.Pos(index2).Y = Val(DGV.Item(kind, index2).Value)
                    Case ColumnKinds.Comments
                        SetCommentArray(index2)
                End Select
            Next
        Next
    End Sub

    ''' <summary>
    ''' Swaps all four cells of row index with the row above it (upflag True) or below it. That
    ''' neighbour must exist, and CheckProgressiveButtonEnabled disables Button_ListUp on the first
    ''' row and Button_ListDown on the last. For example, index 3 with upflag True swaps rows 3 and
    ''' 2.
    ''' </summary>
    Private Sub ReorderingList(ByVal index As Integer, ByVal upflag As Boolean)
        ' 選択した行とリオーダリング(移動)する行のデータを入れ替える
        Dim data1, data2, data3, data4 As Object
        data1 = DGV.Item(ColumnKinds.Number, index).Value
        data2 = DGV.Item(ColumnKinds.X, index).Value
        data3 = DGV.Item(ColumnKinds.Y, index).Value
        data4 = DGV.Item(ColumnKinds.Comments, index).Value
        Dim tmp As Integer
        If upflag = True Then
            tmp = index - 1
        Else
            tmp = index + 1
        End If
        DGV.Item(ColumnKinds.Number, index).Value = DGV.Item(ColumnKinds.Number, tmp).Value
        DGV.Item(ColumnKinds.X, index).Value = DGV.Item(ColumnKinds.X, tmp).Value
        DGV.Item(ColumnKinds.Y, index).Value = DGV.Item(ColumnKinds.Y, tmp).Value
        DGV.Item(ColumnKinds.Comments, index).Value = DGV.Item(ColumnKinds.Comments, tmp).Value

        DGV.Item(ColumnKinds.Number, tmp).Value = data1
        DGV.Item(ColumnKinds.X, tmp).Value = data2
        DGV.Item(ColumnKinds.Y, tmp).Value = data3
        DGV.Item(ColumnKinds.Comments, tmp).Value = data4

        ' Both rows have changed, so every array entry is rebuilt from the grid rather than
        ' swapping two entries in place.
        InitializeMarkPositionArray()
        For i As Integer = 0 To DGV.Rows.Count - 1
            mMark.Pos(i).number = DGV.Item(ColumnKinds.Number, i).Value
            mMark.Pos(i).X = Val(DGV.Item(ColumnKinds.X, i).Value)      ' 数字以外の文字の場合強制的に0にする
            mMark.Pos(i).Y = Val(DGV.Item(ColumnKinds.Y, i).Value)
            SetCommentArray(i)
        Next

        ' 選択行が表示内にあるようにスクロール範囲を変更
        DGV.CurrentCell = DGV(ColumnKinds.Number, tmp)          ' データグリッドビューでフォーカスをあてる行を指定
    End Sub

    Private Sub ReadMarkPositionListFile()
        Dim datacount As Integer                    ' リスト列数(行数と同じ)
        Using dlg As OpenFileDialog = New OpenFileDialog
            dlg.Filter = "(*.csv)|*.csv"
            If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim filename As String = dlg.FileName
                ' Read_csvFile receives the first element of each array, so
                ' InitializeMarkPositionArray must have allocated them first. MAXDATANUM is passed
                ' as the row limit. A return of 0 is treated as failure and leaves the grid
                ' untouched.
                Dim ret As Integer = Read_csvFile(mMark.Pos(0), mMark.comments(0), datacount, filename, MAXDATANUM)
                If ret = 0 Then
                    Dim msg As String = "読込みに失敗しました。"
                    CreateErrorMessage(msg)
                    Exit Sub
                End If
                ' DispPresetListData appends rows, so the grid is emptied first to avoid doubling
                ' the list.
                ClearAllDataGridViewData()          ' データグリッドビューのデータをクリア
                DispPresetListData(datacount)
            End If
        End Using
    End Sub

    Private Sub SaveMarkPositionListFile()
        Dim datacount As Integer                    ' リスト列数(行数と同じ)
        Using dlg As SaveFileDialog = New SaveFileDialog
            dlg.Filter = "(*.csv)|*.csv"
            If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim filename As String = dlg.FileName
                ' The arrays are not cleared before this loop, so entries past datacount keep
                ' their old contents. Only datacount rows are handed to Write_csvFile.
                datacount = DGV.RowCount
                For index2 = 0 To datacount - 1     ' リストの各行に以下をそれぞれ処理する
                    For Each kind As ColumnKinds In [Enum].GetValues(GetType(ColumnKinds))
                        Select Case kind
                            Case ColumnKinds.Number
                                mMark.Pos(index2).number = DGV.Item(kind, index2).Value
                            Case ColumnKinds.X
                                ' X and Y are assigned here by plain conversion, not through Val
                                ' as in the rebuilds in DeleteListData and ReorderingList.
                                mMark.Pos(index2).X = DGV.Item(kind, index2).Value
                            Case ColumnKinds.Y
                                mMark.Pos(index2).Y = DGV.Item(kind, index2).Value
                            Case ColumnKinds.Comments
                                SetCommentArray(index2)
                        End Select
                    Next
                Next
                Dim ret As Boolean = Write_csvFile(mMark.Pos(0), mMark.comments(0), datacount, filename, False)
                If ret = False Then
                    Dim msg As String = "保存に失敗しました。"
                    CreateErrorMessage(msg)
                    Exit Sub
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Appends datacount rows, then fills them from mMark. X and Y are formatted with
    ''' mStage.current_position_format_type, and each comment is decoded from its Shift-JIS slot.
    ''' </summary>
    Private Sub DispPresetListData(datacount As Integer)
        For k As Integer = 0 To datacount - 1      ' データグリッドビューにデータ数分の行を追加
            DGV.Rows.Add()
        Next

        Dim ret As String = ""
        Dim buf As String = ""
        For index2 = 0 To datacount - 1                                ' POSITIONパラメータの要素数分、リスト内の各行に以下をそれぞれ処理する
            For Each kind As ColumnKinds In [Enum].GetValues(GetType(ColumnKinds))
                Select Case kind
                    Case ColumnKinds.Number
                        DGV.Item(kind, index2).Value = mMark.Pos(index2).number
                    Case ColumnKinds.X
                        DGV.Item(kind, index2).Value = Format(mMark.Pos(index2).X, mStage.current_position_format_type)
                    Case ColumnKinds.Y
                        DGV.Item(kind, index2).Value = Format(mMark.Pos(index2).Y, mStage.current_position_format_type)
                    Case ColumnKinds.Comments
                        buf = System.Text.Encoding.GetEncoding("Shift-JIS").GetString(mMark.comments, index2 * COMMENTLENGTH, COMMENTLENGTH)
                        ' The slot is cut at the first zero byte, which ends the comment text;
                        ' a full slot has none and is taken whole.
                        ret = buf.Split(ControlChars.NullChar)(0)
                        DGV.Item(kind, index2).Value = ret
                End Select
            Next
        Next
    End Sub

#End Region

    Private Sub DispParameter()
        ' Nothing is shown unless a Stage object exists and its port is open.
        If Not Stage Is Nothing Then
            If Stage.IsOpen Then    ' ステージのポートが開いている場合
                DispDriveSetValue()
                NTextBox_Speed.TextInt = mStage.speed_XY
                TrackBar_Speed.Value = mStage.speed_XY
                ComboBox_DriveMode.Items.Clear()            ' コンボボックス初期化
                ComboBox_DriveMode.BeginUpdate()            ' コンボボックスを更新しない(重くなるため)
                ' The loop bound is aryStageDriveMode.Length, so DriveModeList always receives an
                ' index in range here.
                For i = 0 To aryStageDriveMode.Length - 1   ' 駆動方式を設定
                    ComboBox_DriveMode.Items.Add(DriveModeList(i))
                Next
                ComboBox_DriveMode.EndUpdate()              ' コンボボックス更新許可
                ' SetEnabled compares SelectedItem with "JOG" to decide whether the step boxes are
                ' usable, so this text has to select that item.
                ComboBox_DriveMode.Text = "JOG"
                DispAcquireButtonTextChange()
            End If
        End If
    End Sub

    Private Function DriveModeList(index As Integer) As String
        ' An out-of-range index, such as -1 or Length, falls back to the first mode. The array
        ' must therefore hold at least one entry.
        If index < 0 OrElse aryStageDriveMode.Length <= index Then Return aryStageDriveMode(0)
        Return aryStageDriveMode(index)
    End Function

    ''' <summary>
    ''' ステージ駆動指定量テキストボックス表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispDriveSetValue()
        ' Each value is read and written back unchanged, so each box regenerates its text from its
        ' numeric value.
        Dim xs As Double = NTextBox_Xstep.TextDouble
        Dim ys As Double = NTextBox_Ystep.TextDouble
        Dim xa As Double = NTextBox_Xabs.TextDouble
        Dim ya As Double = NTextBox_Yabs.TextDouble
        NTextBox_Xstep.TextDouble = xs
        NTextBox_Ystep.TextDouble = ys
        NTextBox_Xabs.TextDouble = xa
        NTextBox_Yabs.TextDouble = ya
    End Sub

    ''' <summary>ステージ位置情報桁数定義</summary>
    Private Sub SetCurrentPositionFormat()
        ' Axes are checked in order from 1, and the first axis with a ratio of 100 or 10 decides
        ' the format. Any other ratio leaves the format unchanged. At 10 nm per pulse, five
        ' decimals in mm are needed, because 0.00001 mm equals 10 nm.
        For index = 1 To Stage.AxisNum
            Select Case Stage.GetPulseToNanometer(index)
                Case 100
                    mStage.current_position_format_type = STAGE_CURRENTPOS_DISPFORMAT_DEFAULT
                    Exit For
                Case 10
                    mStage.current_position_format_type = "0.00000"
                    Exit For
            End Select
        Next
    End Sub

    ''' <summary>ステージ駆動指定量桁数定義</summary>
    ''' <remarks></remarks>
    Private Sub SetDriveValueFormat()
        ' This follows the same first-match rule as SetCurrentPositionFormat: 100 nm per pulse
        ' gives four decimals (0.0001 mm), and 10 nm gives five. Other ratios leave the digit
        ' limits as they were.
        For index = 1 To Stage.AxisNum
            Select Case Stage.GetPulseToNanometer(index)
                Case 100
                    NTextBox_Xstep.MaxDigitSyousuu = 4
                    NTextBox_Ystep.MaxDigitSyousuu = 4
                    NTextBox_Xabs.MaxDigitSyousuu = 4
                    NTextBox_Yabs.MaxDigitSyousuu = 4
                    Exit For
                Case 10
                    NTextBox_Xstep.MaxDigitSyousuu = 5
                    NTextBox_Ystep.MaxDigitSyousuu = 5
                    NTextBox_Xabs.MaxDigitSyousuu = 5
                    NTextBox_Yabs.MaxDigitSyousuu = 5
                    Exit For
            End Select
        Next
    End Sub

    Private Sub SetDataGridViewProperty()
        DGV.AllowUserToResizeColumns = True
        DGV.AllowUserToResizeRows = False
        DGV.AllowUserToAddRows = False
        DGV.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        DGV.RowsDefaultCellStyle.BackColor = Color.White

        DGV.AlternatingRowsDefaultCellStyle.BackColor = Color.LightGray

        'リストの項目は編集禁止
        For i As Integer = 0 To 2
            DGV.Columns.Item(i).ReadOnly = True
        Next

        'ユーザによる行の削除を許可しない
        DGV.AllowUserToDeleteRows = False
    End Sub

    ''' <summary>
    ''' Enables the reorder and go-to buttons from where the current row sits. For example, with
    ''' three rows and row 2 current, up and return are on while down and advance are off. An empty
    ''' grid changes nothing.
    ''' </summary>
    Private Sub CheckProgressiveButtonEnabled()
        Dim totalrowcount As Integer = DGV.Rows.Count
        If totalrowcount > 0 Then
            ' When rows exist, CurrentRow must not be Nothing, since its Index is read unguarded.
            Dim index As Integer = DGV.CurrentRow.Index
            If index = 0 Then
                ' A single row is also the last one, with no row below it.
                Button_ListUp.Enabled = False
                Button_ListDown.Enabled = totalrowcount > 1
                Button_GoToReturn.Enabled = False
                Button_GoToAdvance.Enabled = totalrowcount > 1
            ElseIf index = totalrowcount - 1 Then
                Button_ListUp.Enabled = True
                Button_ListDown.Enabled = False
                Button_GoToReturn.Enabled = True
                Button_GoToAdvance.Enabled = False
            Else
                Button_ListUp.Enabled = True
                Button_ListDown.Enabled = True
                Button_GoToReturn.Enabled = True
                Button_GoToAdvance.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' This works on the last digit of the value written with five decimals, the 0.01 um place of a
    ''' value in mm. A 1 to 4 becomes 0 and a 6 to 9 becomes 5, for 0.05 um steps. For example,
    ''' 12.34567 becomes 12.34565 and 12.34562 becomes 12.3456, while 0 and 5 are kept, so 12.3 stays.
    ''' The result is parsed back from the string.
    ''' </summary>
    Private Sub TrimMinmumValue(ByRef value As Double)
        Dim valuestr As String
        ' "F5" first rounds to five decimals, so 1.234567 becomes "1.23457", and its last digit 7
        ' then turns it into 1.23455.
        Dim tmp As String = value.ToString("F5")
        Dim length As Integer = tmp.Length
        ' The last character of the F5 string is the fifth decimal digit. The assignment converts
        ' it from a string to an Integer.
        Dim value_int As Integer = Mid(tmp, length, 1)
        valuestr = ""

        If (1 <= value_int) And (value_int <= 4) Then
            valuestr = tmp.Substring(0, length - 1) & "0"
        ElseIf (6 <= value_int) And (value_int <= 9) Then
            valuestr = tmp.Substring(0, length - 1) & "5"
        Else
            valuestr = tmp
        End If
        value = valuestr
    End Sub

    ''' <summary>
    ''' With no Stage or a closed port, all five groups are disabled. With an open port they are
    ''' enabled, and the two step boxes are turned off in JOG mode; the absolute-position boxes are
    ''' not touched here.
    ''' </summary>
    Private Sub SetEnabled()
        If Not Stage Is Nothing Then
            If Stage.IsOpen Then
                GroupBox_CurrentPosition.Enabled = True
                GroupBox_StageControl.Enabled = True
                If ComboBox_DriveMode.SelectedItem = "JOG" Then
                    NTextBox_Xstep.Enabled = False
                    NTextBox_Ystep.Enabled = False
                Else
                    NTextBox_Xstep.Enabled = True
                    NTextBox_Ystep.Enabled = True
                End If
                GroupBox_Origin.Enabled = True
                GroupBox_StageSpeed.Enabled = True
                GroupBox_MarkPosition.Enabled = True
            Else
                GroupBox_CurrentPosition.Enabled = False
                GroupBox_StageControl.Enabled = False
                GroupBox_Origin.Enabled = False
                GroupBox_StageSpeed.Enabled = False
                GroupBox_MarkPosition.Enabled = False
            End If
        Else
            GroupBox_CurrentPosition.Enabled = False
            GroupBox_StageControl.Enabled = False
            GroupBox_Origin.Enabled = False
            GroupBox_StageSpeed.Enabled = False
            GroupBox_MarkPosition.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Draws a vertical light-gray-to-gray gradient at the menu strip's current size and sets it as
    ''' the strip's background image.
    ''' </summary>
    Private Sub SetMenuStripBackColor()
        Dim bmp As New Bitmap(MenuStrip.Width, MenuStrip.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)

        ' グラデーションブラシを作成
        Dim lgb As New LinearGradientBrush(g.VisibleClipBounds, Color.LightGray, Color.Gray, LinearGradientMode.Vertical)
        lgb.GammaCorrection = True

        ' ブラシでキャンバスを塗りつぶす
        g.FillRectangle(lgb, g.VisibleClipBounds)

        ' リソースを解放する
        lgb.Dispose()
        g.Dispose()

        MenuStrip.BackgroundImage = bmp
    End Sub

    Private Sub EndApplication()
        ' CancelAsync only sets a cancellation request; each worker ends when its own code checks
        ' CancellationPending.
        If BW_Acquire.IsBusy Then
            BW_Acquire.CancelAsync()
        End If

        If BW_StageStatus.IsBusy Then
            BW_StageStatus.CancelAsync()
        End If

        If Not Stage Is Nothing Then
            ' Motion is stopped before the port is closed. If either step fails, the error is
            ' shown and the method returns before WriteIniFile, so the settings are not saved on
            ' that exit.
            If Stage.IsBusy Then            ' まず停止
                Dim ret As Boolean = Stage.StopDriveAll
                If ret = False Then
                    CreateErrorMessage(Stage.LastErrorMessage)
                    Exit Sub
                End If
            End If

            Dim ret2 As Boolean = Stage.Close
            If ret2 = False Then
                CreateErrorMessage(Stage.LastErrorMessage)
                Exit Sub
            End If
        End If
        WriteIniFile()
    End Sub

    Private Sub CreateErrorMessage(ByVal errmsg As String)
        ' Every error is shown as a modal critical box, which blocks the caller until it is
        ' dismissed.
        MsgBox(errmsg, MsgBoxStyle.Critical, "警告")
    End Sub
End Class
