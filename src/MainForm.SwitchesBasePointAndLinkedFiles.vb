' Handles the editor form's display toggles, item list paging and reordering, function key slots,
' the floor base point, and links to external files. Most toggle handlers save the old flag, set
' the new one by checking whether the drop-down text equals entry 0 of its title array, and redraw
' only when the flag actually changed. Each item list holds 80 slots shown as pages of 16, so a
' slot index is always page * 16 + ItemList_SelectPartsPrintPos, and several methods convert
' between the two forms. FloorCenterCorrection_Get returns its result through the shared fields
' CenterCorrection_Set_X and CenterCorrection_Set_Y, so callers must read those fields right after
' each call and before calling it again.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only index 1 turns HTML output off. Every other index, including -1 when nothing is
    ''' selected, turns it on.
    ''' </summary>
    Private Sub ViewGrp_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles ViewGrp_Sw.DropDownClosed
        If ViewGrp_Sw.SelectedIndex = 1 Then
            ViewGrp_HtmlOutPutSw = False
        Else
            ViewGrp_HtmlOutPutSw = True
        End If
    End Sub
    ''' <summary>
    ''' Get_MapScreen_XY_Pos turns the screen point into the cell MPosX/MPosY and returns False when
    ''' no cell is hit. The cell is marked as a pending start selection and the map is redrawn, so
    ''' the cell stays highlighted while the text dialog is open. On OK the new text is stored, only
    ''' that cell is redrawn, and an undo entry is recorded. On cancel the stored text is left as it
    ''' was.
    ''' </summary>
    Private Sub Moji_Chk(ByVal Map_X As Integer, ByVal Map_Y As Integer)
        If Get_MapScreen_XY_Pos(Map_X, Map_Y, 1, 0) = False Then Exit Sub
        Dim InputMoji_X As Long
        Dim InputMoji_Y As Long
        Dim MPosZ As Integer
        Dim MozikazariInputMoji As String

        ' The cell coordinates are copied into locals so that the read before the dialog and the
        ' write-back after it use the same array cell.
        MPosZ = MPosX
        Dim Tmp_MpsY As Integer = MPosY
        MozikazariInputMoji = mapdata_moji(now_floor, Tmp_MpsY, MPosZ)
        ' The dialog then always gets a string. A cell that was never written is shown as an empty
        ' field.
        If MozikazariInputMoji = Nothing Then MozikazariInputMoji = ""

        ' The dialog is placed 32 pixels right of and 16 pixels below the form's top-left corner.
        InputMoji_X = Me.Location.X
        InputMoji_Y = Me.Location.Y
        InputMoji_X = (InputMoji_X) + 32
        InputMoji_Y = (InputMoji_Y) + 16

        ' Clamps the dialog to at least 8 pixels from the screen edge. For example, a form at
        ' (-40, -10) gives (-8, 6), which becomes (8, 8).
        If InputMoji_X < 8 Then InputMoji_X = 8
        If InputMoji_Y < 8 Then InputMoji_Y = 8

        ' Setting state 1 with item mode 1 makes the following full redraw draw this cell as a
        ' selection start. SelectRetry_X/Y keep the same cell.
        now_Start_X = MPosX
        now_Start_Y = MPosY
        now_StartOrEnd_ItemMode = 1
        now_StartOrEnd_KabeType = 0
        SelectRetry_X = now_Start_X
        SelectRetry_Y = now_Start_Y
        now_StartOrEnd_State = 1
        MapScreen_Print(-255, -1, -1, -1, 0)

        With InputMojiForm
            .ShowDialog(Me, lng_text(text_input_text), MozikazariInputMoji, InputMoji_X, InputMoji_Y)
            Dim DR As System.Windows.Forms.DialogResult = .DialogResult

            ' The selection marker is cleared whatever button closed the dialog. The result was
            ' read first, so clearing does not affect it.
            StartOrEnd_Clear()
            If DR = Windows.Forms.DialogResult.OK Then
                MozikazariInputMoji = .GetValue()
                If MozikazariInputMoji = Nothing Then MozikazariInputMoji = ""

                mapdata_moji(now_floor, Tmp_MpsY, MPosZ) = MozikazariInputMoji
                Dim Yuka_Type As Integer = mapdata_yuka(now_floor, Tmp_MpsY, MPosZ)
                ' Redraws just this one cell, passing its current yuka value in both type
                ' arguments, instead of redrawing the whole map.
                MapData_OnePoint_Print(MPosZ, Tmp_MpsY, 2, Yuka_Type, Yuka_Type, 1, True, False)
                ' Undo is recorded only when the text was accepted, so a cancelled dialog adds
                ' nothing to the undo history.
                Undo_input()
            End If
            InputMsgForm.Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Saving the old flag lets the handler skip the costly full redraw when the user picks the
    ''' option that is already active.
    ''' </summary>
    Private Sub MousecursorPrint_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles MousecursorPrint_Sw.DropDownClosed
        Dim CursorFramePrintSw_bf As Boolean = CursorFramePrintSw

        ' Any text other than title entry 0, including text typed in directly, counts as off.
        If MousecursorPrint_Sw.Text = MousecursorPrintSw_Title(0) Then
            CursorFramePrintSw = True
        Else
            CursorFramePrintSw = False
        End If

        ' These are the same arguments that every handler in this class uses to redraw the whole
        ' map screen.
        If CursorFramePrintSw_bf <> CursorFramePrintSw Then MapScreen_Print(-255, -1, -1, -1, 0)
    End Sub
    ''' <summary>
    ''' Uses the same compare-then-redraw pattern for YukaPrintSw, so picking the current value
    ''' again causes no redraw.
    ''' </summary>
    Private Sub YukaPrint_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles YukaPrint_Sw.DropDownClosed
        Dim YukaPrintSw_bf As Boolean = YukaPrintSw

        If YukaPrint_Sw.Text = YukaPrintSw_Title(0) Then
            YukaPrintSw = True
        Else
            YukaPrintSw = False
        End If

        If YukaPrintSw_bf <> YukaPrintSw Then MapScreen_Print(-255, -1, -1, -1, 0)
    End Sub
    ''' <summary>
    ''' Uses the same pattern for SpacePrintSw. Only a real change between entry 0 and any other
    ''' entry triggers a redraw.
    ''' </summary>
    Private Sub SpacePrint_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles SpacePrint_Sw.DropDownClosed
        Dim SpacePrintSw_bf As Boolean = SpacePrintSw

        If SpacePrint_Sw.Text = SpacePrintSw_Title(0) Then
            SpacePrintSw = True
        Else
            SpacePrintSw = False
        End If

        If SpacePrintSw_bf <> SpacePrintSw Then MapScreen_Print(-255, -1, -1, -1, 0)
    End Sub
    ''' <summary>
    ''' Uses the same pattern for ObjectPrintSw. It is driven by the ObjectPrintSw_Title array.
    ''' </summary>
    Private Sub ObjectPrint_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles ObjectPrint_Sw.DropDownClosed
        Dim ObjectPrintSw_bf As Boolean = ObjectPrintSw

        If ObjectPrint_Sw.Text = ObjectPrintSw_Title(0) Then
            ObjectPrintSw = True
        Else
            ObjectPrintSw = False
        End If

        If ObjectPrintSw_bf <> ObjectPrintSw Then MapScreen_Print(-255, -1, -1, -1, 0)
    End Sub
    ''' <summary>
    ''' Uses the same pattern for MojiPrintSw. Text entered through Moji_Chk is drawn or hidden
    ''' according to this flag.
    ''' </summary>
    Private Sub MojiPrint_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles MojiPrint_Sw.DropDownClosed
        Dim MojiPrintSw_bf As Boolean = MojiPrintSw

        If MojiPrint_Sw.Text = MojiPrintSw_Title(0) Then
            MojiPrintSw = True
        Else
            MojiPrintSw = False
        End If

        If MojiPrintSw_bf <> MojiPrintSw Then MapScreen_Print(-255, -1, -1, -1, 0)
    End Sub
    ''' <summary>
    ''' Uses the same pattern for MessageMarkPrintSw. It is bound to the DropDownClosed event of
    ''' MessageMarkPrint_Sw.
    ''' </summary>
    Private Sub MessageMarkPrint_Sw_DropDownClosed1(sender As Object, e As EventArgs) Handles MessageMarkPrint_Sw.DropDownClosed
        Dim MessageMarkPrintSw_bf As Boolean = MessageMarkPrintSw

        If MessageMarkPrint_Sw.Text = MessageMarkPrintSw_Title(0) Then
            MessageMarkPrintSw = True
        Else
            MessageMarkPrintSw = False
        End If

        If MessageMarkPrintSw_bf <> MessageMarkPrintSw Then MapScreen_Print(-255, -1, -1, -1, 0)
    End Sub
    ''' <summary>
    ''' This handler and the next one differ only in the mode passed to Map_File_Output, 7 here and
    ''' 10 there. Both clear ExportSw first and pass the same ViewGrp_HtmlOutPutWaku value.
    ''' </summary>
    Private Sub 全てのフロアをブラウザで表示ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 全てのフロアをブラウザで表示ToolStripMenuItem.Click
        ExportSw = False
        Map_File_Output(7, ViewGrp_HtmlOutPutWaku)
    End Sub
    Private Sub 現在のフロアをブラウザで表示ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 現在のフロアをブラウザで表示ToolStripMenuItem.Click
        ExportSw = False
        Map_File_Output(10, ViewGrp_HtmlOutPutWaku)
    End Sub
    ''' <summary>
    ''' Draws into the Image object the PictureBox already holds, so that Image must exist before
    ''' this is called. The picture is filled white, then a 2-pixel black outline is drawn: a thin
    ''' 2x14 bar at x=7 when MapType is 0, otherwise a 14x14 square. Invalidate makes the control
    ''' repaint, because drawing into its Image does not do that by itself.
    ''' </summary>
    Private Sub KabeStyleImage_Print()
        Dim Gra As Graphics
        Dim Pe As Pen
        Dim StyleBackCol As New SolidBrush(Color.White)

        Gra = Graphics.FromImage(KabeStyleImage.Image)
        Pe = New Pen(Color.Black)
        Pe.Width = 2

        Gra.FillRectangle(StyleBackCol, 0, 0, KabeStyleImage.Width, KabeStyleImage.Height)

        If MapType = 0 Then
            Gra.DrawRectangle(Pe, 7, 0, 2, 14)
        Else
            Gra.DrawRectangle(Pe, 1, 1, 14, 14)
        End If

        ' The Graphics, Pen and Brush are disposed here because they were created by this method.
        Gra.Dispose()
        Pe.Dispose()
        StyleBackCol.Dispose()

        KabeStyleImage.Invalidate()
    End Sub
    ''' <summary>
    ''' Switches between the two styles. Any MapType other than 0 becomes 0. The preview is then
    ''' redrawn to match.
    ''' </summary>
    Private Sub KabeStyleImage_Click(sender As Object, e As EventArgs) Handles KabeStyleImage.Click
        If MapType = 0 Then
            MapType = 1
        Else
            MapType = 0
        End If
        KabeStyleImage_Print()
    End Sub
    ''' <summary>
    ''' Enters base point selection. The map move and parts shift modes are cancelled first so that
    ''' the next map click is taken as the base point. The prompt is shown and any pending selection
    ''' is cleared.
    ''' </summary>
    Private Sub フロアの基点を変更ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles フロアの基点を変更ToolStripMenuItem.Click
        BasePos_SelectMode = True
        If MapMove_Sw = True Then MapMove_Cancel()
        If PartsShiftMode_sw = True Then PartsShiftMode_Cancel()
        ControlSelectList_Draw(False)
        MessageBoard.Text = lng_text(text_kiten_idou_4)
        StartOrEnd_Clear()
    End Sub
    ''' <summary>
    ''' Computes how far a cell lies from the map centre. X is centre minus position and Y is
    ''' position minus centre, so the two axes have opposite signs. One is subtracted from Y when
    ''' the Y size is odd. For example, sizes 20 and 21 with the cell at (5, 3) give centres 10 and
    ''' 10, so X = 5 and Y = -7, which becomes -8. The result is only written to
    ''' CenterCorrection_Set_X/Y.
    ''' </summary>
    Friend Sub FloorCenterCorrection_Get(ByVal ChkPos_X As Integer, ByVal ChkPos_Y As Integer,
                                         ByVal ChkMapMax_X As Integer, ByVal ChkMapMax_Y As Integer)
        Dim MapCenter_X As Integer = ChkMapMax_X \ 2
        Dim MapCenter_Y As Integer = ChkMapMax_Y \ 2
        Dim SisuuMod_Y As Integer = ChkMapMax_Y Mod 2

        CenterCorrection_Set_X = MapCenter_X - ChkPos_X
        CenterCorrection_Set_Y = ChkPos_Y - MapCenter_Y
        If SisuuMod_Y <> 0 Then
            CenterCorrection_Set_Y = CenterCorrection_Set_Y - 1
        End If
    End Sub
    ''' <summary>
    ''' Has no effect on the corrections when the click misses the map. BasePos_End and the
    ''' data-changed flag still run in every case. In centre mode only the current floor's
    ''' correction is replaced and the axis is redrawn.
    ''' </summary>
    Private Sub BasePos_Set(ByVal MapScreen_X As Integer, ByVal MapScreen_Y As Integer)
        If Get_MapScreen_XY_Pos(MapScreen_X, MapScreen_Y, 1, 0) = True Then
            Dim Y As Integer

            If map_XY_Type And map_XY_Type_Center Then
                FloorCenterCorrection_Get(MPosX, MPosY, map_max_x, map_max_y)
                FloorCenterCorrection(now_floor, 0) = CenterCorrection_Set_X
                FloorCenterCorrection(now_floor, 1) = CenterCorrection_Set_Y
                MapAxis_Print(-255, 0, 0, 0)
                FloorCenterCorrection_Print()
            Else
                '全てのフロアのX,Y座標を設定
                Dim FloorCenterCorrection_Get_Pos_X As Integer
                Dim FloorCenterCorrection_Get_Pos_Y As Integer

                ' Picks the corner position whose offset every floor without a correction will
                ' receive.
                If map_XY_Type And map_XY_Type_RorL Then
                    FloorCenterCorrection_Get_Pos_X = 0
                    FloorCenterCorrection_Get_Pos_Y = map_max_y
                ElseIf map_XY_Type And Not map_XY_Type_RorL Then
                    FloorCenterCorrection_Get_Pos_X = map_max_x
                    FloorCenterCorrection_Get_Pos_Y = map_max_y
                ElseIf Not map_XY_Type And Not map_XY_Type_RorL Then
                    FloorCenterCorrection_Get_Pos_X = map_max_x
                    FloorCenterCorrection_Get_Pos_Y = 0
                Else
                    FloorCenterCorrection_Get_Pos_X = 0
                    FloorCenterCorrection_Get_Pos_Y = 0
                End If

                ' Every floor from 0 to map_max_floor whose correction is still (0, 0) takes this
                ' corner offset. Floors with any non-zero correction keep their own value.
                FloorCenterCorrection_Get(FloorCenterCorrection_Get_Pos_X, FloorCenterCorrection_Get_Pos_Y,
                                          map_max_x, map_max_y)
                For Y = 0 To map_max_floor
                    If FloorCenterCorrection(Y, 0) = 0 And FloorCenterCorrection(Y, 1) = 0 Then
                        FloorCenterCorrection(Y, 0) = CenterCorrection_Set_X
                        FloorCenterCorrection(Y, 1) = CenterCorrection_Set_Y
                    End If
                Next

                'フロアの中心座標設定
                FloorCenterCorrection_Get(MPosX, MPosY, map_max_x, map_max_y)
                ' The current floor is written last, so the clicked cell replaces the corner
                ' default that the loop above may have given it.
                FloorCenterCorrection(now_floor, 0) = CenterCorrection_Set_X
                FloorCenterCorrection(now_floor, 1) = CenterCorrection_Set_Y

                ' After this the map uses the centre-based layout, and MainForm_set rebuilds the
                ' form for it.
                Default_map_XY_Type = True
                Default_map_XY_Type_Center = True
                MainForm_set()
            End If
        End If
        ' Runs even when the click was outside the map, so base point mode always ends after one
        ' click.
        BasePos_End()
        DataChange_chk = True
    End Sub
    ''' <summary>
    ''' Returns True as soon as the floor holds anything: a non-zero centre correction, any message,
    ''' or any non-zero vertical wall, horizontal wall, yuka, space or object cell, or any cell text
    ''' that is not blank. Each check jumps to End_f on the first hit, so the cheap scalar checks
    ''' run before the grid scans. An empty floor returns False.
    ''' </summary>
    Friend Function MapData_EffectDataChk(ByVal ChkFloor As Integer) As Boolean
        Dim X, Y As Integer
        Dim Chk_bool As Boolean = False

        If FloorCenterCorrection(ChkFloor, 0) <> 0 Or FloorCenterCorrection(ChkFloor, 1) <> 0 Then
            Chk_bool = True
            GoTo End_f
        End If

        For Y = 0 To MessageDataMax
            If MessageData(ChkFloor, Y) <> "" Then
                Chk_bool = True : GoTo End_f
            End If
        Next

        ' The bounds differ between the grids. The vertical wall scan runs Y one step further (to
        ' MapXY_Max + 2), and the horizontal wall scan runs X one step further. All other grids
        ' stop at MapXY_Max + 1.
        For X = 0 To MapXY_Max + 1
            For Y = 0 To MapXY_Max + 2
                If mapdata_kabe_tate(ChkFloor, X, Y) <> 0 Then
                    Chk_bool = True : GoTo End_f
                End If
            Next
        Next

        For X = 0 To MapXY_Max + 2
            For Y = 0 To MapXY_Max + 1
                If mapdata_kabe_yoko(ChkFloor, X, Y) <> 0 Then
                    Chk_bool = True : GoTo End_f
                End If
            Next
        Next

        For X = 0 To MapXY_Max + 1
            For Y = 0 To MapXY_Max + 1
                If mapdata_yuka(ChkFloor, X, Y) <> 0 Then
                    Chk_bool = True : GoTo End_f
                End If
            Next
        Next

        For X = 0 To MapXY_Max + 1
            For Y = 0 To MapXY_Max + 1
                If mapdata_Space(ChkFloor, X, Y) <> 0 Then
                    Chk_bool = True : GoTo End_f
                End If
            Next
        Next

        For X = 0 To MapXY_Max + 1
            For Y = 0 To MapXY_Max + 1
                If mapdata_Object(ChkFloor, X, Y) <> 0 Then
                    Chk_bool = True : GoTo End_f
                End If
            Next
        Next

        For X = 0 To MapXY_Max + 1
            For Y = 0 To MapXY_Max + 1
                ' Text counts as blank when it is empty, Nothing, a single half-width space, or a
                ' single full-width space. Two spaces count as content. Setting False here only
                ' keeps the default, because any True jumps straight to End_f.
                If mapdata_moji(ChkFloor, X, Y) = "" Or mapdata_moji(ChkFloor, X, Y) = " " Or
                    mapdata_moji(ChkFloor, X, Y) = "　" Or mapdata_moji(ChkFloor, X, Y) = Nothing Then
                    Chk_bool = False
                Else
                    Chk_bool = True : GoTo End_f
                End If
            Next
        Next

End_f:
        MapData_EffectDataChk = Chk_bool
    End Function
    ''' <summary>
    ''' Slot Y covers x from Y * 27 + mapyohaku_l to 15 pixels further, and y from 16 to 31. For
    ''' example, with mapyohaku_l = 8, slot 2 covers x 62 to 77. A click between slots leaves
    ''' FunctionKey_Num at -1 and does nothing. An empty slot (-1) takes the current item on a left
    ''' click. A filled slot is selected on a left click and cleared after confirmation on a right
    ''' click.
    ''' </summary>
    Private Sub FunctionKey_PartsList_MouseClick(sender As Object, e As MouseEventArgs) Handles FunctionKey_PartsList.MouseClick
        Dim Y, FunctionKey_Num_Pos_X, FunctionKey_Num_Pos_Y As Integer
        Dim FunctionKey_Num As Integer = -1

        '座標がSelectKeyを指している時、そのNumをFunctionKey_Numに保存
        For Y = 0 To FunctionKey_Max
            FunctionKey_Num_Pos_X = Y * 27 + mapyohaku_l
            FunctionKey_Num_Pos_Y = 16
            If e.X >= FunctionKey_Num_Pos_X And e.X <= FunctionKey_Num_Pos_X + 15 And
                e.Y >= FunctionKey_Num_Pos_Y And e.Y <= (FunctionKey_Num_Pos_Y + 15) Then
                FunctionKey_Num = Y
                Exit For
            End If
        Next
        'マウスの座標がファンクションキーの上にある場合
        If FunctionKey_Num <> -1 Then
            If FunctionKey_PartsNum(FunctionKey_Num) = -1 Then
                If e.Button = MouseButtons.Left Then 'マウスの左クリックの場合
                    FunctionKey_PartsNum(FunctionKey_Num) = now_ItemNumber
                    FunctionKey_PartsType(FunctionKey_Num) = now_ItemMode
                    FunctionKey_PartsList_Set()
                End If
            Else
                If e.Button = MouseButtons.Left Then
                    ' Selecting from a slot sets the item and its mode, finds its page position,
                    ' repaints the list, and then runs the same follow-up as any other part
                    ' change.
                    now_ItemNumber = FunctionKey_PartsNum(FunctionKey_Num)
                    now_ItemMode = FunctionKey_PartsType(FunctionKey_Num)
                    ItemList_SelectPartsPrintPos_Set()
                    ItemList_Paint()
                    SelectPartsChangeAfter()
                ElseIf e.Button = MouseButtons.Right Then
                    ' Language 1 uses a one-line question ending in "?", and every other language
                    ' builds a two-line message. Both show the slot number counted from 1, default
                    ' to No, and clear the number and the type together.
                    Select Case set_lng
                        Case 1
                            If MessageBox.Show(lng_text(text_functionKey_1) & (FunctionKey_Num + 1).ToString & "?",
                                lng_text(text_functionKey_4), MessageBoxButtons.YesNo,
                                MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                                FunctionKey_PartsNum(FunctionKey_Num) = -1
                                FunctionKey_PartsType(FunctionKey_Num) = -1
                                FunctionKey_PartsList_Set()
                            End If
                        Case Else
                            If MessageBox.Show(lng_text(text_functionKey_1) & (FunctionKey_Num + 1).ToString & lng_text(text_functionKey_2) & vbNewLine &
                                lng_text(text_functionKey_3), lng_text(text_functionKey_4),
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

                                FunctionKey_PartsNum(FunctionKey_Num) = -1
                                FunctionKey_PartsType(FunctionKey_Num) = -1
                                FunctionKey_PartsList_Set()
                            End If
                    End Select
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses the same toggle pattern, but a change rebuilds the whole form with MainForm_set instead
    ''' of redrawing only the map.
    ''' </summary>
    Private Sub FunctionPrint_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles FunctionPrint_Sw.DropDownClosed
        Dim FunctionKey_PanelPrintSw_bf As Boolean = FunctionKey_PanelPrintSw
        If FunctionPrint_Sw.Text = FunctionPrintSw_Title(0) Then
            FunctionKey_PanelPrintSw = True
        Else
            FunctionKey_PanelPrintSw = False
        End If

        If FunctionKey_PanelPrintSw_bf <> FunctionKey_PanelPrintSw Then MainForm_set()
    End Sub
    ''' <summary>
    ''' The selected index is stored directly, so -1 is stored when nothing is selected. That still
    ''' counts as a change and causes a redraw.
    ''' </summary>
    Private Sub KabeYusen_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles KabeYusen_Sw.DropDownClosed
        Dim PartsNarabiSw_bf As Integer = PartsNarabiSw
        PartsNarabiSw = KabeYusen_Sw.SelectedIndex
        If PartsNarabiSw_bf <> PartsNarabiSw Then MapScreen_Print(-255, -1, -1, -1, 0)
    End Sub
    Private Sub MojiPrintStyle_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles MojiPrintStyle_Sw.DropDownClosed
        Dim MojiPrintStyleSw_bf As Integer = MojiPrintStyleSw
        MojiPrintStyleSw = MojiPrintStyle_Sw.SelectedIndex
        If MojiPrintStyleSw_bf <> MojiPrintStyleSw Then MapScreen_Print(-255, -1, -1, -1, 0)
    End Sub
    Private Sub FloorName_DropDown_Btn_Click(sender As Object, e As EventArgs) Handles FloorName_DropDown_Btn.Click
        PrintFloorName_Input()
    End Sub
    Private Sub FloorName_DropDown_Btn_DoubleClick(sender As Object, e As EventArgs) Handles FloorName_DropDown_Btn.DoubleClick
        PrintFloorName_Input()
    End Sub
    ''' <summary>
    ''' Places the floor dialog 120 pixels left of and 16 pixels above the mouse pointer, clamped to
    ''' at least 8. On OK the floor number is read from InputNumForm_SetNum, and
    ''' FloorChange_After(True) updates the form for the new floor.
    ''' </summary>
    Private Sub PrintFloorName_Input()
        Dim IN_X As Long
        Dim IN_Y As Long
        IN_X = Windows.Forms.Cursor.Position.X
        IN_Y = Windows.Forms.Cursor.Position.Y
        IN_X = (IN_X) - 120
        IN_Y = (IN_Y) - 16
        If IN_X < 8 Then IN_X = 8
        If IN_Y < 8 Then IN_Y = 8
        InputFloorNameForm.ShowDialog(Me, IN_X, IN_Y)
        If InputFloorNameForm.DialogResult = Windows.Forms.DialogResult.OK Then
            now_floor = InputNumForm_SetNum
            FloorChange_After(True)
        End If
        InputNumForm.Dispose()
    End Sub
    ''' <summary>
    ''' Each page tab is 16 pixels wide, so x = 40 selects page 2. The page is clamped to 0 through
    ''' ItemList_Page_Max. The selection box is erased before the page changes so no stale box stays
    ''' on the old page.
    ''' </summary>
    Private Sub icon_page_MouseClick(sender As Object, e As MouseEventArgs) Handles icon_page.MouseClick
        ItemList_SelectBox_Draw(False)

        now_ItemModeList_Page = e.X \ 16
        If now_ItemModeList_Page > ItemList_Page_Max Then
            now_ItemModeList_Page = ItemList_Page_Max
        ElseIf now_ItemModeList_Page < 0 Then
            now_ItemModeList_Page = 0
        End If

        ItemList_Page_ChangeAfter()
    End Sub
    ''' <summary>
    ''' Number keys 1 to 5 select pages 0 to 4, clamped to the last page that exists. Any other
    ''' number is ignored.
    ''' </summary>
    Private Sub NumKey_ItemList_Change(ByVal Num As Integer)
        If (Num >= 1 And Num <= 5) Then
            now_ItemModeList_Page = Num - 1
            If now_ItemModeList_Page > ItemList_Page_Max Then
                now_ItemModeList_Page = ItemList_Page_Max
            ElseIf now_ItemModeList_Page < 0 Then
                now_ItemModeList_Page = 0
            End If
            ItemList_SelectBox_Draw(False)

            ItemList_Page_ChangeAfter()
        End If
    End Sub
    ''' <summary>
    ''' Looks for the first slot in the current mode's 80-entry list that holds now_ItemNumber, and
    ''' splits it into a page and an in-page slot. For example, slot 37 gives page 2, position 5. If
    ''' the item is not found, or the mode is not 0 to 3, the page and position stay as they were.
    ''' </summary>
    Private Sub ItemList_SelectPartsPrintPos_Set()
        Dim X As Integer
        Dim Y As Integer = -1
        For X = 0 To 79
            Select Case now_ItemMode
                Case 0
                    If Print_ItemList_Kabe(X) = now_ItemNumber Then Y = X : GoTo End_f
                Case 1
                    If Print_ItemList_Yuka(X) = now_ItemNumber Then Y = X : GoTo End_f
                Case 2
                    If Print_ItemList_Space(X) = now_ItemNumber Then Y = X : GoTo End_f
                Case 3
                    If Print_ItemList_Object(X) = now_ItemNumber Then Y = X : GoTo End_f
            End Select
        Next
End_f:
        If Y <> -1 Then
            ItemList_SelectPartsPrintPos = Y Mod 16
            now_ItemModeList_Page = Y \ 16
        End If
    End Sub
    ''' <summary>
    ''' Returns the editor to its default state. The shift and move flags are dropped and the
    ''' message is blanked, the two select modes are ended through their own end routines, and then
    ''' the control mode is reset.
    ''' </summary>
    Private Sub ModeAllDefault()
        If PartsShiftMode_sw = True Then PartsShiftMode_sw = False : MessageBoard.Text = ""
        If MapMove_Sw = True Then MapMove_Sw = False : MessageBoard.Text = ""
        If NowPos_SelectMode = True Then NowPos_End()
        If BasePos_SelectMode = True Then BasePos_End()
        ControlMode_Default()
    End Sub
    ''' <summary>
    ''' When a selection start is pending and the item mode has changed, the start marker takes the
    ''' new mode and the map is redrawn with it. Leaving rearrangement mode follows. The select,
    ''' paste, shift, message and moji control modes are dropped back to put mode, with the
    ''' selection state reset, because a newly chosen part means placing it.
    ''' </summary>
    Private Sub SelectPartsChangeAfter()
        If now_StartOrEnd_State = 1 And Not (now_StartOrEnd_ItemMode = now_ItemMode) Then
            now_StartOrEnd_ItemMode = now_ItemMode
            MapScreen_Print(-255, -1, -1, -1, 0)
            MapScreen_StartOrEnd_Print()
        End If

        ItemList_RearrangementModeChange(False)
        If now_ControlMode = ControlMode_Select Or now_ControlMode = ControlMode_Paste Or
            now_ControlMode = ControlMode_Shift Or now_ControlMode = ControlMode_Message Or
            now_ControlMode = ControlMode_Moji Then
            now_StartOrEnd_State = 0
            now_Start_X = 9999
            now_Start_Y = 9999
            ControlMode_PutSet()
            MapScreen_Print(-255, -1, -1, -1, 0)
        End If
    End Sub
    ''' <summary>
    ''' The up and down buttons are visible only while rearrangement mode is on. The selection box
    ''' is redrawn in either case.
    ''' </summary>
    Private Sub ItemList_RearrangementModeChange(ByVal Sw As Boolean)
        ItemList_RearrangementMode = Sw
        ItemList_SelectBox_Draw(True)

        PartsList_UpBtn.Visible = ItemList_RearrangementMode
        PartsList_DownBtn.Visible = ItemList_RearrangementMode
    End Sub
    ''' <summary>
    ''' Swaps the selected entry with its neighbour, upward for Sw 0 and downward for Sw 1. The list
    ''' wraps around: up from slot 0 swaps 0 with 79, and down from 79 swaps 79 with 0. For example,
    ''' page 1 position 15 is slot 31, and moving down swaps 31 with 32. The selection then follows
    ''' the item to page 2, position 0. Any other Sw changes nothing.
    ''' </summary>
    Private Sub Print_ItemList_Change(ByVal Sw As Integer)
        Dim ChangeMoji As Integer
        Dim After_Pos As Integer = now_ItemModeList_Page * 16 + ItemList_SelectPartsPrintPos
        Dim Before_Pos As Integer = After_Pos
        Dim NowPrint_ItemList_XX As Integer

        If Sw = 0 Then '上
            If After_Pos > 0 Then
                NowPrint_ItemList_XX = After_Pos
                After_Pos = After_Pos - 1
            Else
                NowPrint_ItemList_XX = 0
                After_Pos = 79
            End If

            '選択パーツ
            Select Case now_ItemMode
                'スワップ
                Case 0
                    ChangeMoji = Print_ItemList_Kabe(NowPrint_ItemList_XX)
                    Print_ItemList_Kabe(NowPrint_ItemList_XX) = Print_ItemList_Kabe(After_Pos)
                    Print_ItemList_Kabe(After_Pos) = ChangeMoji
                Case 1
                    ChangeMoji = Print_ItemList_Yuka(NowPrint_ItemList_XX)
                    Print_ItemList_Yuka(NowPrint_ItemList_XX) = Print_ItemList_Yuka(After_Pos)
                    Print_ItemList_Yuka(After_Pos) = ChangeMoji
                Case 2
                    ChangeMoji = Print_ItemList_Space(NowPrint_ItemList_XX)
                    Print_ItemList_Space(NowPrint_ItemList_XX) = Print_ItemList_Space(After_Pos)
                    Print_ItemList_Space(After_Pos) = ChangeMoji
                Case 3
                    ChangeMoji = Print_ItemList_Object(NowPrint_ItemList_XX)
                    Print_ItemList_Object(NowPrint_ItemList_XX) = Print_ItemList_Object(After_Pos)
                    Print_ItemList_Object(After_Pos) = ChangeMoji
            End Select
        ElseIf Sw = 1 Then  '下
            If After_Pos < 79 Then
                NowPrint_ItemList_XX = After_Pos
                After_Pos = After_Pos + 1
            Else
                NowPrint_ItemList_XX = 79
                After_Pos = 0
            End If

            Select Case now_ItemMode
                'スワップ
                Case 0
                    ChangeMoji = Print_ItemList_Kabe(NowPrint_ItemList_XX)
                    Print_ItemList_Kabe(NowPrint_ItemList_XX) = Print_ItemList_Kabe(After_Pos)
                    Print_ItemList_Kabe(After_Pos) = ChangeMoji
                Case 1
                    ChangeMoji = Print_ItemList_Yuka(NowPrint_ItemList_XX)
                    Print_ItemList_Yuka(NowPrint_ItemList_XX) = Print_ItemList_Yuka(After_Pos)
                    Print_ItemList_Yuka(After_Pos) = ChangeMoji
                Case 2
                    ChangeMoji = Print_ItemList_Space(NowPrint_ItemList_XX)
                    Print_ItemList_Space(NowPrint_ItemList_XX) = Print_ItemList_Space(After_Pos)
                    Print_ItemList_Space(After_Pos) = ChangeMoji
                Case 3
                    ChangeMoji = Print_ItemList_Object(NowPrint_ItemList_XX)
                    Print_ItemList_Object(NowPrint_ItemList_XX) = Print_ItemList_Object(After_Pos)
                    Print_ItemList_Object(After_Pos) = ChangeMoji
            End Select
        End If

        ' After every swap the page and position are recomputed from After_Pos, so the box keeps
        ' marking the moved item even when it crosses to another page.
        If Before_Pos <> After_Pos Then
            now_ItemModeList_Page = After_Pos \ 16
            ItemList_SelectBox_Draw(False)

            ItemPanel_Set()
            ItemList_SelectPartsPrintPos = After_Pos Mod 16
            ItemList_SelectBox_Draw(True)
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the panel, then makes the current item whatever sits at the same in-page slot on
    ''' the new page. Rearrangement mode is turned off, so a page change always ends reordering.
    ''' </summary>
    Private Sub ItemList_Page_ChangeAfter()
        ItemPanel_Set()

        Select Case now_ItemMode
            Case 0
                now_ItemNumber = Print_ItemList_Kabe(now_ItemModeList_Page * 16 + ItemList_SelectPartsPrintPos)
            Case 1
                now_ItemNumber = Print_ItemList_Yuka(now_ItemModeList_Page * 16 + ItemList_SelectPartsPrintPos)
            Case 2
                now_ItemNumber = Print_ItemList_Space(now_ItemModeList_Page * 16 + ItemList_SelectPartsPrintPos)
            Case 3
                now_ItemNumber = Print_ItemList_Object(now_ItemModeList_Page * 16 + ItemList_SelectPartsPrintPos)
        End Select

        ItemList_RearrangementModeChange(False)

        ItemList_SelectBox_Draw(True)
    End Sub
    ''' <summary>
    ''' The up and down buttons handle both Click and DoubleClick, and each event moves the entry by
    ''' one slot.
    ''' </summary>
    Private Sub PartsList_UpBtn_Click(sender As Object, e As EventArgs) Handles PartsList_UpBtn.Click
        Print_ItemList_Change(0)
    End Sub
    Private Sub PartsList_DownBtn_Click(sender As Object, e As EventArgs) Handles PartsList_DownBtn.Click
        Print_ItemList_Change(1)
    End Sub
    Private Sub PartsList_UpBtn_DoubleClick(sender As Object, e As EventArgs) Handles PartsList_UpBtn.DoubleClick
        Print_ItemList_Change(0)
    End Sub
    Private Sub PartsList_DownBtn_DoubleClick(sender As Object, e As EventArgs) Handles PartsList_DownBtn.DoubleClick
        Print_ItemList_Change(1)
    End Sub
    ''' <summary>
    ''' After confirmation, the kabe, space and object lists are reset to the numbers 1 to 80 in
    ''' order, and the yuka list to 0 to 79. The list position of the current item is then found
    ''' again, so the selection stays on the same item.
    ''' </summary>
    Private Sub PartsList_SetDefault_Click(sender As Object, e As EventArgs) Handles PartsList_SetDefault.Click
        If MessageBox.Show(lng_text(text_PartsList_standard), lng_text(text_Notice),
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                        MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Dim X As Integer
            ItemList_SelectBox_Draw(False)

            For X = 0 To 79
                Print_ItemList_Kabe(X) = X + 1
                Print_ItemList_Yuka(X) = X
                Print_ItemList_Space(X) = X + 1
                Print_ItemList_Object(X) = X + 1
            Next
            ItemList_SelectPartsPrintPos_Set()
            ItemList_Paint()
        End If
    End Sub
    ''' <summary>
    ''' The selected index is stored as H600Mode and the form is always rebuilt, even when the same
    ''' entry was picked again.
    ''' </summary>
    Private Sub Set_H600Mode_DropDownClosed(sender As Object, e As EventArgs) Handles Set_H600Mode.DropDownClosed
        H600Mode = Set_H600Mode.SelectedIndex
        MainForm_set()
    End Sub
    ''' <summary>
    ''' A left click browses for a file. The dialog starts in the linked file's folder, or in the
    ''' MapData folder under the application when no folder can be taken from it. The file is opened
    ''' with its associated program, and the link is stored only when that launch succeeds. A
    ''' failure shows a message and keeps the old link. A right click, after confirmation, replaces
    ''' the link with "Non".
    ''' </summary>
    Private Sub Map_OutsideFile_txt_MouseClick(sender As Object, e As MouseEventArgs) Handles Map_OutsideFile_txt.MouseClick
        Dim odl As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Dim MousePos As Integer = e.Button
        If MousePos = MouseButtons.Left Then
            Dim OldFilefolder As String = Map_OutsideFile_Name
            Dim INIFileFolderName As String = FileName_Directory_clip(Map_OutsideFile_Name)
            If INIFileFolderName = Nothing Then INIFileFolderName = My.Application.Info.DirectoryPath & "/MapData/"

            'タイトルの設定
            odl.Title = lng_text(text_Open_an_external_file)
            '初期表示されるファイル名の設定
            odl.FileName = ""
            'ファイルの種類の設定
            odl.FilterIndex = 1
            odl.Filter = "*.*|*.*"
            'ダイアログの起動位置を設定する
            odl.InitialDirectory = INIFileFolderName

            If odl.ShowDialog() = DialogResult.OK Then
                Try
                    System.Diagnostics.Process.Start(odl.FileName)
                    Map_OutsideFile_Name = odl.FileName
                    MapName_Print()
                Catch
                    MessageBox.Show(lng_text(text_File_not_found), lng_text(text_error), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            End If
            ' The map is marked changed only when the stored name really differs. Cancelling the
            ' dialog or a failed launch leaves both flags untouched.
            If OldFilefolder <> Map_OutsideFile_Name Then
                DataChange_chk = True
                new_map_chk = False
            End If
        ElseIf MousePos = MouseButtons.Right Then
            If MessageBox.Show(lng_text(text_cancel_the_link), lng_text(text_Notice),
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                        MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                Map_OutsideFile_Name = "Non"
                MapName_Print()
                DataChange_chk = True
                new_map_chk = False
            End If
        End If
        odl.Dispose()
    End Sub
    ''' <summary>
    ''' Works like the map-level handler but on the current floor's entry in Floor_OutsideFile_Name,
    ''' so each floor keeps its own link.
    ''' </summary>
    Private Sub Floor_OutsideFile_txt_MouseClick(sender As Object, e As MouseEventArgs) Handles Floor_OutsideFile_txt.MouseClick
        Dim odl As System.Windows.Forms.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Dim MousePos As Integer = e.Button
        If MousePos = MouseButtons.Left Then
            Dim OldFilefolder As String = Floor_OutsideFile_Name(now_floor)
            Dim INIFileFolderName As String = FileName_Directory_clip(Floor_OutsideFile_Name(now_floor))
            If INIFileFolderName = Nothing Then INIFileFolderName = My.Application.Info.DirectoryPath & "/MapData/"

            'タイトルの設定
            odl.Title = lng_text(text_Open_an_external_file)
            '初期表示されるファイル名の設定
            odl.FileName = ""
            'ファイルの種類の設定
            odl.FilterIndex = 1
            odl.Filter = "*.*|*.*"
            'ダイアログの起動位置を設定する
            odl.InitialDirectory = INIFileFolderName

            If odl.ShowDialog() = DialogResult.OK Then
                Try
                    System.Diagnostics.Process.Start(odl.FileName)
                    Floor_OutsideFile_Name(now_floor) = odl.FileName
                    MapName_Print()
                Catch
                    MessageBox.Show(lng_text(text_File_not_found), lng_text(text_error), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            End If
            If OldFilefolder <> Floor_OutsideFile_Name(now_floor) Then
                DataChange_chk = True
                new_map_chk = False
            End If
        ElseIf MousePos = MouseButtons.Right Then
            If MessageBox.Show(lng_text(text_cancel_the_link), lng_text(text_Notice),
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                        MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                Floor_OutsideFile_Name(now_floor) = "Non"
                MapName_Print()
                DataChange_chk = True
                new_map_chk = False
            End If
        End If
        odl.Dispose()
    End Sub
    ''' <summary>
    ''' Every kabe entry starts at 1 and every yuka, space and object entry starts at 0. The
    ''' individual assignments after the loop override those defaults for a few kabe and yuka
    ''' indexes, so they must come after the loop. The flag at the end turns the tables on.
    ''' </summary>
    Friend Sub Traffic_YorN_DefaultSet()
        Dim X As Integer

        For X = 0 To 79
            Traffic_YorN_Kabe(X) = 1
            Traffic_YorN_Yuka(X) = 0
            Traffic_YorN_Space(X) = 0
            Traffic_YorN_Object(X) = 0
        Next
        Traffic_YorN_Kabe(1) = 0
        Traffic_YorN_Kabe(3) = 0
        Traffic_YorN_Kabe(13) = 0

        Traffic_YorN_Kabe(5) = 2
        Traffic_YorN_Kabe(6) = 3

        Traffic_YorN_Kabe(7) = 2
        Traffic_YorN_Kabe(8) = 3
        Traffic_YorN_Yuka(1) = 4
        Traffic_YorN_Yuka(2) = 5

        Traffic_YorN_UseSw = True
    End Sub
End Class
