' Paints single map cells and wall end pieces into the bitmap held by MapScreen.Image, and works
' out which pieces and shadows a cell's wall needs. Each of the two painting methods turns a map
' coordinate into a pixel with (coordinate - map_pos) * MapPartsSize + mapyohaku_l. It then cuts a
' source rectangle from a sprite sheet laid out 16 tiles per row and copies it with
' Graphics.DrawImage. Their mode arguments let a caller build one cell from several layered calls.
' All methods read the shared view state (now_floor, map_pos_x/y, mapscreen_size_x/y,
' MapPartsSize) and the mapdata_* arrays indexed (floor, Y, X).
' MapData_OnePoint_Print_KabePrintChk paints nothing: it only overwrites the KabeOnePut_* fields,
' which hold its result for one cell until the next call.
Option Strict Off
Option Explicit On

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form


    'ワンポイント壁描画用

    'マップ上の1ポイントを描画

    Private Sub MapData_OnePoint_Print_Yuka(Map_X As Integer, Map_Y As Integer, PrintType As Integer, ItemNumberYuka As Integer, ItemNumberSpace As Integer, ItemNumberObject As Integer, ItemSw As Integer)

        'PrintTypeは壁描画タイプ（-1は普通に配置）　
        'ItemNumberYuka（0〜）は床
        'ItemNumberSpace（0〜）は障害物
        'ItemNumberObject（0〜）はオブジェクト
        'ItemSwは近道表示モードの時だけ使用（0=床のみ表示　1=障害物とオブジェクト表示 2=名前表示）

        Dim PartsType_Yuka As Integer
        ' Draws one cell in layers: floor, obstacle and object, DM wall overlay, message mark,
        ' current-position arrow, text label and red target frame. ItemSw selects the pass. ItemSw
        ' 0 draws the floor, the DM wall overlay, and also the items when PartsNarabiSw is 1.
        ' ItemSw 1 draws the items when PartsNarabiSw is 0, plus the message mark, arrow and
        ' label. ItemSw 2 draws only the message mark. The target frame does not depend on ItemSw.
        ' ss and pt hold the destination of the cell's top-left pixel, later shifted by PrintType.
        Dim ww, ss As Integer
        Dim x As Integer
        Dim y As Integer

        Dim mojiname As String
        Dim fontsize As Integer

        Dim tr1, tg1, pt As Integer

        ' DeepPink is the transparency key for the label and target bitmaps below; every pixel of
        ' that colour in them is removed by MakeTransparent before they are copied to the map.
        Dim pcolor As New SolidBrush(Color.DeepPink)

        Dim mojiColor As New SolidBrush(Color.Black)

        Dim Str_Font As Font

        ' Drawing through g changes MapScreen.Image in place, so every layer below lands directly
        ' in the displayed map bitmap.
        Dim g As Graphics = Graphics.FromImage(MapScreen.Image)

        Dim rect01, rect02, rect03, rect04, rect05, rect06 As Rectangle

        Dim wall_size As Integer

        Dim ivysw As Boolean


        ' The visible window is inclusive at both ends: with map_pos_x 10 and mapscreen_size_x 20,
        ' columns 10 to 30 are drawn, and 9 or 31 return at once.
        If Map_X < map_pos_x Or Map_X > map_pos_x + mapscreen_size_x Or Map_Y < map_pos_y Or Map_Y > map_pos_y + mapscreen_size_y Then Exit Sub

        ' With floors switched off, tile 0 of yuka_img is drawn instead, and the wall test below
        ' sees 0 rather than the cell's value.
        If YukaPrintSw = False Then
            ItemNumberYuka = 0
        End If

        ' Values above MapType_PlusNum mark wall-type floor cells. Their floor is drawn as tile 0,
        ' and ivysw records that the floor may have to be left out entirely; that is decided later
        ' from MapType_KabeStyle.
        If ItemNumberYuka > MapType_PlusNum Then
            ItemNumberYuka = 0
            ivysw = True
        Else
            ivysw = False
        End If

        '画像位置の設定(0から開始)
        '床
        PartsType_Yuka = ItemNumberYuka \ 16

        ' Floor tiles are numbered from 0, with 16 per row. For ItemNumberYuka 35, the row is 35 \
        ' 16 = 2 and the column is 35 Mod 16 = 3, so the source corner is (3 * MapPartsSize, 2 *
        ' MapPartsSize).
        ww = ItemNumberYuka Mod 16

        x = MapPartsSize * ww
        y = MapPartsSize * PartsType_Yuka

        '障害物
        If SpacePrintSw = False Then
            ItemNumberSpace = 0
        End If

        ' Obstacle numbers start at 1, and the sheet skips column 0. Number 1 gives row 0, column
        ' 1; 16 gives row 0, column 16; 17 gives row 1, column 1. Number 0 works out to row 0,
        ' column 0, but every draw below skips 0.
        PartsType_Yuka = (ItemNumberSpace - 1) \ 16

        ww = (ItemNumberSpace - 1) Mod 16 + 1

        Dim x2 As Integer
        Dim y2 As Integer

        x2 = MapPartsSize * ww
        y2 = MapPartsSize * PartsType_Yuka

        'オブジェクト
        If ObjectPrintSw = False Then
            ItemNumberObject = 0
        End If

        ' Objects use the same 1-based layout as obstacles, applied to object_img.
        PartsType_Yuka = (ItemNumberObject - 1) \ 16

        ww = (ItemNumberObject - 1) Mod 16 + 1

        Dim x3 As Integer
        Dim y3 As Integer

        x3 = MapPartsSize * ww
        y3 = MapPartsSize * PartsType_Yuka

        '障害物,オブジェクト(ダミー用）
        Dim x4 As Integer
        Dim y4 As Integer

        ' Message marks, DM wall overlays, arrows and the label and target bitmaps each keep their
        ' single tile at the image's top-left, so their source corners stay at (0, 0) before
        ' PrintType shifts them.
        x4 = 0
        y4 = 0


        '重ね合わせ用ダミーポイント
        Dim x5 As Integer
        Dim y5 As Integer

        x5 = 0
        y5 = 0

        'kabeのサイズ
        Dim x6 As Integer
        Dim y6 As Integer

        x6 = 0
        y6 = 0


        'マップ上の表示位置
        ss = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l
        ' Destination of the cell's top-left pixel; mapyohaku_l is added on both axes. Example:
        ' MapPartsSize 24, map_pos_y 5, Map_Y 7 and mapyohaku_l 8 give pt = 2 * 24 + 8 = 56.
        pt = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l

        '壁描画位置調整
        Select Case PrintType
            ' -1 copies whole tiles. 0 and 3 keep the source's top or left half at the cell
            ' origin. 1 and 2 take the right or bottom half and push ss or pt by the same half, so
            ' the half lands where it sits in a full cell. Example with 32-pixel tiles and
            ' PrintType 1: source x + 16, width 16, and ss + 16, so only the cell's right half is
            ' overwritten.
            Case -1
                '通常描画
                rect01 = New Rectangle(x, y, MapPartsSize, MapPartsSize)
                rect02 = New Rectangle(x2, y2, MapPartsSize, MapPartsSize)
                rect03 = New Rectangle(x3, y3, MapPartsSize, MapPartsSize)
                rect04 = New Rectangle(x4, y4, MapPartsSize, MapPartsSize)
                rect05 = New Rectangle(x5, y5, MapPartsSize, MapPartsSize)
                rect06 = New Rectangle(x6, y6, MapPartsSize, MapPartsSize)
            Case 0
                '上半分
                rect01 = New Rectangle(x, y, MapPartsSize, MapPartsSize \ 2)
                rect02 = New Rectangle(x2, y2, MapPartsSize, MapPartsSize \ 2)
                rect03 = New Rectangle(x3, y3, MapPartsSize, MapPartsSize \ 2)
                rect04 = New Rectangle(x4, y4, MapPartsSize, MapPartsSize \ 2)
                rect05 = New Rectangle(x5, y5, MapPartsSize, MapPartsSize \ 2)
                rect06 = New Rectangle(x6, y6, MapPartsSize, MapPartsSize \ 2)
            Case 1
                '右半分
                rect01 = New Rectangle(x + MapPartsSize \ 2, y, MapPartsSize \ 2, MapPartsSize)
                rect02 = New Rectangle(x2 + MapPartsSize \ 2, y2, MapPartsSize \ 2, MapPartsSize)
                rect03 = New Rectangle(x3 + MapPartsSize \ 2, y3, MapPartsSize \ 2, MapPartsSize)
                rect04 = New Rectangle(x4 + MapPartsSize \ 2, y4, MapPartsSize \ 2, MapPartsSize)
                rect05 = New Rectangle(x5 + MapPartsSize \ 2, y5, MapPartsSize \ 2, MapPartsSize)
                rect06 = New Rectangle(x6 + MapPartsSize \ 2, y6, MapPartsSize \ 2, MapPartsSize)
                ss = ss + MapPartsSize \ 2
            Case 2
                '下半分
                rect01 = New Rectangle(x, y + MapPartsSize \ 2, MapPartsSize, MapPartsSize \ 2)
                rect02 = New Rectangle(x2, y2 + MapPartsSize \ 2, MapPartsSize, MapPartsSize \ 2)
                rect03 = New Rectangle(x3, y3 + MapPartsSize \ 2, MapPartsSize, MapPartsSize \ 2)
                rect04 = New Rectangle(x4, y4 + MapPartsSize \ 2, MapPartsSize, MapPartsSize \ 2)
                rect05 = New Rectangle(x5, y5 + MapPartsSize \ 2, MapPartsSize, MapPartsSize \ 2)
                rect06 = New Rectangle(x6, y6 + MapPartsSize \ 2, MapPartsSize, MapPartsSize \ 2)
                pt = pt + MapPartsSize \ 2
            Case 3
                '左半分
                rect01 = New Rectangle(x, y, MapPartsSize \ 2, MapPartsSize)
                rect02 = New Rectangle(x2, y2, MapPartsSize \ 2, MapPartsSize)
                rect03 = New Rectangle(x3, y3, MapPartsSize \ 2, MapPartsSize)
                rect04 = New Rectangle(x4, y4, MapPartsSize \ 2, MapPartsSize)
                rect05 = New Rectangle(x5, y5, MapPartsSize \ 2, MapPartsSize)
                rect06 = New Rectangle(x6, y6, MapPartsSize \ 2, MapPartsSize)
        End Select

        'アイテムの描画処理(1つの枠に1コマの時)

        If ivysw = True Then
            ' The lookup uses the stored floor value rather than ItemNumberYuka: a stored value of
            ' MapType_PlusNum + 3 reads MapType_KabeStyle(2). Style 1 clears ivysw, so floor tile
            ' 0 is still drawn under the wall. Any other style leaves the floor undrawn in this
            ' pass.
            If MapType_KabeStyle(mapdata_yuka(now_floor, Map_Y, Map_X) - MapType_PlusNum - 1) = 1 Then
                ivysw = False
            End If
        End If

        '床を描画
        If ItemSw = 0 And ivysw = False Then
            ' With PartsNarabiSw 1, the items go in the same pass as the floor. Obstacles whose
            ' ViewParts_Space_Code is nonzero are drawn under the object, and those with code 0
            ' are drawn over it.
            Call g.DrawImage(yuka_img, ss, pt, rect01, GraphicsUnit.Pixel)
            If PartsNarabiSw = 1 Then
                If ItemNumberSpace <> 0 Then
                    If ViewParts_Space_Code(ItemNumberSpace) <> 0 Then
                        Call g.DrawImage(space_img, ss, pt, rect02, GraphicsUnit.Pixel)
                    End If
                End If
                If ItemNumberObject <> 0 Then
                    Call g.DrawImage(object_img, ss, pt, rect03, GraphicsUnit.Pixel)
                End If
                If ItemNumberSpace <> 0 Then
                    If ViewParts_Space_Code(ItemNumberSpace) = 0 Then
                        Call g.DrawImage(space_img, ss, pt, rect02, GraphicsUnit.Pixel)
                    End If
                End If
            End If
        End If


        '壁の表示
        If ItemSw = 0 Then
            ' Only style 0 walls get the DM overlay. PartsTypeBackColor(PartsType) 1 selects
            ' DM_Kabe2_img, and every other value selects DM_Kabe1_img. The overlay uses rect05,
            ' so PrintType crops it like the floor.
            If mapdata_yuka(now_floor, Map_Y, Map_X) > MapType_PlusNum Then
                If MapType_KabeStyle(mapdata_yuka(now_floor, Map_Y, Map_X) - MapType_PlusNum - 1) = 0 Then
                    Select Case PartsTypeBackColor(PartsType)
                        Case 0
                            Call g.DrawImage(DM_Kabe1_img, ss, pt, rect05, GraphicsUnit.Pixel)
                        Case 1
                            Call g.DrawImage(DM_Kabe2_img, ss, pt, rect05, GraphicsUnit.Pixel)
                        Case Else
                            Call g.DrawImage(DM_Kabe1_img, ss, pt, rect05, GraphicsUnit.Pixel)
                    End Select
                End If
            End If
        End If


        ' With PartsNarabiSw 0, the items are drawn in the ItemSw 1 pass, split around the message
        ' mark: code-nonzero obstacles first, then the object, then the mark, then code-0
        ' obstacles on top of the mark.
        If ItemNumberSpace <> 0 And ItemSw = 1 And PartsNarabiSw = 0 Then
            If ViewParts_Space_Code(ItemNumberSpace) <> 0 Then
                Call g.DrawImage(space_img, ss, pt, rect02, GraphicsUnit.Pixel)
            End If
        End If
        If ItemNumberObject <> 0 And ItemSw = 1 And PartsNarabiSw = 0 Then
            Call g.DrawImage(object_img, ss, pt, rect03, GraphicsUnit.Pixel)
        End If

        'メッセージマーク表示(いずれかのボタンが押されている時)
        If ItemSw = 1 Or ItemSw = 2 Then
            ' MessageMarkType picks one of two mark images. Any other value draws no mark, even
            ' when MessageIndex is set for the cell.
            If MessageIndex(now_floor, Map_Y, Map_X) <> 0 Then
                Select Case MessageMarkType
                    Case 0
                        Call g.DrawImage(MessageMark_img, ss, pt, rect04, GraphicsUnit.Pixel)
                    Case 1
                        Call g.DrawImage(MessageMark2_img, ss, pt, rect04, GraphicsUnit.Pixel)
                End Select
            End If

        End If

        ' Drawn after the message mark, so obstacles with code 0 cover it.
        If ItemNumberSpace <> 0 And ItemSw = 1 And PartsNarabiSw = 0 Then
            If ViewParts_Space_Code(ItemNumberSpace) = 0 Then
                Call g.DrawImage(space_img, ss, pt, rect02, GraphicsUnit.Pixel)
            End If
        End If


        '自同中座標を合わせる
        If NowPos_PrintSw = True And NowPos_Floor = now_floor And NowPos_X = Map_X And NowPos_Y = Map_Y And ItemSw = 1 Then
            '座標と目標点が一致している時
            Select Case NowPos_Muki
                ' The arrow appears only in the ItemSw 1 pass, on the exact cell and floor given
                ' by NowPos. NowPos_Muki 0 to 3 maps to north, east, west and south in that order;
                ' other values draw nothing.
                Case 0
                    Call g.DrawImage(NowPosMarker_N_img, ss, pt, rect05, GraphicsUnit.Pixel)
                Case 1
                    Call g.DrawImage(NowPosMarker_E_img, ss, pt, rect05, GraphicsUnit.Pixel)
                Case 2
                    Call g.DrawImage(NowPosMarker_W_img, ss, pt, rect05, GraphicsUnit.Pixel)
                Case 3
                    Call g.DrawImage(NowPosMarker_S_img, ss, pt, rect05, GraphicsUnit.Pixel)
            End Select
        End If


        '文字が表示可能な設定になっているかチェック(ボタンが離されている時はあって）
        mojiname = mapdata_moji(now_floor, Map_Y, Map_X)

        ' The label is rendered into its own tile-sized bitmap, first filled with the DeepPink
        ' key. The key is made transparent afterwards, so only the outlined glyphs reach the map.
        If mojiname <> "" And ItemSw = 1 And MojiPrintSw = True Then
            '文字を背景色で塗りつぶし
            Dim mozi_bmp As New Bitmap(MapPartsSize, MapPartsSize)
            Dim gs As Graphics = Graphics.FromImage(mozi_bmp)

            '文字サイズとフォント
            'キャンバス新規作成で文字列追加

            If SetFontSw = 0 Then
                ' With SetFontSw 0, the font fields are overwritten with the defaults: 9 point,
                ' Segoe UI when set_lng is 1, and MS UI Gothic otherwise. These are fields, so the
                ' reset stays after the call.
                set_TextFontSize = 9
                Select Case set_lng
                    Case 1
                        set_TextFont = "Segoe UI"
                    Case Else
                        set_TextFont = "MS UI Gothic"
                End Select
            End If

            ' Font size and text origin depend on the tile size (16, 24 or 32) and on whether the
            ' label is a single character. Example: default size 9 on 32-pixel tiles gives 16
            ' point at (3, 4) for one character and 10 point at (2, 9) for longer labels.
            Select Case MapPartsSize

                Case 16

                    If mojiname.Length = 1 Then
                        fontsize = set_TextFontSize
                        tr1 = 1
                        tg1 = 2
                    Else
                        fontsize = set_TextFontSize - 4
                        tr1 = 1
                        tg1 = 3
                    End If

                Case 24

                    If mojiname.Length = 1 Then
                        fontsize = set_TextFontSize + 3
                        tr1 = 2
                        tg1 = 3
                    Else
                        fontsize = set_TextFontSize - 1
                        tr1 = 2
                        tg1 = 4
                    End If


                Case 32

                    If mojiname.Length = 1 Then
                        fontsize = set_TextFontSize + 7
                        tr1 = 3
                        tg1 = 4
                    Else
                        fontsize = set_TextFontSize + 1
                        tr1 = 2
                        tg1 = 9
                    End If


            End Select

            ' MojiPrintStyleSw 0 is regular, 1 is bold, and any other value is italic.
            Select Case MojiPrintStyleSw
                Case 0
                    Str_Font = New Font(set_TextFont, fontsize, FontStyle.Regular)
                Case 1
                    Str_Font = New Font(set_TextFont, fontsize, FontStyle.Bold)
                Case Else
                    Str_Font = New Font(set_TextFont, fontsize, FontStyle.Italic)
            End Select

            gs.FillRectangle(pcolor, 0, 0, MapPartsSize, MapPartsSize)

            ' Outline and text colours are opposites chosen from the background type.
            ' PartsTypeBackColor 0 gives a white outline with black text; any other value gives a
            ' black outline with white text.
            Select Case PartsTypeBackColor(PartsType)
                Case 0
                    mojiColor = New SolidBrush(Color.White)
                Case 1
                    mojiColor = New SolidBrush(Color.Black)
                Case Else
                    mojiColor = New SolidBrush(Color.Black)
            End Select

            ' Four copies offset one pixel diagonally form the outline. The copy at (tr1, tg1)
            ' drawn afterwards sits on top of them.
            Call gs.DrawString(mojiname, Str_Font, mojiColor, tr1 - 1, tg1 - 1)
            Call gs.DrawString(mojiname, Str_Font, mojiColor, tr1 + 1, tg1 - 1)
            Call gs.DrawString(mojiname, Str_Font, mojiColor, tr1 - 1, tg1 + 1)
            Call gs.DrawString(mojiname, Str_Font, mojiColor, tr1 + 1, tg1 + 1)

            Select Case PartsTypeBackColor(PartsType)
                Case 0
                    mojiColor = New SolidBrush(Color.Black)
                Case 1
                    mojiColor = New SolidBrush(Color.White)
                Case Else
                    mojiColor = New SolidBrush(Color.White)
            End Select

            Call gs.DrawString(mojiname, Str_Font, mojiColor, tr1, tg1)

            mozi_bmp.MakeTransparent(Color.DeepPink)

            ' rect06 starts at (0, 0), so PrintType 1 or 2 copies the right or bottom half of the
            ' label to the shifted ss or pt.
            Call g.DrawImage(mozi_bmp, ss, pt, rect06, GraphicsUnit.Pixel)

            mozi_bmp.Dispose()
            gs.Dispose()
            Str_Font.Dispose()

        End If

        '目標地点の描画
        If now_StartOrEnd_State = 1 And now_Start_X = Map_X And now_Start_Y = Map_Y And now_StartOrEnd_ItemMode <> 0 Then
            ' The target frame checks neither ItemSw nor now_floor. It is drawn in any pass on the
            ' start cell while now_StartOrEnd_State is 1 and the item mode is nonzero.
            Dim margin_size As Integer
            Dim target_bmp As New Bitmap(MapPartsSize, MapPartsSize)
            Dim gs As Graphics = Graphics.FromImage(target_bmp)

            Dim myPen As New Pen(Color.Red)
            ' 幅を変更する
            myPen.Width = 2.0F

            gs.FillRectangle(pcolor, 0, 0, MapPartsSize, MapPartsSize)

            If MapPartsSize = 16 Then
                margin_size = 2
            Else
                margin_size = 4
            End If

            ' The 2-pixel pen is centred on the rectangle's path. The corner therefore moves in by
            ' half the pen width plus the margin, and the side shrinks by the pen width. For
            ' 32-pixel tiles: margin 4, corner (5, 5), wall_size 24 and side 22, so the frame's
            ' outer edge sits 4 pixels in from every side.
            x = CInt(myPen.Width) \ 2
            y = CInt(myPen.Width) \ 2

            x = x + margin_size
            y = y + margin_size

            wall_size = MapPartsSize - margin_size * 2

            Call gs.DrawRectangle(myPen, x, y, wall_size - myPen.Width, wall_size - myPen.Width)

            target_bmp.MakeTransparent(Color.DeepPink)

            Call g.DrawImage(target_bmp, ss, pt, rect06, GraphicsUnit.Pixel)
            target_bmp.Dispose()
            gs.Dispose()
        End If


        g.Dispose()

    End Sub


    ''' <summary>
    ''' Sets the KabeOnePut_* flags for one cell. The _1 and _2 flags and their _KageSw variants all
    ''' start True and are cleared according to the cell's own wall and the neighbouring walls. sw 0
    ''' takes the vertical wall (mapdata_kabe_tate) as the subject and looks at the cells above and
    ''' below. sw 1 takes the horizontal wall (mapdata_kabe_yoko) as the subject and looks left and
    ''' right. chk01 tallies the findings into KabeOnePut_KabeKadoChk.
    ''' </summary>
    Private Sub MapData_OnePoint_Print_KabePrintChk(Map_X As Integer, Map_Y As Integer, sw As Integer)

        'swは表示の優先順位を決定（０＝縦壁が優先　１＝横壁が優先）

        Dim chk01 As Integer

        KabeOnePut_KabeKagePrintChk_LorU_1_KageSw = True
        KabeOnePut_KabeKagePrintChk_RorD_1_KageSw = True
        KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = True
        KabeOnePut_KabeKagePrintChk_RorD_2_KageSw = True

        KabeOnePut_KabeKagePrintChk_LorU_1 = True
        KabeOnePut_KabeKagePrintChk_LorU_2 = True
        KabeOnePut_KabeKagePrintChk_RorD_1 = True
        KabeOnePut_KabeKagePrintChk_RorD_2 = True

        ' chk01 scores 1 for the cell's own wall, 5 for each continuing or crossing neighbour
        ' found, and 2 for the corner wall. Only a total of exactly 3 (own wall plus corner,
        ' nothing else) sets KabeKadoChk; 1 + 5 + 2 = 8, or a lone corner 2, does not.
        chk01 = 0

        If sw = 0 Then

            '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////縦優先の描画ルーチン

            If mapdata_kabe_tate(now_floor, Map_Y, Map_X) <> 0 Then
                chk01 = 1
            Else
                ' Without its own wall, every flag is cleared. The checks below still run but can
                ' only add 5s and 2s, so chk01 can never reach 3 without the missing 1.
                KabeOnePut_KabeKagePrintChk_LorU_1 = False
                KabeOnePut_KabeKagePrintChk_LorU_2 = False
                KabeOnePut_KabeKagePrintChk_RorD_1 = False
                KabeOnePut_KabeKagePrintChk_RorD_2 = False

                KabeOnePut_KabeKagePrintChk_LorU_1_KageSw = False
                KabeOnePut_KabeKagePrintChk_RorD_1_KageSw = False
                KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = False
                KabeOnePut_KabeKagePrintChk_RorD_2_KageSw = False

            End If

            '画面上端縦壁　とその下横壁と縦壁チェック
            If Map_Y > map_pos_y Then
                ' A vertical wall continuing above clears the LorU_2 flag and its shadow. The row
                ' test keeps the Y - 1 lookup from going above the first visible row.
                If mapdata_kabe_tate(now_floor, Map_Y - 1, Map_X) <> 0 Then
                    KabeOnePut_KabeKagePrintChk_LorU_2 = False
                    KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = False
                End If
            End If

            '画面下端縦壁チェック
            If Map_Y < map_pos_y + mapscreen_size_y Then
                ' A vertical wall continuing below clears the RorD_2 flag and its shadow and adds
                ' 5, which rules out the corner result.
                If mapdata_kabe_tate(now_floor, Map_Y + 1, Map_X) <> 0 Then
                    KabeOnePut_KabeKagePrintChk_RorD_2 = False
                    KabeOnePut_KabeKagePrintChk_RorD_2_KageSw = False
                    chk01 = chk01 + 5
                End If
            End If

            ' A horizontal wall on this cell clears both LorU shadow flags but leaves the piece
            ' flags set. The one on row Y + 1 does the same for the RorD shadows and also adds 5.
            If mapdata_kabe_yoko(now_floor, Map_Y, Map_X) <> 0 Then
                KabeOnePut_KabeKagePrintChk_LorU_1_KageSw = False
                KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = False
            End If

            '画面下端横壁チェック
            If mapdata_kabe_yoko(now_floor, Map_Y + 1, Map_X) <> 0 Then
                KabeOnePut_KabeKagePrintChk_RorD_1_KageSw = False
                KabeOnePut_KabeKagePrintChk_RorD_2_KageSw = False
                chk01 = chk01 + 5
            End If

            '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////角の色とチェックのルーチン

            '左下隅　検出
            If Map_X > map_pos_x Then
                ' Corner test: a horizontal wall on row Y + 1, one column to the left, adds 2. The
                ' 2 is withheld only when the cell below holds a message, MessageMarkType is 1 and
                ' MessageMarkPrintSw is True. When Map_Y is already the last visible row, the
                ' message check is skipped and 2 is added.
                If mapdata_kabe_yoko(now_floor, Map_Y + 1, Map_X - 1) <> 0 Then
                    '下端で一つ上の提示
                    If Map_Y < map_pos_y + mapscreen_size_y Then
                        If MessageIndex(now_floor, Map_Y + 1, Map_X) <> 0 Then
                            If MessageMarkType = 1 Then
                                If MessageMarkPrintSw = True Then
                                    '強制表示(一つ上にメッセージマークがない時）
                                Else
                                    chk01 = chk01 + 2
                                End If
                            Else
                                chk01 = chk01 + 2
                            End If
                        Else
                            chk01 = chk01 + 2
                        End If
                    Else
                        chk01 = chk01 + 2
                    End If
                End If
            End If

        Else

            '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////横優先の描画ルーチン

            If mapdata_kabe_yoko(now_floor, Map_Y, Map_X) <> 0 Then
                ' The same routine with the axes swapped. The subject is the horizontal wall, the
                ' continuing neighbours are the horizontal walls at X - 1 and X + 1, and the
                ' crossing walls are the vertical ones at X and X + 1.
                chk01 = 1
            Else
                KabeOnePut_KabeKagePrintChk_LorU_1 = False
                KabeOnePut_KabeKagePrintChk_LorU_2 = False
                KabeOnePut_KabeKagePrintChk_RorD_1 = False
                KabeOnePut_KabeKagePrintChk_RorD_2 = False

                KabeOnePut_KabeKagePrintChk_LorU_1_KageSw = False
                KabeOnePut_KabeKagePrintChk_RorD_1_KageSw = False
                KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = False
                KabeOnePut_KabeKagePrintChk_RorD_2_KageSw = False
            End If

            '画面上端横壁　とその左横壁と縦壁チェック
            If Map_X > map_pos_x Then
                If mapdata_kabe_yoko(now_floor, Map_Y, Map_X - 1) <> 0 Then
                    KabeOnePut_KabeKagePrintChk_LorU_2 = False
                    KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = False
                End If
            End If

            '画面右端横壁チェックと縦壁
            If Map_X < map_pos_x + mapscreen_size_x Then
                If mapdata_kabe_yoko(now_floor, Map_Y, Map_X + 1) <> 0 Then
                    KabeOnePut_KabeKagePrintChk_RorD_2 = False
                    KabeOnePut_KabeKagePrintChk_RorD_2_KageSw = False
                    chk01 = chk01 + 5
                End If
            End If

            If mapdata_kabe_tate(now_floor, Map_Y, Map_X) <> 0 Then
                KabeOnePut_KabeKagePrintChk_LorU_1_KageSw = False
                KabeOnePut_KabeKagePrintChk_LorU_2_KageSw = False
            End If

            '画面右端縦壁チェック
            If mapdata_kabe_tate(now_floor, Map_Y, Map_X + 1) <> 0 Then
                KabeOnePut_KabeKagePrintChk_RorD_1_KageSw = False
                KabeOnePut_KabeKagePrintChk_RorD_2_KageSw = False
                chk01 = chk01 + 5
            End If

            '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////角の色とチェックのルーチン

            '右上隅　検出
            If Map_Y > map_pos_y Then
                ' Corner test for sw 1: a vertical wall at row Y - 1, column X + 1, adds 2. It is
                ' withheld only when the cell to the right has a message, MessageMarkType is 1 and
                ' MessageMarkPrintSw is True.
                If mapdata_kabe_tate(now_floor, Map_Y - 1, Map_X + 1) <> 0 Then
                    '右端で一つ左の提示
                    If Map_X < map_pos_x + mapscreen_size_x Then
                        If MessageIndex(now_floor, Map_Y, Map_X + 1) <> 0 Then
                            If MessageMarkType = 1 Then
                                If MessageMarkPrintSw = True Then
                                    '強制表示(一つ左にメッセージマークがない時）
                                Else
                                    chk01 = chk01 + 2
                                End If
                            Else
                                chk01 = chk01 + 2
                            End If
                        Else
                            chk01 = chk01 + 2
                        End If
                    Else
                        chk01 = chk01 + 2
                    End If
                End If
            End If
        End If

        ' Example: an own horizontal wall (1) plus the vertical wall above-right (2), with neither
        ' 5 condition, gives 3 and sets the flag. Adding a horizontal wall at X + 1 makes it 8 and
        ' clears the flag.
        If chk01 = 3 Then
            KabeOnePut_KabeKadoChk = True
        Else
            KabeOnePut_KabeKadoChk = False
        End If

    End Sub
    ''' <summary>
    ''' Copies a short end piece of one wall from kabe_img. For a vertical wall (KabeType True) the
    ''' destination starts half a tile left of cell X; for a horizontal wall it starts half a tile
    ''' above row Y. Only PrintType 0 (top or left end) and 1 (bottom or right end) move the piece
    ''' from the tile corner. PrintStyle 1 pushes it one wall_width further outward, into the
    ''' neighbouring cell.
    ''' </summary>
    Private Sub MapData_OnePoint_Print_joint(Map_X As Integer, Map_Y As Integer, KabeType As Boolean, PrintType As Integer, PrintStyle As Integer)

        'KabeType = True なら縦壁
        'PrintTypeは壁描画タイプ（-1は通常　0=上半分　1=右半分　2=下半分　3=左半分　4=1/4 5=3/4）
        'PrintStyleは描画タイプ(0=枠内に描画　1=枠をまたいで描画)

        Dim dt01 As Integer
        Dim pt As Integer
        Dim ss As Integer
        Dim x As Integer
        Dim y As Integer

        Dim g As Graphics = Graphics.FromImage(MapScreen.Image)
        Dim rect01 As Rectangle

        Dim wall_width As Integer
        Dim wall_size As Integer
        Dim cut_width As Integer


        Dim dummy_w As Integer
        Dim dummy_h As Integer

        'アイテムの描画処理(1つの枠に1コマの時)

        dummy_w = 0
        dummy_h = 0

        ' The extra column (vertical) or row (horizontal) lets walls on the edge after the last
        ' visible cell pass the test. With map_pos_x 0 and mapscreen_size_x 20, vertical walls at
        ' X = 21 are still drawn.
        If KabeType = True Then
            dummy_w = 1
            dummy_h = 0
        Else
            dummy_w = 0
            dummy_h = 1
        End If


		If Map_X < map_pos_x Or Map_X > map_pos_x + mapscreen_size_x + dummy_w Or Map_Y < map_pos_y Or Map_Y > map_pos_y + mapscreen_size_y + dummy_h Then Exit Sub

        ' wall_width is the thickness unit: 1 for 16- and 24-pixel tiles (24 \ 16 = 1) and 2 for
        ' 32-pixel tiles.
        wall_width = MapPartsSize \ 16

        '近道用
        If KabeType = True Then
            dt01 = mapdata_kabe_tate(now_floor, Map_Y, Map_X)
            If dt01 <> 0 Then
                '縦
                dt01 = dt01
            End If
        Else
            dt01 = mapdata_kabe_yoko(now_floor, Map_Y, Map_X)
        End If

        ' A zero wall value of the requested kind means nothing is drawn.
        If dt01 <> 0 Then
            Dim ww As Integer
            Dim PartsType_Yuka As Integer

            ' Wall art uses the 1-based, 16-per-row layout with two rows per number: vertical art
            ' on the even row and horizontal art on the odd row below it. dt01 18 gives column 2,
            ' with row 2 for vertical or row 3 for horizontal, each times MapPartsSize.
            If KabeType = True Then
                '壁の切り取り
                PartsType_Yuka = (dt01 - 1) \ 16
                ww = (dt01 - 1) Mod 16 + 1
                x = MapPartsSize * ww
                y = MapPartsSize * 2 * PartsType_Yuka
            Else
                '壁の切り取り
                PartsType_Yuka = (dt01 - 1) \ 16
                ww = (dt01 - 1) Mod 16 + 1
                x = MapPartsSize * ww
                y = MapPartsSize * 2 * PartsType_Yuka + MapPartsSize
            End If

            If KabeType = True Then
                ss = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l - MapPartsSize \ 2
                pt = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l
            Else
                ss = (Map_X - map_pos_x) * MapPartsSize + mapyohaku_l
                pt = (Map_Y - map_pos_y) * MapPartsSize + mapyohaku_l - MapPartsSize \ 2
            End If


            '色のポイント
            'IndexMax=7
            '        0　 1　 2  　3
            ' 4　 4   5      6       7　

            If KabeType = True Then
                ' Vertical piece: cut_width (source width) is 3 units and wall_size (height) is 1
                ' unit; the horizontal case below is the transpose. Source and destination offsets
                ' move together, so the copied pixels keep their place relative to the tile.
                wall_size = 1 * wall_width
                cut_width = 3 * wall_width

                Select Case PrintType

                    ' Example with a 32-pixel tile and style 0: x and ss both gain 16 - 2 = 14.
                    ' The destination left becomes the cell's left edge minus 2, so the 6-pixel
                    ' strip spans the edge line.
                    Case 0
                        '上半分
                        x = x + MapPartsSize \ 2 - 1 * wall_width
                        ss = ss + MapPartsSize \ 2 - 1 * wall_width

                        Select Case PrintStyle
                            Case 1
                                pt = pt - 1 * wall_width
                        End Select

                    Case 1
                        '右半分
                        x = x + MapPartsSize \ 2 - 1 * wall_width
                        ' The far end takes the tile's last wall_width rows. Style 0 places them
                        ' on the cell's last pixel rows; style 1 places them just below, in the
                        ' next row of cells.
                        y = y + MapPartsSize - 1 * wall_width
                        ss = ss + MapPartsSize \ 2 - 1 * wall_width
                        Select Case PrintStyle
                            Case 0
                                pt = pt + MapPartsSize - 1 * wall_width
                            Case 1
                                pt = pt + MapPartsSize
                        End Select
                End Select
            Else
                ' Horizontal piece: 1 unit wide and 3 units high, placed from one unit above the
                ' top edge of row Y. PrintType 0 puts it at the left end and 1 at the right end.
                wall_size = 3 * wall_width
                cut_width = 1 * wall_width

                Select Case PrintType

                    Case 0
                        '上半分
                        y = y + MapPartsSize \ 2 - 1 * wall_width
                        pt = pt + MapPartsSize \ 2 - 1 * wall_width

                        Select Case PrintStyle
                            Case 1
                                ss = ss - 1 * wall_width
                        End Select

                    Case 1
                        '右半分
                        y = y + MapPartsSize \ 2 - 1 * wall_width
                        x = x + MapPartsSize - 1 * wall_width
                        pt = pt + MapPartsSize \ 2 - 1 * wall_width
                        Select Case PrintStyle
                            Case 0
                                ss = ss + MapPartsSize - 1 * wall_width
                            Case 1
                                ss = ss + MapPartsSize
                        End Select
                End Select
            End If

            ' Where the end meets another wall, the piece narrows from 3 to 2 units. For the top
            ' end this happens with a horizontal wall on the same cell or a vertical wall above.
            ' For the bottom end it happens with a horizontal wall on row Y + 1 or a vertical wall
            ' below. A vertical wall on the column after the last visible one is always narrowed.
            If KabeType = True Then
                Select Case PrintType
                    Case 0
                        If mapdata_kabe_yoko(now_floor, Map_Y, Map_X) <> 0 Then
                            cut_width = 2 * wall_width
                        Else
                            If Map_Y > map_pos_y Then
                                If mapdata_kabe_tate(now_floor, Map_Y - 1, Map_X) <> 0 Then
                                    cut_width = 2 * wall_width
                                End If
                            End If
                        End If

                        If Map_X = map_pos_x + mapscreen_size_x + 1 Then
                            cut_width = 2 * wall_width
                        End If

                    Case 1
                        If mapdata_kabe_yoko(now_floor, Map_Y + 1, Map_X) <> 0 Then
                            cut_width = 2 * wall_width
                        Else
                            If Map_Y < map_pos_y + mapscreen_size_y Then
                                If mapdata_kabe_tate(now_floor, Map_Y + 1, Map_X) <> 0 Then
                                    cut_width = 2 * wall_width
                                End If
                            End If
                        End If

                        If Map_X = map_pos_x + mapscreen_size_x + 1 Then
                            cut_width = 2 * wall_width
                        End If
                End Select
            Else
                ' Horizontal walls get the same shortening, applied to the height. The left end
                ' shortens with a vertical wall on the same cell or a horizontal one to the left.
                ' The right end shortens with a vertical wall at X + 1 or a horizontal one to the
                ' right. The row after the last visible one always shortens; on 32-pixel tiles, 6
                ' pixels become 4.
                Select Case PrintType
                    Case 0
                        If mapdata_kabe_tate(now_floor, Map_Y, Map_X) <> 0 Then
                            wall_size = 2 * wall_width
                        Else
                            If Map_X > map_pos_x Then
                                If mapdata_kabe_yoko(now_floor, Map_Y, Map_X - 1) <> 0 Then
                                    wall_size = 2 * wall_width
                                End If
                            End If
                        End If

                        If Map_Y = map_pos_y + mapscreen_size_y + 1 Then
                            wall_size = 2 * wall_width
                        End If

                    Case 1
                        If mapdata_kabe_tate(now_floor, Map_Y, Map_X + 1) <> 0 Then
                            wall_size = 2 * wall_width
                        Else
                            If Map_X < map_pos_x + mapscreen_size_x Then
                                If mapdata_kabe_yoko(now_floor, Map_Y, Map_X + 1) <> 0 Then
                                    wall_size = 2 * wall_width
                                End If
                            End If
                        End If

                        If Map_Y = map_pos_y + mapscreen_size_y + 1 Then
                            wall_size = 2 * wall_width
                        End If
                End Select
            End If

            rect01 = New Rectangle(x, y, cut_width, wall_size)
            Call g.DrawImage(kabe_img, ss, pt, rect01, GraphicsUnit.Pixel)

            g.Dispose()

        End If

    End Sub

	''' <summary>
	''' The click only hands over to NowPosTarget_Set.
	''' </summary>
	Private Sub NowPosTargetBtn_Click(sender As System.Object, e As System.EventArgs) Handles NowPosTargetBtn.Click

        NowPosTarget_Set()

	End Sub

End Class
