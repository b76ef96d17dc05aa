Imports System.IO

''' <summary>Jobs 16 to 22: the list of marked positions, on the SHOT controller stand-in.</summary>
Public Class ListTests

    ''' <summary>
    ''' Each list test opens the main window connected to the SHOT family with SpeedXY=5000, which
    ''' the MotionTests summary gives as 5 mm/s, so GoTo drives over these sub-millimetre rows end
    ''' quickly.
    ''' </summary>
    Private Shared Function Open(sim As Controller) As frmMain
        Return OpenConnected(sim, "shot", "SpeedXY=5000")
    End Function

    Private Shared Function Rows(main As frmMain) As String()
        ' Flattens each grid row into its cell values joined by spaces (number, X, Y, comment),
        ' for example "1 0.2000 -0.1000 N.D", so a whole grid compares as one string array.
        Return main.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))).ToArray()
    End Function

    ''' <summary>The stored positions, which GoTo and the acquisition run use, in row order.</summary>
    Private Shared Function Stored(main As frmMain) As String()
        ' mMark is the form's copy of the marked positions, kept apart from the grid, so the tests
        ' can check that both stay in step.
        Dim mark = Field(Of frmMain.MARK_PARAMETERS)(main, "mMark")
        ' Only the first RowCount entries of Pos are read, so entries left past the end after a
        ' delete never appear; X and Y are formatted to four decimals to match the grid text.
        Return Enumerable.Range(0, main.DGV.RowCount).Select(Function(i) $"{mark.Pos(i).number} {mark.Pos(i).X:0.0000} {mark.Pos(i).Y:0.0000}").ToArray()
    End Function

    ''' <summary>
    ''' Makes the row both the current row and the only selected row, because the handlers under
    ''' test may read either CurrentRow or SelectedRows.
    ''' </summary>
    Private Shared Sub Current(main As frmMain, row As Integer)
        main.DGV.CurrentCell = main.DGV(0, row)
        ' ClearSelection runs before the row is selected, or rows selected earlier would stay
        ' selected too.
        main.DGV.ClearSelection()
        main.DGV.Rows(row).Selected = True
    End Sub

    <Fact>
    Public Sub MarkAppendsTheCurrentPositionAsANumberedRowUpToTheLimit()
        Using sim As New Controller("shot")
            Dim main = Open(sim)
            Try
                MarkAt(main, 0.2, -0.1, 0.3, 0.4)
                ' A freshly marked row shows "N.D" in its comment cell, while the stored copy has
                ' no comment text.
                Assert.Equal({"1 0.2000 -0.1000 N.D", "2 0.3000 0.4000 N.D"}, Rows(main))
                Assert.Equal({"1 0.2000 -0.1000", "2 0.3000 0.4000"}, Stored(main))
                ' Adds MAXDATANUM - 3 blank rows; with the two marked rows the grid then holds
                ' MAXDATANUM - 1, one below the limit.
                main.DGV.Rows.Add(frmMain.MAXDATANUM - 3)
                ' This mark fills the last free row, so RowCount reaches MAXDATANUM exactly.
                main.Button_Mark.PerformClick()
                Assert.Equal(frmMain.MAXDATANUM, main.DGV.RowCount)
                Dim ui As New Dialogs()
                ' A mark on a full list is refused: the row count stays the same and one message
                ' box is raised, which ui captures.
                ui.Run(Sub() main.Button_Mark.PerformClick())
                Assert.Equal(frmMain.MAXDATANUM, main.DGV.RowCount)
                Assert.StartsWith("登録上限数", Assert.Single(ui.Messages))
                ' Rows without a comment, and one longer than its slot in the last row, are stored
                ' when a row is deleted: the long one is cut to its slot.
                main.DGV(3, frmMain.MAXDATANUM - 1).Value = New String("x"c, 40)
                ' Deleting row 0 shifts every later row up by one, so the last row's comment moves
                ' from index MAXDATANUM - 1 to MAXDATANUM - 2.
                Current(main, 0)
                main.Button_Delete.PerformClick()
                Dim comments = Field(Of frmMain.MARK_PARAMETERS)(main, "mMark").comments
                ' Reads the moved slot at byte offset (MAXDATANUM - 2) * COMMENTLENGTH; with the
                ' 32-byte slot, the 40 x's come back as exactly 32.
                Assert.Equal(New String("x"c, frmMain.COMMENTLENGTH), Text.Encoding.ASCII.GetString(comments, (frmMain.MAXDATANUM - 2) * frmMain.COMMENTLENGTH, frmMain.COMMENTLENGTH))
            Finally
                ' CloseMain sits in Finally, so the form is closed even after a failed assertion,
                ' and before End Using disposes sim.
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub UpAndDownMoveTheRowAndItsPosition()
        Using sim As New Controller("shot")
            Dim main = Open(sim)
            Try
                MarkAt(main, 0.1, 0, 0.2, 0, 0.3, 0)
                Current(main, 1)
                ' Moving row 1 up swaps it with row 0, and the numbers travel with their
                ' positions, giving the order 2, 1, 3.
                main.Button_ListUp.PerformClick()
                Assert.Equal({"2 0.2000 0.0000", "1 0.1000 0.0000", "3 0.3000 0.0000"}, Stored(main))
                ' The current row follows the moved row to index 0.
                Assert.Equal(0, main.DGV.CurrentRow.Index)
                ' A second Up on the top row has no effect; the next assertion would fail if it
                ' had swapped anything.
                main.Button_ListUp.PerformClick()
                Current(main, 1)
                ' Down on row 1 swaps it with row 2, giving 2, 3, 1.
                main.Button_ListDown.PerformClick()
                Assert.Equal({"2 0.2000 0.0000", "3 0.3000 0.0000", "1 0.1000 0.0000"}, Stored(main))
                ' The current row is now the last one, so Down does nothing.
                main.Button_ListDown.PerformClick()
                Assert.Equal({"2 0.2000 0.0000", "3 0.3000 0.0000", "1 0.1000 0.0000"}, Stored(main))
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesSelectedRowsAndAsksBeforeDeletingAll()
        Using sim As New Controller("shot")
            Dim main = Open(sim)
            Try
                MarkAt(main, 0.1, 0, 0.2, 0, 0.3, 0)
                Current(main, 1)
                ' Deleting the middle row does not renumber the remaining rows: they keep 1 and 3.
                main.Button_Delete.PerformClick()
                Assert.Equal({"1 0.1000 0.0000", "3 0.3000 0.0000"}, Stored(main))
                main.DGV.SelectAll()
                ' Escape, raised through OnKeyDown, clears the whole selection without deleting
                ' anything.
                Raise(main.DGV, "OnKeyDown", New KeyEventArgs(Keys.Escape))
                Assert.Equal(0, main.DGV.SelectedRows.Count)
                main.DGV.Rows(0).Selected = True
                ' The Delete key removes only the selected row.
                Raise(main.DGV, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                Assert.Equal({"3 0.3000 0.0000"}, Stored(main))
                main.DGV.SelectAll()
                ' The queued answers are No, then Yes.
                Dim ui As New Dialogs(Dialogs.No, Dialogs.Yes)
                ' With every row selected (here the single remaining row), the Delete key asks
                ' first; the No answer keeps the row.
                ui.Run(Sub() Raise(main.DGV, "OnKeyDown", New KeyEventArgs(Keys.Delete)))
                Assert.Equal(1, main.DGV.RowCount)
                ' Button_Delete with all rows still selected asks again, and the Yes answer
                ' empties the list.
                ui.Run(Sub() main.Button_Delete.PerformClick())
                Assert.Equal(0, main.DGV.RowCount)
                ' Exactly two messages were raised, one for each delete-all attempt.
                Assert.Equal(2, ui.Messages.Count)
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GoToPreviousAndNextDriveToTheRows()
        Using sim As New Controller("shot")
            Dim main = Open(sim)
            Try
                MarkAt(main, 0.1, 0.1, 0.2, -0.2, 0.3, 0.3)
                ' Waits until both labels show the target and the stage is no longer busy, so a
                ' later drive never starts while the previous one is still moving.
                Dim at = Function(x As String, y As String) WaitFor(Function() main.Label_PositionX.Text = x AndAlso main.Label_PositionY.Text = y AndAlso Not main.StageControlClass.IsBusy)
                Current(main, 1)
                main.Button_GoTo.PerformClick()
                Assert.True(at("0.2000", "-0.2000"))
                ' Return drives to the row before the current one and makes that row current.
                main.Button_GoToReturn.PerformClick()
                Assert.True(at("0.1000", "0.1000"))
                Assert.Equal(0, main.DGV.CurrentRow.Index)
                ' Advance steps forward one row at a time, first to row 1, then to row 2.
                main.Button_GoToAdvance.PerformClick()
                Assert.True(at("0.2000", "-0.2000"))
                main.Button_GoToAdvance.PerformClick()
                Assert.True(at("0.3000", "0.3000"))
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SaveAndReadTheListAsCsvAndAFailedReadKeepsTheList()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "bioscontrol-list.csv")
        ' The fixed temp path is deleted first, so a file left from an earlier run cannot satisfy
        ' the line count.
        File.Delete(path)
        ' 16 double-byte characters fill the 32-byte slot; read back, the slot keeps its zero.
        Dim full As String = "観察位置観察位置観察位置観察位置"
        Using sim As New Controller("shot")
            Dim main = Open(sim)
            Try
                MarkAt(main, 0.1, -0.2, 0.25, 0.5, -0.3, 0)
                main.DGV(3, 0).Value = "X"
                main.DGV(3, 1).Value = full
                Dim ui As New Dialogs(Dialogs.FilePath(path))
                ui.Run(Sub() main.Button_SaveList.PerformClick())
                ' One line per row, with no header line.
                Assert.Equal(3, File.ReadAllLines(path).Length)
                main.DGV.SelectAll()
                ' The bad file has one valid row followed by a row whose number and coordinates
                ' are not numbers.
                File.WriteAllText(path & ".bad", "1,1.5,2.5,ok row" & vbCrLf & "x,abc,def,broken" & vbCrLf)
                ' The queued answers are Yes to clear the list, then the file paths for two reads:
                ' the saved file first, then the bad one.
                ui = New Dialogs(Dialogs.Yes, Dialogs.FilePath(path), Dialogs.FilePath(path & ".bad"))
                ui.Run(Sub() main.Button_Delete.PerformClick())
                ui.Run(Sub() main.Button_ReadList.PerformClick())
                ' The comment "X" survives, and the 16-character comment returns as its first 15
                ' characters; the row saved without a comment reads back as "N.D".
                Assert.Equal({"1 0.1000 -0.2000 X", "2 0.2500 0.5000 " & full.Substring(0, 15), "3 -0.3000 0.0000 N.D"}, Rows(main))
                Assert.Equal({"1 0.1000 -0.2000", "2 0.2500 0.5000", "3 -0.3000 0.0000"}, Stored(main))
                ui.Run(Sub() main.Button_ReadList.PerformClick())
                ' The failed read reports an error and does not even keep the bad file's first,
                ' valid row; the three rows read earlier stay.
                Assert.Equal("読込みに失敗しました。", ui.Messages.Last())
                Assert.Equal(3, main.DGV.RowCount)
                Current(main, 0)
                ' GoTo uses the stored positions, so reaching (0.1, -0.2) shows the read restored
                ' mMark as well as the grid.
                main.Button_GoTo.PerformClick()
                Assert.True(WaitFor(Function() main.Label_PositionX.Text = "0.1000" AndAlso main.Label_PositionY.Text = "-0.2000" AndAlso Not main.StageControlClass.IsBusy))
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheCsvFunctionsRoundTripSeveralRows()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "bioscontrol-roundtrip.csv")
        ' Five entries are allocated but only three are filled, so the read must leave entries 3
        ' and 4 at their defaults.
        Dim pos(4) As frmMain.MARK_PARAMETERS.POSITION_PARAMETERS
        Dim comments(5 * frmMain.COMMENTLENGTH - 1) As Byte
        Dim sjis = Text.Encoding.GetEncoding("Shift_JIS")
        For i = 0 To 2
            ' The numbers start at 7, to show that the number column round-trips instead of being
            ' renumbered; X runs -2, -0.5, 1 and Y runs 0, -0.25, -0.5.
            pos(i).number = i + 7
            pos(i).X = i * 1.5 - 2
            pos(i).Y = -i * 0.25
        Next
        ' "B-12" goes into slot 0 as four bytes, and the rest of the slot stays zero.
        sjis.GetBytes("B-12", 0, 4, comments, 0)
        ' Four double-byte characters become eight Shift_JIS bytes at the start of slot 1.
        sjis.GetBytes("観察位置", 0, 4, comments, frmMain.COMMENTLENGTH)
        ' The first element of each array is passed with a row count of 3; a result of 1 means the
        ' write succeeded.
        Assert.Equal(1, frmMain.Write_csvFile(pos(0), comments(0), 3, path, False))
        Dim back(4) As frmMain.MARK_PARAMETERS.POSITION_PARAMETERS
        Dim backComments(5 * frmMain.COMMENTLENGTH - 1) As Byte
        Dim count As Integer
        ' The read is allowed up to 5 rows, returns 1 on success and sets count to the number of
        ' rows in the file.
        Assert.Equal(1, frmMain.Read_csvFile(back(0), backComments(0), count, path, 5))
        Assert.Equal(3, count)
        ' The whole arrays compare equal, including the two untouched entries.
        Assert.Equal(pos, back)
        Assert.Equal(comments, backComments)
        ' A missing file makes the read return 0.
        Assert.Equal(0, frmMain.Read_csvFile(back(0), backComments(0), count, path & ".missing", 5))
    End Sub

    <Fact>
    Public Sub SortingKeepsTheStoredPositionsInTheGridsOrder()
        Using sim As New Controller("shot")
            Dim main = Open(sim)
            Try
                ' Mono's grid orders numbers by their whole difference, so the rows lie 1 mm apart.
                MarkAt(main, 1, 3, 3, 1, 2, 2)
                ' Column 2 is Y; ascending order over the Y values 3, 1, 2 puts the rows in number
                ' order 2, 3, 1.
                main.DGV.Sort(main.DGV.Columns(2), System.ComponentModel.ListSortDirection.Ascending)
                Assert.Equal({"2 3.0000 1.0000", "3 2.0000 2.0000", "1 1.0000 3.0000"}, Stored(main))
                Current(main, 0)
                ' GoTo on the new first row reaches (3, 1), so the sort reordered mMark along with
                ' the grid.
                main.Button_GoTo.PerformClick()
                Assert.True(WaitFor(Function() main.Label_PositionX.Text = "3.0000" AndAlso main.Label_PositionY.Text = "1.0000"))
            Finally
                CloseMain(main)
            End Try
        End Using
    End Sub
End Class
