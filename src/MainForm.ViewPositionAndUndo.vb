' Chooses where the map view starts on the current floor, and keeps the copy buffer and the undo
' history of floor snapshots. MapPos_Set_Edge and MapPos_Set both write the shared view origin
' map_pos_x/map_pos_y. They use the map size (map_max_x, map_max_y), the view size
' (mapscreen_size_x, mapscreen_size_y) and now_floor, and both end by pulling the origin back so
' the view does not run past the map's far edge. The undo history is a row of slots 0 to
' Undo_kaisu, each holding every layer of one floor plus Undo_EditFloor, the floor it came from.
' Undo_ini must run before the other undo routines, since it sets Undo_kaisu, the counters and the
' slots' blank markers. Undo_input_FloorChange uses Undo_Input_The_same_Chk to compare a slot with
' the live floor, and then calls Undo_input, refreshes slot 0, or drops slot 0 through
' Undo_AllReturn.
Option Strict On
Partial Public Class MainForm
    Inherits Form




    ''' <summary>
    ''' Moves the view to one corner of the floor's used area. It first finds the bounding box
    ''' sx..ex, sy..ey of every cell on now_floor that holds anything, then picks the corner given
    ''' by sw and clamps it into the map. It returns False without touching map_pos_x/map_pos_y when
    ''' nothing is found.
    ''' </summary>
    Friend Function MapPos_Set_Edge(ByVal sw As Integer) As Boolean      'マップ 描画座標設定 端
        'sw=0　右上へ移動 sw=1　右下へ移動 sw=2　左上へ移動 sw=3　左下へ移動

        Dim y, x As Integer

        ' Sentinels: sx/sy start above any cell index and ex/ey at -1, so the first used cell sets
        ' all four; ex still being -1 afterwards is the test for an empty floor.
        Dim sx As Integer = 9999
        Dim ex As Integer = -1
        Dim sy As Integer = 9999
        Dim ey As Integer = -1

        Dim pos_x As Integer
        Dim pos_y As Integer

        'MapChipデータ（床・空間・物・文字・会話）
        For y = 0 To map_max_y
            ' A cell counts as used if any of the five layers is non-zero or, for text, non-empty.
            For x = 0 To map_max_x
                If mapdata_yuka(now_floor, y, x) <> 0 Or mapdata_Space(now_floor, y, x) <> 0 Or mapdata_Object(now_floor, y, x) <> 0 Or mapdata_moji(now_floor, y, x) <> "" Or MessageIndex(now_floor, y, x) <> 0 Then
                    If x < sx Then
                        sx = x
                    End If
                    If x > ex Then
                        ex = x
                    End If
                    If y < sy Then
                        sy = y
                    End If
                    If y > ey Then
                        ey = y
                    End If
                End If
            Next
        Next

        'MapChip データ（縦壁）
        For y = 0 To map_max_y
            ' The vertical-wall layer has one column more than the cell layers. A wall in that
            ' last column maps back to cell map_max_x for sx, and for ex a wall in column x counts
            ' as x - 1.
            For x = 0 To map_max_x + 1
                If mapdata_kabe_tate(now_floor, y, x) <> 0 Then
                    If x < sx Then
                        If x = map_max_x + 1 Then
                            sx = x - 1
                        Else
                            sx = x
                        End If
                    End If
                    If x > ex Then
                        ex = x - 1
                    End If
                    If y < sy Then
                        sy = y
                    End If
                    If y > ey Then
                        ey = y
                    End If
                End If
            Next
        Next

        'MapChip データ（横壁）
        For y = 0 To map_max_y + 1
            ' The horizontal-wall layer has one row more than the cell layers, and the same rule
            ' holds on the y axis: the last row maps back to map_max_y for sy, and a wall in row y
            ' gives ey = y - 1.
            For x = 0 To map_max_x
                If mapdata_kabe_yoko(now_floor, y, x) <> 0 Then
                    If x < sx Then
                        sx = x
                    End If
                    If x > ex Then
                        ex = x
                    End If
                    If y < sy Then
                        If y = map_max_y + 1 Then
                            sy = y - 1
                        Else
                            sy = y
                        End If
                    End If
                    If y > ey Then
                        ey = y - 1
                    End If
                End If
            Next
        Next

        ' Example for sw = 0 with map_max_x = 19, mapscreen_size_x = 10 and ex = 15: pos_x = 5,
        ' and 5 + 10 = 15 fits, so the result stands. With ex = 3, pos_x is -7 and becomes 0.
        If ex > -1 Then
            ' sw 0 and 1 set pos_x to ex - mapscreen_size_x, and 2 and 3 set it to sx; 0 and 2 set
            ' pos_y to sy, and 1 and 3 set it to ey - mapscreen_size_y. Any other sw leaves pos_x
            ' and pos_y at their default 0.
            Select Case sw
                Case 0
                    'X軸座標 ex 
                    'Y軸座標 sy
                    pos_x = ex - mapscreen_size_x
                    pos_y = sy
                Case 1
                    'X軸座標 ex 
                    'Y軸座標 ey
                    pos_x = ex - mapscreen_size_x
                    pos_y = ey - mapscreen_size_y
                Case 2
                    'X軸座標 sx 
                    'Y軸座標 sy
                    pos_x = sx
                    pos_y = sy
                Case 3
                    'X軸座標 sx 
                    'Y軸座標 ey
                    pos_x = sx
                    pos_y = ey - mapscreen_size_y
            End Select

            If pos_x < 0 Then
                pos_x = 0
            End If
            If pos_y < 0 Then
                pos_y = 0
            End If

            map_pos_x = pos_x
            map_pos_y = pos_y

            ' The far-edge clamp runs after the zero clamp, so it wins. With sw = 2 and sx = 14 in
            ' the example above, 14 + 10 = 24 > 19, so map_pos_x becomes 9. When the view is
            ' larger than the map, this result is negative.
            If map_pos_x + mapscreen_size_x > map_max_x Then
                map_pos_x = map_max_x - mapscreen_size_x
            End If

            If map_pos_y + mapscreen_size_y > map_max_y Then
                map_pos_y = map_max_y - mapscreen_size_y
            End If

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sets the starting view origin from the layout flags: map_XY_Type picks one of two layouts,
    ''' map_XY_Type_Center picks centring, and map_XY_Type_RorL picks which side the view starts
    ''' from. Every branch ends in the shared far-edge clamp at the bottom.
    ''' </summary>
    Friend Sub MapPos_Set()        'マップ 描画座標設定
        If map_XY_Type = True Then  'マップタイプ = 縦
            If map_XY_Type_Center = True Then       'X、Y軸中心スクロール
                Dim center As Integer
                Dim pos_x As Integer = map_pos_x
                Dim pos_y As Integer = map_pos_y

                ' Horizontally the origin is the map's middle column itself, moved left by
                ' FloorCenterCorrection(now_floor, 0) and kept at 0 or more; for example,
                ' map_max_x = 21 gives 10, and a correction of 3 gives 7.
                center = (map_max_x \ 2)
                pos_x = center

                pos_x = pos_x - FloorCenterCorrection(now_floor, 0)

                If pos_x < 0 Then
                    pos_x = 0
                End If

                center = (map_max_y \ 2)

                ' With map_max_y = 20 and mapscreen_size_y = 8, the even case gives 10 - 8 = 2.
                ' With map_max_y = 21 the center is also 10, but the odd case gives 10 - 8 + 1 =
                ' 3. FloorCenterCorrection(now_floor, 1) is then added, so a positive correction
                ' raises pos_y.
                If map_max_y Mod 2 = 0 Then     '偶数

                    pos_y = center - mapscreen_size_y
                Else                            '奇数

                    pos_y = center - mapscreen_size_y + 1
                End If

                pos_y = pos_y + FloorCenterCorrection(now_floor, 1)

                If pos_y < 0 Then
                    pos_y = 0
                End If

                map_pos_x = pos_x
                map_pos_y = pos_y
            Else
                ' Right scroll starts at column 0 and, when the map is taller than the view, at
                ' the last rows (map_max_y - mapscreen_size_y). Left scroll puts both axes at
                ' their far end, each only when the map is larger than the view on that axis and
                ' otherwise at 0.
                If map_XY_Type_RorL = True Then     'X軸スクロールタイプ 右スクロール

                    If mapscreen_size_y < map_max_y Then
                        map_pos_x = 0
                        map_pos_y = map_max_y - mapscreen_size_y
                    Else
                        map_pos_x = 0
                        map_pos_y = 0
                    End If
                Else                                '左スクロール
                    If mapscreen_size_x < map_max_x Then
                        map_pos_x = map_max_x - mapscreen_size_x
                    Else
                        map_pos_x = 0
                    End If


                    If mapscreen_size_y < map_max_y Then
                        map_pos_y = map_max_y - mapscreen_size_y
                    Else
                        map_pos_y = 0
                    End If
                End If
            End If
        Else           'マップタイプ = 横
            ' In this layout the view always starts at row 0; only the column depends on the
            ' scroll side.
            map_pos_y = 0

            If map_XY_Type_RorL = True Then     'X軸スクロールタイプ 右スクロール
                map_pos_x = 0
            Else                                '左スクロール
                If mapscreen_size_x < map_max_x Then
                    map_pos_x = map_max_x - mapscreen_size_x
                Else
                    map_pos_x = 0
                End If
            End If

        End If


        ' For the centred case this is the only upper bound. For example, map_max_x = 21 with a
        ' view of 10 gives pos_x 10, and 10 + 10 = 20 fits; a view of 14 gives 24 > 21, so
        ' map_pos_x becomes 7.
        If map_pos_x + mapscreen_size_x > map_max_x Then
            map_pos_x = map_max_x - mapscreen_size_x
        End If

        If map_pos_y + mapscreen_size_y > map_max_y Then
            map_pos_y = map_max_y - mapscreen_size_y
        End If

    End Sub

    ''' <summary>
    ''' Empties the copy buffer. Copy_hoji goes False, the copy rectangle and source floor get the
    ''' 9999 marker, and every Copy_ array is cleared over the full MapXY_Max extent rather than the
    ''' current map size, so no cell from an earlier, larger map remains.
    ''' </summary>
    Private Sub Copy_ini()      'Copy 初期化

        Copy_hoji = False

        Copy_Start_X = 9999
        Copy_Start_Y = 9999
        Copy_End_X = 9999
        Copy_End_Y = 9999
        Copy_Floor = 9999

        ' The vertical-wall buffer has one extra column and the horizontal-wall buffer one extra
        ' row, matching the live wall layers.
        For y = 0 To MapXY_Max
            For x = 0 To MapXY_Max + 1
                Copy_mapdata_kabe_tate(y, x) = 0
            Next
        Next

        For y = 0 To MapXY_Max + 1
            For x = 0 To MapXY_Max
                Copy_mapdata_kabe_yoko(y, x) = 0
            Next
        Next

        For y = 0 To MapXY_Max
            For x = 0 To MapXY_Max
                Copy_mapdata_yuka(y, x) = 0
            Next
        Next

        For y = 0 To MapXY_Max
            For x = 0 To MapXY_Max
                Copy_mapdata_Space(y, x) = 0
            Next
        Next

        For y = 0 To MapXY_Max
            For x = 0 To MapXY_Max
                Copy_mapdata_Object(y, x) = 0
            Next
        Next

        For y = 0 To MapXY_Max
            For x = 0 To MapXY_Max
                Copy_mapdata_moji(y, x) = ""
            Next
        Next

        ' Message slots are cleared to empty text, with both coordinates set to the 9999 marker.
        For x = 0 To MessageDataMax
            Copy_MessageData(x) = ""
            Copy_MessageDataXY(x, 0) = 9999
            Copy_MessageDataXY(x, 1) = 9999
        Next

        For y = 0 To MapXY_Max
            For x = 0 To MapXY_Max
                Copy_MessageIndex(y, x) = 0
            Next
        Next

    End Sub

    ''' <summary>
    ''' Resets the undo history. Undo_kaisu = 16 gives slots 0 to 16, and Undo_hoji (the counter
    ''' Undo_AllReturn decrements) and Undo_Pos go to 0. Every slot is cleared over the full
    ''' MapXY_Max extent, so this must run before any routine that loops to Undo_kaisu.
    ''' </summary>
    Friend Sub Undo_ini()      '「元に戻す」情報 初期化
        Undo_kaisu = 16
        Undo_hoji = 0
        Undo_Pos = 0

        For z = 0 To Undo_kaisu
            For y = 0 To MapXY_Max
                For x = 0 To MapXY_Max + 1
                    Undo_mapdata_kabe_tate(z, y, x) = 0
                Next
            Next
            ' Each cleared slot gets 254 in vertical-wall cell (0,0). Because
            ' Undo_Input_The_same_Chk compares that cell, an empty slot reads as different from
            ' any floor whose cell (0,0) holds another value.
            Undo_mapdata_kabe_tate(z, 0, 0) = 254
        Next

        For z = 0 To Undo_kaisu
            For y = 0 To MapXY_Max + 1
                For x = 0 To MapXY_Max
                    Undo_mapdata_kabe_yoko(z, y, x) = 0
                Next
            Next
        Next

        For z = 0 To Undo_kaisu
            For y = 0 To MapXY_Max
                For x = 0 To MapXY_Max
                    Undo_mapdata_yuka(z, y, x) = 0
                Next
            Next
        Next

        For z = 0 To Undo_kaisu
            For y = 0 To MapXY_Max
                For x = 0 To MapXY_Max
                    Undo_mapdata_Space(z, y, x) = 0
                Next
            Next
        Next

        For z = 0 To Undo_kaisu
            For y = 0 To MapXY_Max
                For x = 0 To MapXY_Max
                    Undo_mapdata_Object(z, y, x) = 0
                Next
            Next
        Next

        For z = 0 To Undo_kaisu
            For y = 0 To MapXY_Max
                For x = 0 To MapXY_Max
                    Undo_mapdata_moji(z, y, x) = ""
                Next
            Next
        Next

        For x = 0 To Undo_kaisu
            ' A floor tag of 255 likewise makes Undo_Input_The_same_Chk report a difference for
            ' any floor index other than 255.
            Undo_EditFloor(x) = 255
        Next

        For x = 0 To Undo_kaisu
            For y = 0 To MessageDataMax
                Undo_MessageData(x, y) = ""
                Undo_MessageDataXY(x, y, 0) = 9999
                Undo_MessageDataXY(x, y, 1) = 9999
            Next
        Next

        For z = 0 To Undo_kaisu
            For y = 0 To MapXY_Max
                For x = 0 To MapXY_Max
                    Undo_MessageIndex(z, y, x) = 0
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns True when slot U_Pos differs from floor NF_Pos and False when they match. Layers are
    ''' compared in turn within the current map size only, and once a difference sets chk, the
    ''' remaining layer scans are skipped. The floor tag Undo_EditFloor is compared at the end in
    ''' every case.
    ''' </summary>
    Private Function Undo_Input_The_same_Chk(ByVal U_Pos As Integer, ByVal NF_Pos As Integer) As Boolean   '「元に戻す」登録の同一チェック

        Dim chk As Boolean
        chk = False

        ' Exit For leaves only the inner loop, so the chk test after it is needed to leave the row
        ' loop as well.
        For y = 0 To map_max_y
            For x = 0 To map_max_x + 1
                If Undo_mapdata_kabe_tate(U_Pos, y, x) <> mapdata_kabe_tate(NF_Pos, y, x) Then
                    chk = True
                    Exit For
                End If
            Next
            If chk = True Then
                Exit For
            End If
        Next

        If chk = False Then
            For y = 0 To map_max_y + 1
                For x = 0 To map_max_x
                    If Undo_mapdata_kabe_yoko(U_Pos, y, x) <> mapdata_kabe_yoko(NF_Pos, y, x) Then
                        chk = True
                        Exit For
                    End If
                Next
                If chk = True Then
                    Exit For
                End If
            Next
        End If


        If chk = False Then
            For y = 0 To map_max_y
                For x = 0 To map_max_x
                    If Undo_mapdata_yuka(U_Pos, y, x) <> mapdata_yuka(NF_Pos, y, x) Then
                        chk = True
                        Exit For
                    End If
                Next
                If chk = True Then
                    Exit For
                End If
            Next
        End If

        If chk = False Then
            For y = 0 To map_max_y
                For x = 0 To map_max_x
                    If Undo_mapdata_Space(U_Pos, y, x) <> mapdata_Space(NF_Pos, y, x) Then
                        chk = True
                        Exit For
                    End If
                Next
                If chk = True Then
                    Exit For
                End If
            Next
        End If

        If chk = False Then
            For y = 0 To map_max_y
                For x = 0 To map_max_x
                    If Undo_mapdata_Object(U_Pos, y, x) <> mapdata_Object(NF_Pos, y, x) Then
                        chk = True
                        Exit For
                    End If
                Next
                If chk = True Then
                    Exit For
                End If
            Next
        End If

        If chk = False Then
            For y = 0 To map_max_y
                For x = 0 To map_max_x
                    If Undo_mapdata_moji(U_Pos, y, x) <> mapdata_moji(NF_Pos, y, x) Then
                        chk = True
                        Exit For
                    End If
                Next
                If chk = True Then
                    Exit For
                End If
            Next
        End If

        ' Message text is compared with now_floor's MessageData, while the message coordinates use
        ' NF_Pos; the two name the same floor when NF_Pos is now_floor, as in every call from
        ' Undo_input_FloorChange.
        If chk = False Then
            For x = 0 To MessageDataMax
                If Undo_MessageData(U_Pos, x) <> MessageData(now_floor, x) Then
                    chk = True
                    Exit For
                End If
                If Undo_MessageDataXY(U_Pos, x, 0) <> MessageDataXY(NF_Pos, x, 0) Then
                    chk = True
                    Exit For
                End If
                If Undo_MessageDataXY(U_Pos, x, 1) <> MessageDataXY(NF_Pos, x, 1) Then
                    chk = True
                    Exit For
                End If
            Next
        End If

        If chk = False Then
            For y = 0 To map_max_y
                For x = 0 To map_max_x
                    If Undo_MessageIndex(U_Pos, y, x) <> MessageIndex(NF_Pos, y, x) Then
                        chk = True
                        Exit For
                    End If
                Next
                If chk = True Then
                    Exit For
                End If
            Next
        End If

        If Undo_EditFloor(U_Pos) <> NF_Pos Then
            chk = True
        End If

        Return chk
    End Function

    ''' <summary>
    ''' Drops slot 0 by moving slots 1 to Undo_kaisu down one place. Slot Undo_kaisu keeps its old
    ''' contents, which lie past the slots still held. Only cells within the current map size are
    ''' moved.
    ''' </summary>
    Private Sub Undo_AllReturn()        '「元に戻す」項目を一つ前に持っていく
        ' Each slot z takes slot z + 1's data. Ascending z means every source slot is read before
        ' it is itself overwritten.
        For z = 0 To Undo_kaisu - 1
            For y = 0 To map_max_y
                For x = 0 To map_max_x + 1
                    Undo_mapdata_kabe_tate(z, y, x) = Undo_mapdata_kabe_tate(z + 1, y, x)
                Next
            Next
        Next

        For z = 0 To Undo_kaisu - 1
            For y = 0 To map_max_y + 1
                For x = 0 To map_max_x
                    Undo_mapdata_kabe_yoko(z, y, x) = Undo_mapdata_kabe_yoko(z + 1, y, x)
                Next
            Next
        Next

        For z = 0 To Undo_kaisu - 1
            For y = 0 To map_max_y
                For x = 0 To map_max_x
                    Undo_mapdata_yuka(z, y, x) = Undo_mapdata_yuka(z + 1, y, x)
                Next
            Next
        Next

        For z = 0 To Undo_kaisu - 1
            For y = 0 To map_max_y
                For x = 0 To map_max_x
                    Undo_mapdata_Space(z, y, x) = Undo_mapdata_Space(z + 1, y, x)
                Next
            Next
        Next

        For z = 0 To Undo_kaisu - 1
            For y = 0 To map_max_y
                For x = 0 To map_max_x
                    Undo_mapdata_Object(z, y, x) = Undo_mapdata_Object(z + 1, y, x)
                Next
            Next
        Next

        For z = 0 To Undo_kaisu - 1
            For y = 0 To map_max_y
                For x = 0 To map_max_x
                    Undo_mapdata_moji(z, y, x) = Undo_mapdata_moji(z + 1, y, x)
                Next
            Next
        Next

        For z = 0 To Undo_kaisu - 1
            For x = 0 To MessageDataMax
                Undo_MessageData(z, x) = Undo_MessageData(z + 1, x)
                Undo_MessageDataXY(z, x, 0) = Undo_MessageDataXY(z + 1, x, 0)
                Undo_MessageDataXY(z, x, 1) = Undo_MessageDataXY(z + 1, x, 1)
            Next
        Next

        For z = 0 To Undo_kaisu - 1
            For y = 0 To map_max_y
                For x = 0 To map_max_x
                    Undo_MessageIndex(z, y, x) = Undo_MessageIndex(z + 1, y, x)
                Next
            Next
        Next

        For x = 0 To Undo_kaisu - 1
            Undo_EditFloor(x) = Undo_EditFloor(x + 1)
        Next

        ' Undo_hoji drops by one for the removed slot 0; Undo_Pos is left unchanged.
        Undo_hoji = Undo_hoji - 1               'フラグを一つ上げる

    End Sub

    ''' <summary>
    ''' Adjusts the undo history around now_floor. With Undo_Pos non-zero, Undo_input runs, and slot
    ''' 0 is then dropped if slot 1 matches now_floor. With Undo_Pos at 0 there are two cases, and
    ''' both require now_floor to differ from slot 0's floor. If slots 0 and 1 come from one floor
    ''' and Undo_hoji is above 1, Undo_input runs. If slots 0 and 1 come from different floors, slot
    ''' 0 is either overwritten with now_floor's data or, if slot 1 already matches now_floor,
    ''' dropped.
    ''' </summary>
    Friend Sub Undo_input_FloorChange()
        If Undo_Pos <> 0 Then

            Undo_input()
            ' False from the check means slot 1 holds exactly now_floor's data, so Undo_AllReturn
            ' removes slot 0.
            If Undo_Input_The_same_Chk(1, now_floor) = False Then
                Undo_AllReturn()
            End If

        Else

            ' And does not short-circuit, so all three tests are evaluated each time; none of them
            ' has side effects.
            If Undo_EditFloor(0) = Undo_EditFloor(1) And Undo_hoji > 1 And now_floor <> Undo_EditFloor(0) Then
                Undo_input()

            Else

                If Undo_EditFloor(0) <> Undo_EditFloor(1) And now_floor <> Undo_EditFloor(0) Then
                    ' True means slot 1 differs from now_floor, so slot 0 is refreshed in place
                    ' with a snapshot of now_floor and tagged with now_floor. Undo_hoji does not
                    ' change on this path.
                    If Undo_Input_The_same_Chk(1, now_floor) = True Then

                        ' Only cells within the current map size are written; cells beyond
                        ' map_max_x/map_max_y keep whatever slot 0 held before.
                        For y = 0 To map_max_y
                            For x = 0 To map_max_x + 1
                                Undo_mapdata_kabe_tate(0, y, x) = mapdata_kabe_tate(now_floor, y, x)
                            Next
                        Next

                        For y = 0 To map_max_y + 1
                            For x = 0 To map_max_x
                                Undo_mapdata_kabe_yoko(0, y, x) = mapdata_kabe_yoko(now_floor, y, x)
                            Next
                        Next

                        For y = 0 To map_max_y
                            For x = 0 To map_max_x
                                Undo_mapdata_yuka(0, y, x) = mapdata_yuka(now_floor, y, x)
                            Next
                        Next

                        For y = 0 To map_max_y
                            For x = 0 To map_max_x
                                Undo_mapdata_Space(0, y, x) = mapdata_Space(now_floor, y, x)
                            Next
                        Next

                        For y = 0 To map_max_y
                            For x = 0 To map_max_x
                                Undo_mapdata_Object(0, y, x) = mapdata_Object(now_floor, y, x)
                            Next
                        Next

                        For y = 0 To map_max_y
                            For x = 0 To map_max_x
                                Undo_mapdata_moji(0, y, x) = mapdata_moji(now_floor, y, x)
                            Next
                        Next

                        For x = 0 To MessageDataMax
                            Undo_MessageData(0, x) = MessageData(now_floor, x)
                            Undo_MessageDataXY(0, x, 0) = MessageDataXY(now_floor, x, 0)
                            Undo_MessageDataXY(0, x, 1) = MessageDataXY(now_floor, x, 1)
                        Next

                        For y = 0 To map_max_y
                            For x = 0 To map_max_x
                                Undo_MessageIndex(0, y, x) = MessageIndex(now_floor, y, x)
                            Next
                        Next

                        Undo_EditFloor(0) = now_floor

                    Else

                        ' Slot 1 already equals now_floor, so slot 0 is discarded instead of being
                        ' replaced.
                        Undo_AllReturn()

                    End If
                End If
            End If
        End If

    End Sub
End Class
