' Repaints a block of map tiles onto the bitmap held by MapScreen, or the whole visible window
' when the first argument is -255. It draws layers in a fixed order, so later layers cover earlier
' ones: floor chips and margins, impassable-floor overlays, vertical walls, horizontal walls, text
' labels, message marks, the current-position marker and the selection highlight. Spaces and
' objects go before or after the walls, depending on PartsNarabiSw. ItemChk chooses which layers
' run. Every layer reads the shared scroll origin, window size, MapPartsSize, the margins and the
' map arrays of now_floor. Finally MapScreen is invalidated and MapScreen_StartOrEnd_Print is
' called.
Option Strict On

Imports System.Drawing.Imaging

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' The arguments are tile coordinates in the order row, column, end row, end column. y = -255
    ''' asks for a full redraw, and then x, x2 and y2 are not clamped. ItemChk 0 runs every layer; 1
    ''' both wall layers; 2 floor, overlays and text; 3 spaces; 4 objects; 5 spaces, objects,
    ''' message marks and position marker; 6 horizontal walls only; 7 vertical walls only; 8 message
    ''' marks and position marker; 9 the selection highlight. Any other value draws nothing, but
    ''' MapScreen is still invalidated and MapScreen_StartOrEnd_Print still runs.
    ''' </summary>
    Private Sub MapScreen_Print(ByVal y As Integer, ByVal x As Integer, ByVal y2 As Integer, ByVal x2 As Integer, ByVal ItemChk As Integer)
        ' An identity colour matrix except Matrix33 = 0.3, which scales alpha to 30 %. attr is
        ' used only by the selection highlight, so the tiles beneath it stay visible.
        Dim attr = New ImageAttributes()
        Dim cm_message = New ColorMatrix()
        cm_message.Matrix00 = 1.0F
        cm_message.Matrix11 = 1.0F
        cm_message.Matrix22 = 1.0F
        cm_message.Matrix33 = 0.3F
        cm_message.Matrix44 = 1.0F
        attr.SetColorMatrix(cm_message)

        ' Margins are filled with the PictureBox's own background colour.
        Dim BackColor_brush = New SolidBrush(MapScreen.BackColor)
        ' This brush is replaced for every label in the text pass. Each replacement disposes the
        ' previous brush first, and the last one is disposed at the end.
        Dim FontColor_brush = New SolidBrush(Color.Black)

        Dim srcRect As Rectangle
        Dim screen_x, screen_y As Integer
        Dim start_x, start_y As Integer
        Dim end_x, end_y As Integer
        Dim tile_rot_x, tile_rot_y As Integer
        Dim tile_x, tile_y As Integer
        Dim kabe_set As Integer
        Dim kabe_set_yot As Integer
        Dim kabe_set_yoko_up, kabe_set_yoko_down As Integer
        Dim kabe_yoko_up, kabe_yoko_down As Integer
        Dim kabe_roll As Integer
        Dim kabe_kaiten As Integer
        Dim kabe_end_chk As Integer
        Dim kabe_chk_up, kabe_chk_down As Boolean
        Dim moji_print_x As Integer
        Dim moji_print_y As Integer
        Dim moji_size As Integer
        Dim madata_01 As Integer
        Dim madata_01_tile_x As Integer
        Dim SabutoneSw As Boolean
        Dim MojiPrintStr As String
        Dim myFont As Font

        ' 描画先とするImageオブジェクトを作成する
        Dim canvas As Graphics = System.Drawing.Graphics.FromImage(MapScreen.Image)

        '壁切り取り座標値
        Dim h_kabe_t As Integer
        Dim h_kabe_k As Integer
        Dim h_kabe_yuka As Integer
        ' The wall crop unit is one sixteenth of a tile. With MapPartsSize 32: h_kabe_t = 2,
        ' h_kabe_k = 2, h_kabe_yuka = 16 - 2 = 14. With 16 or 24: h_kabe_t = h_kabe_k = 1, and
        ' h_kabe_yuka is 7 or 11. The end pieces drawn later are 2 * h_kabe_t wide and start
        ' h_kabe_k before a tile boundary, so with these values they are centred on it.
        h_kabe_t = MapPartsSize \ 16
        ' Because h_kabe_k is exactly one h_kabe_t, every later Select Case h_kabe_k \ h_kabe_t
        ' gets the quotient 1 and takes Case 1.
        h_kabe_k = 1 * h_kabe_t
        ' On the first visible boundary, a wall chip is cropped by h_kabe_yuka and drawn at
        ' -h_kabe_k instead of -MapPartsSize \ 2. Only the part from h_kabe_k before the boundary
        ' onward is then painted, and the rest would have landed in the margin.
        h_kabe_yuka = MapPartsSize \ 2 - h_kabe_k

        ' A full redraw covers map_pos to map_pos + size inclusive, which is mapscreen_size_x + 1
        ' columns and mapscreen_size_y + 1 rows.
        If y = -255 Then
            start_x = map_pos_x
            start_y = map_pos_y
            end_x = map_pos_x + mapscreen_size_x
            end_y = map_pos_y + mapscreen_size_y
        Else
            ' For a partial redraw, each corner is clamped to 0, then to the scroll origin, then
            ' to map_max. Next x2/y2 are pulled back to the last visible tile, and finally the end
            ' is made no smaller than the start. Example: map_pos_x = 10, mapscreen_size_x = 20,
            ' map_max_x = 63, x = 5, x2 = 40 gives x = 10, x2 = 30. x and y are not capped at the
            ' window's far edge, so a start beyond it drags the end along.
            If x < 0 Then x = 0
            If y < 0 Then y = 0
            If x2 < 0 Then x2 = 0
            If y2 < 0 Then y2 = 0

            If x < map_pos_x Then x = map_pos_x
            If y < map_pos_y Then y = map_pos_y
            If x2 < map_pos_x Then x2 = map_pos_x
            If y2 < map_pos_y Then y2 = map_pos_y

            If x > map_max_x Then x = map_max_x
            If y > map_max_y Then y = map_max_y
            If x2 > map_max_x Then x2 = map_max_x
            If y2 > map_max_y Then y2 = map_max_y

            If x2 > map_pos_x + mapscreen_size_x Then x2 = map_pos_x + mapscreen_size_x
            If y2 > map_pos_y + mapscreen_size_y Then y2 = map_pos_y + mapscreen_size_y

            If x2 < x Then x2 = x
            If y2 < y Then y2 = y

            ' Later tests compare these clamped x and y with map_pos_x/map_pos_y to find a range
            ' that touches the window's left or top edge.
            start_x = x
            start_y = y
            end_x = x2
            end_y = y2
        End If

        ' In the floor pass, each tile draws one chip from yuka_img. The pass also paints the
        ' margin strips around the window on the edge rows and columns.
        If ItemChk = 0 Or ItemChk = 2 Then
            '地面モード描画
            For tile_rot_y = start_y To end_y
                ' screen_y is the row relative to the scroll origin. Throughout the method, pixel
                ' positions are screen coordinate * MapPartsSize + mapyohaku_l.
                screen_y = tile_rot_y - map_pos_y
                SabutoneSw = False
                ' The left margin is repainted only when the range includes the window's first
                ' column: on a full redraw, or on a partial one whose clamped x equals map_pos_x.
                If y = -255 Then
                    SabutoneSw = True
                ElseIf x = map_pos_x Then
                    SabutoneSw = True
                End If
                If SabutoneSw = True Then
                    ' The left margin strip beside this row is mapyohaku_l wide and one tile tall.
                    canvas.FillRectangle(BackColor_brush, 0, screen_y * MapPartsSize + mapyohaku_l, mapyohaku_l, MapPartsSize)
                End If
                For tile_rot_x = start_x To end_x
                    screen_x = tile_rot_x - map_pos_x

                    '######地面描画############################################
                    If YukaPrintSw = True Then
                        madata_01 = mapdata_yuka(now_floor, tile_rot_y, tile_rot_x)
                    Else
                        madata_01 = 0           '地面非表示の場合は、クリア
                    End If
                    ' With YukaPrintSw off, the value 0 still draws chip 0, the sheet's top-left.
                    ' Values above MapType_PlusNum are extra floor types and fall back to chip 0.
                    ' They are drawn only when their MapType_KabeStyle entry is 1; that entry is
                    ' indexed by value - MapType_PlusNum - 1, so MapType_PlusNum + 1 maps to index
                    ' 0. Any other style leaves the cell without floor.
                    If madata_01 > MapType_PlusNum Then
                        madata_01 = 0
                        SabutoneSw = True
                    Else
                        SabutoneSw = False
                    End If
                    ' Floor values index yuka_img from 0 with sixteen chips per row. For example,
                    ' 37 gives row 2, column 5, so the source is at (5 * MapPartsSize, 2 *
                    ' MapPartsSize).
                    madata_01_tile_x = madata_01 \ 16     'パターン番号をタイルセットのキャラクター番号に変換
                    madata_01 = madata_01 Mod 16
                    tile_x = MapPartsSize * madata_01
                    tile_y = MapPartsSize * madata_01_tile_x
                    If (SabutoneSw = True) Then                                           '追加地面で、タイルセットの種類が壁のものは、地面描画しない
                        ' madata_01 was zeroed above, so the map value is read again for the style
                        ' lookup. This branch only runs for values above MapType_PlusNum, which
                        ' keeps the index at 0 or higher.
                        If MapType_KabeStyle(mapdata_yuka(now_floor, tile_rot_y, tile_rot_x) - MapType_PlusNum - 1) = 1 Then
                            SabutoneSw = False
                        End If
                    End If
                    If SabutoneSw = False Then
                        srcRect = New Rectangle(tile_x, tile_y, MapPartsSize, MapPartsSize)
                        canvas.DrawImage(yuka_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                    End If


                    '枠上に余白を描く
                    If tile_rot_y = map_pos_y Then
                        ' A top margin strip is painted above every column of the first visible
                        ' row. Corners are added when the column is also the first or last visible
                        ' one. Top and left margins are mapyohaku_l deep, and bottom and right
                        ' margins are mapyohaku_r deep.
                        canvas.FillRectangle(BackColor_brush, screen_x * MapPartsSize + mapyohaku_l, 0, MapPartsSize, mapyohaku_l)

                        '枠左上に四角を描く
                        If tile_rot_x = map_pos_x Then
                            canvas.FillRectangle(BackColor_brush, 0, 0, mapyohaku_l, mapyohaku_l)
                        End If
                        '枠右上に四角を描く
                        If tile_rot_x = map_pos_x + mapscreen_size_x Then
                            ' The right-hand corners are mapyohaku_r wide and start just after the
                            ' last column's right edge.
                            canvas.FillRectangle(BackColor_brush, screen_x * MapPartsSize + MapPartsSize + mapyohaku_l, 0, mapyohaku_r, mapyohaku_l)
                        End If
                    End If
                    '枠下に余白を描く
                    If tile_rot_y = map_pos_y + mapscreen_size_y Then
                        ' The bottom margin lies below the window's last row, map_pos_y +
                        ' mapscreen_size_y. It is only reached when the range covers that row.
                        canvas.FillRectangle(BackColor_brush, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + MapPartsSize + mapyohaku_l, MapPartsSize, mapyohaku_r)

                        '枠左下に四角を描く
                        If tile_rot_x = map_pos_x Then
                            canvas.FillRectangle(BackColor_brush, 0, screen_y * MapPartsSize + MapPartsSize + mapyohaku_l, mapyohaku_l, mapyohaku_r)
                        End If
                        '枠右下に四角を描く
                        If tile_rot_x = map_pos_x + mapscreen_size_x Then
                            canvas.FillRectangle(BackColor_brush, screen_x * MapPartsSize + MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + MapPartsSize + mapyohaku_l, mapyohaku_r, mapyohaku_r)
                        End If
                    End If
                    '枠右に余白を描く
                    SabutoneSw = False
                    ' The right margin strip goes beside the range's last column when that column
                    ' is the window's last one: always on a full redraw, or when the clamped x2
                    ' equals map_pos_x + mapscreen_size_x.
                    If tile_rot_x = end_x And y = -255 Then
                        SabutoneSw = True
                    ElseIf tile_rot_x = end_x And x2 = map_pos_x + mapscreen_size_x Then
                        SabutoneSw = True
                    End If
                    If SabutoneSw = True Then
                        canvas.FillRectangle(BackColor_brush, screen_x * MapPartsSize + MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, mapyohaku_r, MapPartsSize)
                    End If
                Next
            Next
        End If

        ' The overlay pass runs after the whole floor pass, so its marks lie over every floor
        ' chip. It reads mapdata_yuka even when YukaPrintSw is off. Only extra floor types whose
        ' MapType_KabeStyle is 0 get an overlay; with YukaPrintSw on, these are the cells the
        ' floor pass left empty.
        If ItemChk = 0 Or ItemChk = 2 Then
            For tile_rot_y = start_y To end_y
                screen_y = tile_rot_y - map_pos_y
                For tile_rot_x = start_x To end_x
                    screen_x = tile_rot_x - map_pos_x
                    '######透明壁（移動不可壁）描画############################################
                    srcRect = New Rectangle(screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, MapPartsSize, MapPartsSize)
                    ' srcRect is used here as the destination cell on the canvas. The source is
                    ' always the top-left MapPartsSize square of the overlay image.
                    If mapdata_yuka(now_floor, tile_rot_y, tile_rot_x) > MapType_PlusNum Then                  '追加地面で、タイルセットの種類が壁のものは、透明壁とみなす
                        If MapType_KabeStyle(mapdata_yuka(now_floor, tile_rot_y, tile_rot_x) - MapType_PlusNum - 1) = 0 Then
                            ' PartsTypeBackColor(PartsType) picks the overlay image: 1 uses
                            ' DM_Kabe2_img, while 0 and any other value use DM_Kabe1_img. The same
                            ' entry decides the text colours further down.
                            Select Case PartsTypeBackColor(PartsType)
                                Case 0
                                    canvas.DrawImage(DM_Kabe1_img, srcRect, 0, 0, MapPartsSize, MapPartsSize, GraphicsUnit.Pixel)
                                Case 1
                                    canvas.DrawImage(DM_Kabe2_img, srcRect, 0, 0, MapPartsSize, MapPartsSize, GraphicsUnit.Pixel)
                                Case Else
                                    canvas.DrawImage(DM_Kabe1_img, srcRect, 0, 0, MapPartsSize, MapPartsSize, GraphicsUnit.Pixel)
                            End Select
                        End If
                    End If
                Next
            Next
        End If


        ' With PartsNarabiSw = 1, spaces and objects are drawn before the walls, so walls cover
        ' them. With 0, the same passes run after the walls. In both cases end_x/end_y are first
        ' widened to the window's far edges, so on a partial redraw these passes run from the
        ' range start to the window edge.
        If PartsNarabiSw = 1 Then
            end_x = map_pos_x + mapscreen_size_x
            end_y = map_pos_y + mapscreen_size_y
            If ItemChk = 0 Or ItemChk = 3 Or ItemChk = 5 Then
                ' Spaces are drawn in two passes around the objects. Entries whose
                ' ViewParts_Space_Code is nonzero go under the objects, and entries with code 0 go
                ' over them. Any nonzero map value, negative included, passes the test.
                If SpacePrintSw = True Then
                    For tile_rot_y = start_y To end_y
                        screen_y = tile_rot_y - map_pos_y
                        For tile_rot_x = start_x To end_x
                            screen_x = tile_rot_x - map_pos_x
                            '######スペース描画############################################
                            madata_01 = mapdata_Space(now_floor, tile_rot_y, tile_rot_x)
                            If (madata_01 < 0) Or (madata_01 > 0) Then
                                If ViewParts_Space_Code(madata_01) <> 0 Then
                                    ' Space, object and wall values are 1-based and map to columns
                                    ' 1 to 16. Value 1 is column 1 of row 0, 16 is column 16 of
                                    ' row 0, and 17 is column 1 of row 1, so column 0 of these
                                    ' sheets is never read.
                                    madata_01_tile_x = (madata_01 - 1) \ 16     'パターン番号を
                                    madata_01 = (madata_01 - 1) Mod 16 + 1
                                    tile_x = MapPartsSize * madata_01
                                    tile_y = MapPartsSize * madata_01_tile_x
                                    srcRect = New Rectangle(tile_x, tile_y, MapPartsSize, MapPartsSize)     'スペースは移動可のチップのサイズ大きさ
                                    canvas.DrawImage(space_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                End If
                            End If
                        Next
                    Next
                End If
            End If
            If ItemChk = 0 Or ItemChk = 4 Or ItemChk = 5 Then
                If ObjectPrintSw = True Then
                    For tile_rot_y = start_y To end_y
                        screen_y = tile_rot_y - map_pos_y
                        For tile_rot_x = start_x To end_x
                            screen_x = tile_rot_x - map_pos_x
                            '######モノ描画############################################
                            madata_01 = mapdata_Object(now_floor, tile_rot_y, tile_rot_x)
                            ' Zero means no object. Any other value picks a chip from object_img
                            ' the same way spaces do.
                            If madata_01 <> 0 Then

                                madata_01_tile_x = (madata_01 - 1) \ 16     'パターン番号を
                                madata_01 = (madata_01 - 1) Mod 16 + 1
                                tile_x = MapPartsSize * madata_01
                                tile_y = MapPartsSize * madata_01_tile_x
                                srcRect = New Rectangle(tile_x, tile_y, MapPartsSize, MapPartsSize)

                                ' Objects are drawn at the cell's top-left at full chip size, with
                                ' no cropping.
                                canvas.DrawImage(object_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            End If
                        Next
                    Next
                End If
            End If
            ' This second space pass draws after the objects, for entries whose
            ' ViewParts_Space_Code is 0.
            If ItemChk = 0 Or ItemChk = 3 Or ItemChk = 5 Then
                If SpacePrintSw = True Then
                    For tile_rot_y = start_y To end_y
                        screen_y = tile_rot_y - map_pos_y
                        For tile_rot_x = start_x To end_x
                            screen_x = tile_rot_x - map_pos_x
                            '######スペース描画############################################
                            madata_01 = mapdata_Space(now_floor, tile_rot_y, tile_rot_x)
                            If (madata_01 < 0) Or (madata_01 > 0) Then
                                If ViewParts_Space_Code(madata_01) = 0 Then
                                    madata_01_tile_x = (madata_01 - 1) \ 16     'パターン番号を
                                    madata_01 = (madata_01 - 1) Mod 16 + 1
                                    tile_x = MapPartsSize * madata_01
                                    tile_y = MapPartsSize * madata_01_tile_x
                                    srcRect = New Rectangle(tile_x, tile_y, MapPartsSize, MapPartsSize)     'スペースは移動可のチップのサイズ大きさ
                                    canvas.DrawImage(space_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                End If
                            End If
                        Next
                    Next
                End If
            End If
        End If

        ' A vertical wall lies on the left boundary of its tile. The pass therefore runs one
        ' column past the range (x2 + 1, or the window's last column + 1) to reach the wall on the
        ' right side of the last column. In a partial redraw end_y is not reset here. It keeps y2,
        ' or the window's bottom row if the PartsNarabiSw = 1 block widened it.
        If ItemChk = 0 Or ItemChk = 1 Or ItemChk = 7 Then
            '縦壁描画
            If y = -255 Then
                end_x = map_pos_x + mapscreen_size_x + 1
                end_y = map_pos_y + mapscreen_size_y
            Else
                end_x = x2 + 1
            End If
            For tile_rot_y = start_y To end_y
                screen_y = tile_rot_y - map_pos_y
                ' kabe_set counts the columns visited in this row and is reset for every row. On a
                ' partial redraw, x + kabe_set therefore equals tile_rot_x.
                kabe_set = 0
                For tile_rot_x = start_x To end_x
                    screen_x = tile_rot_x - map_pos_x
                    ' Each nonzero entry's chip is centred on the column's left boundary: the
                    ' destination x is screen_x * MapPartsSize - MapPartsSize \ 2.
                    madata_01 = mapdata_kabe_tate(now_floor, tile_rot_y, tile_rot_x)
                    If madata_01 <> 0 Then
                        madata_01_tile_x = (madata_01 - 1) \ 16     'パターン番号を
                        madata_01 = (madata_01 - 1) Mod 16 + 1
                        tile_x = MapPartsSize * madata_01
                        ' Each pattern row in the wall sheet is two tiles tall. The vertical chip
                        ' is in the upper tile and the horizontal chip in the lower one, which is
                        ' why the horizontal pass adds MapPartsSize.
                        tile_y = MapPartsSize * 2 * madata_01_tile_x
                        ' kabe_kaiten crops the chip at the window edges. It is 1 on the first
                        ' visible column (full redraw, or a range starting at the window's left)
                        ' and 2 on the column past the last one. With MapPartsSize 32 and boundary
                        ' bx, a normal chip spans bx - 16 to bx + 16. Case 1 drops 14 pixels on
                        ' the left and spans bx - 2 to bx + 16. Case 2 keeps the left 18 pixels
                        ' and spans bx - 16 to bx + 2.
                        kabe_kaiten = 0
                        If tile_rot_x = start_x And y = -255 Then
                            kabe_kaiten = 1
                        ElseIf tile_rot_x = start_x And x = map_pos_x Then
                            kabe_kaiten = 1
                        ElseIf tile_rot_x = end_x And y = -255 Then
                            kabe_kaiten = 2
                        ElseIf tile_rot_x = end_x And x + kabe_set = map_pos_x + mapscreen_size_x + 1 Then
                            kabe_kaiten = 2
                        End If
                        ' kabe_roll records which horizontal walls meet this wall's ends. It reads
                        ' mapdata_kabe_yoko in the same column at row tile_rot_y (top end) and
                        ' tile_rot_y + 1 (bottom end): 3 means both, 2 top only, 1 bottom only, 0
                        ' none. The check is skipped when x + kabe_set is the column just past the
                        ' window.
                        kabe_roll = 0
                        If (x + kabe_set) <> map_pos_x + mapscreen_size_x + 1 Then
                            ' Row tile_rot_y + 1 is read only while tile_rot_y <= MapXY_Max, which
                            ' keeps the index within MapXY_Max + 1. On later rows only the top end
                            ' counts, which gives 2.
                            If tile_rot_y <= MapXY_Max + 1 And tile_rot_x <= MapXY_Max Then
                                If mapdata_kabe_yoko(now_floor, tile_rot_y, tile_rot_x) <> 0 Then
                                    If tile_rot_y <= MapXY_Max Then
                                        If mapdata_kabe_yoko(now_floor, tile_rot_y + 1, tile_rot_x) <> 0 Then
                                            kabe_roll = 3
                                        End If
                                    End If
                                    If tile_rot_y <= MapXY_Max Then
                                        If mapdata_kabe_yoko(now_floor, tile_rot_y + 1, tile_rot_x) = 0 Then
                                            kabe_roll = 2
                                        End If
                                    Else
                                        kabe_roll = 2
                                    End If
                                End If
                                ' With no horizontal wall at the top end, the value is 1 if one
                                ' meets the bottom end.
                                If mapdata_kabe_yoko(now_floor, tile_rot_y, tile_rot_x) = 0 Then
                                    If tile_rot_y <= MapXY_Max Then
                                        If mapdata_kabe_yoko(now_floor, tile_rot_y + 1, tile_rot_x) <> 0 Then
                                            kabe_roll = 1
                                        End If
                                    End If
                                End If
                            ElseIf tile_rot_y <= MapXY_Max And tile_rot_x <= MapXY_Max Then
                                If mapdata_kabe_yoko(now_floor, tile_rot_y + 1, tile_rot_x) <> 0 Then
                                    kabe_roll = 1
                                End If
                            End If
                        End If

                        ' With no joint, the chip keeps its full height and is only cropped
                        ' sideways by kabe_kaiten.
                        If kabe_roll = 0 Then
                            Select Case kabe_kaiten
                                Case 1
                                    srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y, MapPartsSize - h_kabe_yuka, MapPartsSize)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case 2
                                    srcRect = New Rectangle(tile_x, tile_y, MapPartsSize - h_kabe_yuka, MapPartsSize)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - (MapPartsSize \ 2) + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case Else
                                    srcRect = New Rectangle(tile_x, tile_y, MapPartsSize, MapPartsSize)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - (MapPartsSize \ 2) + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            End Select
                        ElseIf kabe_roll = 3 Then
                            ' With joints at both ends, the chip loses h_kabe_k rows at top and
                            ' bottom; at size 32 that leaves 28 rows, starting 2 down. Then two
                            ' pieces, 2 * h_kabe_t wide and h_kabe_t tall, are copied from the
                            ' chip's centre strip at x + h_kabe_yuka. They are drawn at the very
                            ' top and very bottom of the cell, starting h_kabe_k left of the
                            ' boundary.
                            Select Case kabe_kaiten
                                Case 1
                                    srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y + h_kabe_k, MapPartsSize - h_kabe_yuka, MapPartsSize - (h_kabe_k * 2))
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l + h_kabe_k, srcRect, GraphicsUnit.Pixel)
                                Case 2
                                    srcRect = New Rectangle(tile_x, tile_y + h_kabe_k, MapPartsSize - h_kabe_yuka, MapPartsSize - (h_kabe_k * 2))
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - (MapPartsSize \ 2) + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l + h_kabe_k, srcRect, GraphicsUnit.Pixel)
                                Case Else
                                    srcRect = New Rectangle(tile_x, tile_y + h_kabe_k, MapPartsSize, MapPartsSize - (h_kabe_k * 2))
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - (MapPartsSize \ 2) + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l + h_kabe_k, srcRect, GraphicsUnit.Pixel)
                            End Select
                            srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y, 2 * h_kabe_t, 1 * h_kabe_t)
                            canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y + MapPartsSize - h_kabe_k, 2 * h_kabe_t, 1 * h_kabe_t)
                            canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize + MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                        ElseIf kabe_roll = 2 Then
                            ' With a top joint only, h_kabe_k rows are cropped from the top and
                            ' only the top centre piece is added.
                            Select Case kabe_kaiten
                                Case 1
                                    srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y + h_kabe_k, MapPartsSize - h_kabe_yuka, MapPartsSize - h_kabe_k)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l + h_kabe_k, srcRect, GraphicsUnit.Pixel)
                                Case 2
                                    srcRect = New Rectangle(tile_x, tile_y + h_kabe_k, MapPartsSize - h_kabe_yuka, MapPartsSize - h_kabe_k)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - (MapPartsSize \ 2) + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l + h_kabe_k, srcRect, GraphicsUnit.Pixel)
                                Case Else
                                    srcRect = New Rectangle(tile_x, tile_y + h_kabe_k, MapPartsSize, MapPartsSize - h_kabe_k)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - (MapPartsSize \ 2) + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l + h_kabe_k, srcRect, GraphicsUnit.Pixel)
                            End Select
                            srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y, 2 * h_kabe_t, 1 * h_kabe_t)
                            canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                        ElseIf kabe_roll = 1 Then
                            ' With a bottom joint only, h_kabe_k rows are cropped from the bottom
                            ' and only the bottom centre piece is added.
                            Select Case kabe_kaiten
                                Case 1
                                    srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y, MapPartsSize - h_kabe_yuka, MapPartsSize - h_kabe_k)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case 2
                                    srcRect = New Rectangle(tile_x, tile_y, MapPartsSize - h_kabe_yuka, MapPartsSize - h_kabe_k)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - (MapPartsSize \ 2) + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case Else
                                    srcRect = New Rectangle(tile_x, tile_y, MapPartsSize, MapPartsSize - h_kabe_k)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - (MapPartsSize \ 2) + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            End Select
                            srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y + MapPartsSize - h_kabe_k, 2 * h_kabe_t, 1 * h_kabe_t)
                            canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize + MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                        End If

                        '上下途切れ壁 追加
                        SabutoneSw = False
                        ' The top end cap is drawn when the wall begins at this row. That is the
                        ' first row of a full redraw, the first row of a partial range starting at
                        ' the window's top, a row with no vertical wall above, or row 0 / a column
                        ' beyond MapXY_Max + 1. The cap is 2 * h_kabe_t tall and starts h_kabe_k
                        ' above the row boundary.
                        If tile_rot_y = start_y And y = -255 Then
                            SabutoneSw = True
                        ElseIf tile_rot_y = start_y And y = map_pos_y Then
                            SabutoneSw = True
                        ElseIf tile_rot_y > 0 And tile_rot_x <= MapXY_Max + 1 Then
                            ' The row above is read only for rows above 0 and columns within
                            ' MapXY_Max + 1. Otherwise the Else branch draws the cap.
                            If mapdata_kabe_tate(now_floor, tile_rot_y - 1, tile_rot_x) = 0 Then
                                SabutoneSw = True
                            End If
                        Else
                            SabutoneSw = True
                        End If
                        If SabutoneSw = True Then
                            ' The cap is 3 * h_kabe_t wide. It narrows to 2 * h_kabe_t on the
                            ' column past the window (kabe_kaiten 2) or when a horizontal wall
                            ' joins the top end (kabe_roll 2 or 3). At size 32 this is a 6 x 4 or
                            ' 4 x 4 piece from chip x 14, drawn at boundary - 2.
                            Select Case h_kabe_k \ h_kabe_t
                                Case 1
                                    kabe_set_yoko_up = 2
                                Case Else
                                    kabe_set_yoko_up = 3
                            End Select
                            If kabe_roll = 0 Or kabe_roll = 1 Then
                                If kabe_kaiten = 2 Then
                                    srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y, kabe_set_yoko_up * h_kabe_t, (2 * h_kabe_t))
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Else
                                    srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y, 3 * h_kabe_t, (2 * h_kabe_t))
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                End If
                            Else
                                srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y, 2 * h_kabe_t, (2 * h_kabe_t))
                                canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            End If
                        End If

                        SabutoneSw = False
                        ' The bottom end cap mirrors the top one. It is drawn on the last row of a
                        ' full redraw, when a partial range reaches the window's bottom, on the
                        ' window's bottom row, or when the row below has no vertical wall. Its
                        ' source is the chip's bottom 2 * h_kabe_k rows, drawn across the lower
                        ' boundary.
                        If tile_rot_y = end_y And y = -255 Then
                            SabutoneSw = True
                        ElseIf tile_rot_y = end_y And y2 = map_pos_y + mapscreen_size_y Then
                            SabutoneSw = True
                        ElseIf tile_rot_y = map_pos_y + mapscreen_size_y Then
                            SabutoneSw = True
                        ElseIf tile_rot_y < MapXY_Max And tile_rot_x <= MapXY_Max + 1 Then
                            ' Row tile_rot_y + 1 is read only below MapXY_Max. From MapXY_Max on,
                            ' the Else branch always draws the cap.
                            If mapdata_kabe_tate(now_floor, tile_rot_y + 1, tile_rot_x) = 0 Then
                                SabutoneSw = True
                            End If
                        Else
                            SabutoneSw = True
                        End If
                        If SabutoneSw = True Then
                            Select Case h_kabe_k \ h_kabe_t
                                Case 1
                                    kabe_set_yoko_down = 2
                                Case Else
                                    kabe_set_yoko_down = 3
                            End Select
                            ' The narrow 2 * h_kabe_t piece is used when a horizontal wall joins
                            ' the bottom end (kabe_roll 1 or 3) or on the column past the window.
                            If kabe_roll = 0 Or kabe_roll = 2 Then
                                If kabe_kaiten = 2 Then
                                    srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y + (MapPartsSize - (h_kabe_k * 2)), kabe_set_yoko_down * h_kabe_t, (2 * h_kabe_t))
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize + MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Else
                                    srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y + MapPartsSize - (h_kabe_k * 2), 3 * h_kabe_t, (2 * h_kabe_t))
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize + MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                End If
                            Else
                                srcRect = New Rectangle(tile_x + h_kabe_yuka, tile_y + MapPartsSize - (h_kabe_k * 2), 2 * h_kabe_t, (2 * h_kabe_t))
                                canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize + MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            End If

                        End If
                    End If
                    ' This counter advances for every column, wall or not, so x + kabe_set keeps
                    ' tracking tile_rot_x.
                    kabe_set += 1
                Next
            Next
        End If

        ' A horizontal wall lies on the top boundary of its tile. Rows therefore run one past the
        ' range (y2 + 1, or the window's bottom row + 1), while columns stop at x2 or at the
        ' window's last column.
        If ItemChk = 0 Or ItemChk = 1 Or ItemChk = 6 Then
            '横壁描画
            If y = -255 Then
                end_x = map_pos_x + mapscreen_size_x
                end_y = map_pos_y + mapscreen_size_y + 1
            Else
                end_x = x2
                end_y = y2 + 1
            End If
            ' In this pass kabe_set counts rows for the whole pass and kabe_set_yot counts columns
            ' within a row. On a partial redraw, y + kabe_set = tile_rot_y and x + kabe_set_yot =
            ' tile_rot_x.
            kabe_set = 0
            For tile_rot_y = start_y To end_y
                screen_y = tile_rot_y - map_pos_y
                kabe_set_yot = 0
                For tile_rot_x = start_x To end_x
                    screen_x = tile_rot_x - map_pos_x
                    madata_01 = mapdata_kabe_yoko(now_floor, tile_rot_y, tile_rot_x)
                    If madata_01 <> 0 Then
                        kabe_kaiten = 0

                        ' kabe_kaiten is 1 on the first visible row and 2 on the row past the
                        ' window. As with vertical walls, 1 drops the chip's top h_kabe_yuka rows,
                        ' and 2 keeps only its top MapPartsSize - h_kabe_yuka rows.
                        If tile_rot_y = start_y And y = -255 Then
                            kabe_kaiten = 1
                        ElseIf tile_rot_y = start_y And y = map_pos_y Then
                            kabe_kaiten = 1
                        ElseIf tile_rot_y = end_y And y = -255 Then
                            kabe_kaiten = 2
                        ElseIf tile_rot_y = end_y And y + kabe_set = (map_pos_y + mapscreen_size_y + 1) Then
                            kabe_kaiten = 2
                        End If

                        madata_01_tile_x = (madata_01 - 1) \ 16     'パターン番号を
                        madata_01 = (madata_01 - 1) Mod 16 + 1
                        tile_x = MapPartsSize * madata_01
                        ' Horizontal chips come from the lower tile of the two-tile pattern row.
                        ' Each chip is drawn centred vertically on the row's top boundary.
                        tile_y = MapPartsSize * 2 * madata_01_tile_x + MapPartsSize
                        kabe_yoko_up = 0
                        kabe_yoko_down = 0
                        '-----------------------壁接続処理---------------------------------
                        If tile_rot_y > map_pos_y Then
                            ' kabe_yoko_up checks vertical walls in column tile_rot_x (the left
                            ' end) and kabe_yoko_down checks column tile_rot_x + 1 (the right
                            ' end). At each end, 3 means walls both in this row and in the row
                            ' above, 1 this row only, and 2 the row above only. On the row past
                            ' the window, a wall in this row leaves the value at 0.
                            If tile_rot_y <= MapXY_Max And tile_rot_x <= MapXY_Max + 1 Then
                                If mapdata_kabe_tate(now_floor, tile_rot_y, tile_rot_x) <> 0 Then
                                    If tile_rot_y <= map_pos_y + mapscreen_size_y Then
                                        If tile_rot_y > 0 Then
                                            ' The row above is read only when tile_rot_y > 0. On
                                            ' row 0, a wall in this row alone gives 1.
                                            If mapdata_kabe_tate(now_floor, tile_rot_y - 1, tile_rot_x) <> 0 Then
                                                kabe_yoko_up = 3
                                            End If
                                        End If
                                        If tile_rot_y > 0 Then
                                            If mapdata_kabe_tate(now_floor, tile_rot_y - 1, tile_rot_x) = 0 Then
                                                kabe_yoko_up = 1
                                            End If
                                        Else
                                            kabe_yoko_up = 1
                                        End If
                                    End If
                                End If
                                If mapdata_kabe_tate(now_floor, tile_rot_y, tile_rot_x) = 0 Then
                                    If tile_rot_y > 0 Then
                                        If mapdata_kabe_tate(now_floor, tile_rot_y - 1, tile_rot_x) <> 0 Then
                                            kabe_yoko_up = 2
                                        End If
                                    End If
                                End If
                            ElseIf tile_rot_y > 0 And tile_rot_x <= MapXY_Max + 1 Then
                                ' For rows beyond MapXY_Max, only a vertical wall in the row above
                                ' can be found, which gives 2.
                                If mapdata_kabe_tate(now_floor, tile_rot_y - 1, tile_rot_x) <> 0 Then
                                    kabe_yoko_up = 2
                                End If
                            End If

                            ' The right end runs the same tests on column tile_rot_x + 1, which is
                            ' read only while tile_rot_x <= MapXY_Max.
                            If tile_rot_y <= MapXY_Max And tile_rot_x <= MapXY_Max Then
                                If mapdata_kabe_tate(now_floor, tile_rot_y, tile_rot_x + 1) <> 0 Then
                                    If tile_rot_y <= map_pos_y + mapscreen_size_y Then
                                        If tile_rot_y > 0 Then
                                            If mapdata_kabe_tate(now_floor, tile_rot_y - 1, tile_rot_x + 1) <> 0 Then
                                                kabe_yoko_down = 3
                                            End If
                                        End If
                                        If tile_rot_y > 0 Then
                                            If mapdata_kabe_tate(now_floor, tile_rot_y - 1, tile_rot_x + 1) = 0 Then
                                                kabe_yoko_down = 1
                                            End If
                                        Else
                                            kabe_yoko_down = 1
                                        End If
                                    End If
                                End If
                                If mapdata_kabe_tate(now_floor, tile_rot_y, tile_rot_x + 1) = 0 Then
                                    If tile_rot_y > 0 Then
                                        If mapdata_kabe_tate(now_floor, tile_rot_y - 1, tile_rot_x + 1) <> 0 Then
                                            kabe_yoko_down = 2
                                        End If
                                    End If
                                End If
                            ElseIf tile_rot_y > 0 And tile_rot_x <= MapXY_Max Then
                                If mapdata_kabe_tate(now_floor, tile_rot_y - 1, tile_rot_x + 1) <> 0 Then
                                    kabe_yoko_down = 2
                                End If
                            End If
                        Else
                            ' On the window's top row, only vertical walls in that same row count
                            ' and give 1. The hidden row above is not examined.
                            If mapdata_kabe_tate(now_floor, tile_rot_y, tile_rot_x) <> 0 And tile_rot_y <= map_pos_y + mapscreen_size_y Then
                                kabe_yoko_up = 1
                            End If
                            If tile_rot_x <= MapXY_Max Then
                                If mapdata_kabe_tate(now_floor, tile_rot_y, tile_rot_x + 1) <> 0 And tile_rot_y <= map_pos_y + mapscreen_size_y Then
                                    kabe_yoko_down = 1
                                End If
                            End If
                        End If


                        '-----------------------壁接続処理---------------------------------
                        If kabe_yoko_up = 0 And kabe_yoko_down = 0 Then
                            ' With no joints, the whole chip is drawn. Each joint trims h_kabe_k
                            ' columns from that end of the chip and shifts the draw position to
                            ' match. At size 32 with both joints, 28 columns from chip x + 2 are
                            ' drawn starting 2 pixels into the cell.
                            Select Case kabe_kaiten
                                Case 1
                                    srcRect = New Rectangle(tile_x, tile_y + h_kabe_yuka, MapPartsSize, MapPartsSize - h_kabe_yuka)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case 2
                                    srcRect = New Rectangle(tile_x, tile_y, MapPartsSize, MapPartsSize - h_kabe_yuka)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize - MapPartsSize \ 2 + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case Else
                                    srcRect = New Rectangle(tile_x, tile_y, MapPartsSize, MapPartsSize)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize - MapPartsSize \ 2 + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            End Select
                        ElseIf kabe_yoko_up <> 0 And kabe_yoko_down <> 0 Then
                            Select Case kabe_kaiten
                                Case 1
                                    srcRect = New Rectangle(tile_x + h_kabe_k, tile_y + h_kabe_yuka, MapPartsSize - (h_kabe_k * 2), MapPartsSize - h_kabe_yuka)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case 2
                                    srcRect = New Rectangle(tile_x + h_kabe_k, tile_y, MapPartsSize - (h_kabe_k * 2), MapPartsSize - h_kabe_yuka)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - MapPartsSize \ 2 + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case Else
                                    srcRect = New Rectangle(tile_x + h_kabe_k, tile_y, MapPartsSize - (h_kabe_k * 2), MapPartsSize)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - MapPartsSize \ 2 + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            End Select
                        ElseIf kabe_yoko_up <> 0 And kabe_yoko_down = 0 Then
                            ' With a left joint only, the chip's first h_kabe_k columns are
                            ' skipped.
                            Select Case kabe_kaiten
                                Case 1
                                    srcRect = New Rectangle(tile_x + h_kabe_k, tile_y + h_kabe_yuka, MapPartsSize - h_kabe_k, MapPartsSize - h_kabe_yuka)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case 2
                                    srcRect = New Rectangle(tile_x + h_kabe_k, tile_y, MapPartsSize - h_kabe_k, MapPartsSize - h_kabe_yuka)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - MapPartsSize \ 2 + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case Else
                                    srcRect = New Rectangle(tile_x + h_kabe_k, tile_y, MapPartsSize - h_kabe_k, MapPartsSize)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - MapPartsSize \ 2 + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            End Select
                        ElseIf kabe_yoko_up = 0 And kabe_yoko_down <> 0 Then
                            ' With a right joint only, the chip's last h_kabe_k columns are
                            ' dropped.
                            Select Case kabe_kaiten
                                Case 1
                                    srcRect = New Rectangle(tile_x, tile_y + h_kabe_yuka, MapPartsSize - h_kabe_k, MapPartsSize - h_kabe_yuka)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case 2
                                    srcRect = New Rectangle(tile_x, tile_y, MapPartsSize - h_kabe_k, MapPartsSize - h_kabe_yuka)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize - MapPartsSize \ 2 + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case Else
                                    srcRect = New Rectangle(tile_x, tile_y, MapPartsSize - h_kabe_k, MapPartsSize)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize - MapPartsSize \ 2 + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            End Select
                        End If

                        ' These flags record that a joint handled an end, so the plain end caps
                        ' further down are skipped for that end.
                        kabe_chk_up = False
                        kabe_chk_down = False
                        '-----------------------壁接続処理---------------------------------

                        If kabe_yoko_up = 3 Then
                            ' Value 3 adds no corner piece here, but it still counts as handled.
                            kabe_chk_up = True
                        ElseIf kabe_yoko_up = 1 Then
                            'Pos: 縮小色水壁（上壁）と同じ大きさ表示
                            kabe_chk_up = True
                            ' With a wall only in this row, a 2 * h_kabe_t square is taken from
                            ' the chip's left end at chip y + h_kabe_yuka. It is drawn starting
                            ' h_kabe_k up and left of the cell's top-left corner.
                            srcRect = New Rectangle(tile_x, tile_y + h_kabe_yuka, 2 * h_kabe_t, (2 * h_kabe_t))
                            canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                        ElseIf kabe_yoko_up = 2 Then
                            ' With a wall only above, a taller piece is drawn from the same spot.
                            ' It is 3 * h_kabe_t tall, or h_kabe_k + h_kabe_t on the row past the
                            ' window.
                            kabe_chk_up = True
                            If kabe_kaiten = 2 Then
                                srcRect = New Rectangle(tile_x, tile_y + h_kabe_yuka, 2 * h_kabe_t, (h_kabe_k + (1 * h_kabe_t)))
                                canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            Else
                                srcRect = New Rectangle(tile_x, tile_y + h_kabe_yuka, 2 * h_kabe_t, 3 * h_kabe_t)
                                canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            End If
                        End If

                        If kabe_yoko_down = 3 Then
                            kabe_chk_down = True
                        ElseIf kabe_yoko_down = 1 Then
                            'Pos: 縮小色水壁（上壁）と同じ大きさ表示
                            kabe_chk_down = True
                            ' The right-end pieces take their source from chip x + MapPartsSize -
                            ' 2 * h_kabe_k and are drawn at the right boundary - h_kabe_k.
                            srcRect = New Rectangle(tile_x + (MapPartsSize - h_kabe_k * 2), tile_y + h_kabe_yuka, 2 * h_kabe_t, (2 * h_kabe_t))
                            canvas.DrawImage(kabe_img, screen_x * MapPartsSize + MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                        ElseIf kabe_yoko_down = 1 Or kabe_yoko_down = 2 Then
                            kabe_chk_down = True
                            If kabe_kaiten = 2 Then
                                srcRect = New Rectangle(tile_x + (MapPartsSize - h_kabe_k * 2), tile_y + h_kabe_yuka, 2 * h_kabe_t, (h_kabe_k + (1 * h_kabe_t)))
                                canvas.DrawImage(kabe_img, screen_x * MapPartsSize + MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            Else
                                srcRect = New Rectangle(tile_x + (MapPartsSize - h_kabe_k * 2), tile_y + h_kabe_yuka, 2 * h_kabe_t, 3 * h_kabe_t)
                                canvas.DrawImage(kabe_img, screen_x * MapPartsSize + MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                ' The un-cropped case also adds an h_kabe_t square from chip
                                ' (MapPartsSize - h_kabe_k, MapPartsSize \ 2 + h_kabe_k). It is
                                ' drawn h_kabe_k right of and h_kabe_k below the right corner. The
                                ' square is skipped on the last column of a full redraw, and when
                                ' x + kabe_set_yot is the window's last column.
                                kabe_end_chk = 0
                                If tile_rot_x = end_x And y = -255 Then
                                    kabe_end_chk = 1
                                ElseIf tile_rot_x = end_x And x + kabe_set_yot = map_pos_x + mapscreen_size_x Then
                                    kabe_end_chk = 1
                                End If
                                If kabe_end_chk = 0 Then
                                    srcRect = New Rectangle(tile_x + MapPartsSize - h_kabe_k, tile_y + MapPartsSize \ 2 + h_kabe_k, 1 * h_kabe_t, 1 * h_kabe_t)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + MapPartsSize + h_kabe_k + mapyohaku_l, screen_y * MapPartsSize + h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                End If
                            End If
                        End If

                        '上下壁
                        '上下枠が表示途中でも、上下壁を表示
                        SabutoneSw = False
                        ' The left end cap is drawn when no joint piece covered that end. That
                        ' happens on the window's first column (full redraw, or a range starting
                        ' there), where no horizontal wall continues at tile_rot_x - 1, at column
                        ' 0, or beyond row MapXY_Max + 1.
                        If kabe_chk_up = True Then
                            '処理なし
                        Else
                            If tile_rot_x = start_x And y = -255 Then
                                SabutoneSw = True
                            ElseIf tile_rot_x = start_x And x = map_pos_x Then
                                SabutoneSw = True
                            ElseIf tile_rot_y <= MapXY_Max + 1 And tile_rot_x > 0 Then
                                ' kabe_yoko_up is 0 whenever this point is reached, because any
                                ' nonzero value set kabe_chk_up. The result therefore rests on the
                                ' left neighbour alone.
                                If kabe_yoko_up = 0 And mapdata_kabe_yoko(now_floor, tile_rot_y, (tile_rot_x - 1)) = 0 Then
                                    SabutoneSw = True
                                End If
                            Else
                                SabutoneSw = True
                            End If

                            If SabutoneSw = True Then
                                ' The cap is 3 * h_kabe_t tall, or kabe_set_yoko_up * h_kabe_t (2,
                                ' given h_kabe_k = h_kabe_t) on the row past the window.
                                Select Case h_kabe_k \ h_kabe_t
                                    Case 1
                                        kabe_set_yoko_up = 2
                                    Case Else
                                        kabe_set_yoko_up = 3
                                End Select
                                If kabe_kaiten = 2 Then
                                    srcRect = New Rectangle(tile_x, tile_y + h_kabe_yuka, 2 * h_kabe_t, kabe_set_yoko_up * h_kabe_t)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Else
                                    srcRect = New Rectangle(tile_x, tile_y + h_kabe_yuka, 2 * h_kabe_t, 3 * h_kabe_t)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                End If
                            End If
                        End If

                        '上下枠が表示途中でも、上下壁を表示
                        SabutoneSw = False
                        If kabe_chk_down = True Then
                            '処理なし
                        Else
                            ' The right end cap mirrors the left one. It is drawn on the window's
                            ' last column, where no horizontal wall continues at tile_rot_x + 1,
                            ' or from column MapXY_Max on, where that neighbour is not read.
                            If tile_rot_x = end_x And y = -255 Then
                                SabutoneSw = True
                            ElseIf tile_rot_x = end_x And x2 = map_pos_x + mapscreen_size_x Then
                                SabutoneSw = True
                            ElseIf tile_rot_x = map_pos_x + mapscreen_size_x Then
                                SabutoneSw = True

                            ElseIf tile_rot_y <= MapXY_Max + 1 And tile_rot_x < MapXY_Max Then
                                ' kabe_yoko_down is 0 whenever this point is reached, so only the
                                ' right neighbour decides.
                                If kabe_yoko_down = 0 And mapdata_kabe_yoko(now_floor, tile_rot_y, (tile_rot_x + 1)) = 0 Then
                                    SabutoneSw = True
                                End If
                            Else
                                SabutoneSw = True
                            End If

                            If SabutoneSw = True Then
                                Select Case h_kabe_k \ h_kabe_t
                                    Case 1
                                        kabe_set_yoko_down = 2
                                    Case Else
                                        kabe_set_yoko_down = 3
                                End Select
                                If kabe_kaiten = 2 Then
                                    srcRect = New Rectangle(tile_x + MapPartsSize - h_kabe_k * 2, tile_y + h_kabe_yuka, 2 * h_kabe_t, kabe_set_yoko_down * h_kabe_t)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Else
                                    srcRect = New Rectangle(tile_x + MapPartsSize - h_kabe_k * 2, tile_y + h_kabe_yuka, 2 * h_kabe_t, 3 * h_kabe_t)
                                    canvas.DrawImage(kabe_img, screen_x * MapPartsSize + MapPartsSize - h_kabe_k + mapyohaku_l, screen_y * MapPartsSize - h_kabe_k + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                End If
                            End If
                        End If

                        '上下枠が表示途中でも、上下壁を表示
                    End If
                    ' This column counter advances for every column, so x + kabe_set_yot tracks
                    ' tile_rot_x.
                    kabe_set_yot += 1
                Next

                ' This row counter is kept across the whole pass, so y + kabe_set tracks
                ' tile_rot_y.
                kabe_set += 1
            Next
        End If

        ' From here on, every pass runs from the range start to the window's far edges, whatever
        ' x2/y2 were.
        end_x = map_pos_x + mapscreen_size_x
        end_y = map_pos_y + mapscreen_size_y

        ' With PartsNarabiSw = 0, spaces and objects are drawn after both wall passes and cover
        ' walls. The three passes match the PartsNarabiSw = 1 block.
        If PartsNarabiSw = 0 Then
            If ItemChk = 0 Or ItemChk = 3 Or ItemChk = 5 Then
                If SpacePrintSw = True Then
                    For tile_rot_y = start_y To end_y
                        screen_y = tile_rot_y - map_pos_y
                        For tile_rot_x = start_x To end_x
                            screen_x = tile_rot_x - map_pos_x
                            '######スペース描画############################################
                            madata_01 = mapdata_Space(now_floor, tile_rot_y, tile_rot_x)
                            If (madata_01 < 0) Or (madata_01 > 0) Then
                                If ViewParts_Space_Code(madata_01) <> 0 Then
                                    madata_01_tile_x = (madata_01 - 1) \ 16     'パターン番号を
                                    madata_01 = (madata_01 - 1) Mod 16 + 1
                                    tile_x = MapPartsSize * madata_01
                                    tile_y = MapPartsSize * madata_01_tile_x
                                    srcRect = New Rectangle(tile_x, tile_y, MapPartsSize, MapPartsSize)     'スペースは移動可のチップのサイズ大きさ
                                    canvas.DrawImage(space_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                End If
                            End If
                        Next
                    Next
                End If
            End If
            ' These objects sit over the walls and over spaces with a nonzero
            ' ViewParts_Space_Code.
            If ItemChk = 0 Or ItemChk = 4 Or ItemChk = 5 Then
                If ObjectPrintSw = True Then
                    For tile_rot_y = start_y To end_y
                        screen_y = tile_rot_y - map_pos_y
                        For tile_rot_x = start_x To end_x
                            screen_x = tile_rot_x - map_pos_x
                            '######モノ描画############################################
                            madata_01 = mapdata_Object(now_floor, tile_rot_y, tile_rot_x)
                            If madata_01 <> 0 Then

                                madata_01_tile_x = (madata_01 - 1) \ 16     'パターン番号を
                                madata_01 = (madata_01 - 1) Mod 16 + 1
                                tile_x = MapPartsSize * madata_01
                                tile_y = MapPartsSize * madata_01_tile_x
                                srcRect = New Rectangle(tile_x, tile_y, MapPartsSize, MapPartsSize)

                                canvas.DrawImage(object_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            End If
                        Next
                    Next
                End If
            End If
            ' Spaces with ViewParts_Space_Code 0 go last, over objects and walls.
            If ItemChk = 0 Or ItemChk = 3 Or ItemChk = 5 Then
                If SpacePrintSw = True Then
                    For tile_rot_y = start_y To end_y
                        screen_y = tile_rot_y - map_pos_y
                        For tile_rot_x = start_x To end_x
                            screen_x = tile_rot_x - map_pos_x
                            '######スペース描画############################################
                            madata_01 = mapdata_Space(now_floor, tile_rot_y, tile_rot_x)
                            If (madata_01 < 0) Or (madata_01 > 0) Then
                                If ViewParts_Space_Code(madata_01) = 0 Then
                                    madata_01_tile_x = (madata_01 - 1) \ 16     'パターン番号を
                                    madata_01 = (madata_01 - 1) Mod 16 + 1
                                    tile_x = MapPartsSize * madata_01
                                    tile_y = MapPartsSize * madata_01_tile_x
                                    srcRect = New Rectangle(tile_x, tile_y, MapPartsSize, MapPartsSize)     'スペースは移動可のチップのサイズ大きさ
                                    canvas.DrawImage(space_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                End If
                            End If
                        Next
                    Next
                End If
            End If
        End If

        If ItemChk = 0 Or ItemChk = 2 Then
            '文字描画-------------------------
            If MojiPrintSw = True Then
                For tile_rot_y = start_y To end_y
                    screen_y = tile_rot_y - map_pos_y
                    For tile_rot_x = start_x To end_x
                        screen_x = tile_rot_x - map_pos_x
                        MojiPrintStr = mapdata_moji(now_floor, tile_rot_y, tile_rot_x)
                        ' When SetFontSw is 0, the shared set_TextFontSize and set_TextFont are
                        ' overwritten on every cell: size 9, and the font chosen by set_lng (1 or
                        ' any other value). With any other SetFontSw, the stored settings are used
                        ' unchanged.
                        If SetFontSw = 0 Then
                            'フォントサイズ
                            set_TextFontSize = 9
                            '文字のフォント
                            Select Case set_lng
                                Case 1
                                    set_TextFont = "Segoe UI"
                                Case Else
                                    set_TextFont = "MS UI Gothic"
                            End Select
                        End If

                        If MojiPrintStr <> "" Then
                            'フォントサイズ
                            Select Case MapPartsSize
                                ' Font size and offset depend on tile size and label length. With
                                ' the default 9, 16-pixel tiles use 9 for one character and 5 for
                                ' longer labels. 24-pixel tiles use 12 and 8, and any other size
                                ' uses 16 and 10. Larger tiles get larger offsets into the cell.
                                Case 16
                                    If MojiPrintStr.Length = 1 Then
                                        moji_size = set_TextFontSize
                                        moji_print_x = screen_x * MapPartsSize + mapyohaku_l + 1
                                        moji_print_y = screen_y * MapPartsSize + mapyohaku_l + 2
                                    Else
                                        moji_size = set_TextFontSize - 4
                                        moji_print_x = screen_x * MapPartsSize + mapyohaku_l + 1
                                        moji_print_y = screen_y * MapPartsSize + mapyohaku_l + 3
                                    End If
                                Case 24
                                    If MojiPrintStr.Length = 1 Then
                                        moji_size = set_TextFontSize + 3
                                        moji_print_x = screen_x * MapPartsSize + mapyohaku_l + 2
                                        moji_print_y = screen_y * MapPartsSize + mapyohaku_l + 3
                                    Else
                                        moji_size = set_TextFontSize - 1
                                        moji_print_x = screen_x * MapPartsSize + mapyohaku_l + 2
                                        moji_print_y = screen_y * MapPartsSize + mapyohaku_l + 4
                                    End If
                                Case Else
                                    If MojiPrintStr.Length = 1 Then
                                        moji_size = set_TextFontSize + 7
                                        moji_print_x = screen_x * MapPartsSize + mapyohaku_l + 3
                                        moji_print_y = screen_y * MapPartsSize + mapyohaku_l + 4
                                    Else
                                        moji_size = set_TextFontSize + 1
                                        moji_print_x = screen_x * MapPartsSize + mapyohaku_l + 2
                                        moji_print_y = screen_y * MapPartsSize + mapyohaku_l + 9
                                    End If
                            End Select
                            'フォントスタイル
                            Select Case MojiPrintStyleSw
                                ' MojiPrintStyleSw 0 gives regular, 1 bold, and any other value
                                ' italic. A new Font is made for each label and disposed right
                                ' after it is drawn.
                                Case 0
                                    myFont = New Font(set_TextFont, moji_size, FontStyle.Regular)
                                Case 1
                                    myFont = New Font(set_TextFont, moji_size, FontStyle.Bold)
                                Case Else
                                    myFont = New Font(set_TextFont, moji_size, FontStyle.Italic)
                            End Select
                            ' For the outline, the label is drawn four times, one pixel off
                            ' diagonally in each direction, in the outline colour.
                            ' PartsTypeBackColor 0 gives a white outline and black text; 1 and any
                            ' other value give a black outline and white text.
                            FontColor_brush.Dispose()
                            Select Case PartsTypeBackColor(PartsType)
                                Case 0
                                    FontColor_brush = New SolidBrush(Color.White)
                                Case 1
                                    FontColor_brush = New SolidBrush(Color.Black)
                                Case Else
                                    FontColor_brush = New SolidBrush(Color.Black)
                            End Select
                            canvas.DrawString(MojiPrintStr, myFont, FontColor_brush, moji_print_x - 1, moji_print_y - 1)
                            canvas.DrawString(MojiPrintStr, myFont, FontColor_brush, moji_print_x + 1, moji_print_y - 1)
                            canvas.DrawString(MojiPrintStr, myFont, FontColor_brush, moji_print_x - 1, moji_print_y + 1)
                            canvas.DrawString(MojiPrintStr, myFont, FontColor_brush, moji_print_x + 1, moji_print_y + 1)
                            FontColor_brush.Dispose()
                            Select Case PartsTypeBackColor(PartsType)
                                Case 0
                                    FontColor_brush = New SolidBrush(Color.Black)
                                Case 1
                                    FontColor_brush = New SolidBrush(Color.White)
                                Case Else
                                    FontColor_brush = New SolidBrush(Color.White)
                            End Select
                            ' The fill is drawn once in place, in the contrasting colour, on top
                            ' of the outline.
                            canvas.DrawString(MojiPrintStr, myFont, FontColor_brush, moji_print_x, moji_print_y)
                            myFont.Dispose()
                        End If

                    Next
                Next
            End If
        End If

        ' For message marks, any nonzero MessageIndex entry draws the top-left MapPartsSize square
        ' of MessageMark_img (MessageMarkType 0) or MessageMark2_img (1). Other types draw
        ' nothing.
        If ItemChk = 0 Or ItemChk = 5 Or ItemChk = 8 Then
            'メッセージ描画-------------------------
            If MessageMarkPrintSw = True Then
                For tile_rot_y = start_y To end_y
                    screen_y = tile_rot_y - map_pos_y
                    For tile_rot_x = start_x To end_x
                        screen_x = tile_rot_x - map_pos_x
                        madata_01 = MessageIndex(now_floor, tile_rot_y, tile_rot_x)
                        If madata_01 <> 0 Then
                            ' The mark source is always the image's top-left tile-sized square.
                            srcRect = New Rectangle(0, 0, MapPartsSize, MapPartsSize)
                            Select Case (MessageMarkType)
                                Case 0
                                    canvas.DrawImage(MessageMark_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case 1
                                    canvas.DrawImage(MessageMark2_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            End Select
                        End If
                    Next
                Next
            End If
        End If

        If ItemChk = 0 Or ItemChk = 5 Or ItemChk = 8 Then
            '現在位置表示。
            If NowPos_PrintSw = True And NowPos_Floor = now_floor Then
                ' The marker is drawn only on its own floor. The loop scans the range for the
                ' single cell matching NowPos_X/NowPos_Y, so nothing appears when that cell is
                ' outside the range. NowPos_Muki 0 to 3 selects the N, E, W or S image, and other
                ' values draw nothing.
                For tile_rot_y = start_y To end_y
                    screen_y = tile_rot_y - map_pos_y
                    For tile_rot_x = start_x To end_x
                        screen_x = tile_rot_x - map_pos_x
                        If NowPos_X = tile_rot_x And NowPos_Y = tile_rot_y Then
                            srcRect = New Rectangle(0, 0, MapPartsSize, MapPartsSize)
                            Select Case NowPos_Muki
                                Case 0
                                    canvas.DrawImage(NowPosMarker_N_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case 1
                                    canvas.DrawImage(NowPosMarker_E_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case 2
                                    canvas.DrawImage(NowPosMarker_W_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                                Case 3
                                    canvas.DrawImage(NowPosMarker_S_img, screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, srcRect, GraphicsUnit.Pixel)
                            End Select
                        End If
                    Next
                Next
            End If
        End If

        ' The selection highlight shows only in ControlMode_Select with now_StartOrEnd_State 2.
        ' Cells inside the inclusive rectangle now_Start..now_End get map_select_img at 30 % alpha
        ' through attr.
        If ItemChk = 0 Or ItemChk = 9 Then
            If now_ControlMode = ControlMode_Select Then
                If now_StartOrEnd_State = 2 Then
                    '範囲選択表示。
                    For tile_rot_y = start_y To end_y
                        screen_y = tile_rot_y - map_pos_y
                        For tile_rot_x = start_x To end_x
                            screen_x = tile_rot_x - map_pos_x
                            srcRect = New Rectangle(screen_x * MapPartsSize + mapyohaku_l, screen_y * MapPartsSize + mapyohaku_l, MapPartsSize, MapPartsSize)
                            ' The test is inclusive at both ends. If a start exceeds its end, no
                            ' cell matches and nothing is drawn.
                            If tile_rot_x >= now_Start_X And tile_rot_x <= now_End_X And tile_rot_y >= now_Start_Y And tile_rot_y <= now_End_Y Then
                                canvas.DrawImage(map_select_img, srcRect, 0, 0, MapPartsSize, MapPartsSize, GraphicsUnit.Pixel, attr)
                            End If
                        Next
                    Next
                End If
            End If
        End If


        'リソースを解放する
        BackColor_brush.Dispose()
        ' The brushes, canvas and attributes are released before MapScreen is invalidated, so the
        ' bitmap is complete when it repaints. MapScreen_StartOrEnd_Print runs last, after every
        ' layer here.
        canvas.Dispose()
        FontColor_brush.Dispose()
        attr.Dispose()

        'PictureBoxに描画する
        MapScreen.Invalidate()

        '描画
        MapScreen_StartOrEnd_Print()
    End Sub


End Class
