' Lets the user pick wells on a 6- to 384-well plate drawn in a picture box, edit each plate
' type's base position and pitch, drive the stage to a well, and register the picked wells as a
' mark list. Load reads mStageParameters and mPresetParameters, so the caller sets them, along
' with Stage and mMarkParameters, before showing the form. Filling the plate-type combo box
' selects the stored type, and its SelectedIndexChanged handler draws the static plate bitmap.
' That handler also sizes ImgMatrix and computes each well's pixel origin, stage centre and
' address. The mouse handlers change per-well flags in ImgMatrix, and Paint draws overlays from
' those flags on top of the bitmap. In drive mode a click moves the stage to a well centre;
' otherwise clicks and drags toggle the selection, which the registration button copies into mMark
' and mPreset before closing with OK.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Text

Imports SGLib.FileIO

Imports Microsoft.VisualBasic.FileIO.FileSystem

''' <summary>
''' Keeps the plate state in form fields shared by every handler: the grid bounds and cell pitches
''' in pixels, the current column and row counts, the mouse positions, and ImgMatrix with one entry
''' per well.
''' </summary>
Public Class frmPresetConfig

    ''' <summary>
    ''' Stage controller used by the emergency stop, current-position and drive-mode handlers; only
    ''' those handlers dereference it, so it is set through StageControlClass before they run.
    ''' </summary>
    Private Stage As clsStageControlBase
    Public WriteOnly Property StageControlClass As clsStageControlBase
        Set(ByVal Value As clsStageControlBase)
            Stage = Value
        End Set
    End Property

    '変数宣言 
    Private mStage As frmMain.STAGE_PARAMETERS
    ''' <summary>
    ''' Working copies of the caller's parameters; the dialog reads and writes these, and the caller
    ''' reads them back through the properties below.
    ''' </summary>
    Private mPreset As frmMain.PRESET_PARAMETERS
    Private mMark As frmMain.MARK_PARAMETERS

    Public Property mStageParameters As frmMain.STAGE_PARAMETERS
        Get
            Return mStage
        End Get
        Set(ByVal Value As frmMain.STAGE_PARAMETERS)
            mStage = Value
        End Set
    End Property
    Public Property mPresetParameters As frmMain.PRESET_PARAMETERS
        Get
            Return mPreset
        End Get
        Set(ByVal Value As frmMain.PRESET_PARAMETERS)
            mPreset = Value
            ' The dialog edits its own copy of the plates, so only OK carries them back.
            mPreset.WellPrate = CType(Value.WellPrate.Clone(), frmMain.PRESET_PARAMETERS.WELLPRATE_PARAMETERS())
        End Set
    End Property
    ''' <summary>
    ''' The setter assigns without copying, so CreateListDataforWellPrate writes into the same Pos
    ''' and comments arrays the caller passed in.
    ''' </summary>
    Public Property mMarkParameters As frmMain.MARK_PARAMETERS
        Get
            Return mMark
        End Get
        Set(ByVal Value As frmMain.MARK_PARAMETERS)
            mMark = Value
        End Set
    End Property
    ''' <summary>
    ''' Each value serves both as the index into mPreset.WellPrate and as the combo box item index,
    ''' because DispWellPratesList adds the names in enum order; MAX_ARRAY_WELLPRATE_KIND equals the
    ''' member count, 6.
    ''' </summary>
    Public Enum WellPrateKinds
        well_6 = 0
        well_12 = 1
        well_24 = 2
        well_48 = 3
        well_96 = 4
        well_384 = 5
    End Enum

    '定数宣言
    Public Const WELLPRATE_TYPE_DEFAULT As WellPrateKinds = WellPrateKinds.well_96
    ''' <summary>
    ''' Initial values of the state fields below; most of the zero pixel values are replaced once
    ''' the form loads, the plate is drawn or a drag begins.
    ''' </summary>
    Public Const DRIVEMODE_FLAG_DEFAULT As Boolean = False
    Public Const ALLCELL_FIXED_FLAG_DEFAULT As Boolean = False
    Public Const MOUSE_DOWN_FLAG_DEFAULT As Boolean = False
    Public Const CELL_NUM_X_DEFAULT As Integer = 0
    Public Const CELL_NUM_Y_DEFAULT As Integer = 0
    Public Const MOUSE_NOW_X_DEFAULT As Integer = 0
    Public Const MOUSE_NOW_Y_DEFAULT As Integer = 0
    Public Const MOUSE_DOWN_X_DEFAULT As Integer = 0
    Public Const MOUSE_DOWN_Y_DEFAULT As Integer = 0
    Public Const RECTWIDTH_DEFAULT As Integer = 0 'ポインタ用四角（幅）
    Public Const RECTHEIGHT_DEFAULT As Integer = 0 'ポインタ用四角（高さ）
    Public Const POINTER_MAX_X_DEFAULT As Integer = 0 '広げたポインタービットマップX軸最大座標
    Public Const POINTER_MIN_X_DEFAULT As Integer = 0 '広げたポインタービットマップX軸最小座標
    Public Const POINTER_MAX_Y_DEFAULT As Integer = 0 '広げたポインタービットマップY軸最大座標
    Public Const POINTER_MIN_Y_DEFAULT As Integer = 0 '広げたポインタービットマップY軸最小座標
    Public Const DRAW_X_MAX_DEFAULT As Integer = 0
    Public Const DRAW_X_MIN_DEFAULT As Integer = 0
    Public Const DRAW_Y_MAX_DEFAULT As Integer = 0
    Public Const DRAW_Y_MIN_DEFAULT As Integer = 0
    Public Const DRAW_LINEPITCH_X_DEFAULT As Integer = 0
    Public Const DRAW_LINEPITCH_Y_DEFAULT As Integer = 0
    ''' <summary>
    ''' Length of mPreset.WellPrate after SetWellPrateDefaultParameter, one entry per WellPrateKinds
    ''' member.
    ''' </summary>
    Public Const MAX_ARRAY_WELLPRATE_KIND As Integer = 6
    Public Const PRESET_DATA_COUNT_DEFAULT As Integer = 0
    Public Const ERRORMESSAGE_DEFAULT As String = ""
    Public Const WELLPRATE_SETTING_FLAG_DEFAULT As Boolean = False
    ''' <summary>
    ''' Default position of well A-1 for each plate type, in millimetres as passed to
    ''' AbsoluteDriveAllMillimeter. With the 6-well pitch of 36, the three columns sit at -36, 0 and
    ''' 36, and the two rows at 18 and -18.
    ''' </summary>
    Public Const WELLPRATE_6_BASEPOSITION_X_DEFAULT As Double = -1 * 36
    Public Const WELLPRATE_6_BASEPOSITION_Y_DEFAULT As Double = 1 * 18
    Public Const WELLPRATE_12_BASEPOSITION_X_DEFAULT As Double = -1 * 40.5
    Public Const WELLPRATE_12_BASEPOSITION_Y_DEFAULT As Double = 1 * 27
    Public Const WELLPRATE_24_BASEPOSITION_X_DEFAULT As Double = -1 * 45
    Public Const WELLPRATE_24_BASEPOSITION_Y_DEFAULT As Double = 1 * 27
    Public Const WELLPRATE_48_BASEPOSITION_X_DEFAULT As Double = -1 * 47.25
    Public Const WELLPRATE_48_BASEPOSITION_Y_DEFAULT As Double = 1 * 33.75
    Public Const WELLPRATE_96_BASEPOSITION_X_DEFAULT As Double = -1 * 49.5
    Public Const WELLPRATE_96_BASEPOSITION_Y_DEFAULT As Double = 1 * 31.5
    Public Const WELLPRATE_384_BASEPOSITION_X_DEFAULT As Double = -1 * 51.6
    Public Const WELLPRATE_384_BASEPOSITION_Y_DEFAULT As Double = 1 * 33.6
    '新
    Public Const WELLPRATE_6_PITCH_X_DEFAULT As Double = 1 * 36
    ''' <summary>
    ''' Default centre-to-centre spacing; SetWellCenterPosition adds pitch_X per column and
    ''' subtracts pitch_Y per row. For 96 wells, base -49.5 and pitch 9 put column 12 at -49.5 +
    ''' 9*11 = 49.5.
    ''' </summary>
    Public Const WELLPRATE_6_PITCH_Y_DEFAULT As Double = 1 * 36
    Public Const WELLPRATE_12_PITCH_X_DEFAULT As Double = 1 * 27
    Public Const WELLPRATE_12_PITCH_Y_DEFAULT As Double = 1 * 27
    Public Const WELLPRATE_24_PITCH_X_DEFAULT As Double = 1 * 18
    Public Const WELLPRATE_24_PITCH_Y_DEFAULT As Double = 1 * 18
    Public Const WELLPRATE_48_PITCH_X_DEFAULT As Double = 1 * 13.5
    Public Const WELLPRATE_48_PITCH_Y_DEFAULT As Double = 1 * 13.5
    Public Const WELLPRATE_96_PITCH_X_DEFAULT As Double = 1 * 9
    Public Const WELLPRATE_96_PITCH_Y_DEFAULT As Double = 1 * 9
    Public Const WELLPRATE_384_PITCH_X_DEFAULT As Double = 1 * 4.5
    Public Const WELLPRATE_384_PITCH_Y_DEFAULT As Double = 1 * 4.5

    '変数宣言
    Private draw_image As Bitmap
    ''' <summary>
    ''' True while the drive-mode check box is ticked; it turns clicks from selecting wells into
    ''' moving the stage and makes Paint show the goto_flag overlay.
    ''' </summary>
    Private drivemode_flag As Boolean = DRIVEMODE_FLAG_DEFAULT
    ''' <summary>
    ''' Tracks only the all-select button's own state: toggling single wells does not change it, so
    ''' the button's next press follows this flag rather than the wells.
    ''' </summary>
    Private allwell_fixed_flag As Boolean = ALLCELL_FIXED_FLAG_DEFAULT
    ''' <summary>
    ''' Column count (well_num_x) and row count (well_num_y) of the current plate, for example 12
    ''' and 8 for 96 wells; they bound every ImgMatrix loop.
    ''' </summary>
    Private well_num_x As Integer = CELL_NUM_X_DEFAULT
    Private well_num_y As Integer = CELL_NUM_Y_DEFAULT
    ''' <summary>
    ''' Last cursor position from MouseMove, which MouseUp uses for a click that did not move.
    ''' </summary>
    Private mouse_now_x As Integer = MOUSE_NOW_X_DEFAULT
    Private mouse_now_y As Integer = MOUSE_NOW_Y_DEFAULT
    ''' <summary>
    ''' Press position from MouseDown; MouseUp compares it with the release point to tell a click
    ''' from a drag.
    ''' </summary>
    Private mouse_down_x As Integer = MOUSE_DOWN_X_DEFAULT
    Private mouse_down_y As Integer = MOUSE_DOWN_Y_DEFAULT
    ''' <summary>
    ''' True from a left press inside the grid until MouseUp; while it is set, MouseMove builds the
    ''' drag rectangle and Paint draws it.
    ''' </summary>
    Private mouse_down_flag As Boolean = MOUSE_DOWN_FLAG_DEFAULT
    ''' <summary>
    ''' Size and corners of the drag rectangle in picture box pixels, normalised in MouseMove so
    ''' that min never exceeds max.
    ''' </summary>
    Private RectWidth As Integer = RECTWIDTH_DEFAULT
    Private RectHeight As Integer = RECTHEIGHT_DEFAULT
    Private pointer_max_x As Integer = POINTER_MAX_X_DEFAULT '広げたポインタービットマップX軸最大座標
    Private pointer_min_x As Integer = POINTER_MIN_X_DEFAULT '広げたポインタービットマップX軸最小座標
    Private pointer_max_y As Integer = POINTER_MAX_Y_DEFAULT '広げたポインタービットマップY軸最大座標
    Private pointer_min_y As Integer = POINTER_MIN_Y_DEFAULT '広げたポインタービットマップY軸最小座標
    ''' <summary>
    ''' Grid bounds in picture box pixels, set in Load; presses and moves outside them are ignored.
    ''' </summary>
    Private draw_x_max As Integer = DRAW_X_MAX_DEFAULT
    Private draw_x_min As Integer = DRAW_X_MIN_DEFAULT
    Private draw_y_max As Integer = DRAW_Y_MAX_DEFAULT
    Private draw_y_min As Integer = DRAW_Y_MIN_DEFAULT
    ''' <summary>
    ''' Cell size in pixels, written through the ByRef parameters of DrawFrameLine; every hit test
    ''' and overlay rectangle uses these values.
    ''' </summary>
    Private draw_linepitch_x As Integer = DRAW_LINEPITCH_X_DEFAULT
    Private draw_linepitch_y As Integer = DRAW_LINEPITCH_Y_DEFAULT
    ''' <summary>
    ''' Copy of each well's fixed_flag taken at MouseDown, so a drag toggles wells relative to their
    ''' state when it began, and wells that leave the rectangle go back to that state.
    ''' </summary>
    Private WellFixedFlag As Boolean(,)
    ''' <summary>
    ''' Message from the last exception caught by the drawing functions, which the combo box handler
    ''' shows when one of them returns False.
    ''' </summary>
    Private errormessage As String = ERRORMESSAGE_DEFAULT

    ''' <summary>
    ''' Per-well state: the pixel origin used for hit tests and painting, the hover, selection and
    ''' drive-target flags, the nominal stage centre, and the A-1 style address.
    ''' </summary>
    Structure IMAGE_MATRIX_PARAMETERS
        Dim left As Integer 'ウェルプレート一つの長方形（左上座標）
        Dim top As Integer 'ウェルプレート一つの長方形（左上座標）
        Dim selected_flag As Boolean 'マウスから描く四角にウェルが含まれているかどうか
        Dim fixed_flag As Boolean 'ユーザーに選択されたウェルかどうか
        Dim goto_flag As Boolean 'ドライブモードで認識されたウェルかどうか  
        Dim center_pos_x As Double 'ウェルプレートの装置に対するX軸座標  ※注意：ステージ座標系に注意する．現在は左右逆
        Dim center_pos_y As Double 'ウェルプレートの装置に対するY軸座標  ※注意：ステージ座標系に注意する．現在はY軸が下に向かってマイナスが増加する(フォーム上はZ軸が使えない)
        Dim address As String 'アドレス
    End Structure

    ''' <summary>
    ''' Indexed (row, column) and sized by the combo box handler to well_num_y by well_num_x.
    ''' </summary>
    Private ImgMatrix(,) As IMAGE_MATRIX_PARAMETERS

    ''' <summary>
    ''' The grid bounds must be set before DispParameter runs, because DispParameter fills the plate
    ''' combo box, and selecting the stored type there draws the grid from these bounds and builds
    ''' ImgMatrix.
    ''' </summary>
    Private Sub Fm_PresetConfig_Load(ByVal sender As System.Object,
                                     ByVal e As System.EventArgs) _
                                     Handles MyBase.Load

        '描画用飛ばしデータ(bitmap型)の領域確保
        draw_image = New Bitmap(PictureBox_WellPrateImage.Width, PictureBox_WellPrateImage.Height)

        '描画範囲の最大・最小座標の計算(PictureBoxの内側を描画範囲とする)
        draw_x_min = 5 * 4
        ' The grid spans x 20 to 380 and y 22 to 278 of the designed 400x300 picture box, which
        ' the pixel table of DrawWellPrate is written for, even where the form is auto-scaled.
        draw_x_max = 400 - draw_x_min
        ' The grid is 360 by 256 pixels: 360 divides evenly into 3, 4, 6, 8, 12 and 24 columns,
        ' and 256 into 2, 4, 8 and 16 rows.
        draw_y_min = 5 * 4 + 2
        draw_y_max = 300 - draw_y_min

        'ドライブ操作時にフォーマットを設定
        SetDriveValueFormat()

        DispParameter()

    End Sub
    ''' <summary>
    ''' Does nothing unless the stage reports busy; otherwise it stops all axes and shows the
    ''' stage's error text if the stop call fails. The button is enabled only in drive mode.
    ''' </summary>
    Private Sub Button_EMStop_Click(ByVal sender As System.Object,
                                      ByVal e As System.EventArgs) _
                                      Handles Button_EMStop.Click

        If Not Stage.IsBusy Then Exit Sub

        Dim ret As Boolean
        ret = Stage.StopDriveAll()
        If Not ret Then
            CreateErrorMessage(Stage.LastErrorMessage)
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Selects or clears every well of the current plate in one step, alternating on
    ''' allwell_fixed_flag and relabelling the button with the opposite action. It is ignored in
    ''' drive mode, where the overlay shows drive targets instead of the selection.
    ''' </summary>
    Private Sub Button_AllCellFixed_Click(ByVal sender As System.Object,
                                          ByVal e As System.EventArgs) _
                                          Handles Button_AllCellFixed.Click

        If drivemode_flag Then Exit Sub

        Dim i As Integer, j As Integer

        ' When the flag says all wells are fixed, every well is cleared; otherwise every well is
        ' fixed, whatever the mix was before.
        If allwell_fixed_flag Then

            Button_AllCellFixed.Text = "全選択"

            For i = 0 To well_num_y - 1
                For j = 0 To well_num_x - 1
                    ImgMatrix(i, j).fixed_flag = False
                Next
            Next
            allwell_fixed_flag = False

        Else

            Button_AllCellFixed.Text = "全解除"

            For i = 0 To well_num_y - 1
                For j = 0 To well_num_x - 1
                    ImgMatrix(i, j).fixed_flag = True
                Next
            Next
            allwell_fixed_flag = True

        End If

        PictureBox_WellPrateImage.Refresh()

    End Sub
    ''' <summary>
    ''' Copies the stage's current position on axes 1 and 2, in millimetres, into the base position
    ''' boxes, so the position of well A-1 can be taken from where the stage stands. The values
    ''' reach mPreset only when SetWellPrateParameter next runs.
    ''' </summary>
    Private Sub Button_GetCurrentPosition_Click(ByVal sender As System.Object,
                                          ByVal e As System.EventArgs) _
                                          Handles Button_GetCurrentPosition.Click

        NTextBox_BasePosX.TextDouble = Stage.GetPositionMillimeter(1)
        NTextBox_BasePosY.TextDouble = Stage.GetPositionMillimeter(2)

    End Sub
    ''' <summary>
    ''' Registers the selected wells as the mark list and closes with OK. An existing list, meaning
    ''' set_pos_count above 0, is overwritten only after the user agrees.
    ''' </summary>
    Private Sub Button_AutoTransferList_Click(ByVal sender As System.Object,
                                              ByVal e As System.EventArgs) _
                                              Handles Button_AutoTransferList.Click

        Dim msg As String

        If mPreset.set_pos_count > 0 Then
            Dim result As MsgBoxResult

            msg = "リストが既に存在しています。" & vbCrLf
            msg = msg & "上書きしてもよろしいですか？"

            result = MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "注意")

            If result <> MsgBoxResult.Yes Then Exit Sub
        End If

        Dim list_count As Integer = mPreset.set_pos_count
        CreateListDataforWellPrate()

        ' CreateListDataforWellPrate has already stored the parameters and counted the selection
        ' by this point; a refused registration keeps the list's count.
        If mPreset.set_pos_count <= 0 Then
            mPreset.set_pos_count = list_count

            msg = "未選択状態です。" & vbCrLf
            MsgBox(msg, MsgBoxStyle.Exclamation, "注意")

            Exit Sub

        End If

        msg = "選択したセルの座標情報をリスト登録します。"
        MsgBox(msg, MsgBoxStyle.Information, "お知らせ")

        ' Only a registration that succeeds closes the dialog with OK.
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub
    ''' <summary>
    ''' After confirmation, replaces the stored base position and pitch of all six plate types with
    ''' the defaults, then shows the current type's values. Well centres are not recomputed here;
    ''' that happens on the next plate change, drive-mode change or registration.
    ''' </summary>
    Private Sub Button_Default_Click(ByVal sender As System.Object,
                                     ByVal e As System.EventArgs) _
                                     Handles Button_Default.Click

        Dim msg As String
        Dim result As MsgBoxResult

        msg = "初期設定に戻します。" & vbCrLf
        msg = msg & "よろしいですか?"

        result = MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "注意")

        If result <> MsgBoxResult.Yes Then Exit Sub

        ' Allocates a new WellPrate array, so edits made in this dialog to the other plate types
        ' are discarded as well.
        SetWellPrateDefaultParameter()

        DispWellPrateParameter()

    End Sub
    ''' <summary>
    ''' Closes without setting DialogResult; for a form shown with ShowDialog, the caller then sees
    ''' Cancel.
    ''' </summary>
    Private Sub Button_Cancel_Click(ByVal sender As System.Object,
                                    ByVal e As System.EventArgs) _
                                    Handles Button_Cancel.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' Rebuilds everything that depends on the plate type. DrawWellPrate must run first because it
    ''' sets the cell pitches that SetCellMatrixPosition needs. ImgMatrix must be resized before
    ''' positions, centres and addresses are written into it. ReDim without Preserve gives fresh
    ''' entries, so every earlier selection and target is lost.
    ''' </summary>
    Private Sub ComboBox_WellPrateType_SelectedIndexChanged(ByVal sender As System.Object,
                                                            ByVal e As System.EventArgs) _
                                                            Handles ComboBox_WellPrateType.SelectedIndexChanged

        '現在の画像データをクリア
        Dim ret As Boolean
        ' Fills the bitmap black so that the previous plate's lines, labels and circles do not
        ' remain.
        ret = ClearDrawData(draw_image)
        If Not ret Then
            CreateErrorMessage(errormessage)
            Exit Sub
        End If

        '選択されたウェルプレートの縦横のセル数を取得
        mPreset.wellprate_type = ComboBox_WellPrateType.Text
        ' Setting SelectedIndex to the index already chosen raises no further
        ' SelectedIndexChanged, so the assignments below do not re-enter this handler. A text that
        ' is not among the six names keeps the counts of the previous plate.
        Select Case mPreset.wellprate_type
            Case "6"
                well_num_x = 3 '縦
                well_num_y = 2 '横
                ComboBox_WellPrateType.SelectedIndex = WellPrateKinds.well_6
            Case "12"
                well_num_x = 4 '縦
                well_num_y = 3 '横
                ComboBox_WellPrateType.SelectedIndex = WellPrateKinds.well_12
            Case "24"
                well_num_x = 6 '縦
                well_num_y = 4 '横
                ComboBox_WellPrateType.SelectedIndex = WellPrateKinds.well_24
            Case "48"
                well_num_x = 8 '縦
                well_num_y = 6 '横
                ComboBox_WellPrateType.SelectedIndex = WellPrateKinds.well_48
            Case "96"
                well_num_x = 12 '縦
                well_num_y = 8 '横
                ComboBox_WellPrateType.SelectedIndex = WellPrateKinds.well_96
            Case "384"
                well_num_x = 24 '縦
                well_num_y = 16 '横
                ComboBox_WellPrateType.SelectedIndex = WellPrateKinds.well_384
        End Select

        '新たにウェルプレートを描画
        ret = Me.DrawWellPrate(well_num_x, well_num_y, draw_image)
        If Not ret Then
            CreateErrorMessage(errormessage)
            Exit Sub
        End If

        'ピクチャーボックスに描画
        Me.PictureBox_WellPrateImage.Image = draw_image

        '領域確保
        ReDim ImgMatrix(0 To well_num_y - 1, 0 To well_num_x - 1)
        ' WellFixedFlag keeps the same shape as ImgMatrix, because MouseDown and MouseMove index
        ' both with the same (row, column).
        ReDim WellFixedFlag(0 To well_num_y - 1, 0 To well_num_x - 1)

        '縦横セル数が決まってから、マトリックス領域を程良いサイズに設定
        SetCellMatrixPosition()

        '縦横セル数、描画ピッチが決まってからウェルプレートの装置に対するノミナル座標
        SetWellCenterPosition()

        'A-1形式のウェルプレート表記名を計算---
        SetWellAddressName()
        '-----------------------------------------

        'パラメータの表示
        DispWellPrateParameter()

    End Sub
    ''' <summary>
    ''' Switches between selecting wells and driving the stage; leaving drive mode clears every
    ''' drive-target highlight.
    ''' </summary>
    Private Sub CheckBox_DriveMode_CheckedChanged(ByVal sender As System.Object,
                                                  ByVal e As System.EventArgs) _
                                                  Handles CheckBox_DriveMode.CheckedChanged

        drivemode_flag = CheckBox_DriveMode.Checked

        If Not drivemode_flag Then
            Dim i As Integer, j As Integer
            For i = 0 To well_num_y - 1
                For j = 0 To well_num_x - 1
                    ImgMatrix(i, j).goto_flag = False
                Next
            Next
        End If

        ' Entering or leaving drive mode stores the plate parameters that the boxes show and
        ' recomputes the centres from them. Drive mode then locks the plate type and parameter
        ' boxes, so the wells it drives to stay fixed.
        If mStage.resolution = "0.05" Then
            ' At resolution "0.05" the box values are first trimmed by SetWellPrateParameter50nm,
            ' so the fifth decimal of each stored base and pitch, and of the boxes, is 0 or 5.
            SetWellPrateParameter50nm()
        End If
        SetWellPrateParameter()
        SetWellCenterPosition()
        SetEnabledforDriveMode()

    End Sub
    ''' <summary>
    ''' Starts a click or a drag. Only the left button arms the drag rectangle, and a press outside
    ''' the grid disarms it and takes no snapshot.
    ''' </summary>
    Private Sub PictureBox_WellPrateImage_MouseDown(ByVal sender As System.Object,
                                                    ByVal e As System.Windows.Forms.MouseEventArgs) _
                                                    Handles PictureBox_WellPrateImage.MouseDown

        ' A right or middle press still records the position and, in drive mode, clears the
        ' targets, but it arms no drag rectangle.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            mouse_down_flag = True
        Else
            mouse_down_flag = False
        End If

        Dim i As Integer, j As Integer

        'ドライブモードの場合、全てのドライブを無効化
        If drivemode_flag Then

            ' In drive mode only one target is shown at a time: all highlights are cleared here,
            ' and MouseUp sets the one under the release point.
            For i = 0 To well_num_y - 1
                For j = 0 To well_num_x - 1
                    ImgMatrix(i, j).goto_flag = False
                Next
            Next

        End If

        mouse_down_x = e.X
        mouse_down_y = e.Y

        ' A press outside the grid ends here, before the snapshot; with mouse_down_flag False,
        ' MouseMove treats the following moves as hovering.
        If (mouse_down_x < draw_x_min) Or (draw_x_max < mouse_down_x) Then
            mouse_down_flag = False
            Exit Sub
        End If
        If (mouse_down_y < draw_y_min) Or (draw_y_max < mouse_down_y) Then
            mouse_down_flag = False
            Exit Sub
        End If

        ' Snapshot of the selection before the drag. MouseMove derives each well's flag from this
        ' copy rather than from its current value, so shrinking the rectangle undoes toggles.
        For i = 0 To well_num_y - 1
            For j = 0 To well_num_x - 1
                WellFixedFlag(i, j) = ImgMatrix(i, j).fixed_flag
            Next
        Next

    End Sub
    ''' <summary>
    ''' Ends a click or drag. A click that did not move toggles the well under the cursor: its
    ''' selection outside drive mode, its drive target in drive mode. In drive mode a drag acts on
    ''' the well where it started. A drive target then sends the stage to that well's centre, unless
    ''' the stage is busy.
    ''' </summary>
    Private Sub PictureBox_WellPrateImage_MouseUp(ByVal sender As System.Object,
                                                  ByVal e As System.Windows.Forms.MouseEventArgs) _
                                                  Handles PictureBox_WellPrateImage.MouseUp

        Dim i As Integer, j As Integer
        Dim u_y As Integer, u_x As Integer

        mouse_down_flag = False

        'A-1の形式にする---
        Dim check_x As Integer
        Dim check_y As Integer
        ' For a drag outside drive mode, check_x and check_y keep their initial 0, which lies left
        ' of the grid, so the bounds test below only repaints; MouseMove has already applied that
        ' drag.
        If mouse_down_x = e.X And mouse_down_y = e.Y Then
            check_x = mouse_now_x
            check_y = mouse_now_y
        Else
            If drivemode_flag Then
                check_x = mouse_down_x
                check_y = mouse_down_y
            End If
        End If

        ' The column index is the first j whose right edge lies past the point. For 96 wells, x =
        ' 95 fails the edges at 50 and 80 and passes 110, which gives column 3 (j = 2).
        For j = 0 To well_num_x - 1
            If check_x < (draw_linepitch_x * (j + 1) + draw_x_min) Then
                u_x = j
                Exit For
            End If
        Next
        For i = 0 To well_num_y - 1
            If check_y < (draw_linepitch_y * (i + 1) + draw_y_min) Then
                u_y = i
                Exit For
            End If
        Next
        '-----------------------------------------

        ' A point outside the grid, such as in the label margin, is on no well.
        If (check_x < draw_x_min) Or (draw_x_max < check_x) Or (check_y < draw_y_min) Or (draw_y_max < check_y) Then
            PictureBox_WellPrateImage.Refresh()
            Exit Sub
        End If

        If mouse_down_x = e.X And mouse_down_y = e.Y Then
            If drivemode_flag Then
                ' MouseDown has cleared every target in drive mode, so this toggle turns the
                ' chosen well on.
                ImgMatrix(u_y, u_x).goto_flag = Not ImgMatrix(u_y, u_x).goto_flag
            Else
                ImgMatrix(u_y, u_x).fixed_flag = Not ImgMatrix(u_y, u_x).fixed_flag
            End If
        Else
            If drivemode_flag Then
                ImgMatrix(u_y, u_x).goto_flag = Not ImgMatrix(u_y, u_x).goto_flag
            End If
        End If

        ' The stage moves only in drive mode and only when idle; when the stage is busy, the new
        ' highlight stays but nothing moves.
        If drivemode_flag AndAlso Not Stage.IsBusy Then

            ' Sized to the stage's axis count. Only the first two entries get the well centre; any
            ' further entries keep 0.0.
            Dim destpos(Stage.AxisNum - 1) As Double
            destpos(0) = ImgMatrix(u_y, u_x).center_pos_x
            destpos(1) = ImgMatrix(u_y, u_x).center_pos_y

            Dim ret As Boolean
            ' On failure the stage's message is shown and the repaint below is skipped.
            ret = Stage.AbsoluteDriveAllMillimeter(destpos)
            If Not ret Then
                CreateErrorMessage(Stage.LastErrorMessage)
                Exit Sub
            End If

        End If

        PictureBox_WellPrateImage.Refresh()

    End Sub
    ''' <summary>
    ''' Tracks the cursor. Without a press, it marks the single well under the cursor for the hover
    ''' outline and shows its address. During a left drag outside drive mode, it rebuilds the drag
    ''' rectangle and toggles every well inside it against the MouseDown snapshot.
    ''' </summary>
    Private Sub PictureBox_WellPrateImage_MouseMove(ByVal sender As System.Object,
                                                    ByVal e As System.Windows.Forms.MouseEventArgs) _
                                                    Handles PictureBox_WellPrateImage.MouseMove

        mouse_now_x = e.X
        mouse_now_y = e.Y

        ' Outside the grid the handler returns before clearing the hover flags, so the last
        ' hovered well keeps its outline.
        If (mouse_now_x < draw_x_min) Or (draw_x_max < mouse_now_x) Then Exit Sub
        If (mouse_now_y < draw_y_min) Or (draw_y_max < mouse_now_y) Then Exit Sub

        Dim i As Integer, j As Integer
        ' Hover flags are rebuilt on every move, so at most one well carries selected_flag at a
        ' time.
        For i = 0 To well_num_y - 1
            For j = 0 To well_num_x - 1
                ImgMatrix(i, j).selected_flag = False
            Next
        Next

        If mouse_down_flag Then

            Dim min_u_x As Integer
            Dim min_u_y As Integer
            Dim max_u_x As Integer
            Dim max_u_y As Integer

            ' In drive mode a drag draws nothing and changes no flags; MouseUp handles it.
            If Not drivemode_flag Then

                If (e.X >= mouse_down_x) Then
                    pointer_min_x = mouse_down_x
                    pointer_max_x = e.X
                ElseIf (e.X < mouse_down_x) Then
                    pointer_min_x = e.X
                    pointer_max_x = mouse_down_x
                End If
                If (e.Y >= mouse_down_y) Then
                    pointer_min_y = mouse_down_y
                    pointer_max_y = e.Y
                ElseIf (e.Y < mouse_down_y) Then
                    pointer_min_y = e.Y
                    pointer_max_y = mouse_down_y
                End If

                ' The normalised corners let a drag go in any direction: dragging from (85, 60)
                ' back to (25, 25) gives the same rectangle as the reverse drag.
                RectWidth = Math.Abs(pointer_max_x - pointer_min_x)
                RectHeight = Math.Abs(pointer_max_y - pointer_min_y)

                'A-1の形式にする---
                Dim k As Integer, l As Integer
                ' Both rectangle corners are mapped to cell indices with the same first-right-edge
                ' test that MouseUp uses.
                For k = 0 To well_num_x - 1
                    If pointer_min_x < (draw_linepitch_x * (k + 1) + draw_x_min) Then
                        min_u_x = k
                        Exit For
                    End If
                Next
                For l = 0 To well_num_y - 1
                    If pointer_min_y < (draw_linepitch_y * (l + 1) + draw_y_min) Then
                        min_u_y = l
                        Exit For
                    End If
                Next
                For k = 0 To well_num_x - 1
                    If pointer_max_x < (draw_linepitch_x * (k + 1) + draw_x_min) Then
                        max_u_x = k
                        Exit For
                    End If
                Next
                For l = 0 To well_num_y - 1
                    If pointer_max_y < (draw_linepitch_y * (l + 1) + draw_y_min) Then
                        max_u_y = l
                        Exit For
                    End If
                Next
                '-----------------------------------------

                For i = 0 To well_num_y - 1
                    For j = 0 To well_num_x - 1
                        ' A well is toggled when its origin lies between the origins of the two
                        ' corner cells in both directions. For 96 wells, a drag from (25, 25) to
                        ' (85, 60) gives corner cells A-1 and B-3, so six wells flip.
                        If ((ImgMatrix(i, j).left < ImgMatrix(min_u_y, min_u_x).left) Or (ImgMatrix(i, j).top < ImgMatrix(min_u_y, min_u_x).top)) Then
                            ImgMatrix(i, j).fixed_flag = WellFixedFlag(i, j)
                        ElseIf (ImgMatrix(i, j).left > ImgMatrix(max_u_y, max_u_x).left) Or (ImgMatrix(i, j).top > ImgMatrix(max_u_y, max_u_x).top) Then
                            ImgMatrix(i, j).fixed_flag = WellFixedFlag(i, j)
                        Else
                            ImgMatrix(i, j).fixed_flag = Not (WellFixedFlag(i, j))
                        End If
                    Next
                Next

            End If

        Else

            'A-1の形式にする---
            Dim u_x As Integer
            Dim u_y As Integer
            Dim k As Integer
            For j = 0 To well_num_x - 1
                If mouse_now_x < (draw_linepitch_x * (j + 1) + draw_x_min) Then
                    u_x = j
                    Exit For
                End If
            Next
            For k = 0 To well_num_y - 1
                If mouse_now_y < (draw_linepitch_y * (k + 1) + draw_y_min) Then
                    u_y = k
                    Exit For
                End If
            Next
            '-----------------------------------------

            ImgMatrix(u_y, u_x).selected_flag = True
            Label_CurrentAddress.Text = ImgMatrix(u_y, u_x).address

        End If

        PictureBox_WellPrateImage.Refresh()

    End Sub
    ''' <summary>
    ''' Draws the changing overlays on top of the static plate bitmap at every Refresh. First comes
    ''' half-transparent yellow over drive targets in drive mode, or white over selected wells
    ''' otherwise. Then comes either the drag rectangle or the hover outline. Each cell is painted
    ''' as a draw_linepitch_x by draw_linepitch_y rectangle from its ImgMatrix origin.
    ''' </summary>
    Private Sub PictureBox_WellPrateImage_Paint(ByVal sender As System.Object,
                                                ByVal e As System.Windows.Forms.PaintEventArgs) _
                                                Handles PictureBox_WellPrateImage.Paint

        Dim g As Graphics = e.Graphics

        If drivemode_flag Then

            '置きたいセルの上に半透明の四角を描画
            Dim semi_trans_rect As SolidBrush
            semi_trans_rect = New SolidBrush(Color.FromArgb(128, Color.Yellow))
            Dim i As Integer, j As Integer
            For i = 0 To well_num_y - 1
                For j = 0 To well_num_x - 1
                    If ImgMatrix(i, j).goto_flag Then
                        g.FillRectangle(semi_trans_rect, ImgMatrix(i, j).left, ImgMatrix(i, j).top, draw_linepitch_x, draw_linepitch_y)
                    End If
                Next
            Next
            semi_trans_rect.Dispose()

        Else

            '置きたいセルの上に半透明の四角を描画
            Dim semi_trans_rect As SolidBrush
            semi_trans_rect = New SolidBrush(Color.FromArgb(128, Color.White))
            Dim i As Integer, j As Integer
            For i = 0 To well_num_y - 1
                For j = 0 To well_num_x - 1
                    If ImgMatrix(i, j).fixed_flag Then
                        g.FillRectangle(semi_trans_rect, ImgMatrix(i, j).left, ImgMatrix(i, j).top, draw_linepitch_x, draw_linepitch_y)
                    End If
                Next
            Next
            semi_trans_rect.Dispose()

        End If

        'カーソルで選択中の四角を描画
        If mouse_down_flag Then

            If Not drivemode_flag Then
                Dim pen1 As Pen
                pen1 = New Pen(Color.GreenYellow, 2)
                g.DrawRectangle(pen1, pointer_min_x, pointer_min_y, RectWidth, RectHeight)
                pen1.Dispose()
            End If

        Else

            Dim over_pen As Pen
            ' The hover outline is gold in drive mode and green-yellow otherwise, so the mode
            ' shows at the cursor.
            If drivemode_flag Then
                over_pen = New Pen(Color.Gold, 2)
            Else
                over_pen = New Pen(Color.GreenYellow, 2)
            End If
            Dim i As Integer, j As Integer
            For i = 0 To well_num_y - 1
                For j = 0 To well_num_x - 1
                    If ImgMatrix(i, j).selected_flag Then
                        g.DrawRectangle(over_pen, ImgMatrix(i, j).left, ImgMatrix(i, j).top, draw_linepitch_x, draw_linepitch_y)
                    End If
                Next
            Next
            over_pen.Dispose()

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds mPreset.WellPrate with six entries and fills each one from the constants above,
    ''' indexing by the enum value.
    ''' </summary>
    Private Sub SetWellPrateDefaultParameter()

        ReDim mPreset.WellPrate(0 To MAX_ARRAY_WELLPRATE_KIND - 1)

        For Each type As WellPrateKinds In [Enum].GetValues(GetType(WellPrateKinds))
            Select Case type
                Case WellPrateKinds.well_6
                    mPreset.WellPrate(type).base_pos_X = WELLPRATE_6_BASEPOSITION_X_DEFAULT
                    mPreset.WellPrate(type).base_pos_Y = WELLPRATE_6_BASEPOSITION_Y_DEFAULT
                    mPreset.WellPrate(type).pitch_X = WELLPRATE_6_PITCH_X_DEFAULT
                    mPreset.WellPrate(type).pitch_Y = WELLPRATE_6_PITCH_Y_DEFAULT
                Case WellPrateKinds.well_12
                    mPreset.WellPrate(type).base_pos_X = WELLPRATE_12_BASEPOSITION_X_DEFAULT
                    mPreset.WellPrate(type).base_pos_Y = WELLPRATE_12_BASEPOSITION_Y_DEFAULT
                    mPreset.WellPrate(type).pitch_X = WELLPRATE_12_PITCH_X_DEFAULT
                    mPreset.WellPrate(type).pitch_Y = WELLPRATE_12_PITCH_Y_DEFAULT
                Case WellPrateKinds.well_24
                    mPreset.WellPrate(type).base_pos_X = WELLPRATE_24_BASEPOSITION_X_DEFAULT
                    mPreset.WellPrate(type).base_pos_Y = WELLPRATE_24_BASEPOSITION_Y_DEFAULT
                    mPreset.WellPrate(type).pitch_X = WELLPRATE_24_PITCH_X_DEFAULT
                    mPreset.WellPrate(type).pitch_Y = WELLPRATE_24_PITCH_Y_DEFAULT
                Case WellPrateKinds.well_48
                    mPreset.WellPrate(type).base_pos_X = WELLPRATE_48_BASEPOSITION_X_DEFAULT
                    mPreset.WellPrate(type).base_pos_Y = WELLPRATE_48_BASEPOSITION_Y_DEFAULT
                    mPreset.WellPrate(type).pitch_X = WELLPRATE_48_PITCH_X_DEFAULT
                    mPreset.WellPrate(type).pitch_Y = WELLPRATE_48_PITCH_Y_DEFAULT
                Case WellPrateKinds.well_96
                    mPreset.WellPrate(type).base_pos_X = WELLPRATE_96_BASEPOSITION_X_DEFAULT
                    mPreset.WellPrate(type).base_pos_Y = WELLPRATE_96_BASEPOSITION_Y_DEFAULT
                    mPreset.WellPrate(type).pitch_X = WELLPRATE_96_PITCH_X_DEFAULT
                    mPreset.WellPrate(type).pitch_Y = WELLPRATE_96_PITCH_Y_DEFAULT
                Case WellPrateKinds.well_384
                    mPreset.WellPrate(type).base_pos_X = WELLPRATE_384_BASEPOSITION_X_DEFAULT
                    mPreset.WellPrate(type).base_pos_Y = WELLPRATE_384_BASEPOSITION_Y_DEFAULT
                    mPreset.WellPrate(type).pitch_X = WELLPRATE_384_PITCH_X_DEFAULT
                    mPreset.WellPrate(type).pitch_Y = WELLPRATE_384_PITCH_Y_DEFAULT
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Writes each well's pixel origin from the current grid bounds and pitches; for 96 wells, B-3
    ''' starts at (20 + 30*2, 22 + 32*1) = (80, 54). It must run after DrawFrameLine has set the
    ''' pitches.
    ''' </summary>
    Private Sub SetCellMatrixPosition()

        Dim i As Integer, j As Integer

        ' n counts columns and m counts rows; both start at CELL_NUM_*_DEFAULT, which is 0, and n
        ' goes back to it after each row.
        Dim n As Integer = CELL_NUM_X_DEFAULT
        Dim m As Integer = CELL_NUM_Y_DEFAULT
        For i = 0 To well_num_y - 1
            For j = 0 To well_num_x - 1
                ImgMatrix(i, j).left = draw_x_min + draw_linepitch_x * n
                ImgMatrix(i, j).top = draw_y_min + draw_linepitch_y * m
                n = n + 1
            Next
            m = m + 1
            n = CELL_NUM_X_DEFAULT
        Next

    End Sub
    ''' <summary>
    ''' Draws the plate image into the given bitmap: the grid and border through DrawFrameLine, row
    ''' letters on both sides, column numbers above and below, and one circle per well. Any
    ''' exception is caught, its message is kept in errormessage, and False is returned.
    ''' </summary>
    Private Function DrawWellPrate(ByVal wellnum_x As Integer,
                                      ByVal wellnum_y As Integer,
                                      ByVal image As Bitmap) As Boolean

        Try
            Dim g As Graphics = Graphics.FromImage(image)

            Dim ret As Boolean
            ' Besides drawing the lines, this call sets draw_linepitch_x and draw_linepitch_y,
            ' which SetCellMatrixPosition and the mouse handlers use afterwards.
            ret = DrawFrameLine(wellnum_x, wellnum_y, draw_linepitch_x, draw_linepitch_y, image)
            If Not ret Then Return False

            '文字描画
            Dim text_brush As Brush = Brushes.Gray
            Dim circle_pen As New Pen(Color.LightGray, 1)
            ' Row letters go at x = 5, in the margin left of the grid, and 4 pixels right of
            ' draw_x_max; column numbers go at y = 5 and 4 pixels below draw_y_max.
            Dim HorMargin As Integer = 5
            Dim HorMargin_Right As Integer = draw_x_max + 4
            Dim VolMargin As Integer = 5
            Dim VolMargin_Down As Integer = draw_y_max + 4
            Dim add As Integer
            Dim pitch As Integer
            Dim LineVolumeMargin As Integer
            Dim LineHorMargin As Integer
            Dim CircleDiameter As Integer
            Dim MajorPitch As Integer
            Dim MinorPitch As Integer
            Dim LabelPitchY As Integer
            Dim LabelPitchX As Integer
            ' These pixel pitches repeat, for the 400x300 picture box, the cell pitches that
            ' DrawFrameLine computes. For 96 wells MajorPitch 30 and MinorPitch 32 equal 360/12
            ' and 256/8. If the designed size changes, this table and the grid bounds set in the
            ' Load handler change together.
            Select Case ComboBox_WellPrateType.SelectedIndex
                Case WellPrateKinds.well_6
                    LabelPitchY = 130
                    LabelPitchX = 120
                    pitch = 80
                    add = 75
                    LineHorMargin = draw_x_min + 5
                    LineVolumeMargin = draw_y_min + 10
                    CircleDiameter = 110
                    MajorPitch = 120
                    MinorPitch = 126
                Case WellPrateKinds.well_12
                    LabelPitchY = 85
                    LabelPitchX = 90
                    pitch = 60
                    add = 60
                    LineHorMargin = draw_x_min + 10
                    LineVolumeMargin = draw_y_min + 8
                    CircleDiameter = 70
                    MajorPitch = 90
                    MinorPitch = 85
                Case WellPrateKinds.well_24
                    LabelPitchY = 65
                    LabelPitchX = 60
                    pitch = 48
                    add = 45
                    LineHorMargin = draw_x_min + 5
                    LineVolumeMargin = draw_y_min + 6
                    CircleDiameter = 50
                    MajorPitch = 60
                    MinorPitch = 64
                Case WellPrateKinds.well_48
                    LabelPitchY = 43
                    LabelPitchX = 45
                    pitch = 36
                    add = 36
                    LineHorMargin = draw_x_min + 5
                    LineVolumeMargin = draw_y_min + 4
                    CircleDiameter = 33
                    MajorPitch = 45
                    MinorPitch = 43
                Case WellPrateKinds.well_96
                    LabelPitchY = 32
                    LabelPitchX = 30
                    pitch = 31
                    add = 30
                    LineHorMargin = draw_x_min + 3
                    LineVolumeMargin = draw_y_min + 3
                    CircleDiameter = 25
                    MajorPitch = 30
                    MinorPitch = 32
                Case WellPrateKinds.well_384
                    LabelPitchY = 16
                    LabelPitchX = 15
                    pitch = 24
                    add = 23
                    LineHorMargin = draw_x_min + 3
                    LineVolumeMargin = draw_y_min + 3
                    CircleDiameter = 9
                    MajorPitch = 15
                    MinorPitch = 16
            End Select

            Dim minor_pitch As Integer = 0
            Dim major_pitch As Integer = 0
            Dim num As Integer, n As Integer

            ' Row labels: for 96 wells, row A goes at y = 31 + 32*0 + 1 = 32 and row H at 31 +
            ' 32*7 + 1 = 256.
            For num = 0 To wellnum_y - 1
                ' Row index 0 gives "A", 7 gives "H", 15 gives "P" and 25 "Z". The two-letter branch
                ' is reached only from index 26 ("AA"), beyond the 16 rows of the largest plate.
                n = num \ 26
                Dim m As Integer = (num Mod 26) + 1
                Dim alphabet_2digits As String
                If n <> 0 Then
                    alphabet_2digits = String.Format("{0:c}{1:c}", Chr(&H40 + n), Chr(&H40 + m))
                Else
                    alphabet_2digits = String.Format("{0:c}", Chr(&H40 + m))
                End If

                If alphabet_2digits = "I" Then
                    g.DrawString(alphabet_2digits, Me.Font, text_brush, HorMargin + 2, pitch + LabelPitchY * num + 1)
                    g.DrawString(alphabet_2digits, Me.Font, text_brush, HorMargin_Right + 2, pitch + LabelPitchY * num + 1)
                Else
                    g.DrawString(alphabet_2digits, Me.Font, text_brush, HorMargin, pitch + LabelPitchY * num + 1)
                    g.DrawString(alphabet_2digits, Me.Font, text_brush, HorMargin_Right, pitch + LabelPitchY * num + 1)
                End If
            Next
            ' Column numbers: for 96 wells, column 1 goes at x = 30 and column 12 at 30 + 30*11 -
            ' 2 = 358, with the -2 applied to two-digit numbers.
            For num = 0 To wellnum_x - 1
                If num + 1 >= 10 Then 'wellの番号が二桁だったらすこし座標を左へずらす
                    g.DrawString((num + 1).ToString, Me.Font, text_brush, add + LabelPitchX * num - 2, VolMargin)
                    g.DrawString((num + 1).ToString, Me.Font, text_brush, add + LabelPitchX * num - 2, VolMargin_Down)
                Else
                    g.DrawString((num + 1).ToString, Me.Font, text_brush, add + LabelPitchX * num, VolMargin)
                    g.DrawString((num + 1).ToString, Me.Font, text_brush, add + LabelPitchX * num, VolMargin_Down)
                End If
            Next
            minor_pitch = LineHorMargin
            major_pitch = LineVolumeMargin
            ' Circles: for 96 wells, well A-1 is a 25-pixel circle at (23, 25), inside the 30 by
            ' 32 cell that starts at (20, 22).
            For m = 0 To wellnum_y - 1
                major_pitch = LineVolumeMargin + MinorPitch * m
                For n = 0 To wellnum_x - 1
                    minor_pitch = LineHorMargin + MajorPitch * n
                    g.DrawEllipse(circle_pen, minor_pitch, major_pitch, CircleDiameter, CircleDiameter)
                Next
                minor_pitch = LineHorMargin
            Next

            circle_pen.Dispose()
            g.Dispose()

            Return True

        Catch ex As Exception

            errormessage = ex.Message
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Fills the whole bitmap black before a new plate is drawn; if that throws, it keeps the
    ''' message and returns False.
    ''' </summary>
    Private Function ClearDrawData(ByRef image As Bitmap) As Boolean

        Try
            Dim g As Graphics = Graphics.FromImage(image)
            g.Clear(Color.Black)
            g.Dispose()

            Return True

        Catch ex As Exception

            errormessage = ex.Message
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Computes the cell pitch as the grid size divided by the cell count, rounded by CInt, and
    ''' hands it back through the ByRef pitch parameters; then it draws gray inner lines and a white
    ''' border. A zero count makes the division infinite, so the conversion throws, and that is
    ''' caught and returned as False.
    ''' </summary>
    Private Function DrawFrameLine(ByVal linenum_x As Integer,
                                   ByVal linenum_y As Integer,
                                   ByRef linepitch_x As Integer,
                                   ByRef linepitch_y As Integer,
                                   ByRef image As Bitmap) As Boolean

        Try
            Dim gr As Graphics = Graphics.FromImage(image)

            '実際の描画範囲に対するLine個数から表の描画ピッチを計算
            linepitch_x = CInt((draw_x_max - draw_x_min) / linenum_x)
            ' For 12 wells the row pitch is 256 / 3 = 85.33, which CInt rounds to 85; for 48 wells
            ' it is 42.67, which rounds to 43.
            linepitch_y = CInt((draw_y_max - draw_y_min) / linenum_y)
            Dim x0 As Integer, y0 As Integer, x1 As Integer, y1 As Integer
            Dim i As Integer, j As Integer

            '枠の内側の描画
            For i = 1 To linenum_x - 1
                ' Inner lines run from 1 to count - 1; the outer edges are drawn below as the
                ' white border at the grid bounds.
                x0 = (draw_x_min + linepitch_x * i)
                x1 = (draw_x_min + linepitch_x * i)
                y0 = draw_y_min
                y1 = draw_y_max
                gr.DrawLine(Pens.Gray, x0, y0, x1, y1)
            Next
            For j = 1 To linenum_y - 1
                x0 = draw_x_min
                x1 = draw_x_max
                y0 = (draw_y_min + linepitch_y * j)
                y1 = (draw_y_min + linepitch_y * j)
                gr.DrawLine(Pens.Gray, x0, y0, x1, y1)
            Next

            '枠の描画
            x0 = draw_x_min
            x1 = draw_x_max
            y0 = draw_y_min
            y1 = draw_y_min
            gr.DrawLine(Pens.White, x0, y0, x1, y1)
            x0 = draw_x_min
            x1 = draw_x_max
            y0 = draw_y_max
            y1 = draw_y_max
            gr.DrawLine(Pens.White, x0, y0, x1, y1)
            x0 = draw_x_min
            x1 = draw_x_min
            y0 = draw_y_min
            y1 = draw_y_max
            gr.DrawLine(Pens.White, x0, y0, x1, y1)
            x0 = draw_x_max
            x1 = draw_x_max
            y0 = draw_y_min
            y1 = draw_y_max
            gr.DrawLine(Pens.White, x0, y0, x1, y1)

            gr.Dispose()

            Return True

        Catch ex As Exception

            errormessage = ex.Message
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Reads the four parameter boxes, trims each value with TrimMinmumValue so that its fifth
    ''' decimal is 0 or 5, and writes the values back, so the boxes show what will be stored.
    ''' </summary>
    Private Sub SetWellPrateParameter50nm()

        Dim value(3) As Double

        value(0) = NTextBox_BasePosX.TextDouble
        value(1) = NTextBox_BasePosY.TextDouble
        value(2) = NTextBox_PitchX.TextDouble
        value(3) = NTextBox_PitchY.TextDouble

        TrimMinmumValue(value(0))
        TrimMinmumValue(value(1))
        TrimMinmumValue(value(2))
        TrimMinmumValue(value(3))

        NTextBox_BasePosX.TextDouble = value(0)
        NTextBox_BasePosY.TextDouble = value(1)
        NTextBox_PitchX.TextDouble = value(2)
        NTextBox_PitchY.TextDouble = value(3)

    End Sub
    ''' <summary>
    ''' Stores the boxes' values into the current plate and recomputes all centres from them. It
    ''' then copies every selected well into mMark in row order: A-1, A-2 and so on, then the next
    ''' row. Pos entries are numbered from 1, and set_pos_count becomes the number copied, which is
    ''' 0 when nothing is selected.
    ''' </summary>
    Private Sub CreateListDataforWellPrate()

        SetWellPrateParameter()
        SetWellCenterPosition()

        Dim counter As Integer = 0
        Dim address As String = ""

        Dim i As Integer, j As Integer
        For i = 0 To well_num_y - 1
            For j = 0 To well_num_x - 1
                If ImgMatrix(i, j).fixed_flag Then

                    mMark.Pos(counter).number = counter + 1
                    mMark.Pos(counter).X = ImgMatrix(i, j).center_pos_x
                    mMark.Pos(counter).Y = ImgMatrix(i, j).center_pos_y

                    address = ImgMatrix(i, j).address

                    Dim sjis As System.Text.Encoding = _
                        System.Text.Encoding.GetEncoding("Shift-JIS")
                    ' Each address gets a 32-byte slot in mMark.comments, at byte offset
                    ' counter*32. mMark.Pos and mMark.comments must be large enough for every
                    ' selected well; for 384 wells that is 384 entries and 12288 bytes. The slot
                    ' is cleared first, so no bytes of an earlier, longer comment stay behind.
                    Array.Clear(mMark.comments, counter * frmMain.COMMENTLENGTH, frmMain.COMMENTLENGTH)
                    ' The address contains only letters, digits and a hyphen, so each character
                    ' takes one byte; "B-12" fills 4 bytes of its slot.
                    sjis.GetBytes(address, _
                                     0, _
                                       address.Length, _
                                        mMark.comments, _
                                        counter * frmMain.COMMENTLENGTH)

                    counter = counter + 1

                End If
            Next
        Next

        mPreset.set_pos_count = counter

    End Sub
    ''' <summary>
    ''' Computes each well's nominal stage centre from the current plate's stored base and pitch,
    ''' not from the boxes. For the 96-well defaults, A-1 is at (-49.5, 31.5) and H-12 at (49.5,
    ''' -31.5).
    ''' </summary>
    Private Sub SetWellCenterPosition()

        Dim n As Integer
        n = ComboBox_WellPrateType.SelectedIndex

        Dim base_x As Double = mPreset.WellPrate(n).base_pos_X
        Dim base_y As Double = mPreset.WellPrate(n).base_pos_Y
        Dim pitch_x As Double = mPreset.WellPrate(n).pitch_X
        Dim pitch_y As Double = mPreset.WellPrate(n).pitch_Y
        'ウェルプレートの中心座標を計算
        Dim i As Integer, j As Integer
        For i = 0 To well_num_y - 1
            For j = 0 To well_num_x - 1
                ImgMatrix(i, j).center_pos_x = base_x + pitch_x * j
                ' Subtracting gives row A the highest y, and each later row a y lower by pitch_y.
                ImgMatrix(i, j).center_pos_y = base_y - pitch_y * i
            Next
        Next

    End Sub
    ''' <summary>
    ''' Names each well by row letter, a hyphen and the 1-based column, so row index 1 with column
    ''' index 4 becomes "B-5"; the letter rule matches the row labels in DrawWellPrate.
    ''' </summary>
    Private Sub SetWellAddressName()

        Dim i As Integer, j As Integer
        Dim n As Integer, m As Integer
        Dim alphabet_2digits As String
        For i = 0 To well_num_y - 1
            For j = 0 To well_num_x - 1
                ' n counts full cycles of 26 letters; it stays 0 for every plate here, because the
                ' most rows is 16.
                n = i \ 26
                m = (i Mod 26) + 1
                If n <> 0 Then
                    alphabet_2digits = String.Format("{0:c}{1:c}", Chr(&H40 + n), Chr(&H40 + m))
                Else
                    alphabet_2digits = String.Format("{0:c}", Chr(&H40 + m))
                End If
                ImgMatrix(i, j).address = alphabet_2digits & "-" & CStr(j + 1)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Refills the plate-type combo box with the six names in enum order, then selects the stored
    ''' type by its text.
    ''' </summary>
    Private Sub DispWellPratesList()

        ComboBox_WellPrateType.Items.Clear()
        ComboBox_WellPrateType.BeginUpdate()
        For Each type As WellPrateKinds In [Enum].GetValues(GetType(WellPrateKinds))
            ComboBox_WellPrateType.Items.Add(CallWellPratesName(type))
        Next
        ComboBox_WellPrateType.EndUpdate()

        ' When the text matches one of the names, the combo box selects that item, which raises
        ' SelectedIndexChanged and builds the plate; Load relies on this for the first drawing of
        ' the grid.
        ComboBox_WellPrateType.Text = mPreset.wellprate_type

    End Sub
    ''' <summary>
    ''' Maps a plate type to the name shown in the combo box and matched in SelectedIndexChanged, so
    ''' both places use the same strings.
    ''' </summary>
    Private Function CallWellPratesName(ByVal type As WellPrateKinds) As String

        Select Case type
            Case WellPrateKinds.well_6
                Return "6"
            Case WellPrateKinds.well_12
                Return "12"
            Case WellPrateKinds.well_24
                Return "24"
            Case WellPrateKinds.well_48
                Return "48"
            Case WellPrateKinds.well_96
                Return "96"
            Case WellPrateKinds.well_384
                Return "384"
            Case Else
                Return "96"
        End Select

    End Function
    ''' <summary>
    ''' Copies the four boxes into the WellPrate entry of the selected plate type; its callers run
    ''' SetWellCenterPosition afterwards so the centres follow.
    ''' </summary>
    Private Sub SetWellPrateParameter()

        Dim n As Integer
        n = ComboBox_WellPrateType.SelectedIndex

        mPreset.WellPrate(n).base_pos_X = NTextBox_BasePosX.TextDouble
        mPreset.WellPrate(n).base_pos_Y = NTextBox_BasePosY.TextDouble
        mPreset.WellPrate(n).pitch_X = NTextBox_PitchX.TextDouble
        mPreset.WellPrate(n).pitch_Y = NTextBox_PitchY.TextDouble

    End Sub
    ''' <summary>
    ''' Shows the selected plate type's stored base position and pitch in the four boxes, the
    ''' reverse of SetWellPrateParameter.
    ''' </summary>
    Private Sub DispWellPrateParameter()

        Dim n As Integer
        n = ComboBox_WellPrateType.SelectedIndex

        NTextBox_BasePosX.TextDouble = mPreset.WellPrate(n).base_pos_X
        NTextBox_BasePosY.TextDouble = mPreset.WellPrate(n).base_pos_Y
        NTextBox_PitchX.TextDouble = mPreset.WellPrate(n).pitch_X
        NTextBox_PitchY.TextDouble = mPreset.WellPrate(n).pitch_Y

    End Sub
    ''' <summary>
    ''' Sets MaxDigitSyousuu of the four parameter boxes from the stage resolution string: 4 for
    ''' "0.1", and 5 for "0.05" or "0.01"; any other string leaves them unchanged.
    ''' </summary>
    Private Sub SetDriveValueFormat()

        Select Case mStage.resolution
            Case "0.1"
                NTextBox_BasePosX.MaxDigitSyousuu = 4
                NTextBox_BasePosY.MaxDigitSyousuu = 4
                NTextBox_PitchX.MaxDigitSyousuu = 4
                NTextBox_PitchY.MaxDigitSyousuu = 4
            Case "0.05", "0.01"
                NTextBox_BasePosX.MaxDigitSyousuu = 5
                NTextBox_BasePosY.MaxDigitSyousuu = 5
                NTextBox_PitchX.MaxDigitSyousuu = 5
                NTextBox_PitchY.MaxDigitSyousuu = 5
        End Select

    End Sub
    ''' <summary>
    ''' Initial display: paints the gradient background of the all-select button and labels it from
    ''' allwell_fixed_flag. It then fills the plate list, which draws the plate, and sets the
    ''' drive-mode box, the parameter boxes and the enabled states.
    ''' </summary>
    Private Sub DispParameter()

        '"全選択/全解除ボタン"の背景（UI見た目向上）--------------------------
        Dim colorStartButtonImage As New Bitmap(Button_AllCellFixed.Width, _
                                                Button_AllCellFixed.Height)
        Dim g As Graphics = Graphics.FromImage(colorStartButtonImage)
        Dim colorBrushStartButtonClicked As New LinearGradientBrush(g.VisibleClipBounds, _
                                                                    Color.Black, _
                                                                    Color.DimGray, _
                                                                    LinearGradientMode.ForwardDiagonal)
        colorBrushStartButtonClicked.GammaCorrection = True
        g.FillRectangle(colorBrushStartButtonClicked, g.VisibleClipBounds)
        colorBrushStartButtonClicked.Dispose()
        g.Dispose()
        Button_AllCellFixed.Image = colorStartButtonImage
        '----------------------------------------------------------------------
        If allwell_fixed_flag Then
            ' The label names the action of the next press: "全解除" when all wells are fixed, "全選択"
            ' otherwise.
            Button_AllCellFixed.Text = "全解除"
        Else
            Button_AllCellFixed.Text = "全選択"
        End If
        DispWellPratesList()
        CheckBox_DriveMode.Checked = drivemode_flag
        DispWellPrateParameter()
        SetEnabledforDriveMode()

    End Sub
    ''' <summary>
    ''' In drive mode, locks the plate type, the current-position button and the parameter boxes,
    ''' and enables the emergency stop with a red gradient image; outside drive mode it reverses
    ''' that. In both cases a new bitmap replaces the stop button's image, left unfilled outside
    ''' drive mode.
    ''' </summary>
    Private Sub SetEnabledforDriveMode()

        '緊急停止ボタンの背景（UI見た目向上）
        Dim colorStartButtonImage As New Bitmap(Button_EMStop.Width, _
                                                Button_EMStop.Height)
        Dim g As Graphics = Graphics.FromImage(colorStartButtonImage)
        If drivemode_flag Then

            ComboBox_WellPrateType.Enabled = False
            Button_EMStop.Enabled = True

            Button_GetCurrentPosition.Enabled = False
            NTextBox_BasePosX.Enabled = False
            NTextBox_BasePosY.Enabled = False
            NTextBox_PitchX.Enabled = False
            NTextBox_PitchY.Enabled = False

            Dim colorBrushStartButtonClicked As New LinearGradientBrush(g.VisibleClipBounds,
                                                                        Color.DarkRed,
                                                                        Color.Crimson,
                                                                        LinearGradientMode.ForwardDiagonal)
            colorBrushStartButtonClicked.GammaCorrection = True
            g.FillRectangle(colorBrushStartButtonClicked, g.VisibleClipBounds)
            colorBrushStartButtonClicked.Dispose()
        Else
            ComboBox_WellPrateType.Enabled = True
            Button_EMStop.Enabled = False

            Button_GetCurrentPosition.Enabled = True
            NTextBox_BasePosX.Enabled = True
            NTextBox_BasePosY.Enabled = True
            NTextBox_PitchX.Enabled = True
            NTextBox_PitchY.Enabled = True

            Button_EMStop.BackColor = Color.FromKnownColor(KnownColor.Control)
        End If
        g.Dispose()
        ' The bitmap it replaces is released once the button no longer shows it.
        Dim oldImage As Image = Button_EMStop.Image
        Button_EMStop.Image = colorStartButtonImage
        If oldImage IsNot Nothing Then oldImage.Dispose()

    End Sub
    ''' <summary>
    ''' Lowers the magnitude of the value so that its fifth decimal is 0 or 5; a negative value is
    ''' handled on its digits the same way, so -1.23457 becomes -1.23455.
    ''' </summary>
    Private Sub TrimMinmumValue(ByRef value As Double)

        Dim str_dat As String = value.ToString("F5")
        Dim _length As Integer = str_dat.Length
        ' Only the last character of the value written with five decimals is examined. A digit of
        ' 1 to 4 becomes 0 and 6 to 9 becomes 5. For example, 1.23457 becomes 1.23455, 1.23452
        ' becomes 1.2345, and 1.2 stays.
        Dim str As Integer = CInt(Mid(str_dat, _length, 1))
        Dim trimmed_str As String = ""

        If (1 <= str) And (str <= 4) Then
            trimmed_str = str_dat.Substring(0, _length - 1) & "0"
        ElseIf (6 <= str) And (str <= 9) Then
            trimmed_str = str_dat.Substring(0, _length - 1) & "5"
        Else
            trimmed_str = str_dat
        End If

        value = CDbl(trimmed_str)

    End Sub
    ''' <summary>
    ''' Shows a stage or drawing error message in a modal box titled ERROR.
    ''' </summary>
    Private Sub CreateErrorMessage(ByVal errmsg As String)

        MsgBox(errmsg, MsgBoxStyle.Critical, "ERROR")

    End Sub

End Class
