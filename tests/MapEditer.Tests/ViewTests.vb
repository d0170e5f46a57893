Imports System.Drawing.Imaging

''' <summary>The parts palette, the View, Settings, Move and Position menus, and the 3D view window.</summary>
Public Class ViewTests
    Private Shared Function Field(target As Object, name As String) As Object
        Return Ui.Invoke(target, name)
    End Function

    ''' <summary>The pixels of a picture box's image, to tell whether it was drawn again.</summary>
    Private Shared Function Shot(pic As PictureBox) As Byte()
        ' Encoding the image as PNG turns it into a byte array, so two shots taken before and
        ' after a change can be compared with Assert.NotEqual.
        Using ms As New MemoryStream()
            pic.Image.Save(ms, ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>Points at row <paramref name="row"/> of palette column <paramref name="column"/> (0 wall, 1 floor, 2 space, 3 object) and presses button.</summary>
    Private Shared Sub PickPart(f As MainForm, column As Integer, row As Integer, Optional button As MouseButtons = MouseButtons.Left)
        ' The array literal maps the column number to the form member that holds that column's
        ' left X, so column 1 reads ItemList_YukaX; adding 8 here and to the row's Y puts the
        ' point 8 pixels inside the entry instead of on its border.
        Dim x = CInt(Field(f, {"ItemList_KabeX", "ItemList_YukaX", "ItemList_SpaceX", "ItemList_ObjectX"}(column))) + 8
        Dim e As New MouseEventArgs(button, 1, x, f.ItemList_PrintY(row) + 8, 0)
        ' MouseMove is raised before MouseDown with the same arguments, so the palette has the
        ' pointer over the entry before it sees the press.
        Ui.Raise(Field(f, "ItemList"), "MouseMove", e)
        Ui.Raise(Field(f, "ItemList"), "MouseDown", e)
    End Sub

    ''' <summary>Marks a cell of the map screen, runs action and tells whether the whole map was drawn again.</summary>
    Private Shared Function Redrawn(f As MainForm, action As Action) As Boolean
        ' The probe cell is one right of and one below the map's scroll position, so it lies on
        ' the visible screen whatever the scroll is.
        Dim p = Ui.CellPoint(f, f.map_pos_x + 1, f.map_pos_y + 1)
        ' The test relies on this odd ARGB value (255, 1, 2, 3) never being what a redraw paints
        ' there, so the pixel keeps it only when nothing was drawn again.
        CType(f.MapScreen.Image, Bitmap).SetPixel(p.X, p.Y, Color.FromArgb(255, 1, 2, 3))
        action()
        ' Both colours come from ARGB values and carry no name, so the comparison rests on the
        ' ARGB value alone.
        Return CType(f.MapScreen.Image, Bitmap).GetPixel(p.X, p.Y) <> Color.FromArgb(255, 1, 2, 3)
    End Function

    ''' <summary>Opens a menu as the user does: its Paint handler sets which items are enabled.</summary>
    Private Shared Sub OpenMenu(item As ToolStripItem)
        ' The 10 by 10 bitmap only gives the Paint event a real Graphics object; whatever is drawn
        ' on it is discarded with it.
        Using bmp As New Bitmap(10, 10), g = Graphics.FromImage(bmp)
            Ui.Raise(item, "Paint", New PaintEventArgs(g, New Rectangle(0, 0, 10, 10)))
        End Using
    End Sub

    Private Shared Function Part(f As MainForm) As Integer()
        ' The mode matches the palette column, as the tests check: picking column 1 gives mode 1
        ' and the number shown in that row.
        Return {CInt(Field(f, "now_ItemMode")), CInt(Field(f, "now_ItemNumber"))}
    End Function

    ''' <summary>Picks the key layout and the collision switch, runs action and puts both back.</summary>
    Private Shared Sub WithKeys(f As MainForm, layout As Integer, collision As Boolean, action As Action)
        ' The old layout and switch are read first so the Finally block can put them back even
        ' when action throws.
        Dim oldLayout = f.MapMove_KeyConfigType(0), oldCollision = f.Traffic_YorN_UseSw
        Ui.Pick(f.KeySetting, layout)
        ' Index 0 of the collision list turns collision on and index 1 turns it off, as the If
        ' maps it here and in the restore.
        Ui.Pick(f.Traffic_YorN_Use_Sw, If(collision, 0, 1))
        Try
            action()
        Finally
            Ui.Pick(f.KeySetting, oldLayout)
            Ui.Pick(f.Traffic_YorN_Use_Sw, If(oldCollision, 0, 1))
        End Try
    End Sub

    Private Shared Sub PlaceMarker(f As MainForm, x As Integer, y As Integer, Optional muki As Integer = 0)
        ' The marker is written straight into the form's fields on the floor now shown and made
        ' visible; muki 0 is the facing that WithViewWindow's summary calls north.
        f.NowPos_X = x : f.NowPos_Y = y : f.NowPos_Floor = f.now_floor : f.NowPos_Muki = muki : f.NowPos_PrintSw = True
    End Sub

    ' ---- Job 1: the parts palette ----

    <Fact>
    Public Sub ClickingAPaletteEntrySelectsThatPart()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            PickPart(f, 1, 3)
            ' Print_ItemList_Yuka holds the part numbers in display order, so row 3 selects
            ' whatever number that array shows there.
            Assert.Equal({1, f.Print_ItemList_Yuka(3)}, Part(f))
            PickPart(f, 0, 0)
            Assert.Equal({0, f.Print_ItemList_Kabe(0)}, Part(f))
        End Sub)
    End Sub

    <Fact>
    Public Sub PalettePagesTurnWrapAndFollowThePageStrip()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            ' A space part on page 0, row 5, is selected first so the page turns below can show
            ' that the selection follows the row.
            PickPart(f, 2, 5)
            Ui.Raise(Field(f, "ItemList_PageUp_btn"), "Click")
            Assert.Equal(1, Field(f, "now_ItemModeList_Page"))
            ' PageUp raises the page index, and the selection keeps row 5 on the new page: with 16
            ' entries a page, index 16 + 5 = 21.
            Assert.Equal({2, f.Print_ItemList_Space(16 + 5)}, Part(f))
            Ui.Raise(Field(f, "ItemList_PageDown_btn"), "Click")
            ' PageDown lowers the index: from page 1 the first click goes to 0 and the second
            ' wraps to ItemList_Page_Max.
            Ui.Raise(Field(f, "ItemList_PageDown_btn"), "Click")
            Assert.Equal(f.ItemList_Page_Max, Field(f, "now_ItemModeList_Page"))
            ' PageUp from the last page wraps round to page 0.
            Ui.Raise(Field(f, "ItemList_PageUp_btn"), "Click")
            Assert.Equal(0, Field(f, "now_ItemModeList_Page"))
            ' The page strip is clicked by X position; x 37 lands on page 2, and x 500, past the
            ' last page, is expected to land on the last page.
            Ui.Raise(f.icon_page, "MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 37, 5, 0))
            Assert.Equal(2, Field(f, "now_ItemModeList_Page"))
            Ui.Raise(f.icon_page, "MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 500, 5, 0))
            Assert.Equal(f.ItemList_Page_Max, Field(f, "now_ItemModeList_Page"))
            ' Row 5 is kept here too: index ItemList_Page_Max * 16 + 5.
            Assert.Equal({2, f.Print_ItemList_Space(f.ItemList_Page_Max * 16 + 5)}, Part(f))
            ' Key 1 sends the palette back to its first page.
            Ui.Invoke(f, "ProcessDialogKey", Keys.D1)
            Assert.Equal(0, Field(f, "now_ItemModeList_Page"))
        End Sub)
    End Sub

    <Fact>
    Public Sub CtrlFunctionKeyStoresThePartAndTheKeyRecallsIt()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            ' Slot 2 is the F3 slot; its contents are saved so the Finally block leaves it as it
            ' was.
            Dim old = {f.FunctionKey_PartsNum(2), f.FunctionKey_PartsType(2)}
            Try
                PickPart(f, 3, 4)
                ' Ctrl+F3 stores the current part: its number goes into FunctionKey_PartsNum and
                ' its column (3, object) into FunctionKey_PartsType.
                Ui.Raise(f, "KeyDown", New KeyEventArgs(Keys.F3 Or Keys.Control))
                Assert.Equal({f.Print_ItemList_Object(4), 3}, {f.FunctionKey_PartsNum(2), f.FunctionKey_PartsType(2)})
                ' Turning the page and picking another part first makes sure the recall below is
                ' what brings the object part back.
                Ui.Raise(Field(f, "ItemList_PageUp_btn"), "Click")
                PickPart(f, 1, 7)
                ' Plain F3 recalls the stored part, returns the palette to page 0 and puts the
                ' cursor on row 4, where that object is shown.
                Ui.Raise(f, "KeyDown", New KeyEventArgs(Keys.F3))
                Assert.Equal({3, f.Print_ItemList_Object(4)}, Part(f))
                Assert.Equal(0, Field(f, "now_ItemModeList_Page"))
                Assert.Equal(4, f.ItemList_SelectPartsPrintPos)
            Finally
                f.FunctionKey_PartsNum(2) = old(0) : f.FunctionKey_PartsType(2) = old(1)
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub FunctionKeyStripStoresOnEmptySlotRecallsAndClearsAfterYes()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            ' Slots on the strip are 27 pixels wide and start at the left margin mapyohaku_l, so
            ' slot 5 begins at 5 * 27 = 135 past the margin; the extra 8 lands inside it.
            Dim slot5 As New MouseEventArgs(MouseButtons.Left, 1, 5 * 27 + f.mapyohaku_l + 8, 24, 0)
            Dim old = {f.FunctionKey_PartsNum(5), f.FunctionKey_PartsType(5)}
            ' -1 marks an empty slot, so the first click stores the current part instead of
            ' recalling one.
            f.FunctionKey_PartsNum(5) = -1
            Try
                PickPart(f, 1, 2)
                Ui.Raise(f.FunctionKey_PartsList, "MouseClick", slot5)
                Assert.Equal({f.Print_ItemList_Yuka(2), 1}, {f.FunctionKey_PartsNum(5), f.FunctionKey_PartsType(5)})
                ' Once the slot is filled, a left click recalls: the wall picked here is replaced
                ' by the stored floor part.
                PickPart(f, 0, 9)
                Ui.Raise(f.FunctionKey_PartsList, "MouseClick", slot5)
                Assert.Equal({1, f.Print_ItemList_Yuka(2)}, Part(f))
                Dim right As New MouseEventArgs(MouseButtons.Right, 1, slot5.X, slot5.Y, 0)
                ' A right click asks before clearing the slot; answering No leaves the stored part
                ' in place.
                Ui.AnswerBoxes(DialogResult.No, Sub() Ui.Raise(f.FunctionKey_PartsList, "MouseClick", right))
                Assert.Equal(f.Print_ItemList_Yuka(2), f.FunctionKey_PartsNum(5))
                ' Exactly one box must be shown, and answering Yes sets both the number and the
                ' type of the slot to -1.
                Assert.Single(Ui.AnswerBoxes(DialogResult.Yes, Sub() Ui.Raise(f.FunctionKey_PartsList, "MouseClick", right)))
                Assert.Equal({-1, -1}, {f.FunctionKey_PartsNum(5), f.FunctionKey_PartsType(5)})
            Finally
                f.FunctionKey_PartsNum(5) = old(0) : f.FunctionKey_PartsType(5) = old(1)
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub PaletteEntriesAreRearrangedAndPutBackToStandard()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            ' ToArray copies the order, so the Finally block can write it back into the same
            ' array.
            Dim order = f.Print_ItemList_Kabe.ToArray()
            Try
                PickPart(f, 0, 0)
                Dim first = f.Print_ItemList_Kabe(0), second = f.Print_ItemList_Kabe(1)
                ' A right click on the selected entry switches to rearrangement mode and shows the
                ' move buttons.
                PickPart(f, 0, 0, MouseButtons.Right)
                Assert.True(f.ItemList_RearrangementMode)
                Assert.True(CType(Field(f, "PartsList_DownBtn"), Control).Visible)
                ' Down swaps entries 0 and 1, and the selection follows the moved part to position
                ' 1.
                Ui.Raise(Field(f, "PartsList_DownBtn"), "Click")
                Assert.Equal({second, first}, {f.Print_ItemList_Kabe(0), f.Print_ItemList_Kabe(1)})
                Assert.Equal(1, f.ItemList_SelectPartsPrintPos)
                ' Up from the first slot of page 0 wraps to the last slot of the last page.
                Ui.Invoke(f, "ProcessDialogKey", Keys.Up)
                ' The first Up moves the part from 1 back to 0; the second wraps it to index 79,
                ' the last of 80 entries, so with 16 entries a page ItemList_Page_Max is 4 and the
                ' position is 15.
                Ui.Invoke(f, "ProcessDialogKey", Keys.Up)
                Assert.Equal(first, f.Print_ItemList_Kabe(79))
                Assert.Equal({f.ItemList_Page_Max, 15}, {CInt(Field(f, "now_ItemModeList_Page")), f.ItemList_SelectPartsPrintPos})
                ' A second right click on the selected entry leaves rearrangement mode.
                PickPart(f, 0, 15, MouseButtons.Right)
                Assert.False(f.ItemList_RearrangementMode)

                ' Answering No to the reset keeps the rearranged order.
                Ui.AnswerBoxes(DialogResult.No, Sub() f.PartsList_SetDefault.PerformClick())
                Assert.Equal(first, f.Print_ItemList_Kabe(79))
                ' Yes puts the wall entries back to 1 to 80 in order; the selected part stays the
                ' same, but the palette goes back to page 0, position 0.
                Ui.AnswerBoxes(DialogResult.Yes, Sub() f.PartsList_SetDefault.PerformClick())
                Assert.Equal(Enumerable.Range(1, 80), f.Print_ItemList_Kabe)
                Assert.Equal({0, first}, Part(f))
                Assert.Equal({0, 0}, {CInt(Field(f, "now_ItemModeList_Page")), f.ItemList_SelectPartsPrintPos})
            Finally
                ' CopyTo writes the saved order back into the form's own array rather than
                ' replacing it.
                order.CopyTo(f.Print_ItemList_Kabe, 0)
            End Try
        End Sub)
    End Sub
    ' ---- Job 2: the View, Settings, Move and Position menus ----

    <Fact>
    Public Sub PartsSizeAndTypeChangeTheTilesAndTheBackColour()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            ' Array.IndexOf turns the current size 16, 24 or 32 into the list index 0, 1 or 2 that
            ' the Finally block chooses again.
            Dim old = {Array.IndexOf({16, 24, 32}, f.MapPartsSize), f.PartsType, f.Export_HtmlColor_BackUp}
            Try
                ' The cell count at the current size is kept to check that it comes back when 16
                ' is chosen again.
                Dim cells = f.mapscreen_size_x
                Ui.Pick(f.PartsSizeList, 1)
                ' The cells shown at 16 px, counted at 24 px and rounded up: 20 cells give 14.
                Assert.Equal({24, CInt(Math.Ceiling((cells + 1) * 16 / 24)) - 1}, {f.MapPartsSize, f.mapscreen_size_x})
                ' Going back to 16 before choosing 32 makes the 32 case start from the 16 screen
                ' instead of from 24.
                Ui.Pick(f.PartsSizeList, 0)
                Ui.Pick(f.PartsSizeList, 2)
                Assert.Equal(32, f.MapPartsSize)
                ' After a size change the map image must be as wide as its picture box.
                Assert.Equal(f.MapScreen.Width, f.MapScreen.Image.Width)
                Ui.Pick(f.PartsSizeList, 0)
                Assert.Equal({16, cells}, {f.MapPartsSize, f.mapscreen_size_x})
                Ui.Pick(f.PartsTypeList, 1)
                ' The colours are compared by ToArgb, because Color equality also compares names
                ' and Color.Black is a named colour.
                Assert.Equal({1, Color.Black.ToArgb()}, {f.PartsType, f.MapScreen.BackColor.ToArgb()})
                Ui.Pick(f.PartsTypeList, 0)
                Assert.Equal({0, Color.White.ToArgb()}, {f.PartsType, f.MapScreen.BackColor.ToArgb()})
                ' Index 1 of the HTML colour list is stored as Export_HtmlColor_BackUp.
                Ui.Pick(f.HtmlColorList, 1)
                Assert.Equal(1, f.Export_HtmlColor_BackUp)
            Finally
                Ui.Pick(f.PartsSizeList, old(0)) : Ui.Pick(f.PartsTypeList, old(1)) : Ui.Pick(f.HtmlColorList, old(2))
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub SwitchingBetween24And32KeepsTheScreenSizeOf16()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            Ui.Pick(f.PartsSizeList, 0)
            ' The maximum and current screen sizes at 16 px are the reference that every route
            ' must come back to.
            Dim at16 = {f.mapscreen_size_x_max, f.mapscreen_size_y_max, f.mapscreen_size_x, f.mapscreen_size_y}
            ' Each pair is tried in both orders, 24 then 32 and 32 then 24.
            For Each way In {({1, 2}), ({2, 1})}
                Ui.Pick(f.PartsSizeList, way(0))
                Ui.Pick(f.PartsSizeList, way(1))
                ' The values reached by the indirect route are kept to compare with those reached
                ' straight from 16.
                Dim atWay = {f.mapscreen_size_x_max_zoom, f.mapscreen_size_x}
                ' The same size reached straight from 16 gives the same screen.
                Ui.Pick(f.PartsSizeList, 0)
                ' Returning to 16 must give the same sizes as at the start, whatever sizes were
                ' chosen in between.
                Assert.Equal(at16, {f.mapscreen_size_x_max, f.mapscreen_size_y_max, f.mapscreen_size_x, f.mapscreen_size_y})
                Ui.Pick(f.PartsSizeList, way(1))
                Assert.Equal(atWay, {f.mapscreen_size_x_max_zoom, f.mapscreen_size_x})
                Ui.Pick(f.PartsSizeList, 0)
            Next
        End Sub)
    End Sub

    <Fact>
    Public Sub LayerMarkTextAndOrderSwitchesSetTheirFlagAndRedrawTheMap()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            f.now_floor = 0
            ' The map arrays take floor, y, x, so this puts text at x 8, y 2 and one message at
            ' (10, 2) on floor 0; MessageIndex_Set runs only after the message arrays are filled.
            f.mapdata_moji(0, 2, 8) = "字字" : f.MessageData(0, 0) = "m" : f.MessageDataXY(0, 0, 0) = 10 : f.MessageDataXY(0, 0, 1) = 2
            f.MessageIndex_Set()
            ' The two arrays line up: the switch at index i sets the flag named at index i.
            Dim switches = {f.YukaPrint_Sw, f.SpacePrint_Sw, f.ObjectPrint_Sw, f.MojiPrint_Sw, f.MessageMarkPrint_Sw, f.MousecursorPrint_Sw}
            Dim flags = {"YukaPrintSw", "SpacePrintSw", "ObjectPrintSw", "MojiPrintSw", "MessageMarkPrintSw", "CursorFramePrintSw"}
            ' Each flag's value is kept so the Finally block can put its switch back, index 0 for
            ' shown and 1 for hidden.
            Dim shownBefore = flags.Select(Function(n) CBool(Field(f, n))).ToArray()
            Dim old = {f.MojiPrintStyleSw, f.PartsNarabiSw, f.MessageMarkType}
            Try
                For i = 0 To switches.Length - 1
                    ' Each switch starts at 0, so both picks below are real changes: 1 must redraw
                    ' and clear the flag, 0 must redraw and set it.
                    Ui.Pick(switches(i), 0)
                    Assert.True(Redrawn(f, Sub() Ui.Pick(switches(i), 1)), flags(i))
                    Assert.False(CBool(Field(f, flags(i))), flags(i))
                    Assert.True(Redrawn(f, Sub() Ui.Pick(switches(i), 0)), flags(i))
                    Assert.True(CBool(Field(f, flags(i))), flags(i))
                Next
                ' Redrawn probes only one cell, so the text layer is also checked by comparing the
                ' whole image before and after hiding the text.
                Dim shown = Shot(f.MapScreen)
                Ui.Pick(f.MojiPrint_Sw, 1)
                Assert.NotEqual(shown, Shot(f.MapScreen))
                Ui.Pick(f.MojiPrint_Sw, 0)
                ' Style 0 is chosen first so that choosing 2 is a change and must redraw.
                Ui.Pick(f.MojiPrintStyle_Sw, 0)
                Assert.True(Redrawn(f, Sub() Ui.Pick(f.MojiPrintStyle_Sw, 2)))
                Assert.Equal(2, f.MojiPrintStyleSw)
                Ui.Pick(f.KabeYusen_Sw, 0)
                Assert.True(Redrawn(f, Sub() Ui.Pick(f.KabeYusen_Sw, 1)))
                Assert.Equal(1, f.PartsNarabiSw)
                ' Mark type 0 is chosen first so that choosing 1 is a change.
                Ui.Pick(f.MsgMarkTypeList, 0)
                Assert.True(Redrawn(f, Sub() Ui.Pick(f.MsgMarkTypeList, 1)))
                Assert.Equal(1, f.MessageMarkType)
                ' Choosing the value already set draws nothing.
                Assert.False(Redrawn(f, Sub() Ui.Pick(f.MsgMarkTypeList, 1)))
            Finally
                Ui.Pick(f.MojiPrintStyle_Sw, old(0)) : Ui.Pick(f.KabeYusen_Sw, old(1)) : Ui.Pick(f.MsgMarkTypeList, old(2))
                For i = 0 To switches.Length - 1
                    Ui.Pick(switches(i), If(shownBefore(i), 0, 1))
                Next
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub MessagePopUpSwitchAndTimeAreSet()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            ' The switch and the time are read first; index 0 of the switch means on and 1 off, as
            ' the restore maps it.
            Dim popUp = CBool(Field(f, "MessagePopUpSw")), time = CInt(Field(f, "MessagePopUpTime_Num"))
            Try
                Ui.Pick(f.MessagePopUp_Sw, 1)
                Assert.False(CBool(Field(f, "MessagePopUpSw")))
                ' Time index 3 is kept as the number 3, and the tooltip's AutoPopDelay becomes
                ' 10000 milliseconds.
                Ui.Pick(f.MessagePopUp_Time, 3)
                Assert.Equal(3, Field(f, "MessagePopUpTime_Num"))
                Assert.Equal(10000, f.MsgToolTip.AutoPopDelay)
            Finally
                Ui.Pick(f.MessagePopUp_Sw, If(popUp, 0, 1)) : Ui.Pick(f.MessagePopUp_Time, time)
            End Try
            ' This check runs after the Finally block, so it shows the restore brought the flag
            ' back.
            Assert.Equal(popUp, CBool(Field(f, "MessagePopUpSw")))
        End Sub)
    End Sub

    <Fact>
    Public Sub FunctionKeyListIsHiddenAndShown()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            Dim shown = CBool(Field(f, "FunctionKey_PanelPrintSw"))
            Try
                Ui.Pick(f.FunctionPrint_Sw, 1)
                Assert.False(CBool(Field(f, "FunctionKey_PanelPrintSw")))
                Assert.False(f.FunctionKey_PartsList.Visible)
            Finally
                ' The Finally block always shows the list, so the check below starts from a known
                ' state; if it was hidden before the test, it is hidden again.
                Ui.Pick(f.FunctionPrint_Sw, 0)
            End Try
            Assert.True(f.FunctionKey_PartsList.Visible)
            If Not shown Then Ui.Pick(f.FunctionPrint_Sw, 1)
        End Sub)
    End Sub

    ''' <summary>A 40 by 40 map, larger than the screen, for the Move menu.</summary>
    Private Shared Sub WithBigMap(f As MainForm, action As Action)
        ' The map size and the three coordinate flags are kept so the Finally block can restore
        ' them.
        Dim old = {f.map_max_x, f.map_max_y}, xy = {f.map_XY_Type, f.map_XY_Type_RorL, f.map_XY_Type_Center}
        ' A largest index of 39 gives 40 cells each way, more than the screen shows; MainForm_set
        ' runs after the size changes.
        f.map_max_x = 39 : f.map_max_y = 39 : f.now_floor = 0
        Ui.Invoke(f, "MainForm_set")
        Try
            action()
        Finally
            ' A fresh map is made first, then the old size, flags and a zero scroll are restored,
            ' and the Move menu is opened again so its Paint handler resets which items are
            ' enabled.
            Ui.NewMap()
            f.map_max_x = old(0) : f.map_max_y = old(1)
            f.map_XY_Type = xy(0) : f.map_XY_Type_RorL = xy(1) : f.map_XY_Type_Center = xy(2)
            f.map_pos_x = 0 : f.map_pos_y = 0
            Ui.Invoke(f, "MainForm_set")
            OpenMenu(f.移動ToolStripMenuItem)
        End Try
    End Sub

    <Fact>
    Public Sub MoveMenuGoesToTheCornersOfTheDrawnPartsAndToTheBasePoint()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            WithBigMap(f, Sub()
                ' These three flags choose the coordinate layout; with them, the base point puts
                ' the scroll at (0, 20).
                f.map_XY_Type = True : f.map_XY_Type_RorL = True : f.map_XY_Type_Center = False
                OpenMenu(f.移動ToolStripMenuItem)
                f.基点へ移動ToolStripMenuItem.PerformClick()
                Assert.Equal({0, 20}, {f.map_pos_x, f.map_pos_y})
                ' With nothing drawn, the corner commands leave the scroll where it was.
                f.マップの右上へ移動ToolStripMenuItem.PerformClick()
                Assert.Equal({0, 20}, {f.map_pos_x, f.map_pos_y})
                ' Two floor cells, at x 5, y 6 and x 30, y 37, mark the edges of the drawn area.
                f.mapdata_yuka(0, 6, 5) = 1 : f.mapdata_yuka(0, 37, 30) = 1
                f.マップの左上へ移動ToolStripMenuItem.PerformClick()
                Assert.Equal({5, 6}, {f.map_pos_x, f.map_pos_y})
                f.マップの右下へ移動ToolStripMenuItem.PerformClick()
                ' The right and bottom edges end on the last screen cell: 30 - 19 = 11 and 37 - 19
                ' = 18, so the screen shows 20 cells each way.
                Assert.Equal({11, 18}, {f.map_pos_x, f.map_pos_y})
                f.マップの左下へ移動ToolStripMenuItem.PerformClick()
                Assert.Equal({5, 18}, {f.map_pos_x, f.map_pos_y})
                f.マップの右上へ移動ToolStripMenuItem.PerformClick()
                Assert.Equal({11, 6}, {f.map_pos_x, f.map_pos_y})
                ' The scroll bars follow the new position.
                Assert.Equal({11, 6}, {f.MapX_ScrollBar.Value, f.MapY_ScrollBar.Value})
                PlaceMarker(f, 35, 3)
                ' The menu is opened again after the marker is placed so its Paint handler sees
                ' the shown marker.
                OpenMenu(f.移動ToolStripMenuItem)
                f.NowPos_MoveBtn.PerformClick()
                ' With the marker at (35, 3) the scroll ends at (20, 0); 20 is also the largest X
                ' scroll that keeps 20 screen cells inside 40 columns.
                Assert.Equal({20, 0}, {f.map_pos_x, f.map_pos_y})
            End Sub)
        End Sub)
    End Sub

    <Fact>
    Public Sub MovingTheMapDataPutsTheClickedCellOnTheBasePoint()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            Dim xy = {f.map_XY_Type, f.map_XY_Type_RorL, f.map_XY_Type_Center}
            f.map_XY_Type = True : f.map_XY_Type_RorL = True : f.map_XY_Type_Center = False : f.now_floor = 0
            Try
                ' The floor value 2 at x 3, y 15 and the marker at (4, 14) let the test trace both
                ' moving by the same offset.
                f.mapdata_yuka(0, 15, 3) = 2
                PlaceMarker(f, 4, 14)
                f.指定した座標を基にマップデータを基点へ移動ToolStripMenuItem.PerformClick()
                Assert.True(CBool(Field(f, "MapMove_Sw")))
                Ui.AnswerBoxes(DialogResult.No, Sub() Ui.ClickMap(f, Ui.CellPoint(f, 3, 15)))
                Assert.Equal(2, f.mapdata_yuka(0, 15, 3))
                ' Yes moves the data so the clicked cell lands on the base point (0, map_max_y);
                ' the marker moves by the same offset: x 4 - 3 = 1, y 14 + (map_max_y - 15) =
                ' map_max_y - 1.
                Ui.AnswerBoxes(DialogResult.Yes, Sub() Ui.ClickMap(f, Ui.CellPoint(f, 3, 15)))
                Assert.Equal(2, f.mapdata_yuka(0, f.map_max_y, 0))
                Assert.Equal(0, f.mapdata_yuka(0, 15, 3))
                Assert.Equal({1, f.map_max_y - 1}, {f.NowPos_X, f.NowPos_Y})
                ' Clicking the menu item again leaves move mode.
                f.指定した座標を基にマップデータを基点へ移動ToolStripMenuItem.PerformClick()
                Assert.False(CBool(Field(f, "MapMove_Sw")))
            Finally
                f.map_XY_Type = xy(0) : f.map_XY_Type_RorL = xy(1) : f.map_XY_Type_Center = xy(2)
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub MarkerIsSetByAClickAfterTheMenuAndShownOrHidden()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            f.now_floor = 0
            Assert.False(f.NowPos_PrintSw)
            ' The menu item only enters select mode; the next map click sets the marker's x, y and
            ' floor, shows it and leaves the mode, without writing a floor part.
            f.現在地マーカーをセットToolStripMenuItem.PerformClick()
            Assert.True(CBool(Field(f, "NowPos_SelectMode")))
            Ui.ClickMap(f, Ui.CellPoint(f, 6, 7))
            Assert.Equal({6, 7, 0}, {f.NowPos_X, f.NowPos_Y, f.NowPos_Floor})
            Assert.True(f.NowPos_PrintSw)
            Assert.False(CBool(Field(f, "NowPos_SelectMode")))
            Assert.Equal(0, f.mapdata_yuka(0, 7, 6))

            ' While the marker is hidden, the arrow key leaves it where it is.
            Ui.Pick(f.NowPosPrint_Sw, 1)
            Assert.False(f.NowPos_PrintSw)
            Ui.Invoke(f, "ProcessDialogKey", Keys.Up)
            Assert.Equal({6, 7}, {f.NowPos_X, f.NowPos_Y})
            ' Space turns the marker's display on and off in turn.
            Ui.Invoke(f, "ProcessDialogKey", Keys.Space)
            Assert.True(f.NowPos_PrintSw)
            Ui.Invoke(f, "ProcessDialogKey", Keys.Space)
            Assert.False(f.NowPos_PrintSw)
            Ui.Pick(f.NowPosPrint_Sw, 0)
            Assert.True(f.NowPos_PrintSw)
        End Sub)
    End Sub

    <Fact>
    Public Sub CollisionStopsAtBlockingWallsAndOneWayWallsOnlyFromOneSide()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            f.now_floor = 0
            ' Traffic_YorN_Kabe gives a passing code for each wall part; IndexOf finds the first
            ' part with code 1, 2 or 0, and the +1 turns that index into the value written into
            ' the map.
            Dim blocking = Array.IndexOf(f.Traffic_YorN_Kabe, 1) + 1
            Dim oneWay = Array.IndexOf(f.Traffic_YorN_Kabe, 2) + 1
            Dim open = Array.IndexOf(f.Traffic_YorN_Kabe, 0) + 1
            WithKeys(f, 1, True, Sub()
                ' A vertical wall at x 6 on row 5 stands between (5, 5) and (6, 5); with the
                ' marker facing 1 and collision on, Right leaves it at x 5.
                f.mapdata_kabe_tate(0, 5, 6) = CByte(blocking)
                PlaceMarker(f, 5, 5, 1)
                Ui.Invoke(f, "ProcessDialogKey", Keys.Right)
                Assert.Equal(5, f.NowPos_X)
                ' With collision turned off, the same key takes the marker through the wall to x
                ' 6.
                Ui.Pick(f.Traffic_YorN_Use_Sw, 1)
                Ui.Invoke(f, "ProcessDialogKey", Keys.Right)
                Assert.Equal(6, f.NowPos_X)
                Ui.Pick(f.Traffic_YorN_Use_Sw, 0)

                ' With an open wall in place, two Left presses take the marker from x 6 back to x
                ' 5.
                f.mapdata_kabe_tate(0, 5, 6) = CByte(open)
                Ui.Invoke(f, "ProcessDialogKey", Keys.Left)
                Ui.Invoke(f, "ProcessDialogKey", Keys.Left)
                Assert.Equal(5, f.NowPos_X)
                ' Code 2 lets the marker through leftwards and upwards only.
                f.mapdata_kabe_tate(0, 5, 6) = CByte(oneWay)
                Ui.Invoke(f, "ProcessDialogKey", Keys.Right)
                Ui.Invoke(f, "ProcessDialogKey", Keys.Right)
                Assert.Equal({5, 1}, {f.NowPos_X, f.NowPos_Muki})
                ' From the other side, facing 2, a single Left takes the marker through the code 2
                ' wall to x 5.
                PlaceMarker(f, 6, 5, 2)
                Ui.Invoke(f, "ProcessDialogKey", Keys.Left)
                Assert.Equal(5, f.NowPos_X)
            End Sub)
        End Sub)
    End Sub

    <Fact>
    Public Sub StairsTakeTheMarkerAndTheViewToTheNextFloor()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            Dim floors = f.map_max_floor
            ' Traffic_YorN_Yuka is searched for codes 5 and 4, and the index found is the floor
            ' value written into the map.
            Dim up = Array.IndexOf(f.Traffic_YorN_Yuka, 5)
            Dim down = Array.IndexOf(f.Traffic_YorN_Yuka, 4)
            ' A largest floor index of 1 gives two floors, so floor 1 is the top.
            f.map_max_floor = 1
            f.now_floor = 0
            Try
                WithKeys(f, 1, True, Sub()
                    f.mapdata_yuka(0, 4, 5) = CByte(up)
                    f.mapdata_yuka(1, 3, 5) = CByte(up)
                    f.mapdata_yuka(1, 2, 5) = CByte(down)
                    PlaceMarker(f, 5, 5)
                    Ui.Invoke(f, "ProcessDialogKey", Keys.Up)
                    ' Stepping onto the stair at (5, 4) on floor 0 takes both the marker and the
                    ' shown floor to floor 1.
                    Assert.Equal({5, 4, 1, 1}, {f.NowPos_X, f.NowPos_Y, f.NowPos_Floor, f.now_floor})
                    ' The top floor has no floor above it.
                    Ui.Invoke(f, "ProcessDialogKey", Keys.Up)
                    Assert.Equal({3, 1, 1}, {f.NowPos_Y, f.NowPos_Floor, f.now_floor})
                    Ui.Invoke(f, "ProcessDialogKey", Keys.Up)
                    Assert.Equal({2, 0, 0}, {f.NowPos_Y, f.NowPos_Floor, f.now_floor})
                    ' The stair at (5, 2) on floor 1 takes the marker back to floor 0, and the
                    ' floor label counts from 1: "1/2".
                    Assert.Equal("1/2", CType(Field(f, "Floor_Page"), Control).Text)
                End Sub)
            Finally
                ' A fresh map is made before the floor count is restored, and MapName_Print runs
                ' after it.
                Ui.NewMap()
                f.map_max_floor = floors
                Ui.Invoke(f, "MapName_Print")
            End Try
        End Sub)
    End Sub

    ' ---- Jobs 3 and 6: the 3D view window ----

    ''' <summary>Opens View > 3D screen with the marker at (5, 5) facing north in a corridor of walls, runs action and closes the window as the user does.</summary>
    Private Shared Sub WithViewWindow(action As Action(Of MainForm, ViewDisplayForm))
        Dim f = Ui.NewMap()
        f.now_floor = 0
        ' Vertical walls on both sides of column 5 for rows 1 to 5 and a horizontal wall at row 1
        ' close the corridor north of the marker.
        For y = 1 To 5
            f.mapdata_kabe_tate(0, y, 5) = 1 : f.mapdata_kabe_tate(0, y, 6) = 1
        Next
        f.mapdata_kabe_yoko(0, 1, 5) = 1
        PlaceMarker(f, 5, 5)
        OpenMenu(f.表示ToolStripMenuItem)
        f.ViewDisplayOpen.PerformClick()
        ' The window is read from the My.Forms default instance.
        Dim v = Global.MapEditer.My.MyProject.Forms.ViewDisplayForm
        Try
            ' The current layout is kept and collision is forced on, and both are restored after
            ' the action.
            WithKeys(f, f.MapMove_KeyConfigType(0), True, Sub() action(f, v))
        Finally
            v.Close()
        End Try
        ' Closing the window must clear ViewDisplayForm_Sw.
        Assert.False(f.ViewDisplayForm_Sw)
    End Sub

    Private Shared Sub Tick(v As ViewDisplayForm)
        ' The Tick handler is called directly with the timer as sender, so the test decides when
        ' the window checks for changes.
        Ui.Invoke(v, "UpdateChkTimer_Tick", v.UpdateChkTimer, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub ViewScreenMenuOpensTheWindowThatFollowsTheMarker()
        Ui.Run(Sub()
            WithViewWindow(Sub(f, v)
                Assert.True(f.ViewDisplayForm_Sw)
                Assert.True(v.Visible)
                OpenMenu(f.表示ToolStripMenuItem)
                Assert.False(f.ViewDisplayOpen.Enabled)
                Dim lines = File.ReadAllLines(Path.Combine(AppDir, "lng", "3DForm_j.txt"))
                Assert.Equal(lines(0), v.Text)
                ' The label counts y the other way from the map arrays: marker row 5 shows 14, and
                ' row 4 below shows 15.
                Assert.Equal("x:5, y:14" & lines(28), v.Label_NowPos.Text)
                Ui.Pick(f.KeySetting, 0)
                Ui.Invoke(f, "ProcessDialogKey", Keys.Up)
                Assert.Equal("x:5, y:15" & lines(28), v.Label_NowPos.Text)
                Ui.Invoke(f, "ProcessDialogKey", Keys.Right)
                Assert.Equal("x:5, y:15" & lines(25), v.Label_NowPos.Text)
                Tick(v)
                ' Only after a tick does the window's own copy of the position and facing match
                ' the marker: (5, 4) facing 1.
                Assert.Equal({5, 4, 1}, {CInt(Field(v, "View_Pos_X")), CInt(Field(v, "View_Pos_Y")), CInt(Field(v, "View_Pos_Muki"))})
            End Sub)
            ' Once the window is closed, the View menu enables its open item again.
            Dim f2 = Ui.Main()
            OpenMenu(f2.表示ToolStripMenuItem)
            Assert.True(f2.ViewDisplayOpen.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub StartUpViewAndKeyPanelSwitchesAreSetAndKeptInTheSettingsFile()
        Dim ini = Path.Combine(AppDir, "paper.ini")
        ' The settings file is kept as bytes, or noted as missing, and put back after the test,
        ' because the test saves over it.
        Dim saved = If(File.Exists(ini), File.ReadAllBytes(ini), Nothing)
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            Dim panel = f.Key_Panel_Sw, startOpen = CBool(Field(f, "ViewDisplayForm_StartOpen_Sw"))
            Try
                Ui.Pick(f.KeyPanel_Sw, 0)
                Ui.Pick(f.ViewDisplay_Sw, 0)
                Assert.True(f.Key_Panel_Sw)
                Assert.True(f.Key_Panel.Visible)
                Assert.True(CBool(Field(f, "ViewDisplayForm_StartOpen_Sw")))
                ' Both switches are saved while on, turned off, and then loaded, so reading true
                ' again shows both are kept in the file.
                Assert.True(f.Inifile_Save())
                Ui.Pick(f.KeyPanel_Sw, 1)
                Ui.Pick(f.ViewDisplay_Sw, 1)
                Assert.False(f.Key_Panel_Sw)
                Assert.False(f.Key_Panel.Visible)
                Assert.False(CBool(Field(f, "ViewDisplayForm_StartOpen_Sw")))
                Assert.True(f.Inifile_Load())
                Assert.True(f.Key_Panel_Sw)
                Assert.True(CBool(Field(f, "ViewDisplayForm_StartOpen_Sw")))
            Finally
                Ui.Pick(f.KeyPanel_Sw, If(panel, 0, 1))
                Ui.Pick(f.ViewDisplay_Sw, If(startOpen, 0, 1))
            End Try
            ' The panel's visibility follows the restored switch.
            Assert.Equal(panel, f.Key_Panel.Visible)
        End Sub)
        If saved Is Nothing Then File.Delete(ini) Else File.WriteAllBytes(ini, saved)
    End Sub

    <Fact>
    Public Sub ThreeDPictureSwitchOfTheViewMenuTakesTheChosenValue()
        Ui.Run(Sub()
            ' The value is read before the window opens so the Finally block can restore it.
            Dim was = Ui.Main().ViewGrp_HtmlOutPutSw
            WithViewWindow(Sub(f, v)
                Try
                    OpenMenu(f.表示ToolStripMenuItem)
                    Assert.True(f.ViewGrp_Sw.Enabled)
                    Ui.Pick(f.ViewGrp_Sw, 1)
                    Assert.False(f.ViewGrp_HtmlOutPutSw)
                    ' Choosing 1 a second time leaves false, so the switch takes the chosen value
                    ' instead of toggling.
                    Ui.Pick(f.ViewGrp_Sw, 1)
                    Assert.False(f.ViewGrp_HtmlOutPutSw)
                    Ui.Pick(f.ViewGrp_Sw, 0)
                    Assert.True(f.ViewGrp_HtmlOutPutSw)
                Finally
                    f.ViewGrp_HtmlOutPutSw = was
                End Try
            End Sub)
        End Sub)
    End Sub

    ''' <summary>Like Redrawn, for the 3D view: marks a pixel, runs action and tells whether the view was drawn again.</summary>
    Private Shared Function ViewRedrawn(v As ViewDisplayForm, action As Action) As Boolean
        ' The pixel (3, 3) lies inside the view image at both the 512 by 384 and the 256 by 192
        ' size.
        CType(v.ViewScreen.Image, Bitmap).SetPixel(3, 3, Color.FromArgb(255, 1, 2, 3))
        action()
        Return CType(v.ViewScreen.Image, Bitmap).GetPixel(3, 3) <> Color.FromArgb(255, 1, 2, 3)
    End Function

    Private Shared Function Walls(v As ViewDisplayForm, name As String, row As Integer, col As Integer) As Integer
        ' The view's wall arrays are Byte(,) indexed by row and then column; in these tests row 4
        ' is the marker's row at depth 5 and column 2 its column.
        Return CInt(CType(Field(v, name), Byte(,))(row, col))
    End Function

    <Fact>
    Public Sub ViewWindowDrawsWhatLiesAheadOfTheMarkerAndRedrawsWhenItChanges()
        Ui.Run(Sub()
            WithViewWindow(Sub(f, v)
                ' The shipped wall pictures are placeholders drawn fully in the key colour, so the
                ' picture shows the background and the walls are read from the view data.
                Assert.Equal(Color.FromArgb(&H40, &H40, &H40), CType(v.ViewScreen.Image, Bitmap).GetPixel(100, 100))
                ' The walls on both sides of the marker's cell are set, and so is the wall four
                ' rows ahead, row 1 seen from row 5.
                Assert.Equal({1, 1, 1}, {Walls(v, "View_mapdata_kabe_tate", 4, 2), Walls(v, "View_mapdata_kabe_tate", 4, 3), Walls(v, "View_mapdata_kabe_yoko", 0, 2)})
                ' Nothing has changed, so a tick must not draw again.
                Assert.False(ViewRedrawn(v, Sub() Tick(v)))
                Ui.Pick(f.KeySetting, 0)
                Ui.Invoke(f, "ProcessDialogKey", Keys.Right)
                Assert.True(ViewRedrawn(v, Sub() Tick(v)))
                ' The view arrays follow the facing: after turning east, the map's vertical wall
                ' at x 6 appears in View_mapdata_kabe_yoko.
                Assert.Equal({0, 1, 0}, {Walls(v, "View_mapdata_kabe_tate", 4, 2), Walls(v, "View_mapdata_kabe_yoko", 4, 2), Walls(v, "View_mapdata_kabe_tate", 4, 3)})
                ' A wall added to the map is picked up by the next tick, which draws again.
                f.mapdata_kabe_yoko(0, 5, 5) = 1
                Assert.True(ViewRedrawn(v, Sub() Tick(v)))
                Assert.Equal(1, Walls(v, "View_mapdata_kabe_tate", 4, 2))
            End Sub)
        End Sub)
    End Sub

    <Fact>
    Public Sub ViewWindowDepthWidthSizeTypeAndBackgroundAreSet()
        Ui.Run(Sub()
            WithViewWindow(Sub(f, v)
                Dim old = {f.ViewDisplay_Okuyuki, f.ViewDisplay_Wide, f.ViewDisplay_BigSizeSw, f.ViewPartsType, f.ViewDisplay_BackImage_TypeSw}
                Try
                    Assert.Equal(5, f.ViewDisplay_Okuyuki)
                    ' The depth list runs backwards, with index = 5 - depth, so index 2 gives
                    ' depth 3, as the Finally block relies on.
                    Assert.True(ViewRedrawn(v, Sub() Ui.Pick(v.Milwa_Sw, 2)))
                    Assert.Equal(3, f.ViewDisplay_Okuyuki)
                    ' At depth 3 the marker's row becomes row 2, and row 1 is the step ahead,
                    ' where the corridor walls stop.
                    Assert.Equal({1, 0}, {Walls(v, "View_mapdata_kabe_tate", 2, 2), Walls(v, "View_mapdata_kabe_tate", 1, 2)})
                    Ui.Pick(v.Milwa_Sw, 0)
                    ' The width list also runs backwards, with width = 2 - index: index 2 gives 0
                    ' and index 0 gives 2.
                    Assert.True(ViewRedrawn(v, Sub() Ui.Pick(v.Wide_Sw, 2)))
                    Assert.Equal(0, f.ViewDisplay_Wide)
                    Ui.Pick(v.Wide_Sw, 0)
                    Assert.Equal(2, f.ViewDisplay_Wide)
                    ' The small screen holds one step less, and the big one gets the depth back.
                    Ui.Pick(v.Size_Sw, 1)
                    ' While the screen is small, ViewDisplay_Okuyuki_Org keeps the depth 5, and it
                    ' goes back to -1 once the big size restores it.
                    Assert.Equal({1, 4, 5}, {f.ViewDisplay_BigSizeSw, f.ViewDisplay_Okuyuki, f.ViewDisplay_Okuyuki_Org})
                    Assert.Equal(New Size(256, 192), v.ViewScreen.Image.Size)
                    Assert.Equal(4, v.Milwa_Sw.Items.Count)
                    Ui.Pick(v.Size_Sw, 0)
                    Assert.Equal({0, 5, -1}, {f.ViewDisplay_BigSizeSw, f.ViewDisplay_Okuyuki, f.ViewDisplay_Okuyuki_Org})
                    Assert.Equal(New Size(512, 384), v.ViewScreen.Image.Size)
                    Assert.True(ViewRedrawn(v, Sub() Ui.Pick(v.Type_Sw, 1)))
                    Assert.Equal(1, f.ViewPartsType)
                    Ui.Pick(v.Type_Sw, 0)
                    Ui.Pick(v.BackImage_TypeSw, 2)
                    Assert.Equal(2, f.ViewDisplay_BackImage_TypeSw)
                    Ui.Pick(v.BackImage_TypeSw, 0)
                    Assert.Equal(0, f.ViewDisplay_BackImage_TypeSw)
                Finally
                    ' The size is restored first so the depth list has its full item count before
                    ' 5 - old(0) is chosen in it.
                    Ui.Pick(v.Size_Sw, old(2)) : Ui.Pick(v.Milwa_Sw, 5 - old(0)) : Ui.Pick(v.Wide_Sw, 2 - old(1))
                    Ui.Pick(v.Type_Sw, old(3)) : Ui.Pick(v.BackImage_TypeSw, old(4))
                End Try
            End Sub)
        End Sub)
    End Sub

    <Fact>
    Public Sub ViewWindowPositionBoardKeyLayoutAndArrowsWork()
        Ui.Run(Sub()
            WithViewWindow(Sub(f, v)
                Dim layout = f.MapMove_KeyConfigType(1)
                Try
                    ' The height is kept to check that hiding the position board shrinks the
                    ' window.
                    Dim tall = v.Height
                    Ui.Pick(v.NowPosPrintSw, 1)
                    Assert.False(f.ViewScreen_NowPosPrintSw)
                    Assert.False(v.MessageBoard.Visible)
                    Assert.True(v.Height < tall)
                    Ui.Pick(v.NowPosPrintSw, 0)
                    Assert.True(v.MessageBoard.Visible)
                    Ui.Pick(f.KeySetting, 0)
                    ' The view window's layout goes into slot 1 of MapMove_KeyConfigType, separate
                    ' from the main window's slot 0.
                    Ui.Pick(v.KeySetting, 1)
                    Assert.Equal(1, f.MapMove_KeyConfigType(1))
                    ' Down in layout 1 turns the marker to facing 3 without moving it.
                    Ui.Invoke(v, "ProcessDialogKey", Keys.Down)
                    Assert.Equal({5, 5, 3}, {f.NowPos_X, f.NowPos_Y, f.NowPos_Muki})
                    ' Two clicks on the on-screen Up button end at (5, 4) facing 0.
                    Ui.Raise(v.Key_Up, "Click")
                    Ui.Raise(v.Key_Up, "Click")
                    Assert.Equal({5, 4, 0}, {f.NowPos_X, f.NowPos_Y, f.NowPos_Muki})
                    Ui.Pick(v.KeySetting, 0)
                    ' Back in layout 0, Down again sets facing 3 and keeps the position.
                    Ui.Invoke(v, "ProcessDialogKey", Keys.Down)
                    Assert.Equal({5, 4, 3}, {f.NowPos_X, f.NowPos_Y, f.NowPos_Muki})
                    ' Keys do nothing while the main window shows another floor.
                    f.now_floor = 1
                    Ui.Invoke(v, "ProcessDialogKey", Keys.Up)
                    Assert.Equal({5, 4}, {f.NowPos_X, f.NowPos_Y})
                Finally
                    f.now_floor = 0
                    Ui.Pick(v.KeySetting, layout)
                End Try
            End Sub)
        End Sub)
    End Sub

    <Fact>
    Public Sub ViewPictureExportDialogKeepsItsChoiceAndWritesFramedPictures()
        ' Both files go under MapData and are deleted at the end.
        Dim bmp = Path.Combine(AppDir, "MapData", "view.bmp"), png = Path.Combine(AppDir, "MapData", "view.png")
        Ui.Run(Sub()
            WithViewWindow(Sub(f, v)
                Dim choice = f.Export_ViewGrpTypeSw
                Dim lines = File.ReadAllLines(Path.Combine(AppDir, "lng", "ViewGrpExportForm_j.txt"))
                Try
                    Ui.Answer(Of ViewGrpExportForm)(Sub(d)
                        Assert.Equal(lines(0), d.Text)
                        Assert.Equal(lines.Skip(4).ToArray(), d.WakuPrint_Export.Items.Cast(Of String)().ToArray())
                        ' Index 3 is chosen and the dialog is then cancelled, yet the choice is
                        ' kept in Export_ViewGrpTypeSw.
                        d.WakuPrint_Export.SelectedIndex = 3
                        d.btnCancel.PerformClick()
                    End Sub, Sub() v.ファイル出力ToolStripMenuItem.PerformClick())
                    Assert.Equal(3, f.Export_ViewGrpTypeSw)
                    Ui.Answer(Of ViewGrpExportForm)(Sub(d)
                        Assert.Equal(lines(7), d.WakuPrint_Export.Text)
                        d.btnCancel.PerformClick()
                    End Sub, Sub() v.ファイル出力ToolStripMenuItem.PerformClick())
                Finally
                    f.Export_ViewGrpTypeSw = choice
                End Try
                ' The second argument chooses the format: 0 writes a BMP and 1 a PNG, as the
                ' RawFormat check confirms.
                v.ViewScreen_On_FrameGrp_FileOutPut(bmp, 0)
                v.ViewScreen_On_FrameGrp_FileOutPut(png, 1)
                Using b As New Bitmap(bmp), p As New Bitmap(png)
                    Assert.Equal({ImageFormat.Bmp.Guid, ImageFormat.Png.Guid}, {b.RawFormat.Guid, p.RawFormat.Guid})
                    ' The frame adds 16 pixels on each side: 512 + 32 by 384 + 32.
                    Assert.Equal(New Size(512 + 32, 384 + 32), b.Size)
                    ' The frame surrounds the view: a border pixel has the frame colour, an inner one the view's.
                    Assert.Equal({Color.FromArgb(&H60, &H60, &H60), Color.FromArgb(&H40, &H40, &H40)}, {b.GetPixel(4, 4), p.GetPixel(100, 100)})
                End Using
                ' The export must leave no temporary file behind.
                Assert.False(File.Exists(Path.Combine(AppDir, "temp", "temp.bmp")))
            End Sub)
        End Sub)
        File.Delete(bmp) : File.Delete(png)
    End Sub
End Class
