' Moves the map view and the current-position marker of a tile map editor, and keeps the view's
' size limits in step with the tile size. Menu handlers move the view to a map corner, or turn on
' a mode in which a clicked cell becomes the origin of all map data. Arrow keys step or turn the
' marker through the NowPos_*_Run routines. Those routines share map_pos_x/y (the view's top-left
' cell), mapscreen_size_x/y, map_max_x/y and the NowPos_* fields, where NowPos_X = 9999 means no
' current position. After a marker change, NowPos_PrintChk is called on the old cell and then the
' new one so both are redrawn.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
#Region "コンストラクタ"
#End Region
#Region "フィールド"
#Region "定数"

    'マップ座標の基点へ移動関連で使う
#End Region
#Region "マップサイズ関連"

#End Region

#Region "キー操作関連"
    'コンボボックス表示用文字列定数
#End Region
#Region "マップサイズ関連"
    'Windowスクリーンサイズを変える関連で使う
#End Region
#Region "類型"
#End Region
#Region "メッセージトランスファーポップアップフォーム起動時に"
    'Trueだとトランスファーデータを書き込む
#End Region
#Region "現在地関連"
#End Region
#Region "配置品小サイズ関連"
#End Region
#Region "マップ移動処理関連"
#End Region

#Region "配置品移動関連"
#End Region
#Region "最後のセーブ以降にデータを変更したかどうか　と最後に入力した数値を保持しておくといい値"
#End Region
#Region "レイヤー上にメッセーが存在するとき、そのメッセージの有無を目印表示するか"
    'True：目印表示
#End Region
#Region "コントロールモード"
#End Region
#Region "マップポジション関連　変数"
#End Region
#Region "マップスクリーン座標位置関連"
#End Region
#Region "文字列定数"
    '続いて範囲選択する場合の操作説明メッセージ
    '貼り付けメッセージ
#End Region
#Region "コントロール"
#End Region
#End Region
#Region "プロパティ"

