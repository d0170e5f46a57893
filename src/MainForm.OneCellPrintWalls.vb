' Draws one wall or stone-wall segment of the current floor into the map editor's screen image,
' cutting the piece out of the sprite sheet kabe_img by its item number. The point is first
' checked against the visible window (map_pos_x/map_pos_y plus mapscreen_size_x/y). A source
' rectangle and a screen position are then built and narrowed step by step: by the draw style, by
' whether the segment sits on the outer frame, and by neighbouring entries of mapdata_kabe_tate
' and mapdata_kabe_yoko. Small corner, shadow and door slivers are drawn first, steered by
' KabeOnePut_* flags that this method only reads, and the trimmed main piece is drawn last. On the
' outer frame the margin is painted with the screen's back colour and MapData_OnePoint_Print_joint
' is called for the segment's two end points; a segment on the start point gets the start marker
' redrawn through MapScreen_Box_Print.
Option Strict Off
Option Explicit On
Imports System.IO.File
Imports System.Security.Cryptography


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'マップエリア：パーツ単位の編集（壁）
    Private Sub MapData_OnePoint_Print_kabe(ByVal Map_X As Integer, ByVal Map_Y As Integer, ByVal KabeType As Boolean, _
                                            ByVal PrintType As Integer, ByVal PrintStyle As Integer, ByVal InsideSw As Boolean, _
                                            ByVal NEW_ItemNumber As Integer)

        '変数宣言
        Dim Sc As Boolean = True            '値の設定用

        ' One thin strip of a part, MapPartsSize \ 16 pixels; every shadow, corner, frame and door
        ' trim below is a whole multiple of it.
        Dim Kabe_SizeOffSet As Integer      '常に微小なはみ出しが発生する物を補正する数値を設定
        ' Despite their names, TatekabeItemNumber ends up holding the sheet column (1 to 16) of
        ' NEW_ItemNumber and YokokabeItemNumber the sheet row.
        Dim TatekabeItemNumber As Integer   '壁の描画パーツ用のパーツ番号
        Dim YokokabeItemNumber As Integer   '壁の描画パーツ用のパーツ番号

        ' Top-left of the main piece's source rectangle in kabe_img; the style, frame and trim
        ' steps below move it together with the screen position, so the cut band keeps its place.
        Dim tmp_PrintTarget_Xpoint As Integer
        Dim tmp_PrintTarget_Ypoint As Integer
        ' Unshifted source origin of the part, kept so the corner, shadow and door slivers are cut
        ' at fixed offsets however the main piece was trimmed.
        Dim Item_Point_x As Integer
        Dim Item_Point_y As Integer
        ' Width and height of the main piece; they start at one full part and only shrink.
        Dim ZZ_MapWidth As Integer
        Dim ZZ_MapHeight As Integer
        ' Screen position where the trimmed main piece is drawn at the end.
        Dim Kabe_map_point_x As Integer
        Dim Kabe_map_point_y As Integer
        ' Screen top-left of the grid cell itself, without the half-part centring; the slivers are
        ' placed relative to it.
        Dim tmp_Map_point_x As Integer
        Dim tmp_Map_point_y As Integer
        Dim clip_rect As Rectangle

        '通常編集モード:マウスポインタ移動中（マップエリア）
        '壁描画用の文字の色設定用のBrushオブジェクトを作成
        Dim fontBrush As SolidBrush = New SolidBrush(System.Drawing.Color.Red)

        '背景色と同色のペンとブラシを作成する
        Dim mpbs As SolidBrush = New SolidBrush(MapScreen.BackColor)

        ' Draws straight into the bitmap behind MapScreen, so each call changes that image in
        ' place; it is disposed together with the background brush after the last draw.
        Dim gr As Graphics = Graphics.FromImage(MapScreen.Image)   'グラフィック設定用クラスのインスタンス化

        ' Stays -1 unless the segment sits on the current start point, in which case the start
        ' marker is redrawn after the wall.
        Dim Kabe_StartOrEnd_Sw As Integer = -1  '現状スタート地点の壁が描画された場合、スタートのX座標値が入る

        ' First used as the extra column and row allowed by the range check, then reused as a
        ' count of strips for sliver sizes (base) and as a vertical pixel shift (base_y).
        Dim CsrputChk_View_base As Integer
        Dim CsrputChk_View_base_y As Integer

        ' A wall (True) may lie one column past the window's last value and a stone wall one row
        ' past it, because each sits on a line between cells and there are outer lines on both
        ' sides of the edge cells.
        Select Case KabeType            '壁と追加情報を取得
            Case False  '石垣の場合
                CsrputChk_View_base = 0
                CsrputChk_View_base_y = 1
            ' Sc is True, so this case takes KabeType True.
            Case Sc     '壁の場合
                CsrputChk_View_base = 1
                CsrputChk_View_base_y = 0
        End Select

        '更新しようとしている座標がマップ範囲の座標か確認
        If (Map_X < map_pos_x Or Map_X > map_pos_x + mapscreen_size_x + CsrputChk_View_base) _
            Or (Map_Y < map_pos_y Or Map_Y > map_pos_y + mapscreen_size_y + CsrputChk_View_base_y) Then
        Else

            ' Reached only inside the allowed range; outside it nothing is drawn. With
            ' MapPartsSize 32 the strip is 2 pixels; any size below 16 gives 0, so the one-strip
            ' bands and slivers come out empty.
            Kabe_SizeOffSet = MapPartsSize \ 16

            If KabeType = True Then     '処理中のウィンドウが壁の場合...
                ' Items run 16 per sheet row, starting at 1: item 18 gives row 1, column 2, and
                ' item 16 gives row 0, column 16. Item 0 gives row 0, column 0, but the final draw
                ' is skipped for 0.
                YokokabeItemNumber = ((NEW_ItemNumber - 1) \ 16)         '該当アイテムが描いてある行を求める
                TatekabeItemNumber = ((NEW_ItemNumber - 1) Mod 16) + 1   '該当アイテムの番号を求める

                '選択したブロック範囲を開始位置を設定
                tmp_PrintTarget_Xpoint = MapPartsSize * TatekabeItemNumber
                ' Each sheet row is two parts tall and walls use the upper part; at size 32, item
                ' 18 starts at (64, 64). Because columns count from 1, the first part-wide column
                ' of the sheet is not reached by this formula.
                tmp_PrintTarget_Ypoint = MapPartsSize * 2 * YokokabeItemNumber

            Else                        '処理中のウィンドウが石垣の場合...
                '　画面描画の場合のブロック範囲の開始位置を求める
                YokokabeItemNumber = ((NEW_ItemNumber - 1) \ 16)         '該当アイテムが描いてある行を求める
                TatekabeItemNumber = ((NEW_ItemNumber - 1) Mod 16) + 1   '該当アイテムの番号を求める

                '選択したブロック範囲を開始位置を設定
                tmp_PrintTarget_Xpoint = MapPartsSize * TatekabeItemNumber
                ' Stone walls use the lower part of the same sheet row, so item 18 at size 32
                ' starts at (64, 96).
                tmp_PrintTarget_Ypoint = MapPartsSize * 2 * YokokabeItemNumber + MapPartsSize

            End If


            ZZ_MapWidth = MapPartsSize
            ZZ_MapHeight = MapPartsSize

            '壁を書く場所を設定
            If KabeType = True Then

                '壁の場合
                Kabe_map_point_x = ((Map_X - map_pos_x) * MapPartsSize) + mapyohaku_l - (MapPartsSize \ 2)
                ' The wall piece starts half a part left of the cell so that it is centred on the
                ' cell's left line; for the third column from the window edge, size 32 and a left
                ' margin of 20, x = 3*32 + 20 - 16 = 100.
                Kabe_map_point_y = ((Map_Y - map_pos_y) * MapPartsSize) + mapyohaku_l
            Else
                '石垣の場合
                Kabe_map_point_x = ((Map_X - map_pos_x) * MapPartsSize) + mapyohaku_l
                ' The stone-wall piece starts half a part above the cell so that it is centred on
                ' the cell's top line.
                Kabe_map_point_y = ((Map_Y - map_pos_y) * MapPartsSize) + mapyohaku_l - (MapPartsSize \ 2)
            End If
            Item_Point_x = tmp_PrintTarget_Xpoint   '壁の画像が入っている場所を割り出す
            Item_Point_y = tmp_PrintTarget_Ypoint

            ' Unlike Kabe_map_point, no half-part shift is applied here.
            tmp_Map_point_x = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l
            tmp_Map_point_y = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l


            ' Wall branch: narrow the main piece by style, then by frame position or the inner
            ' flags, then draw the end slivers before the main draw.
            If KabeType = True Then     '壁の場合
                'マップ画面に描かれるパーツ枠の縦幅をスタイルの内容で変更する
                Select Case PrintStyle
                    ' PrintStyle picks a horizontal band of the part: 0 the upper half, 1 the
                    ' lower half, 2 the first strip, 3 the last strip; -1 or any other value keeps
                    ' the whole height. At size 32, style 1 starts 16 down and is 16 tall, and
                    ' style 3 starts 30 down and is 2 tall.
                    Case 0      '描画幅「下」
                        ZZ_MapHeight = ZZ_MapHeight \ 2
                    Case 1      '描画幅「下＋カゲ」
                        tmp_PrintTarget_Ypoint += (MapPartsSize \ 2)
                        ' The screen position moves by the same amount as the source, so the band
                        ' lands where it sits in the full part.
                        Kabe_map_point_y += (MapPartsSize \ 2)
                        ZZ_MapHeight = ZZ_MapHeight \ 2
                    Case 2      '描画幅「石」
                        ' Style 2 keeps only the top strip, 2 pixels at size 32, with no shift.
                        ZZ_MapHeight = (1 * Kabe_SizeOffSet)
                    Case 3      '描画幅「石＋カゲ」
                        tmp_PrintTarget_Ypoint += MapPartsSize - (1 * Kabe_SizeOffSet)
                        Kabe_map_point_y += MapPartsSize - (1 * Kabe_SizeOffSet)
                        ZZ_MapHeight = 1 * Kabe_SizeOffSet
                End Select

                ' Plain placement: only a wall on the left or right frame line is changed here;
                ' one inside the window keeps its style band as is.
                If InsideSw = False Then    '　壁の通常配置の場合（壁の追加情報なし）

                    If Map_X = map_pos_x Then       '壁の描画位置がマップの左外枠と重なった場合...
                        ' On the left frame line only one strip left of the line and everything
                        ' right of it are kept: at size 32 the source and screen move 14 right and
                        ' the width becomes 18.
                        tmp_PrintTarget_Xpoint += (MapPartsSize \ 2) - (1 * Kabe_SizeOffSet)
                        ZZ_MapWidth = ZZ_MapWidth - (MapPartsSize \ 2) + (1 * Kabe_SizeOffSet)
                        Kabe_map_point_x += (MapPartsSize \ 2) - (1 * Kabe_SizeOffSet)

                        '壁の右側に柱がある場合の描画のアイテムを左側に移動
                        gr.FillRectangle(mpbs, 0, Kabe_map_point_y, mapyohaku_l, ZZ_MapHeight)

                        ' The top-left margin corner is painted over only for the top row, and
                        ' only when the top-left edge cell holds neither a vertical nor a
                        ' horizontal wall, clearing whatever was drawn in that corner.
                        If (mapdata_kabe_tate(now_floor, map_pos_y, map_pos_x) = 0 And mapdata_kabe_yoko(now_floor, map_pos_y, map_pos_x) = 0) And Map_Y = map_pos_y Then
                            gr.FillRectangle(mpbs, 0, 0, mapyohaku_l, mapyohaku_l)    '４つ角のうち左上の角を消す
                        End If

                        ' Bottom-left corner: the same test for the bottom row, reading the
                        ' horizontal wall on the line below the last row.
                        If (mapdata_kabe_tate(now_floor, map_pos_y + mapscreen_size_y, map_pos_x) = 0 And mapdata_kabe_yoko(now_floor, map_pos_y + mapscreen_size_y + 1, map_pos_x) = 0) And Map_Y = map_pos_y + mapscreen_size_y Then
                            gr.FillRectangle(mpbs, 0, mapyohaku_l + (MapPartsSize * (mapscreen_size_y + 1)), mapyohaku_l, mapyohaku_r)    '４つ角のうち左下の角を消す
                        End If

                        ' The segment runs from the line point at Map_Y to the one at Map_Y + 1,
                        ' so MapData_OnePoint_Print_joint is called for both ends after the margin
                        ' has been painted over.
                        MapData_OnePoint_Print_joint(Map_X, Map_Y, False, 0, 1)
                        MapData_OnePoint_Print_joint(Map_X, Map_Y + 1, False, 0, 1)

                    ElseIf Map_X = map_pos_x + mapscreen_size_x + 1 Then     '壁の描画位置がマップの右外枠と重なった場合...

                        ' On the right frame line the left half plus one strip is kept without
                        ' moving the start (width 18 at size 32), so the piece stops one strip
                        ' past the line.
                        ZZ_MapWidth = ZZ_MapWidth - (MapPartsSize \ 2) + (1 * Kabe_SizeOffSet)
                        ' Paints the right margin beside the last column over the band's height
                        ' before anything is drawn in it.
                        gr.FillRectangle(mpbs, mapyohaku_l + (MapPartsSize * (mapscreen_size_x + 1)), Kabe_map_point_y, mapyohaku_l, ZZ_MapHeight)

                        ' The top-right and bottom-right margin corners follow the same rules as
                        ' on the left, reading the wall on the frame line and the stone wall of
                        ' the last column.
                        If (mapdata_kabe_tate(now_floor, map_pos_y, map_pos_x + mapscreen_size_x + 1) = 0 And mapdata_kabe_yoko(now_floor, map_pos_y, map_pos_x + mapscreen_size_x) = 0) And Map_Y = map_pos_y Then
                            gr.FillRectangle(mpbs, mapyohaku_l + (MapPartsSize * (mapscreen_size_x + 1)), 0, mapyohaku_r, mapyohaku_l)    '４つ角のうち右上の角を消す
                        End If

                        If (mapdata_kabe_tate(now_floor, map_pos_y + mapscreen_size_y, map_pos_x + mapscreen_size_x + 1) = 0 And mapdata_kabe_yoko(now_floor, map_pos_y + mapscreen_size_y + 1, map_pos_x + mapscreen_size_x) = 0) And Map_Y = map_pos_y + mapscreen_size_y Then
                            gr.FillRectangle(mpbs, mapyohaku_l + (MapPartsSize * (mapscreen_size_x + 1)), mapyohaku_l + (MapPartsSize * (mapscreen_size_y + 1)), mapyohaku_r, mapyohaku_r)    '４つ角のうち右下の角を消す
                        End If

                        ' Joints are requested for column Map_X - 1 with 1 as the fourth argument,
                        ' where the left frame used Map_X and 0.
                        MapData_OnePoint_Print_joint(Map_X - 1, Map_Y, False, 1, 1)
                        MapData_OnePoint_Print_joint(Map_X - 1, Map_Y + 1, False, 1, 1)

                    End If
                Else                        '壁の追加情報が設定されている場合

                    ' Inner placement: PrintType 0 keeps the right half of the part, starting on
                    ' the cell's left line, and PrintType 1 keeps the left half, ending on it. The
                    ' checks below then trim a strip at an end where a stone wall meets the wall.
                    Select Case PrintType
                        Case 0    '縦壁の場合
                            ZZ_MapWidth = ZZ_MapWidth - (MapPartsSize \ 2)
                            tmp_PrintTarget_Xpoint += (MapPartsSize \ 2)
                            Kabe_map_point_x += (MapPartsSize \ 2)

                            Select Case PrintStyle
                                ' Below the first row, a stone wall on this segment's top line
                                ' (mapdata_kabe_yoko at Map_Y, Map_X) costs the piece one strip at
                                ' its top; with style -1 at size 32 a height of 32 becomes 30,
                                ' starting 2 pixels lower.
                                Case -1, 0
                                    'マップエリアの縦壁下の編集で石で縦壁の下に描画する必要がある場合
                                    If Map_Y > map_pos_y Then
                                        If mapdata_kabe_yoko(now_floor, Map_Y, Map_X) <> 0 Then

                                            'アイテムデータ(MapPartsSize * 2)の下のカゲ(MapPartsSize \ 2)を消して一マス石状態(MapPartsSize)にして、描いてみる
                                            tmp_PrintTarget_Ypoint += 1 * Kabe_SizeOffSet     '一行目が消えるので、その分下にずらす
                                            ZZ_MapHeight = ZZ_MapHeight - (1 * Kabe_SizeOffSet)  'ウィンドウ描画上エリアは１マス削る
                                            Kabe_map_point_y += 1 * Kabe_SizeOffSet     '一行目が消えるので、その分下にずらす
                                        End If
                                    End If
                            End Select

                            Select Case PrintStyle
                                ' A stone wall on the bottom line (Map_Y + 1) shortens the piece
                                ' by one strip without moving it, dropping its last strip; the
                                ' guard keeps Map_Y + 1 within the rows the window shows.
                                Case -1, 1
                                    If Map_Y < map_pos_y + mapscreen_size_y + 1 Then
                                        If mapdata_kabe_yoko(now_floor, Map_Y + 1, Map_X) <> 0 Then
                                            ZZ_MapHeight = ZZ_MapHeight - (1 * Kabe_SizeOffSet)  'ウィンドウ描画上エリアは１マス削る
                                        End If
                                    End If
                            End Select
                        ' PrintType 1 keeps the left half without moving it and tests the stone
                        ' walls of the column to the left (Map_X - 1) instead.
                        Case 1    '横壁の場合
                            ZZ_MapWidth = ZZ_MapWidth - (MapPartsSize \ 2)

                            Select Case PrintStyle
                                Case -1, 0
                                    'マップエリアの縦壁下の左隣の地点の描画で、石垣で縦壁の隣の描画の下に描画する必要がある場合
                                    If Map_X > map_pos_x Then
                                        ' The Map_X > map_pos_x test above keeps Map_X - 1 at or
                                        ' right of the window's first column.
                                        If mapdata_kabe_yoko(now_floor, Map_Y, Map_X - 1) <> 0 Then
                                            'アイテムデータ(MapPartsSize * 2)の下のカゲ(MapPartsSize \ 2)を消して一マス石状態(MapPartsSize)にして、描いてみる
                                            tmp_PrintTarget_Ypoint += 1 * Kabe_SizeOffSet     '一行目が消えるので、その分下にずらす
                                            ZZ_MapHeight = ZZ_MapHeight - (1 * Kabe_SizeOffSet)  'ウィンドウ描画上エリアは１マス削る
                                            Kabe_map_point_y += 1 * Kabe_SizeOffSet     '一行目が消えるので、その分下にずらす
                                        End If
                                    End If
                            End Select

                            Select Case PrintStyle
                                Case -1, 1
                                    '隣の壁が横壁の下の地点の地点の描画で、石垣の隣の描画の下に描画する必要がある場合
                                    If (Map_X > map_pos_x And Map_Y < map_pos_y + mapscreen_size_y + 1) AndAlso mapdata_kabe_yoko(now_floor, Map_Y + 1, Map_X - 1) <> 0 Then
                                        ZZ_MapHeight = ZZ_MapHeight - (1 * Kabe_SizeOffSet)
                                        '両方の状態を満たしている場合、描画位置を両状態の場合を足した状態を描画する
                                    End If
                            End Select
                    End Select
                End If


                '角の穴と角の壁の描画の関係をまとめている。
                If NEW_ItemNumber <> 0 Then


                    ' Upper-end slivers are drawn only below the first row and only for styles -1
                    ' and 0, which include the part's upper end.
                    If (Map_Y > map_pos_y And PrintStyle = -1) Or (Map_Y > map_pos_y And PrintStyle = 0) Then
                        ' The KabeOnePut_KabeKagePrintChk flags are only read here; the _2 pieces
                        ' land one strip above the cell's top, and the _1 pieces on its top strip.
                        If KabeOnePut_KabeKagePrintChk_LorU_2 = True Then
                            '-----------2へ描画↑
                            If InsideSw = False Then
                                If KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = True Then
                                    ' CsrputChk_View_base now counts strips of width: 3 with the
                                    ' shadow switch on, 2 without, and 2 on the right frame line
                                    ' whatever the switch says.
                                    CsrputChk_View_base = 3
                                Else
                                    CsrputChk_View_base = 2
                                End If
                                If Map_X = map_pos_x + mapscreen_size_x + 1 Then
                                    CsrputChk_View_base = 2
                                End If
                                ' Cuts a bar one strip tall from the part's top row, starting one
                                ' strip left of its centre; at size 32, origin (64, 64) and shadow
                                ' on, this is (78, 64, 6, 2), drawn 2 pixels left of and 2 above
                                ' the cell's top-left, so it straddles the wall line.
                                clip_rect = New Rectangle(Item_Point_x + MapPartsSize \ 2 - (1 * Kabe_SizeOffSet), Item_Point_y, CsrputChk_View_base * Kabe_SizeOffSet, 1 * Kabe_SizeOffSet)
                                gr.DrawImage(kabe_img, tmp_Map_point_x - (1 * Kabe_SizeOffSet), tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                            Else
                                ' Inner walls: PrintType 0 takes a bar starting exactly at the
                                ' centre, one or two strips wide, matching the right half kept
                                ' earlier; PrintType 1 takes a single strip just left of the
                                ' centre.
                                Select Case PrintType
                                    Case 0
                                        If KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = True Then
                                            CsrputChk_View_base = 2
                                        Else
                                            CsrputChk_View_base = 1
                                        End If

                                        clip_rect = New Rectangle(Item_Point_x + MapPartsSize \ 2, Item_Point_y, CsrputChk_View_base * Kabe_SizeOffSet, 1 * Kabe_SizeOffSet)
                                        gr.DrawImage(kabe_img, tmp_Map_point_x, tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                                    Case 1
                                        clip_rect = New Rectangle(Item_Point_x + MapPartsSize \ 2 - (1 * Kabe_SizeOffSet), Item_Point_y, (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet))
                                        gr.DrawImage(kabe_img, tmp_Map_point_x - (1 * Kabe_SizeOffSet), tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                                End Select
                            End If
                        End If

                        '-----------1へ描画↑
                        If KabeOnePut_KabeKagePrintChk_LorU_1 = True Then
                            ' The _1 bar uses the same cut but lands on the cell's top strip
                            ' instead of one strip above it.
                            If InsideSw = False Then
                                If KabeOnePut_KabeKagePrintChk_LorU_1_KageSw = True Then
                                    CsrputChk_View_base = 3
                                Else
                                    CsrputChk_View_base = 2
                                End If
                                If Map_X = map_pos_x + mapscreen_size_x + 1 Then
                                    CsrputChk_View_base = 2
                                End If
                                clip_rect = New Rectangle(Item_Point_x + MapPartsSize \ 2 - (1 * Kabe_SizeOffSet), Item_Point_y, CsrputChk_View_base * Kabe_SizeOffSet, 1 * Kabe_SizeOffSet)
                                gr.DrawImage(kabe_img, tmp_Map_point_x - (1 * Kabe_SizeOffSet), tmp_Map_point_y, clip_rect, GraphicsUnit.Pixel)
                            Else
                                Select Case PrintType
                                    Case 0
                                        If KabeOnePut_KabeKagePrintChk_LorU_1_KageSw = True Then
                                            CsrputChk_View_base = 2
                                        Else
                                            CsrputChk_View_base = 1
                                        End If
                                        clip_rect = New Rectangle(Item_Point_x + MapPartsSize \ 2, Item_Point_y, CsrputChk_View_base * Kabe_SizeOffSet, 1 * Kabe_SizeOffSet)
                                        gr.DrawImage(kabe_img, tmp_Map_point_x, tmp_Map_point_y, clip_rect, GraphicsUnit.Pixel)
                                    Case 1
                                        clip_rect = New Rectangle(Item_Point_x + MapPartsSize \ 2 - (1 * Kabe_SizeOffSet), Item_Point_y, (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet))
                                        gr.DrawImage(kabe_img, tmp_Map_point_x - (1 * Kabe_SizeOffSet), tmp_Map_point_y, clip_rect, GraphicsUnit.Pixel)
                                End Select
                            End If
                        End If
                    End If

                    '-----------2へ描画↓

                    If (Map_Y < map_pos_y + mapscreen_size_y And PrintStyle = -1) Or (Map_Y < map_pos_y + mapscreen_size_y And PrintStyle = 1) Then
                        ' Lower-end slivers need Map_Y above the window's last row and style -1 or
                        ' 1, which include the part's lower end; they are cut from the last strip
                        ' row of the upper part.
                        If KabeOnePut_KabeKagePrintChk_RorD_2 = True Then
                            If InsideSw = False Then
                                If KabeOnePut_KabeKagePrintChk_RorD_2_KageSw = True Then
                                    CsrputChk_View_base = 3
                                Else
                                    CsrputChk_View_base = 2
                                End If
                                If Map_X = map_pos_x + mapscreen_size_x + 1 Then
                                    CsrputChk_View_base = 2
                                End If
                                ' At size 32, origin (64, 64) and shadow on, the cut is (78, 94,
                                ' 6, 2); the _2 bar is drawn just below the cell, and the _1 bar
                                ' one strip higher, on the cell's bottom strip.
                                clip_rect = New Rectangle(Item_Point_x + MapPartsSize \ 2 - (1 * Kabe_SizeOffSet), (Item_Point_y + MapPartsSize) - (1 * Kabe_SizeOffSet), CsrputChk_View_base * Kabe_SizeOffSet, 1 * Kabe_SizeOffSet)
                                gr.DrawImage(kabe_img, tmp_Map_point_x - (1 * Kabe_SizeOffSet), tmp_Map_point_y + MapPartsSize, clip_rect, GraphicsUnit.Pixel)
                            Else
                                Select Case PrintType
                                    Case 0
                                        If KabeOnePut_KabeKagePrintChk_RorD_2_KageSw = True Then
                                            CsrputChk_View_base = 2
                                        Else
                                            CsrputChk_View_base = 1
                                        End If
                                        clip_rect = New Rectangle(Item_Point_x + MapPartsSize \ 2, (Item_Point_y + MapPartsSize) - (1 * Kabe_SizeOffSet), CsrputChk_View_base * Kabe_SizeOffSet, 1 * Kabe_SizeOffSet)
                                        gr.DrawImage(kabe_img, tmp_Map_point_x, tmp_Map_point_y + MapPartsSize, clip_rect, GraphicsUnit.Pixel)
                                    Case 1
                                        clip_rect = New Rectangle(Item_Point_x + MapPartsSize \ 2 - (1 * Kabe_SizeOffSet), (Item_Point_y + MapPartsSize) - (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet))
                                        gr.DrawImage(kabe_img, tmp_Map_point_x - (1 * Kabe_SizeOffSet), tmp_Map_point_y + MapPartsSize, clip_rect, GraphicsUnit.Pixel)
                                End Select
                            End If
                        End If

                        '-----------1へ描画↓
                        If KabeOnePut_KabeKagePrintChk_RorD_1 = True Then
                            If InsideSw = False Then
                                If KabeOnePut_KabeKagePrintChk_RorD_1_KageSw = True Then
                                    CsrputChk_View_base = 3
                                Else
                                    CsrputChk_View_base = 2
                                End If
                                If Map_X = map_pos_x + mapscreen_size_x + 1 Then
                                    CsrputChk_View_base = 2
                                End If
                                clip_rect = New Rectangle(Item_Point_x + MapPartsSize \ 2 - (1 * Kabe_SizeOffSet), (Item_Point_y + MapPartsSize) - (1 * Kabe_SizeOffSet), CsrputChk_View_base * Kabe_SizeOffSet, 1 * Kabe_SizeOffSet)
                                gr.DrawImage(kabe_img, tmp_Map_point_x - (1 * Kabe_SizeOffSet), tmp_Map_point_y + (MapPartsSize - (1 * Kabe_SizeOffSet)), clip_rect, GraphicsUnit.Pixel)
                            Else
                                Select Case PrintType
                                    Case 0
                                        If KabeOnePut_KabeKagePrintChk_RorD_1_KageSw = True Then
                                            CsrputChk_View_base = 2
                                        Else
                                            CsrputChk_View_base = 1
                                        End If
                                        clip_rect = New Rectangle(Item_Point_x + MapPartsSize \ 2, (Item_Point_y + MapPartsSize) - (1 * Kabe_SizeOffSet), CsrputChk_View_base * Kabe_SizeOffSet, 1 * Kabe_SizeOffSet)
                                        gr.DrawImage(kabe_img, tmp_Map_point_x, tmp_Map_point_y + (MapPartsSize - (1 * Kabe_SizeOffSet)), clip_rect, GraphicsUnit.Pixel)
                                    Case 1
                                        clip_rect = New Rectangle(Item_Point_x + MapPartsSize \ 2 - (1 * Kabe_SizeOffSet), (Item_Point_y + MapPartsSize) - (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet))
                                        gr.DrawImage(kabe_img, tmp_Map_point_x - (1 * Kabe_SizeOffSet), tmp_Map_point_y + (MapPartsSize - (1 * Kabe_SizeOffSet)), clip_rect, GraphicsUnit.Pixel)
                                End Select
                            End If
                        End If
                        '穴部分の角の描画とカゲの描画　ここまで
                        '------------一マス上との関係で斜め下にカゲが描かれる必要がある場合に描画
                        If KabeOnePut_KabeKadoChk = True And Map_X < map_pos_x + mapscreen_size_x + 1 Then
                            ' Corner shadow: one strip-square from just right of the part's centre
                            ' is stamped three times side by side, covering from one strip left of
                            ' the line to two strips right of it, one strip below the cell's
                            ' bottom; this is skipped on the right frame line.
                            clip_rect = New Rectangle(Item_Point_x + MapPartsSize \ 2 + (1 * Kabe_SizeOffSet), (Item_Point_y + MapPartsSize) - (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet))
                            gr.DrawImage(kabe_img, tmp_Map_point_x + (1 * Kabe_SizeOffSet), tmp_Map_point_y + MapPartsSize + (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                            gr.DrawImage(kabe_img, tmp_Map_point_x, tmp_Map_point_y + MapPartsSize + (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                            gr.DrawImage(kabe_img, tmp_Map_point_x - (1 * Kabe_SizeOffSet), tmp_Map_point_y + (MapPartsSize) + (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                        End If
                    End If
                End If

                ' Only whether the flag differs from -1 is used later; Map_X merely marks it as
                ' set.
                If now_StartOrEnd_State = 1 And now_Start_X = Map_X And now_Start_Y = Map_Y Then
                    Kabe_StartOrEnd_Sw = Map_X   'スタート地点が設定されている場所の壁の描画だった場合フラグを設定
                End If

            Else
                '石垣の場合
                Select Case PrintStyle
                    ' Stone walls take vertical bands instead: 0 the left half, 1 the right half,
                    ' 2 the first strip column, 3 the last; -1 or other values keep the full
                    ' width.
                    Case 0      '描画幅「下」
                        ZZ_MapWidth = ZZ_MapWidth \ 2
                    Case 1      '描画幅「下＋カゲ」
                        tmp_PrintTarget_Xpoint += (MapPartsSize \ 2)
                        Kabe_map_point_x += (MapPartsSize \ 2)
                        ZZ_MapWidth = ZZ_MapWidth \ 2
                    Case 2      '描画幅「石」
                        ZZ_MapWidth = (1 * Kabe_SizeOffSet)
                    Case 3      '描画幅「石＋カゲ」
                        tmp_PrintTarget_Xpoint += MapPartsSize - (1 * Kabe_SizeOffSet)
                        Kabe_map_point_x += MapPartsSize - (1 * Kabe_SizeOffSet)
                        ZZ_MapWidth = 1 * Kabe_SizeOffSet
                End Select
                ' Plain placement: only a stone wall on the top or bottom frame line is changed
                ' here.
                If InsideSw = False Then    '　通常配置の場合（追加情報なし）

                    If Map_Y = map_pos_y Then
                        ' On the top frame line only one strip above the line and everything below
                        ' it are kept (moved 14 down and 18 tall at size 32); the top margin is
                        ' then painted over across the piece's width.
                        tmp_PrintTarget_Ypoint += (MapPartsSize \ 2) - (1 * Kabe_SizeOffSet)
                        ZZ_MapHeight = ZZ_MapHeight - (MapPartsSize \ 2) + (1 * Kabe_SizeOffSet)
                        Kabe_map_point_y += (MapPartsSize \ 2) - (1 * Kabe_SizeOffSet)

                        '石垣の描画で下に柱がある場合
                        gr.FillRectangle(mpbs, Kabe_map_point_x, 0, ZZ_MapWidth, mapyohaku_l)

                        ' The top-left and top-right margin corners are painted over only for the
                        ' first and the last column respectively, and only when that edge cell has
                        ' no wall of either kind.
                        If (mapdata_kabe_tate(now_floor, map_pos_y, map_pos_x) = 0 And mapdata_kabe_yoko(now_floor, map_pos_y, map_pos_x) = 0) And Map_X = map_pos_x Then
                            gr.FillRectangle(mpbs, 0, 0, mapyohaku_l, mapyohaku_l)    '４つ角のうち左上の角を消す
                        End If
                        If (mapdata_kabe_tate(now_floor, map_pos_y, map_pos_x + mapscreen_size_x + 1) = 0 And mapdata_kabe_yoko(now_floor, map_pos_y, map_pos_x + mapscreen_size_x) = 0) And Map_X = map_pos_x + mapscreen_size_x Then
                            gr.FillRectangle(mpbs, mapyohaku_l + (MapPartsSize * (mapscreen_size_x + 1)), 0, mapyohaku_r, mapyohaku_l)    '４つ角のうち右上の角を消す
                        End If

                        ' A stone wall spans from the line point at Map_X to the one at Map_X + 1,
                        ' so both ends get MapData_OnePoint_Print_joint.
                        MapData_OnePoint_Print_joint(Map_X, Map_Y, True, 0, 1)
                        MapData_OnePoint_Print_joint(Map_X + 1, Map_Y, True, 0, 1)

                    ElseIf Map_Y = map_pos_y + mapscreen_size_y + 1 Then
                        ' On the bottom frame line the upper half plus one strip is kept without
                        ' moving the start.
                        ZZ_MapHeight = ZZ_MapHeight - (MapPartsSize \ 2) + (1 * Kabe_SizeOffSet)
                        gr.FillRectangle(mpbs, Kabe_map_point_x, mapyohaku_l + (MapPartsSize * (mapscreen_size_y + 1)), ZZ_MapWidth, mapyohaku_r)

                        If (mapdata_kabe_tate(now_floor, map_pos_y + mapscreen_size_y, map_pos_x) = 0 And mapdata_kabe_yoko(now_floor, map_pos_y + mapscreen_size_y + 1, map_pos_x) = 0) And Map_X = map_pos_x Then
                            gr.FillRectangle(mpbs, 0, mapyohaku_l + (MapPartsSize * (mapscreen_size_y + 1)), mapyohaku_l, mapyohaku_r)    '４つ角のうち左下の角を消す
                        End If
                        If (mapdata_kabe_tate(now_floor, map_pos_y + mapscreen_size_y, map_pos_x + mapscreen_size_x + 1) = 0 And mapdata_kabe_yoko(now_floor, map_pos_y + mapscreen_size_y + 1, map_pos_x + mapscreen_size_x) = 0) And Map_X = map_pos_x + mapscreen_size_x Then
                            gr.FillRectangle(mpbs, mapyohaku_l + (MapPartsSize * (mapscreen_size_x + 1)), mapyohaku_l + (MapPartsSize * (mapscreen_size_y + 1)), mapyohaku_r, mapyohaku_r)    '４つ角のうち右下の角を消す
                        End If

                        ' Joints are requested for row Map_Y - 1 with 1 as the fourth argument,
                        ' where the top frame used Map_Y and 0.
                        MapData_OnePoint_Print_joint(Map_X, Map_Y - 1, True, 1, 1)
                        MapData_OnePoint_Print_joint(Map_X + 1, Map_Y - 1, True, 1, 1)

                    End If
                Else                        '石垣の追加情報が設定されている場合

                    ' Inner placement: PrintType 0 keeps the lower half, starting on the cell's
                    ' top line, and PrintType 1 keeps the upper half, ending on it.
                    Select Case PrintType
                        Case 0    '横石垣の場合
                            ZZ_MapHeight = ZZ_MapHeight - (MapPartsSize \ 2)
                            tmp_PrintTarget_Ypoint += (MapPartsSize \ 2)
                            Kabe_map_point_y += (MapPartsSize \ 2)
                        Case 1    '縦石垣の場合
                            ZZ_MapHeight = ZZ_MapHeight - (MapPartsSize \ 2)
                    End Select

                End If

                If NEW_ItemNumber <> 0 Then


                    ' These flags stop the second block from drawing a left or right door sliver,
                    ' and trimming the piece a second time, when the first block has already done
                    ' so for that side.
                    Dim Door_Printed As Boolean = False                         'モニタ描画でドアの水平は描いた事を記録
                    Dim vDoor_Printed As Boolean = False                        'モニタ描画でドアの垂直は描いた事を記録


                    ''''''''''''''''''''''マップエリア''''''''''''''''''''''
                    If (PrintType = 0 And InsideSw = True) Or InsideSw = False Then
                        ' First block, for plain pieces or PrintType 0: a wall on the vertical
                        ' line at the left end (mapdata_kabe_tate at Map_Y, Map_X) gets a sliver
                        ' one strip wide from the part's first column, for styles -1 and 0, which
                        ' include that end.
                        If mapdata_kabe_tate(now_floor, Map_Y, Map_X) <> 0 Then                     '強制的に描画処理をする
                            If (PrintStyle = -1 Or PrintStyle = 0) Then                             '描画設定指定が　１番または設定指定して無い場合に描画を行う

                                If InsideSw = False Then
                                    ' Plain: two strips tall, from one strip above the part's
                                    ' centre, e.g. (64, 110, 2, 4) at size 32 and origin (64, 96),
                                    ' drawn from one strip above the cell top. Inner: a single
                                    ' strip from the centre, drawn at the cell top.
                                    clip_rect = New Rectangle(Item_Point_x, Item_Point_y + (MapPartsSize \ 2) - (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet), (2 * Kabe_SizeOffSet))
                                    gr.DrawImage(kabe_img, tmp_Map_point_x, tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                                Else
                                    clip_rect = New Rectangle(Item_Point_x, Item_Point_y + (MapPartsSize \ 2), (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet))
                                    gr.DrawImage(kabe_img, tmp_Map_point_x, tmp_Map_point_y, clip_rect, GraphicsUnit.Pixel)
                                End If

                                ' The same strip is cut from the left of the main piece, so the
                                ' final draw leaves the sliver as drawn.
                                tmp_PrintTarget_Xpoint += (1 * Kabe_SizeOffSet)
                                ZZ_MapWidth = ZZ_MapWidth - (1 * Kabe_SizeOffSet)
                                Kabe_map_point_x += (1 * Kabe_SizeOffSet)

                                Door_Printed = True                                                     'ドアを書いたのフラグ
                            End If
                        End If

                        ' A wall on the right end's line (Map_X + 1) gets the matching sliver from
                        ' the part's last column, drawn in the cell's last strip column; the main
                        ' piece only loses width, since its right end is what gets dropped.
                        If mapdata_kabe_tate(now_floor, Map_Y, Map_X + 1) <> 0 Then                 '強制的に描画処理をする
                            If PrintStyle = -1 Or PrintStyle = 1 Then                               '描画設定指定が　２番または設定指定して無い場合に描画を行う

                                If InsideSw = False Then
                                    clip_rect = New Rectangle(Item_Point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), Item_Point_y + (MapPartsSize \ 2) - (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet), (2 * Kabe_SizeOffSet))
                                    gr.DrawImage(kabe_img, tmp_Map_point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                                Else
                                    clip_rect = New Rectangle(Item_Point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), Item_Point_y + (MapPartsSize \ 2), (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet))
                                    gr.DrawImage(kabe_img, tmp_Map_point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), tmp_Map_point_y, clip_rect, GraphicsUnit.Pixel)
                                End If

                                ZZ_MapWidth = ZZ_MapWidth - (1 * Kabe_SizeOffSet)

                                vDoor_Printed = True                                                    'ドアを書いたのフラグ
                            End If
                        End If
                        '-----------------------------------------------------------------------------------
                        'マップエリア時の右上の描画と描画がかぶらないように描画を調整をする。
                    End If

                    ''''''''''''''''''''''モニタエリア''''''''''''''''''''''
                    If (PrintType = 1 And InsideSw = True) Or InsideSw = False Then             'モニタの処理が必要な場合

                        ' Second block, for plain pieces or PrintType 1: below the first row it
                        ' looks at walls on the row above (Map_Y - 1) at the same two ends.
                        If Map_Y > map_pos_y Then

                            '-----------------------------------------------------------------------------------
                            If mapdata_kabe_tate(now_floor, Map_Y - 1, Map_X) <> 0 And Door_Printed = False Then
                                '上のドアを描いてないかつ描画フラグがドアを表す場合、左の点のドアを描いたフラグがたっていない時描画する
                                '縦ドアの上の点を描く場合、横ドアが描かれる地点では描かない。（描かれるので）
                                'そして、横ドアを描いていない場合に描く

                                '描画部分と描画一が同じになってしまう箇所を解除するように実行する。
                                If (PrintStyle = -1 Or PrintStyle = 0) Then          '描画設定指定が　１番または設定指定して無い場合に描画を行う

                                    ' Same slivers as in the first block, but the inner variant is
                                    ' drawn one strip higher, starting a strip above the cell's
                                    ' top line.
                                    If InsideSw = False Then
                                        clip_rect = New Rectangle(Item_Point_x, Item_Point_y + (MapPartsSize \ 2) - (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet), (2 * Kabe_SizeOffSet))
                                        gr.DrawImage(kabe_img, tmp_Map_point_x, tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                                    Else
                                        clip_rect = New Rectangle(Item_Point_x, Item_Point_y + (MapPartsSize \ 2), (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet))
                                        gr.DrawImage(kabe_img, tmp_Map_point_x, tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                                    End If
                                    ' The left trim repeats here; Door_Printed keeps it from
                                    ' happening twice for the same piece.
                                    tmp_PrintTarget_Xpoint += 1 * Kabe_SizeOffSet
                                    ZZ_MapWidth -= 1 * Kabe_SizeOffSet
                                    Kabe_map_point_x += 1 * Kabe_SizeOffSet
                                End If
                            End If
                            '--------------------------
                            If mapdata_kabe_tate(now_floor, Map_Y - 1, Map_X + 1) <> 0 And vDoor_Printed = False Then                  '追加情報の設定により値が設定されている場合のみ描画を行う
                                '描画部分と描画一が同じになってしまう箇所を解除するように実行する。
                                If (PrintStyle = -1 Or PrintStyle = 1) Then                     '描画設定指定が　２番または設定指定して無い場合に描画を行う

                                    If InsideSw = False Then
                                        clip_rect = New Rectangle(Item_Point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), Item_Point_y + (MapPartsSize \ 2) - (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet), (2 * Kabe_SizeOffSet))
                                        gr.DrawImage(kabe_img, tmp_Map_point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                                    Else
                                        clip_rect = New Rectangle(Item_Point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), Item_Point_y + (MapPartsSize \ 2), (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet))
                                        gr.DrawImage(kabe_img, tmp_Map_point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                                    End If

                                    ' Right trim, guarded by vDoor_Printed in the same way.
                                    ZZ_MapWidth -= 1 * Kabe_SizeOffSet
                                End If
                            End If
                        End If
                    End If
                    '-----------------------------------------------------------------------------------

                    If NEW_ItemNumber <> 0 Then
                        ''''''''''''''''''''''マップエリア''''''''''''''''''''''
                        '左
                        If (Map_X > map_pos_x And PrintStyle = -1) Or (Map_X > map_pos_x And PrintStyle = 0) Then
                            ' Left-end shadow slivers need Map_X right of the window's first
                            ' column and style -1 or 0; the bars here stand upright, one strip
                            ' wide and cut from the part's first column.
                            If KabeOnePut_KabeKagePrintChk_LorU_2 = True Then

                                '壁描画情報から
                                If InsideSw = False Then
                                    If KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = True Then

                                        ' CsrputChk_View_base counts strips of height here: 3 with
                                        ' the shadow switch on, 2 without, and 2 on the bottom
                                        ' frame line.
                                        CsrputChk_View_base = 3
                                    Else
                                        CsrputChk_View_base = 2
                                    End If
                                    If Map_Y = map_pos_y + mapscreen_size_y + 1 Then
                                        CsrputChk_View_base = 2
                                    End If
                                    ' At size 32, origin (64, 96) and shadow on, the cut is (64,
                                    ' 110, 2, 6), drawn one strip left of and one above the cell's
                                    ' top-left, so the _2 bar stands just outside the cell's left
                                    ' line.
                                    clip_rect = New Rectangle(Item_Point_x, Item_Point_y + (MapPartsSize \ 2) - (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet), (CsrputChk_View_base * Kabe_SizeOffSet))
                                    gr.DrawImage(kabe_img, tmp_Map_point_x - (1 * Kabe_SizeOffSet), tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                                Else        '追加情報先に描画を行う場合

                                    '壁描画情報から
                                    If KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = True Then

                                        ' Inner pieces with the shadow switch on are two strips
                                        ' tall, cut back to one when a wall stands on this left
                                        ' line, a stone wall continues to the left, or the piece
                                        ' is on the bottom frame line.
                                        CsrputChk_View_base = 2
                                        CsrputChk_View_base_y = 0
                                        If (mapdata_kabe_tate(now_floor, Map_Y, Map_X) <> 0) Then

                                            CsrputChk_View_base = 1
                                        ElseIf (Map_X > map_pos_x) AndAlso (mapdata_kabe_yoko(now_floor, Map_Y, Map_X - 1) <> 0) Then
                                            CsrputChk_View_base = 1
                                        End If
                                        If Map_Y = map_pos_y + mapscreen_size_y + 1 Then
                                            CsrputChk_View_base = 1
                                        End If
                                    Else
                                        ' Without the shadow switch the bar is one strip tall,
                                        ' lifted by one strip for PrintType 1, the upper half.
                                        CsrputChk_View_base = 1
                                        If PrintType = 0 Then
                                            CsrputChk_View_base_y = 0
                                        Else
                                            CsrputChk_View_base_y = (1 * Kabe_SizeOffSet)        'モニタの上に位置する際は下にしたカゲを消す
                                        End If
                                    End If
                                    ' The inner cut starts exactly at the part's centre row rather
                                    ' than one strip above it.
                                    clip_rect = New Rectangle(Item_Point_x, Item_Point_y + (MapPartsSize \ 2), (1 * Kabe_SizeOffSet), CsrputChk_View_base * Kabe_SizeOffSet)
                                    gr.DrawImage(kabe_img, tmp_Map_point_x - (1 * Kabe_SizeOffSet), tmp_Map_point_y - CsrputChk_View_base_y, clip_rect, GraphicsUnit.Pixel)
                                End If
                            End If

                            '-----------------------------------------------------------------------------------------------------

                            If KabeOnePut_KabeKagePrintChk_LorU_1 = True Then

                                '壁描画情報から
                                If InsideSw = False Then

                                    ' The _1 variant uses the same cut but is drawn on the cell's
                                    ' first strip column instead of one strip outside it.
                                    If KabeOnePut_KabeKagePrintChk_LorU_1_KageSw = True Then

                                        CsrputChk_View_base = 3
                                    Else
                                        CsrputChk_View_base = 2
                                    End If
                                    If Map_Y = map_pos_y + mapscreen_size_y + 1 Then
                                        CsrputChk_View_base = 2
                                    End If

                                    clip_rect = New Rectangle(Item_Point_x, Item_Point_y + (MapPartsSize \ 2) - (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet), (CsrputChk_View_base * Kabe_SizeOffSet))
                                    gr.DrawImage(kabe_img, tmp_Map_point_x, tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                                Else        '追加情報先に描画を行う場合

                                    '壁描画情報から
                                    If KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = True Then

                                        CsrputChk_View_base = 2
                                        CsrputChk_View_base_y = 0
                                        If (mapdata_kabe_tate(now_floor, Map_Y, Map_X) <> 0) Then

                                            CsrputChk_View_base = 1
                                        ElseIf (Map_X > map_pos_x) AndAlso (mapdata_kabe_yoko(now_floor, Map_Y, Map_X - 1) <> 0) Then
                                            CsrputChk_View_base = 1
                                        End If
                                        If Map_Y = map_pos_y + mapscreen_size_y + 1 Then
                                            CsrputChk_View_base = 1
                                        End If
                                    Else
                                        CsrputChk_View_base = 1
                                        If PrintType = 0 Then
                                            CsrputChk_View_base_y = 0
                                        Else
                                            CsrputChk_View_base_y = (1 * Kabe_SizeOffSet)        'モニタの上に位置する際は下にしたカゲを消す
                                        End If
                                    End If
                                    clip_rect = New Rectangle(Item_Point_x, Item_Point_y + (MapPartsSize \ 2), (1 * Kabe_SizeOffSet), CsrputChk_View_base * Kabe_SizeOffSet)
                                    gr.DrawImage(kabe_img, tmp_Map_point_x, tmp_Map_point_y - CsrputChk_View_base_y, clip_rect, GraphicsUnit.Pixel)
                                End If
                            End If

                        End If
                        ''''''''''''''''''''''マップエリア''''''''''''''''''''''
                        If (Map_X < map_pos_x + mapscreen_size_x And PrintStyle = -1) Or (Map_X < map_pos_x + mapscreen_size_x And PrintStyle = 1) Then
                            '右
                            '壁描画情報から
                            If KabeOnePut_KabeKagePrintChk_RorD_2 = True Then
                                ' Right-end slivers need Map_X left of the window's last column
                                ' and style -1 or 1; they are cut from the part's last strip
                                ' column, with _2 drawn just right of the cell and _1 on its last
                                ' strip column.
                                If InsideSw = False Then

                                    If KabeOnePut_KabeKagePrintChk_RorD_2_KageSw = True Then

                                        CsrputChk_View_base = 3
                                    Else
                                        CsrputChk_View_base = 2
                                    End If

                                    If Map_Y = map_pos_y + mapscreen_size_y + 1 Then
                                        CsrputChk_View_base = 2
                                    End If
                                    clip_rect = New Rectangle(Item_Point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), Item_Point_y + (MapPartsSize \ 2) - (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet), CsrputChk_View_base * Kabe_SizeOffSet)
                                    gr.DrawImage(kabe_img, tmp_Map_point_x + (MapPartsSize), tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                                Else        '追加情報先に描画を行う場合
                                    '壁描画情報から
                                    If KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = True Then

                                        ' The inner right-end height rules test the wall on the
                                        ' right line (Map_X + 1) and the stone wall to the right,
                                        ' in place of the left ones.
                                        CsrputChk_View_base = 2
                                        CsrputChk_View_base_y = 0
                                        If (mapdata_kabe_tate(now_floor, Map_Y, Map_X + 1) <> 0) Then

                                            CsrputChk_View_base = 1
                                        ElseIf (Map_X < map_pos_x + mapscreen_size_x) AndAlso (mapdata_kabe_yoko(now_floor, Map_Y, Map_X + 1) <> 0) Then
                                            CsrputChk_View_base = 1
                                        End If
                                        If Map_Y = map_pos_y + mapscreen_size_y + 1 Then
                                            CsrputChk_View_base = 1
                                        End If
                                    Else
                                        CsrputChk_View_base = 1
                                        If PrintType = 0 Then
                                            CsrputChk_View_base_y = 0
                                        Else
                                            CsrputChk_View_base_y = (1 * Kabe_SizeOffSet)        'モニタの上に位置する際は下にしたカゲを消す
                                        End If
                                    End If
                                    clip_rect = New Rectangle(Item_Point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), Item_Point_y + (MapPartsSize \ 2), (1 * Kabe_SizeOffSet), CsrputChk_View_base * Kabe_SizeOffSet)
                                    gr.DrawImage(kabe_img, tmp_Map_point_x + (MapPartsSize), tmp_Map_point_y - CsrputChk_View_base_y, clip_rect, GraphicsUnit.Pixel)
                                End If
                            End If

                            '壁描画情報から
                            If KabeOnePut_KabeKagePrintChk_RorD_1 = True Then

                                If InsideSw = False Then
                                    If KabeOnePut_KabeKagePrintChk_RorD_1_KageSw = True Then

                                        CsrputChk_View_base = 3
                                    Else
                                        CsrputChk_View_base = 2
                                    End If

                                    If Map_Y = map_pos_y + mapscreen_size_y + 1 Then
                                        CsrputChk_View_base = 2
                                    End If
                                    clip_rect = New Rectangle(Item_Point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), Item_Point_y + (MapPartsSize \ 2) - (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet), CsrputChk_View_base * Kabe_SizeOffSet)
                                    gr.DrawImage(kabe_img, tmp_Map_point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                                Else        '追加情報先に描画を行う場合
                                    '壁描画情報から
                                    If KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = True Then

                                        CsrputChk_View_base = 2
                                        CsrputChk_View_base_y = 0
                                        If (mapdata_kabe_tate(now_floor, Map_Y, Map_X + 1) <> 0) Then

                                            CsrputChk_View_base = 1
                                        ElseIf (Map_X < map_pos_x + mapscreen_size_x) AndAlso (mapdata_kabe_yoko(now_floor, Map_Y, Map_X + 1) <> 0) Then
                                            CsrputChk_View_base = 1
                                        End If
                                        If Map_Y = map_pos_y + mapscreen_size_y + 1 Then
                                            CsrputChk_View_base = 1
                                        End If
                                    Else
                                        CsrputChk_View_base = 1
                                        If PrintType = 0 Then
                                            CsrputChk_View_base_y = 0
                                        Else
                                            CsrputChk_View_base_y = (1 * Kabe_SizeOffSet)        'モニタの上に位置する際は下にしたカゲを消す
                                        End If
                                    End If
                                    clip_rect = New Rectangle(Item_Point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), Item_Point_y + (MapPartsSize \ 2), (1 * Kabe_SizeOffSet), CsrputChk_View_base * Kabe_SizeOffSet)
                                    gr.DrawImage(kabe_img, tmp_Map_point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), tmp_Map_point_y - CsrputChk_View_base_y, clip_rect, GraphicsUnit.Pixel)
                                End If
                            End If


                            '一マス隣の情報でカゲが描かれる必要がある場合に描画
                            If KabeOnePut_KabeKadoChk = True And Map_Y < map_pos_y + mapscreen_size_y + 1 Then
                                ' Corner shadow: one strip-square from the part's last column, a
                                ' strip below its centre, is stamped three times in a column one
                                ' strip right of the cell, covering from one strip above the top
                                ' line to two strips below it; this is skipped on the bottom frame
                                ' line.
                                clip_rect = New Rectangle(Item_Point_x + (MapPartsSize - (1 * Kabe_SizeOffSet)), Item_Point_y + (MapPartsSize \ 2) + (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet), (1 * Kabe_SizeOffSet))
                                gr.DrawImage(kabe_img, tmp_Map_point_x + (MapPartsSize) + (1 * Kabe_SizeOffSet), tmp_Map_point_y + (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                                gr.DrawImage(kabe_img, tmp_Map_point_x + (MapPartsSize) + (1 * Kabe_SizeOffSet), tmp_Map_point_y, clip_rect, GraphicsUnit.Pixel)
                                gr.DrawImage(kabe_img, tmp_Map_point_x + (MapPartsSize) + (1 * Kabe_SizeOffSet), tmp_Map_point_y - (1 * Kabe_SizeOffSet), clip_rect, GraphicsUnit.Pixel)
                            End If
                        End If

                    End If

                End If




                ' Same start-point test as in the wall branch.
                If now_StartOrEnd_State = 1 And now_Start_X = Map_X And now_Start_Y = Map_Y Then
                    Kabe_StartOrEnd_Sw = Map_X   'スタート地点が設定されている場所の壁の描画だった場合フラグを設定
                End If

            End If

            ' The main piece, after every trim, is drawn last. For item 0 nothing is cut from
            ' kabe_img, so such a call can only paint over margins and request joints.
            If NEW_ItemNumber <> 0 Then
                clip_rect = New Rectangle(tmp_PrintTarget_Xpoint, tmp_PrintTarget_Ypoint, ZZ_MapWidth, ZZ_MapHeight)
                '描画処理
                gr.DrawImage(kabe_img, Kabe_map_point_x, Kabe_map_point_y, clip_rect, GraphicsUnit.Pixel)
            End If

            '壁や石垣がマップのスタート地点と同位置にある場合、
            'スタート地点をRedrawする必要がある場合は、ここで処理をする
            If Kabe_StartOrEnd_Sw <> -1 And now_StartOrEnd_ItemMode = 0 Then
                ' Redraws the start marker over the wall just drawn, only while
                ' now_StartOrEnd_ItemMode is 0, passing now_StartOrEnd_KabeType and True.
                MapScreen_Box_Print(Map_X, Map_Y, 0, now_StartOrEnd_KabeType, True)
            End If

            ' Releases the Graphics and the background brush made at the top.
            gr.Dispose()
            mpbs.Dispose()

        End If

    End Sub
End Class
