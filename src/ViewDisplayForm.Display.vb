' Draws the form's view panel and lays out the controls around it, using map state read from
' MainForm. Map_ViewDisplay drives each refresh: it loads view data, copies the background onto
' ViewScreen.Image, updates the floor and position labels, draws up to five distance layers from
' far to near, and then shows or hides the sign mark. The helpers for each layer share form
' fields: View_PrintChk_Table and View_PrintChk_TableMax mark hidden columns, and View_Parts_X/Y,
' View_Print_X/Y and View_PartsSize_X/Y hold the source and destination rectangle, which is
' trimmed in place. ViewDisplayForm_set must run before the form opens, because it sizes
' ViewScreen_W/H, and the drawing code clips against those sizes.
Partial Public Class ViewDisplayForm
    Inherits System.Windows.Forms.Form

#Region "変数定義"

#End Region

#Region " Forms Designer で使用される変数 "

#End Region

    ''' <summary>
    ''' Returns ChkNum unchanged unless FeatureOnlyOfOneSide_Kabe marks it as one-sided. It then
    ''' returns 1 when the marked side (1 or 2) matches the facing: View_Pos_Muki 0 or 2 with mark
    ''' 2, or 1 or 3 with mark 1. Example: mark 2 while facing 0 gives 1, and mark 1 while facing 0
    ''' keeps ChkNum.
    ''' </summary>
    Private Function Map_ViewData_Get_KanbanChk_yoko(ByVal ChkNum As Integer) As Integer
        Dim Work_ChkNum As Integer

        Work_ChkNum = ChkNum

        If MainForm.FeatureOnlyOfOneSide_Kabe(ChkNum) <> 0 Then
            Select Case View_Pos_Muki
                Case 0, 2
                    If MainForm.FeatureOnlyOfOneSide_Kabe(ChkNum) = 2 Then
                        Work_ChkNum = 1
                    End If
                Case 1, 3
                    If MainForm.FeatureOnlyOfOneSide_Kabe(ChkNum) = 1 Then
                        Work_ChkNum = 1
                    End If
            End Select
        End If

        Return Work_ChkNum

    End Function


    ''' <summary>
    ''' Like the horizontal check, but the result also depends on which side of centre Side_X is on.
    ''' While facing 0 or 1, mark 1 gives 1 only when Side_X &gt; 0, and any other mark gives 1 only
    ''' when Side_X &lt;= 0. Facing 2 or 3 swaps these two sides.
    ''' </summary>
    Private Function Map_ViewData_Get_KanbanChk_tate(ByVal ChkNum As Integer, ByVal Side_X As Integer) As Integer
        Dim Work_ChkNum As Integer

        Work_ChkNum = ChkNum

        If MainForm.FeatureOnlyOfOneSide_Kabe(ChkNum) <> 0 Then
            Select Case View_Pos_Muki
                Case 0, 1
                    If MainForm.FeatureOnlyOfOneSide_Kabe(ChkNum) = 1 Then
                        If Side_X > 0 Then
                            Work_ChkNum = 1
                        End If
                    Else
                        If Side_X <= 0 Then
                            Work_ChkNum = 1
                        End If
                    End If

                Case 2, 3
                    If MainForm.FeatureOnlyOfOneSide_Kabe(ChkNum) = 1 Then
                        If Side_X <= 0 Then
                            Work_ChkNum = 1
                        End If
                    Else
                        If Side_X > 0 Then
                            Work_ChkNum = 1
                        End If
                    End If
            End Select
        End If
        Return Work_ChkNum
    End Function


    'フォームオープン前に設定する項目
    Friend Sub ViewDisplayForm_set()

        ' In the layout below, ViewForm_H serves as the left X margin, ViewScreen_X as the top Y,
        ' ViewForm_W as the right margin and ViewScreen_Y as the bottom margin.
        Dim ViewForm_W As Integer = 68
        Dim ViewForm_H As Integer = 56

        Dim ViewScreen_X As Integer = 40
        Dim ViewScreen_Y As Integer = 50

        'スクリーンの大きさ
        If MainForm.ViewDisplay_BigSizeSw = 0 Then
            ViewScreen_W = MainForm.ViewDisplay_SizeW(0)
            ViewScreen_H = MainForm.ViewDisplay_SizeH(0)
        Else
            ViewScreen_W = MainForm.ViewDisplay_SizeW(1)
            ViewScreen_H = MainForm.ViewDisplay_SizeH(1)
        End If

        ' ViewScreen_W/H are also the bounds that the clipping routines and the background copy
        ' use, so they must be set before any drawing.
        ViewScreen.Width = ViewScreen_W
        ViewScreen.Height = ViewScreen_H

        '全部の大きさ
        ViewScreen_Frame.Width = ViewScreen_W + 32
        ' The frame is 32 pixels larger than the screen, and the screen is placed 16 pixels inside
        ' it, which leaves an equal 16-pixel border on every side.
        ViewScreen_Frame.Height = ViewScreen_H + 32

        ViewScreen_Frame.Location = New Point(ViewForm_H, ViewScreen_X)
        ViewScreen.Location = New Point(ViewForm_H + 16, ViewScreen_X + 16)
        ' The sign mark sits to the left of the frame with a 16-pixel gap, top-aligned with the
        ' frame.
        MessageMark.Location = New Point(ViewForm_H - MessageMark.Width - 16, ViewScreen_X)
        ' The focus mark sits 8 pixels to the right of the frame, 32 pixels above its bottom edge.
        FocusMark.Location = New Point(ViewScreen_Frame.Location.X + ViewScreen_Frame.Width + 8, ViewScreen_Frame.Location.Y + ViewScreen_Frame.Height - 32)

        ' This fills the floor name and position labels before the board height below is worked
        ' out from their heights.
        ViewDisplay_NowPosPrint()

        ' The board is narrowed by one seventh of the screen width on each side. Example: a width
        ' of 256 gives 256\7 = 36, so the board is 256 - 72 = 184 wide.
        MessageBoard.Width = ViewScreen.Width - (ViewScreen.Width \ 7) * 2

        If MainForm.FontSizeBig_Type <> 1 Then
            MessageBoard.Height = Label_FloorName.Height + Label_NowPos.Height + 17
        Else
            MessageBoard.Height = Label_FloorName.Height + Label_NowPos.Height + 16
        End If


        ' The board is centred horizontally under the screen and starts 10 pixels above the
        ' screen's bottom edge, so it overlaps the screen slightly.
        MessageBoard.Location = New Point(ViewScreen.Location.X + (ViewScreen.Width \ 2) - (MessageBoard.Width \ 2), ViewScreen.Location.Y + ViewScreen.Height - 10)


        'Panel_White
        Panel_White.Width = MessageBoard.Width - 2
        ' The white panel is 2 pixels smaller than the board and the black panel 4 smaller than
        ' the white one. At offsets (1,1) and (2,2) this leaves thin borders.
        Panel_White.Height = MessageBoard.Height - 2

        'Panel_Black
        Panel_Black.Width = Panel_White.Width - 4
        Panel_Black.Height = Panel_White.Height - 4

        Panel_White.Location = New Point(1, 1)
        Panel_Black.Location = New Point(2, 2)

        'Label_FloorName
        Label_FloorName.Location = New Point(4, 4)

        'Label_NowPos
        Label_NowPos.Location = New Point(4, Label_FloorName.Location.Y + Label_FloorName.Height + 2)

        If MainForm.ViewScreen_NowPosPrintSw = True Then
            MessageBoard.Visible = True
        Else
            MessageBoard.Visible = False
        End If


        'キー配置の場合
        'Key_Up
        If MainForm.Key_Panel_Sw = True Then
            Key_Up.Width = 32
            Key_Up.Height = 32

            'Key_Right
            Key_Right.Width = 32
            Key_Right.Height = 32

            'Key_Left
            Key_Left.Width = 32
            Key_Left.Height = 32

            'Key_Down
            Key_Down.Width = 32
            Key_Down.Height = 32

            Key_Panel.Width = ViewScreen_Frame.Width
            Key_Panel.Height = 80

            ' The key panel goes directly under whichever element is lowest: the message board
            ' when it is shown, otherwise the frame.
            If MainForm.ViewScreen_NowPosPrintSw = True Then
                Key_Panel.Location = New Point(ViewScreen_Frame.Location.X, MessageBoard.Location.Y + MessageBoard.Height)
            Else
                Key_Panel.Location = New Point(ViewScreen_Frame.Location.X, ViewScreen_Frame.Location.Y + ViewScreen_Frame.Height)
            End If


            ' The arrow layout comes from entry 1 of MainForm.MapMove_KeyConfigType.
            KeyArrow_Set(MainForm.MapMove_KeyConfigType(1))


            Key_Panel.Visible = True
        Else
            Key_Panel.Visible = False
        End If


        'フォームサイズの設定
        Me.Width = (ViewForm_H) + (ViewScreen_Frame.Width) + (ViewForm_W)

        ' The form height runs to the bottom of the lowest visible element plus the bottom margin.
        ' With the key panel shown, 20 pixels are taken off that margin.
        If MainForm.Key_Panel_Sw = True Then
            Me.Height = (Key_Panel.Location.Y + Key_Panel.Height) + ViewScreen_Y - 20
        Else
            If MainForm.ViewScreen_NowPosPrintSw = True Then
                Me.Height = (MessageBoard.Location.Y + MessageBoard.Height) + ViewScreen_Y
            Else
                Me.Height = (ViewScreen_X + ViewScreen_Frame.Height) + ViewScreen_Y
            End If
        End If


    End Sub


    'マップデータの表示

    Private Sub Map_ViewDisplay_BackImage_Set()
        Dim g As Graphics
        Dim cutpos As Rectangle

        ' This draws directly into the existing ViewScreen.Image, so the picture box must already
        ' hold an image of at least ViewScreen_W by ViewScreen_H.
        g = Graphics.FromImage(ViewScreen.Image)

        cutpos = New Rectangle(0, 0, ViewScreen_W, ViewScreen_H)

        ' Only the top-left ViewScreen_W by ViewScreen_H pixels of View_BackImage are copied, at
        ' 0,0, and they overwrite the previous frame.
        g.DrawImage(View_BackImage, 0, 0, cutpos, System.Drawing.GraphicsUnit.Pixel)

        g.Dispose()
    End Sub
    Friend Sub ViewDisplay_NowPosPrint()
        Dim look_map_x, look_map_y, focus_map_x As Integer
        Dim east_west_picth, south_north_picth As String
        Dim NowPosText As String
        Dim focus_map_y As Integer

        ' The floor name is indexed by NowPos_Floor, while the sign lookup in Map_ViewDisplay uses
        ' now_floor.
        Me.Label_FloorName.Text = MainForm.FloorName(MainForm.NowPos_Floor)



        If MainForm.map_XY_Type = True Then
            If MainForm.map_XY_Type_Center = True Then
                '中央表示にした場合
                look_map_x = (MainForm.map_max_x \ 2) - MainForm.FloorCenterCorrection(MainForm.NowPos_Floor, 0) - MainForm.NowPos_X 'マップのx座標
                focus_map_x = look_map_x

                If look_map_x <= 0 Then '東第一象限X座標(プラス値)
                    east_west_picth = lng_text(text_east)
                    If look_map_x < 0 Then
                        look_map_x = look_map_x * -1
                    End If
                Else '西第一象限X座標(マイナス値)
                    east_west_picth = lng_text(text_west)
                End If

                ' The Y value is first flipped to max_y - NowPos_Y. Example: map_max_y 20,
                ' correction 0 and NowPos_Y 5 give 10 - 0 - 15 = -5, shown as north 5. A positive
                ' result is shown as south.
                look_map_y = (MainForm.map_max_y \ 2) - MainForm.FloorCenterCorrection(MainForm.NowPos_Floor, 1) - (MainForm.map_max_y - MainForm.NowPos_Y) 'マップのy座標
                focus_map_y = look_map_y * -1

                If look_map_y <= 0 Then '北第三象限(マイナス値)
                    south_north_picth = lng_text(text_north)
                    If look_map_y < 0 Then
                        look_map_y = look_map_y * -1
                    End If
                Else '南第三象限(プラス値)
                    south_north_picth = lng_text(text_south)
                End If
                NowPosText = east_west_picth & look_map_x.ToString & ", " & south_north_picth & look_map_y.ToString
            Else
                ' Without centre mode, Y is still flipped so that it counts up from the bottom
                ' row. RorL chooses whether X counts from the left edge or from the right edge
                ' (map_max_x - NowPos_X).
                If MainForm.map_XY_Type_RorL = True Then
                    focus_map_x = MainForm.NowPos_X '左をＸ軸
                    focus_map_y = MainForm.map_max_y - MainForm.NowPos_Y '上をＹ軸

                    ' The per-floor offsets are added only after the axis flip, so they shift the
                    ' displayed number and not the raw position.
                    If MainForm.FloorOffSet_OnOff = True Then
                        focus_map_x = focus_map_x + MainForm.FloorOffset(MainForm.NowPos_Floor, 0)
                        focus_map_y = focus_map_y + MainForm.FloorOffset(MainForm.NowPos_Floor, 1)
                    End If

                    NowPosText = "x:" & focus_map_x & ", " & "y:" & focus_map_y

                Else
                    focus_map_x = MainForm.map_max_x - MainForm.NowPos_X '右をＸ軸
                    focus_map_y = MainForm.map_max_y - MainForm.NowPos_Y '上をＹ軸

                    If MainForm.FloorOffSet_OnOff = True Then
                        focus_map_x = focus_map_x + MainForm.FloorOffset(MainForm.NowPos_Floor, 0)
                        focus_map_y = focus_map_y + MainForm.FloorOffset(MainForm.NowPos_Floor, 1)
                    End If

                    NowPosText = "x:" & focus_map_x & ", " & "y:" & focus_map_y
                End If
            End If

        Else
            ' Here Y is left unflipped, and only X may be mirrored from the right edge.
            If MainForm.map_XY_Type_RorL = True Then
                focus_map_x = MainForm.NowPos_X '左をＸ軸
                focus_map_y = MainForm.NowPos_Y '上をＹ軸

                If MainForm.FloorOffSet_OnOff = True Then
                    focus_map_x = focus_map_x + MainForm.FloorOffset(MainForm.NowPos_Floor, 0)
                    focus_map_y = focus_map_y + MainForm.FloorOffset(MainForm.NowPos_Floor, 1)
                End If

                NowPosText = "x:" & focus_map_x & ", " & "y:" & focus_map_y

            Else
                focus_map_x = MainForm.map_max_x - MainForm.NowPos_X '右をＸ軸
                focus_map_y = MainForm.NowPos_Y '上をＹ軸

                If MainForm.FloorOffSet_OnOff = True Then
                    focus_map_x = focus_map_x + MainForm.FloorOffset(MainForm.NowPos_Floor, 0)
                    focus_map_y = focus_map_y + MainForm.FloorOffset(MainForm.NowPos_Floor, 1)
                End If


                NowPosText = "x:" & focus_map_x & ", " & "y:" & focus_map_y
            End If
        End If

        ' A facing value of 0 to 3 adds a direction word in the order north, east, west, south.
        ' Any other value adds no suffix.
        Select Case MainForm.NowPos_Muki
            Case 0
                NowPosText = NowPosText & lng_text(text_north_muki)
            Case 1
                NowPosText = NowPosText & lng_text(text_east_muki)
            Case 2
                NowPosText = NowPosText & lng_text(text_west_muki)
            Case 3
                NowPosText = NowPosText & lng_text(text_south_muki)
        End Select

        Me.Label_NowPos.Text = NowPosText

    End Sub
    Friend Sub Map_ViewDisplay()
        Dim chk_where, Kabe_SideSc, Parts_Sc As Integer
        Dim Dis_Count, PartsSize_X, PartsSize_Y As Integer

        ' The flag stays False while the view is being rebuilt and is set back to True only at the
        ' very end.
        View_mapdata_GetChk = False
        Map_ViewData_Get()
        Map_ViewDisplay_BackImage_Set()
        ViewDisplay_NowPosPrint()

        ' An NowPos_X of 9999 skips all layer drawing and hides the sign mark, leaving only the
        ' background and the labels.
        If MainForm.NowPos_X <> 9999 Then

            ' chk_where is the index of the nearest layer drawn. It is 4 for the normal size,
            ' whose nearest layer is 256 wide, and 3 for the big size, whose nearest layer is 128
            ' wide.
            If MainForm.ViewDisplay_BigSizeSw = 0 Then
                chk_where = 4
            Else
                chk_where = 3
            End If

            ' ViewDisplay_Okuyuki sets how many layers are drawn. Example: chk_where 4 with
            ' Okuyuki 3 gives 2, so the 64, 128 and 256 layers are drawn. A negative result is
            ' clamped to the farthest layer. An Okuyuki of 0 or less gives a start above
            ' chk_where, so no layer block matches.
            Parts_Sc = chk_where - (MainForm.ViewDisplay_Okuyuki - 1)
            If Parts_Sc < 0 Then
                Parts_Sc = 0
            End If


            Dis_Count = Parts_Sc

            '8ブロックまでの距離
            If Dis_Count = 0 Then
                PartsSize_X = 16
                PartsSize_Y = 2
                Kabe_SideSc = 0
                Map_ViewDisplay_Run(PartsSize_X, Kabe_SideSc, PartsSize_Y)

                Dis_Count = Dis_Count + 1
                ' The cap stops the chain at chk_where. In big-size mode, layer 3 raises Dis_Count
                ' to 4, which is capped back to 3, so the 256-wide layer never runs.
                If Dis_Count > chk_where Then
                    Dis_Count = chk_where
                End If

            End If

            '7ブロックまでの距離
            If Dis_Count = 1 Then
                PartsSize_X = 32
                PartsSize_Y = 4
                Kabe_SideSc = 1
                Map_ViewDisplay_Run(PartsSize_X, Kabe_SideSc, PartsSize_Y)

                Dis_Count = Dis_Count + 1
                If Dis_Count > chk_where Then
                    Dis_Count = chk_where
                End If

            End If

            '6ブロックまでの距離
            If Dis_Count = 2 Then
                PartsSize_X = 64
                PartsSize_Y = 8
                Kabe_SideSc = 2
                Map_ViewDisplay_Run(PartsSize_X, Kabe_SideSc, PartsSize_Y)

                Dis_Count = Dis_Count + 1
                If Dis_Count > chk_where Then
                    Dis_Count = chk_where
                End If

            End If

            '5ブロックまでの距離
            If Dis_Count = 3 Then
                PartsSize_X = 128
                PartsSize_Y = 16
                Kabe_SideSc = 3
                Map_ViewDisplay_Run(PartsSize_X, Kabe_SideSc, PartsSize_Y)

                Dis_Count = Dis_Count + 1
                If Dis_Count > chk_where Then
                    Dis_Count = chk_where
                End If

            End If

            '4ブロックまでの距離
            If Dis_Count = 4 Then
                PartsSize_X = 256

                'ビュー画面表示番号はスタートは４とする
                PartsSize_Y = 0
                Kabe_SideSc = 4
                Map_ViewDisplay_Run(PartsSize_X, Kabe_SideSc, PartsSize_Y)

            End If
        End If


        '看板の表示
        If MainForm.NowPos_X <> 9999 Then
            ' A non-zero MessageIndex at the current cell means a sign exists there. Its map
            ' position is saved along with the visible mark.
            chk_where = MainForm.MessageIndex(MainForm.now_floor, MainForm.NowPos_Y, MainForm.NowPos_X)

            If chk_where <> 0 Then
                '存在する
                MessageMark_Sw = True
                MessageMark_MapPosX = MainForm.NowPos_X
                MessageMark_MapPosY = MainForm.NowPos_Y

                MessageMark.Visible = True

            Else
                'なし

                MessageMark_Sw = False

                MessageMark.Visible = False

            End If
        Else
            MessageMark_Sw = False
            MessageMark.Visible = False

        End If

        ' The image was changed in place, so Invalidate is needed for the picture box to repaint.
        Me.ViewScreen.Invalidate()
        View_mapdata_GetChk = True
    End Sub
    ''' <summary>
    ''' Clears all seven hidden-column flags and the partly-hidden switch before a part is checked.
    ''' It then sets how many columns the part is split into, based on ChkType and PosX. ChkType 2–3
    ''' and 4–5 use the same counts. Any ChkType or PosX not listed leaves TableMax as it was from
    ''' the previous call.
    ''' </summary>
    Private Sub Map_ViewDisplay_PrintChk_BackUpData_Set(ByVal ChkType As Integer, ByVal PosX As Integer)
        Dim I As Integer

        View_KakureSw = False

        For I = 0 To 6
            View_PrintChk_Table(I) = 0
        Next

        Select Case ChkType

            '一つ前の状態
            Case 0

                Select Case PosX

                    Case 0, 5
                        View_PrintChk_TableMax = 5

                    Case 1, 4
                        View_PrintChk_TableMax = 3

                    Case 2, 3
                        View_PrintChk_TableMax = 2

                End Select

            Case 1
                View_PrintChk_TableMax = 2

            Case 2, 3

                Select Case PosX

                    Case 0, 4

                        View_PrintChk_TableMax = 7

                    Case 1, 3

                        View_PrintChk_TableMax = 5

                    Case 2

                        View_PrintChk_TableMax = 4

                End Select

            Case 4, 5
                Select Case PosX

                    Case 0, 4

                        View_PrintChk_TableMax = 7

                    Case 1, 3

                        View_PrintChk_TableMax = 5

                    Case 2

                        View_PrintChk_TableMax = 4

                End Select
        End Select


    End Sub
    ''' <summary>
    ''' Marks columns P1 to P2 as hidden, but only when the part's current split count equals Bunbo.
    ''' An empty range, where P2 &lt; P1, marks nothing.
    ''' </summary>
    Private Sub View_PrintChk_Table_Set(ByVal P1 As Integer, ByVal P2 As Integer, ByVal Bunbo As Integer, ByVal hanten As Boolean)
        Dim I, KK, ww As Integer

        If View_PrintChk_TableMax = Bunbo Then
            If P2 >= P1 Then

                ' hanten mirrors the range across the split. Example: Bunbo 5, P1 0 and P2 1 give
                ' KK 4 and ww 1, so columns 3 to 4 are marked instead.
                If hanten = True Then
                    KK = (Bunbo - 1) - P1
                    ww = P2 - P1
                    P1 = KK - ww
                    P2 = KK
                End If

                For I = P1 To P2

                    View_PrintChk_Table(I) = 1

                Next


            End If
        End If
    End Sub
    ''' <summary>
    ''' Trims the part's source and destination rectangle to leave out hidden columns at either
    ''' edge. It returns False when every column is hidden or when screen clipping leaves no width.
    ''' </summary>
    Private Function View_PrintChk_NonPrintArea_Delete(ByVal OLD_X_Size As Integer) As Boolean
        Dim I As Integer
        Dim DataCount As Integer
        Dim Sw As Boolean
        Dim OneSize_X As Integer
        Dim ZENTAI As Integer
        Dim re_PartsSize_X As Integer

        ' Width per column. Example: an OLD_X_Size of 160 with 5 columns gives 32.
        OneSize_X = OLD_X_Size \ View_PrintChk_TableMax

        Sw = True

        ZENTAI = 0

        For I = 1 To View_PrintChk_TableMax - 2
            If View_PrintChk_Table(I) = 1 Then
                ZENTAI = 1
            End If
        Next


        ' With both edge columns visible and some inner column hidden, no edge can be trimmed, so
        ' the rectangle is kept whole and View_KakureSw stays False.
        If View_PrintChk_Table(0) = 0 And View_PrintChk_Table(View_PrintChk_TableMax - 1) = 0 And ZENTAI = 1 Then
            'すべてOK数値がある場合
        Else

            ' Counts the unbroken run of hidden columns from the left. The width shrinks by that
            ' many columns, and both the source and destination X move right by the amount the
            ' part is now narrower than OLD_X_Size.
            If View_PrintChk_Table(0) = 1 Then

                DataCount = 0
                '1byte目が１
                For I = 0 To View_PrintChk_TableMax - 1

                    If View_PrintChk_Table(I) = 1 Then
                        DataCount = DataCount + 1
                    Else
                        Exit For
                    End If

                Next

                ' Example: columns 1,1,0,0,0 at 32 each with a width of 160 remove 64. The width
                ' becomes 96, and Parts_X and Print_X each move by 64.
                re_PartsSize_X = OneSize_X * DataCount

                View_PartsSize_X = View_PartsSize_X - re_PartsSize_X
                View_Parts_X = View_Parts_X + (OLD_X_Size - View_PartsSize_X)
                View_Print_X = View_Print_X + (OLD_X_Size - View_PartsSize_X)

            End If

            ' The hidden run from the right shrinks only the width, because the left edge stays
            ' where it is.
            If View_PrintChk_Table(View_PrintChk_TableMax - 1) = 1 Then

                DataCount = 0
                For I = View_PrintChk_TableMax - 1 To 0 Step -1

                    If View_PrintChk_Table(I) = 1 Then
                        DataCount = DataCount + 1
                    Else
                        Exit For
                    End If

                Next

                re_PartsSize_X = OneSize_X * DataCount

                View_PartsSize_X = View_PartsSize_X - re_PartsSize_X

            End If

            ' The total now counts every hidden column, including inner ones. All hidden means
            ' nothing is drawn; some hidden sets View_KakureSw.
            ZENTAI = 0

            For I = 0 To View_PrintChk_TableMax - 1
                ZENTAI = ZENTAI + View_PrintChk_Table(I)
            Next

            If ZENTAI = View_PrintChk_TableMax Then
                Sw = False
                'すべて非表示
            Else
                If ZENTAI <> 0 Then

                    View_KakureSw = True

                End If
            End If
        End If

        ' Screen clipping runs only for parts that still have something visible, and its result
        ' becomes the return value.
        If Sw = True Then
            Sw = Map_ViewDisplay_ScreenOutSideChk()
        End If

        Return Sw

    End Function
    ''' <summary>
    ''' With KabeSide 0 this rejects a position left of the screen; with any other side it rejects
    ''' one right of ViewScreen_W.
    ''' </summary>
    Private Function Map_ViewDisplay_ScreenOutSideChk_KabeAtsumi(ByVal PosX As Integer, ByVal KabeSide As Integer) As Boolean
        Dim RTN As Boolean

        RTN = True

        Select Case KabeSide

            Case 0
                If PosX < 0 Then
                    RTN = False
                End If

            Case Else
                If PosX > ViewScreen_W Then
                    RTN = False
                End If
        End Select

        Return RTN

    End Function

    ''' <summary>
    ''' Clips the shared rectangle to the screen, moving the source offset along with the
    ''' destination so the same pixels still land in place. It returns False only when the
    ''' horizontal clipping leaves no width. Vertical clipping trims the rectangle but never changes
    ''' the result.
    ''' </summary>
    Private Function Map_ViewDisplay_ScreenOutSideChk() As Boolean
        Dim ScrX As Integer
        Dim RTN As Boolean

        RTN = True

        'スクリーンチェック
        If View_Print_X < 0 Then
            ' Example: Print_X -20 with a width of 64 moves Parts_X by 20, sets Print_X to 0, and
            ' leaves a width of 44.
            ScrX = View_Print_X * -1
            View_Parts_X = View_Parts_X + ScrX

            View_Print_X = 0

            View_PartsSize_X = View_PartsSize_X - ScrX

            If View_PartsSize_X <= 0 Then
                RTN = False
            End If

        End If

        ' Example: on a 256-wide screen, Print_X 240 with a width of 44 overruns by 28, leaving
        ' 16.
        If View_Print_X + View_PartsSize_X > ViewScreen_W Then
            ScrX = (View_Print_X + View_PartsSize_X) - ViewScreen_W

            View_PartsSize_X = View_PartsSize_X - ScrX

            If View_PartsSize_X <= 0 Then
                RTN = False
            End If

        End If

        ' Clips the top edge the same way as the left one, by moving the source Y down and
        ' shortening the height.
        If View_Print_Y < 0 Then
            ScrX = View_Print_Y * -1
            View_Parts_Y = View_Parts_Y + ScrX

            View_Print_Y = 0

            View_PartsSize_Y = View_PartsSize_Y - ScrX
        End If


        If View_Print_Y + View_PartsSize_Y > ViewScreen_H Then
            ScrX = (View_Print_Y + View_PartsSize_Y) - ViewScreen_H

            View_PartsSize_Y = View_PartsSize_Y - ScrX

        End If


        Return RTN

    End Function

End Class
