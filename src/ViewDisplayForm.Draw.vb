Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Partial Public Class ViewDisplayForm
    Inherits System.Windows.Forms.Form

    '****************************************************************
    '  ウィンドウデータ作成
    '****************************************************************
    Private Sub Map_ViewDisplay_Run(ByVal ViewPartsSize As Integer, ByVal PosY As Integer, ByVal KabeAtsumi As Integer)
        ' Paints one depth row, PosY, of the first-person view into ViewScreen.Image.
        ' ViewPartsSize picks the tile sheets and must be 16, 32, 64, 128 or 256; any other value
        ' matches no draw case, so nothing is painted. KabeAtsumi is the width in pixels of the
        ' thickness margin stored on each side of a side-wall tile. Layers are painted in a fixed
        ' order, and later ones cover earlier ones: floor and ceiling strips, front walls, then
        ' for each column the side wall, object, space and wall-thickness strip.
        Dim Ps As Integer
        ' Pts counts through Start_Wall..End_Wall in the floor and front-wall passes and through
        ' 0..5 in the combined pass. In the combined pass Pts_kari is derived from it, and
        ' Pts_kari is the value used to choose the edge or column.
        Dim Pts As Integer
        ' Pts_kari equals Pts for the first two steps of the combined pass and is remapped only
        ' from step 2 on. A test on Pts = 0 is therefore the same as a test on Pts_kari = 0.
        Dim Pts_kari As Integer
        ' PartsSize_X holds the piece width taken before Map_ViewDisplay_PrintChk runs. The
        ' packed-sheet formulas for the 64, 128 and 256 sheets take their pitch from it, so the
        ' pitch does not depend on what View_PartsSize_X holds after the check.
        Dim PartsSize_X As Integer
        ' ViewDrawNo is reused for several things. It first holds the mapped code, then the tile
        ' number with the band removed. Inside the packed-sheet cases it holds the strip width
        ' minus the piece pitch, so after those cases it no longer holds the tile number.
        Dim ViewDrawNo As Integer
        ' ViewParts_X_kari and ViewParts_Y_kari keep the source position as it was just before the
        ' screen check. The packed formulas compare against them to measure how far View_Parts_X
        ' has moved since then.
        Dim ViewParts_X_kari As Integer
        Dim ViewParts_Y_kari As Integer
        ' ViewPartsSize_X_kari and ViewPartsSize_Y_kari hold the width and height of a 300-band
        ' piece. Its second half can then start again from the same size.
        Dim ViewPartsSize_X_kari As Integer
        Dim ViewPartsSize_Y_kari As Integer

        ' ViewParts1 is the band subtracted from the mapped code: 100, 200 or 300 for floor and
        ' ceiling, 600 for objects, and 500 or 600 for spaces. Each pass sets it before reading
        ' it, so the 200 left behind by the 300-band loop never reaches the next column.
        Dim ViewParts1 As Integer
        ' ViewParts2 is the icon cell size, 16 or 32. It sizes both the source cell in the icon
        ' sheet and the temporary bitmap the icon is keyed in.
        Dim ViewParts2 As Integer
        ' h_kari is a leftward shift in pixels, subtracted from View_Print_X in the floor-strip
        ' and side-wall layouts.
        Dim h_kari As Integer
        ' DefPalaFlag marks a column or edge that the current size must not draw. Each pass clears
        ' it at every step before its size test.
        Dim DefPalaFlag As Boolean
        ' DefPalaFlag2 suppresses only the icon, on columns 1 and 3 at size 256. The object or
        ' space tile in those columns can still be drawn.
        Dim DefPalaFlag2 As Boolean
        ' ViewParts_X_kari3 and ViewParts_Y_kari3 hold the source position of a 300-band piece
        ' between its upper and lower draws.
        Dim ViewParts_X_kari3 As Integer
        Dim ViewParts_Y_kari3 As Integer
        ' v is scratch space. In the packed-sheet formulas it holds the extra source offset beyond
        ' the pitch. In the PosY 4 layout it holds the number of rows cropped from the top of a
        ' 512-px piece.
        Dim v As Integer
        ' u receives the result of Map_ViewDisplay_ScreenOutSideChk_KabeAtsumi for one thickness
        ' strip, and gates that strip alone.
        Dim u As Boolean
        ' x0 and y0 keep the side-wall screen position from before Map_ViewDisplay_PrintChk runs.
        ' The thickness strips are placed from them, not from View_Print_X and View_Print_Y as
        ' they stand after the check.
        Dim x0 As Integer
        Dim y0 As Integer
        ' btc is the wall type code from ViewParts_Kabe_TypeCode. Only the value 2 changes how a
        ' front wall, side wall or thickness strip is drawn.
        Dim btc As Integer
        ' in_Chip_X and in_Chip_Y are recomputed for each object and each space, from the
        ' View_Print_X of the same column. Their values therefore follow that layer's own piece
        ' layout.
        Dim in_Chip_X As Integer
        Dim in_Chip_Y As Integer
        ' ObjectPal_X, ObjectPal_Y, ObjectPal_SizeX and ObjectPal_SizeY describe the source cell
        ' of one icon in the 16-px or 32-px icon sheet. They are filled before the screen check
        ' and read only when the icon is drawn.
        Dim ObjectPal_X As Integer
        Dim ObjectPal_Y As Integer
        Dim ObjectPal_SizeX As Integer
        Dim ObjectPal_SizeY As Integer
        ' Parts_Object_Err holds the mapped object or space code before the band is removed, and
        ' zero means there is no tile. The space path forces it to 0 after drawing a 601 tile,
        ' which is what lets the space icon follow.
        Dim Parts_Object_Err As Integer
        ' ParPrintViewOK carries the screen-check result through the GoTo loop of the 300 band.
        ' Each half gets its own check at ee145.
        Dim ParPrintViewOK As Boolean
        ' The four column and edge bounds are chosen once from ViewDisplay_Wide below and stay
        ' fixed for all passes of this call.
        Dim Start_Wall As Integer
        Dim End_Wall As Integer
        Dim Start_Floor As Integer
        Dim End_Floor As Integer
        ' View_Parts_Ems_Offset_X first holds the sheet row of a tile and then its column within
        ' that row. The x formulas always read the column.
        Dim View_Parts_Ems_Offset_X As Integer
        ' ViewDrawView_x and ViewDrawView_y turn a raw object or space map value into a 1-based
        ' icon column and a 0-based icon row.
        Dim ViewDrawView_x As Integer
        Dim ViewDrawView_y As Integer
        ' ViewDrawView is the rectangle handed to DrawImage. Depending on the overload it is
        ' either the source area in a sheet or the destination area on screen, so it is rebuilt
        ' before every draw that depends on it.
        Dim ViewDrawView As Rectangle


        'グレーブラシ作成
        Dim bs As New SolidBrush(ViewScreen.BackColor)

        ' Drawing goes into the bitmap held by ViewScreen.Image, which must already exist. The
        ' control shows the new pixels only once it repaints.
        Dim Gr As Graphics = Graphics.FromImage(ViewScreen.Image)
        ' Nearest-neighbour keeps tile and icon pixels hard-edged when an icon is enlarged, for
        ' example a 16-px icon drawn 16 times larger at size 256.
        Gr.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor

        ' 色を変更するための ColorMatrix の設定
        Dim cm As New ColorMatrix
        ' A new ColorMatrix already starts as the identity. These three lines and Matrix44 only
        ' restate 1.0, and the alpha scale on Matrix33 is the one real change.
        cm.Matrix00 = 1.0F  ' 赤の色を1倍にする
        cm.Matrix11 = 1.0F  ' 緑の色を1倍にする
        cm.Matrix22 = 1.0F  ' 青の色を1倍にする
        ' Scaling alpha by 0.7 turns a fully opaque pixel (alpha 255) into one of about 178, while
        ' pixels with alpha 0 stay invisible. This is the semi-transparent look used for type 2
        ' walls and for the 500-band spaces.
        cm.Matrix33 = 0.7F  ' 透過色以外の不透明度を0.7倍にする
        cm.Matrix44 = 1.0F  ' α値はそのまま

        ' ImageAttributeの作成
        Dim ia As New ImageAttributes()

        ' ImageAttributeにカラーマトリクスを設定する
        ia.SetColorMatrix(cm)

        ' Start_Wall..End_Wall are the columns used for floor, ceiling, front walls, objects and
        ' spaces. Start_Floor..End_Floor are the side-wall edges. Wide 0 uses columns 1-3 and
        ' edges 2-3, wide 1 uses columns 0-4 and edges 1-4, and wide 2 uses columns 0-4 and edges
        ' 0-5. Any other value leaves all four bounds at 0, so only column 0 and edge 0 are
        ' considered.
        Select Case MainForm.ViewDisplay_Wide
            ' Wide 0 leaves outer columns 0 and 4 and edges 0, 1, 4 and 5 unpainted. Whatever the
            ' background copy and earlier, farther depth rows left in ViewScreen.Image stays
            ' visible there.
            Case 0
                Start_Wall = 1
                End_Wall = 3
                Start_Floor = 2
                End_Floor = 3
            Case 1
                Start_Wall = 0
                End_Wall = 4
                Start_Floor = 1
                End_Floor = 4
            Case 2
                Start_Wall = 0
                End_Wall = 4
                Start_Floor = 0
                End_Floor = 5
        End Select

        ' Columns 0-4 run left to right, with column 2 in the centre. The floor and ceiling strips
        ' drawn here are wider than a column and overlap their neighbours, so where they meet the
        ' later column covers the earlier one.
        For Pts = Start_Wall To End_Wall
            ' The flag is cleared for each column, so the size-256 skip applies only to columns 0
            ' and 4.
            DefPalaFlag = False

            ' Only size 256 skips floor and ceiling columns. At 16 to 128 every column in the wide
            ' range is drawn.
            Select Case ViewPartsSize

                ' At size 256 columns 0 and 4 are skipped entirely, here and in the front-wall,
                ' object and space passes.
                Case 256
                    '                                マップウィンドウ外領域描画
                    If Pts = 0 Then
                        DefPalaFlag = True
                    End If
                    If Pts = 4 Then
                        DefPalaFlag = True
                    End If
            End Select


            '                                    マップ(床)データ作成                         v3.35
            '                                    マップウィンドウ外領域描画
            If DefPalaFlag = False Then
                ' A zero cell means there is no floor or ceiling piece in this column.
                If View_mapdata_yuka(PosY, Pts) <> 0 Then
                    ' The map cell is an index into ViewParts_Yuka_Code. The tile drawn comes from
                    ' the mapped code, not from the cell value itself.
                    ViewDrawNo = MainForm.ViewParts_Yuka_Code(View_mapdata_yuka(PosY, Pts))
                    ' Only mapped codes 101-399 are drawn. The hundreds digit chooses the lower
                    ' half (100s), the upper half (200s) or both halves (300s).
                    If ViewDrawNo >= 101 And ViewDrawNo < 400 Then
                        ' Both source coordinates restart at 0. A tile in the first sheet row then
                        ' reads from y 0, and no value from the previous column or layer survives.
                        View_Parts_X = 0 : View_Parts_Y = 0
                        ' The outer test already limits the code to 101-399, so the final Else
                        ' only ever sees 300-399.
                        If (ViewDrawNo >= 100) And (ViewDrawNo < 200) Then
                            ViewParts1 = 100
                        ElseIf (ViewDrawNo >= 200) And (ViewDrawNo < 300) Then
                            ViewParts1 = 200
                        Else
                            ViewParts1 = 300
                        End If
                        ' After the band is removed, ViewDrawNo is a 1-based tile number in a grid
                        ' eight tiles wide; tile 11 sits in row 1, column 2. For tiles 1-8 the
                        ' first assignment already equals the column and the row stays 0.
                        ViewDrawNo = ViewDrawNo - ViewParts1
                        ' Example: tile 5 gives a column of 4 and stays in row 0 at y 0.
                        View_Parts_Ems_Offset_X = (ViewDrawNo - 1)

                        ' Tile 9 is the first tile of row 1: (9 - 1) \ 8 = 1 and (9 - 1) Mod 8 =
                        ' 0, so it reads from the start of the second row.
                        If (ViewDrawNo > 8) Then
                            View_Parts_Ems_Offset_X = (ViewDrawNo - 1) \ 8
                            ' Floor and ceiling sheet rows are ViewPartsSize tall. The top half of
                            ' a row is the piece drawn above the wall band and the bottom half the
                            ' piece drawn below it.
                            View_Parts_Y = View_Parts_Ems_Offset_X * ViewPartsSize
                            View_Parts_Ems_Offset_X = (ViewDrawNo - 1) Mod 8
                        End If


                        ' Strip widths are 3.5, 2.5 and 2 times ViewPartsSize for the outer,
                        ' middle and centre columns. With Option Strict Off the Double product is
                        ' converted to Integer, and for the supported sizes it is a whole number,
                        ' for example 16 * 3.5 = 56.
                        Select Case Pts
                            ' At size 32 the three strip widths are 112, 80 and 64 px. At size 16
                            ' they are 56, 40 and 32.
                            Case 0, 4
                                View_PartsSize_X = ViewPartsSize * 3.5
                            Case 1, 3
                                View_PartsSize_X = ViewPartsSize * 2.5
                            Case 2
                                View_PartsSize_X = ViewPartsSize * 2

                        End Select
                        ' A floor or ceiling piece is half a ViewPartsSize tall, 16 px at size 32,
                        ' because each sheet row holds both halves.
                        View_PartsSize_Y = ViewPartsSize \ 2
                        ' Side columns keep a left and a right piece next to each other in one
                        ' sheet cell twice the strip width. Columns 0-1 take the left piece and
                        ' 3-4 the right one, while the centre column has one piece per cell.
                        ' Example at size 32, tile 3: column 1 reads from x = 2 * 80 * 2 = 320,
                        ' column 3 from 400, and column 2 from 2 * 64 = 128.
                        Select Case Pts
                            Case 0, 1
                                View_Parts_X = View_Parts_Ems_Offset_X * View_PartsSize_X * 2
                            Case 2
                                View_Parts_X = View_Parts_Ems_Offset_X * View_PartsSize_X
                            Case 3, 4
                                View_Parts_X = View_Parts_Ems_Offset_X * View_PartsSize_X * 2 + View_PartsSize_X
                        End Select

                        ' h_kari pulls each strip left so the five strips sit symmetrically about
                        ' ViewScreen_W \ 2. Relative to that centre at size 32, columns 0-4 span
                        ' -160..-48, -96..-16, -32..32, 16..96 and 48..160.
                        Select Case Pts
                            ' At size 32 h_kari is 80, 48 and 16 for columns 0, 1 and 2, and 0 for
                            ' columns 3 and 4.
                            Case 0
                                h_kari = ViewPartsSize * 2.5
                            Case 1
                                h_kari = ViewPartsSize * 1.5
                            Case 2
                                'ｿﾞｰﾝの１/２ｼﾌﾄ
                                h_kari = ViewPartsSize \ 2

                            Case 3, 4
                                h_kari = 0

                        End Select
                        ' Only these three bands can occur here, since the range test above
                        ' excludes every other code.
                        Select Case ViewParts1
                            Case 100   'HIDE_ｾﾞｰﾝ1情報上段
                                ' The 100 band takes the lower half of its sheet row and draws it
                                ' directly below the front-wall band, from ViewScreen_H \ 2 +
                                ' ViewPartsSize \ 2 down.
                                View_Parts_Y = View_Parts_Y + ViewPartsSize \ 2

                                ' At size 32 this becomes ViewScreen_W \ 2 - 80 + 32 * Pts -
                                ' h_kari. Column 2 lands at -80 + 64 - 16 = -32 from the centre,
                                ' and column 4 at -80 + 128 - 0 = 48.
                                View_Print_X = ViewScreen_W \ 2 - ViewPartsSize * 2 - ViewPartsSize \ 2 + Pts * ViewPartsSize - h_kari
                                View_Print_Y = ViewScreen_H \ 2 + ViewPartsSize \ 2


                                ' Ps 3 tells Map_ViewDisplay_PrintChk that this piece is a lower
                                ' half.
                                Ps = 3

                            Case 200   'HIDE_ｾﾞｰﾝ1情報下段
                                'ｿﾞｰﾝの１/２ｼﾌﾄ(下にｼﾌﾄ)
                                View_Print_X = ViewScreen_W \ 2 - ViewPartsSize * 2 - ViewPartsSize \ 2 + Pts * ViewPartsSize - h_kari
                                ' The 200 band uses the upper half of the row unshifted and draws
                                ' it one full ViewPartsSize above the centre line. At size 32 it
                                ' covers H/2-32 to H/2-16 and the lower half covers H/2+16 to
                                ' H/2+32, leaving the front-wall band between them.
                                View_Print_Y = ViewScreen_H \ 2 - ViewPartsSize \ 2 - ViewPartsSize \ 2

                                ' Ps 2 tells the check that this piece is an upper half.
                                Ps = 2

                            Case 300     'HIDE_ｾﾞｰﾝ1情報上段ｾﾞｰﾝ下段
                                ' The 300 band draws both halves by jumping straight to
                                ' ViewDisp_goto, which prepares each half in turn and returns to
                                ' ee145 to draw it.
                                Ps = 300

                                ' The jump bypasses the saves of PartsSize_X and ViewParts_X_kari
                                ' made by the other bands. The 300 path makes those saves itself
                                ' inside ViewDisp_goto before each draw.
                                GoTo ViewDisp_goto

                        End Select
                        ' PartsSize_X keeps the strip width, and ViewParts_X_kari the source x
                        ' before any size-specific adjustment. The 128 and 256 cases below
                        ' recompute View_Parts_X from them.
                        PartsSize_X = View_PartsSize_X
                        ViewParts_X_kari = View_Parts_X

