' Repaints one map cell's neighbourhood directly into the bitmap held by MapScreen, so the whole
' view is not redrawn. MapData_OnePoint_Print first checks that the cell is inside the visible
' window or just past it. For each cell it visits, it redraws the mapdata_yuka tiles of the cell
' and one neighbour through MapData_OnePoint_Print_Yuka, restores the PartsSize4-sized corner
' squares at the two corner points chosen by sw, redraws the touching mapdata_kabe_tate and
' mapdata_kabe_yoko entries through MapData_OnePoint_Print_KabePrintChk and
' MapData_OnePoint_Print_kabe, and paints a second Yuka layer over them. It ends with
' MapData_OnePoint_Print_joint calls around the starting cell. Everything is drawn from form-level
' state (now_floor, map_pos_x/y, mapscreen_size_x/y, MapPartsSize, mapyohaku_l, PartsNarabiSw, the
' tile sheets and the map arrays), so that state must already describe the current view and the
' new map values before the call.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '1ヶ所描画（マウスで置く事を想定）
    Private Sub MapData_OnePoint_Print(ByVal Map_X As Integer, ByVal Map_Y As Integer, ByVal sw As Integer, ByVal OLD_ItemNumber As Integer, ByVal NEW_ItemNumber As Integer, ByVal PutItemMode As Integer, ByVal DeleteMode As Boolean, ByVal ZeroCancelSw As Boolean)

        ' Scratch integers reused by every block below: b and c hold the map column and row being
        ' sampled, e first holds a tile code and then its sheet column, d holds the sheet row, g
        ' and h the source pixel position, f and n the destination pixel position, while y and z
        ' carry layer codes and y also carries the 255 skip marker.
        Dim i As Integer
        Dim a As Integer
        Dim b As Integer
        Dim c As Integer
        Dim d As Integer
        Dim e As Integer
        Dim f As Integer
        Dim g As Integer
        Dim h As Integer
        Dim n As Integer
        Dim y As Integer
        Dim z As Integer
        ' maxX and maxY first hold the bounds allowance; after that maxY is reused as the fourth
        ' argument passed to MapData_OnePoint_Print_Yuka (3 or 0 for the cell itself, 1 or 2 for
        ' its neighbour).
        Dim maxX As Integer
        Dim maxY As Integer

        ' map_draw_x and map_draw_y keep the starting cell so Case 2 and Case 3 can come back to
        ' it after Map_X has moved; PartsSize4 is the edge length in pixels of every corner square
        ' copied or filled below.
        Dim map_draw_x, map_draw_y, PartsSize4 As Integer
        ' dr is the source rectangle cut from yuka_img, drs the one cut from space_img or
        ' object_img; both are PartsSize4 squares inside a single tile of the sheet.
        Dim dr, drs As Rectangle
        ' shita_gr draws into MapScreen.Image itself, so every change stays in that bitmap and is
        ' shown only after the Invalidate at the end.
        Dim shita_gr As Graphics
        ' bgb paints MapScreen.BackColor and blanks a corner square when the neighbouring cell
        ' that would supply it lies outside the window.
        Dim bgb As SolidBrush
        ' KabePrintChkKeep is a general flag reused for several different tests: whether the cell
        ' is within the right or bottom limit, whether any wall entry touches a corner point, and
        ' in Case 2 whether the left neighbour has a mapdata_kabe_yoko entry.
        Dim KabePrintChkKeep As Boolean
        ' OneMasuClear is used only in Case 2 and is cleared when the cell itself has a
        ' mapdata_kabe_yoko entry on the edge being examined.
        Dim OneMasuClear As Boolean

        ' These early exits come before any Graphics object is created, so nothing has to be
        ' disposed on them.
        If OLD_ItemNumber = NEW_ItemNumber And DeleteMode = False Then Exit Sub
        ' NEW_ItemNumber and OLD_ItemNumber appear only in these two tests; all drawing reads the
        ' map arrays, never the item numbers.
        If ZeroCancelSw And NEW_ItemNumber = 0 Then Exit Sub

        ' sw 0 and 2 allow one extra column past the right edge of the window, and sw 1 allows one
        ' extra row past the bottom; any other sw value gets no allowance.
        maxX = 0
        maxY = 0
        Select Case sw
            Case 0, 2
                maxX = 1
            Case 1
                maxY = 1
        End Select
        ' Example: with map_pos_x 10 and mapscreen_size_x 20, sw 0 accepts Map_X from 10 to 31 but
        ' Map_Y only up to map_pos_y + mapscreen_size_y, while sw 1 accepts Map_X only up to 30
        ' but one more row; coordinates outside are ignored, not clamped.
        If Map_X < map_pos_x Or Map_X > map_pos_x + mapscreen_size_x + maxX Or Map_Y < map_pos_y Or Map_Y > map_pos_y + mapscreen_size_y + maxY Then Exit Sub

        ' The drawing objects are created only after the bounds check, and every path from here on
        ' disposes shita_gr and bgb before leaving.
        shita_gr = Graphics.FromImage(MapScreen.Image)
        bgb = New SolidBrush(MapScreen.BackColor)

        ' Integer division: MapPartsSize 32 gives PartsSize4 = 2 pixels and 48 gives 3, while any
        ' MapPartsSize below 16 gives 0, so every corner square becomes an empty rectangle.
        PartsSize4 = MapPartsSize \ 16

        ' PutItemMode sets the number of passes through the variable i: 3 gives one pass over the
        ' given cell, and 1 gives two passes, over the cell and then over its right neighbour.
        Select Case PutItemMode
            Case 0
                '一マス
                i = 3
            Case 1 To 4
                ' For modes 1 to 4, sw is forced to 0 only after the bounds check. The check above
                ' used the caller's sw, but the loop always follows the sw 0 branches.
                sw = 0
                '四角

                map_draw_x = Map_X
                map_draw_y = Map_Y
                ' The start cell is saved before the loop because Case 1 moves Map_X right for the
                ' second pass, and Case 2 reads map_draw_x and map_draw_y to come back.
                i = 1
            ' Any other mode draws nothing but still releases the drawing objects and invalidates
            ' the control.
            Case Else
                shita_gr.Dispose()
                bgb.Dispose()
                MapScreen.Invalidate()
                Exit Sub
        End Select

        ' Each pass paints in a fixed order: own and neighbour mapdata_yuka tiles, the corner
        ' squares at the first corner point, those at the second, the wall entries, then a second
        ' Yuka layer. Later draws paint over earlier ones, so moving a step changes what covers
        ' what.
        Do
            ' For sw 0 the cell itself is repainted only while Map_X is at most map_pos_x +
            ' mapscreen_size_x, so a cell in the extra column accepted by the bounds check gets no
            ' repaint; sw 1 and 2 apply the same rule to Map_Y and the extra row.
            If sw = 0 Then '縦
                maxY = 3
                If Map_X < map_pos_x + mapscreen_size_x + 1 Then
                    KabePrintChkKeep = True
                Else
                    KabePrintChkKeep = False
                End If
            Else '横
                maxY = 0
                If Map_Y < map_pos_y + mapscreen_size_y + 1 Then
                    KabePrintChkKeep = True
                Else
                    KabePrintChkKeep = False
                End If
            End If
            If KabePrintChkKeep = True Then
                ' Codes of all three layers for the cell on now_floor; every map array here is
                ' indexed (floor, row, column).
                y = mapdata_yuka(now_floor, Map_Y, Map_X)
                z = mapdata_Space(now_floor, Map_Y, Map_X)
                n = mapdata_Object(now_floor, Map_Y, Map_X)
                ' The last argument 0 marks the first pass; the same cells are passed again after
                ' the walls, with floor code 0 and last argument 1.
                MapData_OnePoint_Print_Yuka(Map_X, Map_Y, maxY, y, z, n, 0)
            End If
            ' Next comes the neighbour sharing the changed edge: the cell to the left for sw 0
            ' (fourth argument 1), or the cell above for sw 1 and 2 (fourth argument 2).
            If sw = 0 Then '縦
                If Map_X > map_pos_x Then
                    maxY = 1
                    h = Map_X - 1
                    a = Map_Y
                    y = mapdata_yuka(now_floor, a, h)
                Else
                    ' 255 means there is no neighbour inside the window, so on the first column or
                    ' first row the neighbour is not read at all.
                    y = 255
                End If
            Else '横
                If Map_Y > map_pos_y Then
                    maxY = 2
                    h = Map_X
                    a = Map_Y - 1
                    y = mapdata_yuka(now_floor, a, h)
                Else
                    y = 255
                End If
            End If
            If y <> 255 Then
                z = mapdata_Space(now_floor, a, h)
                n = mapdata_Object(now_floor, a, h)
                ' h and a now name the neighbour, and its space and object codes are read here so
                ' they belong to that cell rather than to Map_X, Map_Y.
                MapData_OnePoint_Print_Yuka(h, a, maxY, y, z, n, 0)
            End If
            ' The wall entries checked here all meet the top-left corner point of the cell: the
            ' cell's own mapdata_kabe_tate and mapdata_kabe_yoko, the tate entry of the cell above
            ' and the yoko entry of the cell to the left. The last two checks are skipped on the
            ' window's first row and first column.
            KabePrintChkKeep = False '壁を描く場合にセット
            If mapdata_kabe_tate(now_floor, Map_Y, Map_X) <> 0 Then KabePrintChkKeep = True
            If mapdata_kabe_yoko(now_floor, Map_Y, Map_X) <> 0 Then KabePrintChkKeep = True
            If Map_Y > map_pos_y Then
                If mapdata_kabe_tate(now_floor, Map_Y - 1, Map_X) <> 0 Then KabePrintChkKeep = True
            End If
            If Map_X > map_pos_x Then
                If mapdata_kabe_yoko(now_floor, Map_Y, Map_X - 1) <> 0 Then KabePrintChkKeep = True
            End If
            ' The small squares around that point are restored from neighbouring tiles only when
            ' no wall entry touches it; otherwise they are left as they are.
            If KabePrintChkKeep = False Then
                ' sw 0, square above the corner point: the bottom-left PartsSize4 square of the
                ' tile of cell (Map_X, Map_Y - 1) is drawn just above the current cell's top-left
                ' corner, at (f, n - PartsSize4).
                If sw = 0 And Map_Y > map_pos_y And Map_X < map_pos_x + mapscreen_size_x + 1 Then '縦
                    b = Map_X
                    c = Map_Y - 1
                    ' Tile codes index a sheet 16 tiles wide: code 35 gives row d = 2 and column e
                    ' = 3, so with MapPartsSize 32 the tile starts at source pixel (96, 64).
                    e = mapdata_yuka(now_floor, c, b)
                    d = e \ 16
                    e = e Mod 16
                    g = MapPartsSize * e
                    h = MapPartsSize * d
                    f = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l
                    n = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l
                    ' Multiplication binds first, so this is h + MapPartsSize - PartsSize4; with
                    ' MapPartsSize 32 and PartsSize4 2 the square starts 30 pixels down the tile,
                    ' in its bottom strip. Both f and n use mapyohaku_l as their margin.
                    h = h + MapPartsSize - 1 * PartsSize4
                    n = n - 1 * PartsSize4
                    dr = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                    shita_gr.DrawImage(yuka_img, f, n, dr, GraphicsUnit.Pixel)
                    ' With PartsNarabiSw 1 the same square is also copied from mapdata_Space and
                    ' mapdata_Object in three steps: space codes whose ViewParts_Space_Code is
                    ' nonzero go under the object, and codes with 0 go over it. A code of 0 in
                    ' either layer draws nothing.
                    If PartsNarabiSw = 1 Then
                        'Space(下)
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) <> 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                h = h + MapPartsSize - 1 * PartsSize4
                                ' This uses the same corner of the tile as the floor square, so
                                ' the three layers line up pixel for pixel at f, n.
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                        'object(下)
                        e = mapdata_Object(now_floor, c, b)
                        If e <> 0 Then
                            d = e \ 16
                            e = e Mod 16
                            g = MapPartsSize * e
                            h = MapPartsSize * d
                            h = h + MapPartsSize - 1 * PartsSize4
                            drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                            shita_gr.DrawImage(object_img, f, n, drs, GraphicsUnit.Pixel)
                        End If
                        'space_下
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) = 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                h = h + MapPartsSize - 1 * PartsSize4
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                    End If
                Else '横
                    ' The block above did not run. For sw 0 that means the cell above is on no
                    ' visible row, or the cell is in the extra column, so the square is filled
                    ' with the background colour; for sw 1 and 2 nothing happens here.
                    If sw = 0 Then '縦
                        f = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l
                        n = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l
                        n = n - 1 * PartsSize4
                        shita_gr.FillRectangle(bgb, f, n, 1 * PartsSize4, 1 * PartsSize4)
                    End If
                End If

                ' sw 0, diagonal square: the bottom-right square of the tile of cell (Map_X - 1,
                ' Map_Y - 1) is drawn at (f - PartsSize4, n - PartsSize4), above and to the left
                ' of the corner point. Both a row above and a column to the left must exist in the
                ' window.
                If sw = 0 And Map_Y > map_pos_y And Map_X > map_pos_x Then '縦
                    b = Map_X - 1
                    c = Map_Y - 1
                    e = mapdata_yuka(now_floor, c, b)
                    d = e \ 16
                    e = e Mod 16
                    g = MapPartsSize * e
                    h = MapPartsSize * d
                    f = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l
                    n = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l
                    ' Both g and h are shifted to the last PartsSize4 pixels of the tile, giving
                    ' its bottom-right square; with MapPartsSize 32 and code 35 the source square
                    ' runs from (126, 94) to (128, 96).
                    g = g + MapPartsSize - 1 * PartsSize4
                    h = h + MapPartsSize - 1 * PartsSize4
                    f = f - 1 * PartsSize4
                    n = n - 1 * PartsSize4
                    dr = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                    shita_gr.DrawImage(yuka_img, f, n, dr, GraphicsUnit.Pixel)
                    ' The space and object layers for this square follow the same three-step order
                    ' as the square above.
                    If PartsNarabiSw = 1 Then
                        'Space(下)
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) <> 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                g = g + MapPartsSize - 1 * PartsSize4
                                h = h + MapPartsSize - 1 * PartsSize4
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                        'object(下)
                        e = mapdata_Object(now_floor, c, b)
                        If e <> 0 Then
                            d = e \ 16
                            e = e Mod 16
                            g = MapPartsSize * e
                            h = MapPartsSize * d
                            g = g + MapPartsSize - 1 * PartsSize4
                            h = h + MapPartsSize - 1 * PartsSize4
                            drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                            shita_gr.DrawImage(object_img, f, n, drs, GraphicsUnit.Pixel)
                        End If
                        'space_下
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) = 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                g = g + MapPartsSize - 1 * PartsSize4
                                h = h + MapPartsSize - 1 * PartsSize4
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                    End If
                Else '横
                    ' sw 0 fallback when the window has no row above or no column to the left: the
                    ' diagonal square is blanked with the background colour.
                    If sw = 0 Then '縦
                        f = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l
                        n = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l
                        f = f - 1 * PartsSize4
                        n = n - 1 * PartsSize4
                        shita_gr.FillRectangle(bgb, f, n, 1 * PartsSize4, 1 * PartsSize4)
                    End If
                End If

                ' sw 1, square left of the corner point and below it: the top-right square of the
                ' tile of cell (Map_X - 1, Map_Y) is drawn at (f - PartsSize4, n). The Map_Y limit
                ' leaves out the extra row that the bounds check allows for sw 1.
                If sw = 1 And Map_X > map_pos_x And Map_Y < map_pos_y + mapscreen_size_y + 1 Then '横
                    b = Map_X - 1
                    c = Map_Y
                    e = mapdata_yuka(now_floor, c, b)
                    d = e \ 16
                    e = e Mod 16
                    g = MapPartsSize * e
                    h = MapPartsSize * d
                    f = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l
                    n = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l
                    ' Only g is shifted, so the square comes from the right edge of the tile, at
                    ' its top.
                    g = g + MapPartsSize - 1 * PartsSize4
                    f = f - 1 * PartsSize4
                    dr = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                    shita_gr.DrawImage(yuka_img, f, n, dr, GraphicsUnit.Pixel)
                    If PartsNarabiSw = 1 Then
                        'Space(下)
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) <> 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                g = g + MapPartsSize - 1 * PartsSize4
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                        'object(下)
                        e = mapdata_Object(now_floor, c, b)
                        If e <> 0 Then
                            d = e \ 16
                            e = e Mod 16
                            g = MapPartsSize * e
                            h = MapPartsSize * d
                            g = g + MapPartsSize - 1 * PartsSize4
                            drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                            shita_gr.DrawImage(object_img, f, n, drs, GraphicsUnit.Pixel)
                        End If
                        'space_下
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) = 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                g = g + MapPartsSize - 1 * PartsSize4
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                    End If
                Else '横
                    ' sw 1 fallback for the first column or the extra row: the left square is
                    ' blanked instead.
                    If sw = 1 Then
                        f = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l
                        n = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l
                        f = f - 1 * PartsSize4
                        shita_gr.FillRectangle(bgb, f, n, 1 * PartsSize4, 1 * PartsSize4)
                    End If
                End If

                ' sw 1, diagonal square: same source corner and position as the sw 0 diagonal
                ' block, so for either sw the square up-left of the point is restored.
                If sw = 1 And Map_Y > map_pos_y And Map_X > map_pos_x Then '横
                    b = Map_X - 1
                    c = Map_Y - 1
                    e = mapdata_yuka(now_floor, c, b)
                    d = e \ 16
                    e = e Mod 16
                    g = MapPartsSize * e
                    h = MapPartsSize * d
                    f = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l
                    n = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l
                    g = g + MapPartsSize - 1 * PartsSize4
                    h = h + MapPartsSize - 1 * PartsSize4
                    f = f - 1 * PartsSize4
                    n = n - 1 * PartsSize4
                    dr = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                    shita_gr.DrawImage(yuka_img, f, n, dr, GraphicsUnit.Pixel)
                    If PartsNarabiSw = 1 Then
                        'Space(下)
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) <> 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                g = g + MapPartsSize - 1 * PartsSize4
                                h = h + MapPartsSize - 1 * PartsSize4
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                        'object(下)
                        e = mapdata_Object(now_floor, c, b)
                        If e <> 0 Then
                            d = e \ 16
                            e = e Mod 16
                            g = MapPartsSize * e
                            h = MapPartsSize * d
                            g = g + MapPartsSize - 1 * PartsSize4
                            h = h + MapPartsSize - 1 * PartsSize4
                            drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                            shita_gr.DrawImage(object_img, f, n, drs, GraphicsUnit.Pixel)
                        End If
                        'space_下
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) = 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                g = g + MapPartsSize - 1 * PartsSize4
                                h = h + MapPartsSize - 1 * PartsSize4
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                    End If
                Else '横
                    If sw = 1 Then
                        f = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l
                        n = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l
                        f = f - 1 * PartsSize4
                        n = n - 1 * PartsSize4
                        shita_gr.FillRectangle(bgb, f, n, 1 * PartsSize4, 1 * PartsSize4)
                    End If
                End If

            End If

            '壁

            KabePrintChkKeep = False '壁を描く場合にセット
            ' Now the second corner point. For sw 0 it is the cell's bottom-left point: own and
            ' lower mapdata_kabe_tate, plus the yoko entries of the cells below and below-left.
            ' For sw 1 and 2 it is the top-right point: own and right-hand mapdata_kabe_yoko, plus
            ' the tate entries of the right and above-right cells.
            If sw = 0 Then '縦壁
                If mapdata_kabe_tate(now_floor, Map_Y, Map_X) <> 0 Then KabePrintChkKeep = True
                ' The tate entry of the row below is read only while Map_Y is inside the window,
                ' but the yoko reads of that row are allowed one row further.
                If Map_Y < map_pos_y + mapscreen_size_y Then
                    If mapdata_kabe_tate(now_floor, Map_Y + 1, Map_X) <> 0 Then KabePrintChkKeep = True
                End If
                If Map_Y < map_pos_y + mapscreen_size_y + 1 Then
                    If mapdata_kabe_yoko(now_floor, Map_Y + 1, Map_X) <> 0 Then KabePrintChkKeep = True
                End If
                If Map_X > map_pos_x And Map_Y < map_pos_y + mapscreen_size_y + 1 Then
                    If mapdata_kabe_yoko(now_floor, Map_Y + 1, Map_X - 1) <> 0 Then KabePrintChkKeep = True
                End If
            Else '横壁
                If mapdata_kabe_yoko(now_floor, Map_Y, Map_X) <> 0 Then KabePrintChkKeep = True
                If Map_X < map_pos_x + mapscreen_size_x Then
                    If mapdata_kabe_yoko(now_floor, Map_Y, Map_X + 1) <> 0 Then KabePrintChkKeep = True
                End If
                If Map_X < map_pos_x + mapscreen_size_x + 1 And Map_Y > map_pos_y Then
                    If mapdata_kabe_tate(now_floor, Map_Y - 1, Map_X + 1) <> 0 Then KabePrintChkKeep = True
                End If
                If Map_X < map_pos_x + mapscreen_size_x + 1 Then
                    If mapdata_kabe_tate(now_floor, Map_Y, Map_X + 1) <> 0 Then KabePrintChkKeep = True
                End If
            End If

            ' As at the first point, squares are restored only when no wall entry touches this
            ' one.
            If KabePrintChkKeep = False Then

                ' sw 0, square below-right of the point: the top-left square of the tile of cell
                ' (Map_X, Map_Y + 1) is drawn at that cell's own top-left, so neither source nor
                ' destination is shifted.
                If sw = 0 And Map_X < map_pos_x + mapscreen_size_x + 1 And Map_Y < map_pos_y + mapscreen_size_y Then '縦
                    b = Map_X
                    c = Map_Y + 1
                    e = mapdata_yuka(now_floor, c, b)
                    d = e \ 16
                    e = e Mod 16
                    g = MapPartsSize * e
                    h = MapPartsSize * d
                    f = (b - map_pos_x) * MapPartsSize + mapyohaku_l
                    n = (c - map_pos_y) * MapPartsSize + mapyohaku_l
                    ' There is no offset on g or h, so the square comes from the tile's top-left
                    ' corner.
                    dr = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                    shita_gr.DrawImage(yuka_img, f, n, dr, GraphicsUnit.Pixel)
                    If PartsNarabiSw = 1 Then
                        'Space(下)
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) <> 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                        'object(下)
                        e = mapdata_Object(now_floor, c, b)
                        If e <> 0 Then
                            d = e \ 16
                            e = e Mod 16
                            g = MapPartsSize * e
                            h = MapPartsSize * d
                            drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                            shita_gr.DrawImage(object_img, f, n, drs, GraphicsUnit.Pixel)
                        End If
                        'space_下
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) = 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                    End If
                Else
                    '横の場合(上を消す)
                    If sw = 0 Then '縦
                        ' sw 0 fallback for the extra column or the window's last row: the same
                        ' square at the top-left of the cell below is blanked.
                        b = Map_X
                        c = Map_Y + 1
                        f = (b - map_pos_x) * MapPartsSize + mapyohaku_l
                        n = (c - map_pos_y) * MapPartsSize + mapyohaku_l
                        shita_gr.FillRectangle(bgb, f, n, 1 * PartsSize4, 1 * PartsSize4)
                    End If
                End If

                ' sw 0, square below-left of the point: the top-right square of the tile of cell
                ' (Map_X - 1, Map_Y + 1) is drawn one square left of the current column's edge, on
                ' the row of the cell below.
                If sw = 0 And Map_Y < map_pos_y + mapscreen_size_y And Map_X > map_pos_x Then '縦
                    b = Map_X - 1
                    c = Map_Y + 1
                    e = mapdata_yuka(now_floor, c, b)
                    d = e \ 16
                    e = e Mod 16
                    g = MapPartsSize * e
                    h = MapPartsSize * d
                    f = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l
                    n = (c - map_pos_y) * MapPartsSize + mapyohaku_l
                    ' Only g is shifted (top-right of the tile), and f moves one square left so
                    ' the square lands just left of the column boundary.
                    g = g + MapPartsSize - 1 * PartsSize4
                    f = f - 1 * PartsSize4
                    dr = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                    shita_gr.DrawImage(yuka_img, f, n, dr, GraphicsUnit.Pixel)
                    If PartsNarabiSw = 1 Then
                        'Space(下)
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) <> 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                g = g + MapPartsSize - 1 * PartsSize4
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                        'object(下)
                        e = mapdata_Object(now_floor, c, b)
                        If e <> 0 Then
                            d = e \ 16
                            e = e Mod 16
                            g = MapPartsSize * e
                            h = MapPartsSize * d
                            g = g + MapPartsSize - 1 * PartsSize4
                            drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                            shita_gr.DrawImage(object_img, f, n, drs, GraphicsUnit.Pixel)
                        End If
                        'space_下
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) = 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                g = g + MapPartsSize - 1 * PartsSize4
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                    End If
                Else
                    '横の場合(右を消す)
                    If sw = 0 Then
                        ' In this fallback the x position comes from Map_X, not from b, so the
                        ' blanked square sits exactly where the drawn one would have.
                        b = Map_X - 1
                        c = Map_Y + 1
                        f = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l
                        n = (c - map_pos_y) * MapPartsSize + mapyohaku_l
                        f = f - 1 * PartsSize4
                        shita_gr.FillRectangle(bgb, f, n, 1 * PartsSize4, 1 * PartsSize4)
                    End If
                End If

                ' sw 1, square below-right of the point: the top-left square of the tile of cell
                ' (Map_X + 1, Map_Y) is drawn at that cell's own top-left.
                If sw = 1 And Map_X < map_pos_x + mapscreen_size_x And Map_Y < map_pos_y + mapscreen_size_y + 1 Then '横
                    b = Map_X + 1
                    c = Map_Y
                    e = mapdata_yuka(now_floor, c, b)
                    d = e \ 16
                    e = e Mod 16
                    g = MapPartsSize * e
                    h = MapPartsSize * d
                    f = (b - map_pos_x) * MapPartsSize + mapyohaku_l
                    n = (c - map_pos_y) * MapPartsSize + mapyohaku_l
                    dr = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                    shita_gr.DrawImage(yuka_img, f, n, dr, GraphicsUnit.Pixel)
                    If PartsNarabiSw = 1 Then
                        'Space(下)
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) <> 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                        'object(下)
                        e = mapdata_Object(now_floor, c, b)
                        If e <> 0 Then
                            d = e \ 16
                            e = e Mod 16
                            g = MapPartsSize * e
                            h = MapPartsSize * d
                            drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                            shita_gr.DrawImage(object_img, f, n, drs, GraphicsUnit.Pixel)
                        End If
                        'space_下
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) = 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                    End If
                Else
                    '横の場合(上を消す)
                    If sw = 1 Then
                        ' sw 1 fallback for the last window column or the extra row: the right
                        ' cell's top-left square is blanked.
                        b = Map_X + 1
                        c = Map_Y
                        f = (b - map_pos_x) * MapPartsSize + mapyohaku_l
                        n = (c - map_pos_y) * MapPartsSize + mapyohaku_l
                        shita_gr.FillRectangle(bgb, f, n, 1 * PartsSize4, 1 * PartsSize4)
                    End If
                End If

                ' sw 1, square above-right of the point: the bottom-left square of the tile of
                ' cell (Map_X + 1, Map_Y - 1) is drawn one square above the current row's top
                ' edge, in the right cell's column.
                If sw = 1 And Map_Y > map_pos_y And Map_X < map_pos_x + mapscreen_size_x Then '横
                    b = Map_X + 1
                    c = Map_Y - 1
                    e = mapdata_yuka(now_floor, c, b)
                    d = e \ 16
                    e = e Mod 16
                    g = MapPartsSize * e
                    h = MapPartsSize * d
                    f = (b - map_pos_x) * MapPartsSize + mapyohaku_l
                    n = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l
                    ' Only h is shifted, so the square is taken from the bottom edge of the tile,
                    ' at its left side.
                    h = h + MapPartsSize - 1 * PartsSize4
                    n = n - 1 * PartsSize4
                    dr = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                    shita_gr.DrawImage(yuka_img, f, n, dr, GraphicsUnit.Pixel)
                    If PartsNarabiSw = 1 Then
                        'Space(下)
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) <> 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                h = h + MapPartsSize - 1 * PartsSize4
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                        'object(下)
                        e = mapdata_Object(now_floor, c, b)
                        If e <> 0 Then
                            d = e \ 16
                            e = e Mod 16
                            g = MapPartsSize * e
                            h = MapPartsSize * d
                            h = h + MapPartsSize - 1 * PartsSize4
                            drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                            shita_gr.DrawImage(object_img, f, n, drs, GraphicsUnit.Pixel)
                        End If
                        'space_下
                        e = mapdata_Space(now_floor, c, b)
                        If e <> 0 Then
                            If ViewParts_Space_Code(e) = 0 Then
                                d = e \ 16
                                e = e Mod 16
                                g = MapPartsSize * e
                                h = MapPartsSize * d
                                h = h + MapPartsSize - 1 * PartsSize4
                                drs = New Rectangle(g, h, 1 * PartsSize4, 1 * PartsSize4)
                                shita_gr.DrawImage(space_img, f, n, drs, GraphicsUnit.Pixel)
                            End If
                        End If
                    End If
                Else
                    '横の場合(下を消す)
                    If sw = 1 Then
                        ' sw 1 fallback for the first row or the last window column: the
                        ' above-right square is blanked.
                        b = Map_X + 1
                        c = Map_Y - 1
                        f = (b - map_pos_x) * MapPartsSize + mapyohaku_l
                        n = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l
                        n = n - 1 * PartsSize4
                        shita_gr.FillRectangle(bgb, f, n, 1 * PartsSize4, 1 * PartsSize4)
                    End If
                End If


            End If


            ' Wall entries are redrawn after all the floor work so they land on top. For sw 0 the
            ' cell's own mapdata_kabe_tate entry goes first, then the four mapdata_kabe_yoko
            ' entries at its end points, in columns Map_X - 1 and Map_X of rows Map_Y and Map_Y +
            ' 1.
            If sw = 0 Then
                '縦壁
                y = mapdata_kabe_tate(now_floor, Map_Y, Map_X)
                ' Each MapData_OnePoint_Print_kabe call follows a
                ' MapData_OnePoint_Print_KabePrintChk call on the same cell, with 0 for a
                ' mapdata_kabe_tate entry and 1 for a yoko entry. The kabe call's third argument
                ' is True and False for the same two cases, and y carries the entry's value.
                MapData_OnePoint_Print_KabePrintChk(Map_X, Map_Y, 0)
                MapData_OnePoint_Print_kabe(Map_X, Map_Y, True, 0, -1, False, y)
                ' In these four calls the fourth argument is 1 for row Map_Y + 1 and the fifth is
                ' 1 for column Map_X - 1; the changed entry above got -1 and False instead.
                If Map_X > map_pos_x Then
                    y = mapdata_kabe_yoko(now_floor, Map_Y, Map_X - 1)
                    MapData_OnePoint_Print_KabePrintChk(Map_X - 1, Map_Y, 1)
                    MapData_OnePoint_Print_kabe(Map_X - 1, Map_Y, False, 0, 1, True, y)
                End If
                If Map_X < map_pos_x + mapscreen_size_x + 1 Then
                    y = mapdata_kabe_yoko(now_floor, Map_Y, Map_X)
                    MapData_OnePoint_Print_KabePrintChk(Map_X, Map_Y, 1)
                    MapData_OnePoint_Print_kabe(Map_X, Map_Y, False, 0, 0, True, y)
                End If
                If Map_X > map_pos_x Then
                    y = mapdata_kabe_yoko(now_floor, Map_Y + 1, Map_X - 1)
                    MapData_OnePoint_Print_KabePrintChk(Map_X - 1, Map_Y + 1, 1)
                    MapData_OnePoint_Print_kabe(Map_X - 1, Map_Y + 1, False, 1, 1, True, y)
                End If
                If Map_X < map_pos_x + mapscreen_size_x + 1 Then
                    y = mapdata_kabe_yoko(now_floor, Map_Y + 1, Map_X)
                    MapData_OnePoint_Print_KabePrintChk(Map_X, Map_Y + 1, 1)
                    MapData_OnePoint_Print_kabe(Map_X, Map_Y + 1, False, 1, 0, True, y)
                End If
            ElseIf sw = 1 Then
                '横壁

                If Map_Y > map_pos_y Then
                    ' For sw 1 the four mapdata_kabe_tate entries at the end points come first, in
                    ' columns Map_X and Map_X + 1 of rows Map_Y - 1 and Map_Y; here the fourth
                    ' argument is 1 for column Map_X + 1 and the fifth is 1 for row Map_Y - 1.
                    y = mapdata_kabe_tate(now_floor, Map_Y - 1, Map_X)
                    MapData_OnePoint_Print_KabePrintChk(Map_X, Map_Y - 1, 0)
                    MapData_OnePoint_Print_kabe(Map_X, Map_Y - 1, True, 0, 1, True, y)
                End If
                If Map_Y > map_pos_y Then
                    y = mapdata_kabe_tate(now_floor, Map_Y - 1, Map_X + 1)
                    MapData_OnePoint_Print_KabePrintChk(Map_X + 1, Map_Y - 1, 0)
                    MapData_OnePoint_Print_kabe(Map_X + 1, Map_Y - 1, True, 1, 1, True, y)
                End If
                If Map_Y < map_pos_y + mapscreen_size_y + 1 Then
                    y = mapdata_kabe_tate(now_floor, Map_Y, Map_X)
                    MapData_OnePoint_Print_KabePrintChk(Map_X, Map_Y, 0)
                    MapData_OnePoint_Print_kabe(Map_X, Map_Y, True, 0, 0, True, y)
                End If
                If Map_Y < map_pos_y + mapscreen_size_y + 1 Then
                    y = mapdata_kabe_tate(now_floor, Map_Y, Map_X + 1)
                    MapData_OnePoint_Print_KabePrintChk(Map_X + 1, Map_Y, 0)
                    MapData_OnePoint_Print_kabe(Map_X + 1, Map_Y, True, 1, 0, True, y)
                End If

                ' For sw 1 the changed mapdata_kabe_yoko entry is drawn last, after its
                ' neighbours, while for sw 0 the changed entry was drawn first; sw 2 reaches
                ' neither branch and draws no wall entries.
                y = mapdata_kabe_yoko(now_floor, Map_Y, Map_X)
                MapData_OnePoint_Print_KabePrintChk(Map_X, Map_Y, 1)
                MapData_OnePoint_Print_kabe(Map_X, Map_Y, False, 0, -1, False, y)
            End If

            '床と壁の間に表示

            If sw = 0 Then '縦
                ' The second Yuka layer, drawn after the walls, uses the same cells and the same
                ' fourth arguments as the first pass, with floor code 0, last argument 1 and the
                ' current space and object codes.
                maxY = 3
                If Map_X < map_pos_x + mapscreen_size_x + 1 Then
                    KabePrintChkKeep = True
                Else
                    KabePrintChkKeep = False
                End If
            Else '横
                maxY = 0
                If Map_Y < map_pos_y + mapscreen_size_y + 1 Then
                    KabePrintChkKeep = True
                Else
                    KabePrintChkKeep = False
                End If
            End If
            ' y is reset to 0 here, so in this pass 255 can only come from the first-column or
            ' first-row test below.
            y = 0
            z = mapdata_Space(now_floor, Map_Y, Map_X)
            n = mapdata_Object(now_floor, Map_Y, Map_X)
            If KabePrintChkKeep = True Then
                MapData_OnePoint_Print_Yuka(Map_X, Map_Y, maxY, 0, z, n, 1)
            End If
            If sw = 0 Then '縦
                If Map_X > map_pos_x Then
                    maxY = 1
                    h = Map_X - 1
                    a = Map_Y
                    z = mapdata_Space(now_floor, a, h)
                    n = mapdata_Object(now_floor, a, h)
                Else
                    y = 255
                End If
            Else '横
                If Map_Y > map_pos_y Then
                    maxY = 2
                    h = Map_X
                    a = Map_Y - 1
                    z = mapdata_Space(now_floor, a, h)
                    n = mapdata_Object(now_floor, a, h)
                Else
                    y = 255
                End If
            End If

            ' The neighbour's layer is skipped on the window's first column for sw 0, or on its
            ' first row for sw 1 and 2.
            If y <> 255 Then
                MapData_OnePoint_Print_Yuka(h, a, maxY, 0, z, n, 1)
            End If

            ' Pass control: i = 1 repeats the body one column to the right, while i = 2 and i = 3
            ' draw joints and leave with Exit Do, so the body runs at most twice.
            Select Case i
                Case 1
                    ' The second pass handles column Map_X + 1; the bounds check is not repeated
                    ' for it.
                    Map_X += 1
                    i = 2
                Case 2
                    Map_X = map_draw_x
                    Map_Y = map_draw_y

                    ' Top edge of the start cell, only when a row above exists. The left
                    ' neighbour's mapdata_kabe_yoko entry clears KabePrintChkKeep and the cell's
                    ' own entry clears OneMasuClear. With both flags still set, one joint is drawn
                    ' on the row above with True; otherwise two joints go to the cell that has an
                    ' entry, the cell itself first.
                    If Map_Y > map_pos_y Then
                        '上で描画
                        KabePrintChkKeep = True '壁で消える
                        OneMasuClear = True '一マス消える
                        If Map_X > map_pos_x Then
                            If mapdata_kabe_yoko(now_floor, Map_Y, Map_X - 1) <> 0 Then KabePrintChkKeep = False  '左右に壁がある場合は書かない
                        End If
                        If mapdata_kabe_yoko(now_floor, Map_Y, Map_X) <> 0 Then OneMasuClear = False  '左右に壁がある場合はマスを一つ消さない

                        ' Example: own entry 0 and left entry 5 give KabePrintChkKeep False and
                        ' OneMasuClear True, so both joints go to (Map_X - 1, Map_Y) with fourth
                        ' argument 1.
                        If KabePrintChkKeep And OneMasuClear = True Then
                            MapData_OnePoint_Print_joint(Map_X, Map_Y - 1, True, 1, 1) '右の点を描画しない
                        Else
                            If OneMasuClear = False Then
                                MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 0)
                                MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 1)
                            Else
                                MapData_OnePoint_Print_joint(Map_X - 1, Map_Y, False, 1, 0)
                                MapData_OnePoint_Print_joint(Map_X - 1, Map_Y, False, 1, 1)
                            End If
                        End If

                    End If

                    ' The same decision for the bottom edge uses row Map_Y + 1, and runs only
                    ' while Map_Y is inside the window's last row.
                    If Map_Y < map_pos_y + mapscreen_size_y Then
                        '下で描画
                        KabePrintChkKeep = True '壁で消える
                        OneMasuClear = True '一マス消える
                        If Map_X > map_pos_x Then
                            If mapdata_kabe_yoko(now_floor, Map_Y + 1, Map_X - 1) <> 0 Then KabePrintChkKeep = False  '左右に壁がある場合は書かない
                        End If
                        If mapdata_kabe_yoko(now_floor, Map_Y + 1, Map_X) <> 0 Then OneMasuClear = False   '左右に壁がある場合はマスを一つ消さない

                        If KabePrintChkKeep And OneMasuClear = True Then
                            MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, True, 0, 1) '右の点を描画しない
                        Else
                            If OneMasuClear = False Then
                                MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 0)
                                MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 1)
                            Else
                                MapData_OnePoint_Print_joint(Map_X - 1, Map_Y + 1, False, 1, 0)
                                MapData_OnePoint_Print_joint(Map_X - 1, Map_Y + 1, False, 1, 1)
                            End If
                        End If

                    End If

                    ' Both edges are repeated for the right neighbour column, unless the start
                    ' cell is already in the window's last column.
                    If Map_X < map_pos_x + mapscreen_size_x Then
                        Map_X += 1

                        If Map_Y > map_pos_y Then
                            '上で描画
                            KabePrintChkKeep = True '壁で消える
                            OneMasuClear = True '一マス消える
                            If Map_X > map_pos_x Then
                                If mapdata_kabe_yoko(now_floor, Map_Y, Map_X - 1) <> 0 Then KabePrintChkKeep = False  '左右に壁がある場合は書かない
                            End If
                            If mapdata_kabe_yoko(now_floor, Map_Y, Map_X) <> 0 Then OneMasuClear = False  '左右に壁がある場合はマスを一つ消さない

                            If KabePrintChkKeep And OneMasuClear = True Then
                                MapData_OnePoint_Print_joint(Map_X, Map_Y - 1, True, 1, 1) '右の点を描画しない
                            Else
                                If OneMasuClear = False Then
                                    MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 0)
                                    MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 1)
                                Else
                                    MapData_OnePoint_Print_joint(Map_X - 1, Map_Y, False, 1, 0)
                                    MapData_OnePoint_Print_joint(Map_X - 1, Map_Y, False, 1, 1)
                                End If
                            End If

                        End If

                        If Map_Y < map_pos_y + mapscreen_size_y Then
                            '下で描画
                            KabePrintChkKeep = True '壁で消える
                            OneMasuClear = True '一マス消える
                            If Map_X > map_pos_x Then
                                If mapdata_kabe_yoko(now_floor, Map_Y + 1, Map_X - 1) <> 0 Then KabePrintChkKeep = False  '左右に壁がある場合は書かない
                            End If
                            If mapdata_kabe_yoko(now_floor, Map_Y + 1, Map_X) <> 0 Then OneMasuClear = False   '左右に壁がある場合はマスを一つ消さない

                            If KabePrintChkKeep And OneMasuClear = True Then
                                MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, True, 0, 1) '右の点を描画しない
                            Else
                                If OneMasuClear = False Then
                                    MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 0)
                                    MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 1)
                                Else
                                    MapData_OnePoint_Print_joint(Map_X - 1, Map_Y + 1, False, 1, 0)
                                    MapData_OnePoint_Print_joint(Map_X - 1, Map_Y + 1, False, 1, 1)
                                End If
                            End If

                        End If
                    End If


                    '描画


                    Map_X = map_draw_x
                    ' Final joint pass for the start cell and, if inside the window, its right
                    ' neighbour: for each column, the joints with fifth argument 1 on the left
                    ' cell and on the column itself, in rows Map_Y and Map_Y + 1.
                    Map_Y = map_draw_y
                    If Map_X > map_pos_x Then MapData_OnePoint_Print_joint(Map_X - 1, Map_Y, False, 1, 1) '右点の補正
                    If Map_X > map_pos_x And Map_Y < map_pos_y + mapscreen_size_y Then MapData_OnePoint_Print_joint(Map_X - 1, Map_Y + 1, False, 1, 1) '右点の補正
                    MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 1)
                    If Map_Y < map_pos_y + mapscreen_size_y Then MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 1)
                    If Map_X < map_pos_x + mapscreen_size_x Then
                        Map_X += 1
                        If Map_X > map_pos_x Then MapData_OnePoint_Print_joint(Map_X - 1, Map_Y, False, 1, 1) '右点の補正
                        If Map_X > map_pos_x And Map_Y < map_pos_y + mapscreen_size_y Then MapData_OnePoint_Print_joint(Map_X - 1, Map_Y + 1, False, 1, 1) '右点の補正
                        MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 1)
                        If Map_Y < map_pos_y + mapscreen_size_y Then MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 1)
                    End If
                    ' Then all four argument combinations are drawn on the start cell in row Map_Y
                    ' and, inside the window, in row Map_Y + 1, coming after the joints above.
                    Map_X = map_draw_x
                    Map_Y = map_draw_y
                    MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 0)
                    MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 1)
                    MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 1, 0)
                    MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 1, 1)
                    If Map_Y < map_pos_y + mapscreen_size_y Then
                        MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 0)
                        MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 1)
                        MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 1, 0)
                        MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 1, 1)
                    End If
                    ' Leaving here skips Case 3; the drawing objects are released after the loop.
                    Exit Do
                Case 3
                    '一マス
                    map_draw_x = Map_X
                    map_draw_y = Map_Y

                    ' The same joint sequence as the end of Case 2: the right-hand joints of the
                    ' left column and the joints of this column, then of the right neighbour if it
                    ' is inside the window.
                    If Map_X > map_pos_x Then MapData_OnePoint_Print_joint(Map_X - 1, Map_Y, False, 1, 1) '右点の補正
                    If Map_X > map_pos_x And Map_Y < map_pos_y + mapscreen_size_y Then MapData_OnePoint_Print_joint(Map_X - 1, Map_Y + 1, False, 1, 1) '右点の補正
                    MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 1)
                    If Map_Y < map_pos_y + mapscreen_size_y Then MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 1)

                    If Map_X < map_pos_x + mapscreen_size_x Then
                        Map_X += 1
                        If Map_X > map_pos_x Then MapData_OnePoint_Print_joint(Map_X - 1, Map_Y, False, 1, 1) '右点の補正
                        If Map_X > map_pos_x And Map_Y < map_pos_y + mapscreen_size_y Then MapData_OnePoint_Print_joint(Map_X - 1, Map_Y + 1, False, 1, 1) '右点の補正
                        MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 1)
                        If Map_Y < map_pos_y + mapscreen_size_y Then MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 1)
                    End If
                    Map_X = map_draw_x
                    Map_Y = map_draw_y
                    MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 0)
                    MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 1)
                    MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 1, 0)
                    MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 1, 1)
                    If Map_Y < map_pos_y + mapscreen_size_y Then
                        MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 0)
                        MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 1)
                        MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 1, 0)
                        MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 1, 1)
                    End If

                    ' For sw 0 the joints of the start cell and of its left neighbour, in rows
                    ' Map_Y and Map_Y + 1, are drawn once more so they are the last thing painted;
                    ' sw 1 and 2 skip this.
                    If sw = 0 Then
                        MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 0)
                        MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 1)
                        If Map_X > map_pos_x Then
                            MapData_OnePoint_Print_joint(Map_X - 1, Map_Y, False, 1, 0)
                            MapData_OnePoint_Print_joint(Map_X - 1, Map_Y, False, 1, 1)
                        End If
                        If Map_Y < map_pos_y + mapscreen_size_y Then
                            MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 0)
                            MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 1)
                            If Map_X > map_pos_x Then
                                MapData_OnePoint_Print_joint(Map_X - 1, Map_Y + 1, False, 1, 0)
                                MapData_OnePoint_Print_joint(Map_X - 1, Map_Y + 1, False, 1, 1)
                            End If
                        End If
                    End If
                    Exit Do
            End Select

        Loop

        ' Release the Graphics and the brush, then Invalidate so MapScreen repaints from the
        ' modified bitmap.
        shita_gr.Dispose()
        bgb.Dispose()
        MapScreen.Invalidate()

    End Sub

End Class
