Imports System.IO

''' <summary>Job 23: the well-plate preset dialog, and the rules its wells rest on.</summary>
Public Class PresetTests

    ''' <summary>Pixel centre of a well in the drawn grid.</summary>
    Private Shared Function Centre(d As frmPresetConfig, row As Integer, col As Integer) As Point
        ' The pitches and draw_x_min/draw_y_min come from the dialog's fields, so the point
        ' follows whatever grid is drawn.
        Dim px = Field(Of Integer)(d, "draw_linepitch_x"), py = Field(Of Integer)(d, "draw_linepitch_y")
        ' Centre = origin + pitch × index + pitch \ 2, using integer division; with a pitch of 30,
        ' column 0 is 15 px in.
        Return New Point(Field(Of Integer)(d, "draw_x_min") + px * col + px \ 2, Field(Of Integer)(d, "draw_y_min") + py * row + py \ 2)
    End Function

    Private Shared Sub Mouse(d As frmPresetConfig, onEvent As String, p As Point)
        ' Each event carries a left-button press at the given pixel.
        Raise(d.PictureBox_WellPrateImage, onEvent, New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
    End Sub

    Private Shared Sub Click(d As frmPresetConfig, p As Point)
        ' The move comes first, so the dialog sees the pointer over the point before the press and
        ' the release.
        Mouse(d, "OnMouseMove", p)
        Mouse(d, "OnMouseDown", p)
        Mouse(d, "OnMouseUp", p)
    End Sub

    Private Shared Function Selected(d As frmPresetConfig) As String()
        Dim matrix = Field(Of frmPresetConfig.IMAGE_MATRIX_PARAMETERS(,))(d, "ImgMatrix")
        ' Cast enumerates a two-dimensional array in row-major order, so addresses come out row by
        ' row: A-1, then B-2, B-3, and so on.
        Return matrix.Cast(Of frmPresetConfig.IMAGE_MATRIX_PARAMETERS).Where(Function(w) w.fixed_flag).Select(Function(w) w.address).ToArray()
    End Function

    <Fact>
    Public Sub PlatesDrawHoverClickDragAndSelectAll()
        Using sim As New Controller("shot")
            Dim main = OpenConnected(sim, "shot")
            Try
                ' One row is marked at the origin, to check later that Cancel leaves the list
                ' alone.
                main.Button_Mark.PerformClick()
                Dim shapes As New List(Of String), hover As String = Nothing, picks As New List(Of String())
                ' The callback runs against the preset dialog while it is open.
                Dim ui As New Dialogs(
                    Sub(f)
                        Dim d = CType(f, frmPresetConfig)
                        ' 96 comes last, so every later step works on the 96-well grid.
                        For Each plate In {"6", "12", "24", "48", "384", "96"}
                            d.ComboBox_WellPrateType.Text = plate
                            Dim matrix = Field(Of frmPresetConfig.IMAGE_MATRIX_PARAMETERS(,))(d, "ImgMatrix")
                            ' The bottom-right well's address gives the plate shape, for example
                            ' "H-12" for 8 × 12.
                            shapes.Add($"{plate}:{matrix(matrix.GetUpperBound(0), matrix.GetUpperBound(1)).address}")
                        Next
                        ' Centres of drawn circles, from DrawWellPrate's pixel table: P-24 of 384
                        ' wells (margin 23/25, pitch 15/16, diameter 9), then A-12 of 96 (pitch 30).
                        d.ComboBox_WellPrateType.Text = "384"
                        Mouse(d, "OnMouseMove", New Point(23 + 15 * 23 + 4, 25 + 16 * 15 + 4))
                        hover = d.Label_CurrentAddress.Text
                        d.ComboBox_WellPrateType.Text = "96"
                        Mouse(d, "OnMouseMove", New Point(23 + 30 * 11 + 12, 25 + 12))
                        hover &= " " & d.Label_CurrentAddress.Text
                        ' A click on the A-1 centre selects that well.
                        Click(d, Centre(d, 0, 0))
                        ' A click in the row labels' margin is on no well.
                        Click(d, New Point(Field(Of Integer)(d, "draw_x_min") - 5, Centre(d, 2, 0).Y))
                        ' picks(0) holds only A-1, so the click in the margin neither added a well
                        ' nor cleared the earlier one.
                        picks.Add(Selected(d))
                        ' A drag from B-2 to C-4 selects the rectangle of rows B to C and columns
                        ' 2 to 4, and A-1 stays selected.
                        Mouse(d, "OnMouseDown", Centre(d, 1, 1))
                        Mouse(d, "OnMouseMove", Centre(d, 2, 3))
                        Mouse(d, "OnMouseUp", Centre(d, 2, 3))
                        picks.Add(Selected(d))
                        ' The first press selects all 96 wells; the second clears them all.
                        d.Button_AllCellFixed.PerformClick()
                        picks.Add(Selected(d))
                        d.Button_AllCellFixed.PerformClick()
                        picks.Add(Selected(d))
                        ' Drive mode stores the boxes in the dialog; Cancel keeps the main window's.
                        d.NTextBox_BasePosX.TextDouble = 7
                        d.NTextBox_PitchY.TextDouble = 3
                        d.CheckBox_DriveMode.Checked = True
                        ' In drive mode a drag selects nothing.
                        Mouse(d, "OnMouseDown", Centre(d, 1, 1))
                        Mouse(d, "OnMouseMove", Centre(d, 2, 3))
                        picks.Add(Selected(d))
                        d.Button_Cancel.PerformClick()
                    End Sub)
                ' WellPrate(4) is the entry the 96 plate uses, as in the last test.
                Dim stored = Function() Field(Of frmMain.PRESET_PARAMETERS)(main, "mPreset").WellPrate(4)
                Dim before = stored()
                ui.Run(Sub() main.Button_Preset.PerformClick())
                ' Cancel left the stored preset unchanged, even though the boxes and the drive
                ' mode were edited.
                Assert.Equal(before, stored())
                Assert.Equal({"6:B-3", "12:C-4", "24:D-6", "48:F-8", "384:P-24", "96:H-12"}, shapes)
                Assert.Equal("P-24 A-12", hover)
                Assert.Equal({"A-1"}, picks(0))
                Assert.Equal({"A-1", "B-2", "B-3", "B-4", "C-2", "C-3", "C-4"}, picks(1))
                Assert.Equal(96, picks(2).Length)
                Assert.Empty(picks(3))
                Assert.Empty(picks(4))
                ' The marked row is untouched, and no other row was added.
                Assert.Equal({"1", "0.0000", "0.0000", "N.D"}, main.DGV.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
                Assert.Equal(1, main.DGV.RowCount)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BaseDefaultsDriveModeAndRegisteringReplaceTheList()
        Using sim As New Controller("shot")
            ' The [Preset] entries give the 96 plate a base of (0.2, 0.1) and a pitch of 0.1 on
            ' each axis.
            Dim main = OpenConnected(sim, "shot", "SpeedXY=500", "[Preset]", "96WellPrate_BasePosition_X=0.2",
                                     "96WellPrate_BasePosition_Y=0.1", "96WellPrate_Pitch_X=0.1", "96WellPrate_Pitch_Y=0.1")
            Try
                Dim stage = main.StageControlClass
                ' One marked row makes the list non-empty, so registering asks whether to
                ' overwrite it.
                main.Button_Mark.PerformClick()
                Dim steps As New List(Of String)
                ' Waits until the stage is at rest and both axes are within 0.00001 mm of the
                ' target.
                Dim at = Function(x As Double, y As Double) WaitFor(Function() Not stage.IsBusy AndAlso Math.Abs(stage.GetPositionMillimeter(1) - x) < 0.00001 AndAlso Math.Abs(stage.GetPositionMillimeter(2) - y) < 0.00001)
                Dim ui As New Dialogs(
                    Sub(f)
                        Dim d = CType(f, frmPresetConfig)
                        d.CheckBox_DriveMode.Checked = True
                        ' B-3 is row 1, column 2: X = 0.2 + 2 × 0.1 = 0.4 and Y = 0.1 - 1 × 0.1 =
                        ' 0, so Y falls as the rows go down.
                        Click(d, Centre(d, 1, 2))
                        steps.Add("drive " & at(0.4, 0.0))
                        ' H-12 would be at X = 0.2 + 11 × 0.1 = 1.3; stopping after 200 ms leaves
                        ' X below 1.2.
                        Click(d, Centre(d, 7, 11))
                        Threading.Thread.Sleep(200)
                        d.Button_EMStop.PerformClick()
                        steps.Add("stopped " & WaitFor(Function() Not stage.IsBusy) & " " & (stage.GetPositionMillimeter(1) < 1.2))
                        d.CheckBox_DriveMode.Checked = False
                        ' The first press leaves the INI's 0.2 and 0.1 in the boxes; only the
                        ' second loads -49.5, 31.5 and pitch 9, the 96-plate values the last test
                        ' uses.
                        d.Button_Default.PerformClick()
                        steps.Add($"{d.NTextBox_BasePosX.TextDouble} {d.NTextBox_PitchX.TextDouble}")
                        d.Button_Default.PerformClick()
                        steps.Add($"{d.NTextBox_BasePosX.TextDouble} {d.NTextBox_BasePosY.TextDouble} {d.NTextBox_PitchX.TextDouble}")
                        ' A closing dialog raises FormClosing; a refused registration must not.
                        Dim closing As Boolean
                        AddHandler d.FormClosing, Sub() closing = True
                        ' No well is selected, so registration is refused and FormClosing is not
                        ' raised.
                        d.Button_AutoTransferList.PerformClick()
                        steps.Add("closing " & closing)
                        stage.AbsoluteDriveAllMillimeter({0.5, -0.3})
                        at(0.5, -0.3)
                        ' The current position (0.5, -0.3) becomes the new base.
                        d.Button_GetCurrentPosition.PerformClick()
                        d.NTextBox_PitchX.TextDouble = 1
                        d.NTextBox_PitchY.TextDouble = 0.5
                        d.CheckBox_DriveMode.Checked = True
                        ' B-2 is at 0.5 + 1 × 1 = 1.5 and -0.3 - 1 × 0.5 = -0.8.
                        Click(d, Centre(d, 1, 1))
                        steps.Add("new base " & at(1.5, -0.8))
                        d.CheckBox_DriveMode.Checked = False
                        Click(d, Centre(d, 0, 0))
                        Click(d, Centre(d, 1, 1))
                        ' With A-1 and B-2 selected, registering replaces the list with the well
                        ' centres, each named by its address.
                        d.Button_AutoTransferList.PerformClick()
                    End Sub, Dialogs.No, Dialogs.Yes, Dialogs.Yes, Dialogs.Yes, Dialogs.Yes)
                ui.Run(Sub() main.Button_Preset.PerformClick())
                Assert.Equal({"drive True", "stopped True True", "0.2 0.1", "-49.5 31.5 9"}, steps.Take(4))
                Assert.Equal({"closing False", "new base True"}, steps.Skip(4))
                ' A refused registration keeps the list's count, so the next one asks again.
                Dim question = "リストが既に存在しています。" & vbCrLf & "上書きしてもよろしいですか？"
                Assert.Equal({question, "未選択状態です。" & vbCrLf, question,
                              "選択したセルの座標情報をリスト登録します。"}, ui.Messages.Skip(2))
                Dim rows = main.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))).ToArray()
                Assert.Equal({"1 0.5000 -0.3000 A-1", "2 1.5000 -0.8000 B-2"}, rows)
                ' Closing the main window writes the INI, which is checked next.
                CloseMain(main)
                Dim ini = File.ReadAllText(IniPath)
                Assert.Contains("96WellPrate_Pitch_X=1" & vbLf, ini)
                Assert.Contains("96WellPrate_BasePosition_Y=-0.3" & vbLf, ini)
            Finally
                ' The window is closed here only if an assertion failed before CloseMain ran.
                If main.Visible Then CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WellCentresFollowBaseAndPitchAndRowsGoPastZ()
        Using d As New frmPresetConfig()
            ' A 96 plate with base (-49.5, 31.5) and a pitch of 9 on each axis.
            Dim preset As New frmMain.PRESET_PARAMETERS With {.wellprate_type = "96"}
            ReDim preset.WellPrate(5)
            preset.WellPrate(4) = New frmMain.PRESET_PARAMETERS.WELLPRATE_PARAMETERS With {.base_pos_X = -49.5, .base_pos_Y = 31.5, .pitch_X = 9, .pitch_Y = 9}
            d.mPresetParameters = preset
            d.mStageParameters = New frmMain.STAGE_PARAMETERS With {.resolution = "0.1"}
            ' Show builds ImgMatrix from these parameters.
            d.Show()
            Dim matrix = Field(Of frmPresetConfig.IMAGE_MATRIX_PARAMETERS(,))(d, "ImgMatrix")
            Assert.Equal({-49.5, 31.5}, {matrix(0, 0).center_pos_x, matrix(0, 0).center_pos_y})
            ' H-12 is at -49.5 + 11 × 9 = 49.5 and 31.5 - 7 × 9 = -31.5.
            Assert.Equal({49.5, -31.5}, {matrix(7, 11).center_pos_x, matrix(7, 11).center_pos_y})
            ' A one-column grid of 53 rows, enough to pass Z twice.
            Dim tall(52, 0) As frmPresetConfig.IMAGE_MATRIX_PARAMETERS
            d.GetType().GetField("ImgMatrix", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(d, tall)
            d.GetType().GetField("well_num_y", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(d, 53)
            ' The matrix and both counts are replaced together, so SetWellAddressName names every
            ' one of the 53 rows.
            d.GetType().GetField("well_num_x", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(d, 1)
            Harness.Invoke(d, "SetWellAddressName")
            ' Past Z the row letters go on spreadsheet-style: row 26 is AA, row 51 is AZ and row
            ' 52 is BA.
            Assert.Equal({"Y-1", "Z-1", "AA-1", "AZ-1", "BA-1"}, {tall(24, 0), tall(25, 0), tall(26, 0), tall(51, 0), tall(52, 0)}.Select(Function(w) w.address))
        End Using
    End Sub
End Class