' This is the re-entry point for the 300 band. Each arrival has View_Print_X/Y, View_Parts_X/Y and
' Ps set for exactly one half.
ee145:
                        '                                ViewScreen内部/外部チェック
                        ParPrintViewOK = Map_ViewDisplay_PrintChk(ViewPartsSize, Pts, PosY, Ps)
                        ' Ps is 3 for a lower half and 2 for an upper half. The other layers pass
                        ' 1 for front walls, 0 for side walls, 4 for objects and 5 for spaces.
                        If ParPrintViewOK = True Then
                            '                        転送元の領域スプライト座標
                            ViewDrawView = New Rectangle(View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y)

                            ' img07 holds the outer columns, img06 the middle columns and img05
                            ' the centre column, with one copy per ViewPartsSize.
                            Select Case (ViewPartsSize)
                                ' At 16, 32 and 64 every column reads its sheet with the rectangle
                                ' built just above, unchanged.
                                Case 16
                                    Select Case Pts
                                        Case 0, 4
                                            Gr.DrawImage(Viewkabe_img07_16, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                        Case 1, 3
                                            Gr.DrawImage(Viewkabe_img06_16, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                        Case 2
                                            Gr.DrawImage(Viewkabe_img05_16, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                    End Select
                                Case 32
                                    Select Case Pts
                                        Case 0, 4
                                            Gr.DrawImage(Viewkabe_img07_32, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                        Case 1, 3
                                            Gr.DrawImage(Viewkabe_img06_32, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                        Case 2
                                            Gr.DrawImage(Viewkabe_img05_32, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                    End Select
                                Case 64
                                    Select Case Pts
                                        Case 0, 4
                                            Gr.DrawImage(Viewkabe_img07_64, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                        Case 1, 3
                                            Gr.DrawImage(Viewkabe_img06_64, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                        Case 2
                                            Gr.DrawImage(Viewkabe_img05_64, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                    End Select
                                ' At 128 only the outer columns recompute their source with packed
                                ' positions. Columns 1 to 3 use the rectangle built above.
                                Case 128
                                    Select Case Pts
                                        Case 0, 4

                                            ' On the 128 sheet for the outer columns the pieces
                                            ' are packed at a narrower pitch. ViewDrawNo becomes
                                            ' 448 - 64 = 384 and PartsSize_X - ViewDrawNo = 64, so
                                            ' each piece advances 64 px. Tile 3's left piece
                                            ' starts at 256 and its right piece at 320.
                                            ViewDrawNo = 64
                                            ViewDrawNo = PartsSize_X - ViewDrawNo

                                            ' Column 0 takes the left piece of the pair and column
                                            ' 4 the right one.
                                            If Pts = 0 Then
                                                v = 0
                                                ' The test is true only if View_Parts_X has grown
                                                ' since ViewParts_X_kari was saved just before the
                                                ' check. Example at 128: growth 400 exceeds 384, so
                                                ' v = 16. Growth of 384 or less leaves v at 0.
                                                If ViewParts_X_kari < View_Parts_X Then
                                                    If (View_Parts_X - ViewParts_X_kari) > ViewDrawNo Then
                                                        v = View_Parts_X - ViewParts_X_kari - ViewDrawNo
                                                    End If
                                                End If
                                                ' Example at 128, tile 3, no growth: 2 * 64 * 2 + 0
                                                ' = 256.
                                                View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + v
                                            Else
                                                '    |<ｶｯﾄの巾->|
                                                '    □□□■■■■
                                                '    □□■■■■■
                                                '    □■■■■■■
                                                '    ■■■■■■■
                                                '    ■■■■■■□
                                                '    ■■■■■□□
                                                '    ■■■■□□□
                                                If ViewParts_X_kari < View_Parts_X Then
                                                    ' The right piece adds the whole growth on top of
                                                    ' its packed start. Tile 3 with a growth of 20 reads
                                                    ' from 320 + 20 = 340.
                                                    View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + (PartsSize_X - ViewDrawNo) + (View_Parts_X - ViewParts_X_kari)
                                                Else
                                                    ' Without growth the right piece starts one 64-px
                                                    ' pitch after the left one. For tile 1 this is 0 +
                                                    ' 64 = 64.
                                                    View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + (PartsSize_X - ViewDrawNo)
                                                End If
                                            End If

                                            ' The rectangle has to be rebuilt, because the one
                                            ' made before the size switch still holds the unpacked
                                            ' x.
                                            ViewDrawView = New Rectangle(View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y)

                                            Gr.DrawImage(Viewkabe_img07_128, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                        Case 1, 3
                                            Gr.DrawImage(Viewkabe_img06_128, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                        Case 2
                                            Gr.DrawImage(Viewkabe_img05_128, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                    End Select
                                Case 256
                                    Select Case Pts
                                        Case 0, 4

                                        Case 1, 3
                                            ' At size 256 the middle columns use the same kind of
                                            ' packing with 128-px pieces: 640 - 128 = 512, so tile
                                            ' 2's left piece starts at 256 and its right piece at
                                            ' 384. Columns 0 and 4 never reach this point at 256.
                                            ViewDrawNo = 128
                                            ViewDrawNo = PartsSize_X - ViewDrawNo

                                            ' Column 1 takes the left piece and column 3 the right
                                            ' one, mirroring the outer-column case at 128.
                                            If Pts = 1 Then
                                                v = 0
                                                ' The growth rule is the same as at 128, with 512 as
                                                ' the limit. Growth of 520 gives v = 8, and anything
                                                ' up to 512 gives 0.
                                                If ViewParts_X_kari < View_Parts_X Then
                                                    If (View_Parts_X - ViewParts_X_kari) > ViewDrawNo Then
                                                        v = View_Parts_X - ViewParts_X_kari - ViewDrawNo
                                                    End If
                                                End If
                                                ' Without growth tile 1 reads from 0 and tile 3 from
                                                ' 2 * 128 * 2 = 512.
                                                View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + v
                                            Else
                                                '    |<ｶｯﾄの巾->|
                                                '    □□□■■■■
                                                '    □□■■■■■
                                                '    □■■■■■■
                                                '    ■■■■■■■
                                                '    ■■■■■■□
                                                '    ■■■■■□□
                                                '    ■■■■□□□
                                                If ViewParts_X_kari < View_Parts_X Then
                                                    ' Column 3 adds the whole growth. Tile 1 with a
                                                    ' growth of 10 reads from 128 + 10 = 138.
                                                    View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + (PartsSize_X - ViewDrawNo) + (View_Parts_X - ViewParts_X_kari)
                                                Else
                                                    View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + (PartsSize_X - ViewDrawNo)
                                                End If
                                            End If

                                            ' The rectangle is rebuilt for the same reason as at
                                            ' 128: the earlier one carries the unpacked x.
                                            ViewDrawView = New Rectangle(View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y)

                                            Gr.DrawImage(Viewkabe_img06_256, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)

                                        ' At 256 the centre column reads its sheet directly, one
                                        ' 512-px-wide piece per cell.
                                        Case 2
                                            Gr.DrawImage(Viewkabe_img05_256, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                    End Select
                            End Select

                        End If

' The 300 band passes through here three times. With Ps = 300 it sets up the upper half and jumps
' back to ee145. With Ps = 2 it sets up the lower half and jumps back again. After that Ps is 3,
' which neither branch matches, so the next arrival falls through and the column is finished.
ViewDisp_goto:
                        ' Bands 100 and 200 also arrive here after their single draw. They fall
                        ' through because ViewParts1 is not 300.
                        If ViewParts1 = 300 Then    'HIDE_ﾌﾟﾚｲﾔ-のﾀｸｽﾁｬﾊﾟﾗ情報-ｾｸｼｮﾝ1とｾｸｼｮﾝ2表示

                            ' Ps equals 300 only on the first arrival, straight from the jump in
                            ' the band switch, before anything has been drawn for this column.
                            If Ps = 300 Then    'HIDE_ﾌﾟﾚｲﾔ-のﾀｸｽﾁｬﾊﾟﾗ情報-ｾｸｼｮﾝ1とｾｸｼｮﾝ2表示
                                ' From here on the check and the draw at ee145 treat this pass as
                                ' an upper-half piece.
                                Ps = 2
                                ' The source rectangle is saved before the first draw because the
                                ' 128 and 256 cases overwrite View_Parts_X while drawing. The
                                ' lower-half pass must start again from the unadjusted tile
                                ' position, not from the value left by the upper-half draw.
                                ViewParts_X_kari3 = View_Parts_X
                                ViewParts_Y_kari3 = View_Parts_Y
                                ViewPartsSize_X_kari = View_PartsSize_X
                                ViewPartsSize_Y_kari = View_PartsSize_Y

                                '上のセクション情報を描画した (下には上と同じ情報を描画する)


                                View_Print_X = ViewScreen_W \ 2 - ViewPartsSize * 2 - ViewPartsSize \ 2 + Pts * ViewPartsSize - h_kari

                                ' The upper half is drawn first, at the same height as the 200
                                ' band.
                                View_Print_Y = (ViewScreen_H \ 2) - (ViewPartsSize \ 2) - (ViewPartsSize \ 2)

                                ' These two saves mirror those of the 100 and 200 bands. The 128
                                ' and 256 packing then sees the tile's own start and a strip width
                                ' equal to the piece width.
                                PartsSize_X = View_PartsSize_X
                                ViewParts_X_kari = View_Parts_X

                                ' Going back to ee145 repeats the screen check and the size switch
                                ' for the upper half.
                                GoTo ee145
                            ElseIf Ps = 2 Then
                                ' Ps = 3 matches neither branch above, so after this lower-half
                                ' draw the next arrival at ViewDisp_goto falls through. ViewParts1
                                ' = 200 also takes this block out of the 300 path.
                                Ps = 3
                                ViewParts1 = 200
                                ' All four saved values come back, width and height included. The
                                ' lower half is therefore checked and drawn with the same piece
                                ' size the upper half started from, whatever the first draw
                                ' changed.
                                View_Parts_X = ViewParts_X_kari3
                                View_Parts_Y = ViewParts_Y_kari3
                                View_PartsSize_X = ViewPartsSize_X_kari
                                View_PartsSize_Y = ViewPartsSize_Y_kari

                                ' The saved source is restored, then moved down half a sheet row
                                ' to the floor piece, as the 100 band does.
                                View_Parts_Y = View_Parts_Y + (ViewPartsSize \ 2)

                                ' The x is the same as for the upper half and only y differs, so
                                ' both halves line up in one column.
                                View_Print_X = ViewScreen_W \ 2 - ViewPartsSize * 2 - ViewPartsSize \ 2 + Pts * ViewPartsSize - h_kari
                                View_Print_Y = (ViewScreen_H \ 2) + (ViewPartsSize \ 2)

                                ' These values are saved again, so the lower-half packing starts
                                ' from the restored, unpacked source x.
                                PartsSize_X = View_PartsSize_X
                                ViewParts_X_kari = View_Parts_X

                                ' After this jump Ps is 3, so the next arrival at ViewDisp_goto
                                ' ends the column.
                                GoTo ee145


                            End If

                        End If

                    End If
                End If
            End If
        Next Pts

        '                                    マップ(壁)データ作成                        v3.37
        '                                    マップウィンドウ外領域描画

        For Pts = Start_Wall To End_Wall

            ' The flag is reset for each column, with the same size-256 skip of columns 0 and 4 as
            ' in the floor pass.
            DefPalaFlag = False

            Select Case ViewPartsSize

                Case 256
                    '                                マップウィンドウ外領域描画
                    If Pts = 0 Then
                        DefPalaFlag = True
                    End If
                    If Pts = 4 Then
                        DefPalaFlag = True
                    End If
            End Select

            If DefPalaFlag = False Then
                ' Front walls are one ViewPartsSize square per column. The cell value indexes both
                ' ViewParts_Kabe_TypeCode and ViewParts_Kabe_Code, and a code of 100 or more is
                ' not drawn in this pass.
                If View_mapdata_kabe_yoko(PosY, Pts) <> 0 Then
                    ' The type code and the tile code both come from the same cell value, so a
                    ' wall's opacity and its tile are paired in the map tables.
                    btc = MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY, Pts))
                    ViewDrawNo = MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY, Pts))
                    If Not ViewDrawNo >= 100 Then
                        View_Parts_Ems_Offset_X = (ViewDrawNo - 1)
                        ' Both coordinates are reset, so a first-row tile reads from y 0 and no
                        ' value from the floor pass carries over.
                        View_Parts_X = 0 : View_Parts_Y = 0
                        If (ViewDrawNo > 8) Then
                            View_Parts_Ems_Offset_X = (ViewDrawNo - 1) \ 8
                            ' Front-wall sheet rows are ViewPartsSize tall, one square tile per
                            ' cell.
                            View_Parts_Y = View_Parts_Ems_Offset_X * ViewPartsSize
                            View_Parts_Ems_Offset_X = (ViewDrawNo - 1) Mod 8
                        End If

                        ' This runs after the row split, so the x position uses the column within
                        ' the row.
                        View_Parts_X = View_Parts_Ems_Offset_X * ViewPartsSize

                        ' Front walls are square, for example 32 x 32 at size 32 and 256 x 256 at
                        ' size 256.
                        View_PartsSize_X = ViewPartsSize
                        View_PartsSize_Y = ViewPartsSize

                        ' Columns are ViewPartsSize apart and centred. At size 32 column 0 starts
                        ' 80 px left of ViewScreen_W \ 2 and column 2 spans -16..16. Vertically
                        ' the wall fills the band between the ceiling and floor strips.
                        View_Print_X = (ViewScreen_W \ 2) - (ViewPartsSize * 2) - (ViewPartsSize \ 2) + Pts * ViewPartsSize
                        ' At size 32 the wall covers ViewScreen_H \ 2 - 16 to + 16. That is
                        ' exactly the gap between the 200-band strip above and the 100-band strip
                        ' below.
                        View_Print_Y = (ViewScreen_H \ 2) - (ViewPartsSize \ 2)
                        ' Ps 1 tells the check that this piece is a front wall.
                        If Map_ViewDisplay_PrintChk(ViewPartsSize, Pts, PosY, 1) = True Then

                            '                転送元の領域スプライト座標
                            If btc = 2 Then
                                ' Type 2 walls are drawn through ia at 70% opacity. That DrawImage
                                ' overload takes a destination rectangle plus separate source
                                ' coordinates, so here the rectangle holds the screen position.
                                ' The other branch uses the overload where the rectangle is the
                                ' source. Both copy at 1:1.
                                ViewDrawView = New Rectangle(View_Print_X, View_Print_Y, View_PartsSize_X, View_PartsSize_Y)
                            Else
                                ' For opaque walls the rectangle is the source area in the sheet,
                                ' and the screen position is passed separately.
                                ViewDrawView = New Rectangle(View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y)
                            End If

                            ' img01 is the single front-wall sheet per size, and all five sizes
                            ' have one, so any column that passes the check is drawn.
                            Select Case ViewPartsSize
                                Case 16
                                    If btc = 2 Then
                                        Gr.DrawImage(Viewkabe_img01_16, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                    Else
                                        Gr.DrawImage(Viewkabe_img01_16, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                    End If
                                Case 32
                                    If btc = 2 Then
                                        Gr.DrawImage(Viewkabe_img01_32, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                    Else
                                        Gr.DrawImage(Viewkabe_img01_32, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                    End If
                                Case 64
                                    If btc = 2 Then
                                        Gr.DrawImage(Viewkabe_img01_64, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                    Else
                                        Gr.DrawImage(Viewkabe_img01_64, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                    End If
                                Case 128
                                    If btc = 2 Then
                                        Gr.DrawImage(Viewkabe_img01_128, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                    Else
                                        Gr.DrawImage(Viewkabe_img01_128, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                    End If
                                Case 256
                                    If btc = 2 Then
                                        Gr.DrawImage(Viewkabe_img01_256, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                    Else
                                        Gr.DrawImage(Viewkabe_img01_256, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                    End If
                            End Select
                        End If
                    End If
                End If
            End If
        Next Pts

        '                                    マップ(壁・オブジェクト・スペース)データ作成                        v3.37
        '                                    マップウィンドウ外領域描画

        For Pts = 0 To 5
            ' Pts_kari is the column actually processed. With wide 1 the order becomes 0, 1, 4, 3,
            ' 2, 5, and with wide 2 it becomes 0, 1, 5, 4, 3, 2. Both sides are therefore handled
            ' from the outside in, and for walls, objects and spaces the centre column 2 comes
            ' last. Each later draw paints over what its neighbours left. Wide 0 keeps 0 to 5 in
            ' order.
            Pts_kari = Pts
            ' Steps 0 and 1 are never remapped. Index 5 exists only as a side-wall edge and lies
            ' outside Start_Wall..End_Wall, so that step does no object or space work.
            If Pts_kari >= 2 Then
                ' Wide 0, and any value other than 1 or 2, keeps Pts_kari equal to Pts.
                Select Case MainForm.ViewDisplay_Wide
                    Case 1
                        Select Case Pts
                            Case 2
                                Pts_kari = 4
                            Case 3
                                Pts_kari = 3
                            Case 4
                                Pts_kari = 2
                        End Select

                    Case 2
                        ' 7 - Pts maps 2, 3, 4, 5 to 5, 4, 3, 2.
                        Pts_kari = 5 - Pts + 2
                End Select
            End If

            ' Side walls sit on the six column boundaries 0-5. Boundary k lies at ViewScreen_W \ 2
            ' - 2.5 * ViewPartsSize + k * ViewPartsSize, so 0 is the left edge of column 0 and 5
            ' the right edge of column 4.
            If (Pts_kari >= Start_Floor And Pts_kari <= End_Floor) Then

                ' The flag is reset for each edge. At sizes 16 to 64 every edge in range is drawn.
                DefPalaFlag = False

                Select Case ViewPartsSize

                    ' At 128 the outermost edges 0 and 5 are skipped, and at 256 edges 0, 1, 4 and
                    ' 5 are skipped.
                    Case 128
                        If Pts_kari = 0 Or Pts_kari = 5 Then
                            DefPalaFlag = True
                        End If

                    Case 256
                        '                                マップウィンドウ外領域描画
                        If Pts_kari = 0 Then
                            DefPalaFlag = True
                        End If
                        If Pts_kari = 1 Then
                            DefPalaFlag = True
                        End If
                        If Pts_kari = 4 Then
                            DefPalaFlag = True
                        End If
                        If Pts_kari = 5 Then
                            DefPalaFlag = True
                        End If
                End Select

                If DefPalaFlag = False Then
                    ' A zero cell means there is no side wall on this edge, and nothing is drawn
                    ' for it in either side-wall pass.
                    If View_mapdata_kabe_tate(PosY, Pts_kari) <> 0 Then
                        ' btc, from ViewParts_Kabe_TypeCode, decides the opacity: 2 is drawn
                        ' through ia and anything else is drawn opaque.
                        btc = MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY, Pts_kari))
                        ' The same cell indexes both code tables, as it does for front walls.
                        ViewDrawNo = MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY, Pts_kari))
                        ' Codes of 100 and above are skipped for side walls too, here and again in
                        ' the thickness pass.
                        If Not ViewDrawNo >= 100 Then
                            View_Parts_Ems_Offset_X = (ViewDrawNo - 1)
                            ' Both coordinates are reset, so values from the previous edge or
                            ' layer do not carry over.
                            View_Parts_X = 0 : View_Parts_Y = 0
                            If (ViewDrawNo > 8) Then
                                View_Parts_Ems_Offset_X = (ViewDrawNo - 1) \ 8
                                ' Side-wall sheet rows are 2 * ViewPartsSize tall, matching the
                                ' drawn height.
                                View_Parts_Y = View_Parts_Ems_Offset_X * (ViewPartsSize * 2)
                                ' Example: tile 10 gives row 1 at y = 2 * ViewPartsSize and column
                                ' 1.
                                View_Parts_Ems_Offset_X = (ViewDrawNo - 1) Mod 8
                            End If

                            ' Face widths narrow toward the centre: 2.5, 1.5 and 0.5 times
                            ' ViewPartsSize for edges 0/5, 1/4 and 2/3, which at size 32 is 80, 48
                            ' and 16.
                            Select Case Pts_kari
                                ' At size 16 the face widths are 40, 24 and 8. At 128 they are 192
                                ' for edges 1 and 4 and 64 for edges 2 and 3.
                                Case 0, 5
                                    View_PartsSize_X = (ViewPartsSize * 2) + (ViewPartsSize \ 2)

                                Case 1, 4
                                    View_PartsSize_X = ViewPartsSize + (ViewPartsSize \ 2)


                                Case 2, 3
                                    View_PartsSize_X = ViewPartsSize \ 2

                            End Select
                            '                                パーツはすべて２倍表示(パーツで)
                            View_PartsSize_Y = ViewPartsSize * 2
                            ' Each side-wall sheet cell holds, left to right, a KabeAtsumi-wide
                            ' margin, the left-hand face, the right-hand face and another margin.
                            ' The cell pitch is therefore 2 * (face width + KabeAtsumi). Example
                            ' at size 32, KabeAtsumi 4, edge 1, tile 2: the pitch is 2 * (48 + 4)
                            ' = 104, so the left face starts at 104 + 4 = 108, and edge 4 adds the
                            ' face width and reads from 156. The thickness pass below copies from
                            ' the margins.
                            View_Parts_X = (View_Parts_Ems_Offset_X * ((View_PartsSize_X * 2) + (KabeAtsumi * 2))) + KabeAtsumi

                            ' Left-hand faces (edges 0-2) end on their boundary, and right-hand
                            ' faces (3-5) start on it. At size 32, relative to the centre, edge
                            ' 1's face spans -96..-48 and edge 4's spans 48..96.
                            Select Case Pts_kari
                                Case 0, 1, 2
                                    h_kari = View_PartsSize_X
                                Case 3, 4, 5
                                    h_kari = 0
                                    View_Parts_X = View_Parts_X + View_PartsSize_X

                            End Select

                            ' At size 16, edge 0 starts ViewScreen_W \ 2 - 32 - 8 - 40, which is
                            ' 80 px left of the centre.
                            View_Print_X = ViewScreen_W \ 2 - ViewPartsSize * 2 - ViewPartsSize \ 2 + Pts_kari * ViewPartsSize - h_kari
                            ' Side walls are 2 * ViewPartsSize tall and centred on ViewScreen_H \
                            ' 2, so they cover the front-wall band and reach the outer edges of
                            ' the ceiling and floor strips.
                            View_Print_Y = ViewScreen_H \ 2 - ViewPartsSize
                            ' PartsSize_X and ViewParts_X_kari feed the packed recomputation
                            ' below, for edges 0 and 5 at 64 and edges 1 and 4 at 128.
                            PartsSize_X = View_PartsSize_X
                            x0 = View_Print_X
                            y0 = View_Print_Y
                            ViewParts_X_kari = View_Parts_X
                            ViewParts_Y_kari = View_Parts_Y

                            ' Ps 0 tells the check that this piece is a side wall.
                            If Map_ViewDisplay_PrintChk(ViewPartsSize, Pts_kari, PosY, 0) = True Then

                                ' 転送元の領域スプライト座標
                                If btc = 2 Then
                                    ViewDrawView = New Rectangle(View_Print_X, View_Print_Y, View_PartsSize_X, View_PartsSize_Y)
                                Else
                                    ViewDrawView = New Rectangle(View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y)
                                End If

                                ' Each edge pair has its own family of sheets: img04 for edges 0
                                ' and 5, img03 for 1 and 4, and img02 for 2 and 3.
                                Select Case (Pts_kari)
                                    Case 0, 5
                                        ' Outer faces have sheets only at 16, 32 and 64; at 128
                                        ' and 256 edges 0 and 5 were filtered out above.
                                        Select Case ViewPartsSize
                                            Case 16
                                                If btc = 2 Then
                                                    Gr.DrawImage(Viewkabe_img04_16, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                Else
                                                    Gr.DrawImage(Viewkabe_img04_16, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                End If
                                            Case 32
                                                If btc = 2 Then
                                                    Gr.DrawImage(Viewkabe_img04_32, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                Else
                                                    Gr.DrawImage(Viewkabe_img04_32, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                End If
                                            Case 64
                                                ' Outer faces on the 64 sheet are packed at 96 px
                                                ' per face with no KabeAtsumi margin. ViewDrawNo =
                                                ' 160 - 96 = 64 and PartsSize_X - ViewDrawNo = 96,
                                                ' so tile 2's left face starts at 192 and its right
                                                ' face at 288.
                                                ViewDrawNo = 96
                                                ViewDrawNo = PartsSize_X - ViewDrawNo

                                                ' Edge 0 reads the left face of the pair and edge 5
                                                ' the right face.
                                                If Pts_kari = 0 Then
                                                    v = 0
                                                    ' The growth rule matches the floor sheets, but here
                                                    ' only growth beyond 64 moves the left face. A
                                                    ' growth of 70 gives v = 6.
                                                    If ViewParts_X_kari < View_Parts_X Then
                                                        If (View_Parts_X - ViewParts_X_kari) > ViewDrawNo Then
                                                            v = View_Parts_X - ViewParts_X_kari - ViewDrawNo
                                                        End If
                                                    End If
                                                    ' Without growth, tile 1 reads from 0 and tile 3
                                                    ' from 2 * 96 * 2 = 384.
                                                    View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + v
                                                Else
                                                    '    |<ｶｯﾄの巾->|
                                                    '    □□□■■■■
                                                    '    □□■■■■■
                                                    '    □■■■■■■
                                                    '    ■■■■■■■
                                                    '    ■■■■■■□
                                                    '    ■■■■■□□
                                                    '    ■■■■□□□
                                                    If ViewParts_X_kari < View_Parts_X Then
                                                        ' The right face adds the whole growth. Tile 1 with
                                                        ' a growth of 5 reads from 96 + 5 = 101.
                                                        View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + (PartsSize_X - ViewDrawNo) + (View_Parts_X - ViewParts_X_kari)
                                                    Else
                                                        View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + (PartsSize_X - ViewDrawNo)
                                                    End If
                                                End If
                                                ' 転送元の領域スプライト座標
                                                If btc = 2 Then
                                                    ' The rectangle is rebuilt from the packed x. The
                                                    ' one built before the size switch used the margin
                                                    ' layout.
                                                    ViewDrawView = New Rectangle(View_Print_X, View_Print_Y, View_PartsSize_X, View_PartsSize_Y)
                                                Else
                                                    ViewDrawView = New Rectangle(View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y)
                                                End If
                                                If btc = 2 Then
                                                    Gr.DrawImage(Viewkabe_img04_64, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                Else
                                                    Gr.DrawImage(Viewkabe_img04_64, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                End If
                                        End Select
                                    Case 1, 4
                                        ' Edges 1 and 4 have sheets up to 128; at 256 they were
                                        ' filtered out above.
                                        Select Case ViewPartsSize
                                            Case 16
                                                If btc = 2 Then
                                                    Gr.DrawImage(Viewkabe_img03_16, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                Else
                                                    Gr.DrawImage(Viewkabe_img03_16, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                End If

                                            Case 32
                                                If btc = 2 Then
                                                    Gr.DrawImage(Viewkabe_img03_32, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                Else
                                                    Gr.DrawImage(Viewkabe_img03_32, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                End If
                                            Case 64
                                                If btc = 2 Then
                                                    Gr.DrawImage(Viewkabe_img03_64, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                Else
                                                    Gr.DrawImage(Viewkabe_img03_64, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                End If
                                            Case 128

                                                ' Middle faces on the 128 sheet: 192 - 64 = 128, so
                                                ' each face advances PartsSize_X - ViewDrawNo = 64
                                                ' px. Tile 2's left face starts at 128 and its right
                                                ' face at 192.
                                                ViewDrawNo = 64
                                                ViewDrawNo = PartsSize_X - ViewDrawNo

                                                ' Edge 1 reads the left face and edge 4 the right
                                                ' face.
                                                If Pts_kari = 1 Then
                                                    v = 0
                                                    ' Here only growth beyond 128 moves the left face. A
                                                    ' growth of 140 gives v = 12.
                                                    If ViewParts_X_kari < View_Parts_X Then
                                                        If (View_Parts_X - ViewParts_X_kari) > ViewDrawNo Then
                                                            v = View_Parts_X - ViewParts_X_kari - ViewDrawNo
                                                        End If
                                                    End If
                                                    ' Without growth, tile 3's left face reads from 2 *
                                                    ' 64 * 2 = 256.
                                                    View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + v
                                                Else
                                                    '    |<ｶｯﾄの巾->|
                                                    '    □□□■■■■
                                                    '    □□■■■■■
                                                    '    □■■■■■■
                                                    '    ■■■■■■■
                                                    '    ■■■■■■□
                                                    '    ■■■■■□□
                                                    '    ■■■■□□□
                                                    If ViewParts_X_kari < View_Parts_X Then
                                                        ' The right face of tile 1 reads from 64 plus the
                                                        ' whole growth.
                                                        View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + (PartsSize_X - ViewDrawNo) + (View_Parts_X - ViewParts_X_kari)
                                                    Else
                                                        View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + (PartsSize_X - ViewDrawNo)
                                                    End If
                                                End If
                                                ' 転送元の領域スプライト座標
                                                If btc = 2 Then
                                                    ViewDrawView = New Rectangle(View_Print_X, View_Print_Y, View_PartsSize_X, View_PartsSize_Y)
                                                Else
                                                    ' The rectangle is rebuilt from the packed x before
                                                    ' the draw.
                                                    ViewDrawView = New Rectangle(View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y)
                                                End If
                                                If btc = 2 Then
                                                    Gr.DrawImage(Viewkabe_img03_128, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                Else
                                                    Gr.DrawImage(Viewkabe_img03_128, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                End If

                                        End Select
                                    ' Edges 2 and 3 have sheets at every size, so at 256 they are
                                    ' the only side walls drawn.
                                    Case 2, 3
                                        Select Case ViewPartsSize
                                            Case 16
                                                If btc = 2 Then
                                                    Gr.DrawImage(Viewkabe_img02_16, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                Else
                                                    Gr.DrawImage(Viewkabe_img02_16, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                End If
                                            Case 32
                                                If btc = 2 Then
                                                    Gr.DrawImage(Viewkabe_img02_32, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                Else
                                                    Gr.DrawImage(Viewkabe_img02_32, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                End If
                                            Case 64
                                                If btc = 2 Then
                                                    Gr.DrawImage(Viewkabe_img02_64, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                Else
                                                    Gr.DrawImage(Viewkabe_img02_64, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                End If
                                            Case 128
                                                If btc = 2 Then
                                                    Gr.DrawImage(Viewkabe_img02_128, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                Else
                                                    Gr.DrawImage(Viewkabe_img02_128, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                End If

                                            ' At 256 each inner face is 128 px wide and 512 px
                                            ' tall.
                                            Case 256
                                                If btc = 2 Then
                                                    Gr.DrawImage(Viewkabe_img02_256, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                Else
                                                    Gr.DrawImage(Viewkabe_img02_256, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                End If
                                        End Select
                                End Select
                            End If
                        End If
                    End If
                End If
            End If

            ' Edge indices 0 to 4 double as column indices here. Index 5 falls outside every
            ' column range, so it never gets an object or a space.
            If (Pts_kari >= Start_Wall And Pts_kari <= End_Wall) Then

                ' The flag is reset for each column. Only size 256 sets it, for columns 0 and 4.
                DefPalaFlag = False

                Select Case ViewPartsSize
                    Case 256
                        '                                マップウィンドウ外領域描画
                        If Pts_kari = 0 Then
                            DefPalaFlag = True
                        End If
                        If Pts_kari = 4 Then
                            DefPalaFlag = True
                        End If
                End Select

                If DefPalaFlag = False Then
                    ' Objects use the front-wall column range. The mapped code must be 601-699 or
                    ' 0. A code of 0 draws no object tile, only the item icon, and
                    ' Parts_Object_Err keeps the mapped code so the two cases can be told apart
                    ' later.
                    If View_mapdata_Object(PosY, Pts_kari) <> 0 Then
                        ' The cell indexes ViewParts_Object_Code. The raw cell value is kept
                        ' separately, because the icon is addressed by it.
                        ViewDrawNo = MainForm.ViewParts_Object_Code(View_mapdata_Object(PosY, Pts_kari))

                        ' Any other code skips the column's object entirely, tile and icon alike.
                        If (ViewDrawNo >= 601 And ViewDrawNo < 700) Or ViewDrawNo = 0 Then

                            Parts_Object_Err = ViewDrawNo

                            View_Parts_X = 0 : View_Parts_Y = 0
                            ViewParts1 = 600
                            ' ViewDrawNo becomes 1-99 for a tile, or -600 when the code was 0. In
                            ' that case the source position is never used, because
                            ' Parts_Object_Err = 0 skips the tile draw.
                            ViewDrawNo = ViewDrawNo - ViewParts1
                            ' Example: code 610 gives ViewDrawNo 10, which splits below into row 1
                            ' and column 1.
                            View_Parts_Ems_Offset_X = (ViewDrawNo - 1)

                            If (ViewDrawNo > 8) Then
                                View_Parts_Ems_Offset_X = (ViewDrawNo - 1) \ 8
                                ' Object sheet rows are 2 * ViewPartsSize tall.
                                View_Parts_Y = View_Parts_Ems_Offset_X * (ViewPartsSize * 2)
                                View_Parts_Ems_Offset_X = (ViewDrawNo - 1) Mod 8
                            End If

                            ' PosY 4 uses fixed 512-px pieces pinned to the screen. Column 2 fills
                            ' 512 x 512 from the top-left corner, and columns 1 and 3 are 128-px
                            ' strips against the left and right screen edges.
                            If PosY = 4 Then
                                ' Map_ViewDisplay passes PosY 4 only together with size 256, so
                                ' this layout applies only at the nearest level.
                                Select Case Pts_kari
                                    Case 1
                                        ' Column 1 reads the left piece of a 256-px-wide pair.
                                        ' Tile 2 reads from 256.
                                        View_PartsSize_X = 128
                                        View_PartsSize_Y = 512
                                        View_Print_X = 0
                                        View_Print_Y = 0
                                        View_Parts_X = View_Parts_Ems_Offset_X * (View_PartsSize_X * 2)
                                    Case 2
                                        ' Column 2 reads one 512-px piece per cell. Tile 2 reads
                                        ' from 512.
                                        View_PartsSize_X = 512
                                        View_PartsSize_Y = 512
                                        View_Print_X = 0
                                        View_Print_Y = 0
                                        View_Parts_X = View_Parts_Ems_Offset_X * View_PartsSize_X
                                    Case 3
                                        View_PartsSize_X = 128
                                        View_PartsSize_Y = 512
                                        ' Column 3 is pinned to the right screen edge. With
                                        ' ViewScreen_W 512 it starts at 384.
                                        View_Print_X = ViewScreen_W - View_PartsSize_X
                                        View_Print_Y = 0
                                        ' Column 3 reads the right piece of the pair. Tile 1 reads
                                        ' from 128.
                                        View_Parts_X = View_Parts_Ems_Offset_X * (View_PartsSize_X * 2) + View_PartsSize_X

                                End Select

                                ' When the view is shorter than 512 px the source is cropped from
                                ' the middle. With ViewScreen_H = 400, 56 rows are skipped and 400
                                ' are copied.
                                If ViewScreen_H < View_PartsSize_Y Then
                                    ' Only the height is cropped. A view 512 px tall or more
                                    ' leaves the piece uncropped, reaching down to y 512.
                                    v = ((View_PartsSize_Y - ViewScreen_H) \ 2)
                                    View_Parts_Y = v
                                    View_PartsSize_Y = ViewScreen_H
                                End If

                            Else

                                ' The widths match the floor strips: 112, 80 and 64 px at size 32.
                                Select Case Pts_kari
                                    Case 0, 4
                                        View_PartsSize_X = ViewPartsSize * 3.5
                                    Case 1, 3
                                        View_PartsSize_X = ViewPartsSize * 2.5
                                    Case 2
                                        View_PartsSize_X = ViewPartsSize * 2

                                End Select

                                ' Objects are twice ViewPartsSize tall, 64 px at size 32.
                                View_PartsSize_Y = ViewPartsSize * 2
                                ' Object pieces cover the same spans as the floor strips. Column n
                                ' starts at (2n - 5) * ViewPartsSize from the centre, and columns
                                ' 3 and 4 are then pulled left by 0.5 and 1.5 times ViewPartsSize.
                                ' At size 32 the starts are -160, -96, -32, 16 and 48.
                                View_Print_X = (ViewScreen_W \ 2) - (ViewPartsSize * 2 * 2) - ViewPartsSize + Pts_kari * (ViewPartsSize * 2)
                                ' At size 32 the piece spans ViewScreen_H \ 2 - 32 to + 32, the
                                ' same band the side walls cover.
                                View_Print_Y = (ViewScreen_H \ 2) - (ViewPartsSize)


                                ' The source layout matches the floor sheets: one piece per cell
                                ' for the centre column, and a left and a right piece per
                                ' double-width cell for the side columns.
                                If Pts_kari = 2 Then
                                    View_Parts_X = View_Parts_Ems_Offset_X * (View_PartsSize_X)
                                Else
                                    View_Parts_X = View_Parts_Ems_Offset_X * (View_PartsSize_X * 2)
                                End If

                                Select Case Pts_kari
                                    Case 3
                                        View_Print_X = View_Print_X - (ViewPartsSize \ 2)
                                        View_Parts_X = View_Parts_X + View_PartsSize_X
                                    Case 4
                                        ' The product is a Double. With Option Strict Off the
                                        ' result goes back to Integer, and at sizes 16 to 256 the
                                        ' shift is whole: 24, 48, 96, 192 or 384.
                                        View_Print_X = View_Print_X - (ViewPartsSize * 1.5)
                                        View_Parts_X = View_Parts_X + View_PartsSize_X
                                End Select

                                '                                描画時に必要な横サイズをセーブ(チェック時用)             v3.35k
                                PartsSize_X = View_PartsSize_X
                                ViewParts_X_kari = View_Parts_X
                            End If

                            '                          スクリーンのウィンドウセンタ位置
                            '                          16バイトパターン位置算出
                            ViewDrawView_x = View_mapdata_Object(PosY, Pts_kari)
                            ' Item icons are addressed by the raw map value, not the mapped code,
                            ' 16 per row with the column kept 1-based, so value 1 reads the second
                            ' cell of row 0. With 32-px icons, value 18 gives row 1, column 2, and
                            ' a source of (64, 32).
                            ViewDrawView_y = ((ViewDrawView_x - 1) \ 16)
                            ViewDrawView_x = ((ViewDrawView_x - 1) Mod 16) + 1


                            ' Object_32Err selects 16-px icons instead of 32-px ones.
                            If Object_32Err = True Then
                                ViewParts2 = 16
                            Else
                                ViewParts2 = 32
                            End If

                            ' Example with 16-px icons: value 1 gives a source of (16, 0) and
                            ' value 16 gives (256, 0).
                            ObjectPal_X = ViewParts2 * ViewDrawView_x
                            ObjectPal_Y = ViewParts2 * ViewDrawView_y
                            ObjectPal_SizeX = ViewParts2
                            ObjectPal_SizeY = ViewParts2
                            ' in_Chip_X is the vertical position and in_Chip_Y the horizontal one,
                            ' in the order the DrawImage calls below pass them. The icon top sits
                            ' a quarter ViewPartsSize above the centre line.
                            in_Chip_X = ViewScreen_H \ 2 - ViewPartsSize \ 2

                            ' At size 32 these offsets place the ViewPartsSize-wide icon at
                            ' -144..-112, -80..-48, -16..16, 48..80 and 112..144 from the centre,
                            ' symmetric across columns 0-4.
                            Select Case Pts_kari
                                Case 0, 1, 2
                                    in_Chip_Y = View_Print_X + ViewPartsSize \ 2
                                Case 3
                                    in_Chip_Y = View_Print_X + ViewPartsSize
                                Case 4
                                    in_Chip_Y = View_Print_X + ViewPartsSize * 2
                            End Select

                            ' At size 32 the icon top is ViewScreen_H \ 2 - 16 + 8, that is 8 px
                            ' above the centre. A 32-px icon therefore reaches 24 px below it.
                            in_Chip_X = in_Chip_X + (ViewPartsSize \ 4)

                            '                ViewScreen内部/外部チェック
                            If Map_ViewDisplay_PrintChk(ViewPartsSize, Pts_kari, PosY, 4) = True Then
                                ' The object tile is opaque and is drawn only for a non-zero
                                ' mapped code.
                                If Parts_Object_Err <> 0 Then
                                    ' 転送元の領域スプライト座標
                                    ViewDrawView = New Rectangle(View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y)

                                    ' img13 holds the outer columns, img12 the middle ones and
                                    ' img11 the centre. There is no outer sheet at 256, where
                                    ' those columns are skipped anyway.
                                    Select Case Pts_kari
                                        Case 0, 4
                                            Select Case ViewPartsSize
                                                Case 16
                                                    Gr.DrawImage(Viewkabe_img13_16, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                Case 32
                                                    Gr.DrawImage(Viewkabe_img13_32, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                Case 64
                                                    Gr.DrawImage(Viewkabe_img13_64, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                Case 128
                                                    Gr.DrawImage(Viewkabe_img13_128, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                            End Select
                                        Case 1, 3
                                            Select Case ViewPartsSize
                                                Case 16
                                                    Gr.DrawImage(Viewkabe_img12_16, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                Case 32
                                                    Gr.DrawImage(Viewkabe_img12_32, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                Case 64
                                                    Gr.DrawImage(Viewkabe_img12_64, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                Case 128
                                                    Gr.DrawImage(Viewkabe_img12_128, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                Case 256
                                                    Gr.DrawImage(Viewkabe_img12_256, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                            End Select

                                        Case 2
                                            Select Case ViewPartsSize
                                                Case 16
                                                    Gr.DrawImage(Viewkabe_img11_16, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                Case 32
                                                    Gr.DrawImage(Viewkabe_img11_32, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                Case 64
                                                    Gr.DrawImage(Viewkabe_img11_64, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                Case 128
                                                    Gr.DrawImage(Viewkabe_img11_128, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                                Case 256
                                                    Gr.DrawImage(Viewkabe_img11_256, View_Print_X, View_Print_Y, ViewDrawView, GraphicsUnit.Pixel)
                                            End Select
                                    End Select
                                End If


                                ' The icon is drawn over object tile 1 (code 601) or where there
                                ' is no tile (code 0); any other tile hides the item. At 256
                                ' columns 1 and 3 get no icon.
                                If ViewDrawNo = 1 Or Parts_Object_Err = 0 Then
                                    DefPalaFlag2 = False
                                    If (Pts_kari = 1 Or Pts_kari = 3) And ViewPartsSize = 256 Then
                                        DefPalaFlag2 = True
                                    End If

                                    If DefPalaFlag2 = False Then
                                        ' 転送元の領域スプライト座標
                                        ViewDrawView = New Rectangle(ObjectPal_X, ObjectPal_Y, ObjectPal_SizeX, ObjectPal_SizeY)
                                        ' The icon is copied into a temporary bitmap so
                                        ' MakeTransparent keys out its background there and leaves
                                        ' the shared icon sheet unchanged.
                                        Dim OBBit As New Bitmap(ViewParts2, ViewParts2)
                                        ' OBg copies the chosen icon cell onto the new bitmap's
                                        ' top-left corner.
                                        Dim OBg As Graphics = Graphics.FromImage(OBBit)

                                        ' ViewParts2 is always 16 or 32 here, so exactly one of
                                        ' the two copies runs.
                                        Select Case (ViewParts2)

                                            Case 16
                                                OBg.DrawImage(View_object_img_16, 0, 0, ViewDrawView, GraphicsUnit.Pixel)

                                            Case 32
                                                OBg.DrawImage(View_object_img_32, 0, 0, ViewDrawView, GraphicsUnit.Pixel)

                                        End Select
                                        ' With no argument, MakeTransparent takes the key colour
                                        ' from the bitmap's lower-left pixel. Every pixel of that
                                        ' colour becomes transparent before the icon is drawn.
                                        OBBit.MakeTransparent()
                                        ' Every combination draws the icon ViewPartsSize square. A
                                        ' 16-px icon is scaled by ViewPartsSize / 16 and a 32-px
                                        ' icon by ViewPartsSize / 32, which halves it at size 16.
                                        ' From size 64 up the icon is shifted right by half the
                                        ' scale factor.
                                        Select Case (ViewPartsSize)
                                            Case 16
                                                If ViewParts2 = 16 Then
                                                    ' With Single sizes this overload stretches the
                                                    ' bitmap into the given width and height, using the
                                                    ' nearest-neighbour mode set on Gr.
                                                    Gr.DrawImage(OBBit, in_Chip_Y, in_Chip_X,
                                                                           1.0F * OBBit.Width, 1.0F * OBBit.Height)
                                                Else
                                                    Gr.DrawImage(OBBit, in_Chip_Y, in_Chip_X,
                                                               0.5F * OBBit.Width, 0.5F * OBBit.Height)
                                                End If

                                            Case 32
                                                If ViewParts2 = 16 Then
                                                    Gr.DrawImage(OBBit, in_Chip_Y, in_Chip_X,
                                                                           2.0F * OBBit.Width, 2.0F * OBBit.Height)
                                                Else
                                                    Gr.DrawImage(OBBit, in_Chip_Y, in_Chip_X,
                                                               1.0F * OBBit.Width, 1.0F * OBBit.Height)
                                                End If

                                            Case 64
                                                If ViewParts2 = 16 Then
                                                    Gr.DrawImage(OBBit, in_Chip_Y + 2, in_Chip_X,
                                                                           4.0F * OBBit.Width, 4.0F * OBBit.Height)
                                                Else
                                                    Gr.DrawImage(OBBit, in_Chip_Y + 1, in_Chip_X,
                                                               2.0F * OBBit.Width, 2.0F * OBBit.Height)

                                                End If

                                            Case 128
                                                If ViewParts2 = 16 Then
                                                    Gr.DrawImage(OBBit, in_Chip_Y + 4, in_Chip_X,
                                                                           8.0F * OBBit.Width, 8.0F * OBBit.Height)
                                                Else
                                                    Gr.DrawImage(OBBit, in_Chip_Y + 2, in_Chip_X,
                                                               4.0F * OBBit.Width, 4.0F * OBBit.Height)
                                                End If

                                            Case 256
                                                If ViewParts2 = 16 Then
                                                    Gr.DrawImage(OBBit, in_Chip_Y + 8, in_Chip_X,
                                                                           16.0F * OBBit.Width, 16.0F * OBBit.Height)
                                                Else
                                                    Gr.DrawImage(OBBit, in_Chip_Y + 4, in_Chip_X,
                                                               8.0F * OBBit.Width, 8.0F * OBBit.Height)
                                                End If
                                        End Select
                                        ' The temporary bitmap and its Graphics are made for each
                                        ' icon and released right after the draw.
                                        OBBit.Dispose()
                                        OBg.Dispose()

                                    End If
                                End If

                            End If
                        End If
                    End If
                End If
            End If

            ' DefPalaFlag is the value the object block above just set for this same Pts_kari,
            ' because both blocks test the same range. If that block is moved or removed, this
            ' test reads the flag left by the side-wall check, which uses different skip rules.
            If (Pts_kari >= Start_Wall And Pts_kari <= End_Wall) Then

                If DefPalaFlag = False Then

                    '                                    マップ(スペース)データ作成                         v4.49g

                    If View_mapdata_Space(PosY, Pts_kari) <> 0 Then

                        ' Spaces accept mapped codes 501-599, 0 or 601. The 500 band draws from
                        ' the space sheets at 70% opacity, 601 draws object tile 1 opaque, and 0
                        ' draws only the icon.
                        ViewDrawNo = MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY, Pts_kari))


                        ' Any other code skips the column's space entirely, tile and icon alike.
                        If (ViewDrawNo >= 501 And ViewDrawNo < 600) Or ViewDrawNo = 0 Or ViewDrawNo = 601 Then

                            ' After a 601 tile is drawn, this value is set to 0 below, which is
                            ' what lets the icon follow.
                            Parts_Object_Err = ViewDrawNo
                            View_Parts_X = 0 : View_Parts_Y = 0
                            ' Only 601 takes the 600 band, so it becomes tile 1 of the object
                            ' sheets.
                            If ViewDrawNo = 601 Then
                                ViewParts1 = 600
                            Else
                                ViewParts1 = 500
                            End If
                            ' Code 0 gives -500 here, and no tile is drawn for it.
                            ViewDrawNo = ViewDrawNo - ViewParts1
                            ' Example: code 512 gives tile 12, which splits into row 1 at y = 2 *
                            ' ViewPartsSize and column 3.
                            View_Parts_Ems_Offset_X = (ViewDrawNo - 1)

                            If (ViewDrawNo > 8) Then
                                View_Parts_Ems_Offset_X = (ViewDrawNo - 1) \ 8
                                View_Parts_Y = View_Parts_Ems_Offset_X * (ViewPartsSize * 2)
                                View_Parts_Ems_Offset_X = (ViewDrawNo - 1) Mod 8
                            End If
                            ' This is the same pinned 512-px layout as for objects, and it applies
                            ' only at size 256.
                            If PosY = 4 Then
                                Select Case Pts_kari
                                    Case 1
                                        View_PartsSize_X = 128
                                        View_PartsSize_Y = 512
                                        View_Print_X = 0
                                        View_Print_Y = 0
                                        View_Parts_X = View_Parts_Ems_Offset_X * (View_PartsSize_X * 2)
                                    Case 2
                                        View_PartsSize_X = 512
                                        View_PartsSize_Y = 512
                                        View_Print_X = 0
                                        View_Print_Y = 0
                                        View_Parts_X = View_Parts_Ems_Offset_X * View_PartsSize_X
                                    Case 3
                                        View_PartsSize_X = 128
                                        View_PartsSize_Y = 512
                                        View_Print_X = ViewScreen_W - View_PartsSize_X
                                        View_Print_Y = 0
                                        View_Parts_X = View_Parts_Ems_Offset_X * (View_PartsSize_X * 2) + View_PartsSize_X

                                End Select
                                ' This is the same centred crop as for objects: with ViewScreen_H
                                ' = 400, source rows 56-455 are copied.
                                If ViewScreen_H < View_PartsSize_Y Then
                                    v = ((View_PartsSize_Y - ViewScreen_H) \ 2)
                                    View_Parts_Y = v
                                    View_PartsSize_Y = ViewScreen_H
                                End If

                            Else

                                ' The widths and positions match the object pieces in the same
                                ' column, so a space and an object in one column cover the same
                                ' area.
                                Select Case Pts_kari
                                    Case 0, 4
                                        View_PartsSize_X = ViewPartsSize * 3.5
                                    Case 1, 3
                                        View_PartsSize_X = ViewPartsSize * 2.5
                                    Case 2
                                        View_PartsSize_X = ViewPartsSize * 2

                                End Select

                                View_PartsSize_Y = ViewPartsSize * 2
                                View_Print_X = (ViewScreen_W \ 2) - (ViewPartsSize * 2 * 2) - ViewPartsSize + Pts_kari * (ViewPartsSize * 2)
                                View_Print_Y = (ViewScreen_H \ 2) - (ViewPartsSize)


                                If Pts_kari = 2 Then
                                    View_Parts_X = View_Parts_Ems_Offset_X * (View_PartsSize_X)
                                Else
                                    View_Parts_X = View_Parts_Ems_Offset_X * (View_PartsSize_X * 2)
                                End If

                                Select Case Pts_kari
                                    Case 3
                                        View_Print_X = View_Print_X - (ViewPartsSize \ 2)
                                        View_Parts_X = View_Parts_X + View_PartsSize_X
                                    Case 4
                                        View_Print_X = View_Print_X - (ViewPartsSize * 1.5)
                                        View_Parts_X = View_Parts_X + View_PartsSize_X
                                End Select

                                '                                描画時に必要な横サイズをセーブ(チェック時用)             v3.35k
                                PartsSize_X = View_PartsSize_X
                                ViewParts_X_kari = View_Parts_X
                            End If

                            ViewDrawView_x = View_mapdata_Space(PosY, Pts_kari)
                            ' Space icons use the same 16-per-row, 1-based column addressing on
                            ' the raw map value as object icons.
                            ViewDrawView_y = ((ViewDrawView_x - 1) \ 16)
                            ViewDrawView_x = ((ViewDrawView_x - 1) Mod 16) + 1


                            ' space_32Err selects 16-px icons instead of 32-px ones.
                            If space_32Err = True Then
                                ViewParts2 = 16
                            Else
                                ViewParts2 = 32
                            End If


                            ' Example with 32-px icons: value 33 is row 2, column 1, so the cell
                            ' starts at (32, 64).
                            ObjectPal_X = ViewParts2 * ViewDrawView_x
                            ObjectPal_Y = ViewParts2 * ViewDrawView_y
                            ObjectPal_SizeX = ViewParts2                '                転送元 slice横幅
                            ObjectPal_SizeY = ViewParts2               '                転送元 slice縦幅

                            ' The formula is the same as for objects, so the space icon lands at
                            ' the same spot in its column as an object icon.
                            in_Chip_X = ViewScreen_H \ 2 - ViewPartsSize \ 2

                            Select Case Pts_kari
                                Case 0, 1, 2
                                    in_Chip_Y = View_Print_X + ViewPartsSize \ 2
                                Case 3
                                    in_Chip_Y = View_Print_X + ViewPartsSize
                                Case 4
                                    in_Chip_Y = View_Print_X + ViewPartsSize * 2
                            End Select

                            in_Chip_X = in_Chip_X + (ViewPartsSize \ 4)

                            '                ViewScreen内部/外部チェック
                            If Map_ViewDisplay_PrintChk(ViewPartsSize, Pts_kari, PosY, 5) = True Then
                                ' Code 0 skips both tile branches and goes straight to the icon.
                                If Parts_Object_Err <> 0 Then
                                    ' 転送元の領域スプライト座標
                                    ViewDrawView = New Rectangle(View_Print_X, View_Print_Y, View_PartsSize_X, View_PartsSize_Y)

                                    ' img10 holds the outer columns, img09 the middle ones and
                                    ' img08 the centre, all drawn through ia.
                                    If ViewParts1 = 500 Then
                                        Select Case Pts_kari
                                            Case 0, 4
                                                Select Case (ViewPartsSize)

                                                    ' At 16 to 64 the destination rectangle built above
                                                    ' is used unchanged.
                                                    Case 16
                                                        Gr.DrawImage(Viewkabe_img10_16, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                    Case 32
                                                        Gr.DrawImage(Viewkabe_img10_32, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                    Case 64
                                                        Gr.DrawImage(Viewkabe_img10_64, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                    Case 128
                                                        ' This is the same 64-px packing as the 128 floor
                                                        ' sheet: 448 - 64 = 384, so each piece advances 64
                                                        ' px.
                                                        ViewDrawNo = 64
                                                        ' After this, the pitch PartsSize_X - ViewDrawNo is
                                                        ' 64, as in the outer floor case at 128.
                                                        ViewDrawNo = PartsSize_X - ViewDrawNo

                                                        ' Pts is 0 exactly when Pts_kari is 0, because the
                                                        ' first two loop steps are never remapped. This test
                                                        ' therefore picks the left piece for column 0.
                                                        If Pts = 0 Then
                                                            v = 0
                                                            If ViewParts_X_kari < View_Parts_X Then
                                                                If (View_Parts_X - ViewParts_X_kari) > ViewDrawNo Then
                                                                    v = View_Parts_X - ViewParts_X_kari - ViewDrawNo
                                                                End If
                                                            End If
                                                            ' Tile 2 with no growth reads from 1 * 64 * 2 = 128.
                                                            View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + v
                                                        Else
                                                            '    |<ｶｯﾄの巾->|
                                                            '    □□□■■■■
                                                            '    □□■■■■■
                                                            '    □■■■■■■
                                                            '    ■■■■■■■
                                                            '    ■■■■■■□
                                                            '    ■■■■■□□
                                                            '    ■■■■□□□
                                                            If ViewParts_X_kari < View_Parts_X Then
                                                                ' Column 4 reads the right piece plus any growth.
                                                                ' For tile 1 that is 64 plus the growth.
                                                                View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + (PartsSize_X - ViewDrawNo) + (View_Parts_X - ViewParts_X_kari)
                                                            Else
                                                                View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + (PartsSize_X - ViewDrawNo)
                                                            End If
                                                        End If
                                                        ViewDrawView = New Rectangle(View_Print_X, View_Print_Y, View_PartsSize_X, View_PartsSize_Y)
                                                        Gr.DrawImage(Viewkabe_img10_128, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                End Select
                                            ' Middle and centre space tiles read their sheets
                                            ' directly at every size, 256 included.
                                            Case 1, 3
                                                Select Case (ViewPartsSize)
                                                    Case 16
                                                        Gr.DrawImage(Viewkabe_img09_16, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                    Case 32
                                                        Gr.DrawImage(Viewkabe_img09_32, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                    Case 64
                                                        Gr.DrawImage(Viewkabe_img09_64, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                    Case 128
                                                        Gr.DrawImage(Viewkabe_img09_128, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                    Case 256
                                                        Gr.DrawImage(Viewkabe_img09_256, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                End Select

                                            Case 2
                                                Select Case (ViewPartsSize)
                                                    Case 16
                                                        Gr.DrawImage(Viewkabe_img08_16, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                    Case 32
                                                        Gr.DrawImage(Viewkabe_img08_32, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                    Case 64
                                                        Gr.DrawImage(Viewkabe_img08_64, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                    Case 128
                                                        Gr.DrawImage(Viewkabe_img08_128, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                    Case 256
                                                        Gr.DrawImage(Viewkabe_img08_256, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                End Select
                                        End Select

                                    End If
                                    ' Code 601 reuses object tile 1 without ia and then clears
                                    ' Parts_Object_Err so the icon below is drawn. A 500-band
                                    ' space keeps Parts_Object_Err non-zero and shows no icon.
                                    If ViewParts1 = 600 Then
                                        Select Case Pts_kari
                                            Case 0, 4
                                                Select Case (ViewPartsSize)
                                                    Case 16
                                                        Gr.DrawImage(Viewkabe_img13_16, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)
                                                    Case 32
                                                        Gr.DrawImage(Viewkabe_img13_32, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)
                                                    Case 64
                                                        Gr.DrawImage(Viewkabe_img13_64, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)
                                                    ' At 128 the outer object sheet is read with the
                                                    ' same 64-px pitch. Tile 1's left piece starts at 0
                                                    ' and its right piece at 64.
                                                    Case 128
                                                        ViewDrawNo = 64
                                                        ViewDrawNo = PartsSize_X - ViewDrawNo

                                                        ' As in the 500-band case, Pts = 0 is the same as
                                                        ' Pts_kari = 0 here.
                                                        If Pts = 0 Then
                                                            v = 0
                                                            If ViewParts_X_kari < View_Parts_X Then
                                                                If (View_Parts_X - ViewParts_X_kari) > ViewDrawNo Then
                                                                    v = View_Parts_X - ViewParts_X_kari - ViewDrawNo
                                                                End If
                                                            End If
                                                            View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + v
                                                        Else
                                                            '    |<ｶｯﾄの巾->|
                                                            '    □□□■■■■
                                                            '    □□■■■■■
                                                            '    □■■■■■■
                                                            '    ■■■■■■■
                                                            '    ■■■■■■□
                                                            '    ■■■■■□□
                                                            '    ■■■■□□□
                                                            If ViewParts_X_kari < View_Parts_X Then
                                                                View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + (PartsSize_X - ViewDrawNo) + (View_Parts_X - ViewParts_X_kari)
                                                            Else
                                                                View_Parts_X = View_Parts_Ems_Offset_X * (PartsSize_X - ViewDrawNo) * 2 + (PartsSize_X - ViewDrawNo)
                                                            End If
                                                        End If
                                                        ' The rectangle is the destination, because this
                                                        ' overload takes the source as separate values.
                                                        ViewDrawView = New Rectangle(View_Print_X, View_Print_Y, View_PartsSize_X, View_PartsSize_Y)
                                                        Gr.DrawImage(Viewkabe_img13_128, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)

                                                End Select
                                            Case 1, 3
                                                Select Case (ViewPartsSize)
                                                    Case 16
                                                        Gr.DrawImage(Viewkabe_img12_16, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)
                                                    Case 32
                                                        Gr.DrawImage(Viewkabe_img12_32, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)
                                                    Case 64
                                                        Gr.DrawImage(Viewkabe_img12_64, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)
                                                    Case 128
                                                        Gr.DrawImage(Viewkabe_img12_128, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)
                                                    Case 256
                                                        Gr.DrawImage(Viewkabe_img12_256, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)
                                                End Select

                                            Case 2
                                                Select Case (ViewPartsSize)
                                                    Case 16
                                                        Gr.DrawImage(Viewkabe_img11_16, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)
                                                    Case 32
                                                        Gr.DrawImage(Viewkabe_img11_32, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)
                                                    Case 64
                                                        Gr.DrawImage(Viewkabe_img11_64, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)
                                                    Case 128
                                                        Gr.DrawImage(Viewkabe_img11_128, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)
                                                    Case 256
                                                        Gr.DrawImage(Viewkabe_img11_256, ViewDrawView, View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y, GraphicsUnit.Pixel)
                                                End Select
                                        End Select
                                        Parts_Object_Err = 0
                                    End If
                                End If

                                '                ************************************************************************************
                                '                 MAP WINDOW表示(OBJECT)＆(パレット:NO ITEM)
                                '                ************************************************************************************

                                If Parts_Object_Err = 0 Then
                                    ' The rule matches the object icon: at 256, columns 1 and 3
                                    ' get no icon.
                                    DefPalaFlag2 = False
                                    If (Pts_kari = 1 Or Pts_kari = 3) And ViewPartsSize = 256 Then
                                        DefPalaFlag2 = True
                                    End If

                                    If DefPalaFlag2 = False Then
                                        ' 転送元の領域スプライト座標
                                        ViewDrawView = New Rectangle(ObjectPal_X, ObjectPal_Y, ObjectPal_SizeX, ObjectPal_SizeY)
                                        ' A temporary copy is used here too, so MakeTransparent
                                        ' does not alter the shared space icon sheet.
                                        Dim OBBit As New Bitmap(ViewParts2, ViewParts2)
                                        ' The space icon is copied into its own square bitmap of
                                        ' ViewParts2 pixels before it is keyed.
                                        Dim OBg As Graphics = Graphics.FromImage(OBBit)

                                        Select Case (ViewParts2)

                                            Case 16
                                                ' The space icons come from View_space_img_16 and
                                                ' View_space_img_32, not from the object icon
                                                ' sheets.
                                                OBg.DrawImage(View_space_img_16, 0, 0, ViewDrawView, GraphicsUnit.Pixel)
                                            Case 32
                                                OBg.DrawImage(View_space_img_32, 0, 0, ViewDrawView, GraphicsUnit.Pixel)

                                        End Select
                                        ' The keying matches the object icons: the lower-left
                                        ' pixel's colour becomes transparent.
                                        OBBit.MakeTransparent()

                                        ' The scale factors and right shifts match those of the
                                        ' object icons, so a space icon is also ViewPartsSize
                                        ' square.
                                        Select Case (ViewPartsSize)
                                            Case 16

                                                If ViewParts2 = 16 Then

                                                    Gr.DrawImage(OBBit, in_Chip_Y, in_Chip_X,
                                                                        1.0F * OBBit.Width, 1.0F * OBBit.Height)
                                                Else
                                                    Gr.DrawImage(OBBit, in_Chip_Y, in_Chip_X,
                                                               0.5F * OBBit.Width, 0.5F * OBBit.Height)
                                                End If

                                            Case 32
                                                If ViewParts2 = 16 Then

                                                    Gr.DrawImage(OBBit, in_Chip_Y, in_Chip_X,
                                                                        2.0F * OBBit.Width, 2.0F * OBBit.Height)
                                                Else
                                                    Gr.DrawImage(OBBit, in_Chip_Y, in_Chip_X,
                                                               1.0F * OBBit.Width, 1.0F * OBBit.Height)
                                                End If

                                            Case 64
                                                If ViewParts2 = 16 Then
                                                    Gr.DrawImage(OBBit, in_Chip_Y + 2, in_Chip_X,
                                                                        4.0F * OBBit.Width, 4.0F * OBBit.Height)
                                                Else
                                                    Gr.DrawImage(OBBit, in_Chip_Y + 1, in_Chip_X,
                                                               2.0F * OBBit.Width, 2.0F * OBBit.Height)

                                                End If

                                            Case 128
                                                If ViewParts2 = 16 Then
                                                    Gr.DrawImage(OBBit, in_Chip_Y + 4, in_Chip_X,
                                                                        8.0F * OBBit.Width, 8.0F * OBBit.Height)
                                                Else
                                                    Gr.DrawImage(OBBit, in_Chip_Y + 2, in_Chip_X,
                                                               4.0F * OBBit.Width, 4.0F * OBBit.Height)
                                                End If

                                            Case 256
                                                If ViewParts2 = 16 Then
                                                    Gr.DrawImage(OBBit, in_Chip_Y + 8, in_Chip_X,
                                                                        16.0F * OBBit.Width, 16.0F * OBBit.Height)
                                                Else
                                                    Gr.DrawImage(OBBit, in_Chip_Y + 4, in_Chip_X,
                                                               8.0F * OBBit.Width, 8.0F * OBBit.Height)
                                                End If
                                        End Select
                                        ' The temporary bitmap is released for each icon, as in
                                        ' the object path.
                                        OBBit.Dispose()
                                        OBg.Dispose()

                                    End If
                                End If
                            End If
                        End If

                    End If

                End If

            End If

            ' This is a second pass over the same side wall, run after the object and space of
            ' this column, so the wall-thickness strip is painted over them. Everything is
            ' recomputed from the map because the object and space blocks overwrote the shared
            ' position and size variables.
            If (Pts_kari >= Start_Floor And Pts_kari <= End_Floor) Then
                ' The skip rules match the first side-wall pass, so a strip can appear only beside
                ' a face that pass also considered.
                DefPalaFlag = False

                Select Case ViewPartsSize

                    Case 128
                        If Pts_kari = 0 Or Pts_kari = 5 Then
                            DefPalaFlag = True
                        End If

                    Case 256
                        '                                マップウィンドウ外領域描画
                        If Pts_kari = 0 Then
                            DefPalaFlag = True
                        End If
                        If Pts_kari = 1 Then
                            DefPalaFlag = True
                        End If
                        If Pts_kari = 4 Then
                            DefPalaFlag = True
                        End If
                        If Pts_kari = 5 Then
                            DefPalaFlag = True
                        End If
                End Select
                If DefPalaFlag = False Then
                    If View_mapdata_kabe_tate(PosY, Pts_kari) <> 0 Then
                        btc = MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY, Pts_kari))
                        ViewDrawNo = MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY, Pts_kari))
                        ' The code filter matches the face pass.
                        If Not ViewDrawNo >= 100 Then
                            View_Parts_Ems_Offset_X = (ViewDrawNo - 1)
                            View_Parts_X = 0 : View_Parts_Y = 0
                            If (ViewDrawNo > 8) Then
                                View_Parts_Ems_Offset_X = (ViewDrawNo - 1) \ 8
                                View_Parts_Y = View_Parts_Ems_Offset_X * (ViewPartsSize * 2)
                                View_Parts_Ems_Offset_X = (ViewDrawNo - 1) Mod 8
                            End If

                            Select Case Pts_kari
                                Case 0, 5
                                    View_PartsSize_X = (ViewPartsSize * 2) + (ViewPartsSize \ 2)

                                Case 1, 4
                                    View_PartsSize_X = ViewPartsSize + (ViewPartsSize \ 2)


                                Case 2, 3
                                    View_PartsSize_X = ViewPartsSize \ 2

                            End Select
                            '                                パーツはすべて２倍表示(パーツで)
                            View_PartsSize_Y = ViewPartsSize * 2
                            ' The margin layout gives the face's source start. The strip reads the
                            ' KabeAtsumi-wide margin just before or just after that face.
                            View_Parts_X = (View_Parts_Ems_Offset_X * ((View_PartsSize_X * 2) + (KabeAtsumi * 2))) + KabeAtsumi
                            Select Case Pts_kari
                                Case 0, 1, 2
                                    h_kari = View_PartsSize_X
                                Case 3, 4, 5
                                    h_kari = 0
                                    View_Parts_X = View_Parts_X + View_PartsSize_X
                            End Select

                            View_Print_X = ViewScreen_W \ 2 - ViewPartsSize * 2 - ViewPartsSize \ 2 + Pts_kari * ViewPartsSize - h_kari
                            View_Print_Y = ViewScreen_H \ 2 - ViewPartsSize
                            ' The strip formulas read these saves. x0 and y0 give the destination,
                            ' ViewParts_X_kari and ViewParts_Y_kari the source, and PartsSize_X
                            ' the face width.
                            PartsSize_X = View_PartsSize_X
                            x0 = View_Print_X
                            y0 = View_Print_Y
                            ViewParts_X_kari = View_Parts_X
                            ViewParts_Y_kari = View_Parts_Y

                            ' Only the thickness strips are drawn inside this block, and only if
                            ' the check on the face passes. The face itself is not drawn again
                            ' here.
                            If Map_ViewDisplay_PrintChk(ViewPartsSize, Pts_kari, PosY, 0) = True Then

                                '                転送元の領域スプライト座標
                                If btc = 2 Then
                                    ViewDrawView = New Rectangle(View_Print_X, View_Print_Y, View_PartsSize_X, View_PartsSize_Y)
                                Else
                                    ViewDrawView = New Rectangle(View_Parts_X, View_Parts_Y, View_PartsSize_X, View_PartsSize_Y)
                                End If

                                Select Case (Pts_kari)

                                    Case 0, 5
                                        ' Thickness strips need KabeAtsumi_PrintSw and exist only
                                        ' for some sizes. Edges 0 and 5 have them at 16 and 32,
                                        ' edges 1 and 4 up to 64, and edges 2 and 3 up to 128. At
                                        ' larger sizes the face is drawn without thickness.
                                        If KabeAtsumi_PrintSw = True And ViewPartsSize <> 256 Then
                                            If Pts_kari = 0 Then

                                                ' A left-hand face (edges 0 to 2) gets its strip
                                                ' just left of it, copied from the margin before the
                                                ' face: the source is ViewParts_X_kari - KabeAtsumi
                                                ' and the destination is x0 - KabeAtsumi. At size
                                                ' 32, KabeAtsumi 4, edge 1, tile 2, the source x is
                                                ' 104 and the strip is drawn from 100 px left of
                                                ' ViewScreen_W \ 2.
                                                u = Map_ViewDisplay_ScreenOutSideChk_KabeAtsumi(x0 - KabeAtsumi, Pts_kari)
                                                ' The strip is drawn only when
                                                ' Map_ViewDisplay_ScreenOutSideChk_KabeAtsumi
                                                ' returns True for its x position; otherwise this
                                                ' edge gets no thickness.
                                                If u = True Then
                                                    If btc = 2 Then
                                                        ' For type 2 the rectangle is again the destination,
                                                        ' and the source strip is passed as separate
                                                        ' coordinates to the ImageAttributes overload.
                                                        ViewDrawView = New Rectangle(x0 - KabeAtsumi, y0, KabeAtsumi, View_PartsSize_Y)
                                                    Else
                                                        ' For opaque walls the rectangle is the
                                                        ' KabeAtsumi-wide source strip, at the full wall
                                                        ' height.
                                                        ViewDrawView = New Rectangle(ViewParts_X_kari - KabeAtsumi, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y)
                                                    End If

                                                    Select Case (ViewPartsSize)
                                                        Case 16
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img04_16, ViewDrawView, ViewParts_X_kari - KabeAtsumi, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                ' The strip ends where the face begins. At size 16
                                                                ' with KabeAtsumi 2, edge 0's strip covers the 2 px
                                                                ' just left of x0.
                                                                Gr.DrawImage(Viewkabe_img04_16, x0 - KabeAtsumi, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                        Case 32
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img04_32, ViewDrawView, ViewParts_X_kari - KabeAtsumi, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img04_32, x0 - KabeAtsumi, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                    End Select
                                                End If

                                            Else
                                                ' A right-hand face gets its strip just right of it,
                                                ' copied from the margin after the right face at
                                                ' ViewParts_X_kari + PartsSize_X. In the same
                                                ' example on edge 4, the source x is 156 + 48 = 204
                                                ' and the strip is drawn from 96 px right of
                                                ' ViewScreen_W \ 2.
                                                u = Map_ViewDisplay_ScreenOutSideChk_KabeAtsumi(x0 + PartsSize_X, Pts_kari)
                                                If u = True Then
                                                    If btc = 2 Then
                                                        ' For type 2 the rectangle is the destination, just
                                                        ' right of the face at x0 + PartsSize_X.
                                                        ViewDrawView = New Rectangle(x0 + PartsSize_X, y0, KabeAtsumi, View_PartsSize_Y)
                                                    Else
                                                        ViewDrawView = New Rectangle(ViewParts_X_kari + PartsSize_X, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y)
                                                    End If

                                                    Select Case (ViewPartsSize)
                                                        Case 16
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img04_16, ViewDrawView, ViewParts_X_kari + PartsSize_X, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                ' Example at size 16, KabeAtsumi 2, edge 5: the
                                                                ' strip starts 40 px after x0 and covers 2 px.
                                                                Gr.DrawImage(Viewkabe_img04_16, x0 + PartsSize_X, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                        Case 32
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img04_32, ViewDrawView, ViewParts_X_kari + PartsSize_X, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img04_32, x0 + PartsSize_X, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                    End Select
                                                End If
                                            End If
                                        End If

                                    ' There is no 256 test here, because size 256 skipped edges 1
                                    ' and 4 above. At 128 no size case matches, so those edges get
                                    ' no strip.
                                    Case 1, 4
                                        If KabeAtsumi_PrintSw = True Then

                                            If Pts_kari = 1 Then
                                                ' For edge 1 the test compares the strip's left x
                                                ' with ViewScreen_W, not with 0, because only side 0
                                                ' is tested against the left edge.
                                                u = Map_ViewDisplay_ScreenOutSideChk_KabeAtsumi(x0 - KabeAtsumi, Pts_kari)
                                                If u = True Then
                                                    If btc = 2 Then
                                                        ViewDrawView = New Rectangle(x0 - KabeAtsumi, y0, KabeAtsumi, View_PartsSize_Y)
                                                    Else
                                                        ViewDrawView = New Rectangle(ViewParts_X_kari - KabeAtsumi, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y)
                                                    End If

                                                    Select Case (ViewPartsSize)
                                                        Case 16
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img03_16, ViewDrawView, ViewParts_X_kari - KabeAtsumi, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img03_16, x0 - KabeAtsumi, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                        Case 32
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img03_32, ViewDrawView, ViewParts_X_kari - KabeAtsumi, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img03_32, x0 - KabeAtsumi, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                        Case 64
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img03_64, ViewDrawView, ViewParts_X_kari - KabeAtsumi, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img03_64, x0 - KabeAtsumi, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                    End Select
                                                End If

                                            Else
                                                ' For edge 4 the strip is dropped only if its left x
                                                ' lies past ViewScreen_W.
                                                u = Map_ViewDisplay_ScreenOutSideChk_KabeAtsumi(x0 + PartsSize_X, Pts_kari)
                                                If u = True Then

                                                    If btc = 2 Then
                                                        ViewDrawView = New Rectangle(x0 + PartsSize_X, y0, KabeAtsumi, View_PartsSize_Y)
                                                    Else
                                                        ViewDrawView = New Rectangle(ViewParts_X_kari + PartsSize_X, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y)
                                                    End If

                                                    Select Case (ViewPartsSize)
                                                        Case 16
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img03_16, ViewDrawView, ViewParts_X_kari + PartsSize_X, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img03_16, x0 + PartsSize_X, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                        Case 32
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img03_32, ViewDrawView, ViewParts_X_kari + PartsSize_X, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img03_32, x0 + PartsSize_X, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                        Case 64
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img03_64, ViewDrawView, ViewParts_X_kari + PartsSize_X, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img03_64, x0 + PartsSize_X, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                    End Select
                                                End If
                                            End If
                                        End If
                                    ' Edges 2 and 3 get strips up to 128. At 256 Map_ViewDisplay
                                    ' passes a KabeAtsumi of 0, and no size case matches anyway.
                                    Case 2, 3

                                        If KabeAtsumi_PrintSw = True Then

                                            If Pts_kari = 2 Then

                                                ' For edge 2, as for edge 1, only a left x past
                                                ' ViewScreen_W fails the test.
                                                u = Map_ViewDisplay_ScreenOutSideChk_KabeAtsumi(x0 - KabeAtsumi, Pts_kari)
                                                If u = True Then
                                                    If btc = 2 Then
                                                        ViewDrawView = New Rectangle(x0 - KabeAtsumi, y0, KabeAtsumi, View_PartsSize_Y)
                                                    Else
                                                        ViewDrawView = New Rectangle(ViewParts_X_kari - KabeAtsumi, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y)
                                                    End If

                                                    Select Case (ViewPartsSize)
                                                        Case 16
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img02_16, ViewDrawView, ViewParts_X_kari - KabeAtsumi, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img02_16, x0 - KabeAtsumi, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                        Case 32
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img02_32, ViewDrawView, ViewParts_X_kari - KabeAtsumi, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img02_32, x0 - KabeAtsumi, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                        Case 64
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img02_64, ViewDrawView, ViewParts_X_kari - KabeAtsumi, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img02_64, x0 - KabeAtsumi, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                        Case 128
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img02_128, ViewDrawView, ViewParts_X_kari - KabeAtsumi, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img02_128, x0 - KabeAtsumi, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If

                                                    End Select
                                                End If
                                            Else
                                                ' Example at size 128, KabeAtsumi 16, edge 3: the
                                                ' face is 64 px wide, so the strip covers the 16 px
                                                ' right after x0 + 64.
                                                u = Map_ViewDisplay_ScreenOutSideChk_KabeAtsumi(x0 + PartsSize_X, Pts_kari)
                                                If u = True Then
                                                    If btc = 2 Then
                                                        ViewDrawView = New Rectangle(x0 + PartsSize_X, y0, KabeAtsumi, View_PartsSize_Y)
                                                    Else
                                                        ViewDrawView = New Rectangle(ViewParts_X_kari + PartsSize_X, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y)
                                                    End If

                                                    Select Case (ViewPartsSize)
                                                        Case 16
                                                            If btc = 2 Then

                                                                Gr.DrawImage(Viewkabe_img02_16, ViewDrawView, ViewParts_X_kari + PartsSize_X, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img02_16, x0 + PartsSize_X, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                        Case 32
                                                            If btc = 2 Then

                                                                Gr.DrawImage(Viewkabe_img02_32, ViewDrawView, ViewParts_X_kari + PartsSize_X, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img02_32, x0 + PartsSize_X, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                        Case 64
                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img02_64, ViewDrawView, ViewParts_X_kari + PartsSize_X, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img02_64, x0 + PartsSize_X, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If
                                                        Case 128

                                                            If btc = 2 Then
                                                                Gr.DrawImage(Viewkabe_img02_128, ViewDrawView, ViewParts_X_kari + PartsSize_X, ViewParts_Y_kari, KabeAtsumi, View_PartsSize_Y, GraphicsUnit.Pixel, ia)
                                                            Else
                                                                Gr.DrawImage(Viewkabe_img02_128, x0 + PartsSize_X, y0, ViewDrawView, GraphicsUnit.Pixel)
                                                            End If

                                                    End Select
                                                End If
                                            End If
                                        End If

                                End Select

                            End If

                        End If
                    End If
                End If
            End If
        Next Pts

        ' The brush and the image attributes are made once per call. ia serves every translucent
        ' draw in it.
        bs.Dispose()
        ia.Dispose()
        ' Disposing Gr ends drawing but leaves the bitmap itself with ViewScreen.
        Gr.Dispose()

    End Sub
End Class
