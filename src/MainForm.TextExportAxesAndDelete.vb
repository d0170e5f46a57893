' Exports the messages of a range of floors to a text file, draws coordinate numbers along the
' edges of the map image, and deletes a wall or item at a clicked map cell, all as MainForm
' members working on the form's shared map arrays. The export sorts each floor's messages by X and
' then Y with repeated minimum-selection passes. It then writes a title, one header per floor, and
' a bracketed coordinate heading before each group of messages at the same cell, numbering the
' messages when a cell holds several. The axis printer first scans the visible columns and rows at
' 16-pixel cells to see whether any label needs three digits, which picks a smaller font, and then
' draws the labels. Deletion uses a counter kept across calls to alternate between the wall arrays
' and the item layers; when a cell holds several layers it fills the DeleteItemMode and
' DeleteItemNumber fields and opens ItemDeleteForm so one can be chosen.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form




    'マップデータ

    Private Function Message_TextFile_Output(MapTitle As String, TextFileName As String, ExportStartFloor As Integer, ExportEndFloor As Integer) As Boolean
        ' set_lng = 1 writes UTF-8 and every other value writes Shift-JIS; the same choice of name
        ' is passed to Encoding.GetEncoding for each floor's writer.
        Dim TextEnc As String
        Select Case Me.set_lng
            Case 1
                TextEnc = "UTF-8"
            Case Else
                TextEnc = "Shift-JIS"
        End Select
        Dim TextFilePath As String


        Dim cnt_y_start, cnt_y_end As Integer
        Dim str_x, str_y As String
        Dim MessageOutputData As String

        Dim kaisou As Integer
        Dim NowPositionTopCnt As Integer

        Dim cnt, cnt2 As Integer
        Dim PositionCheckSw As Boolean

        Dim ftp_buffer1() As String
        Dim ftp_buffer2(,) As Integer
        Dim ftp_buffer1b() As String
        Dim ftp_buffer2b(,) As Integer

        Dim ExportSw As Boolean

        Dim Hozon_Mess_X, Hozon_Mess_Y As Integer
        Dim kaisou_Point As Integer

        ' ftp_buffer1/ftp_buffer2 hold one floor's messages compacted to the front in their stored
        ' order, while ftp_buffer1b/ftp_buffer2b receive them in sorted order; column 0 is X and
        ' column 1 is Y, and 9999 marks an empty or already-sorted slot.
        ReDim ftp_buffer1(MessageDataMax)
        ReDim ftp_buffer2(MessageDataMax, 1)
        ReDim ftp_buffer1b(MessageDataMax)
        ReDim ftp_buffer2b(MessageDataMax, 1)


        ' A Nothing result means no directory could be taken from the name, which ends in the
        ' error message at the bottom and a False return without touching any file.
        TextFilePath = FileName_Directory_clip(TextFileName)
        If TextFilePath IsNot Nothing Then
            If System.IO.Directory.Exists(TextFilePath) = False Then
                'フォルダが見つかりません
                MessageBox.Show(lng_text(Me.text_folder) & " [" & TextFilePath & "] " & lng_text(Me.text_is_none), lng_text(Me.text_error), MessageBoxButtons.OK)
                Return False
            End If

            ' Clamps the requested floors, e.g. start -2 and end 99 with map_max_floor 4 become 0
            ' to 4, and a start above the end pulls the end up to the start.
            If ExportStartFloor < 0 Then ExportStartFloor = 0
            If ExportEndFloor > map_max_floor Then ExportEndFloor = map_max_floor
            If ExportEndFloor < 0 Then ExportEndFloor = 0
            If ExportStartFloor > ExportEndFloor Then
                ExportEndFloor = ExportStartFloor
            End If

            Dim FloorCnt As Integer
            ' Each floor is sorted and then written in its own StreamWriter session, so the file
            ' is reopened once per floor.
            For FloorCnt = ExportStartFloor To ExportEndFloor
                ' Resets both buffer pairs to empty text and the 9999 sentinel, so leftovers from
                ' the previous floor can't be matched by the sort below.
                For cnt = 0 To MessageDataMax
                    ftp_buffer1(cnt) = ""
                    ftp_buffer2(cnt, 0) = 9999
                    ftp_buffer2(cnt, 1) = 9999

                    ftp_buffer1b(cnt) = ""
                    ftp_buffer2b(cnt, 0) = 9999
                    ftp_buffer2b(cnt, 1) = 9999

                Next

                ' cnt2 will hold the smallest X still unsorted, cnt_y_start the smallest Y among
                ' entries at that X, and cnt_y_end counts the entries copied or remaining.
                cnt2 = 9999
                cnt_y_start = 9999

                cnt_y_end = 0

                ' Skips slots whose X is 9999 and packs the others into the front of the work
                ' buffers, tracking the smallest X on the way.
                For cnt = 0 To MessageDataMax
                    If MessageDataXY(FloorCnt, cnt, 0) <> 9999 Then

                        ftp_buffer1(cnt_y_end) = MessageData(FloorCnt, cnt)
                        ftp_buffer2(cnt_y_end, 0) = MessageDataXY(FloorCnt, cnt, 0)
                        ftp_buffer2(cnt_y_end, 1) = MessageDataXY(FloorCnt, cnt, 1)

                        If cnt2 > MessageDataXY(FloorCnt, cnt, 0) Then
                            cnt2 = MessageDataXY(FloorCnt, cnt, 0)
                        End If

                        cnt_y_end += 1
                    End If
                Next

                ' Finds the smallest Y among entries whose X equals the smallest X, giving the
                ' first coordinate pair to emit.
                For cnt = 0 To MessageDataMax
                    If MessageDataXY(FloorCnt, cnt, 0) = cnt2 Then
                        If cnt_y_start > MessageDataXY(FloorCnt, cnt, 1) Then
                            cnt_y_start = MessageDataXY(FloorCnt, cnt, 1)
                        End If
                    End If
                Next

                ' Each pass moves every entry at the current smallest (X, Y) to the sorted
                ' buffers, then looks for the next smallest pair. For example, entries at (3,5),
                ' (1,2), (1,2), (1,7) come out as (1,2), (1,2), (1,7), (3,5); kaisou ends as the
                ' number of entries moved.
                PositionCheckSw = False
                NowPositionTopCnt = cnt_y_end
                kaisou = 0
                Do
                    ' Entries sharing a cell are moved in the order they sit in the work buffer,
                    ' so messages at one coordinate keep their stored order.
                    For cnt = 0 To (NowPositionTopCnt - 1)
                        If ftp_buffer2(cnt, 0) = cnt2 And ftp_buffer2(cnt, 1) = cnt_y_start Then

                            ftp_buffer1b(kaisou) = ftp_buffer1(cnt)
                            ftp_buffer2b(kaisou, 0) = ftp_buffer2(cnt, 0)
                            ftp_buffer2b(kaisou, 1) = ftp_buffer2(cnt, 1)

                            'ソート済みの情報をクリア
                            ftp_buffer2(cnt, 0) = 9999
                            ' Writing 9999 into the work buffer removes the entry from later
                            ' minimum searches; its text stays but is no longer reachable.
                            ftp_buffer2(cnt, 1) = 9999

                            kaisou += 1
                        End If
                    Next

                    ' Recomputes the smallest remaining X and the smallest Y at that X over
                    ' entries not yet cleared; cnt_y_end now counts how many are left.
                    cnt_y_end = 0
                    cnt2 = 9999
                    cnt_y_start = 9999

                    For cnt = 0 To (NowPositionTopCnt - 1)
                        If ftp_buffer2(cnt, 0) <> 9999 Then
                            If cnt2 > ftp_buffer2(cnt, 0) Then
                                cnt2 = ftp_buffer2(cnt, 0)
                            End If
                            cnt_y_end += 1
                        End If
                    Next

                    For cnt = 0 To (NowPositionTopCnt - 1)
                        If ftp_buffer2(cnt, 0) = cnt2 Then
                            If cnt_y_start > ftp_buffer2(cnt, 1) Then
                                cnt_y_start = ftp_buffer2(cnt, 1)
                            End If
                        End If
                    Next

                    ' The loop ends once no entry remains. A floor without messages makes one
                    ' empty pass, leaves kaisou at 0 and still gets its header written.
                    If cnt_y_end = 0 Then
                        PositionCheckSw = True
                    End If

                Loop Until PositionCheckSw = True

                ' The first exported floor opens the writer with append False, replacing any
                ' existing file, and later floors append to it.
                If FloorCnt = ExportStartFloor Then
                    ExportSw = False
                Else
                    ExportSw = True
                End If
                Using sw As New StreamWriter(TextFileName, ExportSw, System.Text.Encoding.GetEncoding(TextEnc))

                    ' The title and its blank line are written only once, ahead of the first
                    ' floor's header.
                    If FloorCnt = ExportStartFloor Then
                        'マップタイトルを書き込む
                        sw.WriteLine(MapTitle)
                        sw.Write(vbCrLf)
                    End If

                    sw.Write(vbCrLf)

                    'フロア情報を書き込む
                    sw.WriteLine("==========　" & Me.FloorName(FloorCnt) & "　==========")
                    sw.Write(vbCrLf)

                    ' 9999 never matches a stored coordinate, because such slots were skipped, so
                    ' the first message of each floor always gets a heading.
                    Hozon_Mess_X = 9999
                    Hozon_Mess_Y = 9999

                    For cnt = 0 To kaisou - 1
                        Dim chk_print_ok As Boolean = False

                        '出力範囲指定がオンであれば指定範囲内かどうかの判定を行う
                        If Me.ExportSw = True And Me.ExportMapArea_X <> -1 And Me.Export_MapRangeOnOffSw = True Then

                            ' Bounds are inclusive on all four sides: with the area (2,3)-(5,8), a
                            ' message at (5,3) is written and one at (6,3) is not. Every message
                            ' at one cell passes or fails together, which keeps the group
                            ' numbering below consistent.
                            If ftp_buffer2b(cnt, 0) >= Me.ExportMapArea_X And ftp_buffer2b(cnt, 1) >= Me.ExportMapArea_Y Then
                                If ftp_buffer2b(cnt, 0) <= Me.ExportMapArea_X2 And ftp_buffer2b(cnt, 1) <= Me.ExportMapArea_Y2 Then
                                    '範囲内
                                    chk_print_ok = True
                                End If
                            End If
                        ElseIf Me.ExportSw = False Or Me.ExportMapArea_X = -1 Or Me.Export_MapRangeOnOffSw = False Then

                            '出力フラグが指定されていない場合、または出力範囲が指定されていない場合、または出力範囲指定がオフであるならば、範囲の判定を行わない
                            chk_print_ok = True

                        End If

                        If chk_print_ok Then

                            Dim plus_x, plus_y As Integer


                            'テキストファイルの内容を作成、ファイル書き込み
                            If Hozon_Mess_X = ftp_buffer2b(cnt, 0) = False Or Hozon_Mess_Y = ftp_buffer2b(cnt, 1) = False Then
                                '座標の表記方法を選択

                                Dim Mess_label1 As String
                                Dim Mess_label2 As String

                                ' map_XY_Type selects a signed, direction-labelled form or a plain
                                ' one; map_XY_Type_Center further chooses whether coordinates are
                                ' measured from the map centre.
                                If map_XY_Type Then

                                    '座標上の　0,0　基点設定
                                    If map_XY_Type_Center Then
                                        Dim ans, ans2 As Integer

                                        'x+true left=X minus false right=X Plus
                                        ans = (map_max_x \ 2) - FloorCenterCorrection(FloorCnt, 0) - ftp_buffer2b(cnt, 0)

                                        plus_x = ans

                                        If ans <= 0 Then
                                            Mess_label1 = lng_text(text_East)
                                            If ans < 0 Then
                                                ans = ans * (-1)
                                            End If
                                        Else
                                            Mess_label1 = lng_text(text_West)
                                        End If

                                        'y+true top=minus false buttom=Plus
                                        ans2 = map_max_y \ 2 - FloorCenterCorrection(FloorCnt, 1) - (map_max_y - ftp_buffer2b(cnt, 1))

                                        plus_y = ans2 * (-1)
                                        If ans2 <= 0 Then
                                            Mess_label2 = lng_text(text_North)
                                            If ans2 < 0 Then
                                                ans2 = ans2 * (-1)
                                            End If
                                        Else
                                            Mess_label2 = lng_text(text_South)
                                        End If

                                        str_x = Mess_label1 & ans.ToString & ", " & Mess_label2 & ans2.ToString
                                    Else
                                        'x+true right=max_x-X false left=X
                                        plus_x = ftp_buffer2b(cnt, 0)

                                        'y+true buttom=max_y-Y false top=Y
                                        plus_y = map_max_y - ftp_buffer2b(cnt, 1)


                                        str_x = lng_text(text_x) & plus_x & lng_text(text_y) & plus_y
                                    End If
                                Else

                                    ' Without map_XY_Type the stored X and Y are written
                                    ' unchanged.
                                    plus_x = ftp_buffer2b(cnt, 0)
                                    plus_y = ftp_buffer2b(cnt, 1)

                                    str_x = lng_text(text_x) & plus_x & lng_text(text_y) & plus_y
                                End If

                                'データに記された座標を書き込み
                                str_y = Me.lng_text(Me.text_kakko2) & str_x & Me.lng_text(Me.text_kakko2_kaeshi)     '"[座標(x,y)　方角] "
                                MessageOutputData = str_y
                                sw.WriteLine(MessageOutputData)
                                sw.Write(vbCrLf)

                                '座標を保持しておく
                                Hozon_Mess_X = ftp_buffer2b(cnt, 0)
                                Hozon_Mess_Y = ftp_buffer2b(cnt, 1)

                                '同じ座標が続くかどうかチェック
                                If (cnt + 1) <= (kaisou - 1) Then
                                    If (ftp_buffer2b(cnt, 0) = ftp_buffer2b(cnt + 1, 0)) And (ftp_buffer2b(cnt, 1) = ftp_buffer2b(cnt + 1, 1)) Then
                                        kaisou_Point = 1
                                    Else
                                        kaisou_Point = -1
                                    End If
                                Else
                                    kaisou_Point = -1
                                End If
                            Else


                                ' A further message at the same cell takes the next number.
                                kaisou_Point += 1
                            End If

                            ' Three messages at one cell print the heading, then (1), (2) and (3)
                            ' before their texts; a lone message keeps kaisou_Point at -1 and gets
                            ' no number.
                            If kaisou_Point > 0 Then
                                MessageOutputData = "(" & kaisou_Point.ToString & ")"
                                sw.WriteLine(MessageOutputData)
                            End If

                            'メッセ－ジの内容を書き込み
                            MessageOutputData = ftp_buffer1b(cnt)
                            sw.WriteLine(MessageOutputData)
                            sw.Write(vbCrLf)


                            '１つの座標でのメッセージの内容がおわった場合
                            If (cnt + 1) <= (kaisou - 1) Then
                                If (ftp_buffer2b(cnt, 0) <> ftp_buffer2b(cnt + 1, 0)) Or (ftp_buffer2b(cnt, 1) <> ftp_buffer2b(cnt + 1, 1)) Then
                                    sw.Write(vbCrLf)
                                End If
                            End If
                        End If
                    Next

                    sw.Close()
                End Using
            Next
            ' True is returned only after every floor in the clamped range has been written.
            Return True
        Else
            ' Reached when no directory could be taken from TextFileName; nothing is written.
            MessageBox.Show(lng_text(Me.text_Specified_file_unknown), lng_text(Me.text_error), MessageBoxButtons.OK)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Draws column and row numbers onto MapScreen.Image for the floor being printed, adjusting
    ''' font size and placement to the cell size and the label width.
    ''' </summary>
    Private Sub Map_GraphicFile_Axis_Print(PrintFloor As Integer)

        Dim Y_Ofset As Integer
        Dim mess As Integer
        Dim searchY, searchYEnd, searchXEnd As Integer
        Dim searchAns As Integer
        Dim mess_str As String

        ' Drawing goes straight into the image behind MapScreen; the Graphics, font and brush are
        ' all disposed at the end, and Invalidate then repaints the control.
        Dim g As Graphics = Graphics.FromImage(MapScreen.Image)


        ' This brush is only a placeholder; it is disposed and replaced once the background colour
        ' of the parts type is checked.
        Dim ForeG As New SolidBrush(System.Drawing.Color.Black)

        Dim OverTop As Boolean = False
        ' Sets the coordinate-type flags for PrintFloor so the labels follow that floor's
        ' settings; they are reset for now_floor before returning.
        Map_XY_Type_set(PrintFloor)

        'X座標のチェック
        If MapPartsSize = 16 Then
            searchY = map_pos_x
            searchYEnd = map_pos_x + mapscreen_size_x
            'ループパターンX
            For mess = searchY To searchYEnd Step 1

                If map_XY_Type_Center Then

                    searchAns = map_max_x \ 2 - FloorCenterCorrection(now_floor, 0) - mess
                    If searchAns < 0 Then
                        '座標上の　0,0　基点設定の時
                        searchAns = searchAns * (-1)
                    End If

                ElseIf map_XY_Type_RorL = True And FloorOffSet_OnOff Then
                    'x+true left=X minus false right=X Plus
                    searchAns = mess + FloorOffset(now_floor, 0)
                ElseIf map_XY_Type_RorL = False Then
                    'x+true right=max_x-X false left=X
                    searchAns = map_max_x - mess
                    If FloorOffSet_OnOff Then
                        searchAns = searchAns + FloorOffset(now_floor, 0)
                    End If
                Else
                    searchAns = mess
                End If

                '16dotで座標が3桁になる場合
                If searchAns > 99 Then
                    OverTop = True
                    Exit For
                End If

            Next

            'Y座標のチェック
            If OverTop = False Then
                If map_XY_Type Then
                    ' Rows are scanned downward from the mirrored top row, matching the order in
                    ' which they are drawn.
                    For mess = map_max_y - map_pos_y To map_max_y - map_pos_y - mapscreen_size_y Step -1

                        If map_XY_Type_Center Then
                            ' With an odd map_max_y one is added: for map_max_y = 21, zero
                            ' correction and the top row mess = 21, the label is 10 - 0 + 1 = 11;
                            ' for map_max_y = 20 it would be 10. Negative results count as their
                            ' magnitude.
                            searchAns = map_max_y \ 2 + FloorCenterCorrection(now_floor, 1)
                            If map_max_y Mod 2 = 0 Then
                                searchAns = searchAns - (map_max_y - mess)
                            Else
                                searchAns = searchAns - (map_max_y - mess) + 1
                            End If

                            If searchAns < 0 Then '座標上の　0,0　基点設定の時
                                searchAns = searchAns * (-1)
                            End If
                        Else
                            searchAns = mess
                            If FloorOffSet_OnOff Then
                                searchAns = searchAns + FloorOffset(now_floor, 1)
                            End If
                        End If

                        If searchAns > 99 Then
                            OverTop = True
                            Exit For
                        End If
                    Next
                Else
                    For mess = map_pos_y To map_pos_y + mapscreen_size_y

                        searchAns = mess
                        If FloorOffSet_OnOff Then
                            searchAns = searchAns + FloorOffset(now_floor, 1)
                        End If

                        If searchAns > 99 Then
                            OverTop = True
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        'フォントタイプ設定　(MS Gothic)使用時に10ポイントで0.8文字/dotなのでそのような比率で設定
        Dim Fontstr As Font
        Dim fontSize As Integer
        ' OverTop selects 6 or 4 point and otherwise 9 or 7 point; the larger of each pair is used
        ' only when FontSizeBig_Type is 1.
        If OverTop Then 'font size 6point
            If Me.FontSizeBig_Type = 1 Then
                fontSize = 6
            Else
                fontSize = 4
            End If
        Else
            If Me.FontSizeBig_Type = 1 Then
                fontSize = 9
            Else
                fontSize = 7
            End If
        End If

        ' set_lng = 1 draws with Segoe UI and every other value with MS UI Gothic, mirroring the
        ' encoding choice in the text export.
        Select Case set_lng
            Case 1
                Fontstr = New System.Drawing.Font("Segoe UI", fontSize, System.Drawing.FontStyle.Regular)
            Case Else
                Fontstr = New System.Drawing.Font("MS UI Gothic", fontSize, System.Drawing.FontStyle.Regular)
        End Select

        ForeG.Dispose()
        ' A PartsTypeBackColor of 0 gets black text and every other value white text.
        Select Case PartsTypeBackColor(PartsType)
            Case 0
                ForeG = New SolidBrush(System.Drawing.Color.Black)
            Case 1
                ForeG = New SolidBrush(System.Drawing.Color.White)
            Case Else
                ForeG = New SolidBrush(System.Drawing.Color.White)
        End Select

        Y_Ofset = 0

        ' Centres labels in cells wider than 16 pixels: a 32-pixel cell gives (32 \ 2) - 8 = 8
        ' pixels of extra offset, while 16-pixel cells get 0.
        If Me.MapPartsSize > 16 Then
            Y_Ofset = (Me.MapPartsSize \ 2) - 8
        End If

        Dim CntXY As Integer

        ' With map_XY_Type, X numbers run along the bottom edge and Y numbers down one side;
        ' otherwise X numbers run along the top, with no centre-based labels.
        If map_XY_Type Then
            'X座標がXY入れ替えない場合　横並び
            '横並び最初の位置
            'X軸
            CntXY = 0

            searchY = map_pos_x
            searchYEnd = map_pos_x + mapscreen_size_x

            For mess = searchY To searchYEnd Step 1

                If map_XY_Type_Center Then

                    searchAns = map_max_x \ 2 - FloorCenterCorrection(now_floor, 0) - mess
                    If searchAns < 0 Then
                        '座標上の　0,0　基点設定の時
                        searchAns = searchAns * (-1)
                    End If

                ElseIf map_XY_Type_RorL = True And FloorOffSet_OnOff Then
                    'x+true left=X minus false right=X Plus
                    searchAns = mess + FloorOffset(now_floor, 0)
                ElseIf map_XY_Type_RorL = False Then
                    'x+true right=max_x-X false left=X
                    searchAns = map_max_x - mess
                    If FloorOffSet_OnOff Then
                        searchAns = searchAns + FloorOffset(now_floor, 0)
                    End If
                Else
                    searchAns = mess
                End If

                '文字列化
                mess_str = searchAns.ToString("00")

                ' In large cells a label of 100 or more is moved 4 pixels left; with 16-pixel
                ' cells in small-font mode, two-digit labels are moved 4 pixels right.
                If MapPartsSize > 16 And searchAns >= 100 Then
                    searchXEnd = -4
                ElseIf MapPartsSize = 16 And searchAns <= 99 And OverTop = True Then 'X座標2行設定の場合　座標位置を若干ずらす
                    searchXEnd = 4

                Else
                    searchXEnd = 0
                End If

                ' Each column label is placed one cell width further along. With a 32-pixel cell,
                ' if mapyohaku_l were 10, column 2 would start at 64 + 10 + 1 + 8 = 83 plus the
                ' shift; the text sits 16 pixels above the image's bottom edge.
                g.DrawString(mess_str, Fontstr, ForeG, CInt(CntXY * MapPartsSize + mapyohaku_l + 1 + Y_Ofset + searchXEnd), CSng(Me.MapScreen.Height - 16))

                CntXY += 1
            Next

            '縦並びの場合

            '縦並び最初の位置
            'Y軸
            CntXY = 0

            ' Row labels start at the mirrored top row and count down, so the first drawn row
            ' carries map_max_y - map_pos_y before centring or offsets.
            searchY = map_max_y - map_pos_y
            searchYEnd = map_max_y - map_pos_y - mapscreen_size_y
            'ローパターンY
            For mess = searchY To searchYEnd Step -1

                If map_XY_Type_Center Then
                    Dim ans As Integer


                    'x+true top=minus false buttom=Plus
                    ans = map_max_y \ 2 + FloorCenterCorrection(now_floor, 1)
                    If map_max_y Mod 2 = 0 Then
                        ans = ans - (map_max_y - mess)
                    Else
                        ans = ans - (map_max_y - mess) + 1
                    End If

                    If ans < 0 Then '座標上の　0,0　基点設定の時
                        ans = ans * (-1)
                    End If

                    searchAns = ans
                Else
                    searchAns = mess
                    If FloorOffSet_OnOff Then
                        searchAns = searchAns + FloorOffset(now_floor, 1)
                    End If
                End If

                mess_str = searchAns.ToString("00")
                ' map_XY_Type_RorL puts the row numbers at the left edge, nudged by up to 4
                ' pixels; otherwise they go 16 pixels in from the right edge.
                If map_XY_Type_RorL Then

                    If MapPartsSize > 16 And searchAns <= 99 Then
                        searchXEnd = 4
                    ElseIf MapPartsSize = 16 And searchAns <= 99 And OverTop = True Then 'X座標2行設定の場合　座標位置を若干ずらす
                        searchXEnd = 4
                    Else
                        searchXEnd = 0
                    End If
                Else
                    searchXEnd = MapScreen.Width - 16
                End If
                ' Rows are spaced one cell height apart, starting at mapyohaku_l + 3 + Y_Ofset
                ' from the top.
                g.DrawString(mess_str, Fontstr, ForeG, searchXEnd, CInt(CntXY * MapPartsSize + mapyohaku_l + 3 + Y_Ofset))
                CntXY += 1

            Next
        Else

            'X座標がXY入れ替える場合　縦並び

            'Y軸
            CntXY = 0

            '縦並び
            searchY = map_pos_x
            searchYEnd = map_pos_x + mapscreen_size_x
            'ロー・パターンX
            For mess = searchY To searchYEnd Step 1

                If map_XY_Type_RorL = True And FloorOffSet_OnOff Then
                    'x+true left=X minus false right=X Plus
                    searchAns = mess + FloorOffset(now_floor, 0)
                ElseIf map_XY_Type_RorL = False Then
                    'x+true right=max_x-X false left=X
                    searchAns = map_max_x - mess
                    If FloorOffSet_OnOff Then
                        searchAns = searchAns + FloorOffset(now_floor, 0)
                    End If
                Else
                    searchAns = mess
                End If

                mess_str = searchAns.ToString("00")
                ' Unlike the bottom-edge layout, large cells here shift labels of 99 or less 4
                ' pixels left.
                If MapPartsSize > 16 And searchAns <= 99 Then
                    searchXEnd = -4
                ElseIf MapPartsSize = 16 And searchAns <= 99 And OverTop Then 'X座標2行設定の場合　座標位置を若干ずらす
                    searchXEnd = 4
                Else
                    searchXEnd = 0
                End If

                ' Column labels in this layout are drawn 3 pixels from the image's top edge.
                g.DrawString(mess_str, Fontstr, ForeG, CInt(CntXY * MapPartsSize + mapyohaku_l + 1 + Y_Ofset + searchXEnd), 3)
                CntXY += 1
            Next

            CntXY = 0

            '縦並び
            searchY = map_pos_y
            searchYEnd = map_pos_y + mapscreen_size_y
            'パターンY
            For mess = searchY To searchYEnd Step 1

                searchAns = mess
                If FloorOffSet_OnOff Then
                    searchAns = searchAns + FloorOffset(now_floor, 1)
                End If
                mess_str = searchAns.ToString("00")
                If map_XY_Type_RorL Then

                    If MapPartsSize > 16 And searchAns <= 99 Then
                        searchXEnd = 4
                    ElseIf MapPartsSize = 16 And searchAns <= 99 And OverTop Then 'X座標2行設定の場合　座標位置を若干ずらす
                        searchXEnd = 4
                    Else
                        searchXEnd = 0
                    End If
                Else
                    searchXEnd = MapScreen.Width - 16
                End If
                g.DrawString(mess_str, Fontstr, ForeG, searchXEnd, CInt(CntXY * MapPartsSize + mapyohaku_l + 3 + Y_Ofset))
                CntXY += 1
            Next
        End If

        ' Resets the coordinate-type flags for the current floor, undoing the PrintFloor setting
        ' applied at the start.
        map_XY_Type_set(now_floor)
        g.Dispose()
        Fontstr.Dispose()
        ForeG.Dispose()
        Me.MapScreen.Invalidate()

    End Sub

    ''' <summary>
    ''' Removes one thing at the screen position: a wall cell when a wall type is selected,
    ''' otherwise one item layer, asking through ItemDeleteForm when several layers occupy the cell
    ''' and MultiSw is True.
    ''' </summary>
    Private Sub ItemDelete(Map_X As Long, Map_Y As Long, MultiSw As Boolean)
        'アイテム（オブジェ）の消去
        Dim objNum As Integer = Nothing
        ' Slots of chk_ans list the occupied layers in the order they are found (1 to 4); kaisu
        ' counts the filled slots.
        Dim chk_ans(3) As Byte

        Dim cnt, kaisu As Integer

        For cnt = 0 To 3
            chk_ans(cnt) = 0
        Next
        kaisu = 0

        Dim mx, mouse_y As Long
        Dim BuffX, BuffY As Integer
        Dim parts_Cnt As Integer

        Dim KabeDeleteSw As Boolean = False
        '座標に配置されているアイテムを算出し、該当アイテムをアイテム（オブジェ）リストから削除する

        If Get_MapScreen_XY_Pos(Map_X, Map_Y, 0, 0) Then
            ' KabeTypeChk 1 and 2 select mapdata_kabe_tate and mapdata_kabe_yoko; an empty cell
            ' skips straight to the label with nothing removed, and any other value leaves the
            ' walls alone.
            Select Case KabeTypeChk
                Case 1
                    '壁設定の項目が選択されていて配列にデータがあればそれを消去
                    If mapdata_kabe_tate(now_floor, MPosY, MPosX) = 0 Then
                        GoTo Lbl_Delete_Cansel
                    Else
                        objNum = mapdata_kabe_tate(now_floor, MPosY, MPosX)
                        mapdata_kabe_tate(now_floor, MPosY, MPosX) = 0
                        'マップに表示されている壁を消す
                        ItemPut_Print(MPosY, MPosX, 5)
                        ' The first argument is True for the mapdata_kabe_tate case and False for
                        ' the mapdata_kabe_yoko case below; both report completion through
                        ' DeleteCompleteSw.
                        MapData_Put_KabeLoopCorrection_KabeDelete(True, MPosY, MPosX, 0)
                        DeleteCompleteSw = True
                        GoTo Lbl_Delete_Cansel
                    End If
                Case 2
                    If mapdata_kabe_yoko(now_floor, MPosY, MPosX) = 0 Then
                        GoTo Lbl_Delete_Cansel
                    Else
                        objNum = mapdata_kabe_yoko(now_floor, MPosY, MPosX)
                        mapdata_kabe_yoko(now_floor, MPosY, MPosX) = 0
                        ItemPut_Print(MPosY, MPosX, 6)
                        MapData_Put_KabeLoopCorrection_KabeDelete(False, MPosY, MPosX, 0)
                        DeleteCompleteSw = True
                        GoTo Lbl_Delete_Cansel
                    End If
                Case Else
                    '壁設定の項目が選択されていない場合は　そのままその座標にある
                    '壁→アイテムの順番に消す
            End Select
        Else
            ' When the position can't be resolved for walls, the alternation below is bypassed and
            ' the item layers are checked directly.
            KabeDeleteSw = True
        End If
Lbl_Delete_Cansel:

        ' KabeDeleteCnt persists across calls and alternates 1, 0, 1, 0, so starting from 0 the
        ' first call skips the item layers and the second examines them, even after a wall was
        ' removed.
        KabeDeleteCnt += 1
        If KabeDeleteCnt > 1 Then KabeDeleteCnt = 0
        If KabeDeleteSw Then KabeDeleteCnt = 0

        If KabeDeleteCnt = 0 Then
            If Get_MapScreen_XY_Pos(Map_X, Map_Y, 1, 0) Then

                ' The four layers are read once up front; the per-layer checks and the dialog
                ' fields below use these values.
                Dim Dat1 As Integer = mapdata_yuka(now_floor, MPosY, MPosX)
                Dim Dat2 As Integer = mapdata_Space(now_floor, MPosY, MPosX)
                Dim Dat3 As Integer = mapdata_Object(now_floor, MPosY, MPosX)

                Dim Dat4 As String = mapdata_moji(now_floor, MPosY, MPosX)

                ' The weights 1, 5, 10 and 100 give each single layer its own total, while any mix
                ' gives another: mapdata_yuka plus mapdata_Object is 11, so it goes to the
                ' multi-layer branch.
                parts_Cnt = 0 'アイテム設置数カウント

                If Dat1 <> 0 Then
                    parts_Cnt += 1
                    '追加するアイテムの配置情報は設置数０から開始
                    chk_ans(kaisu) = 1
                    kaisu += 1
                End If

                If Dat2 <> 0 Then
                    parts_Cnt += 5
                    chk_ans(kaisu) = 2
                    kaisu += 1
                End If

                If Dat3 <> 0 Then
                    parts_Cnt += 10
                    chk_ans(kaisu) = 3
                    kaisu += 1
                End If

                ' The position of a text entry is recorded in DeleteMoji_Floor, DeleteMoji_X and
                ' DeleteMoji_Y whenever the cell has text, even if the deletion then happens
                ' through the dialog or not at all.
                If Dat4 <> "" Then
                    parts_Cnt += 100
                    chk_ans(kaisu) = 4
                    kaisu += 1
                    DeleteMoji_Floor = now_floor
                    DeleteMoji_X = MPosX
                    DeleteMoji_Y = MPosY
                End If

                If parts_Cnt <> 0 Then
                    'アイテムが選択されていれば消去
                    If parts_Cnt = 1 Then
                        If mapdata_yuka(now_floor, MPosY, MPosX) <> 0 Then
                            objNum = mapdata_yuka(now_floor, MPosY, MPosX)
                            mapdata_yuka(now_floor, MPosY, MPosX) = 0
                            MapData_OnePoint_Print(MPosX, MPosY, 2, objNum, 0, 1, False, False)
                            DeleteCompleteSw = True
                            Return
                        End If
                    ElseIf parts_Cnt = 5 Then
                        If mapdata_Space(now_floor, MPosY, MPosX) <> 0 Then
                            objNum = mapdata_Space(now_floor, MPosY, MPosX)
                            mapdata_Space(now_floor, MPosY, MPosX) = 0
                            MapData_OnePoint_Print(MPosX, MPosY, 2, objNum, 0, 2, False, False)
                            DeleteCompleteSw = True
                            Return
                        End If
                    ElseIf parts_Cnt = 10 Then
                        If mapdata_Object(now_floor, MPosY, MPosX) <> 0 Then
                            objNum = mapdata_Object(now_floor, MPosY, MPosX)
                            mapdata_Object(now_floor, MPosY, MPosX) = 0
                            MapData_OnePoint_Print(MPosX, MPosY, 2, objNum, 0, 3, False, False)
                            DeleteCompleteSw = True
                            Return
                        End If
                    ElseIf parts_Cnt = 100 Then
                        ' Text has no numeric id, so objNum is 0 and the redraw gets True in the
                        ' flag position that only the text layer passes.
                        If mapdata_moji(now_floor, MPosY, MPosX) <> "" Then
                            objNum = 0
                            mapdata_moji(now_floor, MPosY, MPosX) = ""

                            '一つのオブジェクトを消去し表示する
                            MapData_OnePoint_Print(MPosX, MPosY, 2, objNum, 0, 4, True, False)
                            DeleteCompleteSw = True
                            Return
                        End If
                    Else

                        ' With two or more layers and MultiSw False, nothing is deleted.
                        If MultiSw = True Then
                            ' Copies each chk_ans slot into a mode and number: slot 0 always holds
                            ' a numeric layer here, empty later slots get 255 for both, and a text
                            ' layer gets number 255. For mapdata_yuka = 7 and mapdata_Object = 12,
                            ' mode/number 1 become 1/7, mode/number 2 become 3/12, and mode 3 and
                            ' mode 4 become 255.
                            For cnt = 0 To 3
                                Select Case cnt
                                    Case 0
                                        DeleteItemMode1 = chk_ans(cnt)
                                        Select Case chk_ans(cnt)
                                            Case 1
                                                DeleteItemNumber1 = Dat1
                                            Case 2
                                                DeleteItemNumber1 = Dat2
                                            Case 3
                                                DeleteItemNumber1 = Dat3
                                        End Select
                                    Case 1
                                        If chk_ans(cnt) <> 0 Then
                                            DeleteItemMode2 = chk_ans(cnt)
                                            Select Case chk_ans(cnt)
                                                Case 1
                                                    DeleteItemNumber2 = Dat1
                                                Case 2
                                                    DeleteItemNumber2 = Dat2
                                                Case 3
                                                    DeleteItemNumber2 = Dat3
                                                Case 4
                                                    DeleteItemNumber2 = 255
                                            End Select
                                        Else
                                            DeleteItemMode2 = 255
                                            DeleteItemNumber2 = 255
                                        End If
                                    Case 2
                                        If chk_ans(cnt) <> 0 Then
                                            DeleteItemMode3 = chk_ans(cnt)
                                            Select Case chk_ans(cnt)
                                                Case 1
                                                    DeleteItemNumber3 = Dat1
                                                Case 2
                                                    DeleteItemNumber3 = Dat2
                                                Case 3
                                                    DeleteItemNumber3 = Dat3
                                                Case 4
                                                    DeleteItemNumber3 = 255
                                            End Select
                                        Else
                                            DeleteItemMode3 = 255
                                            DeleteItemNumber3 = 255
                                        End If
                                    Case 3
                                        If chk_ans(cnt) = 4 Then
                                            DeleteItemMode4 = 4
                                        Else
                                            DeleteItemMode4 = 255
                                        End If
                                End Select
                            Next

                            ' The dialog opens near the cursor, 32 pixels left and 16 below, held
                            ' at least 8 from the top-left: a cursor at (20, 300) gives (8, 316).
                            mx = System.Windows.Forms.Cursor.Position.X
                            mouse_y = System.Windows.Forms.Cursor.Position.Y

                            mx = mx - 32
                            mouse_y = mouse_y + 16
                            If mx < 8 Then mx = 8
                            If mouse_y < 8 Then mouse_y = 8

                            ' 255 matches no layer case, so no layer is cleared afterwards unless
                            ' DeleteItemMode holds a layer code by the time the dialog closes.
                            DeleteItemMode = 255
                            DeleteItemNumber = 255

                            ' The cell is copied before the modal dialog and used afterwards, so
                            ' the deletion targets the cell captured here regardless of later
                            ' changes to MPosX and MPosY.
                            BuffX = MPosX
                            BuffY = MPosY

                            ' kaisu tells the dialog how many layers occupy the cell.
                            ItemDeleteForm.ShowDialog(Me, mx, mouse_y, kaisu)

                            ' Only an OK result deletes anything; every other result just disposes
                            ' the dialog.
                            Select Case ItemDeleteForm.DialogResult

                                Case DialogResult.OK
                                    'ここに選択アイテムの消去処理
                                    DeleteCompleteSw = True
                                    ItemKabeSet_Sw = False

                                    ' Clears the layer named by DeleteItemMode, keeping its number
                                    ' in objNum for the redraw; the text layer has no number and
                                    ' leaves 0.
                                    Select Case DeleteItemMode
                                        Case 1
                                            objNum = mapdata_yuka(now_floor, BuffY, BuffX)
                                            mapdata_yuka(now_floor, BuffY, BuffX) = 0
                                        Case 2
                                            objNum = mapdata_Space(now_floor, BuffY, BuffX)
                                            mapdata_Space(now_floor, BuffY, BuffX) = 0
                                        Case 3
                                            objNum = mapdata_Object(now_floor, BuffY, BuffX)
                                            mapdata_Object(now_floor, BuffY, BuffX) = 0
                                        Case 4
                                            objNum = 0
                                            mapdata_moji(now_floor, BuffY, BuffX) = ""
                                    End Select
                                    ' The redraw passes True in that flag position only for the
                                    ' text layer, matching the single-layer text case above.
                                    If DeleteItemMode <> 4 Then
                                        MapData_OnePoint_Print(BuffX, BuffY, 2, objNum, 0, DeleteItemMode, False, False)
                                    Else
                                        MapData_OnePoint_Print(BuffX, BuffY, 2, objNum, 0, DeleteItemMode, True, False)
                                    End If

                            End Select
                            ' The dialog is disposed after each use, on OK or any other result.
                            ItemDeleteForm.Dispose()
                        End If
                    End If
                End If
            End If
        End If
    End Sub
End Class
