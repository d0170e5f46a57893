''' <summary>The arrow keys that move the position marker, and the InputStrForm and InputMsgForm dialogs.</summary>
Public Class MarkerAndInputTests
    Private Shared Sub PlaceMarker(f As MainForm, x As Integer, y As Integer)
        ' The marker is put on the floor being shown, facing 0, with drawing turned on, so the
        ' arrow keys act on it.
        f.NowPos_X = x : f.NowPos_Y = y : f.NowPos_Floor = f.now_floor : f.NowPos_Muki = 0 : f.NowPos_PrintSw = True
    End Sub

    <Fact>
    Public Sub ArrowKeyMovesInPressLayoutAndTurnsInForwardLayout()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   ' The Traffic_YorN_Use_Sw entry is set before the marker is placed and the keys
                   ' are pressed.
                   Ui.Pick(f.Traffic_YorN_Use_Sw, 1)
                   PlaceMarker(f, 5, 5)
                   Ui.Pick(f.KeySetting, 1)
                   ' ProcessDialogKey is protected, so it is called through Ui.Invoke with the
                   ' key, as the form receives arrow keys.
                   Ui.Invoke(f, "ProcessDialogKey", Keys.Up)
                   ' In layout 1, Up moves y from 5 to 4 at once, because the marker already faces
                   ' 0. The first Right below only turns it to facing 1, and the second Right
                   ' moves x from 5 to 6.
                   Assert.Equal({5, 4, 0}, {f.NowPos_X, f.NowPos_Y, f.NowPos_Muki})
                   Ui.Invoke(f, "ProcessDialogKey", Keys.Right)
                   Ui.Invoke(f, "ProcessDialogKey", Keys.Right)
                   Assert.Equal({6, 4, 1}, {f.NowPos_X, f.NowPos_Y, f.NowPos_Muki})

                   Ui.Pick(f.KeySetting, 0)
                   ' In layout 0, Right turns the marker from facing 1 to 3 in place. Up then
                   ' changes y from 4 to 5 and keeps facing 3.
                   Ui.Invoke(f, "ProcessDialogKey", Keys.Right)
                   Assert.Equal({6, 4, 3}, {f.NowPos_X, f.NowPos_Y, f.NowPos_Muki})
                   Ui.Invoke(f, "ProcessDialogKey", Keys.Up)
                   Assert.Equal({6, 5, 3}, {f.NowPos_X, f.NowPos_Y, f.NowPos_Muki})
               End Sub)
    End Sub

    <Fact>
    Public Sub KeyPanelArrowMovesMarker()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.Pick(f.Traffic_YorN_Use_Sw, 1)
                   Ui.Pick(f.KeySetting, 1)
                   PlaceMarker(f, 5, 5)
                   ' A single click on Key_Down only turns the marker to facing 3. The double
                   ' click then moves y from 5 to 6.
                   Ui.Raise(f.Key_Down, "Click")
                   Assert.Equal(3, f.NowPos_Muki)
                   Ui.Raise(f.Key_Down, "DoubleClick")
                   Assert.Equal({5, 6}, {f.NowPos_X, f.NowPos_Y})
               End Sub)
    End Sub

    <Fact>
    Public Sub NamesAndMessageEnteredInDialogsAreSaved()
        ' The file goes to the program's MapData folder, which this class does not clean up.
        Dim file = Path.Combine(AppDir, "MapData", "names.map")
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Ui.Answer(Of InputStrForm)(Sub(d)
                                                   ' The dialog opened from the map-name label limits
                                                   ' input to 20 characters.
                                                   Assert.Equal(20, d.InputStr.MaxLength)
                                                   d.InputStr.Text = "試しの迷宮"
                                                   d.btnOK.PerformClick()
                                               End Sub, Sub() Ui.Raise(f.MapName_Text, "Click"))
                   Ui.Answer(Of InputStrForm)(Sub(d)
                                                   d.InputStr.Text = "地下一階"
                                                   d.btnOK.PerformClick()
                                               End Sub, Sub() Ui.Raise(f.FloorName_Text, "Click"))
                   ' In mode 7, clicking a cell opens InputMsgForm for a new message on that cell.
                   Ui.SelectMode(f, 7)
                   Ui.Answer(Of InputMsgForm)(Sub(d)
                                                   d.InputMsg.Text = "宝箱がある" & vbCrLf & "鍵が必要"
                                                   d.btnOK.PerformClick()
                                               End Sub, Sub() Ui.ClickMap(f, Ui.CellPoint(f, 3, 4)))
                   Assert.True(f.MapData_Save(file))
                   Ui.NewMap()
                   Assert.True(f.MapData_Load(file))
                   Assert.Equal("試しの迷宮", f.MapName)
                   Assert.Equal("地下一階", f.FloorName(0))
                   ' The slot is found by its x coordinate of 3. Its y and text are then checked,
                   ' and they must be the ones entered for cell (3, 4).
                   Dim slot = Enumerable.Range(0, f.MessageDataMax + 1).First(Function(i) f.MessageDataXY(0, i, 0) = 3)
                   Assert.Equal(4, f.MessageDataXY(0, slot, 1))
                   ' The split accepts CRLF or a bare LF, so the check holds whichever line break
                   ' the save and load keep.
                   Assert.Equal({"宝箱がある", "鍵が必要"}, f.MessageData(0, slot).Split({vbCrLf, vbLf}, StringSplitOptions.None))
               End Sub)
    End Sub

    <Fact>
    Public Sub AcceptedRenamesCountAsChangesAndCancelledOnesDoNot()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   ' Each label is tried in turn, with NewMap at the end of the loop clearing the
                   ' map for the next one.
                   For Each label In {f.MapName_Text, f.FloorName_Text}
                       Ui.Answer(Of InputStrForm)(Sub(d)
                                                       d.InputStr.Text = "別名"
                                                       d.btnCancel.PerformClick()
                                                   End Sub, Sub() Ui.Raise(label, "Click"))
                       ' After a cancelled rename, New finds no change and shows no box, so the No
                       ' answer is never used.
                       Assert.Empty(Ui.AnswerBoxes(DialogResult.No, Sub() f.新規作成ToolStripMenuItem.PerformClick()))
                       Ui.Answer(Of InputStrForm)(Sub(d)
                                                       d.InputStr.Text = "別名"
                                                       d.btnOK.PerformClick()
                                                   End Sub, Sub() Ui.Raise(label, "Click"))
                       ' After an accepted rename, New asks exactly once. Answering No leaves the
                       ' new name on the label.
                       Assert.Single(Ui.AnswerBoxes(DialogResult.No, Sub() f.新規作成ToolStripMenuItem.PerformClick()))
                       Assert.Equal("別名", label.Text)
                       Ui.NewMap()
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub MessageDialogTakesAndGivesBackItsSize()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   ' These fields set the dialog's size when it opens, and the dialog writes its
                   ' size back when it closes.
                   f.InputMsgForm_size_w = 500 : f.InputMsgForm_size_h = 300
                   Ui.SelectMode(f, 7)
                   Ui.Answer(Of InputMsgForm)(Sub(d)
                                                   Assert.Equal(New Size(500, 300), d.Size)
                                                   d.Size = New Size(640, 480)
                                                   d.btnCancel.PerformClick()
                                               End Sub, Sub() Ui.ClickMap(f, Ui.CellPoint(f, 2, 2)))
                   ' The size is written back even though the dialog was cancelled.
                   Assert.Equal({640, 480}, {f.InputMsgForm_size_w, f.InputMsgForm_size_h})
                   ' MessageIndex takes floor, y, x. A cancelled dialog adds no message to cell
                   ' (2, 2).
                   Assert.Equal(0, f.MessageIndex(0, 2, 2))
               End Sub)
    End Sub
End Class
