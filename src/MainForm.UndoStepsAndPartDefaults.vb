' Keeps a history of snapshots of one floor's map layers and message data, restores any stored
' snapshot, and fills default wall-style flags and item names. Undo_input puts the current floor
' into slot 0 of the Undo_ arrays: it either shifts every slot one deeper or, after an undo, drops
' the slots newer than the one shown. Undo_output copies a slot back onto the floor recorded with
' it and redraws. Both share Undo_Pos (the slot now shown) and Undo_hoji (the highest slot holding
' data), and must keep them in step: slots 0 to Undo_hoji hold data, and each new snapshot resets
' Undo_Pos to 0. The two default routines only write fixed tables, with set_lng choosing the
' language of the names.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "変数"

    'プライベート変数

#End Region

    ''' <summary>
    ''' Records the state of floor now_floor as the newest snapshot in slot 0. Every Undo_ array is
    ''' indexed first by slot, and slots 0 to Undo_kaisu can be written, so each must have room for
    ''' Undo_kaisu + 1 slots.
    ''' </summary>
    Friend Sub Undo_input()   'ファイル読み込み直後のアンドゥデータを入力

        Dim i, h, w As Integer

        ' Undo_Pos = 0 means no undo is in effect, so the whole history is kept and pushed one
        ' slot deeper. Any other value means an older slot is on screen, and the Else branch drops
        ' the newer slots before the new snapshot goes in.
        If Undo_Pos = 0 Then

            ' Copies slot k - 1 into slot k for k from Undo_kaisu down to 1 (i = 0 writes the
            ' deepest slot first), so no slot is overwritten before it is read. With Undo_kaisu =
            ' 3 the copies are 2→3, 1→2, 0→1, and whatever was in slot 3 is lost, which caps the
            ' depth.
            For i = 0 To Undo_kaisu - 1

                For h = 0 To map_max_y

                    ' Vertical walls have one more column than there are cells, hence map_max_x +
                    ' 1; horizontal walls below have one more row, hence map_max_y + 1.
                    For w = 0 To map_max_x + 1
                        Undo_mapdata_kabe_tate(Undo_kaisu - i, h, w) = Undo_mapdata_kabe_tate(Undo_kaisu - i - 1, h, w)
                    Next w

                Next h

            Next i

            For i = 0 To Undo_kaisu - 1

                For h = 0 To map_max_y + 1

                    For w = 0 To map_max_x
                        Undo_mapdata_kabe_yoko(Undo_kaisu - i, h, w) = Undo_mapdata_kabe_yoko(Undo_kaisu - i - 1, h, w)
                    Next w

                Next h

            Next i

            ' The yuka, Space, Object and moji layers share the cell grid 0..map_max_y by
            ' 0..map_max_x and are shifted in the same descending order.
            For i = 0 To Undo_kaisu - 1

                For h = 0 To map_max_y

                    For w = 0 To map_max_x
                        Undo_mapdata_yuka(Undo_kaisu - i, h, w) = Undo_mapdata_yuka(Undo_kaisu - i - 1, h, w)
                    Next w

                Next h

            Next i

            For i = 0 To Undo_kaisu - 1

                For h = 0 To map_max_y

                    For w = 0 To map_max_x
                        Undo_mapdata_Space(Undo_kaisu - i, h, w) = Undo_mapdata_Space(Undo_kaisu - i - 1, h, w)
                    Next w

                Next h

            Next i

            For i = 0 To Undo_kaisu - 1

                For h = 0 To map_max_y

                    For w = 0 To map_max_x
                        Undo_mapdata_Object(Undo_kaisu - i, h, w) = Undo_mapdata_Object(Undo_kaisu - i - 1, h, w)
                    Next w

                Next h

            Next i

            For i = 0 To Undo_kaisu - 1

                For h = 0 To map_max_y

                    For w = 0 To map_max_x
                        Undo_mapdata_moji(Undo_kaisu - i, h, w) = Undo_mapdata_moji(Undo_kaisu - i - 1, h, w)
                    Next w

                Next h

            Next i

            ' A message's text and its two coordinates share the 0..MessageDataMax range and move
            ' together, so each slot keeps text and position matched.
            For i = 0 To Undo_kaisu - 1

                For w = 0 To MessageDataMax
                    Undo_MessageData(Undo_kaisu - i, w) = Undo_MessageData(Undo_kaisu - i - 1, w)
                    Undo_MessageDataXY(Undo_kaisu - i, w, 0) = Undo_MessageDataXY(Undo_kaisu - i - 1, w, 0)
                    Undo_MessageDataXY(Undo_kaisu - i, w, 1) = Undo_MessageDataXY(Undo_kaisu - i - 1, w, 1)
                Next w

            Next i

            ' The per-cell message index is shifted with the rest, so every slot stays a complete
            ' snapshot.
            For i = 0 To Undo_kaisu - 1

                For h = 0 To map_max_y

                    For w = 0 To map_max_x
                        Undo_MessageIndex(Undo_kaisu - i, h, w) = Undo_MessageIndex(Undo_kaisu - i - 1, h, w)
                    Next w

                Next h

            Next i

            ' The floor number travels with each snapshot, so Undo_output knows which floor to
            ' write the slot back to.
            For i = 0 To Undo_kaisu - 1
                Undo_EditFloor(Undo_kaisu - i) = Undo_EditFloor(Undo_kaisu - i - 1)
            Next i

        Else

            ' Moves slots Undo_Pos..Undo_hoji down to 1..Undo_hoji - Undo_Pos + 1 and discards
            ' slots 0 to Undo_Pos - 1, the states newer than the one shown, which can no longer be
            ' redone. Undo_Pos is at least 1 here, so the target is never above the source and
            ' ascending order is safe. Example: Undo_Pos = 2, Undo_hoji = 5 moves 2,3,4,5 to
            ' 1,2,3,4, and the shown state becomes slot 1.
            For i = Undo_Pos To Undo_hoji

                For h = 0 To map_max_y

                    For w = 0 To map_max_x + 1
                        Undo_mapdata_kabe_tate(i - Undo_Pos + 1, h, w) = Undo_mapdata_kabe_tate(i, h, w)
                    Next w

                Next h

            Next i

            For i = Undo_Pos To Undo_hoji

                For h = 0 To map_max_y + 1

                    For w = 0 To map_max_x
                        Undo_mapdata_kabe_yoko(i - Undo_Pos + 1, h, w) = Undo_mapdata_kabe_yoko(i, h, w)
                    Next w

                Next h

            Next i

            For i = Undo_Pos To Undo_hoji

                For h = 0 To map_max_y

                    For w = 0 To map_max_x
                        Undo_mapdata_yuka(i - Undo_Pos + 1, h, w) = Undo_mapdata_yuka(i, h, w)
                    Next w

                Next h

            Next i

            For i = Undo_Pos To Undo_hoji

                For h = 0 To map_max_y

                    For w = 0 To map_max_x
                        Undo_mapdata_Space(i - Undo_Pos + 1, h, w) = Undo_mapdata_Space(i, h, w)
                    Next w

                Next h

            Next i

            For i = Undo_Pos To Undo_hoji

                For h = 0 To map_max_y

                    For w = 0 To map_max_x
                        Undo_mapdata_Object(i - Undo_Pos + 1, h, w) = Undo_mapdata_Object(i, h, w)
                    Next w

                Next h

            Next i

            For i = Undo_Pos To Undo_hoji

                For h = 0 To map_max_y

                    For w = 0 To map_max_x
                        Undo_mapdata_moji(i - Undo_Pos + 1, h, w) = Undo_mapdata_moji(i, h, w)
                    Next w

                Next h

            Next i

            For i = Undo_Pos To Undo_hoji

                For w = 0 To MessageDataMax
                    Undo_MessageData(i - Undo_Pos + 1, w) = Undo_MessageData(i, w)
                    Undo_MessageDataXY(i - Undo_Pos + 1, w, 0) = Undo_MessageDataXY(i, w, 0)
                    Undo_MessageDataXY(i - Undo_Pos + 1, w, 1) = Undo_MessageDataXY(i, w, 1)
                Next w

            Next i

            For i = Undo_Pos To Undo_hoji

                For h = 0 To map_max_y

                    For w = 0 To map_max_x
                        Undo_MessageIndex(i - Undo_Pos + 1, h, w) = Undo_MessageIndex(i, h, w)
                    Next w

                Next h

            Next i

            For i = Undo_Pos To Undo_hoji
                Undo_EditFloor(i - Undo_Pos + 1) = Undo_EditFloor(i)
            Next i

            ' In the example Undo_hoji becomes 3 here and 4 after the increment below, which
            ' matches the valid slots 0 to 4. Slot 5 keeps stale data, but Undo_output refuses any
            ' slot above Undo_hoji.
            Undo_hoji = Undo_hoji - Undo_Pos

        End If

        ' Slot 0 is filled only after the shift, because the Undo_Pos = 0 branch reads slot 0 to
        ' build slot 1.
        For h = 0 To map_max_y

            For w = 0 To map_max_x + 1
                ' Only now_floor is captured. Other floors are never part of a snapshot, which is
                ' why the floor number is stored alongside it.
                Undo_mapdata_kabe_tate(0, h, w) = mapdata_kabe_tate(now_floor, h, w)
            Next w

        Next h

        For h = 0 To map_max_y + 1

            For w = 0 To map_max_x
                Undo_mapdata_kabe_yoko(0, h, w) = mapdata_kabe_yoko(now_floor, h, w)
            Next w

        Next h

        For h = 0 To map_max_y

            For w = 0 To map_max_x
                Undo_mapdata_yuka(0, h, w) = mapdata_yuka(now_floor, h, w)
            Next w

        Next h

        For h = 0 To map_max_y

            For w = 0 To map_max_x
                Undo_mapdata_Space(0, h, w) = mapdata_Space(now_floor, h, w)
            Next w

        Next h

        For h = 0 To map_max_y

            For w = 0 To map_max_x
                Undo_mapdata_Object(0, h, w) = mapdata_Object(now_floor, h, w)
            Next w

        Next h

        For h = 0 To map_max_y

            For w = 0 To map_max_x
                Undo_mapdata_moji(0, h, w) = mapdata_moji(now_floor, h, w)
            Next w

        Next h

        For w = 0 To MessageDataMax
            Undo_MessageData(0, w) = MessageData(now_floor, w)
            Undo_MessageDataXY(0, w, 0) = MessageDataXY(now_floor, w, 0)
            Undo_MessageDataXY(0, w, 1) = MessageDataXY(now_floor, w, 1)
        Next w

        ' The message index is captured here, but Undo_output does not copy it back; it calls
        ' MessageIndex_Set instead.
        For h = 0 To map_max_y

            For w = 0 To map_max_x
                Undo_MessageIndex(0, h, w) = MessageIndex(now_floor, h, w)
            Next w

        Next h

        Undo_EditFloor(0) = now_floor

        ' Undo_hoji is the highest slot holding data. It is capped at Undo_kaisu because the shift
        ' never writes past that slot. With Undo_kaisu = 3, every snapshot after the slots fill
        ' leaves it at 3.
        Undo_hoji = Undo_hoji + 1
        If Undo_hoji > Undo_kaisu Then
            Undo_hoji = Undo_kaisu
        End If

        ' The new snapshot matches what is on screen, so the shown position returns to the newest
        ' slot.
        Undo_Pos = 0

        ' Flags the map as modified and no longer new. UndoMenu_Chk runs last so it sees the
        ' updated Undo_Pos and Undo_hoji.
        DataChange_chk = True

        new_map_chk = False

        UndoMenu_Chk()

    End Sub

    ''' <summary>
    ''' Writes snapshot OutputPos back onto the floor recorded with it and makes that slot the shown
    ''' one. Undo_hoji is left unchanged, so the slots below OutputPos stay available to a later
    ''' call with a smaller position. OutputPos is expected to be 0 or more, since only the upper
    ''' bound is tested.
    ''' </summary>
    Private Sub Undo_output(ByVal OutputPos As Integer)   '指定の場所のアンドゥデータを出力

        Dim h, w, Now_Floor_Buffer As Integer

        If Undo_hoji < OutputPos Then Exit Sub   '指定の場所にアンドゥデータがない場合、何もしない

        ' A slot whose first vertical-wall cell holds 254 is also skipped, leaving Undo_Pos and
        ' the map unchanged.
        If Undo_mapdata_kabe_tate(OutputPos, 0, 0) = 254 Then Exit Sub

        ' Undo_Pos is set before any copying, so it names the slot that ends up shown.
        Undo_Pos = OutputPos
        ' Keeps the floor shown before the call, so a switch can be detected. now_floor is then
        ' pointed at the snapshot's floor, so every copy below writes to that floor rather than to
        ' the one that was on screen.
        Now_Floor_Buffer = now_floor
        now_floor = Undo_EditFloor(OutputPos)

        For h = 0 To map_max_y

            For w = 0 To map_max_x + 1
                ' Each layer is written back over the same extents used when it was captured,
                ' including the extra wall column and row.
                mapdata_kabe_tate(now_floor, h, w) = Undo_mapdata_kabe_tate(OutputPos, h, w)
            Next w

        Next h

        For h = 0 To map_max_y + 1

            For w = 0 To map_max_x
                mapdata_kabe_yoko(now_floor, h, w) = Undo_mapdata_kabe_yoko(OutputPos, h, w)
            Next w

        Next h

        For h = 0 To map_max_y

            For w = 0 To map_max_x
                mapdata_yuka(now_floor, h, w) = Undo_mapdata_yuka(OutputPos, h, w)
            Next w

        Next h

        For h = 0 To map_max_y

            For w = 0 To map_max_x
                mapdata_Space(now_floor, h, w) = Undo_mapdata_Space(OutputPos, h, w)
            Next w

        Next h

        For h = 0 To map_max_y

            For w = 0 To map_max_x
                mapdata_Object(now_floor, h, w) = Undo_mapdata_Object(OutputPos, h, w)
            Next w

        Next h

        For h = 0 To map_max_y

            For w = 0 To map_max_x
                mapdata_moji(now_floor, h, w) = Undo_mapdata_moji(OutputPos, h, w)
            Next w

        Next h

        For w = 0 To MessageDataMax
            MessageData(now_floor, w) = Undo_MessageData(OutputPos, w)
            MessageDataXY(now_floor, w, 0) = Undo_MessageDataXY(OutputPos, w, 0)
            MessageDataXY(now_floor, w, 1) = Undo_MessageDataXY(OutputPos, w, 1)
        Next w

        ' Undo_MessageIndex is not copied back. MessageIndex_Set is called only after MessageData
        ' and MessageDataXY are restored, so it works on the restored values.
        Call MessageIndex_Set()

        ' FloorChange_After runs only when the restored snapshot belongs to a different floor from
        ' the one shown before the call.
        If Now_Floor_Buffer <> now_floor Then
            Call FloorChange_After(False)
        End If

        ' The redraw comes after all layers and any floor switch are in place, so the screen shows
        ' the restored state.
        Call MapScreen_Print(-255, -1, -1, -1, 0)

        ' UndoMenu_Chk runs last so it sees the new Undo_Pos.
        Call UndoMenu_Chk()

    End Sub

    ''' <summary>
    ''' Sets every MapType_KabeStyle entry from 0 to 80 to 0, then sets entries 1, 2, 3, 7 and 8 to
    ''' 1, so the array needs at least 81 elements.
    ''' </summary>
    Private Sub ItemKabeStyle_Default()   'マップタイプ別の特殊壁スタイルのデフォルト設定

        Dim i As Integer

        For i = 0 To 80
            MapType_KabeStyle(i) = 0
        Next i

        ' The reset loop must come first so these five entries are the only nonzero ones
        ' afterwards.
        MapType_KabeStyle(1) = 1
        MapType_KabeStyle(2) = 1
        MapType_KabeStyle(3) = 1
        MapType_KabeStyle(7) = 1
        MapType_KabeStyle(8) = 1

    End Sub

    ''' <summary>
    ''' Gives every ItemList_KabeName, ItemList_YukaName, ItemList_SpaceName and ItemList_ObjectName
    ''' slot a placeholder name, then overwrites the known slots with names in the language chosen
    ''' by set_lng.
    ''' </summary>
    Private Sub ItemName_Default()   '特殊アイテムの名称登録

        Dim i, cnt As Integer

        ' Each of pages 0 to ItemList_Page_Max has 16 slots. The placeholder is a category number
        ' (1 for Kabe, 2 Yuka, 3 Space, 4 Object), a dash and the 1-based running index cnt * 16 +
        ' i + 1. For example, Kabe page 2, slot 3 gives "No.1-36". The & operator turns the number
        ' into text.
        For cnt = 0 To ItemList_Page_Max
            For i = 0 To 15
                ItemList_KabeName(cnt, i) = "No.1-" & cnt * 16 + i + 1
            Next i
        Next cnt

        For cnt = 0 To ItemList_Page_Max
            For i = 0 To 15
                ItemList_YukaName(cnt, i) = "No.2-" & cnt * 16 + i + 1
            Next i
        Next cnt

        For cnt = 0 To ItemList_Page_Max
            For i = 0 To 15
                ItemList_SpaceName(cnt, i) = "No.3-" & cnt * 16 + i + 1
            Next i
        Next cnt

        For cnt = 0 To ItemList_Page_Max
            For i = 0 To 15
                ItemList_ObjectName(cnt, i) = "No.4-" & cnt * 16 + i + 1
            Next i
        Next cnt

        ' set_lng = 1 selects English, and 0 or any other value falls to the Japanese names. Both
        ' branches name the same slots on pages 0 to 2, so these arrays need at least three pages
        ' whatever ItemList_Page_Max is. Any slot not named here keeps its placeholder, for
        ' example ItemList_KabeName(1, 1) stays "No.1-18".
        Select Case set_lng
            Case 1
                ' Page 0 of the wall list is fully named, page 1 names only its first slot, and
                ' page 2 names all 16 color walls.
                ItemList_KabeName(0, 0) = "wall"
                ItemList_KabeName(0, 1) = "door"
                ItemList_KabeName(0, 2) = "Locked door"
                ItemList_KabeName(0, 3) = "Hidden door"
                ItemList_KabeName(0, 4) = "Invisible wall"
                ItemList_KabeName(0, 5) = "One-way wall 1"
                ItemList_KabeName(0, 6) = "One-way wall 2"
                ItemList_KabeName(0, 7) = "One-way door 1"
                ItemList_KabeName(0, 8) = "One-way door 2"
                ItemList_KabeName(0, 9) = "signboard 1"
                ItemList_KabeName(0, 10) = "signboard 2"
                ItemList_KabeName(0, 11) = "switch 1"
                ItemList_KabeName(0, 12) = "switch 2"
                ItemList_KabeName(0, 13) = "trap"
                ItemList_KabeName(0, 14) = "signboard(Double-sided)"
                ItemList_KabeName(0, 15) = "switch(Double-sided)"
                ItemList_KabeName(1, 0) = "Iron grill"
                ItemList_KabeName(2, 0) = "Color wall 1"
                ItemList_KabeName(2, 1) = "Color wall 2"
                ItemList_KabeName(2, 2) = "Color wall 3"
                ItemList_KabeName(2, 3) = "Color wall 4"
                ItemList_KabeName(2, 4) = "Color wall 5"
                ItemList_KabeName(2, 5) = "Color wall 6"
                ItemList_KabeName(2, 6) = "Color wall 7"
                ItemList_KabeName(2, 7) = "Color wall 8"
                ItemList_KabeName(2, 8) = "Color wall 9"
                ItemList_KabeName(2, 9) = "Color wall 10"
                ItemList_KabeName(2, 10) = "Color wall 11"
                ItemList_KabeName(2, 11) = "Color wall 12"
                ItemList_KabeName(2, 12) = "Color wall 13"
                ItemList_KabeName(2, 13) = "Color wall 14"
                ItemList_KabeName(2, 14) = "Color wall 15"
                ItemList_KabeName(2, 15) = "Color wall 16"

                ' Yuka page 0 names slots 0 to 14, so slot 15 keeps "No.2-16". Page 1 names four
                ' slots and page 2 all sixteen.
                ItemList_YukaName(0, 0) = "flooring"
                ItemList_YukaName(0, 1) = "Climbing stairs"
                ItemList_YukaName(0, 2) = "Down stairs"
                ItemList_YukaName(0, 3) = "Elevator"
                ItemList_YukaName(0, 4) = "Rotating floor"
                ItemList_YukaName(0, 5) = "trap"
                ItemList_YukaName(0, 6) = "Hole"
                ItemList_YukaName(0, 7) = "INN"
                ItemList_YukaName(0, 8) = "Weapon shop"
                ItemList_YukaName(0, 9) = "Armor shop"
                ItemList_YukaName(0, 10) = "Tool shop"
                ItemList_YukaName(0, 11) = "Temple"
                ItemList_YukaName(0, 12) = "Magic fountain 1"
                ItemList_YukaName(0, 13) = "Magic fountain 2"
                ItemList_YukaName(0, 14) = "Town portal"
                ItemList_YukaName(1, 0) = "Moving floor Up"
                ItemList_YukaName(1, 1) = "Moving floor Down"
                ItemList_YukaName(1, 2) = "Moving floor Left"
                ItemList_YukaName(1, 3) = "Moving floor Right"
                ItemList_YukaName(2, 0) = "Color flooring 1"
                ItemList_YukaName(2, 1) = "Color flooring 2"
                ItemList_YukaName(2, 2) = "Color flooring 3"
                ItemList_YukaName(2, 3) = "Color flooring 4"
                ItemList_YukaName(2, 4) = "Color flooring 5"
                ItemList_YukaName(2, 5) = "Color flooring 6"
                ItemList_YukaName(2, 6) = "Color flooring 7"
                ItemList_YukaName(2, 7) = "Color flooring 8"
                ItemList_YukaName(2, 8) = "Color flooring 9"
                ItemList_YukaName(2, 9) = "Color flooring 10"
                ItemList_YukaName(2, 10) = "Color flooring 11"
                ItemList_YukaName(2, 11) = "Color flooring 12"
                ItemList_YukaName(2, 12) = "Color flooring 13"
                ItemList_YukaName(2, 13) = "Color flooring 14"
                ItemList_YukaName(2, 14) = "Color flooring 15"
                ItemList_YukaName(2, 15) = "Color flooring 16"
                ' Only the first five Space slots of page 0 get names, and every other Space slot
                ' keeps its "No.3-" placeholder.
                ItemList_SpaceName(0, 0) = "Dark zone"
                ItemList_SpaceName(0, 1) = "No magic"
                ItemList_SpaceName(0, 2) = "damage"
                ItemList_SpaceName(0, 3) = "Places of concern"
                ItemList_SpaceName(0, 4) = "battle"
                ItemList_ObjectName(0, 0) = "Treasure Chest"
                ItemList_ObjectName(0, 1) = "Locked treasure chest"
                ItemList_ObjectName(0, 2) = "mimic"
                ItemList_ObjectName(0, 3) = "statue"
                ItemList_ObjectName(0, 4) = "gargoyle"
                ItemList_ObjectName(0, 5) = "man"
                ItemList_ObjectName(0, 6) = "woman"
                ItemList_ObjectName(0, 7) = "Old man"
                ItemList_ObjectName(0, 8) = "fighter"
                ItemList_ObjectName(0, 9) = "wizard"
                ItemList_ObjectName(0, 10) = "priest"
                ItemList_ObjectName(0, 11) = "king"
                ItemList_ObjectName(0, 12) = "fairy"
                ItemList_ObjectName(0, 13) = "ghost"
                ItemList_ObjectName(0, 14) = "goblin"
                ItemList_ObjectName(0, 15) = "dragon"
                ' Object page 1 holds eight pairs, each plain name followed by its primed partner
                ' in the next slot.
                ItemList_ObjectName(1, 0) = "teleportation 1"
                ItemList_ObjectName(1, 1) = "teleportation 1'"
                ItemList_ObjectName(1, 2) = "teleportation 2"
                ItemList_ObjectName(1, 3) = "teleportation 2'"
                ItemList_ObjectName(1, 4) = "teleportation 3"
                ItemList_ObjectName(1, 5) = "teleportation 3'"
                ItemList_ObjectName(1, 6) = "teleportation 4"
                ItemList_ObjectName(1, 7) = "teleportation 4'"
                ItemList_ObjectName(1, 8) = "teleportation 5"
                ItemList_ObjectName(1, 9) = "teleportation 5'"
                ItemList_ObjectName(1, 10) = "teleportation 6"
                ItemList_ObjectName(1, 11) = "teleportation 6'"
                ItemList_ObjectName(1, 12) = "teleportation 7"
                ItemList_ObjectName(1, 13) = "teleportation 7'"
                ItemList_ObjectName(1, 14) = "teleportation 8"
                ItemList_ObjectName(1, 15) = "teleportation 8'"
                ItemList_ObjectName(2, 0) = "tree"
                ItemList_ObjectName(2, 1) = "rock"

            ' This branch must name exactly the slots the English branch names, so a slot shows a
            ' placeholder in neither language or in both.
            Case Else '0,日本語
                ItemList_KabeName(0, 0) = "壁"
                ItemList_KabeName(0, 1) = "扉"
                ItemList_KabeName(0, 2) = "鍵のかかった扉"
                ItemList_KabeName(0, 3) = "隠し扉"
                ItemList_KabeName(0, 4) = "見えない壁"
                ItemList_KabeName(0, 5) = "一方通行の壁 1"
                ItemList_KabeName(0, 6) = "一方通行の壁 2"
                ItemList_KabeName(0, 7) = "一方通行の扉 1"
                ItemList_KabeName(0, 8) = "一方通行の扉 2"
                ItemList_KabeName(0, 9) = "看板 1"
                ItemList_KabeName(0, 10) = "看板 2"
                ItemList_KabeName(0, 11) = "スイッチ 1"
                ItemList_KabeName(0, 12) = "スイッチ 2"
                ItemList_KabeName(0, 13) = "罠"
                ItemList_KabeName(0, 14) = "看板（両面）"
                ItemList_KabeName(0, 15) = "スイッチ（両面）"
                ItemList_KabeName(1, 0) = "鉄格子"
                ItemList_KabeName(2, 0) = "カラー壁 1"
                ItemList_KabeName(2, 1) = "カラー壁 2"
                ItemList_KabeName(2, 2) = "カラー壁 3"
                ItemList_KabeName(2, 3) = "カラー壁 4"
                ItemList_KabeName(2, 4) = "カラー壁 5"
                ItemList_KabeName(2, 5) = "カラー壁 6"
                ItemList_KabeName(2, 6) = "カラー壁 7"
                ItemList_KabeName(2, 7) = "カラー壁 8"
                ItemList_KabeName(2, 8) = "カラー壁 9"
                ItemList_KabeName(2, 9) = "カラー壁 10"
                ItemList_KabeName(2, 10) = "カラー壁 11"
                ItemList_KabeName(2, 11) = "カラー壁 12"
                ItemList_KabeName(2, 12) = "カラー壁 13"
                ItemList_KabeName(2, 13) = "カラー壁 14"
                ItemList_KabeName(2, 14) = "カラー壁 15"
                ItemList_KabeName(2, 15) = "カラー壁 16"

                ItemList_YukaName(0, 0) = "床"
                ItemList_YukaName(0, 1) = "上り階段"
                ItemList_YukaName(0, 2) = "下り階段"
                ItemList_YukaName(0, 3) = "エレベーター"
                ItemList_YukaName(0, 4) = "回転床"
                ItemList_YukaName(0, 5) = "罠"
                ItemList_YukaName(0, 6) = "シュート"
                ItemList_YukaName(0, 7) = "宿屋"
                ItemList_YukaName(0, 8) = "武器屋"
                ItemList_YukaName(0, 9) = "防具屋"
                ItemList_YukaName(0, 10) = "道具屋"
                ItemList_YukaName(0, 11) = "寺院"
                ItemList_YukaName(0, 12) = "体力回復の泉"
                ItemList_YukaName(0, 13) = "魔力回復の泉"
                ItemList_YukaName(0, 14) = "町へ強制転送"
                ItemList_YukaName(1, 0) = "移動床 ↑"
                ItemList_YukaName(1, 1) = "移動床 ↓"
                ItemList_YukaName(1, 2) = "移動床 ←"
                ItemList_YukaName(1, 3) = "移動床 →"
                ItemList_YukaName(2, 0) = "カラー床 1"
                ItemList_YukaName(2, 1) = "カラー床 2"
                ItemList_YukaName(2, 2) = "カラー床 3"
                ItemList_YukaName(2, 3) = "カラー床 4"
                ItemList_YukaName(2, 4) = "カラー床 5"
                ItemList_YukaName(2, 5) = "カラー床 6"
                ItemList_YukaName(2, 6) = "カラー床 7"
                ItemList_YukaName(2, 7) = "カラー床 8"
                ItemList_YukaName(2, 8) = "カラー床 9"
                ItemList_YukaName(2, 9) = "カラー床 10"
                ItemList_YukaName(2, 10) = "カラー床 11"
                ItemList_YukaName(2, 11) = "カラー床 12"
                ItemList_YukaName(2, 12) = "カラー床 13"
                ItemList_YukaName(2, 13) = "カラー床 14"
                ItemList_YukaName(2, 14) = "カラー床 15"
                ItemList_YukaName(2, 15) = "カラー床 16"

                ItemList_SpaceName(0, 0) = "ダークゾーン"
                ItemList_SpaceName(0, 1) = "魔法不可"
                ItemList_SpaceName(0, 2) = "ダメージ"
                ItemList_SpaceName(0, 3) = "気になるポイント"
                ItemList_SpaceName(0, 4) = "戦闘発生"

                ItemList_ObjectName(0, 0) = "宝箱"
                ItemList_ObjectName(0, 1) = "鍵のかかった宝箱"
                ItemList_ObjectName(0, 2) = "ミミック"
                ItemList_ObjectName(0, 3) = "彫像"
                ItemList_ObjectName(0, 4) = "ガーゴイル像"
                ItemList_ObjectName(0, 5) = "男性"
                ItemList_ObjectName(0, 6) = "女性"
                ItemList_ObjectName(0, 7) = "老人"
                ItemList_ObjectName(0, 8) = "戦士"
                ItemList_ObjectName(0, 9) = "魔法使い"
                ItemList_ObjectName(0, 10) = "司祭"
                ItemList_ObjectName(0, 11) = "王様"
                ItemList_ObjectName(0, 12) = "妖精"
                ItemList_ObjectName(0, 13) = "ゴースト"
                ItemList_ObjectName(0, 14) = "ゴブリン"
                ItemList_ObjectName(0, 15) = "ドラゴン"
                ItemList_ObjectName(1, 0) = "ワープ 1"
                ItemList_ObjectName(1, 1) = "ワープ 1'"
                ItemList_ObjectName(1, 2) = "ワープ 2"
                ItemList_ObjectName(1, 3) = "ワープ 2'"
                ItemList_ObjectName(1, 4) = "ワープ 3"
                ItemList_ObjectName(1, 5) = "ワープ 3'"
                ItemList_ObjectName(1, 6) = "ワープ 4"
                ItemList_ObjectName(1, 7) = "ワープ 4'"
                ItemList_ObjectName(1, 8) = "ワープ 5"
                ItemList_ObjectName(1, 9) = "ワープ 5'"
                ItemList_ObjectName(1, 10) = "ワープ 6"
                ItemList_ObjectName(1, 11) = "ワープ 6'"
                ItemList_ObjectName(1, 12) = "ワープ 7"
                ItemList_ObjectName(1, 13) = "ワープ 7'"
                ItemList_ObjectName(1, 14) = "ワープ 8"
                ItemList_ObjectName(1, 15) = "ワープ 8'"
                ' Object page 2 names only slots 0 and 1 in both languages.
                ItemList_ObjectName(2, 0) = "木"
                ItemList_ObjectName(2, 1) = "岩"

        End Select


    End Sub

End Class
