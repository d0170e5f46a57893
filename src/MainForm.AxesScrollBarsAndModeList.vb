' Draws the map's coordinate labels onto the images of the two axis picture boxes, sizes and
' places the map scroll bars and keeps map_pos_x and map_pos_y in step with them, and builds the
' operation-mode list and switches between its modes. It also checks the outer wall arrays for
' data past the map edge, draws a red marker rectangle on the map image, and runs the copy and cut
' buttons. ScrollBar_ValueChange_SkipSw is set around every programmatic Value change so that the
' ValueChanged handlers do not redraw while the bars are being set. now_ControlMode and
' now_StartOrEnd_State are shared by the mode list, the marker drawing and the copy/cut actions.
' The mode frame must be erased with ControlSelectList_Draw(False) before now_ControlMode changes
' and redrawn with True afterwards, because it is drawn at the row of whatever mode is current.
Option Strict On
Option Explicit On
Partial Public Class MainForm
    Inherits Form

#Region "マップの軸表示（軸の描画)"
    ''' <summary>
    ''' With px = -255 every label on both axes is repainted. Otherwise (px, py) is the new point,
    ''' whose labels are drawn bold black, and (px2, py2) is the previous point, whose labels are
    ''' repainted in regular DimGray so the old highlight disappears. Only the cells that match are
    ''' touched, so the rest of each axis image is left as it is.
    ''' </summary>
    Private Sub MapAxis_Print(px As Integer, py As Integer, px2 As Integer, py2 As Integer)

        Dim C_test As Integer

        '軸用色設定
        Dim BackBrush_X As New SolidBrush(Axis_X.BackColor)
        Dim BackBrush_Y As New SolidBrush(Axis_Y.BackColor)
        Dim PrintSw As Boolean
        ' -255 is the value the scroll handlers in this file pass to ask for a full repaint. In
        ' that mode neither px nor px2 is matched.
        If px = -255 Then
            PrintSw = True
        Else
            PrintSw = False
        End If

        '軸用キャンパス設定
        Dim gr_x As Graphics = Graphics.FromImage(Axis_X.Image)
        Dim gr_y As Graphics = Graphics.FromImage(Axis_Y.Image)

        ' Considering half the size of parts (C)
        C_test = 0
        ' Labels are shifted to centre them on parts larger than 16 pixels. For example,
        ' MapPartsSize 32 gives 32 \ 2 - 8 = 8 pixels; a size of 16 or less gives 0.
        If MapPartsSize > 16 Then C_test = MapPartsSize \ 2 - 8

        'Mapの横軸座標を描画する
        Dim myLoop_h As Integer
        Dim MapPosition As Integer
        ' -1 means no visible column matched px. The bold X label after the loop is drawn only
        ' when a column did match.
        Dim mat_px As Integer = -1
        Dim MAT_Draw_SW As Boolean = False
        Dim MAT_Draw_SW_After As Boolean = False

        myLoop_h = 0

        Dim mat_px_blockText As Integer

        ' The inclusive To bound gives mapscreen_size_x + 1 columns. myLoop_h is the on-screen
        ' column index starting at 0, and it sets each label's pixel position.
        For myLoop As Integer = map_pos_x To map_pos_x + mapscreen_size_x
            If map_XY_Type_Center Then
                ' In centre mode the value is signed: map_max_x \ 2, minus the floor correction,
                ' minus the column. For example, map_max_x 20, correction 0 and myLoop 12 give 10
                ' - 12 = -2, which is displayed as "02".
                MapPosition = map_max_x \ 2
                MapPosition -= FloorCenterCorrection(now_floor, 0)
                MapPosition -= myLoop
                ' px and px2 are compared before the sign is removed further down. Callers must
                ' therefore pass the signed centre-relative value, such as -2 rather than 2.
                If MapPosition = px And PrintSw = False Then
                    MAT_Draw_SW = True
                    mat_px = myLoop_h
                    mat_px_blockText = MapPosition
                    If mat_px_blockText < 0 Then mat_px_blockText *= -1
                End If
                If MapPosition = px2 And PrintSw = False And px <> px2 Then
                    MAT_Draw_SW_After = True
                End If
                If MapPosition < 0 Then MapPosition *= -1
            Else
                ' There are three other layouts. With RorL and the floor offset on, the column
                ' plus FloorOffset is used. Without RorL, the column is mirrored from map_max_x,
                ' so map_max_x 30 and myLoop 5 give 25, plus the offset if it is on. RorL with the
                ' offset off uses the plain column.
                If map_XY_Type_RorL = True And FloorOffSet_OnOff = True Then
                    MapPosition = myLoop + FloorOffset(now_floor, 0)
                ElseIf map_XY_Type_RorL = False Then
                    MapPosition = map_max_x - myLoop
                    If FloorOffSet_OnOff = True Then
                        MapPosition += FloorOffset(now_floor, 0)
                    End If
                Else
                    MapPosition = myLoop
                End If
                If MapPosition = px And PrintSw = False Then
                    MAT_Draw_SW = True
                    mat_px = myLoop_h
                    mat_px_blockText = MapPosition
                    If mat_px_blockText < 0 Then mat_px_blockText *= -1
                End If
                If MapPosition = px2 And PrintSw = False And px <> px2 Then
                    MAT_Draw_SW_After = True
                End If
            End If

            Dim myFont As Font
            Dim moji_size As Integer
            Dim moji As String

            ' Three-digit labels at 16-pixel parts get 6 or 4 point, depending on
            ' FontSizeBig_Type. All other labels get 9 or 7 point, one less when set_lng = 1 and
            ' the parts are 16 pixels. For example, FontSizeBig_Type 1, set_lng 1 and size 16 give
            ' 8.
            If MapPosition > 99 And MapPartsSize = 16 Then
                If FontSizeBig_Type = 1 Then
                    moji_size = 6
                Else
                    moji_size = 4
                End If
            Else
                If FontSizeBig_Type = 1 Then
                    moji_size = 9
                Else
                    moji_size = 7
                End If

                If set_lng = 1 Then     'If Language is english
                    If MapPartsSize = 16 Then moji_size -= 1
                End If
            End If

            ' フォント設定
            If set_lng = 1 Then
                ' A new font is created for every column and disposed at the end of the iteration.
                myFont = New Font("Segoe UI", CSng(moji_size), FontStyle.Regular)
            Else
                myFont = New Font("MS UI Gothic", CSng(moji_size), FontStyle.Regular)
            End If

            ' Considering L blocks has two digits
            moji = MapPosition.ToString("00")

            Dim moji_x_correction As Integer
            Dim moji_y_correction As Integer

            ' Three-digit labels are moved 4 pixels left on large parts and 2 pixels down on
            ' 16-pixel parts, because they are wider than the two-digit "00" format.
            If MapPartsSize > 16 And MapPosition > 99 Then moji_x_correction = -4 Else moji_x_correction = 0

            If MapPartsSize = 16 And MapPosition > 99 Then moji_y_correction = 2 Else moji_y_correction = 0

            ' For the new X point only the cell is cleared here. Its bold label is drawn once
            ' after the loop, from mat_px and the absolute value kept in mat_px_blockText.
            If MAT_Draw_SW = True Then
                gr_x.FillRectangle(BackBrush_X, myLoop_h * MapPartsSize + mapyohaku_l + C_test - 2, 0, MapAxis_MojiHabaX + 2, MapAxis_MojiHabaY)
                MAT_Draw_SW = False
            End If
            ' The previous point's cell is cleared and its label redrawn in regular DimGray,
            ' replacing the bold black text drawn there before.
            If MAT_Draw_SW_After = True Then
                gr_x.FillRectangle(BackBrush_X, myLoop_h * MapPartsSize + mapyohaku_l + C_test - 2, 0, MapAxis_MojiHabaX + 2, MapAxis_MojiHabaY)
                gr_x.DrawString(moji, myFont, Brushes.DimGray, myLoop_h * MapPartsSize + mapyohaku_l + 1 + C_test + moji_x_correction, moji_y_correction)
                MAT_Draw_SW_After = False
            End If

            ' On a full repaint every cell is cleared and redrawn in DimGray. Any bold highlight
            ' is dropped until the next pointed call.
            If PrintSw = True Then
                gr_x.FillRectangle(BackBrush_X, myLoop_h * MapPartsSize + mapyohaku_l + C_test - 2, 0, MapAxis_MojiHabaX + 2, MapAxis_MojiHabaY)
                gr_x.DrawString(moji, myFont, Brushes.DimGray, myLoop_h * MapPartsSize + mapyohaku_l + 1 + C_test + moji_x_correction, moji_y_correction)
            End If

            myFont.Dispose()

            myLoop_h += 1
        Next

        ' The font size and offset rules are repeated here using mat_px_blockText, which is
        ' already made non-negative, and a Bold style.
        If mat_px <> -1 Then
            Dim myFont As Font
            Dim moji_size As Integer
            Dim moji As String

            If mat_px_blockText > 99 And MapPartsSize = 16 Then
                If FontSizeBig_Type = 1 Then
                    moji_size = 6
                Else
                    moji_size = 4
                End If
            Else
                If FontSizeBig_Type = 1 Then
                    moji_size = 9
                Else
                    moji_size = 7
                End If

                If set_lng = 1 Then     'If Language is english
                    If MapPartsSize = 16 Then moji_size -= 1
                End If
            End If


            ' フォント設定
            If set_lng = 1 Then
                myFont = New Font("Segoe UI", CSng(moji_size), FontStyle.Bold)
            Else
                myFont = New Font("MS UI Gothic", CSng(moji_size), FontStyle.Bold)
            End If

            ' Considering L blocks has two digits
            moji = mat_px_blockText.ToString("00")

            Dim moji_x_correction As Integer
            Dim moji_y_correction As Integer

            ' The bold black label is placed at column mat_px with the same left margin and C_test
            ' as the DimGray labels, but without their extra one pixel.
            If MapPartsSize > 16 And mat_px_blockText > 99 Then moji_x_correction = -4 Else moji_x_correction = 0

            If MapPartsSize = 16 And mat_px_blockText > 99 Then moji_y_correction = 2 Else moji_y_correction = 0

            ' ポイントされるX座標の位置を描画
            gr_x.DrawString(moji, myFont, Brushes.Black, mat_px * MapPartsSize + mapyohaku_l + C_test + moji_x_correction, moji_y_correction)

            myFont.Dispose()
        End If

        ' The flags are reset because the Y-axis loops reuse them.
        MAT_Draw_SW = False
        MAT_Draw_SW_After = False

        'Mapの縦軸座標を描画する
        If map_XY_Type = True Then
            ' When map_XY_Type is set, the loop counts down from map_max_y - map_pos_y. The top
            ' screen row therefore shows the highest Y, across mapscreen_size_y + 1 rows.
            myLoop_h = 0
            For myLoop As Integer = map_max_y - map_pos_y To map_max_y - map_pos_y - mapscreen_size_y Step -1
                If map_XY_Type_Center Then
                    ' In centre mode the value is map_max_y \ 2 plus the floor correction, minus
                    ' the distance from map_max_y, with one added when map_max_y is odd. For
                    ' example, myLoop 21 with map_max_y 21 gives 10 - 0 + 1 = 11; myLoop 20 with
                    ' map_max_y 20 gives 10.
                    MapPosition = map_max_y \ 2
                    MapPosition += FloorCenterCorrection(now_floor, 1)
                    If map_max_y Mod 2 = 0 Then
                        MapPosition -= (map_max_y - myLoop)
                    Else
                        MapPosition = MapPosition - (map_max_y - myLoop) + 1
                    End If
                    ' Unlike the X axis, only a flag is set. The bold Y label is drawn in place
                    ' during this same iteration.
                    If MapPosition = py And PrintSw = False Then
                        MAT_Draw_SW = True
                    End If
                    If MapPosition = py2 And PrintSw = False And py <> py2 Then
                        MAT_Draw_SW_After = True
                    End If
                    If MapPosition < 0 Then MapPosition *= -1
                Else
                    If FloorOffSet_OnOff = True Then
                        MapPosition = myLoop + FloorOffset(now_floor, 1)
                    Else
                        MapPosition = myLoop
                    End If
                    If MapPosition = py And PrintSw = False Then
                        MAT_Draw_SW = True
                    End If
                    If MapPosition = py2 And PrintSw = False And py <> py2 Then
                        MAT_Draw_SW_After = True
                    End If
                End If

                Dim myFont As Font
                Dim myFontBold As Font
                Dim moji_size As Integer
                Dim moji As String

                ' The font size rules are the same as for the X axis. Both a regular and a bold
                ' font are built, and both are disposed every row.
                If MapPosition > 99 And MapPartsSize = 16 Then
                    If FontSizeBig_Type = 1 Then
                        moji_size = 6
                    Else
                        moji_size = 4
                    End If
                Else
                    If FontSizeBig_Type = 1 Then
                        moji_size = 9
                    Else
                        moji_size = 7
                    End If

                    If set_lng = 1 Then     'If Language is english
                        If MapPartsSize = 16 Then moji_size -= 1
                    End If
                End If

                ' フォント設定
                If set_lng = 1 Then
                    myFont = New Font("Segoe UI", CSng(moji_size), FontStyle.Regular)
                    myFontBold = New Font("Segoe UI", CSng(moji_size), FontStyle.Bold)
                Else
                    myFont = New Font("MS UI Gothic", CSng(moji_size), FontStyle.Regular)
                    myFontBold = New Font("MS UI Gothic", CSng(moji_size), FontStyle.Bold)
                End If

                ' Considering M blocks has two digits
                moji = MapPosition.ToString("00")

                Dim moji_y_correction As Integer

                ' moji_y_correction is used as the horizontal offset in DrawString. Labels up to
                ' 99 on parts larger than 16 are pushed 4 pixels right.
                If MapPartsSize > 16 And MapPosition <= 99 Then
                    moji_y_correction = 4
                Else
                    moji_y_correction = 0
                End If

                ' ポイントされるY座標の位置を描画
                If MAT_Draw_SW = True Then
                    ' The new Y point is drawn bold black one pixel further left than the regular
                    ' labels.
                    gr_y.FillRectangle(BackBrush_Y, 0, myLoop_h * MapPartsSize + mapyohaku_l + C_test, MapAxis_MojiHabaX, MapAxis_MojiHabaY)
                    gr_y.DrawString(moji, myFontBold, Brushes.Black, -1 + moji_y_correction, myLoop_h * MapPartsSize + mapyohaku_l + 3 + C_test)
                    MAT_Draw_SW = False
                End If
                If MAT_Draw_SW_After = True Then
                    gr_y.FillRectangle(BackBrush_Y, 0, myLoop_h * MapPartsSize + mapyohaku_l + C_test, MapAxis_MojiHabaX, MapAxis_MojiHabaY)
                    gr_y.DrawString(moji, myFont, Brushes.DimGray, moji_y_correction, myLoop_h * MapPartsSize + mapyohaku_l + 3 + C_test)
                    MAT_Draw_SW_After = False
                End If

                If PrintSw = True Then
                    gr_y.FillRectangle(BackBrush_Y, 0, myLoop_h * MapPartsSize + mapyohaku_l + C_test, MapAxis_MojiHabaX, MapAxis_MojiHabaY)
                    gr_y.DrawString(moji, myFont, Brushes.DimGray, moji_y_correction, myLoop_h * MapPartsSize + mapyohaku_l + 3 + C_test)
                End If

                myFont.Dispose()
                myFontBold.Dispose()
                myLoop_h += 1
            Next
        Else
            ' Without map_XY_Type, Y increases downward from map_pos_y, with the floor offset
            ' added when it is on. There is no centre mode in this branch.
            myLoop_h = 0
            For myLoop As Integer = map_pos_y To map_pos_y + mapscreen_size_y
                If FloorOffSet_OnOff = True Then
                    MapPosition = myLoop + FloorOffset(now_floor, 1)
                Else
                    MapPosition = myLoop
                End If
                If MapPosition = py And PrintSw = False Then
                    MAT_Draw_SW = True
                End If

                If MapPosition = py2 And PrintSw = False And py <> py2 Then
                    MAT_Draw_SW_After = True
                End If

                Dim myFont As Font
                Dim myFontBold As Font
                Dim moji_size As Integer
                Dim moji As String

                If MapPosition > 99 And MapPartsSize = 16 Then
                    If FontSizeBig_Type = 1 Then
                        moji_size = 6
                    Else
                        moji_size = 4
                    End If
                Else
                    If FontSizeBig_Type = 1 Then
                        moji_size = 9
                    Else
                        moji_size = 7
                    End If

                    If set_lng = 1 Then     'If Language is english
                        If MapPartsSize = 16 Then moji_size -= 1
                    End If
                End If

                ' フォント設定
                If set_lng = 1 Then
                    myFont = New Font("Segoe UI", CSng(moji_size), FontStyle.Regular)
                    myFontBold = New Font("Segoe UI", CSng(moji_size), FontStyle.Bold)
                Else
                    myFont = New Font("MS UI Gothic", CSng(moji_size), FontStyle.Regular)
                    myFontBold = New Font("MS UI Gothic", CSng(moji_size), FontStyle.Bold)
                End If

                ' Considering M blocks has two digits
                moji = MapPosition.ToString("00")

                Dim moji_y_correction As Integer

                If MapPartsSize > 16 And MapPosition <= 99 Then
                    moji_y_correction = 4
                Else
                    moji_y_correction = 0
                End If

                ' ポイントされるY座標の位置を描画
                If MAT_Draw_SW = True Then
                    gr_y.FillRectangle(BackBrush_Y, 0, myLoop_h * MapPartsSize + mapyohaku_l + C_test, MapAxis_MojiHabaX, MapAxis_MojiHabaY)
                    gr_y.DrawString(moji, myFontBold, Brushes.Black, -1 + moji_y_correction, myLoop_h * MapPartsSize + mapyohaku_l + 3 + C_test)
                    MAT_Draw_SW = False
                End If
                If MAT_Draw_SW_After = True Then
                    gr_y.FillRectangle(BackBrush_Y, 0, myLoop_h * MapPartsSize + mapyohaku_l + C_test, MapAxis_MojiHabaX, MapAxis_MojiHabaY)
                    gr_y.DrawString(moji, myFont, Brushes.DimGray, moji_y_correction, myLoop_h * MapPartsSize + mapyohaku_l + 3 + C_test)
                    MAT_Draw_SW_After = False
                End If

                If PrintSw = True Then
                    gr_y.FillRectangle(BackBrush_Y, 0, myLoop_h * MapPartsSize + mapyohaku_l + C_test, MapAxis_MojiHabaX, MapAxis_MojiHabaY)
                    gr_y.DrawString(moji, myFont, Brushes.DimGray, moji_y_correction, myLoop_h * MapPartsSize + mapyohaku_l + 3 + C_test)
                End If

                myFont.Dispose()
                myFontBold.Dispose()
                myLoop_h += 1
            Next
        End If

        ' The brushes and Graphics objects are released. Invalidate makes both axis picture boxes
        ' repaint from their changed images.
        BackBrush_X.Dispose()
        BackBrush_Y.Dispose()

        gr_x.Dispose()
        gr_y.Dispose()

        Axis_X.Invalidate()
        Axis_Y.Invalidate()

    End Sub
