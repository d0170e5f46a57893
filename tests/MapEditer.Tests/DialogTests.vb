''' <summary>The dialogs of the Settings and Help menus, the floor pickers, the linked files and the language files of every dialog.</summary>
Public Class DialogTests
    ''' <summary>
    ''' Callers pass both control names such as Floor_Page or FloorPlus_btn and array names such as
    ''' ItemList_PrintY, then cast the result to the type they expect.
    ''' </summary>
    Private Shared Function Field(target As Object, name As String) As Object
        Return Ui.Invoke(target, name)
    End Function

    ''' <summary>
    ''' Reads a whole language file from the lng folder under AppDir. Index 0 is the first line,
    ''' which the caption tests compare with dialog titles. A missing file makes ReadAllLines throw,
    ''' so the test fails there.
    ''' </summary>
    Private Shared Function Lines(file As String) As String()
        Return IO.File.ReadAllLines(Path.Combine(AppDir, "lng", file))
    End Function

    ''' <summary>Settings > Map settings: edit changes the dialog, OK is pressed and every message box is answered with answer; a dialog still open after that is cancelled.</summary>
    Private Shared Function MapSettings(f As MainForm, edit As Action(Of MapSettingForm), Optional answer As DialogResult = DialogResult.Yes) As List(Of String)
        Return Ui.AnswerBoxes(answer, Sub() Ui.Answer(Of MapSettingForm)(Sub(d)
            edit(d)
            d.btnOK.PerformClick()
            ' A message box answered No can leave the dialog open without DialogResult OK.
            ' Pressing Cancel then closes it without applying the edits.
            If d.DialogResult <> DialogResult.OK Then d.btnCancel.PerformClick()
        End Sub, Sub() f.マップの設定MToolStripMenuItem.PerformClick()))
    End Function

    ''' <summary>Runs action and then puts the map size, floors, base point, loop, screen size and margin back through the dialog.</summary>
    Private Shared Sub KeepingMapSettings(f As MainForm, action As Action)
        ' Stored as counts, the way the dialog shows them, while the fields hold the last index. A
        ' map restored to 19, 19 and 9 was saved here as 20, 20 and 10.
        Dim size = {f.map_max_x + 1, f.map_max_y + 1, f.map_max_floor + 1, f.mapscreen_size_x_max_zoom + 1, f.mapscreen_size_y_max_zoom + 1, f.mapyohaku_l}
        ' -1 marks an index not yet read. The dialog opened next copies both from its combo boxes
        ' and is cancelled, so reading them changes nothing.
        Dim base = -1, looping = -1
        Ui.Answer(Of MapSettingForm)(Sub(d)
            base = d.Set_map_XY_Type.SelectedIndex
            looping = d.Set_map_Loop_Type.SelectedIndex
            d.btnCancel.PerformClick()
        End Sub, Sub() f.マップの設定MToolStripMenuItem.PerformClick())
        ' The restore sits in Finally, so a failed assertion inside action still puts the map
        ' settings back for the following tests.
        Try
            action()
        Finally
            Ui.NewMap()
            ' The values go back through the same dialog with a Yes answer, so they are applied as
            ' a user would apply them rather than by writing the fields.
            MapSettings(f, Sub(d)
                d.Set_MapSizeX.Value = size(0) : d.Set_MapSizeY.Value = size(1) : d.Set_map_max_floor.Value = size(2)
                d.Set_MapcreenSize_X_Max.Value = size(3) : d.Set_MapcreenSize_Y_Max.Value = size(4) : d.MapScreen_Yohaku.Value = size(5)
                d.Set_map_XY_Type.SelectedIndex = base : d.Set_map_Loop_Type.SelectedIndex = looping
            End Sub)
            Ui.NewMap()
        End Try
    End Sub

    ' ---- Job 4: Map settings ----

    <Fact>
    Public Sub MapSettingsOkAppliesSizeFloorsBasePointLoopScreenAndMargin()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            KeepingMapSettings(f, Sub()
                MapSettings(f, Sub(d)
                    ' Sizes are entered as counts. X 30, Y 25 and 3 floors become the max indexes
                    ' 29, 24 and 2.
                    d.Set_MapSizeX.Value = 30 : d.Set_MapSizeY.Value = 25 : d.Set_map_max_floor.Value = 3
                    ' Base point index 1 is expected to set only map_XY_Type_RorL, and loop index
                    ' 1 to leave map_Loop_Type False.
                    d.Set_map_XY_Type.SelectedIndex = 1 : d.Set_map_Loop_Type.SelectedIndex = 1
                    ' Screen width 25 becomes max index 24, which mapscreen_size_x follows. The
                    ' margin 10 is stored unchanged in mapyohaku_l.
                    d.Set_MapcreenSize_X_Max.Value = 25 : d.MapScreen_Yohaku.Value = 10
                End Sub)
                Assert.Equal({29, 24, 2}, {f.map_max_x, f.map_max_y, f.map_max_floor})
                Assert.Equal({False, True, False, False}, {f.map_XY_Type, f.map_XY_Type_RorL, f.map_XY_Type_Center, f.map_Loop_Type})
                Assert.Equal({24, 24, 10}, {f.mapscreen_size_x_max_zoom, f.mapscreen_size_x, f.mapyohaku_l})
                ' Floor_Page reads current floor over floor count, so three floors with the first
                ' one shown give 1/3.
                Assert.Equal("1/3", CType(Field(f, "Floor_Page"), Control).Text)
            End Sub)
            ' Checked after KeepingMapSettings has run its Finally, so the map is back at 19, 19
            ' and 9.
            Assert.Equal({19, 19, 9}, {f.map_max_x, f.map_max_y, f.map_max_floor})
        End Sub)
    End Sub

    <Fact>
    Public Sub MapSettingsCancelAndNoLeaveTheMapAsItWas()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            f.now_floor = 0
            ' The indexes are floor, row and column. This part gives the later check something
            ' that a shrink could clear.
            f.mapdata_yuka(0, 3, 3) = 2
            Assert.Equal(16, f.MapPartsSize)
            Dim screen = f.mapscreen_size_x_max_zoom, stayed = False
            ' A changed display size too: No still applies nothing and leaves the dialog open.
            Dim texts = Ui.AnswerBoxes(DialogResult.No, Sub() Ui.Answer(Of MapSettingForm)(Sub(d)
                ' These values shrink the map. The single message box expected below comes from
                ' this one OK press, although three values change.
                d.Set_MapSizeX.Value = 10 : d.Set_map_max_floor.Value = 2 : d.Set_MapcreenSize_X_Max.Value = screen + 6
                d.btnOK.PerformClick()
                ' Read before Cancel is pressed, while the dialog is still up. After Cancel,
                ' Visible would no longer show what the No answer did.
                stayed = d.Visible AndAlso d.DialogResult <> DialogResult.OK
                d.btnCancel.PerformClick()
            End Sub, Sub() f.マップの設定MToolStripMenuItem.PerformClick()))
            Assert.Single(texts)
            Assert.True(stayed)
            ' The part at floor 0, row 3, column 3 survives and the screen limit is unchanged, so
            ' No applied none of the edits.
            Assert.Equal({19, 19, 9, 2, screen}, {f.map_max_x, f.map_max_y, f.map_max_floor, CInt(f.mapdata_yuka(0, 3, 3)), f.mapscreen_size_x_max_zoom})
            ' A plain Cancel with a changed width must also leave the map at 19, 19 and 9.
            Ui.Answer(Of MapSettingForm)(Sub(d)
                d.Set_MapSizeX.Value = 10
                d.btnCancel.PerformClick()
            End Sub, Sub() f.マップの設定MToolStripMenuItem.PerformClick())
            Assert.Equal({19, 19, 9}, {f.map_max_x, f.map_max_y, f.map_max_floor})
        End Sub)
    End Sub

    <Fact>
    Public Sub ResizingKeepsThePartsAtTheBasePointCorner()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            KeepingMapSettings(f, Sub()
                f.now_floor = 0
                ' Bottom-left base point: rows keep their distance from the bottom row.
                MapSettings(f, Sub(d) d.Set_map_XY_Type.SelectedIndex = 0)
                ' Parts sit at bottom row 19, column 3 and at row 2, column 4. The copy on floor 1
                ' lets the centre-correction check compare two floors that hold parts.
                f.mapdata_yuka(0, 19, 3) = 2 : f.mapdata_yuka(0, 2, 4) = 3 : f.mapdata_yuka(1, 2, 4) = 3
                ' The viewpoint is expected to move with the rows: 18 + 5 = 23.
                f.NowPos_X = 3 : f.NowPos_Y = 18 : f.NowPos_Floor = 0
                ' Growing Y from 20 to 25 with a bottom-left base shifts every row by 5, so row 19
                ' becomes 24 and row 2 becomes 7.
                MapSettings(f, Sub(d) d.Set_MapSizeY.Value = 25)
                ' Two floors with parts and the same centre correction keep the same one.
                Assert.Equal({f.FloorCenterCorrection(0, 0), f.FloorCenterCorrection(0, 1)}, {f.FloorCenterCorrection(1, 0), f.FloorCenterCorrection(1, 1)})
                Assert.Equal({2, 3}, {CInt(f.mapdata_yuka(0, 24, 3)), CInt(f.mapdata_yuka(0, 7, 4))})
                Assert.Equal({3, 23}, {f.NowPos_X, f.NowPos_Y})
                ' Shrinking to 10 rows shifts by -15. Row 24 becomes 9, and row 7 would become -8,
                ' so that part is dropped and the cell at row 7 reads 0.
                MapSettings(f, Sub(d) d.Set_MapSizeY.Value = 10)
                Assert.Equal({2, 0}, {CInt(f.mapdata_yuka(0, 9, 3)), CInt(f.mapdata_yuka(0, 7, 4))})
                ' Bottom-right base point: columns keep their distance from the right edge too.
                MapSettings(f, Sub(d) d.Set_map_XY_Type.SelectedIndex = 2)
                ' With a bottom-right base, X growing from 20 to 25 shifts columns by 5, so the
                ' part at row 9, column 3 moves to column 8.
                MapSettings(f, Sub(d) d.Set_MapSizeX.Value = 25)
                Assert.Equal(2, f.mapdata_yuka(0, 9, 8))
            End Sub)
        End Sub)
    End Sub

    ''' <summary>Points at row row of column column (0 wall, 1 floor) of the dialog's parts list and presses button.</summary>
    Private Shared Sub PressPart(d As MapSettingForm, column As Integer, row As Integer, button As MouseButtons)
        ' The point is 20 px right of the column's left edge, read from the dialog's non-public
        ' fields, and 8 px below the row's top in ItemList_PrintY. Column 0 picks the wall list.
        Dim x = CInt(Field(d, {"ItemList_KabeX", "ItemList_YukaX"}(column))) + 20
        Dim e As New MouseEventArgs(button, 1, x, CType(Field(d, "ItemList_PrintY"), Integer())(row) + 8, 0)
        ' MouseMove comes before MouseDown at the same point, as it would with a real pointer.
        Ui.Raise(Field(d, "ItemList"), "MouseMove", e)
        Ui.Raise(Field(d, "ItemList"), "MouseDown", e)
    End Sub

    <Fact>
    Public Sub PartNamesAreChangedThroughTheNameDialogAndKeptOnlyOnOk()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            ' The originals are saved so Finally can restore these shared MainForm names for later
            ' tests.
            Dim wall = f.ItemList_KabeName(0, 0), floor = f.ItemList_YukaName(0, 1)
            ' Presses the part with the left button, types name into the name dialog and confirms
            ' it with OK.
            Dim rename = Sub(d As MapSettingForm, column As Integer, row As Integer, name As String)
                Ui.Answer(Of InputStrForm)(Sub(s)
                    s.InputStr.Text = name
                    s.btnOK.PerformClick()
                End Sub, Sub() PressPart(d, column, row, MouseButtons.Left))
            End Sub
            Try
                Ui.Answer(Of MapSettingForm)(Sub(d)
                    rename(d, 0, 0, "捨てる名")
                    ' The name was confirmed in the name dialog but the settings dialog is
                    ' cancelled, so the stored name must not change: names are kept only on the
                    ' outer OK.
                    d.btnCancel.PerformClick()
                End Sub, Sub() f.マップの設定MToolStripMenuItem.PerformClick())
                Assert.Equal(wall, f.ItemList_KabeName(0, 0))
                MapSettings(f, Sub(d)
                    Ui.Answer(Of InputStrForm)(Sub(s)
                        ' The name dialog opens with the current name filled in. Its Cancel throws
                        ' away the typed x.
                        Assert.Equal(wall, s.InputStr.Text)
                        s.InputStr.Text = "x"
                        s.btnCancel.PerformClick()
                    End Sub, Sub() PressPart(d, 0, 0, MouseButtons.Left))
                    rename(d, 0, 0, "石の壁")
                    ' Column 1, row 1 is the floor list, whose name ends up in
                    ' ItemList_YukaName(0, 1).
                    rename(d, 1, 1, "砂の床")
                End Sub)
                Assert.Equal({"石の壁", "砂の床"}, {f.ItemList_KabeName(0, 0), f.ItemList_YukaName(0, 1)})
            Finally
                f.ItemList_KabeName(0, 0) = wall : f.ItemList_YukaName(0, 1) = floor
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub PassabilityIsChangedThroughItsDialog()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            ' List rows map to part numbers. The wall's passability is indexed by number - 1,
            ' while its one-side feature and floor passability use the number itself.
            Dim wallNo = f.Print_ItemList_Kabe(0), floorNo = f.Print_ItemList_Yuka(1)
            Dim wall = f.Traffic_YorN_Kabe(wallNo - 1), side = f.FeatureOnlyOfOneSide_Kabe(wallNo), floor = f.Traffic_YorN_Yuka(floorNo)
            Dim lines = DialogTests.Lines("ItemTrafficChangeForm_j.txt")
            Try
                MapSettings(f, Sub(d)
                    Ui.Answer(Of ItemTrafficYorN_Change)(Sub(t)
                        Assert.Equal({lines(8), lines(9), lines(12), lines(13)}, t.Set_Type.Items.Cast(Of String)().ToArray())
                        Assert.False(t.Set_FeatureOnlyOfOneSide.Visible)
                        t.Set_Type.SelectedIndex = 3
                        t.btnOK.PerformClick()
                    End Sub, Sub() PressPart(d, 1, 1, MouseButtons.Right))
                    Ui.Answer(Of ItemTrafficYorN_Change)(Sub(t)
                        Assert.Equal({lines(8), lines(9), lines(10), lines(11)}, t.Set_Type.Items.Cast(Of String)().ToArray())
                        Assert.True(t.Set_FeatureOnlyOfOneSide.Visible)
                        t.Set_Type.SelectedIndex = 2
                        t.Set_FeatureOnlyOfOneSide.SelectedIndex = 1
                        t.btnOK.PerformClick()
                    End Sub, Sub() PressPart(d, 0, 0, MouseButtons.Right))
                End Sub)
                ' Floor choice 3 is saved as 5 and wall choice 2 as 2. The one-side choice 1 is
                ' stored as 1.
                Assert.Equal({5, 2, 1}, {f.Traffic_YorN_Yuka(floorNo), f.Traffic_YorN_Kabe(wallNo - 1), f.FeatureOnlyOfOneSide_Kabe(wallNo)})
            Finally
                f.Traffic_YorN_Kabe(wallNo - 1) = wall : f.FeatureOnlyOfOneSide_Kabe(wallNo) = side : f.Traffic_YorN_Yuka(floorNo) = floor
            End Try
        End Sub)
    End Sub

    ' ---- Job 4: Operating environment, floor pickers, version, linked files ----

    <Fact>
    Public Sub OperatingEnvironmentSetsTheAutoLoadOfTheLastMapAtStartUp()
        Dim file = Path.Combine(AppDir, "MapData", "auto.map")
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            ' The three switches and the path are saved so Finally can restore the start-up
            ' behaviour for later tests.
            Dim old = {f.EditerStart_MapLoadSw, f.EditerStart_MapLoadSw2, f.MapLoad_SetFloorSw}, oldPath = f.EditerStart_MapPath
            Dim setting = Sub(load As Boolean, ask As Boolean, sameFloor As Boolean, ok As Boolean)
                Ui.Answer(Of EditSettingForm)(Sub(d)
                    ' Setting the opposite value first makes Checked really change, so its change
                    ' handling runs even when load equals the current state, and the Enabled check
                    ' sees the result.
                    d.Chk_AutoMapLoad.Checked = Not load
                    d.Chk_AutoMapLoad.Checked = load
                    Assert.Equal(load, d.Chk_AutoMapLoad_Dialog.Enabled)
                    d.Chk_AutoMapLoad_Dialog.Checked = ask : d.Chk_MapLoad_FloorMove.Checked = sameFloor
                    If ok Then d.btnOK.PerformClick() Else d.btnCancel.PerformClick()
                End Sub, Sub() f.動作環境ToolStripMenuItem.PerformClick())
            End Sub
            Try
                ' Every value is flipped but Cancel is pressed, so all three switches must keep
                ' their old values.
                setting(Not old(0), Not old(1), Not old(2), False)
                Assert.Equal(old, {f.EditerStart_MapLoadSw, f.EditerStart_MapLoadSw2, f.MapLoad_SetFloorSw})
                setting(True, True, True, True)
                Assert.Equal({True, True, True}, {f.EditerStart_MapLoadSw, f.EditerStart_MapLoadSw2, f.MapLoad_SetFloorSw})
                f.MapName = "自動で開く迷宮" : f.now_floor = 2
                ' The map is saved on floor 2 so the reload can show whether the floor comes back.
                Assert.True(f.MapData_Save(file))
                f.EditerStart_MapPath = file
                Ui.NewMap()
                ' Floor 0 before the automatic load, so a later now_floor of 2 can only come from
                ' the file.
                f.now_floor = 0
                ' With the question switched on, answering No to its single message box keeps the
                ' current map.
                Assert.Single(Ui.AnswerBoxes(DialogResult.No, Sub() Ui.Invoke(f, "AutoMapLoad")))
                Assert.NotEqual("自動で開く迷宮", f.MapName)
                ' Yes opens the saved file. With the floor switch on, the view returns to floor 2.
                Ui.AnswerBoxes(DialogResult.Yes, Sub() Ui.Invoke(f, "AutoMapLoad"))
                Assert.Equal({"自動で開く迷宮", file}, {f.MapName, CStr(Field(f, "now_FileName"))})
                Assert.Equal(2, f.now_floor)
                ' Without the question and without the floor switch the map opens at once on floor 0.
                setting(True, False, False, True)
                Ui.NewMap()
                Assert.Empty(Ui.AnswerBoxes(DialogResult.No, Sub() Ui.Invoke(f, "AutoMapLoad")))
                Assert.Equal({"自動で開く迷宮", "0"}, {f.MapName, CStr(f.now_floor)})
                ' With automatic loading off, no file is opened and no question is expected.
                setting(False, False, False, True)
                Ui.NewMap()
                Ui.Invoke(f, "AutoMapLoad")
                Assert.NotEqual("自動で開く迷宮", f.MapName)
            Finally
                f.EditerStart_MapLoadSw = old(0) : f.EditerStart_MapLoadSw2 = old(1) : f.MapLoad_SetFloorSw = old(2)
                f.EditerStart_MapPath = oldPath
                Ui.NewMap()
                f.now_floor = 0
            End Try
        End Sub)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub FloorNumberAndFloorNamePickersChangeTheShownFloor()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            f.now_floor = 0
            Dim page = CType(Field(f, "Floor_Page"), Control), floors = f.map_max_floor + 1
            Ui.Answer(Of InputFloorNumForm)(Sub(d)
                ' The picker counts floors from 1. It opens at 1 for floor 0 and is bounded by 1
                ' and the floor count.
                Assert.Equal({1, 1, floors}, {CInt(d.Set_Num.Value), CInt(d.Set_Num.Minimum), CInt(d.Set_Num.Maximum)})
                ' Number 3 shows the name of floor index 2, and OK moves the view to now_floor 2.
                d.Set_Num.Value = 3
                Assert.Equal(f.FloorName(2), d.Select_FloorName.Text)
                d.btnOK.PerformClick()
            End Sub, Sub() Ui.Raise(page, "Click"))
            Assert.Equal(2, f.now_floor)
            Assert.Equal("3/" & floors, page.Text)
            Ui.Answer(Of InputFloorNumForm)(Sub(d)
                ' Choosing name index 6 and closing the drop-down sets the number to 7. Cancel
                ' then leaves the view on floor 2.
                d.Select_FloorName.SelectedIndex = 6
                Ui.Raise(d.Select_FloorName, "DropDownClosed")
                Assert.Equal(7, CInt(d.Set_Num.Value))
                d.btnCancel.PerformClick()
            End Sub, Sub() Ui.Raise(page, "Click"))
            Assert.Equal(2, f.now_floor)
            Dim button = Field(f, "FloorName_DropDown_Btn")
            Ui.Answer(Of InputFloorNameForm)(Sub(d)
                ' Only the first floors entries of FloorName are listed, with the current floor 2
                ' preselected.
                Assert.Equal(f.FloorName.Take(floors), d.Select_FloorName.Items.Cast(Of String)())
                Assert.Equal(2, d.Select_FloorName.SelectedIndex)
                d.Select_FloorName.SelectedIndex = 5
                d.btnOK.PerformClick()
            End Sub, Sub() Ui.Raise(button, "Click"))
            Assert.Equal(5, f.now_floor)
            Assert.Equal(f.FloorName(5), f.FloorName_Text.Text)
            Ui.Answer(Of InputFloorNameForm)(Sub(d)
                d.Select_FloorName.SelectedIndex = 0
                ' A double-click picks the floor without OK and moves the view to floor 0.
                Ui.Raise(d.Select_FloorName, "DoubleClick")
            End Sub, Sub() Ui.Raise(button, "Click"))
            Assert.Equal(0, f.now_floor)
        End Sub)
    End Sub

    <Fact>
    Public Sub FloorNumberPickerReachesFloorsAddedSinceItWasShown()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            Dim page = CType(Field(f, "Floor_Page"), Control)
            KeepingMapSettings(f, Sub()
                f.now_floor = 0
                Ui.Answer(Of InputFloorNumForm)(Sub(d)
                    ' Number 10 is floor index 9, the last floor before the count grows.
                    d.Set_Num.Value = 10
                    d.btnOK.PerformClick()
                End Sub, Sub() Ui.Raise(page, "Click"))
                MapSettings(f, Sub(d) d.Set_map_max_floor.Value = 12)
                ' Two presses move the view from floor index 9 to 11, so the page reads 12/12.
                Ui.Raise(Field(f, "FloorPlus_btn"), "Click")
                Ui.Raise(Field(f, "FloorPlus_btn"), "Click")
                Assert.Equal("12/12", page.Text)
                Ui.Answer(Of InputFloorNumForm)(Sub(d)
                    ' The picker opened after the change has Maximum 12, so it reaches the floors
                    ' added after it was last shown.
                    Assert.Equal({12, 12}, {CInt(d.Set_Num.Value), CInt(d.Set_Num.Maximum)})
                    d.Set_Num.Value = 11
                    d.btnOK.PerformClick()
                End Sub, Sub() Ui.Raise(page, "Click"))
                ' Number 11 maps to floor index 10.
                Assert.Equal(10, f.now_floor)
            End Sub)
        End Sub)
    End Sub

    ''' <summary>The program shows the version of the running exe; under the tests that is the test runner.</summary>
    <Fact>
    Public Sub VersionDialogShowsTheProgramVersion()
        Ui.Run(Sub()
            Dim f = Ui.Main()
            Ui.Answer(Of VersionInfoForm)(Sub(d)
                ' The expected text is built the same way from the entry assembly, so no fixed
                ' version number is written into the test.
                Assert.Equal("Ver. " & Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString(), d.VerText.Text)
                Assert.Equal(Lines("VersionInfo_j.txt")(0), d.TitleLabel.Text)
                d.btnOK.PerformClick()
            End Sub, Sub() f.バージョンToolStripMenuItem.PerformClick())
        End Sub)
    End Sub

    <Fact>
    Public Sub LinkedFilesAreShownByNameAndUnlinkedAfterYes()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            f.now_floor = 0
            ' Map_OutsideFile_Name is non-public and is set by reflection. One path uses forward
            ' slashes and the other backslashes, and both must show only the file name.
            GetType(MainForm).GetField("Map_OutsideFile_Name", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(f, "/maps/notes.txt")
            f.Floor_OutsideFile_Name(0) = "C:\maps\floor1.txt"
            Ui.Invoke(f, "MapName_Print")
            Assert.Equal({"notes.txt", "floor1.txt"}, {f.Map_OutsideFile_txt.Text, f.Floor_OutsideFile_txt.Text})
            Dim right As New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)
            For Each box In {f.Map_OutsideFile_txt, f.Floor_OutsideFile_txt}
                Dim shown = box.Text
                ' A right click asks before unlinking. No keeps the text and leaves DataChange_chk
                ' False.
                Assert.Single(Ui.AnswerBoxes(DialogResult.No, Sub() Ui.Raise(box, "MouseClick", right)))
                Assert.Equal(shown, box.Text)
                Assert.False(f.DataChange_chk)
                ' Yes clears the box and marks the map changed. The flag is reset so the second
                ' box starts from False again.
                Ui.AnswerBoxes(DialogResult.Yes, Sub() Ui.Raise(box, "MouseClick", right))
                Assert.Equal("", box.Text)
                Assert.True(f.DataChange_chk)
                f.DataChange_chk = False
            Next
            ' An unlinked name is stored as the text Non, not as an empty string.
            Assert.Equal({"Non", "Non"}, {CStr(Field(f, "Map_OutsideFile_Name")), f.Floor_OutsideFile_Name(0)})
        End Sub)
    End Sub

    ' ---- Job 5: every dialog shows the captions of its language file ----

    Private Shared Function FirstCaption(Of T As Form)(caption As Func(Of T, String), open As Action) As String
        Dim shown As String = Nothing
        Ui.Answer(Of T)(Sub(d)
            shown = caption(d)
            ' Setting DialogResult on a modal form closes it without pressing any button, so
            ' nothing in the dialog is applied.
            d.DialogResult = DialogResult.Cancel
        End Sub, open)
        Return shown
    End Function

    <Fact>
    Public Sub EveryDialogShowsTheFirstCaptionOfItsLanguageFile()
        Ui.Run(Sub()
            Dim f = Ui.NewMap()
            f.now_floor = 0
            Dim traffic As String = Nothing
            Assert.Equal(Lines("MapSettingForm_j.txt")(0), FirstCaption(Of MapSettingForm)(Function(d)
                ' This dialog opens from inside the map settings dialog. Its caption is held in
                ' traffic and checked after the outer dialog has closed.
                traffic = FirstCaption(Of ItemTrafficYorN_Change)(Function(t) t.Text, Sub() PressPart(d, 1, 0, MouseButtons.Right))
                Return d.Text
            End Function, Sub() f.マップの設定MToolStripMenuItem.PerformClick()))
            Assert.Equal(Lines("ItemTrafficChangeForm_j.txt")(0), traffic)
            Assert.Equal(Lines("FileExportForm_j.txt")(0), FirstCaption(Of FileExportForm)(Function(d) d.Text, Sub() f.ExportMenu.PerformClick()))
            Assert.Equal(Lines("EditSettingForm_j.txt")(0), FirstCaption(Of EditSettingForm)(Function(d) d.Text, Sub() f.動作環境ToolStripMenuItem.PerformClick()))
            Assert.Equal(Lines("CenterCorrectionSetForm_j.txt")(0), FirstCaption(Of CenterCorrectionSetForm)(Function(d) d.Text, Sub() Ui.Raise(f.CenterCorrection_x, "Click")))
            Assert.Equal(Lines("FloorOffsetSetForm_j.txt")(0), FirstCaption(Of FloorOffsetSetForm)(Function(d) d.Text, Sub() f.OffsetChangeBtn.PerformClick()))
            ' For this dialog the first line is compared with the OK button text, not the title.
            Assert.Equal(Lines("FloorReplacementForm_j.txt")(0), FirstCaption(Of FloorReplacementForm)(Function(d) d.btnOK.Text, Sub() f.Floor_Replacement_Btn.PerformClick()))
            Assert.Equal(Lines("InputFloorNameForm_j.txt")(0), FirstCaption(Of InputFloorNameForm)(Function(d) d.Text, Sub() Ui.Raise(Field(f, "FloorName_DropDown_Btn"), "Click")))
            Assert.Equal(Lines("InputFloorNumForm_j.txt")(0), FirstCaption(Of InputFloorNumForm)(Function(d) d.Text, Sub() Ui.Raise(Field(f, "Floor_Page"), "Click")))
            Assert.Equal(Lines("VersionInfo_j.txt")(0), FirstCaption(Of VersionInfoForm)(Function(d) d.TitleLabel.Text, Sub() f.バージョンToolStripMenuItem.PerformClick()))
            ' A floor part and an object at floor 0, row 6, column 6 give the right press on that
            ' cell something to act on.
            f.mapdata_yuka(0, 6, 6) = 2 : f.mapdata_Object(0, 6, 6) = 2
            Dim press As New MouseEventArgs(MouseButtons.Right, 1, Ui.CellPoint(f, 6, 6).X, Ui.CellPoint(f, 6, 6).Y, 0)
            Assert.Equal(Lines("ItemDeleteForm_j.txt")(0), FirstCaption(Of ItemDeleteForm)(Function(d) d.Text, Sub() Ui.Raise(f.MapScreen, "MouseDown", press)))
            ' MouseUp at the same point ends the press started above.
            Ui.Raise(f.MapScreen, "MouseUp", press)
            Ui.SelectMode(f, 8)
            Assert.Equal(Lines("InputMojiForm_j.txt")(0), FirstCaption(Of InputMojiForm)(Function(d) d.Text, Sub() Ui.ClickMap(f, Ui.CellPoint(f, 3, 3))))
            ' A message placed at 4, 4 on floor 0 and indexed by MessageIndex_Set, so the click at
            ' that cell has a message to list.
            f.MessageData(0, 0) = "m" : f.MessageDataXY(0, 0, 0) = 4 : f.MessageDataXY(0, 0, 1) = 4
            f.MessageIndex_Set()
            Ui.SelectMode(f, 7)
            Assert.Equal(Lines("MsgListForm_j.txt")(0), FirstCaption(Of MsgListForm)(Function(d) d.Label1.Text, Sub() Ui.ClickMap(f, Ui.CellPoint(f, 4, 4))))
            Ui.SelectMode(f, 0)
            f.ViewDisplayOpen.PerformClick()
            ' The 3D view window is read through My.Forms and closed in Finally, so it does not
            ' stay open after a failed check.
            Dim v = Global.MapEditer.My.MyProject.Forms.ViewDisplayForm
            Try
                Assert.Equal(Lines("3DForm_j.txt")(0), v.Text)
                Assert.Equal(Lines("ViewGrpExportForm_j.txt")(0), FirstCaption(Of ViewGrpExportForm)(Function(d) d.Text, Sub() v.ファイル出力ToolStripMenuItem.PerformClick()))
            Finally
                v.Close()
            End Try
            Ui.NewMap()
        End Sub)
    End Sub
End Class