#End Region
#Region "メソッド"
#Region "表示・非表示メソッド"
    Private Sub マップの左下へ移動ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles マップの左下へ移動ToolStripMenuItem.Click
        'マップの左下へ

        Dim Set_OK_Sw As Boolean '座標セットと移動ができたらTrue
        ' Edge code 3 asks for the lower-left corner; the other corner handlers pass 2, 1 and 0.
        ' The view is redrawn only when MapPos_Set_Edge reports that it could set a position.
        Set_OK_Sw = MapPos_Set_Edge(3)

        If Set_OK_Sw = True Then
            MapArea_Move()
        End If

    End Sub
    Private Sub マップの左上へ移動ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles マップの左上へ移動ToolStripMenuItem.Click
        'マップの左上へ
        Dim Set_OK_Sw As Boolean '座標セットと移動ができたらTrue
        Set_OK_Sw = MapPos_Set_Edge(2)

        If Set_OK_Sw = True Then
            MapArea_Move()
        End If
    End Sub
    Private Sub マップの右下へ移動ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles マップの右下へ移動ToolStripMenuItem.Click
        'マップの右下へ
        Dim Set_OK_Sw As Boolean '座標セットと移動ができたらTrue
        Set_OK_Sw = MapPos_Set_Edge(1)

        If Set_OK_Sw = True Then
            MapArea_Move()
        End If
    End Sub
    Private Sub マップの右上へ移動ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles マップの右上へ移動ToolStripMenuItem.Click
        'マップの右上へ
        Dim Set_OK_Sw As Boolean '座標セットと移動ができたらTrue
        Set_OK_Sw = MapPos_Set_Edge(0)

        If Set_OK_Sw = True Then
            MapArea_Move()
        End If
    End Sub


    ''' <summary>
    ''' Handles a map-screen click while the base-point move mode is on: it converts the click to a
    ''' map cell, asks for confirmation and then shifts all map data around that cell.
    ''' </summary>
    Private Sub MapMoveMode_Run(ByVal MapScreen_X As Integer, ByVal MapScreen_Y As Integer)

        Dim ClickPos_OK_sw As Boolean '座標移動の確定ができるか否か
        ' On success this fills MPosX and MPosY with the clicked map cell, which are read just
        ' below; on failure nothing is asked or changed.
        ClickPos_OK_sw = Get_MapScreen_XY_Pos(MapScreen_X, MapScreen_Y, 1, 0)
        If ClickPos_OK_sw = True Then

            '警告前の座標記録
            Dim Record_MposX As Integer
            Dim Record_MposY As Integer

            ' The clicked cell is copied into locals before the dialog opens, and Map_Move is
            ' later given those copies.
            Record_MposX = MPosX
            Record_MposY = MPosY

            Dim messeage As String
            messeage = ""
            ' The data-loss warning is put in front of the question only when map looping is off,
            ' because only then can a shift push data off the edge.
            If map_Loop_Type = False Then
                'マップループを許可してない場合
                '基点を移動させると重ねるものがなくなります。
                '「キャンセル」を押していただければマップデータは変更されません。
                messeage = lng_text(text_kiten_idou_1) + vbCrLf + lng_text(text_kiten_idou_2) + vbCrLf + vbCrLf

            End If
            '「OK」を押された場合クリック場所をマップの中心として判定します。
            messeage = messeage + lng_text(text_kiten_idou_3)

            ' The default button is the second one (No), so pressing Enter leaves the map data
            ' unchanged.
            If MessageBox.Show(messeage, lng_text(text_Notice), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then


                '今のキャラ座標を中心に残り全てスク
                Map_Move(Record_MposX, Record_MposY)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Shifts every cell so that map cell (px, py) lands on the map's origin. The origin depends on
    ''' the coordinate style: the centre, the bottom row or the top-left cell. The current position
    ''' is shifted with the data, and then the view, the redraw and the undo input follow.
    ''' </summary>
    Friend Sub Map_Move(ByVal px As Integer, ByVal py As Integer)
        '指定座標を基点としてマップ全体をずらす
        'px　- 開始座標画面で示された座標
        'py  - 開始座標画面で示された座標

        Dim SHIFT_x As Integer '整数の場合スクロールする量がプラスになる
        Dim SHIFT_y As Integer '整数の場合スクロールする量がプラスになる
        Dim CopyLen As Integer


        Dim Xscrol_OK As Integer 'データの破損を避けるための調整値(0以上だとデータの破損を引き起こさない量)
        Dim Yscrol_OK As Integer '	　　　〃

        ' With map_XY_Type off, the target is cell (0,0), so the shift is just minus px and minus
        ' py.
        If map_XY_Type = True Then
            'マップX,Y座標が1から始まる場合
            'オリジンのX、Y座標をセットする

            'マップの真ん中がオリジンの場合はそのセットをする
            If map_XY_Type_Center = True Then
                '奇数だと2で割っても小数点以下が出て0始まりでxを1マス増やす必要がある
                Xscrol_OK = map_max_x \ 2
                ' Centre origin: target X is half the width less a per-floor correction. With
                ' map_max_x = 20 and a correction of 0, the target is 10; for px = 4, SHIFT_x = 6
                ' and the data moves right by 6.
                Xscrol_OK = Xscrol_OK - FloorCenterCorrection(now_floor, 0)

                SHIFT_x = Xscrol_OK

                Yscrol_OK = map_max_y \ 2
                Yscrol_OK = Yscrol_OK + FloorCenterCorrection(now_floor, 1)
                ' An odd map_max_y moves the vertical centre one row further down, on top of the
                ' per-floor correction added above.
                If map_max_y Mod 2 <> 0 Then
                    Yscrol_OK = Yscrol_OK + 1
                End If

                SHIFT_y = Yscrol_OK

            Else
                ' Non-centred style with coordinates starting at 1: the clicked cell is moved to
                ' column 0 and to the last row, map_max_y.
                SHIFT_x = 0
                SHIFT_y = map_max_y

                'ply座標を0開始に変換する
            End If

        Else
            'マップX,Y座標が0から始まる場合
            SHIFT_x = 0
            SHIFT_y = 0

            'plx,ply座標はそのままでよい
        End If

        ' The shift is target minus clicked cell. A positive value moves data right or down, and a
        ' negative value moves it left or up by its magnitude. Example: map_max_x = 19, origin 0,
        ' px = 5 gives SHIFT_x = -5, so MapData_SHIFT_Left(5).
        SHIFT_x = SHIFT_x - px
        SHIFT_y = SHIFT_y - py
        If SHIFT_x >= 0 Then
            MapData_SHIFT_Right(SHIFT_x)
        Else
            CopyLen = SHIFT_x * -1
            MapData_SHIFT_Left(CopyLen)
        End If
        If SHIFT_y >= 0 Then
            MapData_SHIFT_Down(SHIFT_y)
        Else
            CopyLen = SHIFT_y * -1
            MapData_SHIFT_Up(CopyLen)
        End If

        ' The marker is moved by the same shift and wrapped by one map width or height. Example:
        ' map_max_x = 19, NowPos_X = 3, SHIFT_x = -5 gives -2, which becomes 19 + 1 - 2 = 18.
        If NowPos_X <> 9999 Then
            '現在地が存在する場合

            NowPos_X = NowPos_X + SHIFT_x
            NowPos_Y = NowPos_Y + SHIFT_y
            '現在地座標をマップサイズよりはみ出している場合はループさせる
            If NowPos_X < 0 Then
                NowPos_X = map_max_x + 1 + NowPos_X
            End If
            If NowPos_X > map_max_x Then
                NowPos_X = NowPos_X - map_max_x - 1
            End If
            If NowPos_Y < 0 Then
                NowPos_Y = map_max_y + 1 + NowPos_Y
            End If
            If NowPos_Y > map_max_y Then
                NowPos_Y = NowPos_Y - map_max_y - 1
            End If

        End If

        ' Once the data has moved, the loop correction, full redraw, view origin and scroll
        ' position are refreshed in that order.
        MapLoop_Hosei()
        MapScreen_Print(-255, -1, -1, -1, 0)

        MapPos_Set()
        MapArea_Move()


        ' Undo input is recorded last, after both the data and the marker have been shifted.
        Undo_input()

    End Sub

    ''' <summary>
    ''' Leaves base-point move mode, clears the mode's box highlight and puts back the instruction
    ''' text that fits the active control mode.
    ''' </summary>
    Private Sub MapMove_Cancel()

        MapMove_Sw = False

        ControlSelectList_Draw(True)

        MapScreen_Box_Erases(False)

        ' Paste mode and the range-drawing modes have a pending instruction that the move mode
        ' overwrote; every other mode gets an empty board.
        Select Case now_ControlMode
            Case ControlMode_Paste
                MessageBoard.Text = Paste_Message
            Case ControlMode_Select, ControlMode_Line, ControlMode_Box, ControlMode_BoxFull
                MessageBoard.Text = StartOrEnd_StartMessage

            Case Else
                MessageBoard.Text = ""
        End Select


    End Sub
    ''' <summary>
    ''' One menu item toggles base-point move mode: a second click cancels the mode.
    ''' </summary>
    Private Sub 指定した座標を基にマップデータを基点へ移動ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 指定した座標を基にマップデータを基点へ移動ToolStripMenuItem.Click
        If MapMove_Sw = True Then
            'マップ移動中の場合
            MapMove_Cancel()

        Else

            ' Before the mode turns on, any other click-driven mode (parts shift, current-position
            ' pick, base-position pick) is ended, so one map-screen click cannot serve two modes.
            If PartsShiftMode_sw = True Then
                PartsShiftMode_Cancel()
            End If

            If NowPos_SelectMode = True Then
                NowPos_End()
            End If

            If BasePos_SelectMode = True Then
                BasePos_End()
            End If

            StartOrEnd_Clear()

            ' From here on, map-screen clicks are sent to the base-point move (MapMoveMode_Run)
            ' while the flag is True.
            MapMove_Sw = True

            MapScreen_Box_Erases(True)
            MessageBoard.Text = lng_text(text_kiten_idou_4)
            ControlSelectList_Draw(False)

            If now_ControlMode = ControlMode_Shift Then
                Me.Cursor = Cursors.Arrow
            End If

        End If

        ' Runs in both branches, so pending start/end selection points are cleared whether the
        ' mode was turned on or off.
        StartOrEnd_Clear()

    End Sub

    ''' <summary>
    ''' Refreshes the Move menu each time it is painted: the marker button follows the marker's
    ''' visibility, and the toggle item's text follows the mode flag.
    ''' </summary>
    Private Sub 移動ToolStripMenuItem_Paint(sender As Object, e As PaintEventArgs) Handles 移動ToolStripMenuItem.Paint


        If NowPos_PrintSw = True Then
            NowPos_MoveBtn.Enabled = True
        Else
            NowPos_MoveBtn.Enabled = False
        End If

        If MapMove_Sw = True Then
            指定した座標を基にマップデータを基点へ移動ToolStripMenuItem.Text = lng_text(text_Cancel_the_base_point_movement_mode)
        Else
            指定した座標を基にマップデータを基点へ移動ToolStripMenuItem.Text = lng_text(text_Specify_the_base_point_and_move_the_mapdata)
        End If

        ' Moving to the base point or a corner only makes sense when the map is larger than the
        ' view in at least one axis, so otherwise these items are disabled.
        If map_max_x > mapscreen_size_x Or map_max_y > mapscreen_size_y Then
            基点へ移動ToolStripMenuItem.Enabled = True
            マップの左下へ移動ToolStripMenuItem.Enabled = True
            マップの左上へ移動ToolStripMenuItem.Enabled = True
            マップの右下へ移動ToolStripMenuItem.Enabled = True
            マップの右上へ移動ToolStripMenuItem.Enabled = True
        Else
            'マップ全体がマップスクリーンに収まっている場合
            基点へ移動ToolStripMenuItem.Enabled = False
            マップの左下へ移動ToolStripMenuItem.Enabled = False
            マップの左上へ移動ToolStripMenuItem.Enabled = False
            マップの右下へ移動ToolStripMenuItem.Enabled = False
            マップの右上へ移動ToolStripMenuItem.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Opens the floor-number dialog near the mouse pointer and switches floors if it is confirmed
    ''' with OK. Sw is passed on to the dialog unchanged.
    ''' </summary>
    Private Sub PrintFloor_Input(ByVal Sw As Boolean)
        '第一引数　window座標を受け取る必要かどうか　　true:必要 false:不要

        Dim posx As Long
        Dim posy As Long

        posx = Cursor.Position.X
        posy = Cursor.Position.Y

        ' The dialog is placed 120 pixels left of and 16 pixels above the pointer, and kept at
        ' least 8 pixels from the screen's top-left.
        posx = posx - 120
        posy = posy - 16

        If posx < 8 Then
            posx = 8
        End If

        If posy < 8 Then

            posy = 8
        End If

        Dim windowname As String
        windowname = MapName

        ' Floors are passed one-based (now_floor + 1 and map_max_floor + 1), and 1 is passed as
        ' the lowest value.
        InputFloorNumForm.ShowDialog(Me, now_floor + 1, map_max_floor + 1, 1, posx, posy, Sw)

        If InputFloorNumForm.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The number the dialog leaves in InputNumForm_SetNum is stored into now_floor as is,
            ' and FloorChange_After then rebuilds the display for that floor.
            now_floor = InputNumForm_SetNum

            FloorChange_After(True)

        End If

        ' The dialog is disposed after every use, whatever the result.
        InputFloorNumForm.Dispose()

    End Sub

    Private Sub メッセージデータをテキストエディタで表示ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles メッセージデータをテキストエディタで表示ToolStripMenuItem.Click
        'メッセージデータ、トランファープロジェクトデータをメモ帳で見る 読み込み類
        ExportSw = False
        Map_File_Output(8, 0) 'メッセージデータのみ表示


    End Sub

    Private Sub Floor_Page_Click(sender As System.Object, e As System.EventArgs) Handles Floor_Page.Click
        'フロアー選択
        'ツールボタン

        '	1、フロアー数指定を行うかに関するフォーム。それを告知し、Yだとマップ最大フロアー、
        '　　　　　　　　　　　　Nだと今のフロアー数＋１をマップフロアー数としてセット

        'データ作成時に一度出すことしかないのか
        '	2、フロアー切り替えボタン。マップ最大フロアー数を押された場合、マップ最大フロアー数を設定しなおすボタンを押し、フロアーチェンジのフォームを開く　マウス座標から開く

        PrintFloor_Input(True)


    End Sub

    ''' <summary>
    ''' Keeps the visible cell counts within the zoom limit, and grows them toward the map size when
    ''' there is room. Example: limit 30, size 20, map_max_x 25 gives 25; with map_max_x 40 it gives
    ''' 30.
    ''' </summary>
    Private Sub MapScreenSize_Chk()
        'マップスクリーンの表示枚数のチェック

        If mapscreen_size_x > mapscreen_size_x_max_zoom Then
            mapscreen_size_x = mapscreen_size_x_max_zoom
        End If
        If mapscreen_size_y > mapscreen_size_y_max_zoom Then
            mapscreen_size_y = mapscreen_size_y_max_zoom
        End If

        ' The count grows only if the limit allows more cells and the map is wider than the view;
        ' a map smaller than the view leaves the count unchanged.
        If mapscreen_size_x_max_zoom > mapscreen_size_x And map_max_x > mapscreen_size_x Then
            If map_max_x < mapscreen_size_x_max_zoom Then
                mapscreen_size_x = map_max_x
            Else
                mapscreen_size_x = mapscreen_size_x_max_zoom
            End If
        End If

        If mapscreen_size_y_max_zoom > mapscreen_size_y And map_max_y > mapscreen_size_y Then
            If map_max_y < mapscreen_size_y_max_zoom Then
                mapscreen_size_y = map_max_y
            Else
                mapscreen_size_y = mapscreen_size_y_max_zoom
            End If
        End If

    End Sub
    ''' <summary>
    ''' Clamps the zoom limits to the bounds stored for the current tile size, then to MapXY_Max.
    ''' </summary>
    Private Sub MapScreen_MaxSize_RangeCheck()
        ' マップスクリーンが最大まで広げた場合にこれ以上広げないで良い時にする処理
        '(絶対値1つ少なくした値がmapscreen_size_x_max　から mapscreen_size_x_max_zoom 0始まりのX座標、Y座標までの距離)

        Dim Border_Min_x As Integer
        Dim Border_Min_y As Integer
        Dim Border_Max_x As Integer
        Dim Border_Max_y As Integer

        ' Tile size 16 uses entry 0 of ScreenSize_Min/Max, 24 uses entry 1, and any other size
        ' uses entry 2.
        Select Case MapPartsSize
            Case 16
                Border_Min_x = ScreenSize_Min(0)
                Border_Min_y = ScreenSize_Min(0)
                Border_Max_x = ScreenSize_Max(0)
                Border_Max_y = ScreenSize_Max(0)
            Case 24
                Border_Min_x = ScreenSize_Min(1)
                Border_Min_y = ScreenSize_Min(1)
                Border_Max_x = ScreenSize_Max(1)
                Border_Max_y = ScreenSize_Max(1)
            Case Else '32
                Border_Min_x = ScreenSize_Min(2)
                Border_Min_y = ScreenSize_Min(2)
                Border_Max_x = ScreenSize_Max(2)
                Border_Max_y = ScreenSize_Max(2)
        End Select

        ' The lower bound is applied first and the upper bounds after it, so MapXY_Max has the
        ' last word if the bounds overlap.
        If mapscreen_size_x_max_zoom < Border_Min_x Then
            mapscreen_size_x_max_zoom = Border_Min_x
        End If

        If mapscreen_size_y_max_zoom < Border_Min_y Then
            mapscreen_size_y_max_zoom = Border_Min_y
        End If

        If mapscreen_size_x_max_zoom > Border_Max_x Then
            mapscreen_size_x_max_zoom = Border_Max_x
        End If

        If mapscreen_size_y_max_zoom > Border_Max_y Then
            mapscreen_size_y_max_zoom = Border_Max_y
        End If

        ' MapXY_Max is an overall cap applied after the per-tile-size bounds.
        If mapscreen_size_x_max_zoom > MapXY_Max Then
            mapscreen_size_x_max_zoom = MapXY_Max
        End If

        If mapscreen_size_y_max_zoom > MapXY_Max Then
            mapscreen_size_y_max_zoom = MapXY_Max
        End If

    End Sub
    ''' <summary>
    ''' Pulls the view origin back so that the view does not run past the map's far edge. Example:
    ''' map_max_x 50, view 20, map_pos_x 40 gives 30.
    ''' </summary>
    Private Sub MapPos_ScreenRangeChk()
        'マップ座標のスクリーンサイズがマップサイズより大きくならないように調整	

        Dim x_SHIFT As Integer
        Dim y_SHIFT As Integer
        Dim sp As Integer

        If (map_pos_x + mapscreen_size_x) > map_max_x Then
            'マップのx座標が隠れる場合
            'シフトさせる数
            sp = map_max_x - mapscreen_size_x
            x_SHIFT = sp
            map_pos_x = x_SHIFT
        End If
        If (map_pos_y + mapscreen_size_y) > map_max_y Then
            'マップのy座標が隠れる場合
            'シフトさせる数
            sp = map_max_y - mapscreen_size_y
            y_SHIFT = sp
            map_pos_y = y_SHIFT
        End If
    End Sub

    ''' <summary>
    ''' A closed drop-down with no selection (index -1) changes nothing, and PartsType_Set runs only
    ''' when a different type was picked.
    ''' </summary>
    Private Sub PartsTypeList_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PartsTypeList.DropDownClosed
        Dim backup As Integer '現在のところ重要なデータではないが、以前と異なる選択が行われているかどうか

        backup = PartsType

        If PartsTypeList.SelectedIndex >= 0 Then
            PartsType = PartsTypeList.SelectedIndex
            If backup <> PartsType Then
                PartsType_Set(True)

            End If
        End If

    End Sub
    ''' <summary>
    ''' Direction codes used throughout: 0 north (Y - 1), 1 east (X + 1), 2 west (X - 1), 3 south (Y
    ''' + 1). A key press first turns the marker to face north; only a press while it already faces
    ''' north moves it.
    ''' </summary>
    Friend Sub NowPos_N_Run()
        Dim backup_x As Integer
        Dim backup_y As Integer
        Dim bakop_nowposmuki As Integer

        backup_x = NowPos_X
        backup_y = NowPos_Y

        bakop_nowposmuki = NowPos_Muki

        ' The step is taken only if NowPosMove_ObstacleCheck allows it. Stepping north from row 0
        ' wraps to row map_max_y.
        If bakop_nowposmuki = 0 Then

            If NowPosMove_ObstacleCheck(NowPos_Muki) = True Then
                NowPos_Y = NowPos_Y - 1
                '現在地座標をマップサイズよりはみ出している場合はループさせる
                If NowPos_Y < 0 Then
                    NowPos_Y = map_max_y
                End If
            End If

        Else
            NowPos_Muki = 0
        End If

        ' The old cell is redrawn to remove the marker and the new cell to draw it; for a pure
        ' turn both are the same cell. DataChange_chk marks the data as unsaved.
        NowPos_PrintChk(backup_y, backup_x)
        NowPos_PrintChk(NowPos_Y, NowPos_X)
        DataChange_chk = True
    End Sub
    ''' <summary>
    ''' Same pattern as NowPos_N_Run for east (code 1): turn first, then step with a wrap from
    ''' map_max_x to 0.
    ''' </summary>
    Friend Sub NowPos_E_Run()

        Dim backup_x As Integer
        Dim backup_y As Integer
        Dim bakop_nowposmuki As Integer

        backup_x = NowPos_X
        backup_y = NowPos_Y

        bakop_nowposmuki = NowPos_Muki

        If bakop_nowposmuki = 1 Then

            If NowPosMove_ObstacleCheck(NowPos_Muki) = True Then
                NowPos_X = NowPos_X + 1
                '現在地座標をマップサイズよりはみ出している場合はループさせる
                If NowPos_X > map_max_x Then
                    NowPos_X = 0
                End If
            End If

        Else
            NowPos_Muki = 1
        End If

        NowPos_PrintChk(backup_y, backup_x)
        NowPos_PrintChk(NowPos_Y, NowPos_X)
        DataChange_chk = True
    End Sub

    ''' <summary>
    ''' Same pattern for west (code 2): stepping left from column 0 wraps to map_max_x.
    ''' </summary>
    Friend Sub NowPos_W_Run()

        Dim backup_x As Integer
        Dim backup_y As Integer
        Dim bakop_nowposmuki As Integer

        backup_x = NowPos_X
        backup_y = NowPos_Y

        bakop_nowposmuki = NowPos_Muki

        If bakop_nowposmuki = 2 Then

            If NowPosMove_ObstacleCheck(NowPos_Muki) = True Then
                NowPos_X = NowPos_X - 1
                '現在地座標をマップサイズよりはみ出している場合はループさせる
                If NowPos_X < 0 Then
                    NowPos_X = map_max_x
                End If
            End If

        Else
            NowPos_Muki = 2
        End If

        NowPos_PrintChk(backup_y, backup_x)
        NowPos_PrintChk(NowPos_Y, NowPos_X)
        DataChange_chk = True
    End Sub

    ''' <summary>
    ''' Same pattern for south (code 3): stepping down from row map_max_y wraps to row 0.
    ''' </summary>
    Friend Sub NowPos_S_Run()
        Dim backup_x As Integer
        Dim backup_y As Integer
        Dim backop_nowposmuki As Integer

        backup_x = NowPos_X
        backup_y = NowPos_Y

        backop_nowposmuki = NowPos_Muki

        If backop_nowposmuki = 3 Then

            If NowPosMove_ObstacleCheck(NowPos_Muki) = True Then
                NowPos_Y = NowPos_Y + 1
                '現在地座標をマップサイズよりはみ出している場合はループさせる
                If NowPos_Y > map_max_y Then
                    NowPos_Y = 0
                End If
            End If

        Else
            NowPos_Muki = 3
        End If

        NowPos_PrintChk(backup_y, backup_x)
        NowPos_PrintChk(NowPos_Y, NowPos_X)
        DataChange_chk = True
    End Sub
    ''' <summary>
    ''' Steps one cell in the facing direction without turning, with the same obstacle check and
    ''' wrap rules as the single-direction routines. An unknown direction code leaves the position
    ''' as it was.
    ''' </summary>
    Friend Sub NowPos_F_Run()

        Dim backup_x As Integer
        Dim backup_y As Integer

        Dim nowPosMuki As Integer

        backup_x = NowPos_X
        backup_y = NowPos_Y


        ' The obstacle check is made for the current facing before the position is changed.
        If NowPosMove_ObstacleCheck(NowPos_Muki) = True Then

            nowPosMuki = NowPos_Muki
            Select Case nowPosMuki
                Case 0
                    NowPos_Y = NowPos_Y - 1
                    '現在地座標をマップサイズよりはみ出している場合はループさせる
                    If NowPos_Y < 0 Then
                        NowPos_Y = map_max_y
                    End If
                Case 1
                    NowPos_X = NowPos_X + 1
                    '現在地座標をマップサイズよりはみ出している場合はループさせる
                    If NowPos_X > map_max_x Then
                        NowPos_X = 0
                    End If
                Case 2
                    NowPos_X = NowPos_X - 1
                    '現在地座標をマップサイズよりはみ出している場合はループさせる
                    If NowPos_X < 0 Then
                        NowPos_X = map_max_x
                    End If
                Case 3
                    NowPos_Y = NowPos_Y + 1
                    '現在地座標をマップサイズよりはみ出している場合はループさせる
                    If NowPos_Y > map_max_y Then
                        NowPos_Y = 0
                    End If
                Case Else
            End Select

        End If
        NowPos_PrintChk(backup_y, backup_x)
        NowPos_PrintChk(NowPos_Y, NowPos_X)
        DataChange_chk = True
    End Sub
    ''' <summary>
    ''' Turns clockwise: north to east, east to south, south to west and west to north (0 to 1 to 3
    ''' to 2). Only the marker's own cell is redrawn, since the position does not change.
    ''' </summary>
    Friend Sub NowPos_R_Run()
        Dim nowPosMuki As Integer

        nowPosMuki = NowPos_Muki
        Select Case nowPosMuki
            Case 0
                NowPos_Muki = 1
            Case 1
                NowPos_Muki = 3
            Case 2
                NowPos_Muki = 0
            Case 3
                NowPos_Muki = 2
        End Select
        DataChange_chk = True
        NowPos_PrintChk(NowPos_Y, NowPos_X)
    End Sub
    ''' <summary>
    ''' Turns counter-clockwise: north to west, west to south, south to east and east to north (0 to
    ''' 2 to 3 to 1).
    ''' </summary>
    Friend Sub NowPos_L_Run()
        Dim nowPosMuki As Integer

        nowPosMuki = NowPos_Muki
        Select Case nowPosMuki
            Case 0
                NowPos_Muki = 2
            Case 1
                NowPos_Muki = 0
            Case 2
                NowPos_Muki = 3
            Case 3
                NowPos_Muki = 1
        End Select
        DataChange_chk = True
        NowPos_PrintChk(NowPos_Y, NowPos_X)
    End Sub

    ''' <summary>
    ''' Turns around: north and south swap (0 and 3), and east and west swap (1 and 2).
    ''' </summary>
    Friend Sub NowPos_T_Run()
        Dim nowPosMuki As Integer

        nowPosMuki = NowPos_Muki
        Select Case nowPosMuki
            Case 0
                NowPos_Muki = 3
            Case 1
                NowPos_Muki = 2
            Case 2
                NowPos_Muki = 1
            Case 3
                NowPos_Muki = 0
        End Select
        DataChange_chk = True
        NowPos_PrintChk(NowPos_Y, NowPos_X)
    End Sub

    ''' <summary>
    ''' Arrow keys of the main window (sw = 0) and of the 3D view window (sw = 1). MapMove_KeyConfigType(sw)
    ''' picks the layout: 0 = Up is forward, Right/Left/Down turn; 1 = move in the pressed direction.
    ''' </summary>
    Friend Sub ArrowKeyPress_Up(ByVal sw As Integer)
        If MapMove_KeyConfigType(sw) = 0 Then NowPos_F_Run() Else NowPos_N_Run()
        ArrowKeyPress_End()
    End Sub
    Friend Sub ArrowKeyPress_Right(ByVal sw As Integer)
        If MapMove_KeyConfigType(sw) = 0 Then NowPos_R_Run() Else NowPos_E_Run()
        ArrowKeyPress_End()
    End Sub
    Friend Sub ArrowKeyPress_Left(ByVal sw As Integer)
        If MapMove_KeyConfigType(sw) = 0 Then NowPos_L_Run() Else NowPos_W_Run()
        ArrowKeyPress_End()
    End Sub
    Friend Sub ArrowKeyPress_Down(ByVal sw As Integer)
        If MapMove_KeyConfigType(sw) = 0 Then NowPos_T_Run() Else NowPos_S_Run()
        ArrowKeyPress_End()
    End Sub
    Private Sub ArrowKeyPress_End()
        '現在地が画面外に出たら画面を移動し、3D画面を更新する
        MapScreen_NowPos_Center(True, 0)
        If ViewDisplayForm_Sw = True Then ViewDisplayForm.ViewDisplay_NowPosPrint()
    End Sub

    ''' <summary>
    ''' Flips marker visibility and redraws just the marker's cell.
    ''' </summary>
    Friend Sub NowPos_MarkerOnOff()
        '現在地マーカーの表示非表示処理

        If NowPos_PrintSw = True Then
            NowPos_PrintSw = False

        Else
            NowPos_PrintSw = True
        End If
        NowPos_PrintChk(NowPos_Y, NowPos_X)
    End Sub

    Private Sub 現在地マーカーをセットToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 現在地マーカーをセットToolStripMenuItem.Click
        '現在地マーカーをマップスクリーン上でクリックした場所に移動する
        NowPosTarget_Set()

    End Sub
    ''' <summary>
    ''' Places the marker on the clicked cell of the floor being shown, and ends the pick mode
    ''' whether or not the click hit a cell.
    ''' </summary>
    Private Sub NowPos_Set(ByVal MapScreen_X As Integer, ByVal MapScreen_Y As Integer)
        '移動させる場合の処理

        Dim backup_x As Integer
        Dim backup_y As Integer
        Dim backup_floor As Integer

        Dim MoveSw As Boolean

        backup_x = NowPos_X
        backup_y = NowPos_Y
        backup_floor = NowPos_Floor

        ' On success this fills MPosX and MPosY with the clicked cell.
        MoveSw = Get_MapScreen_XY_Pos(MapScreen_X, MapScreen_Y, 1, 0)

        If MoveSw = True Then

            '現在位置座標にセットする
            NowPos_X = MPosX
            NowPos_Y = MPosY
            NowPos_Floor = now_floor
            NowPos_PrintSw = True

            ' The old cell is redrawn only when there was a marker (NowPos_X not 9999) and it was
            ' on this same floor, since a marker on another floor is not drawn on this view.
            If backup_x <> 9999 And NowPos_Floor = backup_floor Then
                NowPos_PrintChk(backup_y, backup_x)
            End If

            NowPos_PrintChk(NowPos_Y, NowPos_X)

        End If

        ' Runs even when the click missed, so the pick mode never stays on after a click.
        NowPos_End()
        DataChange_chk = True

    End Sub

    ''' <summary>
    ''' Redraws one cell through ItemPut_Print mode 2, but only if the cell falls inside the visible
    ''' range. Both bounds are inclusive: with map_pos_x 10 and mapscreen_size_x 20, columns 10 to
    ''' 30 pass.
    ''' </summary>
    Friend Sub NowPos_PrintChk(ByVal PosY As Integer, ByVal PosX As Integer)
        '戻し処理（Backup_x,Backupyの座標にマップスクリーン上にある場合は表示を行う
        Dim PrintSw As Boolean

        PrintSw = True

        ' The upper test uses map_pos + size, so the column or row just past the last counted cell
        ' is still drawn.
        If PosX < map_pos_x Or PosX > map_pos_x + mapscreen_size_x Then
            PrintSw = False

        End If

        If PosY < map_pos_y Or PosY > map_pos_y + mapscreen_size_y Then
            PrintSw = False

        End If

        If PrintSw = True Then
            ItemPut_Print(PosY, PosX, 2)

        End If

    End Sub

    ''' <summary>
    ''' Ends base-position pick mode: it clears the instruction, clears the box highlight and puts
    ''' the control list back.
    ''' </summary>
    Private Sub BasePos_End()

        MessageBoard.Text = ""

        MapScreen_Box_Erases(True)

        ControlSelectList_Draw(True)

        BasePos_SelectMode = False

    End Sub

    ''' <summary>
    ''' Same steps as BasePos_End, but clears the current-position pick flag.
    ''' </summary>
    Private Sub NowPos_End()

        MessageBoard.Text = ""

        MapScreen_Box_Erases(True)

        ControlSelectList_Draw(True)

        NowPos_SelectMode = False

    End Sub
    ''' <summary>
    ''' Refreshes the captions of the marker, key layout, obstacle, key panel and view-window
    ''' drop-downs from their settings each time the menu item is painted.
    ''' </summary>
    Private Sub 現在地NToolStripMenuItem_Paint(sender As Object, e As PaintEventArgs) Handles 現在地NToolStripMenuItem.Paint

        Dim backup_Key As Integer

        'NowPos_PrintSw - 今	－現在地を表示している状態を保持
        If NowPos_PrintSw = True Then
            NowPosPrint_Sw.Text = NowPosPrintSw_Title(0)
        Else
            NowPosPrint_Sw.Text = NowPosPrintSw_Title(1)
        End If
        If NowPos_X <> 9999 Then
            NowPosPrint_Sw.Enabled = True
        Else
            '現在地情報がない場合
            NowPosPrint_Sw.Enabled = False
        End If

        'MapMove_KeyConfigType - 今	－キー操作を上下左右にするか押し順による移動向き方向への移動にするか設定する
        backup_Key = MapMove_KeyConfigType(0)
        ' The key layout caption shows the main window's setting, entry 0 of
        ' MapMove_KeyConfigType.
        KeySetting.Text = KeySetting_Title(backup_Key)

        '障害物を使うかどうか
        If Traffic_YorN_UseSw = True Then
            Traffic_YorN_Use_Sw.Text = Traffic_YorN_Use_Sw_Title(0)
        Else
            Traffic_YorN_Use_Sw.Text = Traffic_YorN_Use_Sw_Title(1)
        End If

        'Key_Panel_Sw() - 現在+ファイル保存	－キーパネルを表示するか否か、する場合も座標位置等存在する
        If Key_Panel_Sw = True Then
            KeyPanel_Sw.Text = KeyPanelSw_Title(0)
        Else
            KeyPanel_Sw.Text = KeyPanelSw_Title(1)
        End If

        '基本図形作成ツール起動時に画面表示するかどうか
        If ViewDisplayForm_StartOpen_Sw = True Then
            ViewDisplay_Sw.Text = ViewDisplaySw_Title(0)
        Else
            ViewDisplay_Sw.Text = ViewDisplaySw_Title(1)
        End If

    End Sub
    ''' <summary>
    ''' Resets the marker to "no current position". 9999 in NowPos_X is the value that other
    ''' routines test for this state.
    ''' </summary>
    Private Sub NowPos_Clear()
        '起動時国際化対応中に使用する
        NowPos_X = 9999
        NowPos_Y = 9999
        NowPos_Floor = 0
        NowPos_Muki = 0
        NowPos_PrintSw = False
        NowPos_SelectMode = False

    End Sub

    ''' <summary>
    ''' Moves the view to the marker using the given MoveType; nothing happens when there is no
    ''' marker.
    ''' </summary>
    Friend Sub MapPos_Set_NowPos(ByVal MoveType As Integer)

        If NowPos_X <> 9999 Then

            MapPos_Set_PlaceSpecification(NowPos_X, NowPos_Y, NowPos_Floor, True, MoveType)
        End If

    End Sub

    ''' <summary>
    ''' Turns a target cell into a new view origin, clamps the floor, scrolls the view and switches
    ''' floor if needed. With sw False the coordinates are used as the origin itself.
    ''' </summary>
    Private Sub MapPos_Set_PlaceSpecification(ByVal SetPos_X As Integer, ByVal SetPos_Y As Integer, ByVal SetPos_Floor As Integer, ByVal sw As Boolean, ByVal MoveType As Integer)
        '指定座標					 MoveType=0	指定座標を中心にした状態での移動。それが配信されているマップの範囲外になっている場合は範囲内にするよう移動する
        '						 MoveType=1	X座標中央あたり、Y座標のスタート座標を現在地の高さに移動
        '						 MoveType=2	Y座標中央あたり、X座標のスタート座標を現在地の横幅に移動

        Dim MapScreen_PosX As Integer
        Dim MapScreen_PosY As Integer

        'ポジションを合わせる
        If sw = True Then
            '指定座標をマップスクリーン座標に変換する

            Select Case MoveType
                ' MoveType 0 centres both axes. Example: view 20 wide, target X 5 gives 5 - 10 =
                ' -5, which is clamped to 0 below.
                Case 0
                    MapScreen_PosX = mapscreen_size_x \ 2
                    MapScreen_PosY = mapscreen_size_y \ 2

                    SetPos_X = SetPos_X - MapScreen_PosX
                    SetPos_Y = SetPos_Y - MapScreen_PosY
                ' MoveType 1 centres only X and keeps the current vertical origin.
                Case 1
                    MapScreen_PosX = mapscreen_size_x \ 2
                    SetPos_X = SetPos_X - MapScreen_PosX
                    SetPos_Y = map_pos_y

                ' MoveType 2 centres only Y and keeps the current horizontal origin. Any other
                ' MoveType leaves the target as given.
                Case 2
                    MapScreen_PosY = mapscreen_size_y \ 2
                    SetPos_X = map_pos_x
                    SetPos_Y = SetPos_Y - MapScreen_PosY
            End Select

            ' Negative origins from the centring step are clamped to 0 only in this sw branch.
            If SetPos_X < 0 Then
                SetPos_X = 0
            End If

            If SetPos_Y < 0 Then
                SetPos_Y = 0
            End If

        End If

        ' The floor is held within 0 to map_max_floor.
        If SetPos_Floor < 0 Then
            SetPos_Floor = 0
        Else
            If SetPos_Floor > map_max_floor Then
                SetPos_Floor = map_max_floor
            End If

        End If

        map_pos_x = SetPos_X
        map_pos_y = SetPos_Y

        ' Keeps the view inside the map. Example: map_max_x 50, view 20, origin 35 gives 55 > 50,
        ' so the origin becomes 30.
        If map_pos_x + mapscreen_size_x > map_max_x Then
            '指定座標から今の拡大度表示させようとすると一部表示されない部分が出る場合、移動先座標をその部分が表示されるようにする
            map_pos_x = map_max_x - mapscreen_size_x
        End If
        If map_pos_y + mapscreen_size_y > map_max_y Then
            '指定座標から今の拡大度表示させようとすると一部表示されない部分が出る場合、移動先座標をその部分が表示されるようにする
            map_pos_y = map_max_y - mapscreen_size_y
        End If
        ' The view is moved before the floor change, and FloorChange_After runs only when the
        ' floor actually differs.
        MapArea_Move()
        If now_floor <> SetPos_Floor Then
            now_floor = SetPos_Floor

            FloorChange_After(True)

        End If

    End Sub
    ''' <summary>
    ''' Maps the chosen size name to a tile size of 16, 24 or 32 by its position in PartsSize_Name.
    ''' If the text matches no name, nothing changes.
    ''' </summary>
    Private Sub PartsSizeList_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PartsSizeList.DropDownClosed

        Dim scale() As Integer
        ReDim scale(2)

        scale(0) = 16
        scale(1) = 24
        scale(2) = 32

        Dim i As Integer

        Dim backup As Integer

        backup = MapPartsSize

        For i = 0 To 2

            If PartsSizeList.Text = PartsSize_Name(i) Then

                MapPartsSize = scale(i)

                ' The limits are recomputed before MapPos_ScreenRangeChk, because that check
                ' depends on the view size, which the recalculation may change.
                If backup <> MapPartsSize Then
                    '以前のサイズより大きなサイズが選択された場合、Mapサイズがマイナスになっていないか確認する

                    ZoomChangeAfter_MapScreenMaxCheck(backup)
                    MapPos_ScreenRangeChk()

                    PartsType_Set(True)

                    MainForm_set()
                    MapScreen_Print(-255, -1, -1, -1, 0)
                End If
                Exit Sub
            End If

        Next

    End Sub
    ''' <summary>
    ''' Adjusts the zoom limits after the tile size changes. Zooming to 16 scales the stored
    ''' full-size maximum. Zooming to 24 or 32 from 16 derives only the *_max_zoom values, and a
    ''' switch between 24 and 32 goes by way of 16. Those branches leave mapscreen_size_x_max and
    ''' mapscreen_size_y_max untouched, so a later zoom back to 16 starts from the stored values.
    ''' </summary>
    Private Sub ZoomChangeAfter_MapScreenMaxCheck(ByVal BackUpSize As Integer)
        'ズーム変更後のマップスクリーン最大値を調整する　BackUpSize <> MapPartsSizeの時のみ呼ばれる

        Dim oldm_x_max As Integer
        Dim oldm_y_max As Integer

        Dim sp_time As Double

        Dim sp_maxx As Integer
        Dim sp_maxy As Integer

        Dim anser_x As Integer
        Dim anser_y As Integer

        Dim DKsitai1 As Integer '差が大きいほうA
        Dim DKsitai2 As Integer '差が大きいほうB

        ' Between 24 and 32 the limits go by way of 16, the size whose maximum is stored, so that
        ' switching between them leaves that maximum as it was.
        If BackUpSize <> 16 And MapPartsSize <> 16 Then
            Dim NewSize As Integer = MapPartsSize
            MapPartsSize = 16
            ZoomChangeAfter_MapScreenMaxCheck(BackUpSize)
            MapPartsSize = NewSize
            BackUpSize = 16
        End If

        'マップスクリーンの座標とスク向きを取得している
        oldm_x_max = mapscreen_size_x_max
        oldm_y_max = mapscreen_size_y_max

        'ズームアウト後のデータ
        sp_maxx = mapscreen_size_x_max_zoom
        sp_maxy = mapscreen_size_y_max_zoom

        ' Case 16 scales the limit from the old tile size; cases 24 and 32 are reached here only
        ' coming from 16.
        Select Case MapPartsSize
            ' The ratio is old size over 16 (1.5 or 2), and the new end index is floor((old end +
            ' 1) * ratio) - 1. Example from 24 with end 19: 20 cells * 1.5 = 30, so the end is 29.
            Case 16 'BackupSizeがマップパーツサイズ
                '前のサイズから変更後のサイズへ変換
                sp_time = BackUpSize / MapPartsSize

                '新サイズのX軸の終端座標を取得
                sp_maxx = CInt(Math.Floor((sp_maxx + 1) * sp_time) - 1)
                '新サイズのY軸の終端座標を取得
                sp_maxy = CInt(Math.Floor((sp_maxy + 1) * sp_time) - 1)

                '新サイズと旧サイズのデータの差を取得
                DKsitai1 = sp_maxx - mapscreen_size_x_max
                If DKsitai1 < 0 Then
                    DKsitai1 = DKsitai1 * -1
                End If

                '新サイズと旧サイズのデータの差を取得
                DKsitai2 = sp_maxy - mapscreen_size_y_max
                If DKsitai2 < 0 Then
                    DKsitai2 = DKsitai2 * -1
                End If

                ' The stored maximum is replaced only when a result differs from it by more than
                ' one cell in either axis, so a rounding jitter of one cell keeps the stored
                ' value.
                If DKsitai1 > 1 Or DKsitai2 > 1 Then
                    '取得した新旧サイズのXかY軸に差が1より大きい場合
                    mapscreen_size_x_max = sp_maxx
                    mapscreen_size_y_max = sp_maxy
                End If

                ' At size 16 the zoom limit is simply the stored maximum.
                mapscreen_size_x_max_zoom = mapscreen_size_x_max
                mapscreen_size_y_max_zoom = mapscreen_size_y_max

            Case 24


                ' Only a previous size of 16 is handled here, since a change from 32 has already
                ' been routed through 16 above.
                Select Case BackUpSize '変更前のサイズが16か32の時

                    Case 16

                        sp_time = MapPartsSize / BackUpSize

                        ' The ratio is 1.5, so the cell count is divided as a Double and any
                        ' remainder, even half a cell, rounds it up. From size 29, 30 cells give 20.
                        anser_x = CInt(Math.Floor((mapscreen_size_x + 1) / sp_time))
                        anser_y = CInt(Math.Ceiling((mapscreen_size_x + 1) Mod (sp_time)))

                        If anser_y <> 0 Then
                            anser_x = anser_x + 1
                        End If

                        mapscreen_size_x_max_zoom = anser_x - 1

                        anser_x = CInt(Math.Floor((mapscreen_size_y + 1) / sp_time))
                        anser_y = CInt(Math.Ceiling((mapscreen_size_y + 1) Mod (sp_time)))

                        If anser_y <> 0 Then
                            anser_x = anser_x + 1
                        End If

                        mapscreen_size_y_max_zoom = anser_x - 1

                End Select

            Case 32
                sp_time = MapPartsSize / BackUpSize

                ' Ratio 2 is exact, so integer division is used and a remainder adds one cell.
                ' Example: view end 30 gives 31 cells, which is 15 rem 1, so 16 cells and a new
                ' end of 15.
                anser_x = (mapscreen_size_x + 1) \ CInt(sp_time)
                anser_y = CInt((mapscreen_size_x + 1) Mod (sp_time))

                If anser_y <> 0 Then
                    anser_x = anser_x + 1
                End If

                mapscreen_size_x_max_zoom = anser_x - 1

                anser_x = (mapscreen_size_y + 1) \ CInt(sp_time)
                anser_y = CInt((mapscreen_size_y + 1) Mod (sp_time))

                If anser_y <> 0 Then
                    anser_x = anser_x + 1
                End If

                mapscreen_size_y_max_zoom = anser_x - 1
        End Select

        ' The new limits are clamped to the tile-size bounds first, and only then is the visible
        ' size fitted to them.
        MapScreen_MaxSize_RangeCheck()

        ' \ 切り捨て
        ' Mod = 余り

        MapScreenSize_Chk()


    End Sub

    ''' <summary>
    ''' Finds the mark type whose name equals the chosen text and redraws the whole map only if the
    ''' type changed. A text that matches no name leaves the setting as it was.
    ''' </summary>
    Private Sub MsgMarkTypeList_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsgMarkTypeList.DropDownClosed
        '目印記号

        Dim i As Integer
        Dim backup As Integer

        backup = MessageMarkType

        ' The loop includes MessageMarkTypeMax itself, so the names run from 0 to that index.
        For i = 0 To MessageMarkTypeMax
            If MessageMarkTypeName(i) = MsgMarkTypeList.Text Then
                MessageMarkType = i
                If backup <> MessageMarkType Then
                    MapScreen_Print(-255, -1, -1, -1, 0)

                End If
                Exit Sub
            End If

        Next

    End Sub
    ''' <summary>
    ''' Sets message marking from the drop-down text and redraws the whole map when the setting
    ''' changes.
    ''' </summary>
    Private Sub MessageMarkPrint_Sw_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'メッセージのあるマップデータを目印表示するかどうかを切り替える

        Dim backup As Boolean
        backup = MessageMarkPrintSw

        ' Only the first title counts as on; any other text counts as off.
        If MessageMarkPrint_Sw.Text = MessageMarkPrintSw_Title(0) Then
            'True ： 目立たせる
            MessageMarkPrintSw = True
        Else
            'False ： 目立たせない
            MessageMarkPrintSw = False
        End If

        If backup <> MessageMarkPrintSw Then
            MapScreen_Print(-255, -1, -1, -1, 0)

        End If

    End Sub

    ''' <summary>
    ''' Shows or hides the marker from the drop-down text; on a change only the marker's cell is
    ''' redrawn, not the whole map.
    ''' </summary>
    Private Sub NowPosPrint_Sw_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NowPosPrint_Sw.DropDownClosed
        '現在地表示非表示


        Dim backup As Boolean
        backup = NowPos_PrintSw

        If NowPosPrint_Sw.Text = NowPosPrintSw_Title(0) Then

            '現在地を表示する
            NowPos_PrintSw = True

        Else
            '現在地を表示しない
            NowPos_PrintSw = False

        End If

        If backup <> NowPos_PrintSw Then
            ItemPut_Print(NowPos_Y, NowPos_X, 2)

        End If


    End Sub
    ''' <summary>
    ''' Reports whether the marker lies inside the visible range, using the same inclusive bounds as
    ''' NowPos_PrintChk.
    ''' </summary>
    Private Function NowPos_MapscreenAreaChk() As Boolean
        'マップスクリーンの座標に含まれているかどうか
        'True:含まれている

        Dim backsw As Boolean


        If NowPos_X >= map_pos_x And NowPos_X <= map_pos_x + mapscreen_size_x And NowPos_Y >= map_pos_y And _
           NowPos_Y <= map_pos_y + mapscreen_size_y Then

            backsw = True
        Else
            backsw = False
        End If

        Return backsw
    End Function
#End Region


#End Region

End Class
