' Places the selected map item at one clicked point of the map editor and keeps the wall edges
' around that point consistent. MapData_OnePoint_Put turns screen coordinates into a cell through
' Get_MapScreen_XY_Pos. It writes now_ItemNumber into the per-floor array chosen by now_ItemMode,
' redraws through MapData_OnePoint_Print and invalidates MapScreen. When MapType is not 0, a wall
' is stored as an offset value in mapdata_yuka, and MapData_OnePoint_Put_MapType_1 recomputes the
' four edges of that cell from its neighbours. The neighbour redraws pass only positions, so they
' depend on the arrays already holding the new edge values.
Imports System.Resources

Partial Public Class MainForm

    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "


#End Region

    '変数宣言
    'グローバル変数

    'Map全体に関する変数

    'mapdata用

    'MAP関連変数



    'Mapタイルサイズ
    ' タイルの縦横数

    'MAP座標関連変数

    'アイテム関連変数


    Private Sub MapData_OnePoint_Put_MapType_1(ByVal PosFloor As Integer, ByVal PosX As Integer, ByVal PosY As Integer, ByVal B_MasuPlus_X As Integer, ByVal B_MasuPlus_Y As Integer)
        ' Style of the selected item. MapType_KabeStyle is indexed from zero, so item n reads
        ' entry n-1; the thick-wall loop uses the same n-1 mapping to read a neighbour block's
        ' style.
        Dim MKind As Integer = MapType_KabeStyle(now_ItemNumber - 1)
        ' MKind1 goes on the right or bottom edge and MKind2 on the left or top edge. If no Select
        ' branch assigns them, they keep the Integer default 0.
        Dim MKind1, MKind2 As Integer

        ' L_EndCheck stops the thick-wall loop. L_EndBackCheck records that the orientation has
        ' already been flipped once, so that loop runs at most two passes.
        Dim L_EndCheck, L_EndBackCheck As Boolean

        ' One-sided items put their own value on only one edge, chosen by the sub-cell offset. The
        ' other edges facing floor get the plain value 1.
        If FeatureOnlyOfOneSide_Kabe(now_ItemNumber) <> 0 Then
            ' Case 1 pairs the item with the next number and Case 2 with the previous one. For
            ' example, item 7 gives MKind1=7, MKind2=8 under Case 1, and MKind1=6, MKind2=7 under
            ' Case 2.
            Select Case FeatureOnlyOfOneSide_Kabe(now_ItemNumber)
                Case 1                  '上下のどちらか
                    MKind1 = now_ItemNumber
                    MKind2 = now_ItemNumber + 1
                Case 2                  '左　右　のどちらか
                    MKind1 = now_ItemNumber - 1
                    MKind2 = now_ItemNumber
            End Select

            ' A value of -1 selects the branch driven by B_MasuPlus_Y. Any other value lets
            ' B_MasuPlus_X choose the side: 1 for right, 0 for left.
            If B_MasuPlus_X <> -1 Then

                ' Edge above the cell is row PosY of mapdata_kabe_yoko. A neighbour value at most
                ' MapType_PlusNum counts as ordinary floor and gets a wall; a larger value is
                ' another block, so the shared edge becomes 0.
                If PosY > 0 Then
                    If mapdata_yuka(PosFloor, PosY - 1, PosX) <= MapType_PlusNum Then
                        mapdata_kabe_yoko(PosFloor, PosY, PosX) = 1
                    Else
                        mapdata_kabe_yoko(PosFloor, PosY, PosX) = 0
                    End If
                Else
                    ' Row 0 has no cell above, so the border always gets a wall.
                    mapdata_kabe_yoko(PosFloor, PosY, PosX) = 1
                End If

                ' Right edge is column PosX+1 of mapdata_kabe_tate. It receives MKind1 only when
                ' B_MasuPlus_X = 1, but on the last column it receives MKind1 whatever the offset.
                If PosX < map_max_x Then
                    If mapdata_yuka(PosFloor, PosY, PosX + 1) <= MapType_PlusNum Then
                        If B_MasuPlus_X = 1 Then
                            mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = CByte(MKind1)
                        Else
                            mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = 1
                        End If
                    Else
                        mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = 0
                    End If
                Else
                    mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = CByte(MKind1)
                End If

                ' Left edge mirrors the right edge: MKind2 only when B_MasuPlus_X = 0, yet always
                ' MKind2 on column 0.
                If PosX > 0 Then
                    If mapdata_yuka(PosFloor, PosY, PosX - 1) <= MapType_PlusNum Then
                        If B_MasuPlus_X = 0 Then
                            mapdata_kabe_tate(PosFloor, PosY, PosX) = CByte(MKind2)
                        Else
                            mapdata_kabe_tate(PosFloor, PosY, PosX) = 1
                        End If
                    Else
                        mapdata_kabe_tate(PosFloor, PosY, PosX) = 0
                    End If
                Else
                    mapdata_kabe_tate(PosFloor, PosY, PosX) = CByte(MKind2)
                End If

                ' Bottom edge is row PosY+1 and follows the same floor/block/border rule as the
                ' top edge.
                If PosY < map_max_y Then
                    If mapdata_yuka(PosFloor, PosY + 1, PosX) <= MapType_PlusNum Then
                        mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = 1
                    Else
                        mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = 0
                    End If
                Else
                    mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = 1
                End If


            Else

                ' Vertical placement: the top edge gets MKind2 when B_MasuPlus_Y = 0, and always
                ' on row 0.
                If PosY > 0 Then
                    If mapdata_yuka(PosFloor, PosY - 1, PosX) <= MapType_PlusNum Then
                        If B_MasuPlus_Y = 0 Then
                            mapdata_kabe_yoko(PosFloor, PosY, PosX) = CByte(MKind2)
                        Else
                            mapdata_kabe_yoko(PosFloor, PosY, PosX) = 1
                        End If
                    Else
                        mapdata_kabe_yoko(PosFloor, PosY, PosX) = 0
                    End If
                Else
                    mapdata_kabe_yoko(PosFloor, PosY, PosX) = CByte(MKind2)
                End If

                ' Side edges get the plain value 1 toward floor or the border and 0 toward another
                ' block.
                If PosX < map_max_x Then
                    If mapdata_yuka(PosFloor, PosY, PosX + 1) <= MapType_PlusNum Then
                        mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = 1
                    Else
                        mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = 0
                    End If
                Else
                    mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = 1
                End If

                If PosX > 0 Then
                    If mapdata_yuka(PosFloor, PosY, PosX - 1) <= MapType_PlusNum Then
                        mapdata_kabe_tate(PosFloor, PosY, PosX) = 1
                    Else
                        mapdata_kabe_tate(PosFloor, PosY, PosX) = 0
                    End If
                Else
                    mapdata_kabe_tate(PosFloor, PosY, PosX) = 1
                End If

                ' The bottom edge gets MKind1 when B_MasuPlus_Y = 1, and always on the last row.
                If PosY < map_max_y Then
                    If mapdata_yuka(PosFloor, PosY + 1, PosX) <= MapType_PlusNum Then
                        If B_MasuPlus_Y = 1 Then
                            mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = CByte(MKind1)
                        Else
                            mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = 1
                        End If
                    Else
                        mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = 0
                    End If
                Else
                    mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = CByte(MKind1)
                End If

            End If
        Else
            ' Items 15 and 16 use fixed value pairs, 10/11 and 12/13. Unlike one-sided items, they
            ' put a pair value on both ends whatever the sub-cell offset.
            If now_ItemNumber >= 15 And now_ItemNumber <= 16 Then
                Select Case now_ItemNumber
                    Case 15
                        MKind1 = 10
                        MKind2 = 11
                    Case 16
                        MKind1 = 12
                        MKind2 = 13
                End Select
                ' Horizontal case: top and bottom get 1, right gets MKind1 and left gets MKind2.
                ' For example, item 15 puts 10 on the right and 11 on the left.
                If B_MasuPlus_X <> -1 Then

                    If PosY > 0 Then
                        If mapdata_yuka(PosFloor, PosY - 1, PosX) <= MapType_PlusNum Then
                            mapdata_kabe_yoko(PosFloor, PosY, PosX) = 1
                        Else
                            mapdata_kabe_yoko(PosFloor, PosY, PosX) = 0
                        End If
                    Else
                        mapdata_kabe_yoko(PosFloor, PosY, PosX) = 1
                    End If

                    If PosX < map_max_x Then
                        If mapdata_yuka(PosFloor, PosY, PosX + 1) <= MapType_PlusNum Then
                            mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = CByte(MKind1)
                        Else
                            mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = 0
                        End If
                    Else
                        mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = CByte(MKind1)
                    End If

                    If PosX > 0 Then
                        If mapdata_yuka(PosFloor, PosY, PosX - 1) <= MapType_PlusNum Then
                            mapdata_kabe_tate(PosFloor, PosY, PosX) = CByte(MKind2)
                        Else
                            mapdata_kabe_tate(PosFloor, PosY, PosX) = 0
                        End If
                    Else
                        mapdata_kabe_tate(PosFloor, PosY, PosX) = CByte(MKind2)
                    End If


                    If PosY < map_max_y Then
                        If mapdata_yuka(PosFloor, PosY + 1, PosX) <= MapType_PlusNum Then
                            mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = 1
                        Else
                            mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = 0
                        End If
                    Else
                        mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = 1
                    End If

                Else

                    ' Vertical case: top gets MKind2 and bottom gets MKind1, so item 16 puts 13
                    ' above and 12 below. The sides get 1.
                    If PosY > 0 Then
                        If mapdata_yuka(PosFloor, PosY - 1, PosX) <= MapType_PlusNum Then
                            mapdata_kabe_yoko(PosFloor, PosY, PosX) = CByte(MKind2)
                        Else
                            mapdata_kabe_yoko(PosFloor, PosY, PosX) = 0
                        End If
                    Else
                        mapdata_kabe_yoko(PosFloor, PosY, PosX) = CByte(MKind2)
                    End If

                    If PosX < map_max_x Then
                        If mapdata_yuka(PosFloor, PosY, PosX + 1) <= MapType_PlusNum Then
                            mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = 1
                        Else
                            mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = 0
                        End If
                    Else
                        mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = 1
                    End If

                    If PosX > 0 Then
                        If mapdata_yuka(PosFloor, PosY, PosX - 1) <= MapType_PlusNum Then
                            mapdata_kabe_tate(PosFloor, PosY, PosX) = 1
                        Else
                            mapdata_kabe_tate(PosFloor, PosY, PosX) = 0
                        End If
                    Else
                        mapdata_kabe_tate(PosFloor, PosY, PosX) = 1
                    End If


                    If PosY < map_max_y Then
                        If mapdata_yuka(PosFloor, PosY + 1, PosX) <= MapType_PlusNum Then
                            mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = CByte(MKind1)
                        Else
                            mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = 0
                        End If
                    Else
                        mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = CByte(MKind1)
                    End If

                End If
            Else

                ' Styles other than 0 and 1 match no Case, so all four edges keep their previous
                ' values.
                Select Case MKind
                    Case 0 '基本

                        ' Style 0: each edge gets the item number itself toward ordinary floor or
                        ' the map border, and 0 toward another block.
                        If PosY > 0 Then
                            If mapdata_yuka(PosFloor, PosY - 1, PosX) <= MapType_PlusNum Then
                                mapdata_kabe_yoko(PosFloor, PosY, PosX) = CByte(now_ItemNumber)
                            Else
                                mapdata_kabe_yoko(PosFloor, PosY, PosX) = 0
                            End If
                        Else
                            mapdata_kabe_yoko(PosFloor, PosY, PosX) = CByte(now_ItemNumber)
                        End If

                        If PosX < map_max_x Then
                            If mapdata_yuka(PosFloor, PosY, PosX + 1) <= MapType_PlusNum Then
                                mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = CByte(now_ItemNumber)
                            Else
                                mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = 0
                            End If
                        Else
                            mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = CByte(now_ItemNumber)
                        End If

                        If PosX > 0 Then
                            If mapdata_yuka(PosFloor, PosY, PosX - 1) <= MapType_PlusNum Then
                                mapdata_kabe_tate(PosFloor, PosY, PosX) = CByte(now_ItemNumber)
                            Else
                                mapdata_kabe_tate(PosFloor, PosY, PosX) = 0
                            End If
                        Else
                            mapdata_kabe_tate(PosFloor, PosY, PosX) = CByte(now_ItemNumber)
                        End If


                        ' With this, a style-0 block surrounded by floor ends up with its number
                        ' on all four edges.
                        If PosY < map_max_y Then
                            If mapdata_yuka(PosFloor, PosY + 1, PosX) <= MapType_PlusNum Then
                                mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = CByte(now_ItemNumber)
                            Else
                                mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = 0
                            End If
                        Else
                            mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = CByte(now_ItemNumber)
                        End If

                    ' Style 1 first tries the orientation given by B_MasuPlus_X and switches once
                    ' if neither end finds something to join.
                    Case 1 '厚みのある壁

                        L_EndCheck = False
                        L_EndBackCheck = False

                        ' A pass sets L_EndCheck when an end edge faces floor or a neighbour block
                        ' of the same style. Example: placed horizontally between two blocks of
                        ' other styles, both side edges get 1 and B_MasuPlus_X becomes -1. The
                        ' vertical pass then recomputes the cell, and if it also matches nothing,
                        ' the loop ends after that second pass.
                        Do Until L_EndCheck = True

                            If B_MasuPlus_X <> -1 Then

                                '壁を横向き
                                mapdata_kabe_yoko(PosFloor, PosY, PosX) = 1


                                ' In this orientation, the top and bottom edges are forced to 1
                                ' whatever lies beyond them. Only the two side ends are tested.
                                If PosX < map_max_x Then
                                    If mapdata_yuka(PosFloor, PosY, PosX + 1) <= MapType_PlusNum Then
                                        mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = CByte(now_ItemNumber)
                                        L_EndCheck = True
                                    Else
                                        ' A neighbour block value v maps back to item v -
                                        ' MapType_PlusNum, whose style sits at index v -
                                        ' MapType_PlusNum - 1. For example, a neighbour holding
                                        ' MapType_PlusNum + 4 is read at index 3, just as MKind
                                        ' for item 4 is.
                                        If MapType_KabeStyle(mapdata_yuka(PosFloor, PosY, PosX + 1) - MapType_PlusNum - 1) = MKind Then
                                            mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = CByte(now_ItemNumber)
                                            L_EndCheck = True
                                        Else
                                            mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = 1
                                        End If
                                    End If
                                Else
                                    ' At the right border, the end edge gets the item value but
                                    ' L_EndCheck is not set, so a border alone does not end the
                                    ' loop.
                                    mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = CByte(now_ItemNumber)
                                End If

                                If PosX > 0 Then
                                    If mapdata_yuka(PosFloor, PosY, PosX - 1) <= MapType_PlusNum Then
                                        mapdata_kabe_tate(PosFloor, PosY, PosX) = CByte(now_ItemNumber)
                                        L_EndCheck = True
                                    Else
                                        If MapType_KabeStyle(mapdata_yuka(PosFloor, PosY, PosX - 1) - MapType_PlusNum - 1) = MKind Then
                                            mapdata_kabe_tate(PosFloor, PosY, PosX) = CByte(now_ItemNumber)
                                            L_EndCheck = True
                                        Else
                                            mapdata_kabe_tate(PosFloor, PosY, PosX) = 1
                                        End If
                                    End If
                                Else
                                    mapdata_kabe_tate(PosFloor, PosY, PosX) = CByte(now_ItemNumber)
                                End If

                                mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = 1

                                ' Neither end matched. The first failure flips to vertical and
                                ' repeats the pass; the second failure ends the loop, keeping
                                ' whatever the last pass wrote.
                                If L_EndCheck = False Then
                                    If L_EndBackCheck = False Then

                                        B_MasuPlus_X = -1
                                        L_EndBackCheck = True
                                    Else
                                        L_EndCheck = True
                                    End If
                                End If
                            Else
                                '壁を縦向き
                                If PosY > 0 Then
                                    ' Same end test as the horizontal case, applied to the cell
                                    ' above: floor or a same-style block gives the item value and
                                    ' ends the loop.
                                    If mapdata_yuka(PosFloor, PosY - 1, PosX) <= MapType_PlusNum Then
                                        mapdata_kabe_yoko(PosFloor, PosY, PosX) = CByte(now_ItemNumber)
                                        L_EndCheck = True
                                    Else
                                        If MapType_KabeStyle(mapdata_yuka(PosFloor, PosY - 1, PosX) - MapType_PlusNum - 1) = MKind Then
                                            mapdata_kabe_yoko(PosFloor, PosY, PosX) = CByte(now_ItemNumber)
                                            L_EndCheck = True
                                        Else
                                            mapdata_kabe_yoko(PosFloor, PosY, PosX) = 1
                                        End If
                                    End If
                                Else
                                    mapdata_kabe_yoko(PosFloor, PosY, PosX) = CByte(now_ItemNumber)
                                End If

                                ' In vertical orientation, both side edges become 1
                                ' unconditionally; only the top and bottom ends are tested.
                                mapdata_kabe_tate(PosFloor, PosY, PosX + 1) = 1
                                mapdata_kabe_tate(PosFloor, PosY, PosX) = 1

                                If PosY < map_max_y Then
                                    If mapdata_yuka(PosFloor, PosY + 1, PosX) <= MapType_PlusNum Then
                                        mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = CByte(now_ItemNumber)
                                        L_EndCheck = True
                                    Else
                                        If MapType_KabeStyle(mapdata_yuka(PosFloor, PosY + 1, PosX) - MapType_PlusNum - 1) = MKind Then
                                            mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = CByte(now_ItemNumber)
                                            L_EndCheck = True
                                        Else
                                            mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = 1
                                        End If
                                    End If
                                Else
                                    mapdata_kabe_yoko(PosFloor, PosY + 1, PosX) = CByte(now_ItemNumber)
                                End If

                                If L_EndCheck = False Then
                                    If L_EndBackCheck = False Then
                                        ' Only -1 selects the vertical branch, so +1 makes the
                                        ' next pass run the horizontal one.
                                        B_MasuPlus_X = +1
                                        L_EndBackCheck = True
                                    Else
                                        L_EndCheck = True
                                    End If
                                End If
                            End If

                        Loop

                End Select
            End If
        End If
    End Sub


    ''' <summary>
    ''' Handles one placement at pixel position (MapScreen_X, MapScreen_Y) on floor now_floor.
    ''' Nothing is written when the position does not resolve to a cell.
    ''' </summary>
    Private Sub MapData_OnePoint_Put(ByVal MapScreen_X As Integer, ByVal MapScreen_Y As Integer)
        Dim OldNum As Integer
        Dim PosX, PosY As Integer
        Dim PosMasu_X, PosMasu_Y As Integer


        Dim MGC As Graphics = Graphics.FromImage(MapScreen.Image)


        Dim Work_MapScreen_Pos_Mode As Integer

        ' In MapType 0, the lookup mode follows now_ItemMode. Otherwise it is fixed at 1, the mode
        ' also used for floor items.
        If MapType = 0 Then
            Work_MapScreen_Pos_Mode = now_ItemMode
        Else
            Work_MapScreen_Pos_Mode = 1
        End If


        ' After a successful lookup, the cell and sub-cell offsets are read from the shared fields
        ' MPosX, MPosY, MasuPlus_X and MasuPlus_Y into locals.
        If Get_MapScreen_XY_Pos(MapScreen_X, MapScreen_Y, Work_MapScreen_Pos_Mode, MapType) = True Then

            PosX = MPosX
            PosY = MPosY
            PosMasu_X = MasuPlus_X
            PosMasu_Y = MasuPlus_Y


            Select Case now_ItemMode
                Case 0            '壁
                    If MapType = 0 Then
                        ' KabeTypeChk 1 writes mapdata_kabe_tate and prints with direction 0; 2
                        ' writes mapdata_kabe_yoko with direction 1. Any other value changes
                        ' nothing.
                        Select Case KabeTypeChk
                            Case 1
                                ' The old value is kept so that MapData_OnePoint_Print receives
                                ' both old and new numbers. MapData_Put_KabeLoopCorrection then
                                ' runs on the same edge, with True for this array and False for
                                ' the other.
                                OldNum = mapdata_kabe_tate(now_floor, PosY, PosX)
                                mapdata_kabe_tate(now_floor, PosY, PosX) = CByte(now_ItemNumber)
                                MapData_OnePoint_Print(PosX, PosY, 0, OldNum, now_ItemNumber, 0, False, False)
                                MapData_Put_KabeLoopCorrection(True, PosY, PosX, now_ItemNumber)

                            Case 2

                                OldNum = mapdata_kabe_yoko(now_floor, PosY, PosX)
                                mapdata_kabe_yoko(now_floor, PosY, PosX) = CByte(now_ItemNumber)
                                MapData_OnePoint_Print(PosX, PosY, 1, OldNum, now_ItemNumber, 0, False, False)
                                MapData_Put_KabeLoopCorrection(False, PosY, PosX, now_ItemNumber)

                        End Select
                    Else
                        ' The cell stores now_ItemNumber + MapType_PlusNum, which is how
                        ' MapData_OnePoint_Put_MapType_1 tells blocks (values above
                        ' MapType_PlusNum) from floor. The sum must fit in a Byte, or CByte throws
                        ' OverflowException.
                        OldNum = mapdata_yuka(now_floor, PosY, PosX)
                        mapdata_yuka(now_floor, PosY, PosX) = CByte(now_ItemNumber + MapType_PlusNum)
                        MapData_OnePoint_Put_MapType_1(now_floor, PosX, PosY, PosMasu_X, PosMasu_Y)
                        ' The four neighbours are redrawn because their shared edges may have
                        ' changed. Each bound check keeps the neighbour inside 0..map_max_x or
                        ' 0..map_max_y.
                        If PosX > 0 Then
                            MapData_OnePoint_Print(PosX - 1, PosY, 2, 0, 0, 1, True, False)
                        End If
                        If PosX < map_max_x Then
                            MapData_OnePoint_Print(PosX + 1, PosY, 2, 0, 0, 1, True, False)
                        End If
                        If PosY > 0 Then
                            MapData_OnePoint_Print(PosX, PosY - 1, 2, 0, 0, 1, True, False)
                        End If
                        If PosY < map_max_y Then
                            MapData_OnePoint_Print(PosX, PosY + 1, 2, 0, 0, 1, True, False)
                        End If

                        ' When PosX equals map_pos_x or map_pos_x + mapscreen_size_x, or PosY
                        ' matches the corresponding map_pos_y bounds, that outer edge is redrawn
                        ' separately. The current edge value is passed as both old and new.
                        If PosX = map_pos_x Then
                            MapData_OnePoint_Print(PosX, PosY, 0, mapdata_kabe_tate(now_floor, PosY, PosX), mapdata_kabe_tate(now_floor, PosY, PosX), 0, True, False)
                        End If
                        If PosX = map_pos_x + mapscreen_size_x Then
                            MapData_OnePoint_Print(PosX + 1, PosY, 0, mapdata_kabe_tate(now_floor, PosY, PosX + 1), mapdata_kabe_tate(now_floor, PosY, PosX + 1), 0, True, False)
                        End If
                        If PosY = map_pos_y Then
                            MapData_OnePoint_Print(PosX, PosY, 1, mapdata_kabe_yoko(now_floor, PosY, PosX), mapdata_kabe_yoko(now_floor, PosY, PosX), 0, True, False)
                        End If
                        If PosY = map_pos_y + mapscreen_size_y Then
                            MapData_OnePoint_Print(PosX, PosY + 1, 1, mapdata_kabe_yoko(now_floor, PosY + 1, PosX), mapdata_kabe_yoko(now_floor, PosY + 1, PosX), 0, True, False)
                        End If
                    End If

                Case 1            '床
                    ' Cases 1 to 3 overwrite one cell of the floor, space or object array and
                    ' redraw it in print mode 2 with the item mode. No neighbouring data is
                    ' touched.
                    OldNum = mapdata_yuka(now_floor, PosY, PosX)
                    mapdata_yuka(now_floor, PosY, PosX) = CByte(now_ItemNumber)
                    MapData_OnePoint_Print(PosX, PosY, 2, OldNum, now_ItemNumber, now_ItemMode, False, False)
                Case 2            '空間
                    OldNum = mapdata_Space(now_floor, PosY, PosX)
                    mapdata_Space(now_floor, PosY, PosX) = CByte(now_ItemNumber)
                    MapData_OnePoint_Print(PosX, PosY, 2, OldNum, now_ItemNumber, now_ItemMode, False, False)
                Case 3
                    OldNum = mapdata_Object(now_floor, PosY, PosX)
                    mapdata_Object(now_floor, PosY, PosX) = CByte(now_ItemNumber)
                    MapData_OnePoint_Print(PosX, PosY, 2, OldNum, now_ItemNumber, now_ItemMode, False, False)

            End Select
        End If

        ' The Graphics created from MapScreen.Image is disposed on every path, including a failed
        ' lookup. Invalidate then makes the control repaint the edited image.
        MGC.Dispose()

        MapScreen.Invalidate()

    End Sub


End Class
