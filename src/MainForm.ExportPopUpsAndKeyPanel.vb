' Handles several parts of the main map editor window: the cursor highlight on the map grid, map
' export, wall mirroring across the edges of a looping map, the labels of the view menu, message
' tooltips shown on hover, loading a map at startup, default tables for the 3D view, and the
' on-screen arrow key panel. All of it works through form-level state shared with the rest of
' MainForm, such as now_floor, the MPosX/MPosY cursor cell, the map_pos_x/map_pos_y scroll origin
' and the mapscreen_size_x/mapscreen_size_y window size. MapDataExport stores the requested area
' in the ExportMapArea_* fields before it opens FileExportForm. MapData_Save_Export writes every
' map layer as fixed-order hex text followed by the messages of each floor. KeyArrow_Set draws the
' arrow sprites into the key buttons' existing images after BlankImage_Set has prepared them, then
' invalidates the buttons so the new pictures show.
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '地図の範囲を設定して画面を出力する
    Private Sub MapScreen_Box_Erases(ByVal sw As Boolean)
        ' With sw True the highlight is drawn at the current cell MPosX/MPosY, using KabeTypeChk
        ' to choose the layer; with sw False the previous cell OLD_MPosX/OLD_MPosY is repainted
        ' from its stored map data, using OLD_KabeTypeChk, which removes the highlight there. Both
        ' paths read the cell from the map arrays of now_floor and hand it to
        ' MapData_OnePoint_Print.
        Dim Pim As Integer
        Dim chk As Boolean = True

        '範囲指定中の場合は除外
        If now_StartOrEnd_State <> 2 Then
            If ((now_ControlMode <> ControlMode_Select) And NowPos_SelectMode = False _
                    And BasePos_SelectMode = False) Then
                If now_ItemMode <> -1 Then
                End If
            End If
            If PartsShiftMode_sw = True Then
                If OLD_ItemModeChk <> -1 Then
                End If
            End If

            Select Case sw
                Case True
                    '表示
                    If MPosX <> 9999 And MPosY <> 9999 Then
                        ' Layer 0 reads mapdata_yuka, layer 1 reads mapdata_kabe_tate and layer 2
                        ' reads mapdata_kabe_yoko; the third argument passed to
                        ' MapData_OnePoint_Print is 2, 0 and 1 for these layers.
                        Select Case KabeTypeChk
                            Case 0
                                Pim = mapdata_yuka(now_floor, MPosY, MPosX)
                                MapData_OnePoint_Print(MPosX, MPosY, 2, Pim, Pim, 1, True, False)
                            Case 1
                                Pim = mapdata_kabe_tate(now_floor, MPosY, MPosX)
                                MapData_OnePoint_Print(MPosX, MPosY, 0, Pim, Pim, 0, True, False)
                                ' The vertical-wall cells directly above and below are also
                                ' repainted, with the last flag True, but only while they lie
                                ' inside the visible rows. For example, with map_pos_y = 10 and
                                ' mapscreen_size_y = 20, a cell at y = 10 gets no upper repaint
                                ' and a cell at y = 30 gets no lower repaint.
                                If MPosY > map_pos_y Then
                                    Pim = mapdata_kabe_tate(now_floor, (MPosY - 1), MPosX)
                                    MapData_OnePoint_Print(MPosX, (MPosY - 1), 0, Pim, Pim, 0, _
                                                            True, True)
                                End If
                                If MPosY < (map_pos_y + mapscreen_size_y) Then
                                    Pim = mapdata_kabe_tate(now_floor, (MPosY + 1), MPosX)
                                    MapData_OnePoint_Print(MPosX, (MPosY + 1), 0, Pim, Pim, 0, _
                                                            True, True)
                                End If
                            Case 2
                                Pim = mapdata_kabe_yoko(now_floor, MPosY, MPosX)
                                MapData_OnePoint_Print(MPosX, MPosY, 1, Pim, Pim, 0, True, False)
                                ' For horizontal walls the left and right neighbours are repainted
                                ' in the same way, bounded by map_pos_x and map_pos_x +
                                ' mapscreen_size_x.
                                If MPosX > map_pos_x Then
                                    Pim = mapdata_kabe_yoko(now_floor, MPosY, (MPosX - 1))
                                    MapData_OnePoint_Print((MPosX - 1), MPosY, 1, Pim, _
                                                            Pim, 0, True, True)
                                End If
                                If MPosX < (map_pos_x + mapscreen_size_x) Then
                                    Pim = mapdata_kabe_yoko(now_floor, MPosY, (MPosX + 1))
                                    MapData_OnePoint_Print((MPosX + 1), MPosY, 1, Pim, _
                                                            Pim, 0, True, True)
                                End If
                        End Select
                    End If
                Case Else
                    '非表示
                    If OLD_MPosX <> 9999 And OLD_MPosY <> 9999 Then
                        Select Case OLD_KabeTypeChk
                            Case 0
                                Pim = mapdata_yuka(now_floor, OLD_MPosY, OLD_MPosX)
                                MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 2, Pim, Pim, 1, True, False)
                            Case 1
                                Pim = mapdata_kabe_tate(now_floor, OLD_MPosY, OLD_MPosX)
                                MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 0, Pim, Pim, 0, True, False)
                                If OLD_MPosY > map_pos_y Then
                                    Pim = mapdata_kabe_tate(now_floor, (OLD_MPosY - 1), OLD_MPosX)
                                    MapData_OnePoint_Print(OLD_MPosX, (OLD_MPosY - 1), 0, Pim, Pim, 0, _
                                                            True, True)
                                End If
                                If OLD_MPosY < (map_pos_y + mapscreen_size_y) Then
                                    Pim = mapdata_kabe_tate(now_floor, (OLD_MPosY + 1), OLD_MPosX)
                                    MapData_OnePoint_Print(OLD_MPosX, (OLD_MPosY + 1), 0, Pim, Pim, 0, _
                                                            True, True)
                                End If
                            Case 2
                                Pim = mapdata_kabe_yoko(now_floor, OLD_MPosY, OLD_MPosX)
                                MapData_OnePoint_Print(OLD_MPosX, OLD_MPosY, 1, Pim, Pim, 0, True, False)
                                If OLD_MPosX > map_pos_x Then
                                    Pim = mapdata_kabe_yoko(now_floor, OLD_MPosY, (OLD_MPosX - 1))
                                    MapData_OnePoint_Print((OLD_MPosX - 1), OLD_MPosY, 1, Pim, _
                                                            Pim, 0, True, True)
                                End If
                                If OLD_MPosX < (map_pos_x + mapscreen_size_x) Then
                                    Pim = mapdata_kabe_yoko(now_floor, OLD_MPosY, (OLD_MPosX + 1))
                                    MapData_OnePoint_Print((OLD_MPosX + 1), OLD_MPosY, 1, Pim, _
                                                            Pim, 0, True, True)
                                End If
                        End Select
                    End If
            End Select
        End If
    End Sub

    'マップデータの書き出し
    Private Sub ExportBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles ExportBtn.Click
        ' Passes the current start and end corners of the selection and the current floor as the
        ' export area.
        MapDataExport(now_Start_X, now_Start_Y, now_End_X, now_End_Y, now_floor)
    End Sub

    Private Sub ExportMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                 Handles ExportMenu.Click
        ' Passes -1 for every coordinate and for the floor, whereas the export button passes the
        ' selected rectangle.
        MapDataExport(-1, -1, -1, -1, -1)
    End Sub

    Private Sub MapDataExport(ByVal ExportX As Integer, ByVal ExportY As Integer, ByVal ExportX2 As Integer, _
                              ByVal ExportY2 As Integer, ByVal ExportFloor As Integer)
        ' The parameters are only copied into the form-level ExportMapArea_* fields, and this
        ' happens before the dialog opens, so the values are already in place while FileExportForm
        ' is shown.
        Dim FormPosX, FormPosY As Long

        ExportMapArea_X = ExportX
        ExportMapArea_Y = ExportY
        ExportMapArea_X2 = ExportX2
        ExportMapArea_Y2 = ExportY2
        ExportMapArea_Floor = ExportFloor

        ' Any range selection in progress is cleared before the modal dialog takes focus.
        StartOrEnd_Clear()

        FormPosX = Me.Location.X
        FormPosY = Me.Location.Y

        ' The dialog opens 16 pixels right of and below the main form's corner and is clamped to
        ' at least 8 on each axis. For example, a form at (-20, 100) gives (-4, 116), which is
        ' clamped to (8, 116).
        FormPosX = FormPosX + 16
        FormPosY = FormPosY + 16

        If FormPosX < 8 Then FormPosX = 8
        If FormPosY < 8 Then FormPosY = 8
        FileExportForm.ShowDialog(Me, FormPosX, FormPosY)
        ' Once the dialog closes, select mode is returned to its first step: the state goes back
        ' to 0 and the message board shows the start prompt again.
        If now_ControlMode = ControlMode_Select Then
            now_StartOrEnd_State = 0
            MessageBoard.Text = StartOrEnd_StartMessage
        End If
        ' The dialog instance is disposed after each use, so the next export works with a fresh
        ' form.
        FileExportForm.Dispose()
    End Sub

    'ループ判定が有効の場合の自動補正と表示の再構築
    Private Sub MapData_Put_KabeLoopCorrection_KabeDelete(ByVal KabeType As Boolean, _
                                                          ByVal y As Integer, ByVal x As Integer, _
                                                          ByVal Pim As Integer)
        ' Only on a looping map (map_Loop_Type True), a wall written on an edge line is copied to
        ' the opposite edge. Vertical walls on column 0 and column map_max_x + 1 mirror each
        ' other, and horizontal walls on row 0 and row map_max_y + 1 mirror each other. For
        ' example, with map_max_x = 19, a vertical wall placed at x = 0 is also written at x = 20.
        ' Positions that are not on an edge write nothing and redraw nothing.
        Dim Point_X, Point_Y As Integer
        Dim screen_print As Boolean = False

        If map_Loop_Type = True Then
            If KabeType = True Then
                '壁情報の自動補正(縦方向)
                If x = 0 Then
                    Point_X = map_max_x + 1
                    Point_Y = y
                    ' The mirrored column is redrawn only if it falls inside the visible columns,
                    ' whose last wall line is map_pos_x + mapscreen_size_x + 1.
                    If Point_X <= (map_pos_x + mapscreen_size_x + 1) Then
                        screen_print = True
                    End If
                    mapdata_kabe_tate(now_floor, Point_Y, Point_X) = Pim
                ElseIf x = (map_max_x + 1) Then
                    Point_X = 0
                    Point_Y = y
                    ' Column 0 is on screen only when the view starts at the left edge.
                    If map_pos_x = 0 Then
                        screen_print = True
                    End If
                    mapdata_kabe_tate(now_floor, Point_Y, Point_X) = Pim
                End If
            Else
                '壁情報の自動補正(横方向)
                If y = 0 Then
                    Point_X = x
                    Point_Y = map_max_y + 1
                    ' The same visibility rule as for columns, applied to rows and map_pos_y.
                    If Point_Y <= (map_pos_y + mapscreen_size_y + 1) Then
                        screen_print = True
                    End If
                    mapdata_kabe_yoko(now_floor, Point_Y, Point_X) = Pim
                ElseIf y = (map_max_y + 1) Then
                    Point_X = x
                    Point_Y = 0
                    If map_pos_y = 0 Then
                        screen_print = True
                    End If
                    mapdata_kabe_yoko(now_floor, Point_Y, Point_X) = Pim
                End If
            End If

            '画面上に表示されている場合は再表示
            If screen_print = True Then
                ' The display code passed to ItemPut_Print is 5 for an empty vertical wall (Pim =
                ' 0) and 0 otherwise, and 6 or 1 for a horizontal wall.
                If KabeType = True Then
                    If Pim = 0 Then
                        ItemPut_Print(Point_Y, Point_X, 5)
                    Else
                        ItemPut_Print(Point_Y, Point_X, 0)
                    End If
                Else
                    If Pim = 0 Then
                        ItemPut_Print(Point_Y, Point_X, 6)
                    Else
                        ItemPut_Print(Point_Y, Point_X, 1)
                    End If
                End If
            End If
        End If
    End Sub

    '(1.01)4/n 追加
    Private Sub 表示ToolStripMenuItem_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
                                            Handles 表示ToolStripMenuItem.Paint
        ' The labels of the view menu are set again from the current state each time the menu
        ' paints, so changes made elsewhere appear the next time it opens. For each on/off pair,
        ' title index 0 is used when the switch is True and index 1 when it is False.
        Set_H600Mode.Text = H600Mode_Name(H600Mode)
        'HTML16
        HtmlColorList.Text = HtmlColorName(Export_HtmlColor_BackUp)
        'ダイアログ表示&グループ保持
        If ViewDisplayForm_Sw = True Then
            ' The open item is disabled while ViewDisplayForm_Sw is True, and the group item below
            ' is enabled only in that same state, so the two are always opposite.
            ViewDisplayOpen.Enabled = False
        Else
            ViewDisplayOpen.Enabled = True
        End If
        If ViewGrp_HtmlOutPutSw = True Then
            ViewGrp_Sw.Text = Export_ViewGrpSw_Name(0)
        Else
            ViewGrp_Sw.Text = Export_ViewGrpSw_Name(1)
        End If
        If ViewDisplayForm_Sw = True Then
            ViewGrp_Sw.Enabled = True
        Else
            ViewGrp_Sw.Enabled = False
        End If

        'HTML17
        KabeYusen_Sw.Text = KabeYusen_Sw_Name(PartsNarabiSw)
        'HTML19
        If CursorFramePrintSw = True Then
            MousecursorPrint_Sw.Text = MousecursorPrintSw_Title(0)
        Else
            MousecursorPrint_Sw.Text = MousecursorPrintSw_Title(1)
        End If
        'HTML20
        If YukaPrintSw = True Then
            YukaPrint_Sw.Text = YukaPrintSw_Title(0)
        Else
            YukaPrint_Sw.Text = YukaPrintSw_Title(1)
        End If
        'HTML21
        If SpacePrintSw = True Then
            SpacePrint_Sw.Text = SpacePrintSw_Title(0)
        Else
            SpacePrint_Sw.Text = SpacePrintSw_Title(1)
        End If
        'HTML22
        If ObjectPrintSw = True Then
            ObjectPrint_Sw.Text = ObjectPrintSw_Title(0)
        Else
            ObjectPrint_Sw.Text = ObjectPrintSw_Title(1)
        End If
        'HTML23
        If MojiPrintSw = True Then
            MojiPrint_Sw.Text = MojiPrintSw_Title(0)
        Else
            MojiPrint_Sw.Text = MojiPrintSw_Title(1)
        End If
        'HTML24
        MojiPrintStyle_Sw.Text = MojiPrintStyleSw_Title(MojiPrintStyleSw)
        'HTML35
        If FunctionKey_PanelPrintSw = True Then
            FunctionPrint_Sw.Text = FunctionPrintSw_Title(0)
        Else
            FunctionPrint_Sw.Text = FunctionPrintSw_Title(1)
        End If
        'HTML36
        If MessageMarkPrintSw = True Then
            MessageMarkPrint_Sw.Text = MessageMarkPrintSw_Title(0)
        Else
            MessageMarkPrint_Sw.Text = MessageMarkPrintSw_Title(1)
        End If
    End Sub

    Private Sub HtmlColorList_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) _
                                             Handles HtmlColorList.DropDownClosed
        ' Only the index is stored. It is -1 when the list has no selection.
        Export_HtmlColor_BackUp = HtmlColorList.SelectedIndex
    End Sub

    Private Sub Message_PopUpPrint(ByVal MapScreen_X As Integer, ByVal MapScreen_Y As Integer)
        ' Builds the hover tooltip for the map cell under the mouse from every message on
        ' now_floor whose stored X/Y match that cell. It does nothing when MessagePopUpSw is off.
        Dim MsgIndexChk As Integer
        Dim MsgChkNum As Integer
        Dim MsgText As String

        If MessagePopUpSw = True Then
            ' The cell checks that follow use MPosX/MPosY after Get_MapScreen_XY_Pos returns True.
            If Get_MapScreen_XY_Pos(MapScreen_X, MapScreen_Y, 1, 0) = True Then
                ' The tooltip is rebuilt only when the pointer reaches a different cell, so moving
                ' the mouse within one cell does not restart it.
                If (Message_PopUpPrint_PosX <> MPosX) Or (Message_PopUpPrint_PosY <> MPosY) Then
                    Message_PopUpPrint_PosX = MPosX
                    Message_PopUpPrint_PosY = MPosY
                    ' MessageIndex holds the number of messages on a cell; zero turns the tooltip
                    ' off.
                    If MessageIndex(now_floor, MPosY, MPosX) > 0 Then
                        MsgChkNum = 1
                        MsgText = ""
                        ' Every message slot is scanned, and matching slots are joined in slot
                        ' order. When a cell holds more than one message, each one gets an "(n)"
                        ' header line and a trailing line break, with a blank line between
                        ' entries: two messages A and B give "(1)", "A", "", "(2)", "B". A single
                        ' message is shown as its bare text.
                        For MsgIndexChk = 0 To MessageDataMax
                            If (MessageDataXY(now_floor, MsgIndexChk, 0) = MPosX) And _
                                (MessageDataXY(now_floor, MsgIndexChk, 1) = MPosY) Then
                                If MsgText <> "" Then MsgText = MsgText & vbCrLf
                                If MessageIndex(now_floor, MPosY, MPosX) > 1 Then
                                    MsgText = MsgText & "(" & MsgChkNum.ToString & ")" & vbCrLf
                                End If
                                MsgText = MsgText & MessageData(now_floor, MsgIndexChk)
                                MsgChkNum = MsgChkNum + 1
                                If MessageIndex(now_floor, MPosY, MPosX) > 1 Then
                                    MsgText = MsgText & vbCrLf
                                End If
                            End If
                        Next
                        MsgToolTip.SetToolTip(MapScreen, MsgText)
                        MsgToolTip.Active = True
                    Else
                        MsgToolTip.Active = False
                    End If
                End If
            Else
                ' Leaving the map turns the tooltip off and sets the remembered cell to -1, so the
                ' next cell reached is treated as a change and the tooltip is rebuilt.
                MsgToolTip.Active = False
                Message_PopUpPrint_PosX = -1
                Message_PopUpPrint_PosY = -1
            End If
        End If
    End Sub

    Private Sub MessagePopUp_Sw_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) _
                                               Handles MessagePopUp_Sw.DropDownClosed
        ' The choice is recognised by comparing the displayed text with title 0. Switching off
        ' also clears the tooltip and the remembered cell, in the same way as leaving the map.
        If MessagePopUp_Sw.Text = MessagePopUpSw_Title(0) Then
            MessagePopUpSw = True
        Else
            MessagePopUpSw = False
            MsgToolTip.Active = False
            Message_PopUpPrint_PosX = -1
            Message_PopUpPrint_PosY = -1
        End If
    End Sub

    Private Sub MessagePopUp_Time_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                 Handles MessagePopUp_Time.DropDownClosed
        Dim ChkIndex As Integer

        ' The text is matched against the eight titles 0 to 7. If none matches,
        ' MessagePopUpTime_Num keeps its old value, and MesPopUpTime_Set is still called with it.
        For ChkIndex = 0 To 7
            If MessagePopUp_Time.Text = MessagePopUpTime_Title(ChkIndex) Then
                MessagePopUpTime_Num = ChkIndex
            End If
        Next
        MesPopUpTime_Set()
    End Sub

    Private Sub 動作環境ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                Handles 動作環境ToolStripMenuItem.Click
        Dim FormPosX, FormPosY As Long

        ' Uses the same steps as the export dialog: clear the selection, open the settings dialog
        ' modally at the form's corner plus 16 (at least 8), then dispose it.
        StartOrEnd_Clear()

        FormPosX = Me.Location.X
        FormPosY = Me.Location.Y

        FormPosX = FormPosX + 16
        FormPosY = FormPosY + 16

        If FormPosX < 8 Then FormPosX = 8
        If FormPosY < 8 Then FormPosY = 8
        EditSettingForm.ShowDialog(Me, FormPosX, FormPosY)
        EditSettingForm.Dispose()
    End Sub

    Private Sub AutoMapLoad()
        Dim Sw As Boolean

        ' Loading happens only when the startup-load switch is on and a path is stored.
        If (EditerStart_MapLoadSw = True) And (EditerStart_MapPath <> "") Then
            Sw = True

            ' When the confirm switch is on, the user is asked Yes/No with No as the default
            ' button; No cancels the load and Yes goes ahead.
            If EditerStart_MapLoadSw2 = True Then
                Select Case MessageBox.Show(lng_text(text_Previous_data_1) & vbCrLf & vbCrLf & _
                                            lng_text(text_Previous_data_2) & vbCrLf & _
                                            FileName_Filename_clip(EditerStart_MapPath) & vbCrLf & vbCrLf & _
                                            lng_text(text_Previous_data_3) & vbCrLf & _
                                            FileName_Directory_clip(EditerStart_MapPath), _
                                            lng_text(text_Previous_data_4), MessageBoxButtons.YesNo, _
                                            MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                    Case DialogResult.No
                        Sw = False
                    Case DialogResult.Yes
                End Select
            End If

            If Sw = True Then
                ' Only a successful MapData_Load adopts the path as the current file and refreshes
                ' the title, the selection and the control mode; a failed load leaves these
                ' unchanged.
                If MapData_Load(EditerStart_MapPath) = True Then
                    now_FileName = EditerStart_MapPath
                    MainForm_Title_Set()
                    StartOrEnd_Clear()
                    ControlMode_PutSet()
                End If
            End If
        End If
    End Sub

    'マップデーター出力
    Public Function MapData_Save_Export(ByVal FileName As String) As Boolean
        ' Writes the map as text: header lines, then [MapData] with five grids of two-digit
        ' lowercase hex per cell and one grid row per line, then the messages grouped by floor.
        ' Vertical walls have map_max_x + 2 columns and map_max_y + 1 rows, horizontal walls have
        ' map_max_x + 1 columns and map_max_y + 2 rows, and the floor, space and object grids have
        ' map_max_x + 1 columns and map_max_y + 1 rows. Each grid is written for every floor
        ' before the next grid begins.
        Dim WriteLine, DirName As String
        Dim x, y, kaisu, Pim As Integer

        DirName = FileName_Directory_clip(FileName)
        ' A missing directory part and a directory that does not exist each show their own message
        ' and return False before any file is created.
        If DirName IsNot Nothing Then
            If System.IO.Directory.Exists(DirName) = False Then
                MessageBox.Show(lng_text(text_folder) & " [" & DirName & "] " & _
                                lng_text(text_is_none), lng_text(text_error), MessageBoxButtons.OK)
                Return False
            End If
        Else
            MessageBox.Show(lng_text(text_Specified_file_unknown), lng_text(text_error), MessageBoxButtons.OK)
            Return False
        End If

        ' StreamWriter creates the file or overwrites an existing one. An I/O exception here is
        ' not caught, so it reaches the caller and DataChange_chk stays unchanged.
        Using sw As StreamWriter = New StreamWriter(FileName)
            sw.WriteLine("MapName = " & MapName)

            For Pim = 0 To map_max_floor
                sw.WriteLine("FloorName[" & Pim & "] = " & FloorName(Pim))
            Next
            ' Writes the highest floor index, not the number of floors; with floors 0 to 2 the
            ' line reads "Floor = 2".
            sw.WriteLine("Floor = " & map_max_floor)

            sw.WriteLine("MapSizeX = " & map_max_x)
            sw.WriteLine("MapSizeY = " & map_max_y)

            sw.WriteLine("[MapData]")

            '登録されている壁の出力(縦)
            For kaisu = 0 To map_max_floor
                For y = 0 To map_max_y
                    For x = 0 To (map_max_x + 1)
                        ' Only one-digit results are padded: 10 becomes "0a" and 255 becomes "ff",
                        ' while 256 or more would give three digits.
                        WriteLine = Convert.ToString(mapdata_kabe_tate(kaisu, y, x), 16)
                        If WriteLine.Length = 1 Then WriteLine = "0" & WriteLine
                        sw.Write(WriteLine)
                    Next
                    sw.Write(vbCrLf)
                Next
            Next

            '登録されている壁の出力(横)
            For kaisu = 0 To map_max_floor
                For y = 0 To (map_max_y + 1)
                    For x = 0 To map_max_x
                        WriteLine = Convert.ToString(mapdata_kabe_yoko(kaisu, y, x), 16)
                        If WriteLine.Length = 1 Then WriteLine = "0" & WriteLine
                        sw.Write(WriteLine)
                    Next
                    sw.Write(vbCrLf)
                Next
            Next

            '登録されているアイテムの出力(床)
            For kaisu = 0 To map_max_floor
                For y = 0 To map_max_y
                    For x = 0 To map_max_x
                        WriteLine = Convert.ToString(mapdata_yuka(kaisu, y, x), 16)
                        If WriteLine.Length = 1 Then WriteLine = "0" & WriteLine
                        sw.Write(WriteLine)
                    Next
                    sw.Write(vbCrLf)
                Next
            Next

            '登録されているアイテムの出力(マス)
            For kaisu = 0 To map_max_floor
                For y = 0 To map_max_y
                    For x = 0 To map_max_x
                        WriteLine = Convert.ToString(mapdata_Space(kaisu, y, x), 16)
                        If WriteLine.Length = 1 Then WriteLine = "0" & WriteLine
                        sw.Write(WriteLine)
                    Next
                    sw.Write(vbCrLf)
                Next
            Next

            '登録されているアイテムの出力(オブジェクト)
            For kaisu = 0 To map_max_floor
                For y = 0 To map_max_y
                    For x = 0 To map_max_x
                        WriteLine = Convert.ToString(mapdata_Object(kaisu, y, x), 16)
                        If WriteLine.Length = 1 Then WriteLine = "0" & WriteLine
                        sw.Write(WriteLine)
                    Next
                    sw.Write(vbCrLf)
                Next
            Next

            '登録されているメッセージの出力
            sw.WriteLine("[MessageXY]")

            sw.WriteLine("[FloorTop]")

            ' Every message slot whose X is not 9999 is written as a position line, then the
            ' message text, then [Message_End].
            For kaisu = 0 To map_max_floor
                For Pim = 0 To MessageDataMax
                    If MessageDataXY(kaisu, Pim, 0) <> 9999 Then
                        ' When either map dimension is over 255, X and Y go on separate unpadded
                        ' hex lines. Otherwise both go on one line as two padded fields, so X = 3
                        ' and Y = 17 give "0311".
                        If (map_max_x > 255) Or (map_max_y > 255) Then
                            'X
                            WriteLine = Convert.ToString(MessageDataXY(kaisu, Pim, 0), 16)
                            sw.WriteLine(WriteLine)
                            'Y
                            WriteLine = Convert.ToString(MessageDataXY(kaisu, Pim, 1), 16)
                            sw.WriteLine(WriteLine)
                        Else
                            'XY
                            WriteLine = Convert.ToString(MessageDataXY(kaisu, Pim, 0), 16)
                            If WriteLine.Length = 1 Then WriteLine = "0" & WriteLine
                            sw.Write(WriteLine)
                            WriteLine = Convert.ToString(MessageDataXY(kaisu, Pim, 1), 16)
                            If WriteLine.Length = 1 Then WriteLine = "0" & WriteLine
                            sw.Write(WriteLine)
                            sw.Write(vbCrLf)
                        End If
                        sw.WriteLine(MessageData(kaisu, Pim))
                        sw.WriteLine("[Message_End]")
                    End If
                Next

                ' Floors are separated by [FloorNext], and the last floor is closed with
                ' [FloorBottom].
                If kaisu <> map_max_floor Then
                    sw.WriteLine("[FloorNext]")
                Else
                    sw.WriteLine("[FloorBottom]")
                End If
            Next

            sw.Close()
        End Using

        ' The change flag is cleared only after the whole file has been written.
        DataChange_chk = False
        Return True
    End Function

    '片面制限項目の初期化
    Private Sub FeatureOnlyOfOneSide_Default()
        ' Sets entries 0 to 80 to 0, then gives wall codes 6 to 13 alternating values: 1 for the
        ' even codes and 2 for the odd codes.
        Dim Pim As Integer

        For Pim = 0 To 80
            FeatureOnlyOfOneSide_Kabe(Pim) = 0
        Next

        FeatureOnlyOfOneSide_Kabe(6) = 1    '入口
        FeatureOnlyOfOneSide_Kabe(7) = 2    '通路
        FeatureOnlyOfOneSide_Kabe(8) = 1
        FeatureOnlyOfOneSide_Kabe(9) = 2
        FeatureOnlyOfOneSide_Kabe(10) = 1
        FeatureOnlyOfOneSide_Kabe(11) = 2
        FeatureOnlyOfOneSide_Kabe(12) = 1
        FeatureOnlyOfOneSide_Kabe(13) = 2
    End Sub

    Private Sub ViewParts_Default()
        ' Restores the defaults of the 3D view: the view size values, the key layout, and the
        ' tables that map each wall, floor, space and object code to a display code. Each table is
        ' first filled over its whole range and then specific entries are overridden.
        Dim Pim As Integer

        ViewDisplay_BigSizeSw = 0
        ViewDisplay_Okuyuki = 5
        ViewDisplay_Okuyuki_Org = (-1)
        ViewDisplay_Wide = 2

        ' KeyArrow_Set uses index 0 as its layout choice, and KeySetting_DropDownClosed writes
        ' that index.
        MapMove_KeyConfigType(0) = 1    'Keyboard型
        MapMove_KeyConfigType(1) = 0    '回転用記憶領域

        '表示状態設定(壁)
        For Pim = 0 To 80
            ViewParts_Kabe_Code(Pim) = 1        '通路
            ViewParts_Kabe_TypeCode(Pim) = 0
        Next
        ViewParts_Kabe_Code(0) = 0      '無し
        ViewParts_Kabe_Code(1) = 1      '通路          【】
        ViewParts_Kabe_Code(2) = 2      '壁【】
        ViewParts_Kabe_Code(3) = 3      '扉【】
        ViewParts_Kabe_Code(4) = 2      '壁【】
        ViewParts_Kabe_Code(5) = 1      '通路          【】

        ViewParts_Kabe_Code(6) = 0      '入口
        ViewParts_Kabe_Code(7) = 0
        ViewParts_Kabe_Code(8) = 2      '壁【】
        ViewParts_Kabe_Code(9) = 2      '壁【】
        ViewParts_Kabe_Code(10) = 4     '見えない壁【】
        ViewParts_Kabe_Code(11) = 4     '見えない壁【】
        ViewParts_Kabe_Code(12) = 5     '動く壁（横方向）【】
        ViewParts_Kabe_Code(13) = 5     '動く壁（横方向）【】
        ViewParts_Kabe_Code(14) = 6     '扉 鍵穴【】
        ViewParts_Kabe_Code(15) = 4     '見えない壁【】
        ViewParts_Kabe_Code(16) = 5     '動く壁（横方向）【】
        ViewParts_Kabe_Code(17) = 7     '扉 鍵穴【】

        '横タイプ
        ViewParts_Kabe_TypeCode(14) = 1
        ViewParts_Kabe_TypeCode(17) = 1
        '色付き
        ViewParts_Kabe_TypeCode(5) = 2

        FeatureOnlyOfOneSide_Default()

        '表示状態設定(床)
        For Pim = 0 To 79
            ViewParts_Yuka_Code(Pim) = 0        '無し
        Next
        ViewParts_Yuka_Code(0) = 0      '無し
        ViewParts_Yuka_Code(1) = 202    'ツチカベ扉
        ViewParts_Yuka_Code(2) = 102    'イワカベ扉
        ViewParts_Yuka_Code(3) = 302    '金属の扉

        ViewParts_Yuka_Code(4) = 101    '動く床
        ViewParts_Yuka_Code(5) = 103    '動く床(着火タイプ)
        ViewParts_Yuka_Code(6) = 102    'イワカベ扉
        ViewParts_Yuka_Code(7) = 101    '通路
        ViewParts_Yuka_Code(8) = 101    '通路
        ViewParts_Yuka_Code(9) = 101    '通路
        ViewParts_Yuka_Code(10) = 101   '通路
        ViewParts_Yuka_Code(11) = 101   '通路
        ViewParts_Yuka_Code(12) = 101   '通路
        ViewParts_Yuka_Code(13) = 101   '通路
        ViewParts_Yuka_Code(14) = 101   '通路
        ViewParts_Yuka_Code(16) = 101   '通路
        ViewParts_Yuka_Code(17) = 101   '通路
        ViewParts_Yuka_Code(18) = 101   '通路
        ViewParts_Yuka_Code(19) = 101   '通路

        '表示状態設定(マス)
        For Pim = 0 To 80
            ViewParts_Space_Code(Pim) = 0       '無し
        Next
        ViewParts_Space_Code(1) = 501               '通路
        ViewParts_Space_Code(2) = 502               '通路
        ViewParts_Space_Code(3) = 503               '通路

        'ダミーを設定 ここから
        '表示状態設定(オブジェクト)
        For Pim = 0 To 80
            ViewParts_Object_Code(Pim) = 601        '通路
        Next
        ViewParts_Object_Code(33) = 0               '無し
        ViewParts_Object_Code(34) = 0               '無し
        'ダミーを設定 ここまで

        'タイプ
        ViewPartsType = 0
        '文字列をクリア
        For Pim = 0 To 9
            ViewPartsTypeName(Pim) = ""
            For Pim2 As Integer = 0 To ViewPartsTypeFileName_Max - 1
                ViewPartsTypeFileName(Pim, Pim2) = ""
            Next
        Next
        ViewPartsTypeName(0) = lng_text(text_Stone_wall)
        ViewPartsTypeName(1) = lng_text(text_Line_drawing)
        For Pim = 0 To 1
            ViewPartsTypeFileName(Pim, 0) = "3dimg01.png"
            ViewPartsTypeFileName(Pim, 1) = "3dimg02.png"
            ViewPartsTypeFileName(Pim, 2) = "3dimg03.png"
            ViewPartsTypeFileName(Pim, 3) = "3dimg04.png"
            ViewPartsTypeFileName(Pim, 4) = "3dimg05.png"
            ViewPartsTypeFileName(Pim, 5) = "3dimg06.png"
            ViewPartsTypeFileName(Pim, 6) = "3dimg07.png"
            ViewPartsTypeFileName(Pim, 7) = "3dimg08.png"
            ViewPartsTypeFileName(Pim, 8) = "3dimg09.png"
            ViewPartsTypeFileName(Pim, 9) = "3dimg10.png"
            ViewPartsTypeFileName(Pim, 10) = "3dimg11.png"
            ViewPartsTypeFileName(Pim, 11) = "3dimg12.png"
            ViewPartsTypeFileName(Pim, 12) = "3dimg13.png"
            ViewPartsTypeFileName(Pim, 13) = "B001_big.png"
            ViewPartsTypeFileName(Pim, 14) = "B001_small.png"
            ViewPartsTypeFileName(Pim, 15) = "F001_big.png"
            ViewPartsTypeFileName(Pim, 16) = "F001_small.png"
        Next
        ' The backup keeps the slot 13 and slot 14 file names of type 0.
        ViewPartsTypeFileName_BackUp(0) = ViewPartsTypeFileName(0, 13)
        ViewPartsTypeFileName_BackUp(1) = ViewPartsTypeFileName(0, 14)
    End Sub

    '画面に現在の位置を表示(1)
    Friend Sub MapScreen_NowPos_Center(ByVal sw As Boolean, ByVal MoveType As Integer)
        ' Checks whether NowPos lies inside the visible window, with both ends included. If it
        ' falls outside on either axis, MapPos_Set_NowPos(MoveType) moves the view. For example,
        ' with map_pos_x = 10 and mapscreen_size_x = 20, NowPos_X = 31 is outside and causes the
        ' move, while 30 is inside and does not.
        Dim ReturnChk As Boolean = True

        'マップ移動による範囲外の場合は処理を中断 1998/4/2
        If NowPos_X < map_pos_x Then
            ReturnChk = False
        ElseIf NowPos_X > (map_pos_x + mapscreen_size_x) Then
            ReturnChk = False
        End If
        If NowPos_Y < map_pos_y Then
            ReturnChk = False
        ElseIf NowPos_Y > (map_pos_y + mapscreen_size_y) Then
            ReturnChk = False
        End If

        If ReturnChk = False Then
            '表示する位置を変更
            MapPos_Set_NowPos(MoveType)
        End If
    End Sub

    'メニューの表示
    Private Sub KeySetting_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) _
                                          Handles KeySetting.DropDownClosed
        Dim OLD_KeyArrangementSw As Integer

        ' The new layout index is stored in any case, but the arrows are redrawn only when it
        ' changed and the key panel is shown.
        OLD_KeyArrangementSw = MapMove_KeyConfigType(0)
        MapMove_KeyConfigType(0) = KeySetting.SelectedIndex
        If OLD_KeyArrangementSw <> MapMove_KeyConfigType(0) Then
            If Key_Panel_Sw = True Then
                KeyArrow_Set(MapMove_KeyConfigType(0))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The arrows of the key panel move the marker as the arrow keys do. A quick second click raises
    ''' DoubleClick instead of Click, so both are handled.
    ''' </summary>
    Private Sub Key_Up_Click(sender As Object, e As EventArgs) Handles Key_Up.Click, Key_Up.DoubleClick
        ProcessDialogKey(Keys.Up)
    End Sub
    Private Sub Key_Down_Click(sender As Object, e As EventArgs) Handles Key_Down.Click, Key_Down.DoubleClick
        ProcessDialogKey(Keys.Down)
    End Sub
    Private Sub Key_Right_Click(sender As Object, e As EventArgs) Handles Key_Right.Click, Key_Right.DoubleClick
        ProcessDialogKey(Keys.Right)
    End Sub
    Private Sub Key_Left_Click(sender As Object, e As EventArgs) Handles Key_Left.Click, Key_Left.DoubleClick
        ProcessDialogKey(Keys.Left)
    End Sub

    '操作パネルの表示(0=表示する 1=表示しない)
    Private Sub KeyPanel_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles KeyPanel_Sw.DropDownClosed
        ' Index 0 shows the panel and index 1 hides it; any other index leaves it as it was.
        ' MainForm_set lays the form out again only when the value actually changed.
        Dim backup As Boolean = Key_Panel_Sw
        If KeyPanel_Sw.SelectedIndex = 0 Then
            Key_Panel_Sw = True
        ElseIf KeyPanel_Sw.SelectedIndex = 1 Then
            Key_Panel_Sw = False
        End If
        If backup <> Key_Panel_Sw Then MainForm_set()
    End Sub

    '起動時に3D画面を表示する(0=表示する 1=表示しない)
    Private Sub ViewDisplay_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles ViewDisplay_Sw.DropDownClosed
        ' This only records the startup preference; the 3D window is not opened or closed here.
        If ViewDisplay_Sw.SelectedIndex = 0 Then
            ViewDisplayForm_StartOpen_Sw = True
        ElseIf ViewDisplay_Sw.SelectedIndex = 1 Then
            ViewDisplayForm_StartOpen_Sw = False
        End If
    End Sub

    '3D画面を開く
    Private Sub ViewDisplayOpen_Click(sender As Object, e As EventArgs) Handles ViewDisplayOpen.Click
        ' The window opens as owned by this form, at the stored ViewDisplay_PosX/ViewDisplay_PosY
        ' position.
        ViewDisplayForm.Show(Me, ViewDisplay_PosX, ViewDisplay_PosY)
    End Sub

    Private Sub KeyArrow_Set(ByVal sw As Integer)
        ' Sizes the four arrow buttons to 32×32, places them for layout sw, and copies one 32×32
        ' tile of KeyArrow_img into each button's image. The drawing uses the existing Key_*.Image
        ' objects, so BlankImage_Set runs first to prepare them.
        Dim DiskArea As Rectangle
        Dim pos_x, pos_y As Long
        Dim SetY As Integer = 0     '余白(今は0)
        Dim DisplayY_Margin As Integer

        Key_Up.Width = 32
        Key_Up.Height = 32
        Key_Right.Width = 32
        Key_Right.Height = 32
        Key_Left.Width = 32
        Key_Left.Height = 32
        Key_Down.Width = 32
        Key_Down.Height = 32

        BlankImage_Set(Key_Up)
        BlankImage_Set(Key_Down)
        BlankImage_Set(Key_Right)
        BlankImage_Set(Key_Left)

        ' Screens 600 pixels high or less, or H600Mode 1, get no side gap; other screens get a
        ' 16-pixel gap.
        If (Screen.PrimaryScreen.Bounds.Height <= 600) Or (H600Mode = 1) Then
            DisplayY_Margin = 0
        Else
            DisplayY_Margin = 16
        End If

        Select Case sw
            ' Layout 0 centres Up at the top, puts Down directly below it, and puts Left and Right
            ' level with Up, with the gap between them. For example, a panel 200 wide puts Up at
            ' (84, 0), Down at (84, 32), Left at (36, 0) and Right at (132, 0) when the gap is 16.
            Case 0
                'ノーマルで横並び
                pos_x = (Key_Panel.Width \ 2) - 16
                pos_y = SetY
                '-------------------------------------------------------
                Key_Up.Location = New Point(pos_x, pos_y)
                pos_x = Key_Up.Location.X
                pos_y = Key_Up.Location.Y + (Key_Up.Height)
                Key_Down.Location = New Point(pos_x, pos_y)
                pos_x = Key_Up.Location.X - (Key_Left.Width) - DisplayY_Margin
                pos_y = Key_Up.Location.Y
                Key_Left.Location = New Point(pos_x, pos_y)
                pos_x = Key_Up.Location.X + (Key_Up.Width) + DisplayY_Margin
                pos_y = Key_Up.Location.Y
                Key_Right.Location = New Point(pos_x, pos_y)
            Case 1
                'ノーマルで上下
                pos_x = (Key_Panel.Width \ 2) - 16
                pos_y = SetY
                '-------------------------------------------------------
                Key_Up.Location = New Point(pos_x, pos_y)
                pos_x = Key_Up.Location.X
                pos_y = Key_Up.Location.Y + (Key_Up.Height)
                Key_Down.Location = New Point(pos_x, pos_y)
                pos_x = Key_Up.Location.X - (Key_Left.Width)
                pos_y = Key_Up.Location.Y + (Key_Up.Height \ 2)
                Key_Left.Location = New Point(pos_x, pos_y)
                pos_x = Key_Up.Location.X + (Key_Up.Width)
                pos_y = Key_Up.Location.Y + (Key_Up.Height \ 2)
                Key_Right.Location = New Point(pos_x, pos_y)
        End Select

        ' Each layout has its own 32-pixel row in the sprite sheet, and the columns 0, 32, 64 and
        ' 96 hold up, down, left and right.
        Dim RectAreaY As Integer = sw * 32
        '↑
        DiskArea = New Rectangle(0, RectAreaY, 32, 32)
        Using gUp As Graphics = Graphics.FromImage(Key_Up.Image)
            gUp.DrawImage(KeyArrow_img, 0, 0, DiskArea, GraphicsUnit.Pixel)
        End Using
        '↓
        DiskArea = New Rectangle(32, RectAreaY, 32, 32)
        Using gDown As Graphics = Graphics.FromImage(Key_Down.Image)
            gDown.DrawImage(KeyArrow_img, 0, 0, DiskArea, GraphicsUnit.Pixel)
        End Using
        '<-
        DiskArea = New Rectangle(64, RectAreaY, 32, 32)
        Using gLeft As Graphics = Graphics.FromImage(Key_Left.Image)
            gLeft.DrawImage(KeyArrow_img, 0, 0, DiskArea, GraphicsUnit.Pixel)
        End Using
        '->
        DiskArea = New Rectangle(96, RectAreaY, 32, 32)
        ' Works like the Using blocks above, but disposes the Graphics explicitly.
        Dim g = Graphics.FromImage(Key_Right.Image)
        g.DrawImage(KeyArrow_img, 0, 0, DiskArea, GraphicsUnit.Pixel)
        g.Dispose()

        ' Drawing into an existing image does not repaint a control by itself, so each button is
        ' invalidated to show its new picture.
        Key_Up.Invalidate()
        Key_Down.Invalidate()
        Key_Right.Invalidate()
        Key_Left.Invalidate()
    End Sub

End Class
