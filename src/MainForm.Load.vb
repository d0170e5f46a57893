Imports Microsoft.VisualBasic.FileIO
Imports System.IO


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Startup runs in a fixed order. The profile and language come first, then every caption and
    ''' list entry is built from lng_text, and the designer layout is captured. Defaults apply only
    ''' when no settings load. Then the map is reset, the window is kept on screen, the last map is
    ''' reloaded and the 3D window can be opened.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' FixedSingle stops the user from resizing the window by dragging its border.
        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        ' Only the primary screen is measured, and Bounds covers the whole screen including the
        ' taskbar. A form placed beyond its right or bottom edge is clamped near the end of this
        ' method even if another monitor lies there.
        Dim getHeight As Integer = Screen.PrimaryScreen.Bounds.Height
        Dim getWidth As Integer = Screen.PrimaryScreen.Bounds.Width

        'Obsolescent procedure for 2.75 and later
        '-----------------------------------
        MapScreen_MouseDownStates = False       'Status value
        MapScreen_MouseMovePutStates = 0        'Condition value, drag-represented state
        '-----------------------------------

        'Item panel initial setting (True item panel modification)
        ItemKabeSet_Sw = True                   'True wall position "_opposite_" setting value at the time of wall panel selection

        MsgToolTip.SetToolTip(MapScreen, "-")   'Initialize a message to the mouse cursor shape

        ' With no readable profile the language index falls back to 0. This must happen before
        ' lng_text_Load, which fills every caption read below.
        If prof_Load() = False Then
            set_lng = 0
        End If

        '
        Call font_setting_Load()

        ' -----------------------------------------------
        ' New verification language ini file version 2.7 or later
        ' ------------------------------------
        Call lng_text_Load()

        '2019/08/19
        Call font_ini_Load()

        '<--- 202104 for wiz#5

        If MapXY_Max > 200 Then
            Me.Text = lng_text(text_Title) + " for Wiz#5"
        Else
            Me.Text = lng_text(text_Title)

        End If

        'Do not write if there is no character in the ini file
        ファイルToolStripMenuItem.Text = lng_text(text_menu_File)
        編集ToolStripMenuItem.Text = lng_text(text_edit)
        表示ToolStripMenuItem.Text = lng_text(text_View)
        移動ToolStripMenuItem.Text = lng_text(text_Move)
        現在地NToolStripMenuItem.Text = lng_text(text_Marker)
        設定SToolStripMenuItem.Text = lng_text(text_Setting)
        ヘルプHToolStripMenuItem.Text = lng_text(text_Help)

        '------------------------------
        '11-13 below for lansware'
        '------------------------------
        新規作成ToolStripMenuItem.Text = lng_text(text_New)
        マップデータを開くToolStripMenuItem.Text = lng_text(text_menu_Open)
        マップデータを保存SToolStripMenuItem.Text = lng_text(text_Save)
        名前を付けて保存AToolStripMenuItem.Text = lng_text(text_SaveAs)
        ExportMenu.Text = lng_text(text_Export)
        終了XToolStripMenuItem.Text = lng_text(text_End)
        取り消しToolStripMenuItem.Text = lng_text(text_Undo)
        取り消しを戻すRToolStripMenuItem.Text = lng_text(text_Redo)
        マップを右回りに回転ToolStripMenuItem.Text = lng_text(text_RotateRight)
        マップを左回りに回転ToolStripMenuItem.Text = lng_text(text_RotateLeft)

        Floor_Insert_Btn.Text = lng_text(text_InsertFloor)                              'Insert a floor
        Floor_Delete_Btn.Text = lng_text(text_DeleteFloor)                              'Delete floor
        Floor_Replacement_Btn.Text = lng_text(text_SwapFloor)                           'Replace the floor
        Floor_Cut_Btn.Text = lng_text(text_CutFloor)                                    'carve the floor
        Floor_Copy_Btn.Text = lng_text(text_CopyFloor)                                  'Copy the floor
        Floor_CopyToFloor_Btn.Text = lng_text(text_CopyToAnotherFloor)                  'Copy to another level
        Floor_Ini_Btn.Text = lng_text(text_ClearFloor)                                  'Empty the current floor
        フロアの基点を変更ToolStripMenuItem.Text = lng_text(text_ChangeBasePoint)       'Change the base point of the floor

        OffsetChangeBtn.Text = lng_text(text_SetOffsetValue)                            '名前とか2-11

        'Version 3.4
        ViewDisplayOpen.Text = lng_text(text_3DScreen)
        全てのフロアをブラウザで表示ToolStripMenuItem.Text = lng_text(text_View_all_floors_in_browser)
        現在のフロアをブラウザで表示ToolStripMenuItem.Text = lng_text(text_View_current_floors_in_browser)
        メッセージデータをテキストエディタで表示ToolStripMenuItem.Text = lng_text(text_Messagedata_with_textediter)
        PartsList_SetDefault.Text = lng_text(text_Return_partslist_to_the_standard)
        基点へ移動ToolStripMenuItem.Text = lng_text(text_Move_BasePoint)
        NowPos_MoveBtn.Text = lng_text(text_Move_current_location)
        マップの左下へ移動ToolStripMenuItem.Text = lng_text(text_Move_bottom_left)
        マップの左上へ移動ToolStripMenuItem.Text = lng_text(text_Move_top_left)
        マップの右下へ移動ToolStripMenuItem.Text = lng_text(text_Move_bottom_right)
        マップの右上へ移動ToolStripMenuItem.Text = lng_text(text_Move_top_right)
        指定した座標を基にマップデータを基点へ移動ToolStripMenuItem.Text = lng_text(text_Specify_the_base_point_and_move_the_mapdata)
        現在地マーカーをセットToolStripMenuItem.Text = lng_text(text_Move_Specify_the_coordinates_Of_the_current_location_marker)



        '3.19 can you write in ini?
        動作環境ToolStripMenuItem.Text = lng_text(text_Operating_environment)
        マップの設定MToolStripMenuItem.Text = lng_text(text_Map_settings)
        マニュアルMToolStripMenuItem.Text = lng_text(text_Manual)
        WEBページToolStripMenuItem.Text = lng_text(text_web)
        バージョンToolStripMenuItem.Text = lng_text(text_version)

        マップの設定MToolStripMenuItem.Text = lng_text(text_Map_settings)

        'some more
        StartOrEnd_StartMessage = lng_text(text_Select_starting_point)
        StartOrEnd_EndMessage = lng_text(text_Select_end_point)
        Paste_Message = lng_text(text_Specify_start_point)
        ControlMode_Paste_ErrorMessage = lng_text(text_no_copy_source)

        '2019/02/21
        NowPosTargetBtn_Label.Text = lng_text(text_set_NowPos)

        '2019/04/02
        Label_MapName_Text.Text = lng_text(text_map_name)
        Label_FloorName_Text.Text = lng_text(text_floor_name)

        ' The map and floor link labels share one text key, so they always read the same.
        Label_Map_OutsideFile_txt.Text = lng_text(text_link_file)
        Label_Floor_OutsideFile_txt.Text = lng_text(text_link_file)

        Label_KabeStyle.Text = lng_text(text_wall_type)
        Floor_XY_Type_Label.Text = lng_text(text_floor_base_point)

        Label_Zahyo_Title.Text = lng_text(text_correction_value)
        Label_Zahyo_X.Text = lng_text(text_x2)
        Label_Zahyo_Y.Text = lng_text(text_y2)

        Map_OutsideFile_open_btn.Text = lng_text(text_Open)
        Floor_OutsideFile_open_btn.Text = lng_text(text_Open)

        CutBtn.Text = lng_text(text_Cut)
        CopyBtn.Text = lng_text(text_Copy)
        ExportBtn.Text = lng_text(text_areaExport)
        CancelBtn.Text = lng_text(text_Reselect)

        'If item list font size is not yet determined
        'It happens after the ini file reading process
        If FontSizeBig_Type = -1 Then
            ' In VB "/" is floating-point division. A width of 184 gives 2 and 138 gives 1.5,
            ' which an integer variable rounds rather than truncates. Widths of 92 or less fall
            ' back to 1, so the factor never starts below 1.
            If ItemList.Width > 92 Then
                FontSizeBig_Type = ItemList.Width / 92
            Else
                FontSizeBig_Type = 1
            End If
        End If

        'Saved screen size
        ScreenSize_Min(0) = 19                          'Minimum Vertical Left
        ScreenSize_Min(1) = 12                          'Minimum Horizontal
        ScreenSize_Min(2) = 9                           'Minimum square
        ScreenSize_Max(0) = 79                          'Maximum vertical and left
        ScreenSize_Max(1) = 52                          'Maximum Horizontal
        ScreenSize_Max(2) = 39                          'Maximum square

        'Set screen display
        '50-->60
        H600Mode_Name(0) = lng_text(text_Form_Vertical)
        H600Mode_Name(1) = lng_text(text_Form_Horizontal)
        ' Items.Add appends, so the list index of each entry matches its index in H600Mode_Name
        ' only while the lists start empty. The same holds for every list filled below.
        Set_H600Mode.Items.Add(H600Mode_Name(0))
        Set_H600Mode.Items.Add(H600Mode_Name(1))
        ' DropDownList forbids typed text, so SelectedIndex is either -1 or the index of one of
        ' the added entries.
        Set_H600Mode.DropDownStyle = ComboBoxStyle.DropDownList

        'A list of background colors that are base-colored for HTML output
        HtmlColorName(0) = lng_text(text_Back_White)
        HtmlColorName(1) = lng_text(text_Back_Black)
        HtmlColorList.Items.Add(HtmlColorName(0))
        HtmlColorList.Items.Add(HtmlColorName(1))
        HtmlColorList.DropDownStyle = ComboBoxStyle.DropDownList

        ''List whether or not to scatter objects on the grouping (cube) below the map screen display
        Export_ViewGrpSw_Name(0) = lng_text(text_3Dimage_On)
        Export_ViewGrpSw_Name(1) = lng_text(text_3Dimage_Off)
        ViewGrp_Sw.Items.Add(Export_ViewGrpSw_Name(0))
        ViewGrp_Sw.Items.Add(Export_ViewGrpSw_Name(1))
        ViewGrp_Sw.DropDownStyle = ComboBoxStyle.DropDownList

        'Display list name of Figure Size
        'In the standard language, only the size has been determined as number
        PartsSize_Name(0) = lng_text(text_MapParts_Size_16)
        PartsSize_Name(1) = lng_text(text_MapParts_Size_24)
        PartsSize_Name(2) = lng_text(text_MapParts_Size_32)
        PartsSizeList.Items.Add(PartsSize_Name(0))
        PartsSizeList.Items.Add(PartsSize_Name(1))
        PartsSizeList.Items.Add(PartsSize_Name(2))
        PartsSizeList.DropDownStyle = ComboBoxStyle.DropDownList

        '80-->60 2.9
        '75&95-->73&272 2.10
        ItemPanel_IconRightDownPos_X = 74
        ItemPanel_IconRightDownPos_Y = 272

        '2018/10/31
        '2.10
        Key_Panel_Sw = False    'Status value

        '2018/11/09
        ViewDisplayForm_Sw = False
        ' This stays False unless something between here and the end of this method sets it. When
        ' it is True, the 3D window opens as the last step of startup.
        ViewDisplayForm_StartOpen_Sw = False

        ' -1 lies below every cell index and every floor index (floors run from 0 to
        ' map_max_floor), so these mark that no export area has been chosen.
        ExportMapArea_X = -1
        ExportMapArea_Y = -1
        ExportMapArea_X2 = -1
        ExportMapArea_Y2 = -1
        ExportMapArea_Floor = -1

        'Save export options temporarily
        Export_Type_BackUp = 0                                              'backup of export type
        Export_Object_BackUp = 0                                            'Back up the object display type of the export

        NowPos_Clear()
        ' 9999 acts as a no-position value. Any real coordinate on a map smaller than 9999 cells
        ' compares unequal to it, so the first mouse or marker position always counts as a change.
        Axis_X_NOW = 9999                                                   '3-15
        Axis_Y_NOW = 9999                                                   '3-15
        Axis_X_OLD = 9999                                                   '3-15
        Axis_Y_OLD = 9999                                                   '3-15
        Message_PopUpPrint_PosX = -1                                        'Initialize the message popup position to the outside
        Message_PopUpPrint_PosY = -1                                        'Initialize the message popup position to the outside

        'Drag the map
        MapMove_Sw = False
        ScrollBar_ValueChange_SkipSw = False

        'Mouse coordinates
        MousePos_K_X = 9999                                                 'Mouse coordinates wall X
        MousePos_K_Y = 9999                                                 'Mouse Coordinates Wall Y
        OLD_MousePos_K_X = 9999                                             'Mouse coordinates old wall X
        OLD_MousePos_K_Y = 9999                                             'Mouse Coordinates Old Wall Y
        MousePos_Y_X = 9999                                                 'Mouse coordinates flood X
        MousePos_Y_Y = 9999                                                 'Mouse coordinates flood Y
        OLD_MousePos_Y_X = 9999                                             'Mouse coordinates old flood X
        OLD_MousePos_Y_Y = 9999                                             'Mouse coordinates old flood Y


        'Default file name is'No explicit'
        now_FileName = ""


        'Use default floor and level
        now_floor = 0                                                           'Current floor
        now_ItemMode = 0                                                        'Which item is currently in choice.0=flooring, 1=wall mode
        now_ItemNumber = 1                                                      'Item selected on other pages (by number)
        now_ItemModeList_Page = 0                                               'Which page of the item is currently being selected
        now_ControlMode = 0                                                     'Control mode (input mode)

        '8-12
        MPosX = 9999
        MPosY = 9999
        OLD_MPosX = 9999
        OLD_MPosY = 9999

        '11-7
        OLD_ItemModeChk = 255                                                   'Last selected item type (0 = floor, 1 = wall)




        ' Each control gets a blank bitmap of its current size so Graphics.FromImage below has a
        ' surface. The bitmap keeps that size even if the control is resized later.
        ItemList.Image = New Bitmap(ItemList.Width, ItemList.Height)
        ItemList_PageUp_btn.Image = New Bitmap(ItemList_PageUp_btn.Width, ItemList_PageUp_btn.Height)
        ItemList_PageDown_btn.Image = New Bitmap(ItemList_PageDown_btn.Width, ItemList_PageDown_btn.Height)
        FloorMinus_btn.Image = New Bitmap(FloorMinus_btn.Width, FloorMinus_btn.Height)
        FloorPlus_btn.Image = New Bitmap(FloorPlus_btn.Width, FloorPlus_btn.Height)
        KabeStyleImage.Image = New Bitmap(KabeStyleImage.Width, KabeStyleImage.Height)
        FloorName_DropDown_Btn.Image = New Bitmap(FloorName_DropDown_Btn.Width, FloorName_DropDown_Btn.Height)
        icon_page.Image = New Bitmap(icon_page.Width, icon_page.Height)

        '18.11.11
        '3.3 arrow image for parts list page button
        kabe_img.MakeTransparent()
        space_img.MakeTransparent()
        object_img.MakeTransparent()
        kabe_img_forList.MakeTransparent()
        space_img_forList.MakeTransparent()
        object_img_forList.MakeTransparent()
        yajirusi001_img.MakeTransparent()

        MessageMark_img.MakeTransparent()
        MessageMark2_img.MakeTransparent()

        '3.3 for key panel
        KeyArrow_img.MakeTransparent()

        '2.9
        PartsList_UpBtn.Image = New Bitmap(PartsList_UpBtn.Width, PartsList_UpBtn.Height)
        PartsList_DownBtn.Image = New Bitmap(PartsList_DownBtn.Width, PartsList_DownBtn.Height)


        '2.6->2.8
        Dim g As Graphics
        g = Graphics.FromImage(PartsList_UpBtn.Image)
        ' yajirusi001_img is read as a row of 8 by 8 arrows, and the source X picks one: 0 for
        ' this up button, 8 for down and the floor drop-down, 16 for page down and floor minus, 24
        ' for page up and floor plus. Each lands at (3, 3) and covers pixels 3 to 10, so a button
        ' smaller than 11 by 11 pixels clips it.
        Dim rect As New Rectangle(0, 0, 8, 8)
        g.DrawImage(yajirusi001_img, 3, 3, rect, GraphicsUnit.Pixel)
        ' The bitmap is altered in place, which the control cannot notice, so Invalidate is what
        ' makes the new arrow appear.
        PartsList_UpBtn.Invalidate()
        g.Dispose()

        g = Graphics.FromImage(PartsList_DownBtn.Image)
        rect = New Rectangle(8, 0, 8, 8)
        g.DrawImage(yajirusi001_img, 3, 3, rect, GraphicsUnit.Pixel)
        PartsList_DownBtn.Invalidate()
        g.Dispose()

        g = Graphics.FromImage(ItemList_PageDown_btn.Image)
        rect = New Rectangle(16, 0, 8, 8)
        g.DrawImage(yajirusi001_img, 3, 3, rect, GraphicsUnit.Pixel)
        ItemList_PageDown_btn.Invalidate()
        g.Dispose()

        g = Graphics.FromImage(ItemList_PageUp_btn.Image)
        rect = New Rectangle(24, 0, 8, 8)
        g.DrawImage(yajirusi001_img, 3, 3, rect, GraphicsUnit.Pixel)
        ItemList_PageUp_btn.Invalidate()
        g.Dispose()

        '10-28 Set the display position (X, Y) of the item panel
        ItemPanel_PrintXY_Set()

        'Initialize display items and what number
        ItemList_SelectItem = 255
        ItemList_SelectNumber = 255

        'List max initial
        ItemList_Page_Max = 4

        '3.3 for floor parts list
        g = Graphics.FromImage(FloorMinus_btn.Image)
        rect = New Rectangle(16, 0, 8, 8)
        g.DrawImage(yajirusi001_img, 3, 3, rect, GraphicsUnit.Pixel)
        FloorMinus_btn.Invalidate()
        g.Dispose()

        g = Graphics.FromImage(FloorPlus_btn.Image)
        rect = New Rectangle(24, 0, 8, 8)
        g.DrawImage(yajirusi001_img, 3, 3, rect, GraphicsUnit.Pixel)
        FloorPlus_btn.Invalidate()
        g.Dispose()

        '3.3 floor list
        g = Graphics.FromImage(FloorName_DropDown_Btn.Image)
        rect = New Rectangle(8, 0, 8, 8)
        g.DrawImage(yajirusi001_img, 3, 3, rect, GraphicsUnit.Pixel)
        FloorName_DropDown_Btn.Invalidate()

        g.Dispose()

        'Default set the 3D display image
        ViewDisplay_SizeW(0) = 512
        ViewDisplay_SizeH(0) = 384
        ViewDisplay_SizeW(1) = 256
        ViewDisplay_SizeH(1) = 192

        '04/11/18-Automatic width change
        MapNamePanel_W = MapNamePanel.Width
        ' These are read before Inifile_Load and the layout calls further down, so they hold the
        ' designer sizes and positions. Moving this block after those calls would record
        ' already-changed values.
        MapName_Text_W = MapName_Text.Width

        '3.28
        Label_Map_OutsideFile_txt_X = Label_Map_OutsideFile_txt.Location.X
        Map_OutsideFile_txt_X = Map_OutsideFile_txt.Location.X
        Map_OutsideFile_txt_W = Map_OutsideFile_txt.Width
        Map_OutsideFile_open_btn_X = Map_OutsideFile_open_btn.Location.X


        FloorName_Text_W = FloorName_Text.Width
        FloorName_DropDown_Btn_X = FloorName_DropDown_Btn.Location.X

        '18
        FloorMinus_btn_X = FloorMinus_btn.Location.X
        FloorMinus_btn_Y = FloorMinus_btn.Location.Y
        Floor_Page_X = Floor_Page.Location.X
        Floor_Page_Y = Floor_Page.Location.Y
        FloorPlus_btn_X = FloorPlus_btn.Location.X
        FloorPlus_btn_Y = FloorPlus_btn.Location.Y

        '3.28
        Label_Floor_OutsideFile_txt_X = Label_Floor_OutsideFile_txt.Location.X
        Floor_OutsideFile_txt_X = Floor_OutsideFile_txt.Location.X
        Floor_OutsideFile_txt_W = Floor_OutsideFile_txt.Width
        Floor_OutsideFile_open_btn_X = Floor_OutsideFile_open_btn.Location.X

        CenterCorrection_Panel_W = CenterCorrection_Panel.Width             '2-20  Remember original width
        CenterCorrection_Panel_H = CenterCorrection_Panel.Height            '2-11 Remember original length

        Label_Zahyo_Title_PosX = Label_Zahyo_Title.Location.X               '2-11 Remember original X-axis's X value
        Label_Zahyo_Title_PosY = Label_Zahyo_Title.Location.Y               '2-20  Remember original Y-axis Y value
        Label_Zahyo_X_PosX = Label_Zahyo_X.Location.X                       '2-11 Remember original X-axis's X value
        Label_Zahyo_X_PosY = Label_Zahyo_X.Location.Y                       '2-11 Remember original Y-axis Y value
        Label_Zahyo_Y_PosX = Label_Zahyo_Y.Location.X                       '2-11 Remember original X-axis's X value
        Label_Zahyo_Y_PosY = Label_Zahyo_Y.Location.Y                       '2-11 Remember original Y-axis Y value
        CenterCorrection_x_PosX = CenterCorrection_x.Location.X             '2-20  Remember original X-axis's X value
        CenterCorrection_x_PosY = CenterCorrection_x.Location.Y             '2-20  Remember original Y-axis Y value
        CenterCorrection_y_PosX = CenterCorrection_y.Location.X             '2-11 Remember original X-axis's X value
        CenterCorrection_y_PosY = CenterCorrection_y.Location.Y             '2-11 Remember original Y-axis Y value


        '8-12 Retain original size coordinates
        ItemList_W = ItemList.Width
        ItemList_H = ItemList.Height
        ItemList_X = ItemList.Location.X
        ItemList_Y = ItemList.Location.Y

        ItemList_Back_W = ItemList_Back.Width
        ItemList_Back_H = ItemList_Back.Height
        ItemList_Back_X = ItemList_Back.Location.X
        ItemList_Back_Y = ItemList_Back.Location.Y
        Label_KabeStyle_X = Label_KabeStyle.Location.X
        Label_KabeStyle_Y = Label_KabeStyle.Location.Y
        KabeStyleImage_X = KabeStyleImage.Location.X
        KabeStyleImage_Y = KabeStyleImage.Location.Y
        ItemList_Page_X = ItemList_Page.Location.X
        ItemList_Page_Y = ItemList_Page.Location.Y
        ItemList_PageDown_btn_X = ItemList_PageDown_btn.Location.X
        ItemList_PageDown_btn_Y = ItemList_PageDown_btn.Location.Y
        ItemList_PageUp_btn_X = ItemList_PageUp_btn.Location.X
        ItemList_PageUp_btn_Y = ItemList_PageUp_btn.Location.Y
        icon_page_X = icon_page.Location.X
        icon_page_Y = icon_page.Location.Y                                       '11-28

        ItemPanel_W = ItemPanel.Width
        ItemPanel_H = ItemPanel.Height


        'Initial value setting at startup -> but save and read setting
        If Inifile_Load() = False Then
            mapyohaku_l = 5                                             'Left and top side blank cells for screen display. Initial value = 5
            mapyohaku_r = 5                                            'Display right and bottom blank cells on screen Initial value = 5
            ViewDisplay_PosX = -1000                                    'Displayed position of the screen from 2-11
            ViewDisplay_PosY = -1000                                    'Display position of the screen
            EditerStart_MapLoadSw = True                                'Automatically load the editor startup map
            EditerStart_MapLoadSw2 = True                               'INI1
            EditerStart_MapPath = ""                                    'INI1
            MapLoad_SetFloorSw = False                                  '3.12 Startover with the same floor during the map loading process
            MessagePopUpSw = True                                       'Popup messages
            MessagePopUpTime_Num = 1                                    'Message popup time
            Export_HtmlColor_BackUp = 0                                 'Html color
            Export_ExternalStyleSheet_BackUp = 1                        'Use of external css
            Export_ViewGrpTypeSw = 2                                    'Treated as an object
            ' 16 matches the first PartsSizeList entry, text_MapParts_Size_16.
            MapPartsSize = 16
            MessageMarkType = 1                                         'Message mark
            MessageMarkPrintSw = True                                   'Display status of the message mark
            CursorFramePrintSw = True                                   'Drawing the frame of the mouse cursor
            FunctionKey_PanelPrintSw = True                             '3.2
            ' The bound is inclusive, so both arrays must hold FunctionKey_Max + 1 entries.
            For i As Integer = 0 To FunctionKey_Max
                FunctionKey_PartsNum(i) = -1                            '3.4
                FunctionKey_PartsType(i) = -1                           '3.4
            Next

            ' 0 selects the first parts type, named White below.
            PartsType = 0                                               'Type of parts

            'fixed figure
            'Parts (structure) name
            '2.8 increase from list
            For i As Integer = 0 To 9
                ' All ten slots are emptied first because the list fill after this block stops at
                ' the first empty name. Slots 6 to 9 stay empty here.
                PartsTypeName(i) = ""
                PartsTypeFileName(i, 0) = ""
                PartsTypeFileName(i, 1) = ""
                PartsTypeFileName(i, 2) = ""
                PartsTypeFileName(i, 3) = ""
                PartsTypeBackColor(i) = 0
            Next
            ''Standard graphics list file name

            'Parts type name
            PartsTypeName(0) = "White"
            PartsTypeName(1) = "Black"
            PartsTypeName(2) = "Grey"
            PartsTypeName(3) = "Stone"
            PartsTypeName(4) = "Desert"              '2.8
            PartsTypeName(5) = "Forest"              '2.8

            ''k, y, s, o
            'standart k, y, s, o 2.20
            PartsTypeFileName(0, 0) = "k001.bmp" : PartsTypeFileName(0, 1) = "y001.bmp" : PartsTypeFileName(0, 2) = "s001.bmp" : PartsTypeFileName(0, 3) = "o001.bmp"
            PartsTypeFileName(1, 0) = "k002.bmp" : PartsTypeFileName(1, 1) = "y002.bmp" : PartsTypeFileName(1, 2) = "s002.bmp" : PartsTypeFileName(1, 3) = "o002.bmp"
            PartsTypeFileName(2, 0) = "k003.bmp" : PartsTypeFileName(2, 1) = "y003.bmp" : PartsTypeFileName(2, 2) = "s001.bmp" : PartsTypeFileName(2, 3) = "o001.bmp"
            PartsTypeFileName(3, 0) = "k003.bmp" : PartsTypeFileName(3, 1) = "y004.bmp" : PartsTypeFileName(3, 2) = "s001.bmp" : PartsTypeFileName(3, 3) = "o001.bmp"
            PartsTypeFileName(4, 0) = "k005.bmp" : PartsTypeFileName(4, 1) = "y005.bmp" : PartsTypeFileName(4, 2) = "s001.bmp" : PartsTypeFileName(4, 3) = "o001.bmp"
            PartsTypeFileName(5, 0) = "k006.bmp" : PartsTypeFileName(5, 1) = "y006.bmp" : PartsTypeFileName(5, 2) = "s001.bmp" : PartsTypeFileName(5, 3) = "o001.bmp"

            'Greyscale switch
            PartsTypeBackColor(1) = 1               '2.20

            'Display the number of possible maps
            '2.6-->?
            mapscreen_size_x_max = 19                                       '2.5  mapscreen_size_x_t -mapscreen_size_x_max
            mapscreen_size_y_max = 19                                       '2.6-3/
            ' The zoom limits start equal to the normal limits.
            mapscreen_size_x_max_zoom = mapscreen_size_x_max                '2.6
            mapscreen_size_y_max_zoom = mapscreen_size_y_max                '2.6
            mapscreen_size_x = 19                                           'Map display number of cells 2-12 Minimum value x'
            mapscreen_size_y = 19                                           'Map display number of cells left and right minimum y'

            '2.7-2?
            map_max_floor = 9                                               'Maximum floor number Initial value is "10 floors (ground 10)" floor 0-9
            '2.7-3/
            If MapXY_Max >= 300 Then
                ' Map size follows MapXY_Max: 304 gives 304 by 304, 299 gives 249 by 249, and
                ' anything up to 298 gives 19 by 19. A value from 201 to 298 still gets the title
                ' suffix and the centred base point, which use the separate test "> 200".
                map_max_x = MapXY_Max
                map_max_y = MapXY_Max
            ElseIf MapXY_Max = 299 Then
                map_max_x = 249
                map_max_y = 249
            Else
                map_max_x = 19
                map_max_y = 19
            End If
            map_XY_Type = True
            map_XY_Type_RorL = True
            map_Loop_Type = True

            '2.4
            Default_map_XY_Type = True
            Default_map_XY_Type_RorL = True

            ' The same "> 200" test as the title suffix, so the centred base point and the suffix
            ' always go together on a first run.
            If MapXY_Max > 200 Then '304 by wiz#5
                map_XY_Type_Center = True
                Default_map_XY_Type_Center = True
            Else
                map_XY_Type_Center = False
                Default_map_XY_Type_Center = False
            End If

            'full-time setting location is out of screen
            map_pos_x = 0
            map_pos_y = 0

            ItemName_Default()
            ItemKabeStyle_Default()                      'Overall shape Initial pattern settings 2.17

            ViewParts_Default()                                                     'Display each parts of the console x 1-14

            MoveWindowCenter(Me)

            '2.7
            Traffic_YorN_DefaultSet()

            '2.9-check
            For i As Integer = 0 To 79
                ' Eighty entries, indexes 0 to 79. The floor list starts at part 0 (0 to 79),
                ' while wall, space and object lists start at 1 (1 to 80).
                Print_ItemList_Kabe(i) = i + 1
                Print_ItemList_Yuka(i) = i
                Print_ItemList_Space(i) = i + 1
                Print_ItemList_Object(i) = i + 1
            Next

            Me.Location = New Point(0, 0)

        End If

        'Put the action setting value in the temporary variable for later modification
        Export_Yuka_PrintSw = YukaPrintSw
        ' These copies come after the settings branch, so they mirror the loaded values and the
        ' first-run defaults alike.
        Export_Object_PrintSw = ObjectPrintSw
        Export_Space_PrintSw = SpacePrintSw
        Export_Moji_PrintSw = MojiPrintSw               '3.13
        Export_PartsType = PartsType
        Export_MapPartsSize = MapPartsSize
        Export_MessageMarkType = MessageMarkType
        Export_MessageMarkPrintSw = MessageMarkPrintSw
        Export_NowPos_PrintSw = NowPos_PrintSw

        '2.8.2 setting of time until the message popup
        MesPopUpTime_Set()

        '10-4 Change the title of item kind drop down by language data
        'Parts list
        '2.8
        For i As Integer = 0 To 9
            ' Names must be packed from slot 0, because the loop ends at the first empty one and a
            ' type stored after a gap never reaches the list. With the first-run defaults, slots 0
            ' to 5 give six entries.
            If PartsTypeName(i) <> "" Then
                PartsTypeList.Items.Add(lng_text(text_MapPartsType) & PartsTypeName(i))

            ElseIf PartsTypeName(i) = "" Then
                Exit For

            End If
        Next

        PartsTypeList.DropDownStyle = ComboBoxStyle.DropDownList

        'message marker setting
        MessageMarkTypeName(0) = lng_text(text_Message_mark_type_Speech_balloon)
        MessageMarkTypeName(1) = lng_text(text_Message_mark_type_Redmark)

        ' The bound is inclusive and fills MessageMarkTypeMax + 1 entries, while names are set
        ' just above for indexes 0 and 1.
        For i As Integer = 0 To MessageMarkTypeMax
            MsgMarkTypeList.Items.Add(MessageMarkTypeName(i))
        Next
        MsgMarkTypeList.DropDownStyle = ComboBoxStyle.DropDownList

        'Display of the message mark
        MessageMarkPrintSw_Title(0) = lng_text(text_Message_mark_On)
        MessageMarkPrintSw_Title(1) = lng_text(text_Message_mark_Off)
        MessageMarkPrint_Sw.Items.Add(MessageMarkPrintSw_Title(0))
        MessageMarkPrint_Sw.Items.Add(MessageMarkPrintSw_Title(1))
        MessageMarkPrint_Sw.DropDownStyle = ComboBoxStyle.DropDownList

        'Drawing the frame of the mouse cursor
        MousecursorPrintSw_Title(0) = lng_text(text_mouse_cursor_frame_On)
        MousecursorPrintSw_Title(1) = lng_text(text_mouse_cursor_frame_Off)
        MousecursorPrint_Sw.Items.Add(MousecursorPrintSw_Title(0))
        MousecursorPrint_Sw.Items.Add(MousecursorPrintSw_Title(1))
        MousecursorPrint_Sw.DropDownStyle = ComboBoxStyle.DropDownList


        YukaPrintSw_Title(0) = lng_text(text_Flooring_On)
        YukaPrintSw_Title(1) = lng_text(text_Flooring_Off)
        YukaPrint_Sw.Items.Add(YukaPrintSw_Title(0))
        YukaPrint_Sw.Items.Add(YukaPrintSw_Title(1))
        YukaPrint_Sw.DropDownStyle = ComboBoxStyle.DropDownList

        SpacePrintSw_Title(0) = lng_text(text_airspace_On)
        SpacePrintSw_Title(1) = lng_text(text_airspace_Off)
        SpacePrint_Sw.Items.Add(SpacePrintSw_Title(0))
        SpacePrint_Sw.Items.Add(SpacePrintSw_Title(1))
        SpacePrint_Sw.DropDownStyle = ComboBoxStyle.DropDownList

        ObjectPrintSw_Title(0) = lng_text(text_object_On)
        ObjectPrintSw_Title(1) = lng_text(text_object_Off)
        ObjectPrint_Sw.Items.Add(ObjectPrintSw_Title(0))
        ObjectPrint_Sw.Items.Add(ObjectPrintSw_Title(1))
        ObjectPrint_Sw.DropDownStyle = ComboBoxStyle.DropDownList

        '3.13
        MojiPrintSw_Title(0) = lng_text(text_Text_On)
        MojiPrintSw_Title(1) = lng_text(text_Text_Off)
        MojiPrint_Sw.Items.Add(MojiPrintSw_Title(0))
        MojiPrint_Sw.Items.Add(MojiPrintSw_Title(1))
        MojiPrint_Sw.DropDownStyle = ComboBoxStyle.DropDownList

        '3.17
        MojiPrintStyleSw_Title(0) = lng_text(text_TextStyle_Normal)
        MojiPrintStyleSw_Title(1) = lng_text(text_TextStyle_Bold)
        MojiPrintStyleSw_Title(2) = lng_text(text_TextStyle_Italic)
        MojiPrintStyle_Sw.Items.Add(MojiPrintStyleSw_Title(0))
        MojiPrintStyle_Sw.Items.Add(MojiPrintStyleSw_Title(1))
        MojiPrintStyle_Sw.Items.Add(MojiPrintStyleSw_Title(2))
        MojiPrintStyle_Sw.DropDownStyle = ComboBoxStyle.DropDownList

        '3.2
        FunctionPrintSw_Title(0) = lng_text(text_FunctionKey_list_On)
        FunctionPrintSw_Title(1) = lng_text(text_FunctionKey_list_Off)
        FunctionPrint_Sw.Items.Add(FunctionPrintSw_Title(0))
        FunctionPrint_Sw.Items.Add(FunctionPrintSw_Title(1))
        FunctionPrint_Sw.DropDownStyle = ComboBoxStyle.DropDownList

        KabeYusen_Sw_Name(0) = lng_text(text_Airspace_and_objects_at_the_top)
        KabeYusen_Sw_Name(1) = lng_text(text_Wall_at_the_top)
        KabeYusen_Sw.Items.Add(KabeYusen_Sw_Name(0))
        KabeYusen_Sw.Items.Add(KabeYusen_Sw_Name(1))
        KabeYusen_Sw.DropDownStyle = ComboBoxStyle.DropDownList

        '3.21-->3.23 Message popup
        MessagePopUpSw_Title(0) = lng_text(text_Message_popup_on)
        MessagePopUpSw_Title(1) = lng_text(text_Message_popup_off)
        MessagePopUp_Sw.Items.Add(MessagePopUpSw_Title(0))
        MessagePopUp_Sw.Items.Add(MessagePopUpSw_Title(1))
        MessagePopUp_Sw.DropDownStyle = ComboBoxStyle.DropDownList
        '3.23 Time to display the message when popped up
        MessagePopUpTime_Title(0) = lng_text(text_Popup_display_time_3)
        MessagePopUpTime_Title(1) = lng_text(text_Popup_display_time_5)
        MessagePopUpTime_Title(2) = lng_text(text_Popup_display_time_7)
        MessagePopUpTime_Title(3) = lng_text(text_Popup_display_time_10)
        MessagePopUpTime_Title(4) = lng_text(text_Popup_display_time_15)
        MessagePopUpTime_Title(5) = lng_text(text_Popup_display_time_20)
        MessagePopUpTime_Title(6) = lng_text(text_Popup_display_time_25)
        MessagePopUpTime_Title(7) = lng_text(text_Popup_display_time_30)
        For i As Integer = 0 To 7
            MessagePopUp_Time.Items.Add(MessagePopUpTime_Title(i))
        Next
        MessagePopUp_Time.DropDownStyle = ComboBoxStyle.DropDownList

        NowPosPrintSw_Title(0) = lng_text(text_Current_location_marker_On)
        NowPosPrintSw_Title(1) = lng_text(text_Current_location_marker_Off)
        NowPosPrint_Sw.Items.Add(NowPosPrintSw_Title(0))
        NowPosPrint_Sw.Items.Add(NowPosPrintSw_Title(1))
        NowPosPrint_Sw.DropDownStyle = ComboBoxStyle.DropDownList

        '10-28 Assign to key
        '3.24
        KeySetting_Title(0) = lng_text(text_Key_setting_Up_F_RLD_turn)
        KeySetting_Title(1) = lng_text(text_Key_setting_GotoPress)
        KeySetting.Items.Add(KeySetting_Title(0))
        KeySetting.Items.Add(KeySetting_Title(1))
        KeySetting.DropDownStyle = ComboBoxStyle.DropDownList

        'set the collision detection
        Traffic_YorN_Use_Sw_Title(0) = lng_text(text_Collision_detection_On)
        Traffic_YorN_Use_Sw_Title(1) = lng_text(text_Collision_detection_Off)
        Traffic_YorN_Use_Sw.Items.Add(Traffic_YorN_Use_Sw_Title(0))
        Traffic_YorN_Use_Sw.Items.Add(Traffic_YorN_Use_Sw_Title(1))
        Traffic_YorN_Use_Sw.DropDownStyle = ComboBoxStyle.DropDownList

        'set the control panel
        KeyPanelSw_Title(0) = lng_text(text_Control_panel_On)
        KeyPanelSw_Title(1) = lng_text(text_Control_panel_Off)
        KeyPanel_Sw.Items.Add(KeyPanelSw_Title(0))
        KeyPanel_Sw.Items.Add(KeyPanelSw_Title(1))
        KeyPanel_Sw.DropDownStyle = ComboBoxStyle.DropDownList

        'set the 3d-view
        ViewDisplaySw_Title(0) = lng_text(text_Display_3D_screen_at_startup_On)
        ViewDisplaySw_Title(1) = lng_text(text_Display_3D_screen_at_startup_Off)
        ViewDisplay_Sw.Items.Add(ViewDisplaySw_Title(0))
        ViewDisplay_Sw.Items.Add(ViewDisplaySw_Title(1))
        ViewDisplay_Sw.DropDownStyle = ComboBoxStyle.DropDownList

        '========================
        'Initialize map information
        '========================
        MapData_AllErases()

        '2.7
        MapScreen_MaxSize_RangeCheck()

        'Check the size of the screen
        MapScreenSize_Chk()

        'The display position is out of the map cell?
        MapPos_ScreenRangeChk()

        '2.4
        Mapscreen_BackColor_Set()
        ControlSelectList_Set() 'For the change of language

        'Show information on the screen for convenience
        MainForm_set()

        'Parts type
        PartsType_Set(True)

        'Item List
        ItemList_SelectBox_Draw(True)

        'The type of the overall wall
        KabeStyleImage_Print()

        'Mode (list of functional toll plazas)
        ControlSelectList_Draw(True)

        '3-22 Refine the main screen within the display range
        '2.20 display position error
        Dim x_pos As Long = Me.Location.X
        Dim y_pos As Long = Me.Location.Y
        ' Only overflow past the right or bottom edge is pulled back. For example, with a screen
        ' 1920 wide, a form 800 wide at X 1500 moves to X 1120; a negative X or Y is left as it
        ' is. Width and Height are read here, after the layout calls above.
        If Me.Location.X > getWidth - Me.Width Then
            x_pos = getWidth - Me.Width

        End If

        If Me.Location.Y > getHeight - Me.Height Then
            y_pos = getHeight - Me.Height

        End If

        ' Location is assigned only when a coordinate changed, so a form already on screen is not
        ' moved.
        If x_pos <> Me.Location.X Or y_pos <> Me.Location.Y Then
            Me.Location = New Point(x_pos, y_pos)

        End If

        '2.9
        Undo_ini()

        Copy_ini()

        MapName_Print()

        Undo_input()

        new_map_chk = True

        DataChange_chk = False

        MapPos_Set()

        MapArea_Move()

        'Map automatically open load
        AutoMapLoad()

        '11.09 condition of 3D-display
        If ViewDisplayForm_StartOpen_Sw = True Then
            'Show 3D window
            ViewDisplayForm.Show(Me, ViewDisplay_PosX, ViewDisplay_PosY)
        Else
            ViewDisplayForm.Close()
        End If

        '3.5
        Call MousePoint_XY_FloorOffSet_MsgPrint()

    End Sub

End Class
