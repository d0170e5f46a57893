' Lays out the map editor's main window. It sizes the map canvas from the map dimensions and
' places the coordinate axes and scroll bars around it. It then places the parts list, control
' panel, key panel, message board, map name panel and floor coordinate-type controls relative to
' one another, and finally sizes the form. MainForm_set drives the whole pass after
' map_XY_Type_set has fixed three shared orientation flags, which decide which side the axes sit
' on and where the canvas starts. There are two layouts: a compact one when H600Mode_Sw is on,
' which puts the control panel beside the parts list to the right of the map, and a taller one
' that stacks it under the parts list.
Option Explicit On

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps the option index 0 to 7 onto the tooltip's AutoPopDelay in milliseconds, from 3000 (3
    ''' s) up to 30000 (30 s). For example, an index of 3 gives 10000, so a tip stays up for 10
    ''' seconds. Any other index reaches Case Else, which leaves the current delay unchanged.
    ''' </summary>
    Private Sub MesPopUpTime_Set()
        Select Case MessagePopUpTime_Num

            Case 0 : MsgToolTip.AutoPopDelay = 3000
            Case 1 : MsgToolTip.AutoPopDelay = 5000
            Case 2 : MsgToolTip.AutoPopDelay = 7000
            Case 3 : MsgToolTip.AutoPopDelay = 10000
            Case 4 : MsgToolTip.AutoPopDelay = 15000
            Case 5 : MsgToolTip.AutoPopDelay = 20000
            Case 6 : MsgToolTip.AutoPopDelay = 25000
            Case 7 : MsgToolTip.AutoPopDelay = 30000
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Centers TargetForm on the primary screen using integer halves of the spare width and height.
    ''' A 1920 by 1080 screen and an 800 by 600 form give the location (560, 240). A form larger
    ''' than the screen gets a negative offset, and only the primary screen's bounds are used,
    ''' whichever screen the form is on.
    ''' </summary>
    Private Function MoveWindowCenter(ByRef TargetForm As Form) As Long
        'ウィンドウを画面のセンターへ移動する 20150120追加

        Dim Ret As Long
        Dim w As Integer
        Dim h As Integer
        Dim sc_rect As Rectangle = Screen.PrimaryScreen.Bounds
        w = (sc_rect.Width - TargetForm.Width) \ 2
        h = (sc_rect.Height - TargetForm.Height) \ 2
        TargetForm.Location = New Point(w, h)
        Return Ret
    End Function

    ''' <summary>
    ''' Restores the three orientation flags from their Default_ counterparts; map_XY_Type_set uses
    ''' this for floors whose coordinate type is 0.
    ''' </summary>
    Private Sub map_XY_Type_DefaultSet()

        map_XY_Type = Default_map_XY_Type 'マップのXY座標タイプの設定(true=Y軸が上下・standard false=Y軸が上下反転) In MapScreen_set (Default_map_XY_Type 20151231)
        map_XY_Type_RorL = Default_map_XY_Type_RorL    'マップのXY座標タイプの設定(true=X軸が右にプラス・standard false=X軸が左にプラス) In MapScreen_set (Default_map_XY_Type_RorL 20160417)
        map_XY_Type_Center = Default_map_XY_Type_Center    'マップのXY座標タイプの設定(足して除して1を引く=中心0,0） 20160124 

    End Sub
    ''' <summary>
    ''' Sets map_XY_Type, map_XY_Type_RorL and map_XY_Type_Center from the coordinate type stored
    ''' for SetFloor. Types 1 to 4 are corner orientations with centering off. Types 1 and 3 keep
    ''' map_XY_Type True while 2 and 4 set it False. Types 1 and 2 keep map_XY_Type_RorL True while
    ''' 3 and 4 set it False. MainForm_set reads these flags to place the canvas and axes, so this
    ''' runs before any placement.
    ''' </summary>
    Private Sub map_XY_Type_set(ByVal SetFloor As Integer)
        '20220807 複数方向対応 

        Select Case Floor_XY_Type(SetFloor)

            Case 0
                map_XY_Type_DefaultSet()

            Case 1
                'LU
                map_XY_Type = True         'マップのXY座標タイプの設定(true=Y軸が上下・standard false=Y軸が上下反転) In MapScreen_set (Default_map_XY_Type 20151231)
                map_XY_Type_RorL = True    'マップのXY座標タイプの設定(true=X軸が右にプラス・standard false=X軸が左にプラス) In MapScreen_set (Default_map_XY_Type_RorL 20160417)
                map_XY_Type_Center = False    'マップのXY座標タイプの設定(足して除して1を引く=中心0,0） 20160124 

            Case 2
                'LD
                map_XY_Type = False         'マップのXY座標タイプの設定(true=Y軸が上下・standard false=Y軸が上下反転) In MapScreen_set (Default_map_XY_Type 20151231)
                map_XY_Type_RorL = True    'マップのXY座標タイプの設定(true=X軸が右にプラス・standard false=X軸が左にプラス) In MapScreen_set (Default_map_XY_Type_RorL 20160417)
                map_XY_Type_Center = False    'マップのXY座標タイプの設定(足して除して1を引く=中心0,0） 20160124 

            Case 3
                'RU
                map_XY_Type = True         'マップのXY座標タイプの設定(true=Y軸が上下・standard false=Y軸が上下反転) In MapScreen_set (Default_map_XY_Type 20151231)
                map_XY_Type_RorL = False    'マップのXY座標タイプの設定(true=X軸が右にプラス・standard false=X軸が左にプラス) In MapScreen_set (Default_map_XY_Type_RorL 20160417)
                map_XY_Type_Center = False    'マップのXY座標タイプの設定(足して除して1を引く=中心0,0） 20160124 

            Case 4
                'RD
                map_XY_Type = False         'マップのXY座標タイプの設定(true=Y軸が上下・standard false=Y軸が上下反転) In MapScreen_set (Default_map_XY_Type 20151231)
                map_XY_Type_RorL = False    'マップのXY座標タイプの設定(true=X軸が右にプラス・standard false=X軸が左にプラス) In MapScreen_set (Default_map_XY_Type_RorL 20160417)
                map_XY_Type_Center = False    'マップのXY座標タイプの設定(足して除して1を引く=中心0,0） 20160124 

            ' Case Else catches 5 and also negative or larger types, so any unexpected value turns
            ' all three flags on instead of keeping the previous ones.
            Case Else
                'Center
                map_XY_Type = True         'マップのXY座標タイプの設定(true=Y軸が上下・standard false=Y軸が上下反転) In MapScreen_set (Default_map_XY_Type 20151231)
                map_XY_Type_RorL = True    'マップのXY座標タイプの設定(true=X軸が右にプラス・standard false=X軸が左にプラス) In MapScreen_set (Default_map_XY_Type_RorL 20160417)
                map_XY_Type_Center = True    'マップのXY座標タイプの設定(足して除して1を引く=中心0,0） 20160124 

        End Select

    End Sub
    ''' <summary>
    ''' Runs the full layout pass for the current floor. It first fixes the orientation and sizes
    ''' the canvas, then places everything else in a fixed order. Each later control is positioned
    ''' from the Location, Width or Height of one placed before it, so reordering steps leaves
    ''' controls placed from stale coordinates. The form's own size is set last from the outermost
    ''' controls, and the coordinate-type dropdown is refilled at the very end.
    ''' </summary>
    Private Sub MainForm_set()

        Dim labeltext(5) As String
        Dim i As Integer
        Const SideSpaceW As Integer = 8

        ' nowPrintFloor_XY_Type keeps the raw type of the floor being laid out, while
        ' map_XY_Type_set turns that same type into the three orientation flags.
        nowPrintFloor_XY_Type = Floor_XY_Type(now_floor)

        map_XY_Type_set(now_floor)

        Dim H600Mode_Sw As Boolean
        ' The compact layout is chosen when the primary screen is at most 600 pixels tall, when
        ' H600Mode is 1, or when FontSizeBig_Type is anything other than 1; any one condition is
        ' enough.
        If Screen.PrimaryScreen.Bounds.Height <= 600 Or H600Mode = 1 Or FontSizeBig_Type <> 1 Then
            H600Mode_Sw = True
        Else
            H600Mode_Sw = False
        End If

        '縦マップの場合はマップスクロールバーの幅をたす
        Dim MapY_scroll_sw As Integer
        ' MapY_scroll_sw becomes the canvas's left margin when the Y axis is on the left. If the
        ' map has more rows than the canvas shows, it is 40 for 16-pixel parts and 48 otherwise;
        ' when every row fits, it is 24.
        If map_max_y > mapscreen_size_y Then
            If MapPartsSize = 16 Then
                MapY_scroll_sw = 40 'マップスクロールバーの幅(標準16×16) 
            Else
                MapY_scroll_sw = 48 'マップスクロールバーの幅(標準24×16) 
            End If
        Else
            MapY_scroll_sw = 24 'マップスクロールバーの幅(標準16×16) 
        End If

        'マップスクロールバーの高さ 20150307追加
        Dim MapX_scroll_sw As Integer
        ' MapX_scroll_sw is only added to the form width at the end of the pass.
        MapX_scroll_sw = 24 'マップスクロールバーの幅(標準16×16) 

        ' Added below the lowest control when the form height is computed.
        Dim MapScreenButtonSpaceY As Integer = 40    'フォーム下の余白

        ' EditerScreen_Set has to come first, because it resizes MapScreen and the Width and
        ' Height read just below depend on that.
        Call EditerScreen_Set() 'エディター幅を設定(サイズ変更)
        Call MapScreen_Print(-255, -1, -1, -1, 0)
        ' These copies are raised to at least 330 by 330 right after being read. MapScreen keeps
        ' its real size, but the panels, key panel and message board are placed and sized from the
        ' clamped values. For example, a 200-pixel-wide canvas still gets a 330-pixel-wide key
        ' panel.
        Dim MapScreen_W As Integer = MapScreen.Width
        Dim MapScreen_H As Integer = MapScreen.Height

        Dim MapScreen_PosY As Integer

        '最低見えるサイズ
        If MapScreen_W < 330 Then MapScreen_W = 330
        If MapScreen_H < 330 Then MapScreen_H = 330


        '方向パターンで変更
        If map_XY_Type = True Then
            ' When map_XY_Type is False, MapAxis_Set puts the 16-pixel-tall Axis_X above the
            ' canvas. The canvas top of 48 lets that axis land at Y 32, the same top a canvas has
            ' when the axis is below it.
            MapScreen_PosY = 32 'マップ画像の画面上の位置  
        Else
            MapScreen_PosY = 48 'マップ画像の画面上の位置  
        End If

        If FontSizeBig_Type <> 1 Then
            ' Compact fonts lift the canvas 4 pixels in either orientation, giving 28 or 44.
            MapScreen_PosY -= 4 'マップ画像の画面上の位置  
        End If

        Dim MapScreen_PosX As Long
        ' With the Y axis on the left, MapAxis_Set places Axis_Y flush left of MapScreen, so the
        ' canvas starts MapY_scroll_sw pixels in; with the axis on the right, a 12-pixel margin is
        ' used instead.
        If map_XY_Type_RorL Then
            MapScreen_PosX = MapY_scroll_sw
        Else
            MapScreen_PosX = 12
        End If
        MapScreen.Location = New Point(MapScreen_PosX, MapScreen_PosY)

        ' MapScreen_Ex is hidden on every layout pass.
        MapScreen_Ex.Visible = False

        ' MapAxis_Set reads MapScreen's Location and size, so it has to follow the Location
        ' assignment above.
        Call MapAxis_Set() '座標軸のサイズ等設定 は必ずMapScreen.DrawPosition取得の前にコールしておく 201508062
        Call MapAxis_Print(-255, 0, 0, 0) '座標軸画像作成

        ' Map_ScrollBar_Set runs before the Value writes below, and its result later picks the gap
        ' under the canvas: 1 or 3 give 32 pixels, anything else gives 16, and both get 12 more.
        Dim MapscreenScroll_Length As Integer = Map_ScrollBar_Set()
        Dim MapscreenScroll_Space As Integer

        ' The skip flag is raised only for the two Value writes and lowered right after, so only
        ' these programmatic changes are marked for skipping.
        ScrollBar_ValueChange_SkipSw = True 'カスタマイズイベント生起時のスキップ処理のスイッチON 20160125 
        ' A ScrollBar throws ArgumentOutOfRangeException when Value is outside Minimum to Maximum,
        ' so these writes rely on the ranges Map_ScrollBar_Set has just set.
        MapX_ScrollBar.Value = map_pos_x
        MapY_ScrollBar.Value = map_pos_y

        ScrollBar_ValueChange_SkipSw = False 'カスタマイズイベント生起時のスキップ処理のスイッチOFF 20160125 

        Dim MapScrollLeft As Integer
        ' MapScrollLeft is computed only when the Y axis is on the right. It is then the right
        ' edge of whatever sits right of the canvas: the Y scroll bar if visible, otherwise the Y
        ' axis. With the axis on the left it stays 0, and every later use is on the RorL False
        ' paths.
        If map_XY_Type_RorL = False Then
            If MapY_ScrollBar.Visible = True Then
                MapScrollLeft = MapY_ScrollBar.Location.X + MapY_ScrollBar.Width
            Else
                MapScrollLeft = Axis_Y.Location.X + Axis_Y.Width
            End If
        End If

        Dim MapItemList_PosX As Long
        Dim MapItemList_PosY As Long

        'アイテムリスト設定
        If H600Mode_Sw = True Then
            ' In the compact layout the control panel sits between the canvas and the parts list.
            ' The list's X therefore skips the canvas, the panel and two 8-pixel gaps. A canvas at
            ' X 24 with clamped width 330 and a 160-wide panel puts ItemPanel at 24+330+8+160+8 =
            ' 530.
            If map_XY_Type_RorL = True Then
                MapItemList_PosX = MapScreen.Location.X + MapScreen_W + SideSpaceW + ControlSelectPanel.Width + SideSpaceW
            Else
                MapItemList_PosX = MapScrollLeft + SideSpaceW + ControlSelectPanel.Width + SideSpaceW
            End If
            MapItemList_PosY = MapScreen.Location.Y
        Else    'H600以外の時の設定 20150304
            ' In the other layout the control panel goes under the parts list, so only 16 pixels
            ' separate the list from the canvas.
            If map_XY_Type_RorL = True Then
                MapItemList_PosX = MapScreen.Location.X + MapScreen_W + SideSpaceW + SideSpaceW
            Else
                MapItemList_PosX = MapScrollLeft + SideSpaceW + SideSpaceW
            End If
            MapItemList_PosY = MapScreen.Location.Y
        End If
        ' CutOrCopyPanel shares this spot and is hidden further down.
        ItemPanel.Location = New Point(MapItemList_PosX, MapItemList_PosY)

        'おじゃまコマンドと同じ場所に移動 20150301
        CutOrCopyPanel.Location = New Point(MapItemList_PosX, MapItemList_PosY)

        ' FontSizeBig_Type 1 restores the parts list from sizes and coordinates stored in fields.
        ' Any other value recomputes the list, its wall-style row and its page controls from the
        ' icon area, stacking each row under the previous one.
        If FontSizeBig_Type = 1 Then

            'アイテムリストサイズ設定
            ItemList.Width = Me.ItemList_W
            ItemList.Height = Me.ItemList_H
            ItemList.Location = New Point(ItemList_X, ItemList_Y)

            'アイテムリストの背景サイズ設定
            ItemList_Back.Width = Me.ItemList_Back_W
            ItemList_Back.Height = Me.ItemList_Back_H
            ItemList_Back.Location = New Point(ItemList_Back_X, ItemList_Back_Y)

            'アイテムリストのその他パーツのサイズの設定
            KabeStyleImage.Width = 16
            KabeStyleImage.Height = 16
            ItemList_PageDown_btn.Width = 16
            ItemList_PageDown_btn.Height = 16
            ItemList_PageUp_btn.Width = 16
            ItemList_PageUp_btn.Height = 16
            icon_page.Width = 80
            icon_page.Height = 16

            'パーツ一覧に壁種類パーツ追加
            Label_KabeStyle.Location = New Point(Label_KabeStyle_X, Label_KabeStyle_Y)
            KabeStyleImage.Location = New Point(KabeStyleImage_X, KabeStyleImage_Y)

            'アイテムリストのその他パーツの座標の設定
            ItemList_Page.Location = New Point(ItemList_Page_X, ItemList_Page_Y)
            ItemList_PageDown_btn.Location = New Point(ItemList_PageDown_btn_X, ItemList_PageDown_btn_Y)
            ItemList_PageUp_btn.Location = New Point(ItemList_PageUp_btn_X, ItemList_PageUp_btn_Y)
            icon_page.Location = New Point(icon_page_X, icon_page_Y)

            'パーツ一覧の外枠のサイズ（枠) 
            ItemPanel.Width = ItemPanel_W
            ItemPanel.Height = ItemPanel_H '<<20220802
        Else
            'アイテムリストサイズや座標やリストの並びも変えた 20151203
            Dim ItemList_PosX As Integer

            ' The list reaches the lower-right icon position plus one 16-pixel icon and a small
            ' margin. An icon corner at (200, 120) gives a 220 by 138 list at (5, 5), with its
            ' backing 4 pixels larger at (3, 3).
            ItemList.Width = CInt(Me.ItemPanel_IconRightDownPos_X + 16 + 4)
            ItemList.Height = CInt(Me.ItemPanel_IconRightDownPos_Y + 16 + 2)
            ItemList.Location = New Point(5, 5)

            'アイテムリストの背景サイズ設定
            ItemList_Back.Width = ItemList.Width + 4
            ItemList_Back.Height = ItemList.Height + 4
            ItemList_Back.Location = New Point(3, 3)

            'アイテムリストのその他パーツのサイズの設定
            KabeStyleImage.Width = 16
            KabeStyleImage.Height = 16
            ItemList_PageDown_btn.Width = 16
            ItemList_PageDown_btn.Height = 16
            ItemList_PageUp_btn.Width = 16
            ItemList_PageUp_btn.Height = 16
            icon_page.Width = 80
            icon_page.Height = 16

            'パーツ一覧に壁種類パーツ追加
            ItemList_PosX = ItemList.Location.X + (ItemList.Width \ 2) - ((Label_KabeStyle.Width + KabeStyleImage.Width) \ 2)
            MapItemList_PosY = ItemList.Location.Y + ItemList.Height + 10
            Label_KabeStyle.Location = New Point(ItemList_PosX, MapItemList_PosY)
            ItemList_PosX += Label_KabeStyle.Width
            KabeStyleImage.Location = New Point(ItemList_PosX, MapItemList_PosY)


            'ページ切替ボタンの座標 20160124
            ItemList_PosX = ItemList.Location.X + (ItemList.Width \ 2) - (ItemList_Page.Width \ 2) - ItemList_PageDown_btn.Width

            ' The row goes below the wall-style label using at least 16 pixels of height, so a
            ' short label cannot let it overlap the 16-pixel image beside the label.
            If Label_KabeStyle.Height >= 16 Then
                MapItemList_PosY = Label_KabeStyle.Location.Y + Label_KabeStyle.Height + 8
            Else
                MapItemList_PosY = Label_KabeStyle.Location.Y + 16 + 8
            End If
            ItemList_PageDown_btn.Location = New Point(ItemList_PosX, MapItemList_PosY)

            ' Moving right by the down button and the label width reaches the up button's X.
            ' Stepping back by the label width gives the label's own X, and the label is raised 2
            ' pixels above the buttons.
            ItemList_PosX += ItemList_PageDown_btn.Width + ItemList_Page.Width
            ItemList_PageUp_btn.Location = New Point(ItemList_PosX, MapItemList_PosY)
            ItemList_PosX -= ItemList_Page.Width : MapItemList_PosY = MapItemList_PosY - 2
            ItemList_Page.Location = New Point(ItemList_PosX, MapItemList_PosY)

            'ページ番号の座標
            ItemList_PosX = ItemList.Location.X + (ItemList.Width \ 2) - (icon_page.Width \ 2)
            MapItemList_PosY = MapItemList_PosY + ItemList_Page.Height + 4

            icon_page.Location = New Point(ItemList_PosX, MapItemList_PosY)

            'パーツ一覧の外枠のサイズ（枠) （ページコントロール下追加）
            ItemPanel.Width = ItemList.Width + 14
            ItemPanel.Height = icon_page.Location.Y + icon_page.Height + 8

        End If

        'パーツリストの変更ボタン 20190213
        CutOrCopyPanel.Visible = False

        ' The reorder buttons hang off ItemPanel's right edge, 16 and 32 pixels below its top, and
        ' show only while ItemList_RearrangementMode is on.
        MapItemList_PosX = ItemPanel.Location.X + ItemPanel.Width
        MapItemList_PosY = ItemPanel.Location.Y + 16
        PartsList_UpBtn.Location = New Point(MapItemList_PosX, MapItemList_PosY)
        MapItemList_PosX = ItemPanel.Location.X + ItemPanel.Width
        MapItemList_PosY = ItemPanel.Location.Y + 32
        PartsList_DownBtn.Location = New Point(MapItemList_PosX, MapItemList_PosY)
        PartsList_UpBtn.Visible = ItemList_RearrangementMode
        PartsList_DownBtn.Visible = ItemList_RearrangementMode
        '左側座標設定
        If H600Mode_Sw = True Then
            ' The compact layout puts the control panel right of the canvas, or right of
            ' MapScrollLeft, at the canvas top, in the gap left before the parts list. The other
            ' layout stacks it 10 pixels under ItemPanel.
            If map_XY_Type_RorL = True Then
                MapItemList_PosX = MapScreen.Location.X + MapScreen_W + +SideSpaceW
            Else
                MapItemList_PosX = MapScrollLeft + SideSpaceW
            End If
            MapItemList_PosY = MapScreen.Location.Y
        Else    'H600以外の時の設定 20150304
            MapItemList_PosX = ItemPanel.Location.X
            MapItemList_PosY = ItemPanel.Location.Y + ItemPanel.Height + 10
        End If
        'コントロールパネル座標
        ControlSelectPanel.Location = New Point(MapItemList_PosX, MapItemList_PosY)

        Dim ControlSelectPanel_PosX As Long
        Dim ControlSelectPanel_PosY As Long
        Dim Label_NowPos_PosX As Long
        Dim Label_NowPos_PosY As Long
        Dim NowPosTargetBtn_PosY As Long

        ' The row under the control panel starts 4 pixels below it in the compact layout and 8 in
        ' the other.
        ControlSelectPanel_PosX = ControlSelectPanel.Location.X
        If H600Mode_Sw = True Then
            ControlSelectPanel_PosY = ControlSelectPanel.Location.Y + ControlSelectPanel.Height + 4
        Else    'H600以外の時の設定 20150304
            ControlSelectPanel_PosY = ControlSelectPanel.Location.Y + ControlSelectPanel.Height + (8)
        End If

        ' set_lng 1 stacks the button and its label; other values put the label to its right.
        ' Stacked, the button rises by a third of its height: a 21-pixel button on a row at Y 300
        ' sits at 293, with its label at 314. Side by side, the label drops by height/3.5, which
        ' is CInt(6) = 6 pixels for the same button.
        Select Case set_lng
            Case 1
                'EN
                NowPosTargetBtn_PosY = CLng(ControlSelectPanel_PosY - NowPosTargetBtn.Height / 3)
                NowPosTargetBtn.Location = New Point(ControlSelectPanel_PosX, NowPosTargetBtn_PosY)
                Label_NowPos_PosX = ControlSelectPanel_PosX
                Label_NowPos_PosY = NowPosTargetBtn_PosY + NowPosTargetBtn.Height
            Case Else
                'JP
                'Now Pos
                NowPosTargetBtn.Location = New Point(ControlSelectPanel_PosX, ControlSelectPanel_PosY)
                Label_NowPos_PosX = ControlSelectPanel_PosX + NowPosTargetBtn.Width + 4
                Label_NowPos_PosY = ControlSelectPanel_PosY + CInt(NowPosTargetBtn.Height / 3.5)
        End Select

        NowPosTargetBtn_Label.Location = New Point(Label_NowPos_PosX, Label_NowPos_PosY)

        'ファンクションキーパネルのサイズ
        Call FunctionKey_PartsList_Set()

        ' FunctionKey_PartsList_Set has just fixed its size. The list goes under the canvas using
        ' the clamped height. With the canvas at Y 32, a clamped height of 400 and a scroll length
        ' of 1, the gap is 32+12 = 44 and the list lands at Y 476.
        If FunctionKey_PanelPrintSw = True Then
            If MapscreenScroll_Length = 1 Or MapscreenScroll_Length = 3 Then
                MapscreenScroll_Space = 32
            Else
                MapscreenScroll_Space = 16
            End If
            MapscreenScroll_Space = MapscreenScroll_Space + 12
            ControlSelectPanel_PosX = MapScreen.Location.X
            ControlSelectPanel_PosY = MapScreen.Location.Y + MapScreen_H + MapscreenScroll_Space
            FunctionKey_PartsList.Location = New Point(ControlSelectPanel_PosX, ControlSelectPanel_PosY)
            FunctionKey_PartsList.Visible = True
        Else
            FunctionKey_PartsList.Visible = False
        End If

        ' The key panel has three placements. In the compact layout it goes under NowPosTargetBtn
        ' with the control panel's width. Otherwise it goes under the function key list when that
        ' is shown, or else where that list would have gone under the canvas. Each placement is 64
        ' pixels tall and calls KeyArrow_Set with the first entry of MapMove_KeyConfigType.
        If Key_Panel_Sw = True Then
            If H600Mode_Sw = True Then
                Key_Panel.Width = ControlSelectPanel.Width
                Key_Panel.Height = 64
                ControlSelectPanel_PosX = ControlSelectPanel.Location.X
                ControlSelectPanel_PosY = NowPosTargetBtn.Location.Y + NowPosTargetBtn.Height
                Key_Panel.Location = New Point(ControlSelectPanel_PosX, ControlSelectPanel_PosY)
                Call KeyArrow_Set(MapMove_KeyConfigType(0))
                Key_Panel.Visible = True
            Else
                If FunctionKey_PanelPrintSw = True Then
                    Key_Panel.Width = MapScreen_W
                    Key_Panel.Height = 64
                    ControlSelectPanel_PosX = MapScreen.Location.X
                    ControlSelectPanel_PosY = FunctionKey_PartsList.Location.Y + FunctionKey_PartsList.Height + 8
                    Key_Panel.Location = New Point(ControlSelectPanel_PosX, ControlSelectPanel_PosY)
                    Call KeyArrow_Set(MapMove_KeyConfigType(0))
                    Key_Panel.Visible = True
                Else
                    If MapscreenScroll_Length = 1 Or MapscreenScroll_Length = 3 Then
                        MapscreenScroll_Space = 32
                    Else
                        MapscreenScroll_Space = 16
                    End If
                    MapscreenScroll_Space = MapscreenScroll_Space + 12
                    Key_Panel.Width = MapScreen_W
                    Key_Panel.Height = 64
                    ControlSelectPanel_PosX = MapScreen.Location.X
                    ControlSelectPanel_PosY = MapScreen.Location.Y + MapScreen_H + MapscreenScroll_Space
                    Key_Panel.Location = New Point(ControlSelectPanel_PosX, ControlSelectPanel_PosY)
                    Call KeyArrow_Set(MapMove_KeyConfigType(0))
                    Key_Panel.Visible = True
                End If
            End If
        Else
            Key_Panel.Visible = False
        End If

        'メッセージボード
        MessageBoard.Width = MapScreen_W - MousePoint_XY.Width - 2

        ' MessageBoard's width is the clamped canvas width less MousePoint_XY and a 2-pixel gap,
        ' and MousePoint_XY is later placed right after it, so the pair spans the clamped width.
        ' In the compact layout the key panel is in the right column, so the board only clears the
        ' function key list or the canvas. In the other layout it also goes under the key panel
        ' when that is on.
        If H600Mode_Sw = True Then  'サイズ縮小時場所移動実行 20160411
            MapItemList_PosX = MapScreen.Location.X
            If FunctionKey_PanelPrintSw = True Then
                MapItemList_PosY = FunctionKey_PartsList.Location.Y + FunctionKey_PartsList.Height + 16
            Else
                If MapscreenScroll_Length = 1 Or MapscreenScroll_Length = 3 Then
                    MapscreenScroll_Space = 32
                Else
                    MapscreenScroll_Space = 16
                End If
                MapscreenScroll_Space = MapscreenScroll_Space + 12
                MapItemList_PosY = MapScreen.Location.Y + MapScreen_H + MapscreenScroll_Space
            End If
            MessageBoard.Location = New Point(MapItemList_PosX, MapItemList_PosY)
        Else
            MapItemList_PosX = MapScreen.Location.X
            If Key_Panel_Sw = False Then
                If FunctionKey_PanelPrintSw = True Then
                    MapItemList_PosY = FunctionKey_PartsList.Location.Y + FunctionKey_PartsList.Height + 16
                    MessageBoard.Location = New Point(MapItemList_PosX, MapItemList_PosY)
                Else
                    If MapscreenScroll_Length = 1 Or MapscreenScroll_Length = 3 Then
                        MapscreenScroll_Space = 32
                    Else
                        MapscreenScroll_Space = 16
                    End If
                    MapscreenScroll_Space = MapscreenScroll_Space + 12
                    MapItemList_PosY = MapScreen.Location.Y + MapScreen_H + MapscreenScroll_Space
                    MessageBoard.Location = New Point(MapItemList_PosX, MapItemList_PosY)
                End If
            Else
                MapItemList_PosY = Key_Panel.Location.Y + Key_Panel.Height + 8
                MessageBoard.Location = New Point(MapItemList_PosX, MapItemList_PosY)
            End If
        End If

        'マップ名の左右位置 20140520
        '新バージョンマップ名と位置変更
        If H600Mode_Sw = True Then  'サイズ縮小時場所移動実行 20160411
            ' In the compact layout the map name panel goes under the parts list and spans the
            ' control panel, two 4-pixel gaps and the list. TargetScreenSize is how much narrower
            ' that is than the stored width MapNamePanel_W, and MapName_Text shrinks by the same
            ' amount. A stored width of 500 with a 150-wide panel and a 220-wide list gives
            ' 500-378 = 122.
            MapItemList_PosX = ControlSelectPanel.Location.X
            MapItemList_PosY = ItemPanel.Location.Y + ItemPanel.Height + 4
            Dim TargetScreenSize As Long
            TargetScreenSize = MapNamePanel_W - (ControlSelectPanel.Width + (2 * 4) + ItemPanel.Width)

            MapNamePanel.Width = ControlSelectPanel.Width + (2 * 4) + ItemPanel.Width
            MapName_Text.Width = MapName_Text_W - TargetScreenSize

            FloorMinus_btn.Width = 16
            FloorMinus_btn.Height = 16
            FloorPlus_btn.Width = 16
            FloorPlus_btn.Height = 16
            FloorName_DropDown_Btn.Width = 16
            FloorName_DropDown_Btn.Height = 16

            ' The floor pager is rebuilt as a row from the map name label's X: minus button,
            ' Floor_Page 16 pixels in, then the plus button after the page, with both buttons 2
            ' pixels lower than the page text.
            FloorMinus_btn.Location = New Point(Label_MapName_Text.Location.X, Floor_OutsideFile_txt.Location.Y + 2)
            Floor_Page.Location = New Point(Label_MapName_Text.Location.X + 16, Floor_OutsideFile_txt.Location.Y)
            FloorPlus_btn.Location = New Point(Floor_Page.Location.X + Floor_Page.Width, Floor_OutsideFile_txt.Location.Y + 2)

            Dim SideSpaceW_Long As Long
            ' The file textboxes start just after that row, at the minus button's X plus two
            ' 16-pixel buttons plus the page width. They stretch to the panel width less the open
            ' button and a 10-pixel margin, and the map file label is pulled to the textbox's left
            ' edge.
            SideSpaceW_Long = FloorMinus_btn.Location.X + 32 + Floor_Page.Width
            Map_OutsideFile_txt.Width = MapNamePanel.Width - SideSpaceW_Long - Map_OutsideFile_open_btn.Width - 10
            Map_OutsideFile_txt.Location = New Point(SideSpaceW_Long, Label_Map_OutsideFile_txt.Location.Y)

            Map_OutsideFile_open_btn.Location = New Point(Map_OutsideFile_txt.Location.X + Map_OutsideFile_txt.Width + 4, Map_OutsideFile_open_btn.Location.Y)

            Label_Map_OutsideFile_txt.Location = New Point(Map_OutsideFile_txt.Location.X - Label_Map_OutsideFile_txt.Width, Label_Map_OutsideFile_txt.Location.Y)

            ' FloorName_Text gives up the dropdown button's width so the button sits at its right
            ' edge. The floor file textbox and open button copy the map file ones, so both rows
            ' line up.
            FloorName_Text.Width = MapName_Text.Width - FloorName_DropDown_Btn.Width
            FloorName_DropDown_Btn.Location = New Point(FloorName_Text.Location.X + FloorName_Text.Width, FloorName_DropDown_Btn.Location.Y)

            Floor_OutsideFile_txt.Width = Map_OutsideFile_txt.Width
            Floor_OutsideFile_txt.Location = New Point(Map_OutsideFile_txt.Location.X, Floor_OutsideFile_txt.Location.Y)
            Floor_OutsideFile_open_btn.Location = New Point(Map_OutsideFile_open_btn.Location.X, Floor_OutsideFile_open_btn.Location.Y)

            Label_Floor_OutsideFile_txt.Visible = False 'ラベル"床ファイル"

        Else
            'JP
            If map_XY_Type_Center = True Then
                ' In center mode CenterCorrection_Panel sits just under the message board, so the
                ' name panel also skips its height.
                MapItemList_PosY = MessageBoard.Location.Y + MessageBoard.Height + CenterCorrection_Panel.Height + 12
            Else
                MapItemList_PosY = MessageBoard.Location.Y + MessageBoard.Height + 12
            End If

            ' Every width and X is first reset to its stored value, so shrinking from an earlier
            ' pass or from the compact layout is not carried over.
            MapNamePanel.Width = MapNamePanel_W
            MapName_Text.Width = MapName_Text_W
            Map_OutsideFile_txt.Width = Map_OutsideFile_txt_W
            FloorName_Text.Width = FloorName_Text_W
            Floor_OutsideFile_txt.Width = Floor_OutsideFile_txt_W

            Label_Map_OutsideFile_txt.Location = New Point(Label_Map_OutsideFile_txt_X, Label_Map_OutsideFile_txt.Location.Y)
            Map_OutsideFile_txt.Location = New Point(Map_OutsideFile_txt_X, Map_OutsideFile_txt.Location.Y)
            Map_OutsideFile_open_btn.Location = New Point(Map_OutsideFile_open_btn_X, Map_OutsideFile_open_btn.Location.Y)

            FloorName_DropDown_Btn.Location = New Point(FloorName_DropDown_Btn_X, FloorName_DropDown_Btn.Location.Y)

            FloorMinus_btn.Location = New Point(FloorMinus_btn_X, FloorMinus_btn_Y)
            Floor_Page.Location = New Point(Floor_Page_X, Floor_Page_Y)
            FloorPlus_btn.Location = New Point(FloorPlus_btn_X, FloorPlus_btn_Y)

            Label_Floor_OutsideFile_txt.Location = New Point(Label_Floor_OutsideFile_txt_X, Label_Floor_OutsideFile_txt.Location.Y)
            Floor_OutsideFile_txt.Location = New Point(Floor_OutsideFile_txt_X, Floor_OutsideFile_txt.Location.Y)
            Floor_OutsideFile_open_btn.Location = New Point(Floor_OutsideFile_open_btn_X, Floor_OutsideFile_open_btn.Location.Y)
            Label_Map_OutsideFile_txt.Visible = True
            Label_Floor_OutsideFile_txt.Visible = True

            ' With compact fonts the panel is narrowed to the real canvas width, not the 330
            ' floor. TargetScreenSize is the excess: it is taken from the textboxes, and the
            ' right-hand buttons move left by it. SideSpaceW_Long, the gap between the two labels,
            ' shifts the file labels and textboxes left and is added back to the textbox widths.
            ' Their right edges therefore move only by the excess: an excess of 120 and a gap of
            ' 40 move a label 40 left and shorten its textbox by 80.
            If FontSizeBig_Type <> 1 And MapNamePanel.Width > MapScreen.Width Then

                Dim SideSpaceW_Long As Long
                Dim TargetScreenSize As Long
                SideSpaceW_Long = Label_Map_OutsideFile_txt_X - Label_MapName_Text.Location.X
                TargetScreenSize = MapNamePanel.Width - MapScreen.Width
                MapName_Text.Width = MapName_Text.Width - TargetScreenSize
                Label_Map_OutsideFile_txt.Location = New Point(Label_Map_OutsideFile_txt_X - SideSpaceW_Long, Label_Map_OutsideFile_txt.Location.Y)

                Map_OutsideFile_txt.Width = Map_OutsideFile_txt_W - TargetScreenSize + SideSpaceW_Long

                Map_OutsideFile_txt.Location = New Point(Map_OutsideFile_txt_X - SideSpaceW_Long, Map_OutsideFile_txt.Location.Y)
                Map_OutsideFile_open_btn.Location = New Point(Map_OutsideFile_open_btn_X - TargetScreenSize, Map_OutsideFile_open_btn.Location.Y)

                FloorName_Text.Width = FloorName_Text_W - TargetScreenSize + 4
                FloorName_DropDown_Btn.Location = New Point(FloorName_DropDown_Btn_X - TargetScreenSize + 4, FloorName_DropDown_Btn.Location.Y)
                FloorMinus_btn.Location = New Point(FloorMinus_btn_X - TargetScreenSize + 4, FloorMinus_btn.Location.Y)
                Floor_Page.Location = New Point(Floor_Page_X - TargetScreenSize + 4, Floor_Page.Location.Y)
                FloorPlus_btn.Location = New Point(FloorPlus_btn_X - TargetScreenSize + 4, FloorPlus_btn.Location.Y)

                Label_Floor_OutsideFile_txt.Location = New Point(Label_Floor_OutsideFile_txt_X - SideSpaceW_Long, Label_Floor_OutsideFile_txt.Location.Y)
                Floor_OutsideFile_txt.Width = Floor_OutsideFile_txt_W - TargetScreenSize + SideSpaceW_Long

                Floor_OutsideFile_txt.Location = New Point(Floor_OutsideFile_txt_X - SideSpaceW_Long, Floor_OutsideFile_txt.Location.Y)
                Floor_OutsideFile_open_btn.Location = New Point(Floor_OutsideFile_open_btn_X - TargetScreenSize, Floor_OutsideFile_open_btn.Location.Y)

                MapNamePanel.Width = MapScreen.Width

            End If


        End If
        ' In the other layout MapItemList_PosX still holds the canvas X set when the message board
        ' was placed, so the name panel lines up with the canvas.
        MapNamePanel.Location = New Point(MapItemList_PosX, MapItemList_PosY)

        Call MapName_Print() 'マップ名表示 20150517  
        'マップマウスポイント座標表示エリア
        MapItemList_PosX = MessageBoard.Location.X + MessageBoard.Width + (2)
        MapItemList_PosY = MessageBoard.Location.Y
        MousePoint_XY.Location = New Point(MapItemList_PosX, MapItemList_PosY)

        '床の座標系タイプ設定 20220807
        If H600Mode_Sw = True Then

            ' In the compact layout the coordinate-type panel sits in the control panel's column
            ' with its bottom flush with ItemPanel's bottom, and the correction panel is stacked 4
            ' pixels above it. The dropdown goes under its label and fills the panel less 12
            ' pixels.
            Floor_XY_Type_Panel.Width = ControlSelectPanel.Width - 4
            Floor_XY_Type_Panel.Height = 50

            Floor_XY_Type_Label.Location = New Point(4, 6)
            Floor_XY_Type_Set.Location = New Point(Floor_XY_Type_Label.Location.X, Floor_XY_Type_Label.Location.Y + Floor_XY_Type_Label.Height + 3)
            Floor_XY_Type_Set.Width = Floor_XY_Type_Panel.Width - 3 * 4

            ControlSelectPanel_PosX = ControlSelectPanel.Location.X
            ControlSelectPanel_PosY = ItemPanel.Location.Y + ItemPanel.Height - Floor_XY_Type_Panel.Height
            Floor_XY_Type_Panel.Location = New Point(ControlSelectPanel_PosX, ControlSelectPanel_PosY)


            ' The correction row runs left to right: X label, X box, 2-pixel gap, Y label, 2-pixel
            ' gap, Y box, all one title height plus 2 below the top.
            CenterCorrection_Panel.Width = ControlSelectPanel.Width
            CenterCorrection_Panel.Height = 36
            Label_Zahyo_Title.Location = New Point(0, 0)
            Label_Zahyo_X.Location = New Point(0, Label_Zahyo_Title.Height + 2)
            Label_Zahyo_Y.Location = New Point(Label_Zahyo_X.Width + CenterCorrection_x.Width + 2, Label_Zahyo_Title.Height + 2)
            CenterCorrection_x.Location = New Point(Label_Zahyo_X.Width, Label_Zahyo_Title.Height + 2)
            CenterCorrection_y.Location = New Point(Label_Zahyo_X.Width + CenterCorrection_x.Width + 2 + Label_Zahyo_Y.Width + 2, Label_Zahyo_Title.Height + 2)

            ControlSelectPanel_PosX = ControlSelectPanel.Location.X
            ControlSelectPanel_PosY = Floor_XY_Type_Panel.Location.Y - CenterCorrection_Panel.Height - 4
            CenterCorrection_Panel.Location = New Point(ControlSelectPanel_PosX, ControlSelectPanel_PosY)

            ' The correction values are written, and the panel shown, only in center mode; both
            ' layouts use this same rule.
            If map_XY_Type_Center = True Then
                Call FloorCenterCorrection_Print()
                CenterCorrection_Panel.Visible = True
            Else
                CenterCorrection_Panel.Visible = False
            End If

        Else
            'JP
            Floor_XY_Type_Panel.Width = MapNamePanel.Width
            ' In the other layout the type panel matches the map name panel's width and sits 4
            ' pixels under it, with a 96-wide dropdown aligned to the floor file textbox. The
            ' correction panel keeps its stored size and child positions, is right-aligned 3
            ' pixels past MousePoint_XY's right edge, and sits just under the message board.
            Floor_XY_Type_Panel.Height = 30
            Floor_XY_Type_Label.Location = New Point(4, 8)
            Floor_XY_Type_Set.Location = New Point(Floor_OutsideFile_txt.Location.X, Floor_XY_Type_Label.Location.Y - 4)
            Floor_XY_Type_Set.Width = 96
            ControlSelectPanel_PosX = MapNamePanel.Location.X
            ControlSelectPanel_PosY = MapNamePanel.Location.Y + MapNamePanel.Height + 4

            Floor_XY_Type_Panel.Location = New Point(ControlSelectPanel_PosX, ControlSelectPanel_PosY)
            CenterCorrection_Panel.Width = CenterCorrection_Panel_W
            CenterCorrection_Panel.Height = CenterCorrection_Panel_H
            Label_Zahyo_Title.Location = New Point(Label_Zahyo_Title_PosX, Label_Zahyo_Title_PosY)
            Label_Zahyo_X.Location = New Point(Label_Zahyo_X_PosX, Label_Zahyo_X_PosY)
            Label_Zahyo_Y.Location = New Point(Label_Zahyo_Y_PosX, Label_Zahyo_Y_PosY)
            CenterCorrection_x.Location = New Point(CenterCorrection_x_PosX, CenterCorrection_x_PosY)
            CenterCorrection_y.Location = New Point(CenterCorrection_y_PosX, CenterCorrection_y_PosY)

            ControlSelectPanel_PosX = MousePoint_XY.Location.X + MousePoint_XY.Width - CenterCorrection_Panel.Width + 3
            ControlSelectPanel_PosY = MessageBoard.Location.Y + MessageBoard.Height + 2
            CenterCorrection_Panel.Location = New Point(ControlSelectPanel_PosX, ControlSelectPanel_PosY)

            If map_XY_Type_Center = True Then
                Call FloorCenterCorrection_Print()
                CenterCorrection_Panel.Visible = True
            Else
                CenterCorrection_Panel.Visible = False
            End If
        End If

        'フォームのサイズ
        If H600Mode_Sw = True Then
            ' For the compact layout, the width reaches the map name panel's right edge plus
            ' MapX_scroll_sw, and the height reaches the lower of the name panel and the message
            ' board plus 40.
            Me.Width = MapNamePanel.Location.X + MapNamePanel.Width + MapX_scroll_sw
            If MapNamePanel.Location.Y + MapNamePanel.Height < MessageBoard.Location.Y + MessageBoard.Height Then
                Me.Height = MessageBoard.Location.Y + MessageBoard.Height + MapScreenButtonSpaceY
            Else
                Me.Height = MapNamePanel.Location.Y + MapNamePanel.Height + MapScreenButtonSpaceY
            End If
        Else
            ' For the other layout, the width covers the parts list plus MapX_scroll_sw but never
            ' drops below 517. The height covers the lower of the control panel and the type panel
            ' plus 48. Both replace the height EditerScreen_Set set earlier.
            If ItemPanel.Location.X + ItemPanel.Width + MapX_scroll_sw > 517 Then
                Me.Width = ItemPanel.Location.X + ItemPanel.Width + MapX_scroll_sw
            Else
                Me.Width = 517
            End If
            If ControlSelectPanel.Location.Y + ControlSelectPanel.Height < Floor_XY_Type_Panel.Location.Y + Floor_XY_Type_Panel.Height Then
                Me.Height = Floor_XY_Type_Panel.Location.Y + Floor_XY_Type_Panel.Height + MapScreenButtonSpaceY + 8
            Else

                Me.Height = ControlSelectPanel.Location.Y + ControlSelectPanel.Height + MapScreenButtonSpaceY + 8
            End If
        End If

        'マップ座標のタイプ設定項目
        labeltext(0) = lng_text(text_normal)
        ' The six labels are added in index order, so dropdown item i matches coordinate type i.
        labeltext(1) = lng_text(text_LD)
        labeltext(2) = lng_text(text_LU)
        labeltext(3) = lng_text(text_RD)
        labeltext(4) = lng_text(text_RU)
        labeltext(5) = lng_text(text_Center)

        ' A DropDownList only accepts text that matches an item, so the Text assignment below
        ' selects the floor's type. Clearing first keeps repeated passes from piling up duplicate
        ' items.
        Floor_XY_Type_Set.DropDownStyle = ComboBoxStyle.DropDownList
        Floor_XY_Type_Set.Items.Clear()

        For i = 0 To 5
            Floor_XY_Type_Set.Items.Add(labeltext(i))
        Next
        ' Floor_XY_Type(now_floor) must be 0 to 5 here; any other value falls outside labeltext
        ' and throws IndexOutOfRangeException.
        Floor_XY_Type_Set.Text = labeltext(Floor_XY_Type(now_floor))

    End Sub

    ''' <summary>
    ''' Shows the current floor's X and Y corrections, slots 0 and 1 of FloorCenterCorrection, only
    ''' while map_XY_Type_Center is on; otherwise the textboxes keep what they held.
    ''' </summary>
    Private Sub FloorCenterCorrection_Print()
        '床の座標軸の移動時のずれを表す補正値表示
        If map_XY_Type_Center = True Then
            CenterCorrection_x.Text = FloorCenterCorrection(now_floor, 0)
            CenterCorrection_y.Text = FloorCenterCorrection(now_floor, 1)
        End If
    End Sub


    ''' <summary>
    ''' Gives Box a new blank bitmap of its own size and disposes the image it replaces.
    ''' </summary>
    Friend Shared Sub BlankImage_Set(ByVal Box As PictureBox)
        Dim OldImage As Image = Box.Image
        ' New Bitmap throws ArgumentException when Width or Height is 0, so Box needs a positive
        ' size first. The old image is disposed only after the replacement is assigned, so Box
        ' never holds a disposed image.
        Box.Image = New Bitmap(Box.Width, Box.Height)
        If OldImage IsNot Nothing Then OldImage.Dispose()
    End Sub

    ''' <summary>
    ''' Sizes and places the two axis strips around MapScreen, so it needs MapScreen's final size
    ''' and Location. The X strip is as wide as the canvas and 16 pixels tall. The Y strip is as
    ''' tall as the canvas and 16 or 24 pixels wide, following the part size. Each strip gets a
    ''' fresh blank bitmap of its new size.
    ''' </summary>
    Private Sub MapAxis_Set() 'MapScreen_setから分割20150420

        '文字幅設定 20140720
        If MapPartsSize = 16 Then
            MapAxis_MojiHabaX = 16 'X軸数字1文字の幅
        Else
            MapAxis_MojiHabaX = 24 'X軸数字1文字の幅
        End If
        MapAxis_MojiHabaY = 16 'Y軸数字1文字の幅
        '座標軸のサイズ設定
        Axis_X.Width = MapScreen.Width
        Axis_X.Height = MapAxis_MojiHabaY
        Axis_Y.Width = MapAxis_MojiHabaX
        Axis_Y.Height = MapScreen.Height
        '座標軸用イメージビットマップ作成
        BlankImage_Set(Axis_X)
        BlankImage_Set(Axis_Y)

        Dim PosX As Long
        Dim PosY As Long

        'Y軸座標設定
        If map_XY_Type_RorL = True Then
            ' The Y strip sits flush left of the canvas when RorL is True and flush right
            ' otherwise. A canvas at X 48 with a 24-wide strip puts the strip at X 24.
            PosX = MapScreen.Location.X - Axis_Y.Width
        Else
            PosX = MapScreen.Location.X + MapScreen.Width '座標軸とマップをぴったり
        End If
        PosY = MapScreen.Location.Y
        Axis_Y.Location = New Point(PosX, PosY)

        'X軸座標設定
        PosX = MapScreen.Location.X
        ' The X strip goes 2 pixels under the canvas when map_XY_Type is True and flush above it
        ' otherwise, which is why MainForm_set starts the canvas 16 pixels lower in that case.
        If map_XY_Type = True Then
            PosY = MapScreen.Location.Y + MapScreen.Height + (2) '座標軸とマップをぴったり＋2 20220802 
            Axis_X.Location = New Point(PosX, PosY)

        Else

            PosY = MapScreen.Location.Y - Axis_X.Height  '20150305  map_XY_Type
            Axis_X.Location = New Point(PosX, PosY)
        End If

    End Sub

    ''' <summary>
    ''' Sizes MapScreen from the map. The visible cell counts are capped at the max-zoom limits, and
    ''' each side is (cells + 1) parts plus both margins plus 1. For 20 columns, 16-pixel parts and
    ''' margins of 8 and 8, the width is 21*16+16+1 = 353. The height uses the same two margins, and
    ''' the canvas then gets a fresh blank bitmap.
    ''' </summary>
    Private Sub EditerScreen_Set()
        If map_max_x > mapscreen_size_x_max_zoom Then
            mapscreen_size_x = mapscreen_size_x_max_zoom
        Else
            mapscreen_size_x = map_max_x
        End If
        If map_max_y > mapscreen_size_y_max_zoom Then
            mapscreen_size_y = mapscreen_size_y_max_zoom
        Else
            mapscreen_size_y = map_max_y
        End If

        Dim MapScreen_PosW As Integer = (mapscreen_size_x + 1) * MapPartsSize + mapyohaku_l + mapyohaku_r + 1 'マップエディター幅設定 20150223
        Dim MapScreen_PosH As Integer = (mapscreen_size_y + 1) * MapPartsSize + mapyohaku_l + mapyohaku_r + 1

        MapScreen.Width = MapScreen_PosW
        MapScreen.Height = MapScreen_PosH
        BlankImage_Set(MapScreen) 'マップエディターイメージ

        'エディター高さ設定
        Me.Height = (mapscreen_size_y + 1) * MapPartsSize + 64 + mapyohaku_l + mapyohaku_r + 96

        ' The form height set above is raised to at least 800; MainForm_set overwrites it later in
        ' its pass.
        If Me.Height < 800 Then
            Me.Height = 800
        End If

    End Sub

End Class
