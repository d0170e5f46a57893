''' <summary>Editing modes on the map screen: put, delete, select/cut/copy/paste, export, line, boxes, shift, text and messages.</summary>
Public Class ModeTests
    ''' <summary>Picks a part in the parts list as the user does: pointer over it, then a press (column 0 wall, 1 floor, 2 space, 3 object).</summary>
    Private Shared Sub PickPart(f As MainForm, column As Integer, row As Integer)
        ' ItemList is not public and is fetched through Ui.Invoke.
        Dim list = Ui.Invoke(f, "ItemList")
        ' Columns are 24 pixels apart from ItemList_KabeX, and the point lies 8 pixels into the
        ' column and the row. For example, column 2 gives ItemList_KabeX + 56.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, CInt(Ui.Invoke(f, "ItemList_KabeX")) + column * 24 + 8, f.ItemList_PrintY(row) + 8, 0)
        ' The MouseMove comes first because the summary has the pick follow the pointer's
        ' position. The MouseDown then selects what is under it.
        Ui.Raise(list, "MouseMove", e)
        Ui.Raise(list, "MouseDown", e)
    End Sub

    ''' <summary>A point on the wall band of an edge of cell (x, y): "L"eft, "R"ight, "T"op or "B"ottom.</summary>
    Private Shared Function WallPoint(f As MainForm, x As Integer, y As Integer, side As String) As Point
        Dim p = Ui.CellPoint(f, x, y)
        ' Integer division makes the offsets asymmetric. For example, a MapPartsSize of 24 gives
        ' near 11 and far 10, so left and top points lie 11 pixels before Ui.CellPoint's point and
        ' right and bottom points 10 pixels after it.
        Dim near = f.MapPartsSize \ 2 - 1, far = f.MapPartsSize \ 2 - 2
        Select Case side
            Case "L" : Return New Point(p.X - near, p.Y)
            Case "R" : Return New Point(p.X + far, p.Y)
            Case "T" : Return New Point(p.X, p.Y - near)
            Case Else : Return New Point(p.X, p.Y + far)
        End Select
    End Function

    ''' <summary>Two left clicks on cells, as the two-click modes take them.</summary>
    Private Shared Sub TwoClicks(f As MainForm, a As Point, b As Point)
        Ui.ClickMap(f, a)
        Ui.ClickMap(f, b)
    End Sub

    ''' <summary>
    ''' While action runs, answers each modal dialog or message box that shows, in order, with the next answer.
    ''' An answer runs after the timer tick returns, so a box it opens is answered by the next one.
    ''' </summary>
    Private Shared Sub AnswerEach(action As Action, ParamArray answers() As Action(Of Form))
        ' n counts the answers handed out. Each answer is used once, in order.
        Dim n = 0
        ' busy holds forms that have already been given an answer. A list dialog still open
        ' beneath a box it opened is then not answered a second time. Forms leave busy once they
        ' are disposed or hidden.
        Dim busy As New List(Of Form)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   busy.RemoveAll(Function(x) x.IsDisposed OrElse Not x.Visible)
                                   If n >= answers.Length Then Return
                                   Dim d = Application.OpenForms.OfType(Of Form)().FirstOrDefault(
                                       Function(x) x.Visible AndAlso (x.Modal OrElse x.GetType().Name = "MessageBoxForm") AndAlso Not busy.Contains(x))
                                   If d Is Nothing Then Return
                                   busy.Add(d)
                                   Dim answer = answers(n)
                                   n += 1
                                   ' BeginInvoke queues the answer, so this tick returns first. An
                                   ' answer that opens another modal form blocks inside it, and a
                                   ' later tick can still find and answer that form.
                                   d.BeginInvoke(New MethodInvoker(Sub() answer(d)))
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        ' Every answer must have been used. A dialog that never showed fails the test here.
        Assert.Equal(answers.Length, n)
    End Sub

    ''' <summary>An answer for a message box (or the file dialog): closes it with result.</summary>
    Private Shared Function Reply(result As DialogResult) As Action(Of Form)
        ' Setting DialogResult on a form shown modally closes it with that result.
        Return Sub(b) b.DialogResult = result
    End Function

    ''' <summary>The texts of the messages on cell (x, y) of floor 0.</summary>
    Private Shared Function MessagesAt(f As MainForm, x As Integer, y As Integer) As String()
        ' The texts are sorted, so the result does not depend on which slots the messages occupy.
        Return Enumerable.Range(0, f.MessageDataMax + 1).Where(Function(i) f.MessageDataXY(0, i, 0) = x AndAlso f.MessageDataXY(0, i, 1) = y).
            Select(Function(i) f.MessageData(0, i)).OrderBy(Function(s) s).ToArray()
    End Function

    ''' <summary>Runs action with the map's loop setting at value, then puts the setting back.</summary>
    Private Shared Sub WithLoop(f As MainForm, value As Boolean, action As Action)
        ' The previous loop setting is restored in Finally, so a failed assertion inside action
        ' cannot leave the map looping.
        Dim was = f.map_Loop_Type
        f.map_Loop_Type = value
        Try
            action()
        Finally
            f.map_Loop_Type = was
        End Try
    End Sub

    ' ---------------------------------------------------------------- put and delete

    <Fact>
    Public Sub PutModeClicksPlaceWallsFloorSpaceAndObjectPickedInPartsList()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.SelectMode(f, 0)
                   ' Row 1 of the wall column is picked, and the next two clicks put it on two
                   ' edges.
                   PickPart(f, 0, 1)
                   ' The left edge of cell (3, 4) is tate index (4, 3), and the top edge of cell
                   ' (5, 6) is yoko index (6, 5). The arrays take floor, y, x.
                   Ui.ClickMap(f, WallPoint(f, 3, 4, "L"))
                   Ui.ClickMap(f, WallPoint(f, 5, 6, "T"))
                   PickPart(f, 1, 1)
                   Ui.ClickMap(f, Ui.CellPoint(f, 3, 4))
                   PickPart(f, 2, 0)
                   Ui.ClickMap(f, Ui.CellPoint(f, 3, 4))
                   PickPart(f, 3, 0)
                   Ui.ClickMap(f, Ui.CellPoint(f, 7, 8))
                   ' The expected values come from the Print_ItemList arrays, so each one is
                   ' whatever part the list shows at the row that was picked.
                   Assert.Equal(f.Print_ItemList_Kabe(1), f.mapdata_kabe_tate(0, 4, 3))
                   Assert.Equal(f.Print_ItemList_Kabe(1), f.mapdata_kabe_yoko(0, 6, 5))
                   Assert.Equal(f.Print_ItemList_Yuka(1), f.mapdata_yuka(0, 4, 3))
                   Assert.Equal(f.Print_ItemList_Space(0), f.mapdata_Space(0, 4, 3))
                   Assert.Equal(f.Print_ItemList_Object(0), f.mapdata_Object(0, 8, 7))
                   ' Objects were put only on cell (7, 8), so cell (3, 4) keeps no object even
                   ' though it got floor and space.
                   Assert.Equal(0, f.mapdata_Object(0, 4, 3))
               End Sub)
    End Sub

    <Fact>
    Public Sub LeftDragPutsEveryCellPassedUntilPointerLeavesMap()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.SelectMode(f, 0)
                   PickPart(f, 1, 1)
                   ' Every event is raised on row 2 with the left button held, at the centre of
                   ' column x.
                   Dim press = Sub(name As String, x As Integer)
                                   Dim p = Ui.CellPoint(f, x, 2)
                                   Ui.Raise(f.MapScreen, name, New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
                               End Sub
                   press("MouseDown", 2)
                   press("MouseMove", 3)
                   press("MouseMove", 4)
                   ' Leaving the map ends the drag. The move to column 6 afterwards puts nothing,
                   ' so columns 1 to 6 read 0, 1, 1, 1, 0, 0.
                   Ui.Raise(f.MapScreen, "MouseLeave")
                   press("MouseMove", 6)
                   press("MouseUp", 6)
                   Assert.Equal({0, 1, 1, 1, 0, 0}, Enumerable.Range(1, 6).Select(Function(x) CInt(f.mapdata_yuka(0, 2, x))))
               End Sub)
    End Sub

    <Fact>
    Public Sub RightButtonDeletesWallOnEdgeAndLonePartInCell()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.SelectMode(f, 0)
                   f.mapdata_kabe_tate(0, 4, 3) = 2
                   f.mapdata_yuka(0, 4, 3) = 1
                   ' A right click on the edge deletes only the wall and leaves the floor of the
                   ' cell.
                   Ui.ClickMap(f, WallPoint(f, 3, 4, "L"), MouseButtons.Right)
                   Assert.Equal({0, 1}, {CInt(f.mapdata_kabe_tate(0, 4, 3)), CInt(f.mapdata_yuka(0, 4, 3))})
                   ' A second right click on the now empty edge changes nothing, so the floor
                   ' still stays.
                   Ui.ClickMap(f, WallPoint(f, 3, 4, "L"), MouseButtons.Right)
                   Assert.Equal(1, f.mapdata_yuka(0, 4, 3))
                   ' A right click in the centre of a cell that has one part deletes that part
                   ' without asking.
                   Ui.ClickMap(f, Ui.CellPoint(f, 3, 4), MouseButtons.Right)
                   Assert.Equal(0, f.mapdata_yuka(0, 4, 3))
               End Sub)
    End Sub

    <Fact>
    Public Sub RightButtonOnLayeredCellDeletesOnlyLayerChosenInDialog()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.SelectMode(f, 0)
                   ' The cell has three layers: floor, object and text. A right click therefore
                   ' opens a chooser instead of deleting.
                   f.mapdata_yuka(0, 4, 4) = 1 : f.mapdata_Object(0, 4, 4) = 2 : f.mapdata_moji(0, 4, 4) = "宝"
                   Dim rows As String = Nothing
                   AnswerEach(Sub() Ui.ClickMap(f, Ui.CellPoint(f, 4, 4), MouseButtons.Right),
                              Sub(d) Ui.Raise(d, "MouseClick", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)))
                   Assert.Equal({1, 2}, {CInt(f.mapdata_yuka(0, 4, 4)), CInt(f.mapdata_Object(0, 4, 4))})
                   AnswerEach(Sub() Ui.ClickMap(f, Ui.CellPoint(f, 4, 4), MouseButtons.Right),
                              Sub(d)
                                  Dim dd = DirectCast(d, ItemDeleteForm)
                                  ' The text layer is shown in List3_Txt. List2_Btn deletes the
                                  ' object and leaves the floor and the text.
                                  rows = dd.List3_Txt.Text
                                  Ui.Raise(dd.List2_Btn, "Click")
                              End Sub)
                   Assert.Equal("宝", rows)
                   Assert.Equal({1, 0}, {CInt(f.mapdata_yuka(0, 4, 4)), CInt(f.mapdata_Object(0, 4, 4))})
                   Assert.Equal("宝", f.mapdata_moji(0, 4, 4))
               End Sub)
    End Sub

    ' ---------------------------------------------------------------- select, cut, copy, paste, export

    <Fact>
    Public Sub SelectedAreaCopiedWithCopyButtonIsPastedAtClickedCell()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   f.mapdata_yuka(0, 2, 2) = 1 : f.mapdata_Object(0, 3, 3) = 2 : f.mapdata_kabe_tate(0, 3, 4) = 1
                   Ui.SelectMode(f, 1)
                   ' The corners are clicked in reverse order, and the selection covers x 2 to 3
                   ' and y 2 to 3.
                   TwoClicks(f, Ui.CellPoint(f, 3, 3), Ui.CellPoint(f, 2, 2))
                   Assert.True(f.CutOrCopyPanel.Visible)
                   Ui.Raise(f.CopyBtn, "Click")
                   ' The paste is anchored at the top-left corner, so x moves by 8 and y by 10.
                   ' The vertical wall at tate (3, 4) lands at (13, 12).
                   Ui.ClickMap(f, Ui.CellPoint(f, 10, 12))
                   Assert.Equal({1, 2, 1}, {CInt(f.mapdata_yuka(0, 12, 10)), CInt(f.mapdata_Object(0, 13, 11)), CInt(f.mapdata_kabe_tate(0, 13, 12))})
                   ' Copy leaves the source parts in place.
                   Assert.Equal({1, 2, 1}, {CInt(f.mapdata_yuka(0, 2, 2)), CInt(f.mapdata_Object(0, 3, 3)), CInt(f.mapdata_kabe_tate(0, 3, 4))})
               End Sub)
    End Sub

    <Fact>
    Public Sub CutButtonEmptiesAreaAndPasteMovesPartsAndMessages()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   f.mapdata_yuka(0, 2, 2) = 1
                   ' Message_Input takes x, y and the text, so the message sits on cell (3, 2),
                   ' inside the selection.
                   Ui.Invoke(f, "Message_Input", 3, 2, "扉")
                   Ui.SelectMode(f, 1)
                   TwoClicks(f, Ui.CellPoint(f, 2, 2), Ui.CellPoint(f, 3, 2))
                   Ui.Raise(f.CutBtn, "Click")
                   ' Cut removes the floor and also the message, and MessageIndex of cell (3, 2)
                   ' drops to 0.
                   Assert.Equal({0, 0}, {CInt(f.mapdata_yuka(0, 2, 2)), f.MessageIndex(0, 2, 3)})
                   Assert.Empty(MessagesAt(f, 3, 2))
                   Ui.ClickMap(f, Ui.CellPoint(f, 7, 9))
                   ' Pasting at (7, 9) moves everything by x 5 and y 7. The message goes from (3,
                   ' 2) to (8, 9), and that cell's count becomes 1.
                   Assert.Equal({1, 1}, {CInt(f.mapdata_yuka(0, 9, 7)), f.MessageIndex(0, 9, 8)})
                   Assert.Equal({"扉"}, MessagesAt(f, 8, 9))
               End Sub)
    End Sub

    <Fact>
    Public Sub PasteNearMapEdgeKeepsOnlyPartInsideMap()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   For y = 2 To 4
                       For x = 2 To 4
                           f.mapdata_yuka(0, y, x) = 1
                       Next
                   Next
                   Ui.SelectMode(f, 1)
                   TwoClicks(f, Ui.CellPoint(f, 2, 2), Ui.CellPoint(f, 4, 4))
                   Ui.Raise(f.CopyBtn, "Click")
                   ' The 3 by 3 block is pasted with its corner one cell inside the last row and
                   ' column, so only 2 by 2 of it is inside the map.
                   Ui.ClickMap(f, Ui.CellPoint(f, f.map_max_x - 1, f.map_max_y - 1))
                   Dim m = f.map_max_x
                   ' m is map_max_x, and it is used for both y and x indexes here.
                   Assert.Equal({1, 1, 1, 1}, {CInt(f.mapdata_yuka(0, m - 1, m - 1)), CInt(f.mapdata_yuka(0, m, m)), CInt(f.mapdata_yuka(0, m, m - 1)), CInt(f.mapdata_yuka(0, m - 1, m))})
                   ' Nothing spills onto the extra edge row or column, and nothing wraps round to
                   ' cell (0, 0).
                   Assert.Equal({0, 0, 0}, {CInt(f.mapdata_yuka(0, 0, 0)), CInt(f.mapdata_yuka(0, m, m + 1)), CInt(f.mapdata_yuka(0, m + 1, m))})
               End Sub)
    End Sub

    <Fact>
    Public Sub PasteWithMoreMessagesThanFreeSlotsAsksAndNoCancelsAndYesLeavesMessagesOut()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   f.mapdata_yuka(0, 3, 3) = 1
                   Ui.Invoke(f, "Message_Input", 3, 3, "一")
                   Ui.Invoke(f, "Message_Input", 3, 3, "二")
                   ' Every slot from 2 up is taken, so only slots 0 and 1 remain for cell (3, 3)
                   ' and no slot is free.
                   For i = 2 To f.MessageDataMax
                       f.MessageDataXY(0, i, 0) = 15 : f.MessageDataXY(0, i, 1) = 15 : f.MessageData(0, i) = "満"
                   Next
                   ' MessageIndex_Set recounts the per-cell counts after the slots were written
                   ' directly.
                   f.MessageIndex_Set()
                   Ui.SelectMode(f, 1)
                   TwoClicks(f, Ui.CellPoint(f, 3, 3), Ui.CellPoint(f, 3, 3))
                   Ui.Raise(f.CopyBtn, "Click")
                   ' The two copied messages have no free slot, so one box asks. Answering No
                   ' drops the whole paste, and the floor stays 0.
                   Assert.Single(Ui.AnswerBoxes(DialogResult.No, Sub() Ui.ClickMap(f, Ui.CellPoint(f, 10, 10))))
                   Assert.Equal(0, f.mapdata_yuka(0, 10, 10))
                   ' Answering Yes pastes the floor without the messages. Cell (3, 3) still has
                   ' its two.
                   Assert.Single(Ui.AnswerBoxes(DialogResult.Yes, Sub() Ui.ClickMap(f, Ui.CellPoint(f, 10, 10))))
                   Assert.Equal({1, 0, 2}, {CInt(f.mapdata_yuka(0, 10, 10)), f.MessageIndex(0, 10, 10), f.MessageIndex(0, 3, 3)})
                   Assert.Empty(MessagesAt(f, 10, 10))
                   ' Still full: the two messages on the later target cell make room for the two copied to the earlier one.
                   f.MessageDataXY(0, 2, 0) = 11 : f.MessageDataXY(0, 2, 1) = 10
                   f.MessageDataXY(0, 3, 0) = 11 : f.MessageDataXY(0, 3, 1) = 10
                   f.MessageIndex_Set()
                   Ui.SelectMode(f, 1)
                   ' The two-cell area (3, 3) to (4, 3) is pasted onto (10, 10) and (11, 10).
                   ' Overwriting (11, 10) frees its two slots, so no box appears and both copied
                   ' messages fit.
                   TwoClicks(f, Ui.CellPoint(f, 3, 3), Ui.CellPoint(f, 4, 3))
                   Ui.Raise(f.CopyBtn, "Click")
                   Assert.Empty(Ui.AnswerBoxes(DialogResult.No, Sub() Ui.ClickMap(f, Ui.CellPoint(f, 10, 10))))
                   Assert.Equal({"一", "二"}, MessagesAt(f, 10, 10))
                   Assert.Empty(MessagesAt(f, 11, 10))
               End Sub)
    End Sub

    <Fact>
    Public Sub RightClickStepsBackFromSelectionToStartPointThenToPutMode()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.SelectMode(f, 1)
                   ' The right click lands on cell (9, 9), outside the selection, so only the mode
                   ' state reacts to it.
                   Dim rightClick = Sub() Ui.ClickMap(f, Ui.CellPoint(f, 9, 9), MouseButtons.Right)
                   TwoClicks(f, Ui.CellPoint(f, 2, 2), Ui.CellPoint(f, 4, 4))
                   ' The first right click drops the end point, keeps the start point, and hides
                   ' the cut/copy panel.
                   rightClick()
                   Assert.Equal(1, f.now_StartOrEnd_State)
                   Assert.False(f.CutOrCopyPanel.Visible)
                   ' The next left click sets only a new end point, and the start point stays (2,
                   ' 2).
                   Ui.ClickMap(f, Ui.CellPoint(f, 6, 7))
                   Assert.Equal({2, 2, 6, 7}, {"now_Start_X", "now_Start_Y", "now_End_X", "now_End_Y"}.Select(Function(n) CInt(Ui.Invoke(f, n))))
                   rightClick()
                   rightClick()
                   ' Two more right clicks step back to no start point while selection mode 1
                   ' remains. A third leaves for mode 0.
                   Assert.Equal({0, 1}, {f.now_StartOrEnd_State, CInt(Ui.Invoke(f, "now_ControlMode"))})
                   rightClick()
                   Assert.Equal(0, CInt(Ui.Invoke(f, "now_ControlMode")))
               End Sub)
    End Sub

    <Fact>
    Public Sub ExportButtonWithSelectionWritesOnlyMessagesInsideArea()
        Dim file = Path.Combine(AppDir, "MapData", "area.txt")
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.Invoke(f, "Message_Input", 3, 4, "内側")
                   Ui.Invoke(f, "Message_Input", 9, 9, "外側")
                   Ui.SelectMode(f, 1)
                   TwoClicks(f, Ui.CellPoint(f, 5, 5), Ui.CellPoint(f, 2, 2))
                   ' The export form changes these form settings, so they are saved here and
                   ' restored after the direct export call.
                   Dim offered = -1, saved = {f.ExportSw, f.Export_MapRangeOnOffSw}, type = f.Export_Type_BackUp
                   ' The save button blocks inside the first answer while its file dialog is open.
                   ' The second answer, given on a later tick, cancels that dialog, and the first
                   ' answer then goes on to cancel the export form.
                   AnswerEach(Sub() Ui.Raise(f.ExportBtn, "Click"),
                              Sub(d)
                                  Dim e = DirectCast(d, FileExportForm)
                                  offered = e.MapArea_Export.SelectedIndex
                                  e.Type_Export.SelectedIndex = 3
                                  ' Setting SelectedIndex does not raise DropDownClosed, so the
                                  ' event is raised by hand as closing the list would do.
                                  Ui.Raise(e.Type_Export, "DropDownClosed")
                                  e.HDD_Save_Btn.PerformClick()
                                  e.btnCancel.PerformClick()
                              End Sub,
                              Reply(DialogResult.Cancel))
                   ' With a selection present, the area combo offers index 1 at first. The area is
                   ' stored with its corners ordered, as 2, 2, 5, 5, and the selection state is
                   ' reset.
                   Assert.Equal(1, offered)
                   Assert.Equal({2, 2, 5, 5}, {f.ExportMapArea_X, f.ExportMapArea_Y, f.ExportMapArea_X2, f.ExportMapArea_Y2})
                   Assert.Equal(0, f.now_StartOrEnd_State)
                   ' What the save does once its file dialog is answered with a name.
                   Ui.Invoke(f, "Message_TextFile_Output", "迷宮", file, f.now_floor, f.now_floor)
                   f.ExportSw = saved(0) : f.Export_MapRangeOnOffSw = saved(1) : f.Export_Type_BackUp = type
               End Sub)
        ' The export is read as Shift-JIS, so the Japanese texts compare as written.
        Dim text = IO.File.ReadAllText(file, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Assert.Contains("内側", text)
        Assert.DoesNotContain("外側", text)
    End Sub

    <Fact>
    Public Sub ExportFromMenuOffersWholeMapOnly()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Dim areaItems = -1, floorItems = -1
                   AnswerEach(Sub() f.ExportMenu.PerformClick(),
                              Sub(d)
                                  Dim e = DirectCast(d, FileExportForm)
                                  areaItems = e.MapArea_Export.Items.Count
                                  floorItems = e.AllOrSelectArea_Export.Items.Count
                                  e.btnCancel.PerformClick()
                              End Sub)
                   ' Opened from the menu, the area list has one item and the floor list two, and
                   ' no export area is set.
                   Assert.Equal({1, 2}, {areaItems, floorItems})
                   Assert.Equal(-1, f.ExportMapArea_X)
               End Sub)
    End Sub

    ' ---------------------------------------------------------------- line and boxes

    <Fact>
    Public Sub LineModeDrawsWallAlongTwoClickedEdges()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   ' Row 0 of the wall column is picked, so the line puts walls.
                   PickPart(f, 0, 0)
                   Ui.SelectMode(f, 3)
                   ' Top edges of cells x 2 to 5 on row 2 give yoko index (2, x). The neighbours x
                   ' 1 and 6 stay empty.
                   TwoClicks(f, WallPoint(f, 2, 2, "T"), WallPoint(f, 5, 2, "T"))
                   Assert.Equal({0, 1, 1, 1, 1, 0}, Enumerable.Range(1, 6).Select(Function(x) CInt(f.mapdata_kabe_yoko(0, 2, x))))
                   ' Left edges of column 8 from y 1 to y 4 give tate index (y, 8).
                   TwoClicks(f, WallPoint(f, 8, 1, "L"), WallPoint(f, 8, 4, "L"))
                   Assert.Equal({0, 1, 1, 1, 1, 0}, Enumerable.Range(0, 6).Select(Function(y) CInt(f.mapdata_kabe_tate(0, y, 8))))
               End Sub)
    End Sub

    <Fact>
    Public Sub LineOfFloorStepsAlongSlopeAndCoversSingleCell()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   PickPart(f, 1, 1)
                   Ui.SelectMode(f, 3)
                   ' From (2, 2) to (5, 3), the line steps down halfway, giving cells 2,2 3,2 4,3
                   ' 5,3.
                   TwoClicks(f, Ui.CellPoint(f, 2, 2), Ui.CellPoint(f, 5, 3))
                   ' The query lists cells in y-major order, so the expected order is fixed.
                   Dim cells = From y In Enumerable.Range(0, 6) From x In Enumerable.Range(0, 8) Where f.mapdata_yuka(0, y, x) <> 0 Select $"{x},{y}"
                   Assert.Equal({"2,2", "3,2", "4,3", "5,3"}, cells.ToArray())
                   ' Both clicks on the same cell put that one cell.
                   TwoClicks(f, Ui.CellPoint(f, 9, 9), Ui.CellPoint(f, 9, 9))
                   Assert.Equal(1, f.mapdata_yuka(0, 9, 9))
               End Sub)
    End Sub

    <Fact>
    Public Sub BoxModeDrawsOutlineOfFloor()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   PickPart(f, 1, 1)
                   Ui.SelectMode(f, 4)
                   TwoClicks(f, Ui.CellPoint(f, 5, 5), Ui.CellPoint(f, 2, 2))
                   ' Rows y 2 to 5, read x 2 to 5 within each row, show a ring of 1s around the
                   ' four empty cells inside.
                   Dim cells = From y In Enumerable.Range(2, 4) From x In Enumerable.Range(2, 4) Select CInt(f.mapdata_yuka(0, y, x))
                   Assert.Equal({1, 1, 1, 1, 1, 0, 0, 1, 1, 0, 0, 1, 1, 1, 1, 1}, cells.ToArray())
               End Sub)
    End Sub

    <Fact>
    Public Sub FilledBoxModeFillsEveryCell()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   PickPart(f, 3, 0)
                   Ui.SelectMode(f, 5)
                   ' Corners (2, 5) and (5, 2) span x 2 to 5 and y 2 to 5.
                   TwoClicks(f, Ui.CellPoint(f, 2, 5), Ui.CellPoint(f, 5, 2))
                   Assert.All((From y In Enumerable.Range(2, 4) From x In Enumerable.Range(2, 4) Select v = CInt(f.mapdata_Object(0, y, x))).ToArray(), Sub(v) Assert.Equal(1, v))
                   ' The cells just above (x 2, y 1) and just right (x 6, y 2) of the box stay
                   ' empty.
                   Assert.Equal({0, 0}, {CInt(f.mapdata_Object(0, 1, 2)), CInt(f.mapdata_Object(0, 2, 6))})
               End Sub)
    End Sub

    <Fact>
    Public Sub BoxOfWallsEnclosesCellsAndIsNeverFilled()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   PickPart(f, 0, 0)
                   Ui.SelectMode(f, 5)
                   ' From the right edge of (4, 3) to the left edge of (2, 1), the box encloses
                   ' cells x 2 to 4 and y 1 to 3.
                   TwoClicks(f, WallPoint(f, 4, 3, "R"), WallPoint(f, 2, 1, "L"))
                   Dim yoko = From x In {2, 3, 4} Select String.Concat({1, 2, 3, 4}.Select(Function(y) f.mapdata_kabe_yoko(0, y, x)))
                   Dim tate = From y In {1, 2, 3} Select String.Concat({2, 3, 4, 5}.Select(Function(x) f.mapdata_kabe_tate(0, y, x)))
                   ' For each column, the walls at y 1 and y 4 are set and those between are not.
                   ' A box of walls is drawn as an outline even in the filled mode.
                   Assert.Equal({"1001", "1001", "1001"}, yoko.ToArray())
                   ' For each row, walls stand only at x 2 and x 5.
                   Assert.Equal({"1001", "1001", "1001"}, tate.ToArray())
                   ' Walls just below and just right of the box stay empty.
                   Assert.Equal({0, 0}, {CInt(f.mapdata_kabe_tate(0, 4, 2)), CInt(f.mapdata_kabe_yoko(0, 1, 5))})
               End Sub)
    End Sub

    <Fact>
    Public Sub BoxOfWallsBetweenTwoEdgesOfOneVerticalLineDrawsThatLine()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   PickPart(f, 0, 0)
                   Ui.SelectMode(f, 4)
                   ' Both edges lie on the vertical line x 3, so the box collapses to that line
                   ' from y 1 to y 4.
                   TwoClicks(f, WallPoint(f, 3, 1, "L"), WallPoint(f, 3, 4, "L"))
                   Assert.Equal({0, 1, 1, 1, 1, 0}, Enumerable.Range(0, 6).Select(Function(y) CInt(f.mapdata_kabe_tate(0, y, 3))))
                   Assert.Equal({0, 0}, {2, 4}.Select(Function(x) CInt(f.mapdata_kabe_tate(0, 2, x))))
                   ' The same edge clicked twice puts the single wall at (2, 7).
                   TwoClicks(f, WallPoint(f, 7, 2, "L"), WallPoint(f, 7, 2, "L"))
                   Assert.Equal({0, 1, 0}, {6, 7, 8}.Select(Function(x) CInt(f.mapdata_kabe_tate(0, 2, x))))
               End Sub)
    End Sub

    ' ---------------------------------------------------------------- walls on the map edge

    <Fact>
    Public Sub WallOnMapEdgeIsMirroredOnOppositeEdgeOnlyWhenMapLoops()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Dim m = f.map_max_x
                   PickPart(f, 0, 0)
                   Ui.SelectMode(f, 0)
                   WithLoop(f, True, Sub()
                                         ' The right edge of the last column is tate x m + 1. On a
                                         ' looping map it is copied to x 0.
                                         Ui.ClickMap(f, WallPoint(f, m, 3, "R"))
                                         ' The top edge of row 0 is yoko y 0, copied to y
                                         ' map_max_y + 1.
                                         Ui.ClickMap(f, WallPoint(f, 4, 0, "T"))
                                         Ui.ClickMap(f, WallPoint(f, m, 7, "R"))
                                         ' The right click on the left edge of (0, 7) removes the
                                         ' wall placed on the right edge of (m, 7) as well.
                                         Ui.ClickMap(f, WallPoint(f, 0, 7, "L"), MouseButtons.Right)
                                     End Sub)
                   Assert.Equal({1, 1}, {CInt(f.mapdata_kabe_tate(0, 3, m + 1)), CInt(f.mapdata_kabe_tate(0, 3, 0))})
                   Assert.Equal({0, 0}, {CInt(f.mapdata_kabe_tate(0, 7, m + 1)), CInt(f.mapdata_kabe_tate(0, 7, 0))})
                   Assert.Equal({1, 1}, {CInt(f.mapdata_kabe_yoko(0, 0, 4)), CInt(f.mapdata_kabe_yoko(0, f.map_max_y + 1, 4))})
                   WithLoop(f, False, Sub()
                                          ' Without looping, only the clicked edge gets a wall,
                                          ' and the opposite edge stays 0.
                                          Ui.ClickMap(f, WallPoint(f, m, 5, "R"))
                                          Ui.ClickMap(f, WallPoint(f, 6, f.map_max_y, "B"))
                                      End Sub)
                   Assert.Equal({1, 0}, {CInt(f.mapdata_kabe_tate(0, 5, m + 1)), CInt(f.mapdata_kabe_tate(0, 5, 0))})
                   Assert.Equal({1, 0}, {CInt(f.mapdata_kabe_yoko(0, f.map_max_y + 1, 6)), CInt(f.mapdata_kabe_yoko(0, 0, 6))})
               End Sub)
    End Sub

    ' ---------------------------------------------------------------- shift

    <Fact>
    Public Sub ShiftModeClickOnRightSideMovesFloorWrapsAndCarriesMessages()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Dim m = f.map_max_x
                   f.mapdata_yuka(0, 4, 3) = 1 : f.mapdata_yuka(0, 5, m) = 2 : f.mapdata_kabe_tate(0, 4, 3) = 1
                   Ui.Invoke(f, "Message_Input", m, 5, "端")
                   ' The point lies at five sixths of the width and mid-height, on the right part
                   ' of the screen.
                   Dim p As New Point(f.MapScreen.Width * 5 \ 6, f.MapScreen.Height \ 2)
                   WithLoop(f, True, Sub()
                                         Ui.SelectMode(f, 6)
                                         ' Moving the pointer there sets MapScreenNEWS before the
                                         ' click, and the click acts on that value.
                                         Ui.Raise(f.MapScreen, "MouseMove", New MouseEventArgs(MouseButtons.None, 0, p.X, p.Y, 0))
                                         Assert.Equal(6, f.MapScreenNEWS)
                                         Ui.ClickMap(f, p)
                                     End Sub)
                   ' Everything moves one cell right. Floor and wall at x 3 go to x 4, and the
                   ' floor at x m wraps to x 0.
                   Assert.Equal({0, 1, 2, 1}, {CInt(f.mapdata_yuka(0, 4, 3)), CInt(f.mapdata_yuka(0, 4, 4)), CInt(f.mapdata_yuka(0, 5, 0)), CInt(f.mapdata_kabe_tate(0, 4, 4))})
                   Assert.Equal({"端"}, MessagesAt(f, 0, 5))
                   ' The message moves with its cell, and the per-cell counts follow it.
                   Assert.Equal({0, 1}, {f.MessageIndex(0, 5, m), f.MessageIndex(0, 5, 0)})
               End Sub)
    End Sub

    <Fact>
    Public Sub ShiftUpOnLoopingMapCarriesTopEdgeWallsToBottomRow()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Dim m = f.map_max_y
                   f.mapdata_kabe_yoko(0, 0, 5) = 1 : f.mapdata_kabe_yoko(0, m + 1, 5) = 1 : f.mapdata_kabe_yoko(0, 1, 6) = 1
                   ' The point lies at centre width and a sixth of the height, on the top part of
                   ' the screen, so the rows move up one.
                   Dim p As New Point(f.MapScreen.Width \ 2, f.MapScreen.Height \ 6)
                   WithLoop(f, True, Sub()
                                         Ui.SelectMode(f, 6)
                                         Ui.Raise(f.MapScreen, "MouseMove", New MouseEventArgs(MouseButtons.None, 0, p.X, p.Y, 0))
                                         Ui.ClickMap(f, p)
                                     End Sub)
                   ' Row 0 wraps to row m, so the edge wall of column 5 ends at y m and leaves
                   ' both edges y 0 and m + 1 empty.
                   Assert.Equal({1, 0, 0}, {CInt(f.mapdata_kabe_yoko(0, m, 5)), CInt(f.mapdata_kabe_yoko(0, 0, 5)), CInt(f.mapdata_kabe_yoko(0, m + 1, 5))})
                   ' The wall between rows 0 and 1 becomes the top edge y 0 and is copied to y m +
                   ' 1.
                   Assert.Equal({1, 1, 0}, {CInt(f.mapdata_kabe_yoko(0, 0, 6)), CInt(f.mapdata_kabe_yoko(0, m + 1, 6)), CInt(f.mapdata_kabe_yoko(0, 1, 6))})
               End Sub)
    End Sub

    <Fact>
    Public Sub ShiftModeOnNonLoopingMapAsksFirstAndNoKeepsOldMode()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Dim modes As New List(Of Integer)
                   WithLoop(f, False, Sub()
                                          ' Choosing mode 6 on a non-looping map shows one box
                                          ' first. Answering No keeps mode 0.
                                          Assert.Single(Ui.AnswerBoxes(DialogResult.No, Sub() Ui.SelectMode(f, 6)))
                                          modes.Add(CInt(Ui.Invoke(f, "now_ControlMode")))
                                          Ui.AnswerBoxes(DialogResult.Yes, Sub() Ui.SelectMode(f, 6))
                                          modes.Add(CInt(Ui.Invoke(f, "now_ControlMode")))
                                      End Sub)
                   Assert.Equal({0, 6}, modes)
               End Sub)
    End Sub

    ' ---------------------------------------------------------------- text labels

    <Fact>
    Public Sub TextModeStoresLabelEnteredInDialog()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.SelectMode(f, 8)
                   Ui.Answer(Of InputMojiForm)(Sub(d)
                                                    d.InputMoji.Text = "宝"
                                                    d.btnOK.PerformClick()
                                                End Sub, Sub() Ui.ClickMap(f, Ui.CellPoint(f, 4, 5)))
                   ' The label is stored at (5, 4), y before x, and the selection state stays 0.
                   Assert.Equal("宝", f.mapdata_moji(0, 5, 4))
                   Assert.Equal(0, f.now_StartOrEnd_State)
               End Sub)
    End Sub

    <Fact>
    Public Sub TextDialogKeepsTwoCharactersDropsCommaAndSpaceAndCancelKeepsOldLabel()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.SelectMode(f, 8)
                   ' These inputs, traced through the assertions: "A,B" gives "A", " 扉x" gives
                   ' "扉", and "abc" gives "ab". The text is cut to two characters first, and
                   ' commas and spaces are removed afterwards.
                   Dim entered = {"A,B", " 扉x", "abc"}
                   Dim old As String = Nothing
                   For i = 0 To 2
                       Dim s = entered(i), cell = Ui.CellPoint(f, i, 1)
                       Ui.Answer(Of InputMojiForm)(Sub(d)
                                                        d.InputMoji.Text = s
                                                        d.btnOK.PerformClick()
                                                    End Sub, Sub() Ui.ClickMap(f, cell))
                   Next
                   Assert.Equal({"A", "扉", "ab"}, {f.mapdata_moji(0, 1, 0), f.mapdata_moji(0, 1, 1), f.mapdata_moji(0, 1, 2)})
                   Ui.Answer(Of InputMojiForm)(Sub(d)
                                                    old = d.InputMoji.Text
                                                    d.InputMoji.Text = "zz"
                                                    d.btnCancel.PerformClick()
                                                End Sub, Sub() Ui.ClickMap(f, Ui.CellPoint(f, 2, 1)))
                   ' The dialog opens with the existing label, and Cancel leaves that label in
                   ' place.
                   Assert.Equal({"ab", "ab"}, {old, f.mapdata_moji(0, 1, 2)})
               End Sub)
    End Sub

    ' ---------------------------------------------------------------- messages through the list

    <Fact>
    Public Sub MessageListNewAddsAnotherMessageToCell()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.Invoke(f, "Message_Input", 3, 4, "一")
                   Ui.SelectMode(f, 7)
                   Dim listed As String() = Nothing
                   ' Clicking a cell with messages opens the list. OK there opens an empty
                   ' InputMsgForm, and after it closes the list shows again, so three answers are
                   ' needed.
                   AnswerEach(Sub() Ui.ClickMap(f, Ui.CellPoint(f, 3, 4)),
                              Sub(d) DirectCast(d, MsgListForm).btnOK.PerformClick(),
                              Sub(d)
                                  DirectCast(d, InputMsgForm).InputMsg.Text = "二"
                                  DirectCast(d, InputMsgForm).btnOK.PerformClick()
                              End Sub,
                              Sub(d)
                                  listed = DirectCast(d, MsgListForm).MsgListBox.Items.Cast(Of String).ToArray()
                                  DirectCast(d, MsgListForm).btnCancel.PerformClick()
                              End Sub)
                   ' The list shows each message as its number in parentheses followed by its
                   ' text.
                   Assert.Equal({"(1) 一", "(2) 二"}, listed)
                   Assert.Equal(2, f.MessageIndex(0, 4, 3))
                   Assert.Equal({"一", "二"}, MessagesAt(f, 3, 4))
               End Sub)
    End Sub

    <Fact>
    Public Sub MessageListOpenAndDoubleClickEditChosenMessage()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.Invoke(f, "Message_Input", 3, 4, "一")
                   Ui.Invoke(f, "Message_Input", 3, 4, "二")
                   Ui.SelectMode(f, 7)
                   Dim shown As New List(Of String)
                   ' edit records the text the dialog opened with, then replaces it and accepts.
                   Dim edit = Function(text As String) As Action(Of Form)
                                  Return Sub(d)
                                             Dim i = DirectCast(d, InputMsgForm)
                                             shown.Add(i.InputMsg.Text)
                                             i.InputMsg.Text = text
                                             i.btnOK.PerformClick()
                                         End Sub
                              End Function
                   AnswerEach(Sub() Ui.ClickMap(f, Ui.CellPoint(f, 3, 4)),
                              Sub(d)
                                  Dim l = DirectCast(d, MsgListForm)
                                  l.MsgListBox.SelectedIndex = 1
                                  l.btnOpen.PerformClick()
                              End Sub,
                              edit("二改"),
                              Sub(d)
                                  Dim l = DirectCast(d, MsgListForm)
                                  l.MsgListBox.SelectedIndex = 0
                                  Ui.Raise(l.MsgListBox, "MouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
                              End Sub,
                              edit("一改"),
                              Sub(d) DirectCast(d, MsgListForm).btnCancel.PerformClick())
                   ' Open with index 1 showed the second message, and the double click with index
                   ' 0 showed the first.
                   Assert.Equal({"二", "一"}, shown)
                   Assert.Equal({"一改", "二改"}, MessagesAt(f, 3, 4))
                   ' Edits replace texts in place, so the cell's count stays 2.
                   Assert.Equal(2, f.MessageIndex(0, 4, 3))
               End Sub)
    End Sub

    <Fact>
    Public Sub MessageListDeleteAsksFirstAndLastDeleteClosesList()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.Invoke(f, "Message_Input", 3, 4, "一")
                   Ui.Invoke(f, "Message_Input", 3, 4, "二")
                   Ui.SelectMode(f, 7)
                   Dim counts As New List(Of Integer)
                   ' All three deletes happen inside one answer. Each delete opens a confirmation
                   ' box answered by the next Reply, and the answer continues once that box has
                   ' closed.
                   AnswerEach(Sub() Ui.ClickMap(f, Ui.CellPoint(f, 3, 4)),
                              Sub(d)
                                  Dim l = DirectCast(d, MsgListForm)
                                  l.MsgListBox.SelectedIndex = 0
                                  l.btnDelete.PerformClick()
                                  counts.Add(f.MessageIndex(0, 4, 3))
                                  l.MsgListBox.SelectedIndex = 0
                                  l.btnDelete.PerformClick()
                                  counts.Add(f.MessageIndex(0, 4, 3))
                                  l.MsgListBox.SelectedIndex = 0
                                  l.btnDelete.PerformClick()
                              End Sub,
                              Reply(DialogResult.No), Reply(DialogResult.Yes), Reply(DialogResult.Yes))
                   ' No kept the count at 2, and the first Yes brought it to 1.
                   Assert.Equal({2, 1}, counts)
                   ' The last Yes empties the cell and closes the list, so no further answer is
                   ' needed for it.
                   Assert.Equal(0, f.MessageIndex(0, 4, 3))
                   Assert.Empty(MessagesAt(f, 3, 4))
               End Sub)
    End Sub

    <Fact>
    Public Sub FullFloorRefusesNewMessageOnEmptyCellAndInList()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.Invoke(f, "Message_Input", 3, 4, "一")
                   ' Slot 0 holds the message on (3, 4), and every other slot is filled at (15,
                   ' 15), so the floor has no free slot.
                   For i = 1 To f.MessageDataMax
                       f.MessageDataXY(0, i, 0) = 15 : f.MessageDataXY(0, i, 1) = 15 : f.MessageData(0, i) = "満"
                   Next
                   f.MessageIndex_Set()
                   Ui.SelectMode(f, 7)
                   ' Clicking an empty cell shows one box instead of the message dialog.
                   Assert.Single(Ui.AnswerBoxes(DialogResult.OK, Sub() Ui.ClickMap(f, Ui.CellPoint(f, 6, 6))))
                   AnswerEach(Sub() Ui.ClickMap(f, Ui.CellPoint(f, 3, 4)),
                              Sub(d)
                                  ' In the list, OK is refused with a box, which the second answer
                                  ' closes. Cancel then closes the list.
                                  DirectCast(d, MsgListForm).btnOK.PerformClick()
                                  DirectCast(d, MsgListForm).btnCancel.PerformClick()
                              End Sub,
                              Reply(DialogResult.OK))
                   Assert.Equal({0, 1}, {f.MessageIndex(0, 6, 6), f.MessageIndex(0, 4, 3)})
               End Sub)
    End Sub
End Class
