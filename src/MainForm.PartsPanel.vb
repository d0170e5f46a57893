' Renders the main form's parts pickers and resolves mouse hits on them. FunctionKey_PartsList_Set
' draws a strip of function-key labels, each with the tile assigned to that key. ItemPanel_Set
' paints four 16-row columns of tiles (kabe, yuka, space, object) for the current page, plus the
' page indicator. ItemPanel_PrintXY_Set computes the column x positions and row y positions;
' ItemPanel_Set also reads the x positions, and ItemList_NamePrint uses both to hit-test the
' pointer, record the selection and set the tooltip, so ItemPanel_PrintXY_Set must run before
' either. The same tile-index-to-sheet arithmetic is repeated in every method per type, so changes
' to one must be mirrored in the others.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'フォント用

    'メイン画面のパーツリストの座標








    Private Sub FunctionKey_PartsList_Set()
        Dim midashi As String
        Dim Font As System.Drawing.Font
        Dim Brush As SolidBrush
        Dim Format As StringFormat
        Dim SF As SizeF

        ' set_lng 1 selects Segoe UI; any other value falls back to MS UI Gothic.
        Select Case set_lng
            Case 1
                Font = New Font("Segoe UI", 8, FontStyle.Bold)
            Case Else
                Font = New Font("MS UI Gothic", 8, FontStyle.Bold)
        End Select
        Brush = New SolidBrush(Color.Black)
        Format = New StringFormat()
        Dim Brush02 As New SolidBrush(FunctionKey_PartsList.BackColor)

        FunctionKey_PartsList.Width = MapScreen.Width
        ' Keeps the strip at least 330px wide (12 slots of 27px plus 6), even when the map is
        ' narrower.
        If FunctionKey_PartsList.Width < ((27 * 12) + 6) Then
            FunctionKey_PartsList.Width = ((27 * 12) + 6)
        End If
        FunctionKey_PartsList.Height = 36
        ' The fill below paints the whole image with the control's back colour, so earlier labels
        ' and icons are erased before redrawing.
        BlankImage_Set(FunctionKey_PartsList)
        Dim g As Graphics = Graphics.FromImage(FunctionKey_PartsList.Image)

        g.FillRectangle(Brush02, 0, 0, FunctionKey_PartsList.Width, FunctionKey_PartsList.Height)


        For i As Integer = 0 To FunctionKey_Max
            Dim x As Integer
            Dim y As Integer
            ' Slots are 27px apart, starting at the map's left margin mapyohaku_l.
            x = ((i * 27) + mapyohaku_l)
            y = 4
            midashi = "F" & (i + 1).ToString
            SF = g.MeasureString(midashi, Font, 1000, Format)
            ' Centres the label over the 16px icon, whose centre is at x+8; for example, a label
            ' 12px wide starts at x+2.
            g.DrawString(midashi, Font, Brush, x + 8 - (SF.Width \ 2), y, Format)
            y = y + 12
            ' -1 means no part is assigned, so only the label is drawn.
            If FunctionKey_PartsNum(i) <> -1 Then
                Dim Sx As Integer     '16px位の切り出し位置（切り出し元左上座標のx=SX*16,y=SY*16)
                Dim Sy As Integer     '16px位の切り出し位置（切り出し元左上座標のx=SX*16,y=SY*16)
                Dim Wk_Src As Rectangle
                Select Case FunctionKey_PartsType(i)
                    Case 0
                        ' Wall numbers are 1-based and the sheet's first 16px column is skipped;
                        ' rows are 32px apart, and only the top 16px of each row is taken. Number
                        ' 17 gives Sx=0, Sy=1, source (16,32).
                        Sx = ((FunctionKey_PartsNum(i) - 1) Mod 16)
                        Sy = ((FunctionKey_PartsNum(i) - 1) \ 16)
                        Wk_Src = New Rectangle(((Sx + 1) * 16), (Sy * 32), 16, 16)
                        g.DrawImage(kabe_img_forList, x, y, Wk_Src, GraphicsUnit.Pixel)
                    Case 1
                        ' Floor numbers are 0-based with no skipped column and 16px rows: number
                        ' 17 gives Sx=1, Sy=1, source (16,16).
                        Sx = (FunctionKey_PartsNum(i) Mod 16)
                        Sy = (FunctionKey_PartsNum(i) \ 16)
                        Wk_Src = New Rectangle((Sx * 16), (Sy * 16), 16, 16)
                        g.DrawImage(yuka_img_forList, x, y, Wk_Src, GraphicsUnit.Pixel)
                    Case 2
                        ' Space and object tiles use the wall's 1-based, column-skipping index but
                        ' with 16px rows: number 17 gives source (16,16).
                        Sx = ((FunctionKey_PartsNum(i) - 1) Mod 16)
                        Sy = ((FunctionKey_PartsNum(i) - 1) \ 16)
                        Wk_Src = New Rectangle(((Sx + 1) * 16), (Sy * 16), 16, 16)
                        g.DrawImage(space_img_forList, x, y, Wk_Src, GraphicsUnit.Pixel)
                    Case 3
                        Sx = ((FunctionKey_PartsNum(i) - 1) Mod 16)
                        Sy = ((FunctionKey_PartsNum(i) - 1) \ 16)
                        Wk_Src = New Rectangle(((Sx + 1) * 16), (Sy * 16), 16, 16)
                        g.DrawImage(object_img_forList, x, y, Wk_Src, GraphicsUnit.Pixel)
                End Select
            End If
        Next i
        Brush02.Dispose()
        Brush.Dispose()
        Font.Dispose()
        g.Dispose()
    End Sub


    Friend Sub ItemPanel_Set()
        Dim i As Integer
        Dim j As Integer
        Dim ImgX As Integer
        Dim ImgY As Integer
        Dim Wk_Src As Rectangle
        Dim Brush As New SolidBrush(ItemList.BackColor)

        Dim g As Graphics = Graphics.FromImage(ItemList.Image)

        '以降、ItemList.Image(g)にアイテムリストを書いていく

        j = ItemList_Sukima
        ' The top margin is the gap size, capped at 5px.
        If j > 5 Then j = 5
        Dim Wk_y = j
        ' -1 marks a panel not yet initialised; the selection is reset to the first wall entry on
        ' page 0.
        If ItemList_SelectPartsPrintPos = -1 Then
            now_ItemNumber = Print_ItemList_Kabe(0)
            now_ItemMode = 0
            now_ItemModeList_Page = 0
            ItemList_SelectPartsPrintPos = 0
        End If
        ' Page text is 1-based, for example "1/3" for page 0 of max index 2.
        ItemList_Page.Text = (now_ItemModeList_Page + 1) & "/" & (ItemList_Page_Max + 1)

        g.FillRectangle(Brush, 0, 0, ItemList.Width, ItemList.Height)

        '壁
        For i = 0 To 16 - 1

            Dim Wk As Integer
            ' Each page holds 16 entries per column, so page p, row i reads index p*16+i of the
            ' print array.
            Wk = Print_ItemList_Kabe(now_ItemModeList_Page * 16 + i)
            ImgX = ((Wk - 1) Mod 16)
            ImgY = ((Wk - 1) \ 16)
            Wk_Src = New Rectangle((ImgX * 16) + 16, (ImgY * 32), 16, 16)
            ' Row i lands at i*16 + j + i*ItemList_Sukima, so with a gap of 2 the rows sit at 2,
            ' 20, 38 and so on.
            g.DrawImage(kabe_img_forList, ItemList_KabeX, (i * 16) + Wk_y, Wk_Src, GraphicsUnit.Pixel)
            Wk_y = Wk_y + ItemList_Sukima

        Next i
        '床
        Wk_y = j
        For i = 0 To 16 - 1

            Dim Wk As Integer
            ' Floors keep the 0-based index with no skipped column, matching
            ' FunctionKey_PartsList_Set.
            Wk = Print_ItemList_Yuka(now_ItemModeList_Page * 16 + i)
            ImgX = (Wk Mod 16)
            ImgY = (Wk \ 16)
            Wk_Src = New Rectangle(ImgX * 16, (ImgY * 16), 16, 16)
            g.DrawImage(yuka_img_forList, ItemList_YukaX, (i * 16) + Wk_y, Wk_Src, GraphicsUnit.Pixel)
            Wk_y = Wk_y + ItemList_Sukima

        Next i

        '上層アイテム
        Wk_y = j
        For i = 0 To 16 - 1

            Dim Wk As Integer
            Wk = Print_ItemList_Space(now_ItemModeList_Page * 16 + i)
            ImgX = ((Wk - 1) Mod 16)
            ImgY = ((Wk - 1) \ 16)
            Wk_Src = New Rectangle((ImgX * 16) + 16, (ImgY * 16), 16, 16)
            g.DrawImage(space_img_forList, ItemList_SpaceX, (i * 16) + Wk_y, Wk_Src, GraphicsUnit.Pixel)
            Wk_y = Wk_y + ItemList_Sukima
        Next i

        'オブジェクト
        Wk_y = j
        For i = 0 To 16 - 1

            Dim Wk As Integer
            Wk = Print_ItemList_Object(now_ItemModeList_Page * 16 + i)
            ImgX = ((Wk - 1) Mod 16)
            ImgY = ((Wk - 1) \ 16)
            Wk_Src = New Rectangle((ImgX * 16) + 16, (ImgY * 16), 16, 16)
            g.DrawImage(object_img_forList, ItemList_ObjectX, (i * 16) + Wk_y, Wk_Src, GraphicsUnit.Pixel)
            ' Records the screen position of the last object icon (row 15) for use elsewhere in
            ' the class.
            If (i = 15) Then
                ItemPanel_IconRightDownPos_X = ItemList_ObjectX
                ItemPanel_IconRightDownPos_Y = (i * 16) + Wk_y
            End If
            Wk_y = Wk_y + ItemList_Sukima
        Next i

        'ページグラフィックを書いていく
        Dim g02 As Graphics = Graphics.FromImage(icon_page.Image)
        Wk_Src = New Rectangle(0, 0, icon_page.Width, icon_page.Height)
        ' Repaints the page strip from its base image so that the previous cursor disappears.
        g02.DrawImage(icon_page_img, 0, 0, Wk_Src, GraphicsUnit.Pixel)
        icon_page.Invalidate()

        '選択カーソル
        Dim Pen As New Pen(Color.Red)
        Pen.Width = 2
        ' The cursor box is 16px per page, inset by 1px: page 2 draws at x=33 with a 14px square.
        g02.DrawRectangle(Pen, ((now_ItemModeList_Page * 16) + 1), 1, (16 - 2), (16 - 2))
        g02.Dispose()
        Pen.Dispose()

        g.Dispose()

        'picotureの書き込み後、再描画
        ItemList.Invalidate()
    End Sub


    Private Sub ItemPanel_PrintXY_Set()
        Dim i As Integer
        Dim j As Integer

        'フォント（倍率）によって座標空ける
        If FontSizeBig_Type = 1 Then
            ' A larger font setting widens the gap between icons from 1px to 2px.
            ItemList_Sukima = 2
        Else
            ItemList_Sukima = 1
        End If


        ' Columns are 24px apart, each shifted right by the gap.
        ItemList_KabeX = 0 + ItemList_Sukima
        ItemList_YukaX = 24 + ItemList_Sukima
        ItemList_SpaceX = 48 + ItemList_Sukima
        ItemList_ObjectX = 72 + ItemList_Sukima

        j = ItemList_Sukima
        If j > 5 Then j = 5
        Dim Wk_y = j
        For i = 0 To 16 - 1
            ' Hit rows are one gap lower than the drawn rows; with a gap of 1, row 0 is drawn at
            ' y=1 and is hit-tested from y=2.
            ItemList_PrintY(i) = (i * 16) + Wk_y + ItemList_Sukima
            Wk_y = Wk_y + ItemList_Sukima
        Next i

    End Sub


    Private Sub ItemList_NamePrint(ByVal ItemList_X As Integer, ByVal ItemList_Y As Integer)
        Dim i As Integer = 0
        Dim FinderOK As Boolean = False
        Dim wk As Integer
        Dim wk2 As Integer
        ' The previous selection is saved so that the tooltip is only reset when the hovered entry
        ' changes.
        Dim ItemList_SelectItem_backup As Integer = ItemList_SelectItem
        Dim ItemList_SelectNumber_backup As Integer = ItemList_SelectNumber
        Dim ItemStr As String = "" 'ToolTipに表示するアイテム文字

        '壁	
        For i = 0 To 16 - 1
            ' Columns are tested in the order wall, floor, space, object; the first 16x16 cell
            ' containing the point wins, and the later loops are skipped.
            If ((ItemList_X >= ItemList_KabeX) And (ItemList_X < ItemList_KabeX + 16) And (ItemList_Y >= ItemList_PrintY(i)) And (ItemList_Y < ItemList_PrintY(i) + 16)) Then
                ItemList_SelectNumber = Print_ItemList_Kabe(now_ItemModeList_Page * 16 + i)
                wk = ((ItemList_SelectNumber - 1) Mod 16)
                wk2 = ((ItemList_SelectNumber - 1) \ 16)
                ' Names are looked up as (row, column) using the same index arithmetic that drew
                ' the icon.
                ItemStr = ItemList_KabeName(wk2, wk)
                ' ItemList_SelectItem records the column type: 0 wall, 1 floor, 2 space, 3 object.
                ItemList_SelectItem = 0
                ItemList_SelectPos = i
                FinderOK = True
                Exit For
            End If
        Next i

        '床
        If FinderOK = False Then
            For i = 0 To 16 - 1
                If ((ItemList_X >= ItemList_YukaX) And (ItemList_X < ItemList_YukaX + 16) And (ItemList_Y >= ItemList_PrintY(i)) And (ItemList_Y < ItemList_PrintY(i) + 16)) Then
                    ItemList_SelectNumber = Print_ItemList_Yuka(now_ItemModeList_Page * 16 + i)
                    wk = (ItemList_SelectNumber Mod 16)
                    wk2 = (ItemList_SelectNumber \ 16)
                    ItemStr = ItemList_YukaName(wk2, wk)
                    ItemList_SelectItem = 1
                    ItemList_SelectPos = i
                    FinderOK = True
                    Exit For
                End If
            Next i
        End If

        '上層
        If FinderOK = False Then
            For i = 0 To 16 - 1
                If ((ItemList_X >= ItemList_SpaceX) And (ItemList_X < ItemList_SpaceX + 16) And (ItemList_Y >= ItemList_PrintY(i)) And (ItemList_Y < ItemList_PrintY(i) + 16)) Then
                    ItemList_SelectNumber = Print_ItemList_Space(now_ItemModeList_Page * 16 + i)
                    wk = ((ItemList_SelectNumber - 1) Mod 16)
                    wk2 = ((ItemList_SelectNumber - 1) \ 16)
                    ItemStr = ItemList_SpaceName(wk2, wk)
                    ItemList_SelectItem = 2
                    ItemList_SelectPos = i
                    FinderOK = True
                    Exit For
                End If
            Next i
        End If

        'オブジェクト
        If FinderOK = False Then
            For i = 0 To 16 - 1
                If ((ItemList_X >= ItemList_ObjectX) And (ItemList_X < ItemList_ObjectX + 16) And (ItemList_Y >= ItemList_PrintY(i)) And (ItemList_Y < ItemList_PrintY(i) + 16)) Then
                    ItemList_SelectNumber = Print_ItemList_Object(now_ItemModeList_Page * 16 + i)
                    wk = ((ItemList_SelectNumber - 1) Mod 16)
                    wk2 = ((ItemList_SelectNumber - 1) \ 16)
                    ItemStr = ItemList_ObjectName(wk2, wk)
                    ItemList_SelectItem = 3
                    ItemList_SelectPos = i
                    FinderOK = True
                    Exit For
                End If
            Next i
        End If

        'ToolTipが使用中でなく、１つ前と同じであれば何もせず終了
        If (FinderOK = True) And ((ItemList_SelectItem_backup <> ItemList_SelectItem) Or (ItemList_SelectNumber_backup <> ItemList_SelectNumber)) Then
            ItemNameToolTip.SetToolTip(Me.ItemList, ItemStr)
        Else
            If FinderOK = False Then
                ' A miss stores 255 in both fields, so the next hit on any entry counts as a
                ' change and sets the tooltip.
                ItemList_SelectItem = 255
                ItemList_SelectNumber = 255
            End If
        End If

    End Sub


End Class
