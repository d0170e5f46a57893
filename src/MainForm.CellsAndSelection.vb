' Handles the map editor's grid: mapping mouse positions to cells or wall lines, mirroring walls
' on looping maps, repainting around a placed item, counting messages per cell, resetting all map
' data and two-click area selection. Get_MapScreen_XY_Pos returns nothing directly but sets the
' shared MPosX, MPosY, KabeTypeChk and MasuPlus_X/Y, which AreaSelect reads right after calling
' it. MapData_AllErases writes 9999 into every message slot, and MessageIndex_Set treats that
' value as an empty slot when it rebuilds the per-cell counts. Wall edits keep the current floor's
' arrays and the visible window in step through MapData_OnePoint_Print.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    '**************************************************************
    ' Declare Area (begin)
    '**************************************************************
    '--------------------------------------------------------------
    '   内部共通定数
    '--------------------------------------------------------------
    '--------------------------------------------------------------
    '   SetFile_Create 関数で設定される共通変数
    '--------------------------------------------------------------
    '--------------------------------------------------------------
    '   内部共通変数
    '--------------------------------------------------------------
    '********************************************************************
    '保存時に使うマップデータ等の変数
    '********************************************************************
    'データ領域
    'メッセージ（キーワードの前後に設置される文字列）
    'メッセージ座標情報
    '********************************************************************
    'マップのスクリーン化
    '********************************************************************
    '********************************************************************
    '   その他
    '********************************************************************
    '位置指定関係

    '範囲操作に必要な変数

    'マップ画面の位置
    'これがベースでマップ座標をスクリーン上で描画すると言ってもいい位置。

    '**************************************************************
    ' Declare Area (end)
    '**************************************************************
    '================================================================================
    '   Name : MapData_Put_KabeLoopCorrection(壁ループ修正)
    '--------------------------------------------------------------------------------
    '   Content : When looping is set, adjustment is made so that it becomes one next to the corresponding wall.
    '             ループがセットされている場合にそれに対応する壁の隣になるように修正を行う。
    '
    '   argument: <<KabeType>>
    '             :Boolean
    '             True  : mapdata_kabe_tate 縦に走る壁 
    '             False : mapdata_kabe_yoko 横に走る壁  
    '             <<y>>,<<x>>   :Integer       座標位置
    '             <<Pim>>       :Integer       壁情報
    '--------------------------------------------------------------------------------
    '   Caution : <<y>>,<<x>>  範囲をはみ出している場合はそこで処理を終了する
    '================================================================================
    Private Sub MapData_Put_KabeLoopCorrection(ByVal KabeType As Boolean, ByVal y As Integer, ByVal x As Integer, ByVal Pim As Integer)
        ' The mirrored position and the value it held before are kept so the redraw can be given
        ' both the replaced wall value and the new one.
        Dim buf_y As Integer
        Dim buf_x As Integer
        Dim buf_pim As Integer

        '   状況に応じて隣の壁にコピーする
        If map_Loop_Type = True Then
            '基本的に左右の値が優先、上下の値は影響を受ける。
            If KabeType = True Then
                '縦壁配置
                If x = 0 Then
                    ' Looping pairs the first and last vertical wall lines: with map_max_x = 19, a
                    ' wall written at x = 0 is also written at x = 20, and one at x = 20 is copied
                    ' to x = 0. Any other x, or a map without looping, leaves the arrays
                    ' untouched.
                    buf_x = map_max_x + 1
                    buf_y = y
                    buf_pim = mapdata_kabe_tate(now_floor, buf_y, buf_x)
                    mapdata_kabe_tate(now_floor, buf_y, buf_x) = Pim
                    'マップ画面に表示する
                    If buf_x <= (map_pos_x + mapscreen_size_x + 1) Then    '+1は自分が動かなくても隣の画面の状況が見えて便利だから。
                        ' The redraw gets 0 as the wall kind for the vertical array; it is skipped
                        ' when the mirrored column lies more than one column past the right side
                        ' of the shown window.
                        MapData_OnePoint_Print(buf_x, buf_y, 0, buf_pim, Pim, 0, False, False)
                    End If
                ElseIf x = (map_max_x + 1) Then
                    ' Column 0 is only on screen when the window starts at the map's left edge, so
                    ' its redraw depends on map_pos_x being 0.
                    buf_x = 0
                    buf_y = y
                    buf_pim = mapdata_kabe_tate(now_floor, buf_y, buf_x)   '現在配置されている壁を取得
                    mapdata_kabe_tate(now_floor, buf_y, buf_x) = Pim    '横0に現在の壁を設置
                    'マップ画面に表示する
                    If map_pos_x = 0 Then
                        MapData_OnePoint_Print(buf_x, buf_y, 0, buf_pim, Pim, 0, False, False)
                    End If
                End If
            Else
                '横壁配置
                If y = 0 Then
                    ' Horizontal walls follow the same pairing on rows 0 and map_max_y + 1,
                    ' passing 1 to the redraw as the wall kind.
                    buf_x = x
                    buf_y = map_max_y + 1
                    buf_pim = mapdata_kabe_yoko(now_floor, buf_y, buf_x)   '現在配置されている壁を取得
                    mapdata_kabe_yoko(now_floor, buf_y, buf_x) = Pim
                    'マップ画面に表示する
                    If buf_y <= map_pos_y + mapscreen_size_y + 1 Then    '+1は自分が動かなくても隣の画面の状況が見えて便利だから。
                        MapData_OnePoint_Print(buf_x, buf_y, 1, buf_pim, Pim, 0, False, False)
                    End If
                ElseIf y = (map_max_y + 1) Then
                    buf_x = x
                    buf_y = 0
                    buf_pim = mapdata_kabe_yoko(now_floor, buf_y, buf_x)  '現在配置されている壁を取得
                    mapdata_kabe_yoko(now_floor, buf_y, buf_x) = Pim  '横0に現在の壁を設置
                    'マップ画面に表示する
                    If map_pos_y = 0 Then
                        MapData_OnePoint_Print(buf_x, buf_y, 1, buf_pim, Pim, 0, False, False)
                    End If
                End If
            End If
        End If
    End Sub

    '================================================================================
    '   Name : Get_MapScreen_XY_Pos(マップスクリーンＸＹ座標取得)
    '--------------------------------------------------------------------------------
    '   Content : Acquires the xy coordinates of the map screen (the values to be included in MPosX and MPosY).
    '             マップスクリーンのxy座標を取得する(MPosXとMPosYに入る値)
    '
    '   argument:
    '             <<MapScreen_X>> :MapScreen_X座標
    '             <<MapScreen_Y>> :MapScreen_Y座標
    '             <<ItemModeChk>> :マップデータを処理する場合は０、アイテムパネルを処理する場合は１～３を設定する
    '             <<MapTypeSw>> :マップの処理の種類が設定された場合に、通常処理の場合０、コピーの場合３を入れる
    ''        '選択モードスイッチONの場合はアイテムパネルにした場合と処理が同じになる為これに従う。
    '--------------------------------------------------------------------------------
    '   return: [overall situation] : True Operation confirmation
    '           [Surrounding situation] : False Operation confirmation (MPosX and MPosY are out of range)
    '
    '           [全体指定の場合]　　: True  処理確認
    '           [周囲指定の場合]    : False 処理確認(MPosXとMPosYが範囲外の時)
    '--------------------------------------------------------------------------------
    '   effect: 'MPosX      :Mapデータの格納位置-X座標
    '           'MPosY      :Mapデータの格納位置-Y座標
    '           'MasuPlus_X :マスを移動したかどうか（X座標）-1 or 0 or 1
    '           'MasuPlus_Y :マスを移動したかどうか（Y座標）-1 or 0 or 1
    '           'KabeTypeChk:壁タイプ　1=縦壁 2=横壁
    '================================================================================
    Private Function Get_MapScreen_XY_Pos(ByVal MapScreen_X As Integer, ByVal MapScreen_Y As Integer, ByVal ItemModeChk As Integer, ByVal MapTypeSw As Integer) As Boolean
        Dim kb_x As Integer
        Dim kb_y As Integer
        Dim TempRet As Boolean

        '初期化
        MasuPlus_X = -1
        ' -1 in both MasuPlus values is what the wall-picking path leaves behind; only the
        ' item-panel path overwrites them.
        MasuPlus_Y = -1
        '余白の部分取り除き
        MapScreen_X = MapScreen_X - mapyohaku_l
        MapScreen_Y = MapScreen_Y - mapyohaku_l

        '座標算出１
        MPosX = MapScreen_X \ MapPartsSize
        ' Because \ truncates toward zero, a point less than one cell outside the grid (for
        ' example -5 with 16-pixel cells) still gives cell 0 with a negative shift; only points a
        ' full cell or more outside give a negative cell index.
        MPosY = MapScreen_Y \ MapPartsSize
        '座標算出２
        Dim buf_ShiftX As Integer = MapScreen_X Mod MapPartsSize  'マス内のシフト位置ｘを出す
        ' The shifts are the pixel offset inside the cell, 0 to MapPartsSize - 1 for points inside
        ' the grid, and decide which edge of the cell was hit.
        Dim buf_ShiftY As Integer = MapScreen_Y Mod MapPartsSize  'マス内のシフト位置ｙを出す
        '各情報全リセット
        KabeTypeChk = 0

        ' Only the wall-picking path can turn this to False; the item-panel path leaves it True.
        TempRet = True
        '選択モードスイッチONの場合はアイテムパネルにした場合と処理が同じになる為これに従う。
        If now_ControlMode = ControlMode_Select And PartsShiftMode_sw = False Then
            ' Selecting without parts shift, picking a current or base position, and a MapTypeSw
            ' of 1 in put mode all skip wall detection and use the nearest-edge logic of the item
            ' panel instead.
            ItemModeChk = 1
        End If
        '位置指定スイッチONの場合はアイテムパネルにした場合と処理が同じになる為これに従う。
        If NowPos_SelectMode = True Or BasePos_SelectMode = True Then
            ItemModeChk = 1
        End If
        '座標算出３（マップの処理の種類が設定された場合に、通常処理の場合０、コピーの場合３に関してはシフトマスを考慮する
        If MapTypeSw = 1 And now_ControlMode = ControlMode_Put Then
            ItemModeChk = 1
        End If
        '座標算出３
        '   データマップのユーティリティに関してはシフトマスを無しにし、アイテムパネルのみセットする
        Select Case ItemModeChk
            Case 0  'データマップ処理０
                'MPosXとMPosYを求める処理の時点で既に問題がある場合は処理終了とする（遅すぎるので）
                '壁タイプ確認
                '縦横のマージン
                Select Case MapPartsSize
                    ' kb_x is the width of the band along the near edges and kb_y the offset where
                    ' the far band starts; for any other cell size both stay 0, no band test can
                    ' succeed, and the call returns False.
                    Case 16
                        kb_x = 2
                        kb_y = 13
                    Case 24
                        kb_x = 3
                        kb_y = 21
                    Case 32
                        kb_x = 4
                        kb_y = 26
                End Select

                ' With 16-pixel cells, shift (1, 7) lies in the left band, so the vertical wall on
                ' the cell's own left line is chosen; shift (7, 7) matches no band. Corners, where
                ' both shifts sit in bands, match none of the four tests, since each test needs
                ' the other shift strictly between the bands.
                If buf_ShiftX <= kb_x And buf_ShiftY > kb_x And buf_ShiftY < kb_y Then   '範囲内であれば縦壁確認
                    KabeTypeChk = 1
                ElseIf buf_ShiftY <= kb_x And buf_ShiftX > kb_x And buf_ShiftX < kb_y Then  '範囲内であれば横壁確認
                    KabeTypeChk = 2
                ElseIf buf_ShiftX >= kb_y And buf_ShiftY > kb_x And buf_ShiftY < kb_y Then   '範囲内であれば縦壁確認
                    ' The right band belongs to the next column's left line, hence MPosX + 1;
                    ' shift (14, 7) with 16-pixel cells lands here.
                    KabeTypeChk = 1
                    MPosX = MPosX + 1
                ElseIf buf_ShiftY >= kb_y And buf_ShiftX > kb_x And buf_ShiftX < kb_y Then  '範囲内であれば横壁確認
                    ' Likewise the bottom band is the next row's top line, hence MPosY + 1.
                    KabeTypeChk = 2
                    MPosY = MPosY + 1
                End If

                '範囲外選択の場合はリセット処理
                If MPosX < 0 Or MPosY < 0 Then
                    ' A negative cell index means the point was at least a full cell left of or
                    ' above the grid; clearing KabeTypeChk sends it to the miss branch below.
                    MPosX = -1
                    MPosY = -1
                    KabeTypeChk = 0
                End If

                '壁型の場合のみ処理
                If KabeTypeChk <> 0 Then
                    ' Vertical wall lines number one more than the visible columns, so X may reach
                    ' mapscreen_size_x + 1 while Y stops at mapscreen_size_y; horizontal walls
                    ' swap the two limits.
                    Select Case KabeTypeChk
                        Case 1  '1=縦壁
                            '値域越え防止処理（１マスバージョン）
                            '縦壁 X座標の最大にはみ出していた場合の修正(壁型なら-1しない)
                            If MPosX > mapscreen_size_x + 1 Then
                                MPosX = mapscreen_size_x + 1
                            End If
                            '縦壁 Y座標の最大にはみ出していた場合の修正(壁型なら-1しない)
                            If MPosY > mapscreen_size_y Then
                                MPosY = mapscreen_size_y
                            End If
                            ' Adding the window origin turns the screen cell into a map
                            ' coordinate: screen column 3 with map_pos_x 10 gives map column 13.
                            MPosX = MPosX + map_pos_x
                            MPosY = MPosY + map_pos_y
                        Case 2  '2=横壁
                            '値域越え防止処理（１マスバージョン）
                            '横壁 X座標の最大にはみ出していた場合の修正(壁型なら-1しない)
                            If MPosX > mapscreen_size_x Then
                                MPosX = mapscreen_size_x
                            End If
                            '横壁 Y座標の最大にはみ出していた場合の修正(壁型なら-1しない)
                            If MPosY > mapscreen_size_y + 1 Then
                                MPosY = mapscreen_size_y + 1
                            End If
                            MPosX = MPosX + map_pos_x
                            MPosY = MPosY + map_pos_y
                    End Select
                Else
                    ' A miss reports 9999 for both coordinates, leaves KabeTypeChk at 1 and
                    ' returns False, so callers have to test the result before using MPosX and
                    ' MPosY.
                    MPosX = 9999
                    MPosY = 9999
                    KabeTypeChk = 1
                    TempRet = False  'MPosX,MPosYの値が範囲外となっていればFALSEにして終了
                End If

        'ここまでが共通処理
            Case 1, 2, 3 'アイテムパネル処理１（アイテムパネルの表示・入力チェック・１マス限定処理）
                ' The cell is split into quarters at its half size; 0 marks the near (left or top)
                ' half and 1 the far half.
                If buf_ShiftX < (MapPartsSize \ 2) Then
                    MasuPlus_X = 0
                Else
                    MasuPlus_X = 1
                End If
                If buf_ShiftY < (MapPartsSize \ 2) Then
                    MasuPlus_Y = 0
                Else
                    MasuPlus_Y = 1
                End If
                '１マス限定処理
                If MasuPlus_X = 0 And MasuPlus_Y = 0 Then
                    ' In each quarter the two nearest edges are compared and the losing axis is
                    ' set to -1, so one MasuPlus value ends as -1 and the other names the edge: X
                    ' 0 left, X 1 right, Y 0 top, Y 1 bottom. Ties always pick the top or bottom
                    ' edge.
                    If buf_ShiftX < buf_ShiftY Then
                        MasuPlus_Y = -1
                    Else
                        MasuPlus_X = -1
                    End If
                End If
                ' These blocks run in sequence, but once one axis is -1 no later pair can match,
                ' so only one block acts.
                If MasuPlus_X = 0 And MasuPlus_Y = 1 Then
                    ' Mirroring turns the Y shift into the distance from the bottom edge: with
                    ' 16-pixel cells, shift (3, 10) becomes (3, 5), the left edge is nearer and
                    ' MasuPlus_Y becomes -1.
                    buf_ShiftY = MapPartsSize - buf_ShiftY - 1
                    If buf_ShiftX < buf_ShiftY Then
                        MasuPlus_Y = -1
                    Else
                        MasuPlus_X = -1
                    End If
                End If
                If MasuPlus_X = 1 And MasuPlus_Y = 0 Then
                    ' Here the X shift is mirrored into the distance from the right edge before
                    ' the comparison.
                    buf_ShiftX = MapPartsSize - buf_ShiftX - 1
                    If buf_ShiftX < buf_ShiftY Then
                        MasuPlus_Y = -1
                    Else
                        MasuPlus_X = -1
                    End If
                End If
                If MasuPlus_X = 1 And MasuPlus_Y = 1 Then
                    ' In the lower-right quarter the raw shifts are compared directly, because the
                    ' larger shift is the one nearer its far edge.
                    If buf_ShiftX > buf_ShiftY Then
                        MasuPlus_Y = -1
                    Else
                        MasuPlus_X = -1
                    End If
                End If
                '値域越え防止
                If MPosX > mapscreen_size_x Then
                    ' Unlike the wall path, this clamping also raises negative cells to 0, so
                    ' every point yields a cell inside the window and the call returns True.
                    MPosX = mapscreen_size_x
                End If
                If MPosY > mapscreen_size_y Then
                    MPosY = mapscreen_size_y
                End If
                If MPosX < 0 Then
                    MPosX = 0
                End If
                If MPosY < 0 Then
                    MPosY = 0
                End If
                MPosX = MPosX + map_pos_x
                MPosY = MPosY + map_pos_y

        End Select
        Get_MapScreen_XY_Pos = TempRet
    End Function


    '================================================================================
    '   Name : ItemPut_Print(アイテム設置印刷)
    '---------------------------Item_put_print-----------------------------------------------
    '   Content :
    '
    '   argument: [int Map_Y]　: Ｙ座標
    '             [int Map_X]　: X座標
    '             [int sw]    　: 種類（分からなければ０）
    '--------------------------------------------------------------------------------
    '   return:
    '--------------------------------------------------------------------------------
    '   effect:
    '                   4
    '=====================================
    '                  3  2  1
    '
    '
    '                5  6  7
    '                   8
    ' 5 or 6 or 7 が MapScreen_Print に渡す数値（syu）になる
    '================================================================================
    Friend Sub ItemPut_Print(ByVal Map_Y As Integer, ByVal Map_X As Integer, ByVal sw As Integer)
        '   印刷処理をする
        Select Case sw
            ' Each direction repaints four areas around the point through MapScreen_Print, each
            ' given as two (y, x) corners plus a kind, in the order 2, 7, 6, 5; the directions
            ' differ only in how far each area reaches from the point.
            Case 0  '東
                MapScreen_Print((Map_Y), (Map_X - 1), (Map_Y), (Map_X + 1), 2)
                MapScreen_Print((Map_Y - 1), (Map_X - 1), (Map_Y + 1), (Map_X + 1), 7)
                MapScreen_Print((Map_Y), (Map_X - 2), (Map_Y + 1), (Map_X + 1), 6)
                MapScreen_Print((Map_Y - 1), (Map_X - 2), (Map_Y + 2), (Map_X + 2), 5)
            Case 1  '北
                MapScreen_Print((Map_Y - 1), (Map_X), (Map_Y + 1), (Map_X), 2)
                MapScreen_Print((Map_Y - 2), (Map_X), (Map_Y + 1), (Map_X + 1), 7)
                MapScreen_Print((Map_Y - 1), (Map_X - 1), (Map_Y + 1), (Map_X + 1), 6)
                MapScreen_Print((Map_Y - 2), (Map_X - 1), (Map_Y + 2), (Map_X + 2), 5)
            Case 2  '西
                ' Values 2, 3 and 4 pass the same areas, starting from the single cell itself; an
                ' sw outside 0 to 6 repaints nothing.
                MapScreen_Print((Map_Y), (Map_X), (Map_Y), (Map_X), 2)
                MapScreen_Print((Map_Y - 1), (Map_X), (Map_Y + 1), (Map_X + 1), 7)
                MapScreen_Print((Map_Y), (Map_X - 1), (Map_Y + 1), (Map_X + 1), 6)
                MapScreen_Print((Map_Y - 1), (Map_X - 1), (Map_Y + 2), (Map_X + 2), 5)
            Case 3  '南
                MapScreen_Print((Map_Y), (Map_X), (Map_Y), (Map_X), 2)
                MapScreen_Print((Map_Y - 1), (Map_X), (Map_Y + 1), (Map_X + 1), 7)
                MapScreen_Print((Map_Y), (Map_X - 1), (Map_Y + 1), (Map_X + 1), 6)
                MapScreen_Print((Map_Y - 1), (Map_X - 1), (Map_Y + 2), (Map_X + 2), 5)
            Case 4  '南
                MapScreen_Print((Map_Y), (Map_X), (Map_Y), (Map_X), 2)
                MapScreen_Print((Map_Y - 1), (Map_X), (Map_Y + 1), (Map_X + 1), 7)
                MapScreen_Print((Map_Y), (Map_X - 1), (Map_Y + 1), (Map_X + 1), 6)
                MapScreen_Print((Map_Y - 1), (Map_X - 1), (Map_Y + 2), (Map_X + 2), 5)
            Case 5  '北東
                ' The diagonal cases start from the 3-by-3 block around the point rather than one
                ' row or column and reach one cell further.
                MapScreen_Print((Map_Y - 1), (Map_X - 1), (Map_Y + 1), (Map_X + 1), 2)
                MapScreen_Print((Map_Y - 2), (Map_X - 1), (Map_Y + 2), (Map_X + 1), 7)
                MapScreen_Print((Map_Y - 1), (Map_X - 2), (Map_Y + 2), (Map_X + 1), 6)
                MapScreen_Print((Map_Y - 2), (Map_X - 2), (Map_Y + 2), (Map_X + 3), 5)
            Case 6  '西北
                MapScreen_Print((Map_Y - 1), (Map_X - 1), (Map_Y + 1), (Map_X + 1), 2)
                MapScreen_Print((Map_Y - 2), (Map_X - 1), (Map_Y + 1), (Map_X + 2), 7)
                MapScreen_Print((Map_Y - 1), (Map_X - 2), (Map_Y + 1), (Map_X + 2), 6)
                MapScreen_Print((Map_Y - 2), (Map_X - 2), (Map_Y + 2), (Map_X + 3), 5)
        End Select
    End Sub

    '================================================================================
    '   Name : MessageIndex_Set(メッセージインデックスセット)
    '--------------------------------------------------------------------------------
    '   Content : Set the number of messages.
    '             メッセージの数をセットする。
    '
    '   argument:
    '--------------------------------------------------------------------------------
    '   Caution :
    '================================================================================
    Friend Sub MessageIndex_Set()
        ' The grid is cleared for every floor up to Floor_Max, including index MapXY_Max + 1,
        ' before counting, so no counts carry over from an earlier call.
        Dim lp1 As Integer, lp2 As Integer, lp3 As Integer

        '初期化
        For lp1 = 0 To Floor_Max  '0～19フロアー分ループ
            '（ローカル処理）この階にこのポイントにメッセージ何個あるかしらべるデータをオール０にする
            For lp2 = 0 To MapXY_Max + 1
                For lp3 = 0 To (MapXY_Max + 1)
                    MessageIndex(lp1, lp2, lp3) = 0
                Next lp3
            Next lp2
        Next lp1
        'インデックスプラス処理
        For lp1 = 0 To map_max_floor  '0～19フロアー分ループ
            '（ローカル処理）この階にこのポイントにメッセージ何個あるかしらべる
            For lp2 = 0 To MessageDataMax
                ' Slots holding 9999, the empty marker written by MapData_AllErases, are skipped;
                ' every other slot adds one to its cell, so two messages on one cell give a count
                ' of 2.
                If MessageDataXY(lp1, lp2, 0) <> 9999 Then
                    ' Element 1 of a slot is used as the row index and element 0 as the column,
                    ' the same (floor, y, x) order the wall arrays are indexed in.
                    MessageIndex(lp1, MessageDataXY(lp1, lp2, 1), MessageDataXY(lp1, lp2, 0)) = _
                    MessageIndex(lp1, MessageDataXY(lp1, lp2, 1), MessageDataXY(lp1, lp2, 0)) + 1
                End If
            Next lp2
        Next lp1

    End Sub

    '================================================================================
    '   Name : MapData_AllErases(マップデータオールイレイス)
    '--------------------------------------------------------------------------------
    '   Content : Initialize all map information.
    '             マップ情報のオールイレイス初期化を行う。
    '
    '   argument:
    '--------------------------------------------------------------------------------
    '   Caution : ジョブは以下の通り
    '             * Mapの数値の初期化
    '             * ファイル名の欄初期化
    '             * Map名の初期化
    '             * フロア名の初期化
    '             * フロア位置情報の初期化
    '             * 全メッセージデータの初期化
    '             * マップ座標に張り付いているインデックス数の初期化
    '             * マップデータの初期化
    '             * 外部ファイル指定の初期化
    '================================================================================
    Private Sub MapData_AllErases()
        Dim lp1 As Integer
        Dim lp2 As Integer
        Dim lp3 As Integer

        now_FileName = ""  'ファイル名
        '=========================================================================================================
        '   マップ上のデータの全初期化
        '=========================================================================================================
        'マップの数値の初期化
        'ファイル全体に関する共通データの初期化
        'Map名の初期化
        'フロア名の初期化
        'フロア位置情報の初期化
        Select Case set_lng
            ' set_lng 1 selects the English defaults; every other value gives the Japanese ones.
            Case 1
                MapName = "Labyrinth of unknown"
            Case Else
                MapName = "名称不明の迷宮"
        End Select
        ' All Floor_Max + 1 floors are reset, not only those in use, so every floor's settings
        ' return to defaults.
        For lp1 = 0 To Floor_Max
            'フロア名の初期化

            Select Case set_lng
                Case 1
                    ' Floor names are 1-based: index 0 becomes "Floor 1" or "1階".
                    FloorName(lp1) = "Floor " & CStr(lp1 + 1)
                Case Else
                    FloorName(lp1) = CStr(lp1 + 1) & "階"
            End Select
            'フロア基準位置補正
            FloorCenterCorrection(lp1, 0) = 0
            FloorCenterCorrection(lp1, 1) = 0
            'フロア座標補正
            FloorOffset(lp1, 0) = 0
            FloorOffset(lp1, 1) = 0
            '床のXY方式
            Floor_XY_Type(lp1) = 0
        Next lp1

        'メッセージデータのオールイレイス
        For lp1 = 0 To Floor_Max
            For lp2 = 0 To MessageDataMax
                'メッセージの名称
                MessageData(lp1, lp2) = ""
                'メッセージ情報のクリア
                MessageDataXY(lp1, lp2, 0) = 9999
                MessageDataXY(lp1, lp2, 1) = 9999
            Next lp2
        Next lp1
        'マップに張り付いているインデックスをリセットする
        for lp2 = 0 To floor_max
            for lp1 = 0 To MapXY_Max
                for lp3 = 0 To MapXY_Max
                    'メッセージ数のクリア
                    MessageIndex(lp2, lp1, lp3) = 0

                Next lp3
            Next lp1
        next lp2


        'マップのオールイレイス
        'MapDataの初期化
        'データエリア整理１
        For lp2 = 0 To Floor_Max
            ' The vertical wall array gets one extra column (up to MapXY_Max + 2) and the
            ' horizontal one an extra row, matching the additional wall line Get_MapScreen_XY_Pos
            ' allows beyond the last cell; the floor, space, object and text arrays are square.
            For lp1 = 0 To MapXY_Max + 1
                For lp3 = 0 To MapXY_Max + 2
                    '壁情報削除
                    mapdata_kabe_tate(lp2, lp1, lp3) = 0
                Next lp3
            Next lp1
        Next lp2
        'データエリア整理２
        For lp2 = 0 To Floor_Max
            For lp1 = 0 To MapXY_Max + 2
                For lp3 = 0 To MapXY_Max + 1
                    '壁情報削除
                    mapdata_kabe_yoko(lp2, lp1, lp3) = 0
                Next lp3
            Next lp1
        Next lp2
        'データエリア整理３
        For lp2 = 0 To Floor_Max
            For lp1 = 0 To MapXY_Max + 1
                For lp3 = 0 To MapXY_Max + 1
                    '床情報削除
                    mapdata_yuka(lp2, lp1, lp3) = False
                Next lp3
            Next lp1
        Next lp2
        'データエリア整理４
        For lp2 = 0 To Floor_Max
            For lp1 = 0 To MapXY_Max + 1
                For lp3 = 0 To MapXY_Max + 1
                    'スペース情報削除
                    mapdata_Space(lp2, lp1, lp3) = False
                Next lp3
            Next lp1
        Next lp2
        'データエリア整理５
        For lp2 = 0 To Floor_Max
            For lp1 = 0 To MapXY_Max + 1
                For lp3 = 0 To MapXY_Max + 1
                    'オブジェクト情報削除
                    mapdata_Object(lp2, lp1, lp3) = 0
                Next lp3
            Next lp1
        Next lp2
        'データエリア整理６
        For lp2 = 0 To Floor_Max
            For lp1 = 0 To MapXY_Max + 1
                For lp3 = 0 To MapXY_Max + 1
                    '文字情報削除
                    mapdata_moji(lp2, lp1, lp3) = ""
                Next lp3
            Next lp1
        Next lp2
        '外部ファイルになる部分の情報のオールイレイス(壁情報外部ファイル)
        Map_OutsideFile_Name = "Non"
        ' The map-wide and each per-floor external file name are set to the same string "Non".
        For lp1 = 0 To Floor_Max
            '外部ファイルになる部分の情報のオールイレイス(床情報外部ファイル)
            Floor_OutsideFile_Name(lp1) = "Non"
        Next lp1

    End Sub

    '================================================================================
    '   Name : AreaSelect(エリアセレクト)
    '--------------------------------------------------------------------------------
    '   Content : Specifying the operating area of the map.
    '             マップの操作するエリアの指定を行う。
    '
    '   argument: [Int32 Map_X]　: Ｘ座標
    '             [Int32 Map_Y]　: Ｙ座標
    '--------------------------------------------------------------------------------
    '   Caution : エリアセレクトとは
    '             マップ上のスタート位置からエンド位置までを囲った範囲を表す。
    '
    '--------------------------------------------------------------------------------
    '   effect  : マップに操作をしているという情報を反映する
    '================================================================================
    Private Sub AreaSelect(ByVal Map_X As Integer, ByVal Map_Y As Integer)
        Dim WorkLng As Integer
        ' now_StartOrEnd_State drives a two-click selection: 0 records the start through
        ' StartOrEnd_State_StartSet, 1 records the end and moves to 2; in state 2 or any other
        ' value a click does nothing here.
        Select Case now_StartOrEnd_State  'case 1の場合戻りがある為ANEじゃない
            Case 0  'スタートをセット
                StartOrEnd_State_StartSet(Map_X, Map_Y)  'スタート位置確定処理
            Case 1  'エンドをセット
                ' Passing 1 as ItemModeChk takes the item-panel path, which clamps the point into
                ' the window and returns True, so the end is always accepted and MPosX and MPosY
                ' hold map coordinates.
                If Get_MapScreen_XY_Pos(Map_X, Map_Y, 1, 0) = True Then
                    '値は取れている
                    'エンド座標のセット
                    now_End_X = MPosX
                    now_End_Y = MPosY
                    now_StartOrEnd_KabeType_End = KabeTypeChk
                    '大小協調処理
                    If now_Start_X > now_End_X Then
                        ' X and Y are ordered separately so the start holds the smaller values:
                        ' start (2, 8) and end (5, 3) become start (2, 3) and end (5, 8).
                        WorkLng = now_Start_X
                        now_Start_X = now_End_X
                        now_End_X = WorkLng
                    End If
                    If now_Start_Y > now_End_Y Then
                        WorkLng = now_Start_Y
                        now_Start_Y = now_End_Y
                        now_End_Y = WorkLng
                    End If
                    'ステータス２へ
                    now_StartOrEnd_State = 2
                    '文字盤リセット（ここではエンド待ちしてた為これを消す）
                    MessageBoard.Text = ""
                    ' The item panel is hidden and the cut/copy panel shown, so the next step acts
                    ' on the finished area.
                    ItemPanel.Visible = False
                    CutOrCopyPanel.Visible = True
                    '一括更新（スタート位置確定しメッセージを消した為。余分なものが残ってしまう可能性がある。)
                    MapScreen_Print(-255, -1, -1, -1, 0)
                End If
        End Select
    End Sub

End Class
