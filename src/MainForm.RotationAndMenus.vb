' Handles the main form's map display and editing commands: it loads the part and icon bitmaps for
' the current part type and cell size, shows the pointer's map coordinate, rotates the current
' floor, and runs the menu items that open settings dialogs. The map arrays and the
' current-position fields are shared by these routines. Rotation, the settings dialogs and
' scrolling all change that shared state first, then redraw through MapScreen_Print. Bitmaps must
' be loaded by PartsType_Set before anything draws, because drawing depends on the image fields it
' fills.
Imports System.Math
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reloads every part and icon bitmap for the current PartsType and MapPartsSize. Pass sw =
    ''' True to also rebuild the item panel and lists and redraw the map. With sw = False only the
    ''' images, colours and any open view window are refreshed.
    ''' </summary>
    Friend Sub PartsType_Set(ByVal sw As Boolean)
        Dim ii As Integer

        ' Holds four entries, indexed 0 to 3 as wall, floor, space and object, which matches the
        ' second index of PartsTypeFileName.
        Dim FileName(3) As String

        ' The list images always come from the base folder whatever the cell size. Only the
        ' map-drawing images below use the size subfolder.
        kabe_img_forList = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/kabe/" + PartsTypeFileName(PartsType, 0))
        yuka_img_forList = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/yuka/" + PartsTypeFileName(PartsType, 1))
        space_img_forList = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/space/" + PartsTypeFileName(PartsType, 2))
        object_img_forList = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/object/" + PartsTypeFileName(PartsType, 3))

        ' Picks the subfolder for the cell size. For example, size 24 with a wall file "a.bmp"
        ' gives "24/a.bmp", while size 16 uses the file name with no subfolder.
        For ii = 0 To 3

            Select Case MapPartsSize
                Case 16
                    FileName(ii) = PartsTypeFileName(PartsType, ii)
                Case 24
                    FileName(ii) = "24/" & PartsTypeFileName(PartsType, ii)
                Case 32
                    FileName(ii) = "32/" & PartsTypeFileName(PartsType, ii)
            End Select

        Next ii

        kabe_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/kabe/" + FileName(0))
        yuka_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/yuka/" + FileName(1))
        space_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/space/" + FileName(2))
        object_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/object/" + FileName(3))

        ' The position markers, message marks and wall icons follow the same size-to-subfolder
        ' rule as the part images.
        Select Case MapPartsSize
            Case 16
                NowPosMarker_N_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "nowpos_n.bmp")
                NowPosMarker_E_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "nowpos_e.bmp")
                NowPosMarker_W_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "nowpos_w.bmp")
                NowPosMarker_S_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "nowpos_s.bmp")
                MessageMark_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "MessageMark.bmp")
                MessageMark2_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "MessageMark2.bmp")
                DM_Kabe1_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "DM_Kabe_1.jpg")
                DM_Kabe2_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "DM_Kabe_2.jpg")
            Case 24
                NowPosMarker_N_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "24/nowpos_n.bmp")
                NowPosMarker_E_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "24/nowpos_e.bmp")
                NowPosMarker_W_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "24/nowpos_w.bmp")
                NowPosMarker_S_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "24/nowpos_s.bmp")
                MessageMark_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "24/MessageMark.bmp")
                MessageMark2_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "24/MessageMark2.bmp")
                DM_Kabe1_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "24/DM_Kabe_1.jpg")
                DM_Kabe2_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "24/DM_Kabe_2.jpg")
            Case 32
                NowPosMarker_N_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "32/nowpos_n.bmp")
                NowPosMarker_E_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "32/nowpos_e.bmp")
                NowPosMarker_W_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "32/nowpos_w.bmp")
                NowPosMarker_S_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "32/nowpos_s.bmp")
                MessageMark_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "32/MessageMark.bmp")
                MessageMark2_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "32/MessageMark2.bmp")
                DM_Kabe1_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "32/DM_Kabe_1.jpg")
                DM_Kabe2_img = New System.Drawing.Bitmap(My.Application.Info.DirectoryPath + "/image/icon/" & "32/DM_Kabe_2.jpg")
        End Select

        ' Only the wall, space, object, message-mark and marker bitmaps get a transparent colour.
        ' The floor images and the two wall icons stay opaque.
        kabe_img.MakeTransparent()
        space_img.MakeTransparent()
        object_img.MakeTransparent()

        kabe_img_forList.MakeTransparent()
        space_img_forList.MakeTransparent()
        object_img_forList.MakeTransparent()

        MessageMark_img.MakeTransparent()
        MessageMark2_img.MakeTransparent()

        NowPosMarker_N_img.MakeTransparent()
        NowPosMarker_E_img.MakeTransparent()
        NowPosMarker_W_img.MakeTransparent()
        NowPosMarker_S_img.MakeTransparent()

        ' Runs after the images load because it also reloads map_select_img for the current size
        ' and background colour.
        Mapscreen_BackColor_Set()

        If sw = True Then
            ItemPanel_Set()

            ItemList_SelectBox_Draw(True)

            FunctionKey_PartsList_Set()

            MapScreen_Print(-255, -1, -1, -1, 0)
        End If

        ' The view window is refreshed only while ViewDisplayForm_Sw says it is open, so it does
        ' not keep bitmaps from the old part type.
        If ViewDisplayForm_Sw = True Then
            'イメージが変わるので再度読み込み
            ViewDisplayForm.Map_ViewDisplay_BackImage_FileNameSet()
            ViewDisplayForm.Map_ViewDisplay()
        End If

    End Sub

    ''' <summary>
    ''' Shows the map coordinate under the pointer in MousePoint_XY. It returns True only when that
    ''' coordinate differs from Axis_X_NOW/Axis_Y_NOW. When it does, the old pair moves into
    ''' Axis_X_OLD/Axis_Y_OLD and the new pair is stored.
    ''' </summary>
    Private Function MousePoint_XY_Print(ByVal MapScreen_X As Integer, ByVal MapScreen_Y As Integer) As Boolean

        Dim MapData_X, MapData_Y As Integer
        Dim MapData_X_XText, MapData_Y_XText As String
        Dim MapData_X_int, MapData_Y_int As Integer
        Dim MousePos_Chk As Boolean = False

        ' MPosX and MPosY are read only after this call returns True. When it returns False,
        ' nothing is shown and the result stays False.
        If Get_MapScreen_XY_Pos(MapScreen_X, MapScreen_Y, 1, 0) = True Then

            ' Axis ON counts Y upward from the bottom edge, so every Y here is map_max_y - MPosY.
            ' Axis OFF uses MPosY as it is.
            If map_XY_Type = True Then
                'X(0)軸ON

                If map_XY_Type_Center = True Then
                    'マップ中央表示ON
                    'X軸座標（マップ中央表示ON）
                    MapData_X = (map_max_x \ 2) - FloorCenterCorrection(now_floor, 0) - MPosX

                    ' The signed value is kept for change detection, while the displayed number
                    ' becomes its magnitude with a direction word. For example, map_max_x = 20,
                    ' correction 0 and MPosX = 13 give 10 - 13 = -3, which is shown as East 3, and
                    ' MapData_X_int stays -3.
                    MapData_X_int = MapData_X

                    If MapData_X <= 0 Then
                        MapData_X_XText = lng_text(text_East)
                        If MapData_X < 0 Then
                            MapData_X = MapData_X * -1
                        End If
                    Else
                        MapData_X_XText = lng_text(text_West)
                    End If

                    'Y軸座標（マップ中央表示ON）
                    MapData_Y = (map_max_y \ 2) - FloorCenterCorrection(now_floor, 1) - ((map_max_y) - MPosY)
                    ' The Y value is negated before it is stored. For example, map_max_y = 20,
                    ' correction 0 and MPosY = 5 give 10 - 15 = -5, which is shown as North 5, and
                    ' MapData_Y_int becomes 5.
                    MapData_Y_int = MapData_Y * -1
                    If MapData_Y <= 0 Then
                        MapData_Y_XText = lng_text(text_North)
                        If MapData_Y < 0 Then
                            MapData_Y = MapData_Y * -1
                        End If
                    Else
                        MapData_Y_XText = lng_text(text_South)
                    End If

                    MousePoint_XY.Text = MapData_X_XText & MapData_X & ", " & MapData_Y_XText & MapData_Y
                Else
                    'マップ中央表示がOFF
                    'X軸マイナス座標（マップ中央表示OFF）
                    'Y軸マイナス座標（マップ中央表示OFF）

                    If map_XY_Type_RorL = True And FloorOffSet_OnOff = True Then
                        '左下補正ON
                        MapData_X_int = MPosX + FloorOffset(now_floor, 0)
                        ' Three cases are kept apart here. RorL True with offsets on adds the
                        ' floor offsets. RorL False mirrors X as map_max_x - MPosX and adds
                        ' offsets only if they are enabled. The remaining case, RorL True with
                        ' offsets off, uses the raw values.
                        MapData_Y_int = map_max_y - MPosY + FloorOffset(now_floor, 1)
                    ElseIf map_XY_Type_RorL = False Then
                        '右下補正ON
                        MapData_X_int = map_max_x - MPosX
                        MapData_Y_int = map_max_y - MPosY
                        If FloorOffSet_OnOff = True Then
                            MapData_X_int += FloorOffset(now_floor, 0)
                            MapData_Y_int += FloorOffset(now_floor, 1)
                        End If
                    Else
                        MapData_X_int = MPosX
                        MapData_Y_int = map_max_y - MPosY
                    End If

                    ' The non-centre modes print signed numbers with the X/Y labels and no
                    ' direction words.
                    MousePoint_XY.Text = lng_text(text_x) & MapData_X_int & lng_text(text_y) & MapData_Y_int

                End If

            Else
                'X(0)軸OFF

                If map_XY_Type_RorL = True And FloorOffSet_OnOff = True Then
                    '左上補正ON
                    MapData_X_int = MPosX + FloorOffset(now_floor, 0)
                    ' This is the same three-way choice as above, but Y is not flipped, so row 0
                    ' stays at the top.
                    MapData_Y_int = MPosY + FloorOffset(now_floor, 1)
                ElseIf map_XY_Type_RorL = False Then
                    '右上補正ON
                    MapData_X_int = map_max_x - MPosX
                    MapData_Y_int = MPosY
                    If FloorOffSet_OnOff = True Then
                        MapData_X_int += FloorOffset(now_floor, 0)
                        MapData_Y_int += FloorOffset(now_floor, 1)
                    End If
                Else
                    MapData_X_int = MPosX
                    MapData_Y_int = MPosY
                End If

                MousePoint_XY.Text = lng_text(text_x) & MapData_X_int & lng_text(text_y) & MapData_Y_int

            End If

            ' Comparing the signed values means a move across the centre line still counts as a
            ' change, even if the displayed magnitude is unchanged.
            If MapData_X_int <> Axis_X_NOW Or MapData_Y_int <> Axis_Y_NOW Then

                MousePos_Chk = True

                Axis_X_OLD = Axis_X_NOW
                Axis_Y_OLD = Axis_Y_NOW

                Axis_X_NOW = MapData_X_int
                Axis_Y_NOW = MapData_Y_int

            End If

        End If

        Return MousePos_Chk

    End Function

    ''' <summary>
    ''' Sets the background colours of the map, item list and function-key list from the part type's
    ''' background code. It also loads the matching cell-selection image for the current size: the
    ''' light-background image for code 0 and any other value, and the dark one for code 1.
    ''' </summary>
    Private Sub Mapscreen_BackColor_Set()

        Select Case PartsTypeBackColor(PartsType)
            Case 0
                'パーツタイプの背景の色が白
                MapScreen.BackColor = Color.White

                ItemList.BackColor = Color.Gainsboro

                FunctionKey_PartsList.BackColor = Color.Gainsboro

                Select Case MapPartsSize
                    Case 16
                        map_select_img = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath + "/image/icon/" + "map_select.jpg")
                    Case 24
                        map_select_img = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath + "/image/icon/24/" + "map_select.jpg")
                    Case 32
                        map_select_img = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath + "/image/icon/32/" + "map_select.jpg")
                End Select

            Case 1
                'パーツタイプの背景の色が黒
                MapScreen.BackColor = Color.Black

                ItemList.BackColor = Color.Gray

                FunctionKey_PartsList.BackColor = Color.Gray

                Select Case MapPartsSize
                    Case 16
                        map_select_img = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath + "/image/icon/" + "map_select2.jpg")
                    Case 24
                        map_select_img = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath + "/image/icon/24/" + "map_select2.jpg")
                    Case 32
                        map_select_img = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath + "/image/icon/32/" + "map_select2.jpg")
                End Select

            Case Else
                'その他の時（特にないはず・・・）
                MapScreen.BackColor = Color.White

                ItemList.BackColor = Color.Gainsboro

                'ファンクションキー欄はカーソルキーの位置を表示するので背景色は変えない

                Select Case MapPartsSize
                    Case 16
                        map_select_img = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath + "/image/icon/" + "map_select.jpg")
                    Case 24
                        map_select_img = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath + "/image/icon/24/" + "map_select.jpg")
                    Case 32
                        map_select_img = System.Drawing.Image.FromFile(My.Application.Info.DirectoryPath + "/image/icon/32/" + "map_select.jpg")
                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Builds the window title from the localized title text. A clipped file name in brackets is
    ''' added when now_FileName is not empty. A fixed suffix is added when MapXY_Max exceeds 200.
    ''' </summary>
    Private Sub MainForm_Title_Set()
        If MapXY_Max > 200 Then
            'WIZ6
            If now_FileName <> "" Then
                Me.Text = lng_text(text_Title) & " for Wiz#5 - [" & FileName_Filename_clip(now_FileName) & "]"
            Else
                Me.Text = lng_text(text_Title) & " for Wiz#5"
            End If
        Else
            If now_FileName <> "" Then
                Me.Text = lng_text(text_Title) & " - [" & FileName_Filename_clip(now_FileName) & "]"
            Else
                Me.Text = lng_text(text_Title)
            End If
        End If
    End Sub

    Private Sub 終了XToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了XToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the HTML manual in the shell's default handler. Language 1 selects the English folder
    ''' and every other value selects the Japanese one.
    ''' </summary>
    Private Sub マニュアルMToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles マニュアルMToolStripMenuItem.Click

        ' Any exception from Process.Start, such as a missing file, is caught and turned into an
        ' informational message box.
        Try
            Select Case set_lng
                Case 1
                    System.Diagnostics.Process.Start(My.Application.Info.DirectoryPath + "\manual\eng\index.html")
                Case Else
                    System.Diagnostics.Process.Start(My.Application.Info.DirectoryPath + "\manual\jpn\index.html")
            End Select
        Catch

            MessageBox.Show(lng_text(text_noHTMLfile_for_manual), lng_text(text_error), MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try


    End Sub

    ''' <summary>
    ''' Opens a fixed web address through the shell. There is no error handling here, unlike the
    ''' manual item.
    ''' </summary>
    Private Sub WEBページToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WEBページToolStripMenuItem.Click
        System.Diagnostics.Process.Start("https://updates.example/")
    End Sub

    ''' <summary>
    ''' Opens the map settings dialog and, on OK, rebuilds the layout, name and control mode from
    ''' the new settings. The dialog is disposed whether or not OK was chosen.
    ''' </summary>
    Private Sub マップの設定MToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles マップの設定MToolStripMenuItem.Click

        StartOrEnd_Clear()

        Dim px, py As Long

        ' Places the dialog 16 pixels right of and below the form's corner, but never less than 8
        ' on either axis. For example, a form at (-30, 100) gives (8, 116).
        px = Me.Location.X
        py = Me.Location.Y

        px += 16
        py += 16

        If px < 8 Then
            px = 8
        End If

        If py < 8 Then
            py = 8
        End If

        ' Cleared before the dialog opens, so only a change made during this dialog can trigger
        ' the undo reset below.
        Setting_UndoReset_Sw = False

        MapSettingForm.ShowDialog(Me, px, py)

        If MapSettingForm.DialogResult = DialogResult.OK Then

            CenterCorrection_Chk()

            MapPos_Set()

            MainForm_set()

            MapName_Print()

            ' The selection list is drawn with False before the mode switches to Put and with True
            ' after it, so both the old and the new mode are redrawn.
            ControlSelectList_Draw(False)

            now_ControlMode = ControlMode_Put

            ControlSelectList_Draw(True)

            If Setting_UndoReset_Sw = True Then
                'Undoを初期化する条件の時
                DataChange_chk = True
            End If

            ' A current-position marker that falls outside the new map bounds or floor count is
            ' cleared instead of being left out of range.
            If ((NowPos_X > map_max_x) Or (NowPos_Y > map_max_y) Or (NowPos_Floor > map_max_floor)) Then
                NowPos_Clear()
            End If

            If ViewDisplayForm_Sw = True Then
                ViewDisplayForm.ViewDisplay_NowPosPrint()
            End If

        End If

        MapSettingForm.Dispose()

    End Sub

    ''' <summary>
    ''' Refreshes the settings menu's displayed values each time the menu paints, so they always
    ''' match the current fields. Sizes 16, 24 and 32 map to name indexes 0, 1 and 2. Pop-up ON uses
    ''' title 0 and OFF uses title 1.
    ''' </summary>
    Private Sub 設定SToolStripMenuItem_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles 設定SToolStripMenuItem.Paint
        'デフォルト値を画面上に表示

        Select Case MapPartsSize
            Case 16
                PartsSizeList.Text = PartsSize_Name(0)
            Case 24
                PartsSizeList.Text = PartsSize_Name(1)
            Case 32
                PartsSizeList.Text = PartsSize_Name(2)
        End Select

        PartsTypeList.Text = lng_text(text_MapPartsType) & PartsTypeName(PartsType)
        MsgMarkTypeList.Text = MessageMarkTypeName(MessageMarkType)

        If MessagePopUpSw = True Then
            MessagePopUp_Sw.Text = MessagePopUpSw_Title(0)
        Else
            MessagePopUp_Sw.Text = MessagePopUpSw_Title(1)
        End If

        MessagePopUp_Time.Text = MessagePopUpTime_Title(MessagePopUpTime_Num)

    End Sub

    ''' <summary>
    ''' Switches into current-position placement mode. Any map-move or parts-shift mode is cancelled
    ''' first so only one mode is active, then the prompt is shown and the map is redrawn.
    ''' </summary>
    Private Sub NowPosTarget_Set()

        NowPos_SelectMode = True

        If MapMove_Sw = True Then
            MapMove_Cancel()
        End If

        If PartsShiftMode_sw = True Then
            PartsShiftMode_Cancel()
        End If

        ControlSelectList_Draw(False)
        MessageBoard.Text = lng_text(text_set_currentlocationmarker)
        MapScreen_Print(-255, -1, -1, -1, 0)

        StartOrEnd_Clear()

    End Sub

    ''' <summary>
    ''' Rotates the current floor by a quarter turn, clockwise when sw is True and anticlockwise
    ''' otherwise. Walls, floor, space, object, text cells, message marks and the current-position
    ''' marker are all rotated. Results are built in zeroed temporary arrays and then copied back
    ''' over the whole MapXY_Max range. Any cell the rotation does not write therefore ends as 0 or
    ''' "".
    ''' </summary>
    Private Sub MapData_Rotation(ByVal sw As Boolean)

        Dim RotationSw As Boolean = True

        ' The vertical-wall array has one extra column and the horizontal-wall array one extra
        ' row, so they can hold the edge walls. After a quarter turn, each becomes the other.
        Dim TateData(MapXY_Max, MapXY_Max + 1) As Byte
        Dim YokoData(MapXY_Max + 1, MapXY_Max) As Byte
        Dim YukaData_Rotation(MapXY_Max, MapXY_Max) As Byte
        Dim SpaceData_Rotation(MapXY_Max, MapXY_Max) As Byte
        Dim ObjectData_Rotation(MapXY_Max, MapXY_Max) As Byte
        Dim MapMojiData_Rotation(MapXY_Max, MapXY_Max) As String
        ' 9999 marks an unused message slot. It is preset in every slot so empty slots stay empty
        ' after the copy back.
        Dim MessageXYData(MessageDataMax, 1) As Integer
        'メッセージのマーク位置用
        Dim PositionX, PositionY, PositionMuki As Integer
        Dim ii, jj, tempb As Integer

        '作業用データの初期化
        For ii = 0 To MapXY_Max
            For jj = 0 To MapXY_Max + 1
                TateData(ii, jj) = 0
            Next jj
        Next ii

        For ii = 0 To MapXY_Max + 1
            For jj = 0 To MapXY_Max
                YokoData(ii, jj) = 0
            Next jj
        Next ii

        For ii = 0 To MapXY_Max
            For jj = 0 To MapXY_Max
                YukaData_Rotation(ii, jj) = 0
                SpaceData_Rotation(ii, jj) = 0
                ObjectData_Rotation(ii, jj) = 0
                MapMojiData_Rotation(ii, jj) = ""
            Next jj
        Next ii

        ' -1 means the current position is not on this floor, so the position fields are left
        ' alone afterwards.
        PositionX = -1
        PositionY = -1
        PositionMuki = -1

        'メッセージデータの初期化
        For jj = 0 To MessageDataMax
            MessageXYData(jj, 0) = 9999
            MessageXYData(jj, 1) = 9999
        Next jj

        Select Case sw

            Case True
                '右回転

                Select Case sw

                    Case RotationSw

                        '縦壁のデータを横壁へセット
                        For ii = 0 To map_max_y
                            For jj = 0 To map_max_x + 1
                                ' In a clockwise turn, a cell at row y and column x moves to row x
                                ' and column map_max_y - y. Vertical walls become horizontal walls
                                ' with their codes unchanged.
                                YokoData(jj, map_max_y - ii) = mapdata_kabe_tate(now_floor, ii, jj)
                            Next jj
                        Next ii

                        '横壁のデータを縦壁へセット
                        For ii = 0 To map_max_y + 1
                            For jj = 0 To map_max_x
                                tempb = mapdata_kabe_yoko(now_floor, ii, jj)
                                ' Horizontal walls become vertical walls here. Codes classed 1 by
                                ' FeatureOnlyOfOneSide_Kabe are raised by one, and codes classed 2
                                ' are lowered by one. The left turn applies the same adjustment to
                                ' vertical walls instead.
                                Select Case FeatureOnlyOfOneSide_Kabe(tempb)
                                    Case 1
                                        tempb = tempb + 1
                                    Case 2
                                        tempb = tempb - 1
                                End Select
                                TateData(jj, map_max_y + 1 - ii) = tempb
                            Next jj
                        Next ii

                        For ii = 0 To map_max_y
                            For jj = 0 To map_max_x
                                YukaData_Rotation(jj, map_max_y - ii) = mapdata_yuka(now_floor, ii, jj)
                                SpaceData_Rotation(jj, map_max_y - ii) = mapdata_Space(now_floor, ii, jj)
                                ObjectData_Rotation(jj, map_max_y - ii) = mapdata_Object(now_floor, ii, jj)
                                MapMojiData_Rotation(jj, map_max_y - ii) = mapdata_moji(now_floor, ii, jj)
                                ' For example, with map_max_y = 9 a marker at x = 2, y = 3 moves
                                ' to x = 6, y = 2. Its direction is remapped as 0→1, 1→3, 2→0 and
                                ' anything else→2.
                                If now_floor = NowPos_Floor And jj = NowPos_X And ii = NowPos_Y Then
                                    PositionX = map_max_y - ii
                                    PositionY = jj
                                    Select Case NowPos_Muki
                                        Case 0
                                            PositionMuki = 1
                                        Case 1
                                            PositionMuki = 3
                                        Case 2
                                            PositionMuki = 0
                                        Case Else
                                            PositionMuki = 2
                                    End Select
                                End If
                            Next jj
                        Next ii

                        '座標を入れ替える
                        For jj = 0 To MessageDataMax

                            If MessageDataXY(now_floor, jj, 0) <> 9999 Then
                                ' With map_max_y = 9, a mark stored as (3, 7) becomes (2, 3).
                                MessageXYData(jj, 0) = map_max_y - MessageDataXY(now_floor, jj, 1)
                                MessageXYData(jj, 1) = MessageDataXY(now_floor, jj, 0)
                            Else
                                MessageXYData(jj, 0) = 9999
                                MessageXYData(jj, 1) = 9999
                            End If
                        Next jj

                End Select

            ' In an anticlockwise turn, a cell at row y and column x moves to row map_max_x - x
            ' and column y.
            Case Else
                '左回転

                For ii = 0 To map_max_y
                    For jj = 0 To map_max_x + 1
                        tempb = mapdata_kabe_tate(now_floor, ii, jj)
                        Select Case FeatureOnlyOfOneSide_Kabe(tempb)
                            Case 1
                                tempb = tempb + 1
                            Case 2
                                tempb = tempb - 1
                        End Select
                        YokoData(map_max_x + 1 - jj, ii) = tempb
                    Next jj
                Next ii

                For ii = 0 To map_max_y + 1
                    For jj = 0 To map_max_x
                        TateData(map_max_x - jj, ii) = mapdata_kabe_yoko(now_floor, ii, jj)
                    Next jj
                Next ii

                For ii = 0 To map_max_y
                    For jj = 0 To map_max_x
                        YukaData_Rotation(map_max_x - jj, ii) = mapdata_yuka(now_floor, ii, jj)
                        SpaceData_Rotation(map_max_x - jj, ii) = mapdata_Space(now_floor, ii, jj)
                        ObjectData_Rotation(map_max_x - jj, ii) = mapdata_Object(now_floor, ii, jj)
                        MapMojiData_Rotation(map_max_x - jj, ii) = mapdata_moji(now_floor, ii, jj)
                        ' For example, with map_max_x = 9 a marker at x = 2, y = 3 moves to x = 3,
                        ' y = 7. Its direction is remapped as 0→2, 1→0, 2→3 and anything else→1.
                        If now_floor = NowPos_Floor And jj = NowPos_X And ii = NowPos_Y Then
                            PositionX = ii
                            PositionY = map_max_x - jj
                            Select Case NowPos_Muki
                                Case 0
                                    PositionMuki = 2
                                Case 1
                                    PositionMuki = 0
                                Case 2
                                    PositionMuki = 3
                                Case Else
                                    PositionMuki = 1
                            End Select
                        End If

                    Next jj
                Next ii


                '座標を入れ替える
                For jj = 0 To MessageDataMax

                    If MessageDataXY(now_floor, jj, 0) <> 9999 Then
                        ' With map_max_x = 9, a mark stored as (3, 7) becomes (7, 6).
                        MessageXYData(jj, 0) = MessageDataXY(now_floor, jj, 1)
                        MessageXYData(jj, 1) = map_max_x - MessageDataXY(now_floor, jj, 0)
                    Else
                        MessageXYData(jj, 0) = 9999
                        MessageXYData(jj, 1) = 9999
                    End If

                Next jj


        End Select

        ' The copy covers the full array size, not just map_max_x/map_max_y, so cells past the map
        ' edge are overwritten with zeros.
        For ii = 0 To MapXY_Max
            For jj = 0 To MapXY_Max + 1
                mapdata_kabe_tate(now_floor, ii, jj) = TateData(ii, jj)
            Next jj
        Next ii

        For ii = 0 To MapXY_Max + 1
            For jj = 0 To MapXY_Max
                mapdata_kabe_yoko(now_floor, ii, jj) = YokoData(ii, jj)
            Next jj
        Next ii

        For ii = 0 To MapXY_Max
            For jj = 0 To MapXY_Max
                mapdata_yuka(now_floor, ii, jj) = YukaData_Rotation(ii, jj)
                mapdata_Space(now_floor, ii, jj) = SpaceData_Rotation(ii, jj)
                mapdata_Object(now_floor, ii, jj) = ObjectData_Rotation(ii, jj)
                mapdata_moji(now_floor, ii, jj) = MapMojiData_Rotation(ii, jj)
            Next jj
        Next ii

        If PositionX <> -1 Then
            NowPos_X = PositionX
            NowPos_Y = PositionY
            NowPos_Muki = PositionMuki
        End If


        For jj = 0 To MessageDataMax
            MessageDataXY(now_floor, jj, 0) = MessageXYData(jj, 0)
            MessageDataXY(now_floor, jj, 1) = MessageXYData(jj, 1)
        Next jj

        ' The edit is flagged first, then the message index is rebuilt from the moved coordinates,
        ' and then the rotated state is pushed onto the undo history.
        DataChange_chk = True

        MessageIndex_Set()

        Undo_input()

        ' The view recentres on the marker only when it was on the rotated floor.
        If PositionX <> -1 Then
            MapPos_Set_NowPos(0)
        End If

        MapScreen_Print(-255, -1, -1, -1, 0)

    End Sub

    Private Sub マップを右回りに回転ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles マップを右回りに回転ToolStripMenuItem.Click

        MapData_Rotation(True)

    End Sub

    Private Sub マップを左回りに回転ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles マップを左回りに回転ToolStripMenuItem.Click

        MapData_Rotation(False)

    End Sub

    Private Sub 編集ToolStripMenuItem_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles 編集ToolStripMenuItem.Paint

        UndoMenu_Chk()

    End Sub

    ''' <summary>
    ''' Enables Undo only when the next history slot is within Undo_kaisu, lies below Undo_hoji, and
    ''' its first vertical-wall value is not 254. Redo is enabled whenever Undo_Pos &gt; 0. For
    ''' example, Undo_Pos = 2, Undo_kaisu = 10 and Undo_hoji = 3 enable Undo unless slot 3 starts
    ''' with 254.
    ''' </summary>
    Private Sub UndoMenu_Chk()

        Dim next_undo_pos As Integer

        next_undo_pos = Undo_Pos + 1

        If next_undo_pos <= Undo_kaisu Then

            If Undo_hoji > Undo_Pos And Undo_mapdata_kabe_tate(next_undo_pos, 0, 0) <> 254 Then

                取り消しToolStripMenuItem.Enabled = True

            Else

                取り消しToolStripMenuItem.Enabled = False

            End If

        Else

            '00/04/30代入

            取り消しToolStripMenuItem.Enabled = False

        End If

        If Undo_Pos > 0 Then

            取り消しを戻すRToolStripMenuItem.Enabled = True

        Else

            取り消しを戻すRToolStripMenuItem.Enabled = False

        End If

    End Sub

    Private Sub CenterCorrection_x_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenterCorrection_x.Click
        CenterCorrection_Set(True)
    End Sub

    Private Sub CenterCorrection_y_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenterCorrection_y.Click
        CenterCorrection_Set(False)
    End Sub

    ''' <summary>
    ''' Opens the centre-correction dialog near the pointer. It is placed 120 pixels left of and 16
    ''' pixels above the pointer, with each coordinate kept at 8 or more. sw is passed through to
    ''' the dialog and is True for the X item and False for the Y item.
    ''' </summary>
    Private Sub CenterCorrection_Set(ByVal sw As Boolean)

        Dim cpx, cpy As Long

        cpx = Cursor.Position.X
        cpy = Cursor.Position.Y

        cpx -= 120
        cpy -= 16

        If cpx < 8 Then
            cpx = 8
        End If

        If cpy < 8 Then
            cpy = 8
        End If

        CenterCorrectionSetForm.ShowDialog(Me, FloorCenterCorrection(now_floor, 0), FloorCenterCorrection(now_floor, 1), cpx, cpy, sw)

        If CenterCorrectionSetForm.DialogResult = Windows.Forms.DialogResult.OK Then
            ' Values are stored and the map is marked changed only when the dialog returned a
            ' different pair, so pressing OK with no change leaves DataChange_chk alone.
            If FloorCenterCorrection(now_floor, 0) <> CenterCorrection_Set_X Or FloorCenterCorrection(now_floor, 1) <> CenterCorrection_Set_Y Then
                FloorCenterCorrection(now_floor, 0) = CenterCorrection_Set_X
                FloorCenterCorrection(now_floor, 1) = CenterCorrection_Set_Y
                FloorCenterCorrection_Print()
                MapAxis_Print(-255, 0, 0, 0)
                MapScreen_Print(-255, -1, -1, -1, 0)
                new_map_chk = False
                DataChange_chk = True
            End If
        End If
        CenterCorrectionSetForm.Dispose()
    End Sub

    ''' <summary>
    ''' Works like CenterCorrection_Set but edits the floor offset pair. It also refreshes an open
    ''' view window, because offsets change the shown position.
    ''' </summary>
    Private Sub FloorOffset_Set(ByVal sw As Boolean)

        Dim cpx, cpy As Long

        cpx = Cursor.Position.X
        cpy = Cursor.Position.Y

        cpx -= 120
        cpy -= 16

        If cpx < 8 Then
            cpx = 8
        End If

        If cpy < 8 Then
            cpy = 8
        End If

        FloorOffsetSetForm.ShowDialog(Me, FloorOffset(now_floor, 0), FloorOffset(now_floor, 1), cpx, cpy, True)

        If FloorOffsetSetForm.DialogResult = Windows.Forms.DialogResult.OK Then
            If FloorOffset(now_floor, 0) <> FloorOffset_Set_X Or FloorOffset(now_floor, 1) <> FloorOffset_Set_Y Then
                FloorOffset(now_floor, 0) = FloorOffset_Set_X
                FloorOffset(now_floor, 1) = FloorOffset_Set_Y
                FloorCenterCorrection_Print()
                MapAxis_Print(-255, 0, 0, 0)
                MapScreen_Print(-255, -1, -1, -1, 0)
                new_map_chk = False
                DataChange_chk = True
                If ViewDisplayForm_Sw = True Then
                    ViewDisplayForm.ViewDisplay_NowPosPrint()
                End If
            End If
        End If
        FloorOffsetSetForm.Dispose()
    End Sub

    ''' <summary>
    ''' Clamps the scroll origin so the visible window stays inside the map. For example, map_max_x
    ''' = 50, mapscreen_size_x = 20 and map_pos_x = 40 give 30. It then redraws the axes and map and
    ''' syncs the scrollbars.
    ''' </summary>
    Private Sub MapArea_Move()

        If map_pos_x < 0 Then
            map_pos_x = 0
        End If

        If map_pos_y < 0 Then
            map_pos_y = 0
        End If

        If map_pos_x + mapscreen_size_x > map_max_x Then
            map_pos_x = map_max_x - mapscreen_size_x
        End If

        If map_pos_y + mapscreen_size_y > map_max_y Then
            map_pos_y = map_max_y - mapscreen_size_y
        End If


        MapAxis_Print(-255, 0, 0, 0)
        MapScreen_Print(-255, -1, -1, -1, 0)

        ' The skip flag is True only while the two scrollbar values are assigned, and it is reset
        ' straight after.
        ScrollBar_ValueChange_SkipSw = True

        MapX_ScrollBar.Value = map_pos_x
        MapY_ScrollBar.Value = map_pos_y

        ScrollBar_ValueChange_SkipSw = False

    End Sub

    ''' <summary>
    ''' Resets the view origin with MapPos_Set, then clamps and redraws through MapArea_Move.
    ''' </summary>
    Private Sub 基点へ移動ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 基点へ移動ToolStripMenuItem.Click

        MapPos_Set()

        MapArea_Move()

    End Sub

End Class
