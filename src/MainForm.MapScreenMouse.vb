' Handles mouse input on the MapScreen control. In put mode, pressing, dragging and releasing
' place items through MapData_OnePoint_Put or remove them through ItemDelete; the other modes only
' move a cursor box or choose a pan direction. Get_MapScreen_XY_Pos turns a pixel position into a
' map cell in MPosX/MPosY for layer 0 or 1, and the handlers copy that cell into per-layer
' tracking fields so that a drag acts only once per newly entered cell. The cursor box is drawn
' with MapScreen_Box_Print. The cell it last covered is kept in OLD_MPosX/OLD_MPosY, with 9999
' meaning none, and is repainted from mapdata_kabe_tate, mapdata_kabe_yoko or mapdata_yuka when
' the box moves. All four handlers share form-wide flags such as MapScreen_MouseDownStates,
' MapScreen_MouseMovePutStates and DeleteCompleteSw, and Undo_input is called on release or on
' leaving once a put or delete stroke has happened.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'MapData用

    'マップスクリーンイメージ範囲


    Private Sub MapScreen_MouseDown(sender As Object, e As MouseEventArgs) Handles MapScreen.MouseDown
        ' While parts-shift mode, a position-select mode or a map move is active, presses are
        ' ignored entirely, so none of the drag-tracking fields below are primed.
        If PartsShiftMode_sw = True Then Return
        If NowPos_SelectMode = True Or BasePos_SelectMode = True Then Return
        If MapMove_Sw = True Then Return

        ' Records the pressed cell for layer 0 and layer 1 as drag anchors, whatever the button.
        ' The OLD_ copies are set to the 9999 "none" marker so that MouseMove starts a fresh
        ' comparison from this cell.
        If Get_MapScreen_XY_Pos(e.X, e.Y, 0, 0) = True Then
            MousePos_K_X = MPosX
            MousePos_K_Y = MPosY
            OLD_MousePos_K_X = 9999
            OLD_MousePos_K_Y = 9999
        End If


        If Get_MapScreen_XY_Pos(e.X, e.Y, 1, 0) = True Then
            MousePos_Y_X = MPosX
            MousePos_Y_Y = MPosY
            OLD_MousePos_Y_X = 9999
            OLD_MousePos_Y_Y = 9999
        End If


        ' Only put mode acts on a press. Both the left and right branches set
        ' MapScreen_MouseMovePutStates to 1, which MouseUp treats as true, and MouseMove raises it
        ' to 2 once the drag enters a new cell.
        If e.Button = MouseButtons.Left Then
            If now_ControlMode = ControlMode_Put Then    '１点作成
                If PartsShiftMode_sw = True Then Return
                MapScreen_MouseDownStates = True
                MapScreen_MouseMovePutStates = 1
                RightBtnClickSw = False
                RightBtnDownSw = False
                LeftBtnClickSw = False
                ' LeftBtnDownSw is what lets MouseUp call Undo_input for a left stroke. It is set
                ' only here, so a left release outside put mode never triggers it.
                LeftBtnDownSw = True

                ' The first point is placed right away at the press position, and later drag
                ' points are placed by MapScreen_MouseMove.
                MapData_OnePoint_Put(e.X, e.Y)
            End If
            Return
        ElseIf e.Button = MouseButtons.Right Then
            If now_ControlMode = ControlMode_Put Then    '１点作成
                If PartsShiftMode_sw = True Then Return
                RightBtnClickSw = False
                RightBtnDownSw = True
                LeftBtnClickSw = False
                LeftBtnDownSw = False

                MapScreen_MouseDownStates = True
                MapScreen_MouseMovePutStates = 1
                ' DeleteCompleteSw is cleared before ItemDelete so that a True value afterwards
                ' belongs to this press. MouseUp reads it to decide whether to call Undo_input.
                DeleteCompleteSw = False
                ItemDelete(e.X, e.Y, True)
                ' Each successful right-click delete flips ItemKabeSet_Sw: if it was True it
                ' becomes False and the handler returns early; if it was False it becomes True.
                ' Two successful deletes in a row therefore leave it where it started.
                If DeleteCompleteSw = True Then
                    If ItemKabeSet_Sw = True Then
                        ItemKabeSet_Sw = False
                        Return
                    End If
                    ItemKabeSet_Sw = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the floor offset state into the MousePoint_XY label as the localized text_offset
    ''' caption followed by " : ON" or " : OFF". It is used when the pointer leaves the map, in
    ''' place of the coordinate readout.
    ''' </summary>
    Private Sub MousePoint_XY_FloorOffSet_MsgPrint()
        If FloorOffSet_OnOff = True Then
            MousePoint_XY.Text = lng_text(text_offset) & " : " & "ON"
            Return
        End If
        MousePoint_XY.Text = lng_text(text_offset) & " : " & "OFF"
    End Sub


    Private Sub MapScreen_MouseLeave(sender As Object, e As EventArgs) Handles MapScreen.MouseLeave
        ' Leaving the map resets the delete counter, hides the tooltip and puts every axis and
        ' popup position back to its "none" value (9999 or -1). MapAxis_Print is called first,
        ' with -255 as its first argument.
        KabeDeleteCnt = 0
        MsgToolTip.Active = False


        MapAxis_Print(-255, 0, 0, 0)
        Axis_X_NOW = 9999
        Axis_Y_NOW = 9999
        Axis_X_OLD = 9999
        Axis_Y_OLD = 9999
        Message_PopUpPrint_PosX = -1
        Message_PopUpPrint_PosY = -1
        ' In parts-shift mode only the selection box is erased. The label update and the per-mode
        ' cleanup below are skipped.
        If PartsShiftMode_sw = True Then
            '選択中解除

            MapScreen_Box_Erases(True)
            Return
        End If

        MousePoint_XY_FloorOffSet_MsgPrint()

        ' Put mode: any shown cursor box is erased and the pressed state ends here, because the
        ' matching MouseUp may never arrive on this control.
        If now_ControlMode = ControlMode_Put Then
            If PartsShiftMode_sw = True Then Return
            '範囲選択中解除

            If MPosX <> 9999 Then
                MapScreen_Box_Erases(True)
                MPosX = 9999
                MPosY = 9999
                OLD_MPosX = 9999
                OLD_MPosY = 9999
            End If


            MapScreen_MouseDownStates = False
            ' If the stroke had dragged into at least one new cell (state 2), Undo_input is called
            ' here. The state is then reset to 0, so a later MouseUp does not call it a second
            ' time.
            If MapScreen_MouseMovePutStates = 2 Then
                Undo_input()

                MapScreen_MouseMovePutStates = 0
            End If
        ElseIf now_ControlMode = ControlMode_Select Or now_ControlMode = ControlMode_Paste Or now_ControlMode = ControlMode_Line Or now_ControlMode = ControlMode_Box Or now_ControlMode = ControlMode_BoxFull Or now_ControlMode = ControlMode_Message Or now_ControlMode = ControlMode_Moji Then
            '範囲選択中解除

            If MPosX <> 9999 Then
                MapScreen_Box_Erases(True)
                MPosX = 9999
                MPosY = 9999
                OLD_MPosX = 9999
                OLD_MPosY = 9999
            End If


        ElseIf now_ControlMode = ControlMode_Shift Then
            ' In shift mode with no map move running, the pan direction is cleared and the cursor
            ' restored. During a map move, only the box is erased, as in the select-style modes.
            If MapMove_Sw = False Then
                MapScreenNEWS = 0
                Cursor = Cursors.Arrow
            Else
                '範囲選択中解除
                If MPosX <> 9999 Then
                    MapScreen_Box_Erases(True)
                    MPosX = 9999
                    MPosY = 9999
                    OLD_MPosX = 9999
                    OLD_MPosY = 9999
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the cursor box during parts-shift mode, trying layer 0 first and falling back to layer
    ''' 1, so the layer can change from one move to the next. For that reason it keeps
    ''' OLD_ItemModeChk, so that the previously boxed cell is repainted from the array of the layer
    ''' it was actually drawn on.
    ''' </summary>
    Private Sub MapScreen_Box_MouseMoveMulti(PosX As Integer, PosY As Integer)

        If CursorFramePrintSw Then
            Dim Chk_int As Integer
            Dim ItemModeChk As Integer
            Dim KabeChk As Boolean = False

            If Get_MapScreen_XY_Pos(PosX, PosY, 0, 0) Then
                ItemModeChk = 0
                ' The previous cell is repainted only when something changed (layer, cell or
                ' KabeTypeChk) and a previous cell exists. For example, moving from cell (3,5) to
                ' (4,5) on layer 0 repaints (3,5) before drawing the box at (4,5).
                If (OLD_ItemModeChk <> ItemModeChk Or OLD_MPosX <> MPosX Or OLD_MPosY <> MPosY Or OLD_KabeTypeChk <> KabeTypeChk) And OLD_MPosX <> 9999 Then
                    If OLD_ItemModeChk = 0 Then
                        ' For a type-1 old cell, the cells just above and below are also repainted
                        ' from mapdata_kabe_tate, but only while they stay within map_pos_y to
                        ' map_pos_y + mapscreen_size_y. Those neighbour calls pass True as the
                        ' final argument.
                        Select Case OLD_KabeTypeChk
                            Case 1
                                Chk_int = mapdata_kabe_tate(now_floor, OLD_MPosY, OLD_MPosX)
                                MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 0, Chk_int, Chk_int, 0, True, False)
                                If OLD_MPosY > map_pos_y Then
                                    Chk_int = mapdata_kabe_tate(now_floor, OLD_MPosY - 1, OLD_MPosX)
                                    MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY - 1, 0, Chk_int, Chk_int, 0, True, True)
                                End If
                                If OLD_MPosY < map_pos_y + mapscreen_size_y Then
                                    Chk_int = mapdata_kabe_tate(now_floor, OLD_MPosY + 1, OLD_MPosX)
                                    MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY + 1, 0, Chk_int, Chk_int, 0, True, True)
                                End If
                            ' Type 2 does the same horizontally: the old cell and its left and
                            ' right neighbours come from mapdata_kabe_yoko, bounded by map_pos_x
                            ' to map_pos_x + mapscreen_size_x.
                            Case 2
                                Chk_int = mapdata_kabe_yoko(now_floor, OLD_MPosY, OLD_MPosX)
                                MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 1, Chk_int, Chk_int, 0, True, False)
                                If OLD_MPosX > map_pos_x Then
                                    Chk_int = mapdata_kabe_yoko(now_floor, OLD_MPosY, OLD_MPosX - 1)
                                    MapData_OnePoint_Print(OLD_MPosX - 1, OLD_MPosY, 1, Chk_int, Chk_int, 0, True, True)
                                End If
                                If OLD_MPosX < map_pos_x + mapscreen_size_x Then
                                    Chk_int = mapdata_kabe_yoko(now_floor, OLD_MPosY, OLD_MPosX + 1)
                                    MapData_OnePoint_Print(OLD_MPosX + 1, OLD_MPosY, 1, Chk_int, Chk_int, 0, True, True)
                                End If
                        End Select
                    Else
                        ' A previous box on layer 1 is repainted from mapdata_yuka, with no
                        ' neighbour cells.
                        Chk_int = mapdata_yuka(now_floor, OLD_MPosY, OLD_MPosX)
                        MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 2, Chk_int, Chk_int, 1, True, False)
                    End If
                End If
                ' The current layer, type and cell are stored before drawing, so the next move
                ' knows what to repaint.
                OLD_ItemModeChk = ItemModeChk

                OLD_KabeTypeChk = KabeTypeChk
                OLD_MPosX = MPosX
                OLD_MPosY = MPosY
                MapScreen_Box_Print(MPosX, MPosY, ItemModeChk, KabeTypeChk, False)
                KabeChk = True
            ElseIf Get_MapScreen_XY_Pos(PosX, PosY, 1, 0) Then
                ItemModeChk = 1
                If (OLD_ItemModeChk <> ItemModeChk Or OLD_MPosX <> MPosX Or OLD_MPosY <> MPosY Or OLD_KabeTypeChk <> KabeTypeChk) And OLD_MPosX <> 9999 Then
                    If OLD_ItemModeChk = 0 Then
                        Select Case OLD_KabeTypeChk
                            Case 1
                                Chk_int = mapdata_kabe_tate(now_floor, OLD_MPosY, OLD_MPosX)
                                MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 0, Chk_int, Chk_int, 0, True, False)
                            Case 2
                                Chk_int = mapdata_kabe_yoko(now_floor, OLD_MPosY, OLD_MPosX)
                                MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 1, Chk_int, Chk_int, 0, True, False)
                        End Select
                    Else
                        Chk_int = mapdata_yuka(now_floor, OLD_MPosY, OLD_MPosX)
                        MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 2, Chk_int, Chk_int, 1, True, False)
                    End If
                End If
                OLD_ItemModeChk = ItemModeChk

                OLD_KabeTypeChk = KabeTypeChk
                OLD_MPosX = MPosX
                OLD_MPosY = MPosY
                MapScreen_Box_Print(MPosX, MPosY, ItemModeChk, KabeTypeChk, False)
                KabeChk = True
            Else
                ' No cell on either layer: the tracked position is dropped and, through KabeChk
                ' staying False, the box is erased with MapScreen_Box_Erases(False) rather than
                ' repainted cell by cell.
                OLD_MPosX = 9999
            End If

            If KabeChk = False Then
                MapScreen_Box_Erases(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the single-layer cursor box for the normal modes. The layer is fixed for the whole
    ''' call, so the old cell is repainted according to the current ItemModeChk, and OLD_ItemModeChk
    ''' is neither read nor written. It returns at once when now_StartOrEnd_State equals
    ''' ControlMode_Paste.
    ''' </summary>
    Private Sub MapScreen_Box_MouseMove(PosX As Integer, PosY As Integer)

        If CursorFramePrintSw Then
            If now_StartOrEnd_State = ControlMode_Paste Then Return


            Dim Chk_int As Integer
            Dim ItemModeChk As Integer

            ' Map moves, select, paste, message and moji modes and both position-select modes
            ' always box layer 1; otherwise the user's now_ItemMode decides.
            If MapMove_Sw = True Or now_ControlMode = ControlMode_Select Or now_ControlMode = ControlMode_Paste Or now_ControlMode = ControlMode_Message Or now_ControlMode = ControlMode_Moji Or NowPos_SelectMode = True Or BasePos_SelectMode = True Then

                ItemModeChk = 1
            Else
                ItemModeChk = now_ItemMode
            End If

            ' When MapType is 1, put mode is forced to layer 1 as well, overriding now_ItemMode.
            If MapType = 1 And now_ControlMode = ControlMode_Put Then
                ItemModeChk = 1
            End If

            If Get_MapScreen_XY_Pos(PosX, PosY, ItemModeChk, 0) Then
                ' The repaint only runs when the cell or KabeTypeChk changed and a previous cell
                ' exists, so a move that stays inside one cell draws nothing but the box again.
                If (OLD_MPosX <> MPosX Or OLD_MPosY <> MPosY Or OLD_KabeTypeChk <> KabeTypeChk) And OLD_MPosX <> 9999 Then
                    If ItemModeChk = 0 Then
                        Select Case OLD_KabeTypeChk
                            Case 1
                                Chk_int = mapdata_kabe_tate(now_floor, OLD_MPosY, OLD_MPosX)
                                MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 0, Chk_int, Chk_int, 0, True, False)
                                If OLD_MPosY > map_pos_y Then
                                    Chk_int = mapdata_kabe_tate(now_floor, OLD_MPosY - 1, OLD_MPosX)
                                    MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY - 1, 0, Chk_int, Chk_int, 0, True, True)
                                End If
                                If OLD_MPosY < map_pos_y + mapscreen_size_y Then
                                    Chk_int = mapdata_kabe_tate(now_floor, OLD_MPosY + 1, OLD_MPosX)
                                    MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY + 1, 0, Chk_int, Chk_int, 0, True, True)
                                End If
                            Case 2
                                Chk_int = mapdata_kabe_yoko(now_floor, OLD_MPosY, OLD_MPosX)
                                MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 1, Chk_int, Chk_int, 0, True, False)
                                If OLD_MPosX > map_pos_x Then
                                    Chk_int = mapdata_kabe_yoko(now_floor, OLD_MPosY, OLD_MPosX - 1)
                                    MapData_OnePoint_Print(OLD_MPosX - 1, OLD_MPosY, 1, Chk_int, Chk_int, 0, True, True)
                                End If
                                If OLD_MPosX < map_pos_x + mapscreen_size_x Then
                                    Chk_int = mapdata_kabe_yoko(now_floor, OLD_MPosY, OLD_MPosX + 1)
                                    MapData_OnePoint_Print(OLD_MPosX + 1, OLD_MPosY, 1, Chk_int, Chk_int, 0, True, True)
                                End If
                        End Select
                    Else
                        Chk_int = mapdata_yuka(now_floor, OLD_MPosY, OLD_MPosX)
                        MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 2, Chk_int, Chk_int, 1, True, False)
                    End If
                End If

                ' After the old cell is restored, the new position becomes the tracked one and the
                ' box is drawn there.
                OLD_KabeTypeChk = KabeTypeChk
                OLD_MPosX = MPosX
                OLD_MPosY = MPosY
                MapScreen_Box_Print(MPosX, MPosY, ItemModeChk, KabeTypeChk, False)
                Return
            Else
                ' The pointer is over no cell: the last boxed cell, if any, is repainted from the
                ' map arrays, with the same neighbour rules as above, and tracking is cleared so
                ' this happens only once.
                If OLD_MPosX <> 9999 Then
                    If ItemModeChk = 0 Then
                        Select Case OLD_KabeTypeChk
                            Case 1
                                Chk_int = mapdata_kabe_tate(now_floor, OLD_MPosY, OLD_MPosX)
                                MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 0, Chk_int, Chk_int, 0, True, False)
                                If OLD_MPosY > map_pos_y Then
                                    Chk_int = mapdata_kabe_tate(now_floor, OLD_MPosY - 1, OLD_MPosX)
                                    MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY - 1, 0, Chk_int, Chk_int, 0, True, True)
                                End If
                                If OLD_MPosY < map_pos_y + mapscreen_size_y Then
                                    Chk_int = mapdata_kabe_tate(now_floor, OLD_MPosY + 1, OLD_MPosX)
                                    MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY + 1, 0, Chk_int, Chk_int, 0, True, True)
                                End If
                            Case 2
                                Chk_int = mapdata_kabe_yoko(now_floor, OLD_MPosY, OLD_MPosX)
                                MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 1, Chk_int, Chk_int, 0, True, False)
                                If OLD_MPosX > map_pos_x Then
                                    Chk_int = mapdata_kabe_yoko(now_floor, OLD_MPosY, OLD_MPosX - 1)
                                    MapData_OnePoint_Print(OLD_MPosX - 1, OLD_MPosY, 1, Chk_int, Chk_int, 0, True, True)
                                End If
                                If OLD_MPosX < map_pos_x + mapscreen_size_x Then
                                    Chk_int = mapdata_kabe_yoko(now_floor, OLD_MPosY, OLD_MPosX + 1)
                                    MapData_OnePoint_Print(OLD_MPosX + 1, OLD_MPosY, 1, Chk_int, Chk_int, 0, True, True)
                                End If
                        End Select
                    Else
                        Chk_int = mapdata_yuka(now_floor, OLD_MPosY, OLD_MPosX)
                        MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 2, Chk_int, Chk_int, 1, True, False)
                    End If
                    ' Setting 9999 stops the next off-map move from repainting the same cell
                    ' again.
                    OLD_MPosX = 9999
                End If
            End If
        End If
    End Sub

    Private Sub MapScreen_MouseMove(sender As Object, e As MouseEventArgs) Handles MapScreen.MouseMove


        ' The axis markers are redrawn only when MousePoint_XY_Print reports True, using the
        ' NOW/OLD axis fields.
        If MousePoint_XY_Print(e.X, e.Y) Then
            MapAxis_Print(Axis_X_NOW, Axis_Y_NOW, Axis_X_OLD, Axis_Y_OLD)
        End If


        ' Parts-shift mode uses the two-layer box tracker and skips all mode handling below.
        If PartsShiftMode_sw = True Then
            MapScreen_Box_MouseMoveMulti(e.X, e.Y)
            Return
        End If


        If now_ControlMode = ControlMode_Put Then

            If PartsShiftMode_sw = True Then Return

            '2016/6/27-----------------------------------------------
            Message_PopUpPrint(e.X, e.Y)
            '--------------------------------------------------------

            MapScreen_Box_MouseMove(e.X, e.Y)
            Dim Chk As Boolean
            ' During a left drag, a point is put only when the pointer enters a new cell. Layer 0
            ' is checked first, and layer 1 only when layer 0 saw no change. For example, with the
            ' anchor at (2,2), moving within (2,2) does nothing, while moving to (3,2) records
            ' (2,2) as OLD and puts at (3,2).
            If e.Button = MouseButtons.Left Then
                If MapScreen_MouseDownStates Then
                    Chk = False
                    If Get_MapScreen_XY_Pos(e.X, e.Y, 0, 0) Then
                        If MousePos_K_X <> MPosX Or MousePos_K_Y <> MPosY Then
                            Chk = True
                            OLD_MousePos_K_X = MousePos_K_X
                            OLD_MousePos_K_Y = MousePos_K_Y
                            MousePos_K_X = MPosX
                            MousePos_K_Y = MPosY
                        End If
                    Else
                        ' Off layer 0, both the anchor and its OLD copy become 9999. The first
                        ' cell hit after coming back then counts as a change.
                        OLD_MousePos_K_X = 9999
                        OLD_MousePos_K_Y = 9999
                        MousePos_K_X = 9999
                        MousePos_K_Y = 9999
                    End If

                    If Chk = False Then
                        If Get_MapScreen_XY_Pos(e.X, e.Y, 1, 0) Then
                            If MousePos_Y_X <> MPosX Or MousePos_Y_Y <> MPosY Then
                                Chk = True
                                OLD_MousePos_Y_X = MousePos_Y_X
                                OLD_MousePos_Y_Y = MousePos_Y_Y
                                MousePos_Y_X = MPosX
                                MousePos_Y_Y = MPosY
                            End If
                        Else
                            OLD_MousePos_Y_X = 9999
                            OLD_MousePos_Y_Y = 9999
                            MousePos_Y_X = 9999
                            MousePos_Y_Y = 9999
                        End If
                    End If

                    ' State 2 marks that the stroke has dragged. MouseUp and MouseLeave use it to
                    ' decide whether to call Undo_input.
                    If Chk = True Then
                        MapScreen_MouseMovePutStates = 2
                        MapData_OnePoint_Put(e.X, e.Y)
                    End If
                End If
            ElseIf e.Button = MouseButtons.Right Then
                ' A right drag updates the same per-layer anchors, but ItemDelete is called with
                ' False on every move while pressed, whether or not a new cell was entered.
                If MapScreen_MouseDownStates = True Then
                    Chk = False
                    If Get_MapScreen_XY_Pos(e.X, e.Y, 0, 0) Then
                        If MousePos_K_X <> MPosX Or MousePos_K_Y <> MPosY Then
                            Chk = True
                            OLD_MousePos_K_X = MousePos_K_X
                            OLD_MousePos_K_Y = MousePos_K_Y
                            MousePos_K_X = MPosX
                            MousePos_K_Y = MPosY
                        End If
                    Else
                        OLD_MousePos_K_X = 9999
                        OLD_MousePos_K_Y = 9999
                        MousePos_K_X = 9999
                        MousePos_K_Y = 9999
                    End If

                    If Chk = False Then
                        If Get_MapScreen_XY_Pos(e.X, e.Y, 1, 0) Then
                            If MousePos_Y_X <> MPosX Or MousePos_Y_Y <> MPosY Then
                                Chk = True
                                OLD_MousePos_Y_X = MousePos_Y_X
                                OLD_MousePos_Y_Y = MousePos_Y_Y
                                MousePos_Y_X = MPosX
                                MousePos_Y_Y = MPosY
                            End If
                        Else
                            OLD_MousePos_Y_X = 9999
                            OLD_MousePos_Y_Y = 9999
                            MousePos_Y_X = 9999
                            MousePos_Y_Y = 9999
                        End If
                    End If

                    MapScreen_MouseMovePutStates = 2
                    ItemDelete(e.X, e.Y, False)
                End If
            End If
        ElseIf now_ControlMode = ControlMode_Select Or now_ControlMode = ControlMode_Paste Or now_ControlMode = ControlMode_Line Or now_ControlMode = ControlMode_Box Or now_ControlMode = ControlMode_BoxFull Or now_ControlMode = ControlMode_Message Or now_ControlMode = ControlMode_Moji Then
            '範囲選択中解除
            MsgToolTip.Active = False

            MapScreen_Box_MouseMove(e.X, e.Y)
        ElseIf now_ControlMode = ControlMode_Shift Then
            MsgToolTip.Active = False

            If MapMove_Sw = False And NowPos_SelectMode = False And BasePos_SelectMode = False Then

                ' Divides the map into a 3x3 grid of thirds using integer division, numbered 1 to
                ' 9 row by row. For example, on a 300x300 screen, e.X=250 and e.Y=50 fails the
                ' first two tests (250 > 100 and 250 > 200) and matches the third, giving 3 and
                ' the PanNE cursor. Any edge pixel on a third boundary counts toward the
                ' lower-numbered cell because the tests use <=.
                If e.X <= MapScreen.Width \ 3 And e.Y <= MapScreen.Height \ 3 Then
                    MapScreenNEWS = 1
                ElseIf e.X <= (MapScreen.Width \ 3) * 2 And e.Y <= MapScreen.Height \ 3 Then
                    MapScreenNEWS = 2
                ElseIf e.Y <= MapScreen.Height \ 3 Then
                    MapScreenNEWS = 3
                ElseIf e.X <= MapScreen.Width \ 3 And e.Y <= (MapScreen.Height \ 3) * 2 Then
                    MapScreenNEWS = 4
                ElseIf e.X <= (MapScreen.Width \ 3) * 2 And e.Y <= (MapScreen.Height \ 3) * 2 Then
                    MapScreenNEWS = 5
                ElseIf e.X > (MapScreen.Width \ 3) * 2 And e.Y <= (MapScreen.Height \ 3) * 2 Then
                    MapScreenNEWS = 6
                ElseIf e.X <= MapScreen.Width \ 3 And e.Y > (MapScreen.Height \ 3) * 2 Then
                    MapScreenNEWS = 7
                ElseIf e.X <= (MapScreen.Width \ 3) * 2 And e.Y > (MapScreen.Height \ 3) * 2 Then
                    MapScreenNEWS = 8
                Else
                    MapScreenNEWS = 9
                End If
                ' The centre cell (5) and any unexpected value show the plain arrow cursor; the
                ' eight outer cells show the matching pan cursor.
                Select Case MapScreenNEWS
                    Case 1
                        Cursor = Cursors.PanNW
                    Case 2
                        Cursor = Cursors.PanNorth
                    Case 3
                        Cursor = Cursors.PanNE
                    Case 4
                        Cursor = Cursors.PanWest
                    Case 5
                        Cursor = Cursors.Arrow
                    Case 6
                        Cursor = Cursors.PanEast
                    Case 7
                        Cursor = Cursors.PanSW
                    Case 8
                        Cursor = Cursors.PanSouth
                    Case 9
                        Cursor = Cursors.PanSE
                    Case Else
                        Cursor = Cursors.Arrow
                End Select
            Else

                ' While a map move or a position-select mode is active, the box follows the
                ' pointer on layer 1 instead of choosing a pan direction.
                MapScreen_Box_MouseMove(e.X, e.Y)
                Cursor = Cursors.Arrow
            End If
        End If
    End Sub

    Private Sub MapScreen_MouseUp(sender As Object, e As MouseEventArgs) Handles MapScreen.MouseUp
        ' The delete counter is reset on every release, even when a guard below returns early.
        KabeDeleteCnt = 0

        ' These guards mirror MouseDown, so a release is ignored in the same states that ignored
        ' the press. In that case the button flags at the end are not cleared either.
        If PartsShiftMode_sw = True Then Return
        If NowPos_SelectMode = True Or BasePos_SelectMode = True Then Return
        If MapMove_Sw = True Then Return

        If e.Button = MouseButtons.Left Then
            If now_ControlMode = ControlMode_Put Then

                If PartsShiftMode_sw Then Return
                MapScreen_MouseDownStates = False
                ' The integer state is used as a Boolean, so both 1 (pressed only) and 2 (dragged)
                ' call Undo_input, as long as LeftBtnDownSw was set by a put-mode press.
                If MapScreen_MouseMovePutStates Then
                    If LeftBtnDownSw = True Then
                        Undo_input()
                    End If
                    MapScreen_MouseMovePutStates = 0
                End If
            End If
        ElseIf e.Button = MouseButtons.Right Then
            If now_ControlMode = ControlMode_Put Then

                If PartsShiftMode_sw Then Return
                MapScreen_MouseDownStates = False
                MapScreen_MouseMovePutStates = 0
                ' For the right button, Undo_input depends only on whether a delete during this
                ' stroke set DeleteCompleteSw. The flag is then cleared for the next press.
                If DeleteCompleteSw Then
                    Undo_input()
                End If
                DeleteCompleteSw = False
            End If
        End If
        ' All four button flags are cleared for every handled release, so a later MouseDown starts
        ' from a clean state.
        RightBtnClickSw = False
        RightBtnDownSw = False
        LeftBtnClickSw = False
        LeftBtnDownSw = False
    End Sub
End Class
