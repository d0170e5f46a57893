' Implements the map editor's clipboard, floor switching, name editing, item value stepping and
' per-cell messages, all acting on the current floor (now_floor) of shared per-floor arrays.
' Cut_or_Copy fills the Copy_ buffers and sets Copy_hoji; CopyData_Paste requires that flag and
' writes the buffers back at the clicked cell. Messages live in numbered slots: MessageDataXY
' holds each slot's cell, with X = 9999 marking a free slot, and MessageIndex counts how many
' slots point at each cell. Any edit that frees or fills a slot must keep both arrays in step.
' Most edits end with MapScreen_Print and Undo_input, so the redraw and the undo entry follow the
' change.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


#Region "N0[移動]"


    ''' <summary>
    ''' Copies the selected rectangle (now_Start/End_X/Y) of every layer on the current floor into
    ''' the Copy_ buffers, and when sw is True also clears the source. Buffers keep the source
    ''' coordinates, so paste offsets from Copy_Start_X/Y.
    ''' </summary>
    Private Sub Cut_or_Copy(ByVal sw As Boolean) '(True=cut False=copy)
        Dim x, y, z As Integer
        'MessageData関係
        For x = 0 To MessageDataMax
            ' Empties every clipboard message slot first (text "" and both coordinates 9999), so
            ' slots from an earlier copy cannot be pasted again.
            Copy_MessageData(x) = ""
            Copy_MessageDataXY(x, 0) = 9999
            Copy_MessageDataXY(x, 1) = 9999
        Next

        ' Copy_hoji enables CopyData_Paste; the stored rectangle and floor give the offsets used
        ' to read the buffers later.
        Copy_hoji = True
        Copy_Start_X = now_Start_X : Copy_Start_Y = now_Start_Y : Copy_End_X = now_End_X : Copy_End_Y = now_End_Y : Copy_Floor = now_floor

        ' Vertical walls run one column past End_X so the right-hand edge of the rectangle is
        ' included. On a cut that edge wall is cleared as well, and each cleared wall goes through
        ' MapData_Put_KabeLoopCorrection.
        For y = now_Start_Y To now_End_Y
            For x = now_Start_X To now_End_X + 1
                Copy_mapdata_kabe_tate(y, x) = mapdata_kabe_tate(now_floor, y, x)
                If sw Then
                    mapdata_kabe_tate(now_floor, y, x) = 0
                    MapData_Put_KabeLoopCorrection(True, y, x, 0)
                End If
            Next
        Next
        ' Horizontal walls run one row past End_Y to take in the bottom edge of the rectangle.
        For y = now_Start_Y To now_End_Y + 1
            For x = now_Start_X To now_End_X
                Copy_mapdata_kabe_yoko(y, x) = mapdata_kabe_yoko(now_floor, y, x)
                If sw Then
                    mapdata_kabe_yoko(now_floor, y, x) = 0
                    MapData_Put_KabeLoopCorrection(False, y, x, 0)
                End If
            Next
        Next
        For y = now_Start_Y To now_End_Y
            For x = now_Start_X To now_End_X
                Copy_mapdata_yuka(y, x) = mapdata_yuka(now_floor, y, x)
                If sw Then
                    mapdata_yuka(now_floor, y, x) = 0
                End If
            Next
        Next
        For y = now_Start_Y To now_End_Y
            For x = now_Start_X To now_End_X
                Copy_mapdata_Space(y, x) = mapdata_Space(now_floor, y, x)
                If sw Then
                    mapdata_Space(now_floor, y, x) = 0
                End If
            Next
        Next
        For y = now_Start_Y To now_End_Y
            For x = now_Start_X To now_End_X
                Copy_mapdata_Object(y, x) = mapdata_Object(now_floor, y, x)
                If sw Then
                    mapdata_Object(now_floor, y, x) = 0
                End If
            Next
        Next
        For y = now_Start_Y To now_End_Y
            For x = now_Start_X To now_End_X
                Copy_mapdata_moji(y, x) = mapdata_moji(now_floor, y, x)
                If sw Then
                    mapdata_moji(now_floor, y, x) = ""
                End If
            Next
        Next
        ' A message slot is copied into the same slot number in
        ' Copy_MessageDataXY/Copy_MessageData, so the clipboard holds up to MessageDataMax + 1
        ' entries with gaps. A cut frees each source slot by writing 9999 and an empty text.
        For y = now_Start_Y To now_End_Y
            For x = now_Start_X To now_End_X
                Copy_MessageIndex(y, x) = MessageIndex(now_floor, y, x)
                If MessageIndex(now_floor, y, x) <> 0 Then
                    For z = 0 To MessageDataMax
                        If MessageDataXY(now_floor, z, 0) = x And MessageDataXY(now_floor, z, 1) = y Then
                            Copy_MessageDataXY(z, 0) = MessageDataXY(now_floor, z, 0)
                            Copy_MessageDataXY(z, 1) = MessageDataXY(now_floor, z, 1)
                            Copy_MessageData(z) = MessageData(now_floor, z)
                            If sw Then
                                MessageDataXY(now_floor, z, 0) = 9999
                                MessageDataXY(now_floor, z, 1) = 9999
                                MessageData(now_floor, z) = ""
                            End If
                        End If
                    Next
                End If
                ' The cell's message count is zeroed only after the slot loop, because that loop
                ' tests the count before looking at slots.
                If sw Then MessageIndex(now_floor, y, x) = 0
            Next
        Next
        ' One undo entry records the whole copy or cut.
        Undo_input()
    End Sub
    ''' <summary>
    ''' Pastes the clipboard with its top-left at the map cell under screen point (Map_X, Map_Y).
    ''' Nothing happens if no clipboard is held or the point is not on a cell.
    ''' </summary>
    Private Sub CopyData_Paste(ByVal Map_X As Integer, ByVal Map_Y As Integer)
        If Copy_hoji = False Then Exit Sub
        If Get_MapScreen_XY_Pos(Map_X, Map_Y, 1, 0) = False Then Exit Sub
        Dim x, y, z, z1, wx, wy, ex, ey, sum, sum2, sum3 As Integer
        Dim MsgChkCancel As Boolean = False
        Dim MsgChkCancel2 As Boolean = False
        ' MPosX/MPosY are read here after Get_MapScreen_XY_Pos has set them for the clicked point.
        wx = MPosX : wy = MPosY
        ' The paste keeps the copied width and height but is clipped at map_max_x/map_max_y.
        ' Example: a 4-wide copy placed at x = 18 on a map with map_max_x 19 pastes only columns
        ' 18 to 19.
        ex = wx + (Copy_End_X - Copy_Start_X) : ey = wy + (Copy_End_Y - Copy_Start_Y)
        If ex > map_max_x Then ex = map_max_x
        If ey > map_max_y Then ey = map_max_y
        '>>
        sum = 0
        ' sum counts messages already in the target area, which the paste will free, and sum2
        ' counts messages arriving from the clipboard.
        sum2 = 0
        For y = wy To ey
            For x = wx To ex
                sum = sum + CInt(MessageIndex(now_floor, y, x)) '貼り付ける範囲のメッセージ数
                sum2 = sum2 + CInt(Copy_MessageIndex(Copy_Start_Y + (y - wy), Copy_Start_X + (x - wx))) 'コピー予定のメッセージ数
            Next
        Next
        ' sum3 counts free slots (X = 9999) on the current floor.
        sum3 = 0
        For y = 0 To MessageDataMax
            If MessageDataXY(now_floor, y, 0) = 9999 Then sum3 = sum3 + 1
        Next
        ' Overflow happens when free slots plus freed slots cannot hold the incoming messages.
        ' Example: 2 free and 1 freed against 5 incoming shows an overflow of 2.
        If sum3 + sum < sum2 Then
            sum3 = sum2 - (sum3 + sum)
            ' Yes pastes the map layers but leaves out all messages (MsgChkCancel). No, the
            ' default button, cancels the whole paste (MsgChkCancel2).
            If MessageBox.Show(lng_text(text_messages_limit) & vbNewLine & lng_text(text_Overflowing_quantity) & sum3 & lng_text(text_kakkogaeshi) & vbNewLine & vbNewLine & lng_text(text_exclude_message), lng_text(text_Notice), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                MsgChkCancel = True
            Else
                MsgChkCancel2 = True
            End If
        End If
        '<<
        If MsgChkCancel2 = False Then


            ' The same edge rules as the copy apply: vertical walls take one extra column and
            ' horizontal walls one extra row. Each wall is routed through
            ' MapData_Put_KabeLoopCorrection with its pasted value.
            For y = wy To ey
                For x = wx To ex + 1
                    mapdata_kabe_tate(now_floor, y, x) = Copy_mapdata_kabe_tate(Copy_Start_Y + (y - wy), Copy_Start_X + (x - wx))
                    MapData_Put_KabeLoopCorrection(True, y, x, Copy_mapdata_kabe_tate(Copy_Start_Y + (y - wy), Copy_Start_X + (x - wx)))
                Next
            Next
            For y = wy To ey + 1
                For x = wx To ex
                    mapdata_kabe_yoko(now_floor, y, x) = Copy_mapdata_kabe_yoko(Copy_Start_Y + (y - wy), Copy_Start_X + (x - wx))
                    MapData_Put_KabeLoopCorrection(False, y, x, Copy_mapdata_kabe_yoko(Copy_Start_Y + (y - wy), Copy_Start_X + (x - wx)))
                Next
            Next
            For y = wy To ey
                For x = wx To ex
                    mapdata_yuka(now_floor, y, x) = Copy_mapdata_yuka(Copy_Start_Y + (y - wy), Copy_Start_X + (x - wx))
                Next
            Next
            For y = wy To ey
                For x = wx To ex
                    mapdata_Space(now_floor, y, x) = Copy_mapdata_Space(Copy_Start_Y + (y - wy), Copy_Start_X + (x - wx))
                Next
            Next
            For y = wy To ey
                For x = wx To ex
                    mapdata_Object(now_floor, y, x) = Copy_mapdata_Object(Copy_Start_Y + (y - wy), Copy_Start_X + (x - wx))
                Next
            Next
            For y = wy To ey
                For x = wx To ex
                    mapdata_moji(now_floor, y, x) = Copy_mapdata_moji(Copy_Start_Y + (y - wy), Copy_Start_X + (x - wx))
                Next
            Next
            ' When messages are pasted, every message already in the target area is freed first,
            ' so the slot count checked above holds.
            If MsgChkCancel = False Then
                For y = wy To ey
                    For x = wx To ex
                        'MessageData関係
                        If MessageIndex(now_floor, y, x) <> 0 Then
                            For z = 0 To MessageDataMax
                                If MessageDataXY(now_floor, z, 0) = x And MessageDataXY(now_floor, z, 1) = y Then
                                    MessageDataXY(now_floor, z, 0) = 9999
                                    MessageDataXY(now_floor, z, 1) = 9999
                                    MessageData(now_floor, z) = ""
                                End If
                            Next
                        End If
                    Next
                Next
                ' Each target cell takes the copied count, and each clipboard slot whose source
                ' cell matches is moved into the first free slot on the floor with the new
                ' coordinates. Source cell = Copy_Start + (target − wx/wy).
                For y = wy To ey
                    For x = wx To ex
                        MessageIndex(now_floor, y, x) = Copy_MessageIndex(Copy_Start_Y + (y - wy), Copy_Start_X + (x - wx))
                        For z = 0 To MessageDataMax
                            If Copy_MessageDataXY(z, 0) = Copy_Start_X + (x - wx) And Copy_MessageDataXY(z, 1) = Copy_Start_Y + (y - wy) Then
                                For z1 = 0 To MessageDataMax
                                    If MessageDataXY(now_floor, z1, 0) = 9999 Then
                                        MessageDataXY(now_floor, z1, 0) = x
                                        MessageDataXY(now_floor, z1, 1) = y
                                        MessageData(now_floor, z1) = Copy_MessageData(z)
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    Next
                Next
            End If
            ' A single full redraw and one undo entry follow the paste, and only when it was not
            ' cancelled.
            MapScreen_Print(-255, -1, -1, -1, 0)
            Undo_input()
        End If
    End Sub
    ''' <summary>
    ''' Leaves a finished area selection (state 2): swaps the cut/copy panel back to the item panel,
    ''' restores the board text and redraws to remove the selection marks.
    ''' </summary>
    Private Sub AreaSelect_clear()
        If now_StartOrEnd_State = 2 Then
            now_StartOrEnd_State = 0
            ItemPanel.Visible = True : CutOrCopyPanel.Visible = False
            MessageBoard.Text = StartOrEnd_EndMessage
            MapScreen_Print(-255, -1, -1, -1, 0)
        End If
    End Sub


#End Region
#Region "N1[マップ制御]"


#Region "N1-0[マップ名変更]"


    ''' <summary>
    ''' Copies the map and current-floor names and the clipped outside-file names into their labels.
    ''' </summary>
    Friend Sub MapName_Print()
        MapName_Text.Text = MapName
        FloorName_Text.Text = FloorName(now_floor)
        ' The page label is 1-based. Example: now_floor 0 with map_max_floor 2 shows "1/3".
        Floor_Page.Text = (now_floor + 1) & "/" & (map_max_floor + 1)
        Map_OutsideFile_txt.Text = FileName_Filename_clip(Map_OutsideFile_Name)
        Floor_OutsideFile_txt.Text = FileName_Filename_clip(Floor_OutsideFile_Name(now_floor))
    End Sub
    Private Sub Map_OutsideFile_open_btn_Click(sender As Object, e As EventArgs) Handles Map_OutsideFile_open_btn.Click
        ' Any exception from Process.Start, such as a missing file or an empty name, ends in the
        ' same "file not found" notice.
        Try
            Process.Start(Map_OutsideFile_Name)
        Catch
            MessageBox.Show(lng_text(text_File_not_found), lng_text(text_error), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub Floor_OutsideFile_open_btn_Click(sender As Object, e As EventArgs) Handles Floor_OutsideFile_open_btn.Click
        Try
            Process.Start(Floor_OutsideFile_Name(now_floor))
        Catch
            MessageBox.Show(lng_text(text_File_not_found), lng_text(text_error), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
#End Region
#Region "N1-1[フロアー変更]"
    ''' <summary>
    ''' Steps to the next floor and wraps from the last back to 0. With a single floor
    ''' (map_max_floor 0) nothing changes and no undo entry is made.
    ''' </summary>
    Private Sub Floor_Plus()
        If map_max_floor = 0 Then Exit Sub
        now_floor += 1
        If now_floor > map_max_floor Then now_floor = 0
        FloorChange_After(True)
    End Sub
    Private Sub FloorMinus()
        If map_max_floor = 0 Then Exit Sub
        ' Wraps from floor 0 to the last floor. Example: map_max_floor 2 goes 0 → 2 → 1 → 0.
        If now_floor < 1 Then now_floor = map_max_floor Else now_floor -= 1
        FloorChange_After(True)
    End Sub

    ''' <summary>
    ''' Brings the screen in line with a new now_floor. Pass UndoInputSw False when the caller must
    ''' not record the floor change for undo.
    ''' </summary>
    Friend Sub FloorChange_After(ByVal UndoInputSw As Boolean)
        ' State 1 (first corner picked) and state 2 (finished selection) are both dropped, because
        ' a selection belongs to the floor it was made on. Only state 2 needs the panels swapped
        ' back.
        If now_StartOrEnd_State = 1 Then
            now_StartOrEnd_State = 0
        ElseIf now_StartOrEnd_State = 2 Then
            now_StartOrEnd_State = 0
            ItemPanel.Visible = True : CutOrCopyPanel.Visible = False
        End If
        ControlMode_TypeDefaultSet()
        ' A floor whose XY layout type differs from the one on screen needs the full MainForm_set
        ' rebuild. Otherwise names, map and axis are simply redrawn.
        If nowPrintFloor_XY_Type <> Floor_XY_Type(now_floor) Then
            MainForm_set()
        Else
            MapName_Print()
            MapScreen_Print(-255, -1, -1, -1, 0)
            MapAxis_Print(-255, 0, 0, 0)
        End If
        If map_XY_Type_Center = True Then
            FloorCenterCorrection_Print()
        End If
        If UndoInputSw = True Then
            Undo_input_FloorChange()
        End If

    End Sub
#End Region
#Region "N1-2[マップサイズ変更]"
    ''' <summary>
    ''' Clamps each floor's two centre-correction offsets to the range −500..500, then redraws them.
    ''' Example: an X offset of 620 becomes 500, and −700 becomes −500.
    ''' </summary>
    Friend Sub CenterCorrection_Chk()
        Dim fi As Integer
        Dim x1max, y1max, x1min, y1min As Integer
        x1max = 500 : y1max = 500
        x1min = -500 : y1min = -500
        For fi = 0 To map_max_floor
            If FloorCenterCorrection(fi, 0) > x1max Then
                FloorCenterCorrection(fi, 0) = x1max
            ElseIf FloorCenterCorrection(fi, 0) < x1min Then
                FloorCenterCorrection(fi, 0) = x1min
            End If
            If FloorCenterCorrection(fi, 1) > y1max Then
                FloorCenterCorrection(fi, 1) = y1max
            ElseIf FloorCenterCorrection(fi, 1) < y1min Then
                FloorCenterCorrection(fi, 1) = y1min
            End If
        Next
        FloorCenterCorrection_Print()
    End Sub
#End Region
#Region "N1-3[コンボボックス]"
    ''' <summary>
    ''' After the floor changes, the mouse pointer is moved back to the centre of the pressed
    ''' button.
    ''' </summary>
    Private Sub FloorMinus_btn_Click(sender As Object, e As EventArgs) Handles FloorMinus_btn.Click
        FloorMinus()
        ' Button centre in form client coordinates = panel location + button location + half the
        ' size (integer division). PointToScreen then turns it into screen coordinates for
        ' Cursor.Position.
        Dim x As Integer = MapNamePanel.Location.X + FloorMinus_btn.Location.X + FloorMinus_btn.Width \ 2
        Dim y As Integer = MapNamePanel.Location.Y + FloorMinus_btn.Location.Y + FloorMinus_btn.Height \ 2
        Cursor.Position = Me.PointToScreen(New Point(x, y))
    End Sub
    Private Sub FloorPlus_btn_Click(sender As Object, e As EventArgs) Handles FloorPlus_btn.Click
        Floor_Plus()
        Dim x As Integer = MapNamePanel.Location.X + FloorPlus_btn.Location.X + FloorPlus_btn.Width \ 2
        Dim y As Integer = MapNamePanel.Location.Y + FloorPlus_btn.Location.Y + FloorPlus_btn.Height \ 2
        Cursor.Position = Me.PointToScreen(New Point(x, y))
    End Sub
    Private Sub FloorMinus_btn_DoubleClick(sender As Object, e As EventArgs) Handles FloorMinus_btn.DoubleClick
        FloorMinus()
    End Sub
    Private Sub FloorPlus_btn_DoubleClick(sender As Object, e As EventArgs) Handles FloorPlus_btn.DoubleClick
        Floor_Plus()
    End Sub
    ''' <summary>
    ''' Opens the rename box 32 px left of and 16 px below the pointer, with both coordinates kept
    ''' at least 8. Example: pointer (20, 5) gives (8, 21).
    ''' </summary>
    Private Sub MapName_Text_Click(sender As Object, e As EventArgs) Handles MapName_Text.Click
        Dim px As Long = Cursor.Position.X
        Dim py As Long = Cursor.Position.Y
        px -= 32
        py += 16
        If px < 8 Then px = 8
        If py < 8 Then py = 8
        MapName_Change(px, py)
    End Sub
    ''' <summary>
    ''' Edits the map name, up to 20 characters, in the modal InputStrForm. Only OK changes the
    ''' name, marks the data as changed (DataChange_chk) and clears new_map_chk.
    ''' </summary>
    Private Sub MapName_Change(ByVal px As Long, ByVal py As Long)
        Dim Length As Integer = 20
        Dim OLD_Value As String = MapName
        ' ShowDialog blocks here, so DialogResult and GetValue below read the finished dialog. It
        ' is disposed after each use.
        InputStrForm.ShowDialog(Me, lng_text(text_ChangeName), Length, OLD_Value, px, py)
        If InputStrForm.DialogResult = DialogResult.OK Then
            MapName = InputStrForm.GetValue()
            MapName_Print()
            DataChange_chk = True
            new_map_chk = False
        End If
        InputStrForm.Dispose()
    End Sub
    ''' <summary>
    ''' Same as MapName_Change but for the current floor's name, with a limit of 14 characters.
    ''' </summary>
    Private Sub FloorName_Change(ByVal px As Long, ByVal py As Long)
        Dim Length As Integer = 14
        Dim OLD_Value As String = FloorName(now_floor)
        InputStrForm.ShowDialog(Me, lng_text(text_ChangeName), Length, OLD_Value, px, py)
        If InputStrForm.DialogResult = DialogResult.OK Then
            FloorName(now_floor) = InputStrForm.GetValue()
            MapName_Print()
            DataChange_chk = True
            new_map_chk = False
            ' The view display window shows the floor name, so it is refreshed when it is open.
            If ViewDisplayForm_Sw = True Then
                ViewDisplayForm.ViewDisplay_NowPosPrint()
            End If
        End If
        InputStrForm.Dispose()
    End Sub
    Private Sub FloorName_Text_Click(sender As Object, e As EventArgs) Handles FloorName_Text.Click
        Dim px As Long = Cursor.Position.X
        Dim py As Long = Cursor.Position.Y
        px -= 32
        py += 16
        If px < 8 Then px = 8
        If py < 8 Then py = 8
        FloorName_Change(px, py)
    End Sub

#End Region
#End Region
#Region "N2[データ変更]"

    ''' <summary>
    ''' Steps the value at the pointed wall or cell up (ShiftSw 1) or down (ShiftSw 2). Empty
    ''' entries (0) are never changed, so the step cannot place a new item.
    ''' </summary>
    Private Sub MapData_Put_Shift(ByVal MapScreen_X As Integer, ByVal MapScreen_Y As Integer, ByVal ShiftSw As Integer)
        'ShiftSw 1= +1 2= -1
        '---------
        'グラフィック宣言
        Dim g As Graphics
        g = Graphics.FromImage(MapScreen.Image)

        Dim c1 As Integer
        Dim c2 As Integer
        Dim x, y As Integer
        Dim Undo_Sw As Boolean = False
        '拡張壁
        If Get_MapScreen_XY_Pos(MapScreen_X, MapScreen_Y, 0, 0) = True Then
            ' KabeTypeChk 1 selects the vertical wall and 2 the horizontal wall at the point.
            ' Walls are clamped to 1..16 × (ItemList_Page_Max + 1); for example, with
            ' ItemList_Page_Max 1 that is 1..32.
            x = MPosX : y = MPosY
            If KabeTypeChk <> 0 Then
                Select Case KabeTypeChk
                    Case 1
                        c2 = mapdata_kabe_tate(now_floor, y, x)
                        If c2 <> 0 Then
                            If ShiftSw = 1 Then
                                c2 += 1
                            ElseIf ShiftSw = 2 Then
                                c2 -= 1
                            End If
                            If c2 < 1 Then c2 = 1 Else If c2 > 16 * (ItemList_Page_Max + 1) Then c2 = 16 * (ItemList_Page_Max + 1)
                            mapdata_kabe_tate(now_floor, y, x) = c2
                            MapData_Put_KabeLoopCorrection(True, y, x, c2)
                            ItemPut_Print(y, x, 0)
                            Undo_Sw = True
                        End If
                    Case 2
                        c2 = mapdata_kabe_yoko(now_floor, y, x)
                        If c2 <> 0 Then
                            If ShiftSw = 1 Then
                                c2 += 1
                            ElseIf ShiftSw = 2 Then
                                c2 -= 1
                            End If
                            If c2 < 1 Then c2 = 1 Else If c2 > 16 * (ItemList_Page_Max + 1) Then c2 = 16 * (ItemList_Page_Max + 1)
                            mapdata_kabe_yoko(now_floor, y, x) = c2
                            MapData_Put_KabeLoopCorrection(False, y, x, c2)
                            ItemPut_Print(y, x, 1)
                            Undo_Sw = True
                        End If
                End Select
            End If
        End If

        '床、陸、物
        If Undo_Sw = False AndAlso Get_MapScreen_XY_Pos(MapScreen_X, MapScreen_Y, 1, 0) = True Then
            ' Cell layers are tried only when no wall was changed.
            c1 = mapdata_yuka(now_floor, MPosY, MPosX)
            Dim spc As Integer = mapdata_Space(now_floor, MPosY, MPosX)
            Dim Obj As Byte = mapdata_Object(now_floor, MPosY, MPosX)
            x = MPosX : y = MPosY
            ' Each present layer adds a distinct weight (floor 1, space 5, object 10), so every
            ' combination gives its own sum: 1, 5, 10, 6, 11, 15 or 16.
            c2 = 0 : Dim Layer_Count As Integer = 0
            If c1 <> 0 Then c2 = c2 + 1 : Layer_Count += 1
            If spc <> 0 Then c2 = c2 + 5 : Layer_Count += 1 '5出ないと押し合って判定できない
            If Obj <> 0 Then c2 = c2 + 10 : Layer_Count += 1
            ' 0 means an empty cell and ends without a redraw. A single layer is stepped directly.
            ' When layers are stacked, now_ItemMode 1/2/3 chooses floor/space/object; if that
            ' layer is empty, nothing changes.
            Select Case c2
                Case 0
                    g.Dispose()
                    Exit Sub
                Case 1
                Case 5
                    GoTo space
                Case 10
                    GoTo Obuject
                Case Else
                    Select Case now_ItemMode
                        Case 1
                        Case 2
                            GoTo space
                        Case 3
                            GoTo Obuject
                        Case Else
                            GoTo UndoChk
                    End Select
            End Select
            ' The floor value changes only while it is at most MapType_PlusNum. Its upper bound is
            ' one below the other layers': with ItemList_Page_Max 1, a floor stops at 31 while
            ' space and object stop at 32.
            c2 = mapdata_yuka(now_floor, y, x)
            If c2 <> 0 And c2 <= MapType_PlusNum Then
                If ShiftSw = 1 Then
                    c2 += 1
                ElseIf ShiftSw = 2 Then
                    c2 -= 1
                End If
                If c2 < 1 Then c2 = 1 Else If c2 >= 16 * (ItemList_Page_Max + 1) Then c2 = 16 * (ItemList_Page_Max + 1) - 1
                mapdata_yuka(now_floor, y, x) = c2
                ItemPut_Print(y, x, 2)
                Undo_Sw = True
            End If
            GoTo UndoChk
space:
            ' The space layer uses the same 1..16 × (ItemList_Page_Max + 1) clamp as walls, and
            ' layer code 3 for ItemPut_Print.
            c2 = mapdata_Space(now_floor, y, x)
            If c2 <> 0 Then
                If ShiftSw = 1 Then
                    c2 += 1
                ElseIf ShiftSw = 2 Then
                    c2 -= 1
                End If
                If c2 < 1 Then c2 = 1 Else If c2 > 16 * (ItemList_Page_Max + 1) Then c2 = 16 * (ItemList_Page_Max + 1)
                mapdata_Space(now_floor, y, x) = c2
                ItemPut_Print(y, x, 3)
                Undo_Sw = True
            End If
            GoTo UndoChk
Obuject:
            ' The object layer uses the same clamp, with layer code 4.
            c2 = mapdata_Object(now_floor, y, x)
            If c2 <> 0 Then
                If ShiftSw = 1 Then
                    c2 += 1
                ElseIf ShiftSw = 2 Then
                    c2 -= 1
                End If
                If c2 < 1 Then c2 = 1 Else If c2 > 16 * (ItemList_Page_Max + 1) Then c2 = 16 * (ItemList_Page_Max + 1)
                mapdata_Object(now_floor, y, x) = c2
                ItemPut_Print(y, x, 4)
                Undo_Sw = True
            End If

        End If
' An undo entry is made only when a value actually changed; the screen is always invalidated.
UndoChk:
        '-- Undo 
        If (Undo_Sw = True) Then
            Undo_input()
        End If
        '-- Undo

        MapScreen.Invalidate()

        g.Dispose()
    End Sub
    ''' <summary>
    ''' Stores MsgStr in the first free slot on the current floor and raises the cell's message
    ''' count by one. When no slot is free nothing is stored, nothing is redrawn and no undo entry
    ''' is made.
    ''' </summary>
    Private Sub Message_Input(ByVal Map_X As Integer, ByVal Map_Y As Integer, ByVal MsgStr As String)
        For z = 0 To MessageDataMax
            'MessageData関係
            If MessageDataXY(now_floor, z, 0) = 9999 Then
                MessageData(now_floor, z) = MsgStr
                MessageDataXY(now_floor, z, 0) = Map_X
                MessageDataXY(now_floor, z, 1) = Map_Y
                MessageIndex(now_floor, Map_Y, Map_X) = MessageIndex(now_floor, Map_Y, Map_X) + 1
                MapScreen_Print(-255, -1, -1, -1, 0)
                Undo_input()
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns 1 when at least one slot on the current floor is free (X = 9999), else 0.
    ''' </summary>
    Function Message_VacantChk(ByVal Map_X As Integer, ByVal Map_Y As Integer) As Integer

        Message_VacantChk = 0
        For z = 0 To MessageDataMax
            'MessageData関係
            If MessageDataXY(now_floor, z, 0) = 9999 Then
                Return 1
            End If
        Next
    End Function
    ''' <summary>
    ''' Handles a click for messages: an empty cell asks for a new message, and a cell that already
    ''' has messages opens the list.
    ''' </summary>
    Private Sub Message_Chk(ByVal Map_X As Integer, ByVal Map_Y As Integer)
        If Get_MapScreen_XY_Pos(Map_X, Map_Y, 1, 0) = False Then Exit Sub
        Dim px As Long
        Dim py As Long
        Dim Length As Integer
        Dim OLD_Value As String
        Dim x, y As Integer
        x = MPosX : y = MPosY
        '点が立っていない場合追加
        If MessageIndex(now_floor, y, x) = 0 Then
            ' MsgListSw False marks that no list dialog is running.
            MsgListSw = False
            ' The free-slot check comes before the dialog, so the user is not asked to type a
            ' message that cannot be stored.
            If Message_VacantChk(y, x) = 0 Then
                MessageBox.Show(lng_text(text_No_more_messages), lng_text(text_Notice), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The input box is placed at the form's top-left + (32, 16), with each coordinate kept
            ' at least 8.
            px = Me.Location.X
            py = Me.Location.Y
            px += 32
            py += 16
            If px < 8 Then px = 8
            If py < 8 Then py = 8
            Length = 0
            OLD_Value = ""
            InputMsgForm.ShowDialog(Me, lng_text(text_Message_input), Length, OLD_Value, px, py)
            If InputMsgForm.DialogResult = DialogResult.OK Then
                OLD_Value = InputMsgForm.GetValue()
                Message_Input(x, y, OLD_Value)
            End If
            InputMsgForm.Dispose()
        Else
            '在る場合
            Message_ListPrint(x, y)
        End If

    End Sub
    ''' <summary>
    ''' Shows the message list for one cell in a loop until the user cancels. OK adds a new message;
    ''' Yes edits the message whose slot and text sit in OLD_Message_Index/OLD_Message, which this
    ''' method reads after the list dialog closes.
    ''' </summary>
    Friend Sub Message_ListPrint(ByVal B_MPosX As Integer, ByVal B_MPosY As Integer)
        MsgListSw = True
' The list reopens here after each add or edit, so the user sees the updated list.
ListSTR:
        Dim px As Long = Me.Location.X
        Dim py As Long = Me.Location.Y
        px += 32
        py += 16
        If px < 8 Then px = 8
        If py < 8 Then py = 8
        MsgListForm.ShowDialog(Me, lng_text(text_Message_list), px, py, B_MPosX, B_MPosY)
        Select Case MsgListForm.DialogResult
            Case DialogResult.OK, DialogResult.Yes
                Dim Length As Integer = 0
                Dim OLD_Value As String
                Select Case MsgListForm.DialogResult
                    ' For a new message, index −1 tells the save step below that there is no old
                    ' slot to free.
                    Case DialogResult.OK
                        OLD_Value = ""
                        OLD_Message_Index = -1
                        OLD_Message = ""
                    ' Editing starts the input box from the old text.
                    Case Else
                        OLD_Value = OLD_Message
                End Select
                InputMsgForm.ShowDialog(Me, lng_text(text_Message_input), Length, OLD_Value, px, py)
                Select Case InputMsgForm.DialogResult
                    Case DialogResult.OK
                        '削除
                        If OLD_Message_Index <> -1 Then
                            ' An edit first frees the old slot and lowers the cell count (never
                            ' below 0). Message_Input then stores the new text in the first free
                            ' slot, which need not be the old slot number.
                            MessageData(now_floor, OLD_Message_Index) = ""
                            MessageDataXY(now_floor, OLD_Message_Index, 0) = 9999
                            MessageDataXY(now_floor, OLD_Message_Index, 1) = 9999
                            If MessageIndex(now_floor, B_MPosY, B_MPosX) > 0 Then
                                MessageIndex(now_floor, B_MPosY, B_MPosX) = MessageIndex(now_floor, B_MPosY, B_MPosX) - 1
                            End If
                        End If
                        OLD_Value = InputMsgForm.GetValue()
                        Message_Input(B_MPosX, B_MPosY, OLD_Value)
                End Select
                InputMsgForm.Dispose()
            Case DialogResult.Cancel
                ' Only Cancel ends the loop; any other result leaves MsgListSw True, so the list
                ' opens again.
                MsgListSw = False
        End Select
        MapScreen_Print(-255, -1, -1, -1, 0)
        MsgListForm.Dispose()
        If MsgListSw = True Then GoTo ListSTR
    End Sub

    ''' <summary>
    ''' Moves every message on the current floor by sn cells in direction Di (2 = up in Y, 4 = left,
    ''' 6 = right, 8 = down in Y), wrapping at the map edges. Free slots (9999) are skipped.
    ''' </summary>
    Private Sub Message_SHIFT(ByVal sn As Integer, ByVal Di As Integer)
        Dim x, y As Integer
        'MessageData関係
        For x = 0 To MessageDataMax
            If MessageDataXY(now_floor, x, 0) <> 9999 Then
                Select Case Di
                    Case 2
                        y = MessageDataXY(now_floor, x, 1)
                        y = y - sn
                        ' Wrap example with map_max_y 19: y 1 shifted by 3 gives −2, which becomes
                        ' 19 − 2 + 1 = 18. The correction is applied once, so results stay in
                        ' range only when sn ≤ map size.
                        If y < 0 Then
                            y = map_max_y + y + 1
                        End If
                        MessageDataXY(now_floor, x, 1) = y
                    Case 4
                        y = MessageDataXY(now_floor, x, 0)
                        y = y - sn
                        If y < 0 Then
                            y = map_max_x + y + 1
                        End If
                        MessageDataXY(now_floor, x, 0) = y
                    Case 6
                        y = MessageDataXY(now_floor, x, 0)
                        y = y + sn
                        ' Wrap the other way with map_max_x 19: x 18 shifted by 3 gives 21, which
                        ' becomes 21 − 19 − 1 = 1.
                        If y > map_max_x Then
                            y = y - map_max_x - 1
                        End If
                        MessageDataXY(now_floor, x, 0) = y
                    Case 8
                        y = MessageDataXY(now_floor, x, 1)
                        y = y + sn
                        If y > map_max_y Then
                            y = y - map_max_y - 1
                        End If
                        MessageDataXY(now_floor, x, 1) = y
                End Select
            End If
        Next


    End Sub

#End Region

End Class
