''' <summary>Edit menu: undo and redo, rotation, and the floor tools (swap, cut, copy, clear, insert, delete, base point, offset, centre correction).</summary>
Public Class EditTests
    ''' <summary>Runs test on a new map of the given number of floors, shown at floor 1 from its top-left cell; gives back the floor count afterwards.</summary>
    Private Shared Sub OnNewMap(floors As Integer, test As Action(Of MainForm))
        ' The setup, the test and the restore in Finally all run as one delegate handed to Ui.Run,
        ' so the restore still runs when an assertion inside test throws.
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   ' map_max_floor is the highest floor index, not a count, so OnNewMap(10, ...)
                   ' stores 9 and gives floor indices 0 to 9, shown as floors 1 to 10.
                   Dim keep = f.map_max_floor
                   f.map_max_floor = floors - 1
                   f.map_pos_x = 0 : f.map_pos_y = 0
                   ' The floor count is changed before moving to floor 0, so the refresh done by
                   ' GoFloor already sees the new count.
                   GoFloor(f, 0)
                   Try
                       test(f)
                   Finally
                       ' The floor count is put back before Ui.NewMap is called again; then the
                       ' first wall part is picked and floor 0 is shown, so the next test starts
                       ' with the same part selected and the same view.
                       f.map_max_floor = keep
                       PickPart(f, "ItemList_KabeX", 0)
                       Ui.NewMap()
                       GoFloor(f, 0)
                   End Try
               End Sub)
    End Sub

    Private Shared Sub GoFloor(f As MainForm, floor As Integer)
        ' FloorChange_After is the form's own step after a floor change; setting now_floor alone
        ' would leave the screen and floor controls on the old floor.
        f.now_floor = floor
        f.FloorChange_After(False)
    End Sub

    ''' <summary>One text per floor (0 to Floor_Max) of every per-floor array the editor keeps.</summary>
    Private Shared Function Floors(f As MainForm) As String()
        ' Floor_Max bounds the size of the per-floor arrays, not map_max_floor, so floors outside
        ' the map in use are compared too, and changing map_max_floor alone never changes the
        ' result.
        Dim texts = Enumerable.Range(0, f.Floor_Max + 1).Select(Function(i) New Text.StringBuilder()).ToArray()
        ' Floor_XY_Type is included here but not set by Mark, so a test that moves a floor also
        ' checks that the floor's coordinate type moves with it.
        For Each a As Array In New Array() {f.mapdata_kabe_tate, f.mapdata_kabe_yoko, f.mapdata_yuka, f.mapdata_Space, f.mapdata_Object, f.mapdata_moji,
                                            f.MessageData, f.MessageDataXY, f.FloorName, f.Floor_OutsideFile_Name, f.FloorCenterCorrection, f.FloorOffset, f.Floor_XY_Type}
            ' n is the number of elements each floor owns: Length divided by the size of the first
            ' dimension. For an array of 10 floors of 20 x 20 cells, Length is 4000 and n is 400;
            ' for a one-dimensional array such as FloorName, n is 1. i starts again at 0 for each
            ' array.
            Dim n = a.Length \ a.GetLength(0), i = 0
            ' For Each walks a multi-dimensional array with the last index changing fastest, so
            ' the first n elements belong to floor 0, the next n to floor 1, and so on, and i \ n
            ' gives the floor.
            For Each v In a
                ' The "|" after every value, even an empty one, keeps each value at its position,
                ' so a value that moves to another cell changes the text even when the set of
                ' values is unchanged.
                texts(i \ n).Append(v).Append("|")
                i += 1
            Next
        Next
        ' Plain strings let Assert.Equal compare one floor, or all floors in order, and show the
        ' differing text when a check fails.
        Return texts.Select(Function(t) t.ToString()).ToArray()
    End Function

    ''' <summary>Puts data numbered n in every per-floor array of floor fl (but the coordinate type).</summary>
    Private Shared Sub Mark(f As MainForm, fl As Integer, n As Integer)
        ' Each array gets its mark at a different cell, and every array is indexed floor, y, x.
        ' Here the vertical wall sits at y 1, x 2 and the horizontal wall at y 3, x 4. Deriving
        ' the value from n lets a test tell floors apart after they are moved.
        f.mapdata_kabe_tate(fl, 1, 2) = CByte(n) : f.mapdata_kabe_yoko(fl, 3, 4) = CByte(n)
        f.mapdata_yuka(fl, 5, 6) = CByte(n) : f.mapdata_Space(fl, 7, 8) = CByte(n) : f.mapdata_Object(fl, 9, 10) = CByte(n)
        f.mapdata_moji(fl, 11, 12) = "字" & n
        ' Message 0 of the floor is placed at x 13, y 14; other tests look for it through
        ' MessageIndex(floor, 14, 13), which is 1 for message 0.
        f.MessageData(fl, 0) = "話" & n : f.MessageDataXY(fl, 0, 0) = 13 : f.MessageDataXY(fl, 0, 1) = 14
        f.FloorName(fl) = "名" & n : f.Floor_OutsideFile_Name(fl) = "f" & n & ".txt"
        f.FloorCenterCorrection(fl, 0) = n : f.FloorCenterCorrection(fl, 1) = -n
        f.FloorOffset(fl, 0) = n : f.FloorOffset(fl, 1) = 2 * n
        ' MessageIndex is the per-cell lookup built from MessageData and MessageDataXY. It is
        ' rebuilt after the message is set so that lookup agrees with the arrays just written.
        f.MessageIndex_Set()
    End Sub

    Private Shared Sub PlaceMarker(f As MainForm, floor As Integer, x As Integer, y As Integer, muki As Integer)
        ' PrintSw turns on the marker's display; several tests check that a floor operation turns
        ' it off again when the marker's floor is lost or overwritten.
        f.NowPos_X = x : f.NowPos_Y = y : f.NowPos_Floor = floor : f.NowPos_Muki = muki : f.NowPos_PrintSw = True
    End Sub

    ''' <summary>Picks a part in the parts list (column field ItemList_KabeX, ItemList_YukaX...), as the user clicks it.</summary>
    Private Shared Sub PickPart(f As MainForm, column As String, row As Integer)
        ' The parts list and its layout fields are fetched through Ui.Invoke by member name.
        Dim list = Ui.Invoke(f, "ItemList")
        ' The point lies 8 pixels right of and below the part's column and row origin, inside the
        ' part's drawn box, so the list resolves it to that part.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, CInt(Ui.Invoke(f, column)) + 8, CInt(Ui.Invoke(f, "ItemList_PrintY")(row)) + 8, 0)
        ' MouseMove is raised before MouseDown, in the order a real pointer moves over the list
        ' and then presses.
        Ui.Raise(list, "MouseMove", e)
        Ui.Raise(list, "MouseDown", e)
    End Sub

    ''' <summary>Opens the two-floor dialog with open, sets its numbers (1-based) and clicks OK; answers the box that follows with answer.</summary>
    Private Shared Function TwoFloors(from As Integer, [to] As Integer, answer As DialogResult, open As Action) As List(Of String)
        ' Ui.AnswerBoxes answers every message box raised during the call with answer and gives
        ' back their texts, so callers can count the confirmation boxes the floor tool showed. An
        ' empty list means the tool stopped before asking.
        Return Ui.AnswerBoxes(answer, Sub() Ui.Answer(Of FloorReplacementForm)(Sub(d)
                                                                                    d.Set_Num_1.Value = from
                                                                                    d.Set_Num_2.Value = [to]
                                                                                    d.btnOK.PerformClick()
                                                                                End Sub, open))
    End Function

    ' ---- Undo and redo ----

    <Fact>
    Public Sub UndoTakesBackAPutAndRedoPutsItAgain()
        ' Mode 0 is the put mode and row 1 of the floor column is a floor part, so a click on cell
        ' 3, 3 writes a floor cell on floor index 0.
        OnNewMap(10, Sub(f)
                         Ui.SelectMode(f, 0)
                         PickPart(f, "ItemList_YukaX", 1)
                         Dim before = Floors(f)(0)
                         Ui.ClickMap(f, Ui.CellPoint(f, 3, 3))
                         Dim after = Floors(f)(0)
                         Assert.NotEqual(before, after)
                         ' Undo must restore the whole floor text, including every other per-floor
                         ' array, not just the changed cell; redo must give back exactly the text
                         ' after the put.
                         f.取り消しToolStripMenuItem.PerformClick()
                         Assert.Equal(before, Floors(f)(0))
                         f.取り消しを戻すRToolStripMenuItem.PerformClick()
                         Assert.Equal(after, Floors(f)(0))
                     End Sub)
    End Sub

    ''' <summary>
    ''' On a new map the history holds no steps. A put made after an undo discards the undone step,
    ''' so redo is disabled and the undone cell 4, 4 stays empty. Two undos then lead back through
    ''' the first put to the blank map.
    ''' </summary>
    <Fact>
    Public Sub UndoHistoryStartsAtTheNewMapAndAPutAfterUndoDropsTheRedo()
        OnNewMap(10, Sub(f)
                         Assert.False(f.取り消しToolStripMenuItem.Enabled)
                         Ui.SelectMode(f, 0)
                         PickPart(f, "ItemList_YukaX", 1)
                         Dim blank = Floors(f)(0)
                         Ui.ClickMap(f, Ui.CellPoint(f, 2, 2))
                         Dim one = Floors(f)(0)
                         Ui.ClickMap(f, Ui.CellPoint(f, 4, 4))
                         f.取り消しToolStripMenuItem.PerformClick()
                         Ui.ClickMap(f, Ui.CellPoint(f, 6, 6))
                         Assert.False(f.取り消しを戻すRToolStripMenuItem.Enabled)
                         Assert.Equal(0, f.mapdata_yuka(0, 4, 4))
                         f.取り消しToolStripMenuItem.PerformClick()
                         Assert.Equal(one, Floors(f)(0))
                         f.取り消しToolStripMenuItem.PerformClick()
                         Assert.Equal(blank, Floors(f)(0))
                         Assert.False(f.取り消しToolStripMenuItem.Enabled)
                     End Sub)
    End Sub

    ''' <summary>
    ''' The put is made on floor index 1 and the view then goes back to floor 0. The first undo only
    ''' brings the view back to floor 1, leaving the put in place; the second undo takes the put
    ''' away.
    ''' </summary>
    <Fact>
    Public Sub UndoGoesBackToTheFloorOfTheEdit()
        OnNewMap(10, Sub(f)
                         Ui.Raise(Ui.Invoke(f, "FloorPlus_btn"), "Click")
                         Ui.SelectMode(f, 0)
                         PickPart(f, "ItemList_YukaX", 1)
                         Dim blank = Floors(f)(1)
                         Ui.ClickMap(f, Ui.CellPoint(f, 3, 3))
                         Dim put = Floors(f)(1)
                         Ui.Raise(Ui.Invoke(f, "FloorMinus_btn"), "Click")
                         Assert.Equal(0, f.now_floor)
                         f.取り消しToolStripMenuItem.PerformClick()
                         Assert.Equal(1, f.now_floor)
                         Assert.Equal(put, Floors(f)(1))
                         f.取り消しToolStripMenuItem.PerformClick()
                         Assert.Equal(blank, Floors(f)(1))
                     End Sub)
    End Sub

    ''' <summary>
    ''' Sixteen puts fill cells x 0 to 7 on rows y 0 and 1 of floor index 1. The check reads
    ''' mapdata_yuka(1, i \ 8, i Mod 8), that is y then x, matching the x, y order of CellPoint.
    ''' </summary>
    <Fact>
    Public Sub FullHistoryKeepsItsOldestStepWhenAVisitToAnotherFloorIsDropped()
        OnNewMap(10, Sub(f)
                         Dim plus = Ui.Invoke(f, "FloorPlus_btn"), minus = Ui.Invoke(f, "FloorMinus_btn")
                         Ui.Raise(plus, "Click")
                         Ui.SelectMode(f, 0)
                         PickPart(f, "ItemList_YukaX", 1)
                         For i = 0 To 15
                             Ui.ClickMap(f, Ui.CellPoint(f, i Mod 8, i \ 8))
                         Next
                         ' Floor 1 is left and entered again unchanged: the step for floor 1 is dropped from the full history.
                         Ui.Raise(minus, "Click")
                         ' Twenty undos are more than the steps made, so they run the history to
                         ' its oldest step. Exactly one put cell left means the blank floor was
                         ' pushed out of the full history but the first put was kept.
                         Ui.Raise(plus, "Click")
                         For i = 1 To 20
                             f.取り消しToolStripMenuItem.PerformClick()
                         Next
                         ' Sixteen puts and the floor visit have pushed out only the blank floor: the oldest step left is the first put.
                         Assert.Equal(1, Enumerable.Range(0, 16).Count(Function(i) f.mapdata_yuka(1, i \ 8, i Mod 8) <> 0))
                     End Sub)
    End Sub

    ' ---- Rotation ----

    <Fact>
    Public Sub FourRightTurnsOrARightAndALeftTurnGiveTheMapBack()
        ' The walls at line index 20 are on the outer border lines of the 20 x 20 map, so four
        ' turns also check that border walls come back to their places.
        OnNewMap(10, Sub(f)
                         Mark(f, 0, 6)
                         f.mapdata_kabe_yoko(0, 20, 19) = 6
                         f.mapdata_kabe_tate(0, 19, 20) = 8
                         PlaceMarker(f, 0, 3, 4, 0)
                         Dim before = Floors(f)
                         For i = 1 To 4
                             f.マップを右回りに回転ToolStripMenuItem.PerformClick()
                         Next
                         Assert.Equal(before, Floors(f))
                         ' The marker is checked apart from Floors because its position and facing
                         ' are fields, not per-floor arrays.
                         Assert.Equal({3, 4, 0}, {f.NowPos_X, f.NowPos_Y, f.NowPos_Muki})
                         ' A right turn followed by a left turn must undo each other exactly,
                         ' walls and marker included.
                         f.マップを右回りに回転ToolStripMenuItem.PerformClick()
                         f.マップを左回りに回転ToolStripMenuItem.PerformClick()
                         Assert.Equal(before, Floors(f))
                         Assert.Equal({3, 4, 0}, {f.NowPos_X, f.NowPos_Y, f.NowPos_Muki})
                     End Sub)
    End Sub

    <Fact>
    Public Sub QuarterTurnsMoveCellsWallsMarkerAndMessages()
        ' Right turn traced for a floor cell at y 5, x 6: new y = old x = 6 and new x = 19 - old y
        ' = 14. Walls use 20 in place of 19 because there are 21 wall lines across 20 cells. The
        ' vertical wall at y 1, x 2 becomes a horizontal one at y 2, x 18, and the horizontal wall
        ' at y 3, x 4 becomes a vertical one at y 4, x 17 with code 7.
        OnNewMap(10, Sub(f)
                         ' Map 20 x 20 (max 19). Wall code 6 is one-sided: it turns into 7 when it changes direction.
                         Mark(f, 0, 6)
                         PlaceMarker(f, 0, 3, 4, 0)
                         f.マップを右回りに回転ToolStripMenuItem.PerformClick()
                         Assert.Equal(6, f.mapdata_yuka(0, 6, 19 - 5))
                         Assert.Equal(6, f.mapdata_kabe_yoko(0, 2, 19 - 1))
                         Assert.Equal(7, f.mapdata_kabe_tate(0, 4, 20 - 3))
                         Assert.Equal("字6", f.mapdata_moji(0, 12, 19 - 11))
                         ' The message at x 13, y 14 moves to x 5, y 13, and MessageIndex is
                         ' rebuilt for that cell, read as y 13, x 5.
                         Assert.Equal({19 - 14, 13}, {f.MessageDataXY(0, 0, 0), f.MessageDataXY(0, 0, 1)})
                         Assert.Equal(1, f.MessageIndex(0, 13, 19 - 14))
                         ' The marker at x 3, y 4, facing 0, goes to x 15, y 3, facing 1.
                         Assert.Equal({19 - 4, 3, 1}, {f.NowPos_X, f.NowPos_Y, f.NowPos_Muki})

                         ' A fresh map resets the data the right turn moved, so the left turn is
                         ' traced from the same marks.
                         Ui.NewMap()
                         Mark(f, 0, 6)
                         PlaceMarker(f, 0, 3, 4, 0)
                         f.マップを左回りに回転ToolStripMenuItem.PerformClick()
                         ' Left turn traced: new y = 19 - old x and new x = old y. The floor cell
                         ' at y 5, x 6 goes to y 13, x 5. The vertical wall at y 1, x 2 goes to
                         ' the horizontal line y 18, x 1 with code 7, the horizontal wall becomes
                         ' vertical at y 15, x 3, and the marker goes to x 4, y 16 facing 2.
                         Assert.Equal(6, f.mapdata_yuka(0, 19 - 6, 5))
                         Assert.Equal(7, f.mapdata_kabe_yoko(0, 20 - 2, 1))
                         Assert.Equal(6, f.mapdata_kabe_tate(0, 19 - 4, 3))
                         Assert.Equal({14, 19 - 13}, {f.MessageDataXY(0, 0, 0), f.MessageDataXY(0, 0, 1)})
                         Assert.Equal({4, 19 - 3, 2}, {f.NowPos_X, f.NowPos_Y, f.NowPos_Muki})
                     End Sub)
    End Sub

    <Fact>
    Public Sub MessageTurnsWithItsCellOnAWideMap()
        ' map_max_y 9 makes the map 20 cells wide and 10 high, so a turn must swap the sizes, and
        ' a message must still land on its own cell rather than on a square-map position.
        OnNewMap(10, Sub(f)
                         Dim keep = f.map_max_y
                         Try
                             f.map_max_y = 9
                             For Each turn In {f.マップを右回りに回転ToolStripMenuItem, f.マップを左回りに回転ToolStripMenuItem}
                                 Ui.NewMap()
                                 ' A cell that stays inside the 20 x 10 map after this turn.
                                 Dim x = If(turn Is f.マップを右回りに回転ToolStripMenuItem, 2, 12)
                                 f.mapdata_yuka(0, 3, x) = 1
                                 f.MessageData(0, 0) = "話" : f.MessageDataXY(0, 0, 0) = x : f.MessageDataXY(0, 0, 1) = 3
                                 turn.PerformClick()
                                 ' The floor cell read at the message's new y and x must be the
                                 ' cell marked 1, so the message and its cell turned together.
                                 Assert.Equal(1, CInt(f.mapdata_yuka(0, f.MessageDataXY(0, 0, 1), f.MessageDataXY(0, 0, 0))))
                             Next
                         Finally
                             ' map_max_y is restored in Finally because OnNewMap restores only the
                             ' floor count.
                             f.map_max_y = keep
                         End Try
                     End Sub)
    End Sub

    ' ---- Swap two floors ----

    <Fact>
    Public Sub SwapExchangesTwoFloorsAndTheMarkerAndViewFollow()
        ' The dialog numbers are 1-based, so floors 1 and 3 are indices 0 and 2. One confirmation
        ' box is shown, the two floor texts trade places and floor index 1 stays as it was. The
        ' marker on floor index 0 and the open view both move to index 2.
        OnNewMap(10, Sub(f)
                         Mark(f, 0, 1) : Mark(f, 2, 3)
                         PlaceMarker(f, 0, 5, 5, 0)
                         Dim before = Floors(f)
                         Dim texts = TwoFloors(1, 3, DialogResult.Yes, Sub() f.Floor_Replacement_Btn.PerformClick())
                         Assert.Equal(1, texts.Count)
                         Dim after = Floors(f)
                         Assert.Equal(before(2), after(0))
                         Assert.Equal(before(0), after(2))
                         Assert.Equal(before(1), after(1))
                         Assert.Equal(2, f.NowPos_Floor)
                         Assert.Equal(2, f.now_floor)
                     End Sub)
    End Sub

    <Fact>
    Public Sub SwapOfTwoOtherFloorsKeepsTheOpenFloorAndRenumbersDefaultNames()
        ' Swapping floors 2 and 4 (indices 1 and 3) while floor index 0 is open leaves the view
        ' and its name box alone. The custom name moves to index 1, and the default name that came
        ' from index 1 is renumbered to 4階 for its new place.
        OnNewMap(10, Sub(f)
                         f.FloorName(3) = "宝物庫"
                         TwoFloors(2, 4, DialogResult.Yes, Sub() f.Floor_Replacement_Btn.PerformClick())
                         Assert.Equal(0, f.now_floor)
                         Assert.Equal("1階", f.FloorName_Text.Text)
                         Assert.Equal("宝物庫", f.FloorName(1))
                         Assert.Equal("4階", f.FloorName(3))
                     End Sub)
    End Sub

    <Fact>
    Public Sub SwapDoesNothingForTheSameFloorOrWhenRefused()
        ' Picking the same floor twice returns before any box is shown, so the list is empty.
        ' Answering No to the single box leaves every floor unchanged.
        OnNewMap(10, Sub(f)
                         Mark(f, 0, 1) : Mark(f, 2, 3)
                         Dim before = Floors(f)
                         Assert.Empty(TwoFloors(3, 3, DialogResult.Yes, Sub() f.Floor_Replacement_Btn.PerformClick()))
                         Assert.Equal(before, Floors(f))
                         Assert.Equal(1, TwoFloors(1, 3, DialogResult.No, Sub() f.Floor_Replacement_Btn.PerformClick()).Count)
                         Assert.Equal(before, Floors(f))
                     End Sub)
    End Sub

    ' ---- Cut, copy and paste a floor ----

    <Fact>
    Public Sub CopiedFloorIsPastedOnAnotherFloor()
        ' Copy asks nothing, so the answer list is empty. Mode 2 pastes the copied floor when the
        ' map is clicked. Pasting at cell 0, 0 keeps every mark at its own coordinates on floor
        ' index 1, while the source floor and the target's default name stay as they were.
        OnNewMap(10, Sub(f)
                         Mark(f, 0, 5)
                         Dim source = Floors(f)(0)
                         Assert.Empty(Ui.AnswerBoxes(DialogResult.Yes, Sub() f.Floor_Copy_Btn.PerformClick()))
                         GoFloor(f, 1)
                         Ui.SelectMode(f, 2)
                         Ui.ClickMap(f, Ui.CellPoint(f, 0, 0))
                         Assert.Equal(source, Floors(f)(0))
                         Assert.Equal({5, 5, 5, 5, 5}, {f.mapdata_kabe_tate(1, 1, 2), f.mapdata_kabe_yoko(1, 3, 4), f.mapdata_yuka(1, 5, 6), f.mapdata_Space(1, 7, 8), f.mapdata_Object(1, 9, 10)})
                         Assert.Equal("字5", f.mapdata_moji(1, 11, 12))
                         Assert.Equal({13, 14}, {f.MessageDataXY(1, 0, 0), f.MessageDataXY(1, 0, 1)})
                         Assert.Equal("話5", f.MessageData(1, 0))
                         Assert.Equal("2階", f.FloorName(1))
                     End Sub)
    End Sub

    ''' <summary>
    ''' Cut asks first; No leaves everything. Yes clears the cells, walls, text, message and its
    ''' MessageIndex entry on floor index 0 but keeps the floor name, and the cut data can then be
    ''' pasted on floor index 2 at cell 0, 0.
    ''' </summary>
    <Fact>
    Public Sub CutFloorAsksFirstEmptiesItAndPastesElsewhere()
        OnNewMap(10, Sub(f)
                         Mark(f, 0, 5)
                         Dim before = Floors(f)
                         Assert.Equal(1, Ui.AnswerBoxes(DialogResult.No, Sub() f.Floor_Cut_Btn.PerformClick()).Count)
                         Assert.Equal(before, Floors(f))

                         Ui.AnswerBoxes(DialogResult.Yes, Sub() f.Floor_Cut_Btn.PerformClick())
                         Assert.Equal({0, 0, 0}, {f.mapdata_yuka(0, 5, 6), f.mapdata_kabe_tate(0, 1, 2), f.MessageIndex(0, 14, 13)})
                         Assert.Equal("", f.MessageData(0, 0) & f.mapdata_moji(0, 11, 12))
                         Assert.Equal("名5", f.FloorName(0))
                         GoFloor(f, 2)
                         Ui.SelectMode(f, 2)
                         Ui.ClickMap(f, Ui.CellPoint(f, 0, 0))
                         Assert.Equal(5, f.mapdata_yuka(2, 5, 6))
                         Assert.Equal("字5話5", f.mapdata_moji(2, 11, 12) & f.MessageData(2, 0))
                     End Sub)
    End Sub

    ' ---- Copy a floor onto another ----

    <Fact>
    Public Sub CopyToFloorOverwritesTheTargetAndReturnsToTheOpenFloor()
        ' Floor 1 is copied onto floor 3, that is index 0 onto index 2, after one confirmation
        ' box. The source keeps its data, the view stays on index 0, and the marker, which stood
        ' on the overwritten floor, is turned off with X set to 9999.
        OnNewMap(10, Sub(f)
                         Mark(f, 0, 1) : Mark(f, 2, 3)
                         PlaceMarker(f, 2, 5, 5, 0)
                         Dim before = Floors(f)
                         Assert.Equal(1, TwoFloors(1, 3, DialogResult.Yes, Sub() f.Floor_CopyToFloor_Btn.PerformClick()).Count)
                         Dim after = Floors(f)
                         Assert.Equal(before(0), after(2))
                         Assert.Equal(before(0), after(0))
                         Assert.Equal(0, f.now_floor)
                         Assert.False(f.NowPos_PrintSw)
                         Assert.Equal(9999, f.NowPos_X)
                     End Sub)
    End Sub

    <Fact>
    Public Sub CopyToFloorRenumbersADefaultNameAndDoesNothingWhenRefused()
        ' Floor index 0 is copied onto index 1. After No, nothing changes. After Yes, index 1
        ' takes the blank data of index 0, and the default name 1階 is renumbered to 2階 rather than
        ' copied as it is.
        OnNewMap(10, Sub(f)
                         Mark(f, 1, 2)
                         Dim before = Floors(f)
                         TwoFloors(1, 2, DialogResult.No, Sub() f.Floor_CopyToFloor_Btn.PerformClick())
                         Assert.Equal(before, Floors(f))
                         TwoFloors(1, 2, DialogResult.Yes, Sub() f.Floor_CopyToFloor_Btn.PerformClick())
                         Assert.Equal("2階", f.FloorName(1))
                         Assert.Equal(0, f.mapdata_yuka(1, 5, 6))
                     End Sub)
    End Sub

    ' ---- Clear a floor ----

    <Fact>
    Public Sub ClearFloorEmptiesOnlyTheOpenFloorAfterAsking()
        ' The blank text of index 1 is taken before any mark, so clearing is compared with a new
        ' floor, name included. Only the open floor, index 1, is cleared; floors 0 and 2 keep
        ' their data, and the marker standing on the cleared floor is turned off.
        OnNewMap(10, Sub(f)
                         Dim blank = Floors(f)(1)
                         Mark(f, 0, 1) : Mark(f, 1, 2) : Mark(f, 2, 3)
                         PlaceMarker(f, 1, 5, 5, 0)
                         GoFloor(f, 1)
                         Dim before = Floors(f)
                         Ui.AnswerBoxes(DialogResult.No, Sub() f.Floor_Ini_Btn.PerformClick())
                         Assert.Equal(before, Floors(f))
                         Ui.AnswerBoxes(DialogResult.Yes, Sub() f.Floor_Ini_Btn.PerformClick())
                         Dim after = Floors(f)
                         Assert.Equal(blank, after(1))
                         Assert.Equal({before(0), before(2)}, {after(0), after(2)})
                         Assert.False(f.NowPos_PrintSw)
                     End Sub)
    End Sub

    ' ---- Floor base point, offset and centre correction ----

    <Fact>
    Public Sub BasePointClickedOnACentreFloorReadsZeroZero()
        ' Item 5 of the coordinate-type list is a centre-origin type, which shows the
        ' centre-correction panel. Clicking cell x 3, y 4 in base-point mode gives the correction
        ' 19 \ 2 - 3 = 6 and 4 - 19 \ 2 - 1 = -6, so that cell then reads East 0, North 0 in the
        ' pointer readout.
        OnNewMap(10, Sub(f)
                         Try
                             Ui.Pick(f.Floor_XY_Type_Set, 5)
                             Assert.True(f.CenterCorrection_Panel.Visible)
                             f.フロアの基点を変更ToolStripMenuItem.PerformClick()
                             Ui.ClickMap(f, Ui.CellPoint(f, 3, 4))
                             Assert.Equal({19 \ 2 - 3, 4 - 19 \ 2 - 1}, {f.FloorCenterCorrection(0, 0), f.FloorCenterCorrection(0, 1)})
                             Assert.Equal(CStr(f.FloorCenterCorrection(0, 0)), f.CenterCorrection_x.Text)
                             Ui.Raise(f.MapScreen, "MouseMove", New MouseEventArgs(MouseButtons.None, 0, Ui.CellPoint(f, 3, 4).X, Ui.CellPoint(f, 3, 4).Y, 0))
                             Assert.Equal(f.lng_text(f.text_East) & "0, " & f.lng_text(f.text_North) & "0", f.MousePoint_XY.Text)
                             ' Only the open floor's correction is set; floor index 1 keeps 0.
                             Assert.Equal(0, f.FloorCenterCorrection(1, 0))
                         Finally
                             ' The type is put back in Finally so a failed check cannot leave
                             ' later tests on a centre-origin map.
                             Ui.Pick(f.Floor_XY_Type_Set, 0)
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub BasePointOnAStandardMapSwitchesItToCentreOrigins()
        ' Choosing a base point on a standard map switches it to centre origins. Floor 0 gets the
        ' same 6, -6 as above, and every other floor gets 19 \ 2 = 9 and 19 - 19 \ 2 - 1 = 9, the
        ' correction that puts the origin on the bottom-left cell.
        OnNewMap(10, Sub(f)
                         Dim keep = {f.Default_map_XY_Type, f.Default_map_XY_Type_Center}
                         Try
                             f.フロアの基点を変更ToolStripMenuItem.PerformClick()
                             Ui.ClickMap(f, Ui.CellPoint(f, 3, 4))
                             Assert.True(f.CenterCorrection_Panel.Visible)
                             Assert.Equal({19 \ 2 - 3, 4 - 19 \ 2 - 1}, {f.FloorCenterCorrection(0, 0), f.FloorCenterCorrection(0, 1)})
                             ' The other floors take the old origin, the bottom-left cell.
                             Assert.Equal({19 \ 2, 19 - 19 \ 2 - 1}, {f.FloorCenterCorrection(1, 0), f.FloorCenterCorrection(1, 1)})
                         Finally
                             ' The default coordinate fields are restored and MainForm_set is
                             ' called through Ui.Invoke so the form applies them again before the
                             ' next test.
                             f.Default_map_XY_Type = keep(0) : f.Default_map_XY_Type_Center = keep(1)
                             Ui.Invoke(f, "MainForm_set")
                         End Try
                     End Sub)
    End Sub

    <Fact>
    Public Sub OffsetDialogOkAppliesAndCancelLeaves()
        ' The offset dialog opens with the open floor's current offset as Decimal values. OK
        ' writes the new X and Y back, and Cancel leaves them even after a field was edited.
        OnNewMap(10, Sub(f)
                         f.FloorOffset(0, 0) = 2 : f.FloorOffset(0, 1) = 3
                         Ui.Answer(Of FloorOffsetSetForm)(Sub(d)
                                                              Assert.Equal({2D, 3D}, {d.Set_X.Value, d.Set_Y.Value})
                                                              d.Set_X.Value = 7 : d.Set_Y.Value = 9
                                                              d.btnOK.PerformClick()
                                                          End Sub, Sub() f.OffsetChangeBtn.PerformClick())
                         Assert.Equal({7, 9}, {f.FloorOffset(0, 0), f.FloorOffset(0, 1)})
                         Ui.Answer(Of FloorOffsetSetForm)(Sub(d)
                                                              d.Set_X.Value = 1
                                                              d.btnCancel.PerformClick()
                                                          End Sub, Sub() f.OffsetChangeBtn.PerformClick())
                         Assert.Equal({7, 9}, {f.FloorOffset(0, 0), f.FloorOffset(0, 1)})
                     End Sub)
    End Sub

    <Fact>
    Public Sub CentreCorrectionDialogSetsTheOpenFloor()
        ' A click on the centre-correction label opens the dialog for the open floor, index 1. The
        ' reopened dialog shows the stored values, Cancel keeps them, and floor index 0 stays 0.
        OnNewMap(10, Sub(f)
                         GoFloor(f, 1)
                         Ui.Answer(Of CenterCorrectionSetForm)(Sub(d)
                                                                   d.Set_X.Value = -40 : d.Set_Y.Value = 120
                                                                   d.btnOK.PerformClick()
                                                               End Sub, Sub() Ui.Raise(f.CenterCorrection_y, "Click"))
                         Assert.Equal({-40, 120}, {f.FloorCenterCorrection(1, 0), f.FloorCenterCorrection(1, 1)})
                         Ui.Answer(Of CenterCorrectionSetForm)(Sub(d)
                                                                   Assert.Equal({-40D, 120D}, {d.Set_X.Value, d.Set_Y.Value})
                                                                   d.Set_X.Value = 0
                                                                   d.btnCancel.PerformClick()
                                                               End Sub, Sub() Ui.Raise(f.CenterCorrection_x, "Click"))
                         Assert.Equal({-40, 120}, {f.FloorCenterCorrection(1, 0), f.FloorCenterCorrection(1, 1)})
                         Assert.Equal(0, f.FloorCenterCorrection(0, 0))
                     End Sub)
    End Sub

    ' ---- Insert and delete a floor ----

    <Fact>
    Public Sub InsertingAtFloor2AndDeletingItGivesTheMapBack()
        ' With four floors marked 1 to 4 and floor 2 (index 1) open, insert puts a blank floor at
        ' index 1 and moves indices 1 to 3 up by one. The default-looking name 3階 on index 2 is
        ' renumbered to 4階 at index 3, and the marker moves from floor 3 to 4.
        OnNewMap(4, Sub(f)
                        Dim blank = Floors(f)(1)
                        For fl = 0 To 3
                            Mark(f, fl, fl + 1)
                        Next
                        f.FloorName(2) = "3階"
                        PlaceMarker(f, 3, 5, 5, 2)
                        GoFloor(f, 1)
                        Dim before = Floors(f)
                        Ui.AnswerBoxes(DialogResult.Yes, Sub() f.Floor_Insert_Btn.PerformClick())
                        Dim after = Floors(f)
                        Assert.Equal(4, f.map_max_floor)
                        Assert.Equal(before(0), after(0))
                        Assert.Equal(blank, after(1))
                        Assert.Equal({before(1), before(3)}, {after(2), after(4)})
                        Assert.Equal("4階", f.FloorName(3))
                        Assert.Equal({4, 5, 5}, {f.NowPos_Floor, f.NowPos_X, f.NowPos_Y})
                        ' MessageIndex is rebuilt after the shift: the message of the old index 3
                        ' is found on index 4, and the new blank floor has none.
                        Assert.Equal(1, f.MessageIndex(4, 14, 13))
                        Assert.Equal(0, f.MessageIndex(1, 14, 13))

                        ' Deleting the open blank floor moves every floor back down. Floors must
                        ' then equal the text before the insert, so the renumbered name must
                        ' return to 3階 and the marker to floor 3.
                        Ui.AnswerBoxes(DialogResult.Yes, Sub() f.Floor_Delete_Btn.PerformClick())
                        Assert.Equal(3, f.map_max_floor)
                        Assert.Equal(before, Floors(f))
                        Assert.Equal(3, f.NowPos_Floor)
                    End Sub)
    End Sub

    <Fact>
    Public Sub DeletingTheMarkersFloorClearsTheMarkerAndTheTopFloorLeavesTheView()
        ' The top floor (index 2) is open and holds the marker. The first line of the box names
        ' the floor 1-based as 3. After delete, the view moves to the new top floor, index 1, and
        ' the marker is turned off with X 9999 and floor 0.
        OnNewMap(3, Sub(f)
                        Mark(f, 0, 1) : Mark(f, 2, 3)
                        PlaceMarker(f, 2, 5, 5, 0)
                        GoFloor(f, 2)
                        Dim texts = Ui.AnswerBoxes(DialogResult.Yes, Sub() f.Floor_Delete_Btn.PerformClick())
                        Assert.Equal(f.lng_text(f.text_floor) & "3" & f.lng_text(f.text_floor_delete_1), texts.Single().Split({vbCr, vbLf}, StringSplitOptions.None)(0))
                        Assert.Equal(1, f.map_max_floor)
                        Assert.Equal(1, f.now_floor)
                        Assert.False(f.NowPos_PrintSw)
                        Assert.Equal({9999, 0}, {f.NowPos_X, f.NowPos_Floor})
                        Assert.Equal("名1", f.FloorName(0))
                    End Sub)
    End Sub

    <Fact>
    Public Sub InsertAndDeleteRefuseAtThirtyFloorsOnOneFloorOrWhenAnsweredNo()
        ' At 30 floors the insert shows one box naming the 30-floor limit and changes nothing.
        ' Floors covers every array up to Floor_Max, so setting map_max_floor directly below does
        ' not change the compared text.
        OnNewMap(30, Sub(f)
                         Mark(f, 29, 9)
                         Dim before = Floors(f)
                         Dim texts = Ui.AnswerBoxes(DialogResult.Yes, Sub() f.Floor_Insert_Btn.PerformClick())
                         Assert.Equal(f.lng_text(f.text_floor_insert_4) & "30" & f.lng_text(f.text_floor_insert_5), texts.Single())
                         Assert.Equal(29, f.map_max_floor)
                         Assert.Equal(before, Floors(f))

                         ' With one floor left (map_max_floor 0), delete returns before any box is
                         ' shown.
                         f.map_max_floor = 0
                         Assert.Empty(Ui.AnswerBoxes(DialogResult.Yes, Sub() f.Floor_Delete_Btn.PerformClick()))
                         Assert.Equal(0, f.map_max_floor)

                         ' With six floors neither limit applies, so answering No is the only
                         ' reason insert and delete leave the map as it was.
                         f.map_max_floor = 5
                         Ui.AnswerBoxes(DialogResult.No, Sub() f.Floor_Insert_Btn.PerformClick())
                         Ui.AnswerBoxes(DialogResult.No, Sub() f.Floor_Delete_Btn.PerformClick())
                         Assert.Equal(5, f.map_max_floor)
                         Assert.Equal(before, Floors(f))
                     End Sub)
    End Sub
End Class