#End Region

#Region "スクロールバーの設定"
    ''' <summary>
    ''' Returns 1 when the X bar is shown, 2 when the Y bar is shown, and 3 for both. A bar is shown
    ''' only when the map is larger than the screen on that axis.
    ''' </summary>
    Private Function Map_ScrollBar_Set() As Integer

        '           戻り値 0:ｽｸﾛｰﾙ無し、1:X軸有り、2:Y軸有り、3:X軸Y軸有り

        ScrollBar_ValueChange_SkipSw = True

        Dim px As Long
        Dim py As Long
        Dim sw_x As Integer = 0
        Dim sw_y As Integer = 0

        'X軸のスクロールバー設定
        If map_max_x > mapscreen_size_x Then
            MapX_ScrollBar.Width = MapScreen.Width
            MapX_ScrollBar.Height = 17
            px = CInt(MapScreen.Location.X)
            If map_XY_Type Then
                ' The X bar sits under MapScreen, 18 pixels below its bottom edge when map_XY_Type
                ' is set and 16 otherwise.
                py = CInt(MapScreen.Location.Y + MapScreen.Height + 18)
            Else
                py = CInt(MapScreen.Location.Y + MapScreen.Height + 16)
            End If
            MapX_ScrollBar.Location = New Point(CInt(px), CInt(py))
            MapX_ScrollBar.Minimum = 0
            ' A WinForms scroll bar can be moved by the user only up to Maximum - LargeChange + 1.
            ' Here that is map_max_x - mapscreen_size_x, the same upper limit
            ' MapScrollBar_ValueChk applies. For example, a map of 50 and a screen of 20 give
            ' Maximum 49 and a reachable value of 30.
            MapX_ScrollBar.Maximum = map_max_x - 1
            MapX_ScrollBar.LargeChange = mapscreen_size_x

            ' The skip flag stops MapX_ScrollBar_ValueChanged from syncing and redrawing while the
            ' position is being copied into the bar.
            ScrollBar_ValueChange_SkipSw = True ' マップをスクロールして
            MapX_ScrollBar.Value = map_pos_x
            ScrollBar_ValueChange_SkipSw = False
            MapX_ScrollBar.Visible = True
            sw_x = 1
        Else
            MapX_ScrollBar.Visible = False
        End If

        'Y軸のスクロールバー設定
        If map_max_y > mapscreen_size_y Then
            MapY_ScrollBar.Width = 17
            MapY_ScrollBar.Height = MapScreen.Height
            ' With map_XY_Type_RorL the Y bar goes to the left of MapScreen, 34 or 42 pixels
            ' depending on part size. Otherwise it goes to the right, past 1.2 times the width of
            ' Axis_Y.
            If map_XY_Type_RorL Then
                If MapPartsSize = 16 Then
                    px = CInt(MapScreen.Location.X - 34)
                Else
                    px = CInt(MapScreen.Location.X - 42)
                End If
            Else
                px = CLng(MapScreen.Location.X + MapScreen.Width + Axis_Y.Width * 1.2)
            End If
            py = CInt(MapScreen.Location.Y)
            MapY_ScrollBar.Location = New Point(CInt(px), CInt(py))
            MapY_ScrollBar.Minimum = 0
            MapY_ScrollBar.Maximum = map_max_y - 1
            MapY_ScrollBar.LargeChange = mapscreen_size_y

            ScrollBar_ValueChange_SkipSw = True ' マップをスクロールして
            MapY_ScrollBar.Value = map_pos_y
            ScrollBar_ValueChange_SkipSw = False
            MapY_ScrollBar.Visible = True
            sw_y = 2
        Else
            MapY_ScrollBar.Visible = False
        End If

        ' Adding 1 and 2 gives the 0–3 code described in the comment at the top of the function.
        sw_x += sw_y
        ScrollBar_ValueChange_SkipSw = False

        Return sw_x

    End Function

    ''' <summary>
    ''' A user scroll syncs map_pos_x and map_pos_y from both bars and then fully repaints the axes
    ''' and the map. Programmatic changes are ignored through the skip flag.
    ''' </summary>
    Private Sub MapX_ScrollBar_ValueChanged(sender As Object, e As System.EventArgs) Handles MapX_ScrollBar.ValueChanged
        If ScrollBar_ValueChange_SkipSw = False Then
            MapScrollBar_ValueChk()
            MapAxis_Print(-255, 0, 0, 0)
            MapScreen_Print(-255, -1, -1, -1, 0)
        End If
    End Sub
    ''' <summary>
    ''' This handler behaves the same way for the vertical bar. Both positions are checked whichever
    ''' bar moved.
    ''' </summary>
    Private Sub MapY_ScrollBar_ValueChanged(sender As Object, e As System.EventArgs) Handles MapY_ScrollBar.ValueChanged
        If ScrollBar_ValueChange_SkipSw = False Then
            MapScrollBar_ValueChk()
            MapAxis_Print(-255, 0, 0, 0)
            MapScreen_Print(-255, -1, -1, -1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Moves each map position to its bar's value, clamps it to the range 0 to map_max -
    ''' mapscreen_size, and writes the clamped value back into the bar.
    ''' </summary>
    Private Sub MapScrollBar_ValueChk()
        Dim mypx As Integer = CInt(MapX_ScrollBar.Value)
        Dim mypy As Integer = CInt(MapY_ScrollBar.Value)
        If mypx <> map_pos_x Then
            Dim px As Integer
            Dim px_sw As Integer
            'マップのスクロールを変更する
            If mypx > map_pos_x Then
                px_sw = 1
                px = mypx - map_pos_x
            Else
                px_sw = -1
                px = map_pos_x - mypx
            End If
            ' The magnitude and sign are recombined, so the step is simply mypx - map_pos_x. For
            ' example, map_pos_x 10 and a bar value of 14 give +4, so the position becomes 14.
            px *= px_sw

            'スクロール中にキーが押し続けられていても、一瞬反応させない為の動作
            map_pos_x += px
            If map_pos_x < 0 Then map_pos_x = 0
            ' The upper clamp applies only when the map is wider than the screen. For a narrower
            ' map only the lower bound of 0 is enforced.
            If map_max_x > mapscreen_size_x Then
                If map_pos_x > map_max_x - mapscreen_size_x Then map_pos_x = map_max_x - mapscreen_size_x
            End If
            ' The value is written back under the skip flag so this assignment does not re-enter
            ' the ValueChanged handler.
            ScrollBar_ValueChange_SkipSw = True ' マップをスクロールして
            MapX_ScrollBar.Value = map_pos_x
            ScrollBar_ValueChange_SkipSw = False
        End If
        If mypy <> map_pos_y Then
            Dim py As Integer
            Dim py_sw As Integer
            'マップのスクロールを変更する
            If mypy > map_pos_y Then
                py_sw = 1
                py = mypy - map_pos_y
            Else
                py_sw = -1
                py = map_pos_y - mypy
            End If
            py *= py_sw

            'スクロール中にキーが押し続けられていても、一瞬反応させない為の動作
            map_pos_y += py
            If map_pos_y < 0 Then map_pos_y = 0
            If map_max_y > mapscreen_size_y Then
                If map_pos_y > map_max_y - mapscreen_size_y Then map_pos_y = map_max_y - mapscreen_size_y
            End If
            ScrollBar_ValueChange_SkipSw = True ' マップをスクロールして
            MapY_ScrollBar.Value = map_pos_y
            ScrollBar_ValueChange_SkipSw = False
        End If
    End Sub

#End Region

#Region "操作モード選択パネルの設定など"

    ''' <summary>
    ''' Sets the mode numbers and renders one row per mode into the list's image. Each row is 18
    ''' pixels high and 96 wide, with a 16-pixel icon and the mode name to its right.
    ''' </summary>
    Private Sub ControlSelectList_Set()

        Dim i As Integer

        Dim ImageSize As Rectangle
        Dim C As Integer
        Dim myFont As Font
        If set_lng = 1 Then
            myFont = New Font("Segoe UI", 9)
        Else
            myFont = New Font("MS UI Gothic", 9)
        End If

        Dim BackBrush As New SolidBrush(ControlSelectList.BackColor)
        BoxSize_H = 18
        BoxSize_W = 96

        C = 1

        ' Each name's index must match the mode number assigned below. It also matches the icon's
        ' position in control_menu_img and the row clicked in ControlSelectList_MouseDown.
        ControlSelectList_Name(0) = lng_text(text_putparts)
        ControlSelectList_Name(1) = lng_text(text_Rangeselect)      '"範囲選択"
        ControlSelectList_Name(2) = lng_text(text_pasting)          '"貼り付け"
        ControlSelectList_Name(3) = lng_text(text_line)
        ControlSelectList_Name(4) = lng_text(text_Rectangle)
        ControlSelectList_Name(5) = lng_text(text_fillRectangle)
        ControlSelectList_Name(6) = lng_text(text_shift)            '"シフト"
        ControlSelectList_Name(7) = lng_text(text_message)          '"ﾒｯｾｰｼﾞ"
        ControlSelectList_Name(8) = lng_text(text_text)             '"文字"

        ' These numbers double as row indexes. The MouseDown handler turns a clicked row straight
        ' into now_ControlMode, so reordering them means reordering the names and icons too.
        ControlMode_Put = 0           '部品配置
        ControlMode_Select = 1        '範囲選択
        ControlMode_Paste = 2         '切り貼り
        ControlMode_Line = 3          '直線移動
        ControlMode_Box = 4           '四角移動
        ControlMode_BoxFull = 5       '四角ベタ移動
        ControlMode_Shift = 6         'シフト
        ControlMode_Message = 7       'ﾒｯｾｰｼﾞ書き
        ControlMode_Moji = 8          '文字

        ControlSelectPanel.Width = BoxSize_W + 10
        ' The height covers rows 0 to ControlMode_Max plus 7 pixels. ControlMode_Max 8 would give
        ' 9 * 18 + 7 = 169.
        ControlSelectPanel.Height = CInt((ControlMode_Max + 1) * BoxSize_H + 7)

        ControlSelectList.Width = ControlSelectPanel.Width - 6
        ControlSelectList.Height = ControlSelectPanel.Height - 6

        BlankImage_Set(ControlSelectList)

        ' Called with no argument, Bitmap.MakeTransparent makes the bitmap's default transparent
        ' colour transparent before the icons are copied out of it.
        control_menu_img.MakeTransparent()

        Dim myGraphics As Graphics = Graphics.FromImage(ControlSelectList.Image)
        Dim TextBrush As New SolidBrush(System.Drawing.SystemColors.ControlText)

        For i = 0 To ControlMode_Max
            myGraphics.FillRectangle(BackBrush, 0, i * BoxSize_H, BoxSize_W, BoxSize_H)
            ' Icon i is the 16-by-16 slice at x = i * 16 of a horizontal strip. C pushes both the
            ' icon and the text one pixel down inside the row.
            ImageSize = New Rectangle(i * 16, 0, 16, 16)
            myGraphics.DrawImage(control_menu_img, 2, i * BoxSize_H + C, ImageSize, GraphicsUnit.Pixel)
            myGraphics.DrawString(ControlSelectList_Name(i), myFont, TextBrush, 2 + 16 + 3, i * BoxSize_H + 2 + C)
        Next

        myFont.Dispose()
        BackBrush.Dispose()
        TextBrush.Dispose()
        myGraphics.Dispose()

        ControlSelectList.Invalidate()

    End Sub

    ''' <summary>
    ''' Outlines the row of now_ControlMode in red when sw is True. When sw is False it paints the
    ''' outline in the list's background colour, erasing it, so it must be called before
    ''' now_ControlMode changes.
    ''' </summary>
    Private Sub ControlSelectList_Draw(sw As Boolean)
        '部品選択時等の選択された操作モードを枠で囲む選択モード

        Dim myGraphics As Graphics = Graphics.FromImage(ControlSelectList.Image)
        Dim myPen As Pen
        If sw = True Then
            '赤色
            myPen = New Pen(Color.Red)
        Else
            '黒色
            myPen = New Pen(ControlSelectList.BackColor)
        End If
        myPen.Width = 1
        myGraphics.DrawRectangle(myPen, 0, now_ControlMode * BoxSize_H, BoxSize_W, BoxSize_H)
        myPen.Dispose()

        myGraphics.Dispose()

        ControlSelectList.Invalidate()

    End Sub

    ''' <summary>
    ''' Puts the current mode back to its starting state. Start/end modes return to state 0 with the
    ''' start prompt, Paste also clears the area selection, and the other modes blank the message
    ''' board.
    ''' </summary>
    Private Sub ControlMode_TypeDefaultSet()
        Select Case now_ControlMode
            Case ControlMode_Put
                ControlMode_PutSet()

            Case ControlMode_Select '　範囲選択
                now_StartOrEnd_State = 0
                MessageBoard.Text = StartOrEnd_StartMessage

            Case ControlMode_Paste
                AreaSelect_clear()
                now_StartOrEnd_State = 0
                MessageBoard.Text = Paste_Message

            Case ControlMode_Line   '直線移動
                now_StartOrEnd_State = 0
                MessageBoard.Text = StartOrEnd_StartMessage

            Case ControlMode_Box, ControlMode_BoxFull   '四角移動　or 四角全面移動（ベタ移動）
                now_StartOrEnd_State = 0
                MessageBoard.Text = StartOrEnd_StartMessage

            Case ControlMode_Shift
                MessageBoard.Text = ""

            Case ControlMode_Message
                MessageBoard.Text = ""

            Case ControlMode_Moji
                MessageBoard.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' A left click cancels shift, map-move, NowPos and BasePos states, then picks the mode from
    ''' the clicked row. Per-mode checks may reject the change and restore myMode. Finally the frame
    ''' is redrawn and the map is reset or repainted.
    ''' </summary>
    Private Sub ControlSelectList_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ControlSelectList.MouseDown
        'キーが押されたら

        If e.Button = System.Windows.Forms.MouseButtons.Left Then

            Dim i As Integer
            Dim mes_sw As Boolean
            Dim myMode As Integer

            If PartsShiftMode_sw = True Then
                PartsShiftMode_sw = False
                MessageBoard.Text = ""
            End If

            If MapMove_Sw = True Then
                MapMove_Sw = False
                MessageBoard.Text = ""
            End If


            If NowPos_SelectMode = True Then
                NowPos_End()
            End If

            If BasePos_SelectMode = True Then
                BasePos_End()
            End If

            myMode = now_ControlMode
            ControlSelectList_Draw(False)

            ' The first row whose bottom lies below e.Y wins. For example, e.Y 40 passes 18 and 36
            ' and stops at 54, giving mode 2. A click below the last row leaves the mode
            ' unchanged.
            For i = 1 To ControlMode_Max + 1
                If e.Y < i * BoxSize_H Then
                    now_ControlMode = i - 1
                    Exit For
                End If
            Next

            'パーツ設置モードへ変更された場合
            If now_ControlMode = ControlMode_Put Then

                ControlMode_PutSet()
                'パーツ範囲選択モードへ変更された場合
            ElseIf now_ControlMode = ControlMode_Select Then
                '以下の場合のみのパーツ範囲選択状態クリア
                If myMode = ControlMode_Put Or myMode = ControlMode_Paste Or myMode = ControlMode_Shift _
                    Or myMode = ControlMode_Message Or myMode = ControlMode_Moji Then
                    ' The start/end state is reset only when coming from a mode that does not use
                    ' it. Switching between Select, Line and Box keeps a start point that has
                    ' already been picked.
                    now_StartOrEnd_State = 0
                    MessageBoard.Text = StartOrEnd_StartMessage
                End If

                'パーツのハリツケモードへ変更された場合
            ElseIf now_ControlMode = ControlMode_Paste Then

                ' Paste is allowed only when Copy_hoji is set. Otherwise a notice is shown and the
                ' previous mode is restored.
                If Copy_hoji = True Then
                    AreaSelect_clear()
                    now_StartOrEnd_State = 0
                    MessageBoard.Text = Paste_Message
                Else
                    MessageBox.Show(ControlMode_Paste_ErrorMessage, lng_text(text_Notice), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    now_ControlMode = myMode
                End If

            ElseIf now_ControlMode = ControlMode_Line Then
                '直線移動
                'パーツ範囲選択状態クリア
                If myMode = ControlMode_Put Or myMode = ControlMode_Paste Or myMode = ControlMode_Shift _
                    Or myMode = ControlMode_Message Or myMode = ControlMode_Moji Then
                    now_StartOrEnd_State = 0
                    MessageBoard.Text = StartOrEnd_StartMessage
                End If

            ElseIf now_ControlMode = ControlMode_Box Or now_ControlMode = ControlMode_BoxFull Then
                '四角移動   or 四角全面移動
                'パーツ範囲選択状態クリア
                If myMode = ControlMode_Put Or myMode = ControlMode_Paste Or myMode = ControlMode_Shift _
                    Or myMode = ControlMode_Message Or myMode = ControlMode_Moji Then
                    now_StartOrEnd_State = 0
                    MessageBoard.Text = StartOrEnd_StartMessage
                End If

            ElseIf now_ControlMode = ControlMode_Shift Then
                'シフトモードへ変更された場合
                '壁のループモード時は壁データが消えることの警告は知らせず
                If map_Loop_Type = False Then
                    '壁データが消失
                    If MessageBox.Show(lng_text(text_Ifyouuseshift) + vbCrLf + lng_text(text_walldatalost) + vbCrLf + vbCrLf + lng_text(text_Doyouwanttouseshiftmode), lng_text(text_Notice), MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                        MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        ' Outside loop mode the user must confirm. The default button is No, and
                        ' any answer other than Yes restores the previous mode.
                        mes_sw = True
                    Else
                        mes_sw = False
                    End If

                    If mes_sw = False Then
                        'シフトモードを使わない場合は元のモードへ戻す
                        now_ControlMode = myMode
                    Else
                        MessageBoard.Text = ""
                    End If
                Else
                    MessageBoard.Text = ""
                End If

            ElseIf now_ControlMode = ControlMode_Message Then
                '壁にメッセージを付加するモード
                MessageBoard.Text = ""
                StartOrEnd_Clear()

            ElseIf now_ControlMode = ControlMode_Moji Then
                '文字入力モード
                MessageBoard.Text = ""
                StartOrEnd_Clear()
                ' Entering Moji mode turns MojiPrintSw on once and repaints the map so the change
                ' shows.
                If MojiPrintSw = False Then
                    MojiPrintSw = True
                    MapScreen_Print(-255, -1, -1, -1, 0)
                End If
            End If

            ' Drawn after any revert, so the red frame always marks the mode actually in force.
            ControlSelectList_Draw(True)

            If now_ControlMode <> myMode Then

                ' When the mode really changed, ControlMode_Default, which also repaints, is used
                ' for moves into Paste or Shift, out of Message or Moji, or while state 2 is
                ' active. Other changes only repaint.
                If now_ControlMode = ControlMode_Paste Or now_ControlMode = ControlMode_Shift _
                    Or myMode = ControlMode_Message Or myMode = ControlMode_Moji _
                    Or now_StartOrEnd_State = 2 Then
                    ControlMode_Default()
                Else
                    MapScreen_Print(-255, -1, -1, -1, 0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' State 2 is the only state that swaps ItemPanel for CutOrCopyPanel, so only that state swaps
    ''' them back. The start and end coordinates are then set to 9999 and the map is fully
    ''' repainted.
    ''' </summary>
    Private Sub ControlMode_Default()
        ' Pasteやシフトモードに移り移動した時に完了ボタンや戻るボタンを表示させる動作に対して
        ' 完了ボタンや戻るボタンを非表示に戻す処理
        If now_StartOrEnd_State = 2 Then
            ItemPanel.Visible = True
            CutOrCopyPanel.Visible = False
        End If

        now_StartOrEnd_State = 0
        now_Start_X = 9999
        now_Start_Y = 9999
        now_End_X = 9999
        now_End_Y = 9999
        MapScreen_Print(-255, -1, -1, -1, 0)

    End Sub

#End Region

#Region "マップの壁を掘る操作モードに移る時の、棒倒しをチェックする動作"

    ''' <summary>
    ''' Scans every floor for non-zero wall entries just outside the map: the vertical-wall column
    ''' map_max_x + 1 for X, and for Y the horizontal-wall row 0 or map_max_y + 1, depending on
    ''' map_XY_Type. Returns 0–3, like Map_ScrollBar_Set.
    ''' </summary>
    Friend Function MapLoop_HamidashiChk() As Integer

        '戻り値 0:はみ出ない 1：Ｘ軸ではみ出す 2:Ｙ軸ではみ出す 3:X軸とY軸ではみ出す

        Dim myloop_h As Integer
        Dim myloop_v As Integer
        Dim myloop_f As Integer
        Dim myReturn_X As Integer = 0
        Dim myReturn_Y As Integer = 0

        'Ｘ軸終端部は（X,Y)～（X,Y-1)で表現される
        For myloop_f = 0 To map_max_floor
            '+1込みで参照しないと、ループしていない端が参照できない
            For myloop_v = 0 To map_max_y
                ' The loops never exit early. A single non-zero entry anywhere is enough to set
                ' the flag.
                If mapdata_kabe_tate(myloop_f, myloop_v, map_max_x + 1) <> 0 Then
                    myReturn_X = 1
                End If
            Next
        Next

        'Ｙ軸終端部は（０,Ｙ）～（ｘ，Ｙ）で表現される
        If map_XY_Type = True Then
            For myloop_f = 0 To map_max_floor
                '+1込みで参照しないと、ループしていない端が参照できない
                For myloop_h = 0 To map_max_x
                    If mapdata_kabe_yoko(myloop_f, 0, myloop_h) <> 0 Then
                        myReturn_Y = 2
                    End If
                Next
            Next
        Else
            For myloop_f = 0 To map_max_floor
                '+1込みで参照しないと、ループしていない端が参照できない
                For myloop_h = 0 To map_max_x
                    If mapdata_kabe_yoko(myloop_f, map_max_y + 1, myloop_h) <> 0 Then
                        myReturn_Y = 2
                    End If
                Next
            Next
        End If

        myReturn_X += myReturn_Y
        Return myReturn_X

    End Function

#End Region

#Region "MapS画面上への範囲選択・直線・四角等の痕跡を描く関連"
    ''' <summary>
    ''' Draws only while state is 1, meaning a start point has been chosen. When item mode is 0 and
    ''' no wall type is set, type 1 is forced before the start marker is drawn, inset with
    ''' MySpaceOnly.
    ''' </summary>
    Private Sub MapScreen_StartOrEnd_Print()
        If now_StartOrEnd_State = 1 Then
            If now_StartOrEnd_ItemMode = 0 And now_StartOrEnd_KabeType = 0 Then now_StartOrEnd_KabeType = 1

            MapScreen_Box_Print(now_Start_X, now_Start_Y, now_StartOrEnd_ItemMode, now_StartOrEnd_KabeType, True)
        End If
    End Sub

    ''' <summary>
    ''' Converts a map cell to screen pixels and outlines it with a red pen two pixels wide. Nothing
    ''' is drawn when the cell is outside the visible window, but the map is invalidated either way.
    ''' </summary>
    Private Sub MapScreen_Box_Print(PosX As Integer, PosY As Integer, ModeSw As Integer, KType As Integer, MySpaceOnly As Boolean)
        ' ModeSw   0:四角移動  1:範囲選択
        ' KType    0:None  , 1:上  , 2:左

        Dim my_block As Integer
        Dim px, py As Integer, W1, H1 As Integer
        Dim RedPen As Pen
        RedPen = New Pen(Color.Red)
        RedPen.Width = 2

        ' もし範囲選択モードだった場合、四角も大きく表示する
        If now_ControlMode = ControlMode_Select Or NowPos_SelectMode = True Or BasePos_SelectMode = True Then
            ModeSw = 1
        End If

        Dim myGraphics As Graphics = Graphics.FromImage(MapScreen.Image)

        ' With ModeSw 0 one more cell past the right and bottom visible edges is accepted, which
        ' lets markers be drawn on the far wall line.
        If ModeSw = 0 Then
            my_block = 1
        Else
            my_block = 0
        End If

        If PosX >= map_pos_x And PosX <= map_pos_x + mapscreen_size_x + my_block _
        And PosY >= map_pos_y And PosY <= map_pos_y + mapscreen_size_y + my_block Then
            ' Half the pen width is added so the stroke stays inside the cell. For example, PosX
            ' 12 with map_pos_x 10 and 16-pixel parts gives 32 + mapyohaku_l + 1.
            px = (PosX - map_pos_x) * MapPartsSize + mapyohaku_l + CInt(RedPen.Width) \ 2
            py = (PosY - map_pos_y) * MapPartsSize + mapyohaku_l + CInt(RedPen.Width) \ 2

            ' Both sides start at the cell size minus the pen width, so 14 pixels for 16-pixel
            ' parts.
            W1 = CInt(MapPartsSize - RedPen.Width)
            H1 = CInt(MapPartsSize - RedPen.Width)

            If ModeSw = 0 Then
                ' Wall markers become thin bars: KType 1 moves 3 pixels left and gets a size of 5
                ' on one side, and KType 2 moves 3 pixels up with the same size of 5 on the other
                ' side.
                Select Case KType
                    Case 1
                        px -= 3
                        H1 = 5
                    Case 2
                        py -= 3
                        W1 = 5
                    Case Else
                End Select
            End If

            If MySpaceOnly Then
                Dim side As Integer

                ' The inset is 2 pixels at 16-pixel parts and 4 otherwise. With no KType all four
                ' sides shrink, so 16-pixel parts give px and py + 2 and sides of 14 - 4 = 10.
                If MapPartsSize = 16 Then
                    side = 2
                Else
                    side = 4
                End If

                Select Case KType
                    Case 1
                        py += side
                        W1 -= side * 2
                    Case 2
                        px += side
                        H1 -= side * 2
                    Case Else
                        px += side
                        py += side
                        W1 -= side * 2
                        H1 -= side * 2
                End Select


            End If

            myGraphics.DrawRectangle(RedPen, px, py, H1, W1)
        End If

        RedPen.Dispose()
        myGraphics.Dispose()
        MapScreen.Invalidate()

    End Sub

#End Region

#Region "画面下部選択コピーの関連"

    ''' <summary>
    ''' The Cancel button restarts the range selection through Select_Retry.
    ''' </summary>
    Private Sub CancelBtn_Click(sender As System.Object, e As System.EventArgs) Handles CancelBtn.Click
        Select_Retry()
    End Sub
    Private Sub CopyBtn_Click(sender As System.Object, e As System.EventArgs) Handles CopyBtn.Click
        Copy_Execution()
    End Sub

    ''' <summary>
    ''' Copies the selected range, restores the normal panel, then switches to Paste mode, erasing
    ''' the old frame before the change and drawing the new one after it.
    ''' </summary>
    Private Sub Copy_Execution()
        Cut_or_Copy(False)  '範囲指定されているアイテムをクリップボードイメージに複写

        ItemPanel.Visible = True
        CutOrCopyPanel.Visible = False

        now_StartOrEnd_State = 0

        ControlSelectList_Draw(False)
        now_ControlMode = ControlMode_Paste
        ControlSelectList_Draw(True)
        MessageBoard.Text = Paste_Message
        MapScreen_Print(-255, -1, -1, -1, 0)

    End Sub

    Private Sub CutBtn_Click(sender As System.Object, e As System.EventArgs) Handles CutBtn.Click
        Cut_Execution()
    End Sub

    ''' <summary>
    ''' Same sequence as Copy_Execution, but Cut_or_Copy receives True instead of False.
    ''' </summary>
    Private Sub Cut_Execution()
        Cut_or_Copy(True)


        ' 範囲選択解除・画面下部ボタンを非表示へ
        ItemPanel.Visible = True
        CutOrCopyPanel.Visible = False

        now_StartOrEnd_State = 0

        ControlSelectList_Draw(False)
        now_ControlMode = ControlMode_Paste
        ControlSelectList_Draw(True)
        MessageBoard.Text = Paste_Message
        MapScreen_Print(-255, -1, -1, -1, 0)

    End Sub

#End Region

End Class
