' Holds the editor's shared state and its keyboard, closing and tooltip handling. The
' floor-indexed arrays keep per-cell layers, per-floor metadata and per-floor message slots, with
' separate undo and copy buffers for one floor at a time. lng_text_Load fills lng_text from a
' language file, and the text_* indexes pick strings from it for the closing prompt.
' ProcessDialogKey routes arrow/WASD, Space and digit keys to the current-position and item-list
' routines. MainForm_KeyDown stores or recalls parts on F1–F12, and MainForm_Disposed saves
' settings and then releases every bitmap these fields load.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Floor_Max is used as an array upper bound, so 29 gives floors 0..29 (30 slots). Field
    ''' initializers run in declaration order, so the arrays below are sized from this value once at
    ''' construction; changing it later does not resize them.
    ''' </summary>
    Public Floor_Max As Integer = 29
    ''' <summary>
    ''' Cell-axis upper bound: 99 gives indexes 0..99. The mapdata_* arrays add 1 or 2 to it, and
    ''' the Undo_/Copy_ buffers use it directly.
    ''' </summary>
    Public MapXY_Max As Integer = 99
    ''' <summary>
    ''' Per-floor message slots are indexed 0..MessageDataMax, so 199 gives 200 slots per floor.
    ''' </summary>
    Public MessageDataMax As Integer = 199
    ''' <summary>
    ''' Selects the MsgToolTip_Popup branch: 1 owner-draws and records both the normal and enlarged
    ''' sizes, 2 sizes the tip for the enlarged font only, and any other value hands drawing back to
    ''' the system.
    ''' </summary>
    Public SetFontSw As Integer = 0
    ''' <summary>
    ''' Default font names and point sizes, read by MsgToolTip_Popup (the set_Msg* pair) when
    ''' building measuring fonts.
    ''' </summary>
    Public set_MsgFont As String = "MS UI Gothic"
    Public set_MsgFontSize As Integer = 9
    Public set_TextFont As String = "MS UI Gothic"
    Public set_TextFontSize As Integer = 9
    Public set_ToolTipFont As String = "MS UI Gothic"
    Public set_ToolTipFontSize As Integer = 9
    Public set_HtmlFont As String = "MS UI Gothic"
    Public set_HtmlFontSize As Integer = 10
    ''' <summary>
    ''' Default dialog width and height in pixels.
    ''' </summary>
    Public InputMsgForm_size_w As Integer = 600
    Public InputMsgForm_size_h As Integer = 400
    Public InputMsgListForm_size_w As Integer = 600
    Public InputMsgListForm_size_h As Integer = 400
    ''' <summary>
    ''' lng_text_Load reads MainForm_e.txt when this is 1 and MainForm_j.txt for any other value.
    ''' </summary>
    Public set_lng As Integer = 0
    ''' <summary>
    ''' lng_text is declared with upper bound 223 (224 slots), but lng_text_Load reads only
    ''' lng_text_max lines into indexes 0..222. That covers text_Title (0) through text_Reselect
    ''' (222).
    ''' </summary>
    Public lng_text_max As Integer = 223
    Public lng_text(lng_text_max) As String
    ''' <summary>
    ''' Each text_* value is a line index into the language file as loaded into lng_text. For
    ''' example, text_Notice = 109 selects the 110th line, counting the first line as index 0.
    ''' </summary>
    Public text_Title As Integer = 0
    Public text_menu_File As Integer = 1
    Public text_edit As Integer = 2
    Public text_View As Integer = 3
    Public text_Move As Integer = 4
    Public text_Marker As Integer = 5
    Public text_Setting As Integer = 6
    Public text_Help As Integer = 7
    Public text_New As Integer = 8
    Public text_menu_Open As Integer = 9
    Public text_Save As Integer = 10
    Public text_SaveAs As Integer = 11
    Public text_Export As Integer = 12
    Public text_End As Integer = 13
    Public text_Undo As Integer = 14
    Public text_Redo As Integer = 15
    Public text_RotateRight As Integer = 16
    Public text_RotateLeft As Integer = 17
    Public text_InsertFloor As Integer = 18
    Public text_DeleteFloor As Integer = 19
    Public text_SwapFloor As Integer = 20
    Public text_CutFloor As Integer = 21
    Public text_CopyFloor As Integer = 22
    Public text_CopyToAnotherFloor As Integer = 23
    Public text_ClearFloor As Integer = 24
    Public text_ChangeBasePoint As Integer = 25
    Public text_SetOffsetValue As Integer = 26
    Public text_Form_Vertical As Integer = 27
    Public text_Form_Horizontal As Integer = 28
    Public text_3DScreen As Integer = 29
    Public text_View_all_floors_in_browser As Integer = 30
    Public text_View_current_floors_in_browser As Integer = 31
    Public text_Back_White As Integer = 32
    Public text_Back_Black As Integer = 33
    Public text_3Dimage_On As Integer = 34
    Public text_3Dimage_Off As Integer = 35
    Public text_Messagedata_with_textediter As Integer = 36
    Public text_mouse_cursor_frame_On As Integer = 37
    Public text_mouse_cursor_frame_Off As Integer = 38
    Public text_Message_mark_On As Integer = 39
    Public text_Message_mark_Off As Integer = 40
    Public text_Flooring_On As Integer = 41
    Public text_Flooring_Off As Integer = 42
    Public text_airspace_On As Integer = 43
    Public text_airspace_Off As Integer = 44
    Public text_object_On As Integer = 45
    Public text_object_Off As Integer = 46
    Public text_Text_On As Integer = 47
    Public text_Text_Off As Integer = 48
    Public text_TextStyle_Normal As Integer = 49
    Public text_TextStyle_Bold As Integer = 50
    Public text_TextStyle_Italic As Integer = 51
    Public text_Airspace_and_objects_at_the_top As Integer = 52
    Public text_Wall_at_the_top As Integer = 53
    Public text_FunctionKey_list_On As Integer = 54
    Public text_FunctionKey_list_Off As Integer = 55
    Public text_Return_partslist_to_the_standard As Integer = 56
    Public text_Move_BasePoint As Integer = 57
    Public text_Move_current_location As Integer = 58
    Public text_Move_bottom_left As Integer = 59
    Public text_Move_top_left As Integer = 60
    Public text_Move_bottom_right As Integer = 61
    Public text_Move_top_right As Integer = 62
    Public text_Specify_the_base_point_and_move_the_mapdata As Integer = 63
    Public text_Move_Specify_the_coordinates_Of_the_current_location_marker As Integer = 64
    Public text_Current_location_marker_On As Integer = 65
    Public text_Current_location_marker_Off As Integer = 66
    Public text_Key_setting_Up_F_RLD_turn As Integer = 67
    Public text_Key_setting_GotoPress As Integer = 68
    Public text_Collision_detection_On As Integer = 69
    Public text_Collision_detection_Off As Integer = 70
    Public text_Control_panel_On As Integer = 71
    Public text_Control_panel_Off As Integer = 72
    Public text_Display_3D_screen_at_startup_On As Integer = 73
    Public text_Display_3D_screen_at_startup_Off As Integer = 74
    Public text_Operating_environment As Integer = 75
    Public text_Map_settings As Integer = 76
    Public text_MapParts_Size_16 As Integer = 77
    Public text_MapParts_Size_24 As Integer = 78
    Public text_MapParts_Size_32 As Integer = 79
    Public text_MapPartsType As Integer = 80
    Public text_Message_mark_type_Speech_balloon As Integer = 81
    Public text_Message_mark_type_Redmark As Integer = 82
    Public text_Message_popup_on As Integer = 83
    Public text_Message_popup_off As Integer = 84
    Public text_Popup_display_time_3 As Integer = 85
    Public text_Popup_display_time_5 As Integer = 86
    Public text_Popup_display_time_7 As Integer = 87
    Public text_Popup_display_time_10 As Integer = 88
    Public text_Popup_display_time_15 As Integer = 89
    Public text_Popup_display_time_20 As Integer = 90
    Public text_Popup_display_time_25 As Integer = 91
    Public text_Popup_display_time_30 As Integer = 92
    Public text_Manual As Integer = 93
    Public text_web As Integer = 94
    Public text_version As Integer = 95
    Public text_normal As Integer = 96
    Public text_LD As Integer = 97
    Public text_LU As Integer = 98
    Public text_RD As Integer = 99
    Public text_RU As Integer = 100
    Public text_Center As Integer = 101
    Public text_Cancel_the_base_point_movement_mode As Integer = 102
    Public text_Select_starting_point As Integer = 103
    Public text_Select_end_point As Integer = 104
    Public text_Specify_start_point As Integer = 105
    Public text_no_copy_source As Integer = 106
    Public text_map_data_changed As Integer = 107
    Public text_without_saving As Integer = 108
    Public text_Notice As Integer = 109
    Public text_PartsShiftMode As Integer = 110
    Public text_offset As Integer = 111
    Public text_folder As Integer = 112
    Public text_file As Integer = 113
    Public text_is_none As Integer = 114
    Public text_error As Integer = 115
    Public text_load_error As Integer = 116
    Public text_Specified_file_unknown As Integer = 117
    Public text_mapdata_corrupted As Integer = 118
    Public text_Save_mapdata As Integer = 119
    Public text_mapdata As Integer = 120
    Public text_discard_current_data As Integer = 121
    Public text_Open_mapdata As Integer = 122
    Public text_set_NowPos As Integer = 123
    Public text_putparts As Integer = 124
    Public text_Rangeselect As Integer = 125
    Public text_pasting As Integer = 126
    Public text_line As Integer = 127
    Public text_Rectangle As Integer = 128
    Public text_fillRectangle As Integer = 129
    Public text_shift As Integer = 130
    Public text_message As Integer = 131
    Public text_text As Integer = 132
    Public text_ChangeName As Integer = 133
    Public text_Ifyouuseshift As Integer = 134
    Public text_walldatalost As Integer = 135
    Public text_Doyouwanttouseshiftmode As Integer = 136
    Public text_messages_limit As Integer = 137
    Public text_Overflowing_quantity As Integer = 138
    Public text_kakkogaeshi As Integer = 139
    Public text_exclude_message As Integer = 140
    Public text_No_more_messages As Integer = 141
    Public text_Message_input As Integer = 142
    Public text_Message_list As Integer = 143
    Public text_Savemapimagecurrentfloor As Integer = 144
    Public text_Savemapimageallfloor As Integer = 145
    Public text_SavecurrentfloorHTML As Integer = 146
    Public text_SaveallfloorHTML As Integer = 147
    Public text_SaveMessageData As Integer = 148
    Public text_kakko1 As Integer = 149
    Public text_kakko1_kaeshi As Integer = 150
    Public text_map_htmlmissing As Integer = 151
    Public text_no_temp As Integer = 152
    Public text_map_Messagemissing As Integer = 153
    Public text_East As Integer = 154
    Public text_West As Integer = 155
    Public text_South As Integer = 156
    Public text_North As Integer = 157
    Public text_x As Integer = 158
    Public text_y As Integer = 159
    Public text_Currentlocation As Integer = 160
    Public text_kakko2 As Integer = 161
    Public text_kakko2_kaeshi As Integer = 162
    Public text_Facing_east As Integer = 163
    Public text_Facing_west As Integer = 164
    Public text_Facing_south As Integer = 165
    Public text_Facing_north As Integer = 166
    Public text_kakkoP As Integer = 167
    Public text_kakkoP_kaeshi As Integer = 168
    Public text_noHTMLfile_for_manual As Integer = 169
    Public text_set_currentlocationmarker As Integer = 170
    Public text_kiten_idou_1 As Integer = 171
    Public text_kiten_idou_2 As Integer = 172
    Public text_kiten_idou_3 As Integer = 173
    Public text_kiten_idou_4 As Integer = 174
    Public text_Previous_data_1 As Integer = 175
    Public text_Previous_data_2 As Integer = 176
    Public text_Previous_data_3 As Integer = 177
    Public text_Previous_data_4 As Integer = 178
    Public text_Stone_wall As Integer = 179
    Public text_Line_drawing As Integer = 180
    Public text_floor_insert_1 As Integer = 181
    Public text_floor_insert_2 As Integer = 182
    Public text_floor_insert_3 As Integer = 183
    Public text_floor_insert_4 As Integer = 184
    Public text_floor_insert_5 As Integer = 185
    Public text_floor_delete_1 As Integer = 186
    Public text_floor_delete_2 As Integer = 187
    Public text_floor_replace_1 As Integer = 188
    Public text_floor_replace_2 As Integer = 189
    Public text_floor As Integer = 190
    Public text_floor_cut_1 As Integer = 191
    Public text_floor_cut_2 As Integer = 192
    Public text_floor_cut_3 As Integer = 193
    Public text_floor_cut_4 As Integer = 194
    Public text_floor_cut_5 As Integer = 195
    Public text_floor_copy_1 As Integer = 196
    Public text_floor_copy_2 As Integer = 197
    Public text_floor_copy_3 As Integer = 198
    Public text_floor_clear_1 As Integer = 199
    Public text_floor_clear_2 As Integer = 200
    Public text_input_text As Integer = 201
    Public text_functionKey_1 As Integer = 202
    Public text_functionKey_2 As Integer = 203
    Public text_functionKey_3 As Integer = 204
    Public text_functionKey_4 As Integer = 205
    Public text_PartsList_standard As Integer = 206
    Public text_Open_an_external_file As Integer = 207
    Public text_File_not_found As Integer = 208
    Public text_cancel_the_link As Integer = 209
    Public text_map_name As Integer = 210
    Public text_floor_name As Integer = 211
    Public text_link_file As Integer = 212
    Public text_wall_type As Integer = 213
    Public text_floor_base_point As Integer = 214
    Public text_correction_value As Integer = 215
    Public text_x2 As Integer = 216
    Public text_y2 As Integer = 217
    Public text_Open As Integer = 218
    Public text_Cut As Integer = 219
    Public text_Copy As Integer = 220
    Public text_areaExport As Integer = 221
    Public text_Reselect As Integer = 222
    Public PartsNarabiSw As Integer = 0
    Public MojiPrintStyleSw As Integer = 1
    Public H600Mode As Integer = 0
    ''' <summary>
    ''' Three entries each, indexes 0..2.
    ''' </summary>
    Public ScreenSize_Max(2) As Integer
    Public ScreenSize_Min(2) As Integer
    Public FontSizeBig_Type As Double = -1
    ''' <summary>
    ''' Per-floor arrays are indexed by floor 0..Floor_Max. Two-dimensional ones such as
    ''' FloorCenterCorrection hold a pair of values (index 0 and 1) per floor.
    ''' </summary>
    Public FloorName(Floor_Max) As String
    Public FloorCenterCorrection(Floor_Max, 1) As Integer
    Public FloorOffset(Floor_Max, 1) As Integer
    Public Floor_XY_Type(Floor_Max) As Integer
    ''' <summary>
    ''' Per-floor cell layers. With the defaults, mapdata_kabe_tate is 30×101×102 and
    ''' mapdata_kabe_yoko swaps the last two extents (30×102×101). The other layers are 30×101×101.
    ''' </summary>
    Public mapdata_kabe_tate(Floor_Max, MapXY_Max + 1, MapXY_Max + 2) As Byte
    Public mapdata_kabe_yoko(Floor_Max, MapXY_Max + 2, MapXY_Max + 1) As Byte
    Public mapdata_yuka(Floor_Max, MapXY_Max + 1, MapXY_Max + 1) As Byte
    Public mapdata_Space(Floor_Max, MapXY_Max + 1, MapXY_Max + 1) As Byte
    Public mapdata_Object(Floor_Max, MapXY_Max + 1, MapXY_Max + 1) As Byte
    Public mapdata_moji(Floor_Max, MapXY_Max + 1, MapXY_Max + 1) As String
    Public Floor_OutsideFile_Name(Floor_Max) As String
    ''' <summary>
    ''' MessageData holds the message texts per floor and slot, and MessageDataXY holds a pair of
    ''' integers per message slot. MessageIndex holds one integer per cell per floor.
    ''' </summary>
    Public MessageData(Floor_Max, MessageDataMax) As String
    Public MessageDataXY(Floor_Max, MessageDataMax, 1) As Integer
    Public MessageIndex(Floor_Max, MapXY_Max + 1, MapXY_Max + 1) As Integer
    ''' <summary>
    ''' Eighty entries each (0..79), the same count as the Print_ItemList_* arrays.
    ''' FeatureOnlyOfOneSide_Kabe has 81 entries (0..80).
    ''' </summary>
    Public Traffic_YorN_Kabe(79) As Integer
    Public Traffic_YorN_Yuka(79) As Integer
    Public Traffic_YorN_Space(79) As Integer
    Public Traffic_YorN_Object(79) As Integer
    Public Traffic_YorN_UseSw As Boolean = True
    Public FeatureOnlyOfOneSide_Kabe(80) As Integer
    ''' <summary>
    ''' FunctionKey_Max 11 gives slots 0..11, one for each of F1–F12 in MainForm_KeyDown. A slot
    ''' holding -1 is skipped on recall.
    ''' </summary>
    Public FunctionKey_Max As Integer = 11
    Public FunctionKey_PartsNum(FunctionKey_Max) As Integer
    Public FunctionKey_PartsType(FunctionKey_Max) As Integer
    ''' <summary>
    ''' Undo storage has 17 entries (0..16), each a complete single-floor snapshot of every layer
    ''' and message table. Undo_EditFloor records which floor each entry belongs to. The cell axes
    ''' use MapXY_Max and MapXY_Max+1 as bounds, one less than the corresponding mapdata_* bounds.
    ''' </summary>
    Public Undo_EditFloor(16) As Integer
    Public Undo_mapdata_kabe_tate(16, MapXY_Max, MapXY_Max + 1) As Byte
    Public Undo_mapdata_kabe_yoko(16, MapXY_Max + 1, MapXY_Max) As Byte
    Public Undo_mapdata_yuka(16, MapXY_Max, MapXY_Max) As Byte
    Public Undo_mapdata_Space(16, MapXY_Max, MapXY_Max) As Byte
    Public Undo_mapdata_Object(16, MapXY_Max, MapXY_Max) As Byte
    Public Undo_mapdata_moji(16, MapXY_Max, MapXY_Max) As String
    Public Undo_MessageData(16, MessageDataMax) As String
    Public Undo_MessageDataXY(16, MessageDataMax, 1) As Integer
    Public Undo_MessageIndex(16, MapXY_Max, MapXY_Max) As Integer
    ''' <summary>
    ''' Single-floor copy buffer, shaped like one Undo_ entry without the floor index.
    ''' </summary>
    Public Copy_mapdata_kabe_tate(MapXY_Max, MapXY_Max + 1) As Byte
    Public Copy_mapdata_kabe_yoko(MapXY_Max + 1, MapXY_Max) As Byte
    Public Copy_mapdata_yuka(MapXY_Max, MapXY_Max) As Byte
    Public Copy_mapdata_Space(MapXY_Max, MapXY_Max) As Byte
    Public Copy_mapdata_Object(MapXY_Max, MapXY_Max) As Byte
    Public Copy_mapdata_moji(MapXY_Max, MapXY_Max) As String
    Public Copy_MessageData(MessageDataMax) As String
    Public Copy_MessageDataXY(MessageDataMax, 1) As Integer
    Public Copy_MessageIndex(MapXY_Max, MapXY_Max) As Integer
    Public MapType As Integer = 0
    Public MapType_PlusNum As Integer = 99
    ''' <summary>
    ''' Two entries (0..1).
    ''' </summary>
    Public MapMove_KeyConfigType(1) As Integer
    Public ViewGrp_HtmlOutPutSw As Boolean = True
    Public ViewGrp_HtmlOutPutWaku As Integer = 0
    ''' <summary>
    ''' The *_Title arrays declared with bound 1 hold two labels each. MessagePopUpTime_Title holds
    ''' ten and MojiPrintStyleSw_Title holds three.
    ''' </summary>
    Public MessagePopUpSw_Title(1) As String
    Public MessagePopUpTime_Title(9) As String
    Public MessageMarkPrintSw_Title(1) As String
    Public MousecursorPrintSw_Title(1) As String
    Public NowPosPrintSw_Title(1) As String
    Public KeySetting_Title(1) As String
    Public KeyPanelSw_Title(1) As String
    Public Traffic_YorN_Use_Sw_Title(1) As String
    Public ViewDisplaySw_Title(1) As String
    Public YukaPrintSw_Title(1) As String
    Public SpacePrintSw_Title(1) As String
    Public ObjectPrintSw_Title(1) As String
    Public MojiPrintSw_Title(1) As String
    Public MojiPrintStyleSw_Title(2) As String
    Public FunctionPrintSw_Title(1) As String
    Public MessageMarkTypeMax As Integer = 1
    Public MessageMarkTypeName(1) As String
    ''' <summary>
    ''' Name tables of 5×16 = 80 entries each, matching the 80-entry Print_ItemList_* arrays.
    ''' </summary>
    Public ItemList_KabeName(4, 15) As String
    Public ItemList_YukaName(4, 15) As String
    Public ItemList_SpaceName(4, 15) As String
    Public ItemList_ObjectName(4, 15) As String
    Public Print_ItemList_Kabe(79) As Integer
    Public Print_ItemList_Yuka(79) As Integer
    Public Print_ItemList_Space(79) As Integer
    Public Print_ItemList_Object(79) As Integer
    ''' <summary>
    ''' While True, ProcessDialogKey turns Up/Down into list reordering through
    ''' Print_ItemList_Change and blocks current-position movement.
    ''' </summary>
    Public ItemList_RearrangementMode As Boolean = False
    Public ItemList_SelectPartsPrintPos As Integer = -1
    Public MapType_KabeStyle(80) As Integer
    Public ViewParts_Kabe_Code(80) As Integer
    Public ViewParts_Kabe_TypeCode(80) As Integer
    Public ViewParts_Yuka_Code(79) As Integer
    Public ViewParts_Space_Code(80) As Integer
    Public ViewParts_Object_Code(80) As Integer
    Public ViewPartsTypeName(9) As String
    ''' <summary>
    ''' Seventeen file names per type (second index 0..16); ViewPartsTypeFileName_Max = 17 is that
    ''' count.
    ''' </summary>
    Public ViewPartsTypeFileName(9, 16) As String
    Public ViewPartsTypeFileName_BackUp(1) As String
    Public ViewPartsTypeFileName_Max As Integer = 17
    Public ViewDisplay_SizeW(1) As Integer
    Public ViewDisplay_SizeH(1) As Integer
    Public PartsTypeName(9) As String
    Public PartsTypeFileName(9, 3) As String
    Public PartsTypeBackColor(9) As Integer
    Public KabeDeleteCnt As Integer = 0
    Public HtmlColorName(1) As String
    Public Export_ViewGrpSw_Name(1) As String
    Public KabeYusen_Sw_Name(1) As String
    Public H600Mode_Name(1) As String
    Public Export_ExternalStyleSheet_FileName As String = ""
    Public Export_NowPos_PrintSw As Boolean = False
    Public PartsSize_Name(2) As String
    Public PartsShiftMode_sw As Boolean = False
    Public Create_HtmlFileName(Floor_Max) As String
    Public Create_HtmlTitle(Floor_Max) As String
    Public FloorOffSet_OnOff As Boolean = True
    Public YukaPrintSw As Boolean = True
    Public SpacePrintSw As Boolean = True
    Public ObjectPrintSw As Boolean = True
    Public MojiPrintSw As Boolean = True
    Public RightBtnClickSw As Boolean = False
    Public RightBtnDownSw As Boolean = False
    Public LeftBtnClickSw As Boolean = False
    Public LeftBtnDownSw As Boolean = False
    Public ViewScreen_NowPosPrintSw As Boolean = True
    Public now_StartOrEnd_State As Integer = 0
    ''' <summary>
    ''' ControlSelectList_Name has upper bound 8, giving nine names, the same as ControlMode_Max.
    ''' </summary>
    Public ControlMode_Max As Integer = 8
    Public MapScreenNEWS As Integer = 0
    Public ControlSelectList_Name(8) As String
    Public ItemList_PrintY(15) As Integer
    ''' <summary>
    ''' These images load from the application's image folder when the form instance is created. A
    ''' missing or unreadable file throws, and the form cannot be constructed. A Bitmap built from a
    ''' path keeps that file open until it is disposed, which is why MainForm_Disposed releases each
    ''' one. The _forList and plain variants load the same files as separate objects.
    ''' </summary>
    Public kabe_img_forList As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/kabe/k001.bmp")
    Public yuka_img_forList As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/yuka/y001.bmp")
    Public space_img_forList As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/space/s001.bmp")
    Public object_img_forList As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/object/o001.bmp")
    Public icon_page_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/icon/icon_page.png")
    Public kabe_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/kabe/k001.bmp")
    Public yuka_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/yuka/y001.bmp")
    Public space_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/space/s001.bmp")
    Public object_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/object/o001.bmp")
    Public NowPosMarker_N_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/icon/nowpos_n.bmp")
    Public NowPosMarker_E_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/icon/nowpos_e.bmp")
    Public NowPosMarker_W_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/icon/nowpos_w.bmp")
    Public NowPosMarker_S_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/icon/nowpos_s.bmp")
    Public MessageMark_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/icon/MessageMark.bmp")
    Public MessageMark2_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/icon/MessageMark2.bmp")
    Public yajirusi001_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/icon/yajirusi001.bmp")
    Public control_menu_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/icon/control_menu.bmp")
    ''' <summary>
    ''' Image.FromFile also holds the file open until Dispose.
    ''' </summary>
    Public map_select_img As Image = Image.FromFile(My.Application.Info.DirectoryPath + "/image/icon/map_select.jpg")
    Public DM_Kabe1_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/icon/DM_Kabe_1.jpg")
    Public DM_Kabe2_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/icon/DM_Kabe_2.jpg")
    Public KeyArrow_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath + "/image/icon/32/Arrow.png")

    ''' <summary>
    ''' InitializeComponent creates the designer controls, such as MsgToolTip and CutOrCopyPanel,
    ''' that the handlers below use.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Masking with Keys.KeyCode drops modifier bits, so Shift+Up or Ctrl+W count as Up or W. Every
    ''' branch here returns True, which marks the key as handled so the base dialog processing does
    ''' not act on it. Only keys matched by no branch reach MyBase.ProcessDialogKey.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Reordering applies only while CutOrCopyPanel is hidden. This block does not return, so
        ' Up/Down then fall into the branches below. Those branches skip movement because
        ' ItemList_RearrangementMode is True, and they still return True. If the panel is visible
        ' in reorder mode, Up/Down are consumed and do nothing.
        If ItemList_RearrangementMode = True And CutOrCopyPanel.Visible = False Then
            If (keyData And Keys.KeyCode) = Keys.Up Then
                Print_ItemList_Change(0)
            ElseIf (keyData And Keys.KeyCode) = Keys.Down Then
                Print_ItemList_Change(1)
            End If
        End If
        ' Movement requires the marker display switch on and the viewed floor equal to the
        ' marker's floor. When NowPos_MapscreenAreaChk reports the marker outside the visible
        ' area, the first press only recenters the view, and the next press moves the marker. When
        ' the conditions fail, the key is still consumed with no action.
        If (keyData And Keys.KeyCode) = Keys.Up Or (keyData And Keys.KeyCode) = Keys.W Then
            If ItemList_RearrangementMode = False And NowPos_PrintSw = True And now_floor = NowPos_Floor And ItemList_RearrangementMode = False Then
                If (NowPos_MapscreenAreaChk() = False) Then
                    MapScreen_NowPos_Center(True, 0)
                    Return True
                Else
                    ArrowKeyPress_Up(0)
                End If
            End If
            Return True
        ElseIf (keyData And Keys.KeyCode) = Keys.Right Or (keyData And Keys.KeyCode) = Keys.D Then
            ' Same gating and recenter-first behaviour as Up. Right and D lead to
            ' ArrowKeyPress_Right.
            If ItemList_RearrangementMode = False And NowPos_PrintSw = True And now_floor = NowPos_Floor Then
                If (NowPos_MapscreenAreaChk() = False) Then
                    MapScreen_NowPos_Center(True, 0)
                    Return True
                Else
                    ArrowKeyPress_Right(0)
                End If
            End If
            Return True
        ElseIf (keyData And Keys.KeyCode) = Keys.Left Or (keyData And Keys.KeyCode) = Keys.A Then
            ' Same gating as Up, for Left and A.
            If ItemList_RearrangementMode = False And NowPos_PrintSw = True And now_floor = NowPos_Floor Then
                If (NowPos_MapscreenAreaChk() = False) Then
                    MapScreen_NowPos_Center(True, 0)
                    Return True
                Else
                    ArrowKeyPress_Left(0)
                End If
            End If
            Return True
        ElseIf (keyData And Keys.KeyCode) = Keys.Down Or (keyData And Keys.KeyCode) = Keys.S Then
            ' Same gating as Up, for Down and S.
            If ItemList_RearrangementMode = False And NowPos_PrintSw = True And now_floor = NowPos_Floor And ItemList_RearrangementMode = False Then
                If (NowPos_MapscreenAreaChk() = False) Then
                    MapScreen_NowPos_Center(True, 0)
                    Return True
                Else
                    ArrowKeyPress_Down(0)
                End If
            End If
            Return True
        ElseIf (keyData And Keys.KeyCode) = Keys.Space Then
            ' Space always toggles the marker, whatever mode is active.
            NowPos_MarkerOnOff()
            Return True
        ElseIf (keyData And Keys.KeyCode) = Keys.NumPad1 Or (keyData And Keys.KeyCode) = Keys.D1 Then
            NumKey_ItemList_Change(1)
            Return True
        ElseIf (keyData And Keys.KeyCode) = Keys.NumPad2 Or (keyData And Keys.KeyCode) = Keys.D2 Then
            NumKey_ItemList_Change(2)
            Return True
        ElseIf (keyData And Keys.KeyCode) = Keys.NumPad3 Or (keyData And Keys.KeyCode) = Keys.D3 Then
            NumKey_ItemList_Change(3)
            Return True
        ElseIf (keyData And Keys.KeyCode) = Keys.NumPad4 Or (keyData And Keys.KeyCode) = Keys.D4 Then
            NumKey_ItemList_Change(4)
            Return True
        ElseIf (keyData And Keys.KeyCode) = Keys.NumPad5 Or (keyData And Keys.KeyCode) = Keys.D5 Then
            NumKey_ItemList_Change(5)
            Return True
        End If
        ' Keys not matched above, such as Tab, Enter and Escape, get the standard dialog handling.
        Return MyBase.ProcessDialogKey(keyData)
    End Function
    Private Sub MainForm_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        ' Settings are saved first, then every bitmap created in the field initializers (21
        ' objects) is released. Disposing them also frees the image files they held open.
        prof_Save()
        Inifile_Save()
        kabe_img.Dispose()
        yuka_img.Dispose()
        space_img.Dispose()
        object_img.Dispose()
        kabe_img_forList.Dispose()
        yuka_img_forList.Dispose()
        space_img_forList.Dispose()
        object_img_forList.Dispose()
        NowPosMarker_N_img.Dispose()
        NowPosMarker_E_img.Dispose()
        NowPosMarker_W_img.Dispose()
        NowPosMarker_S_img.Dispose()
        yajirusi001_img.Dispose()
        control_menu_img.Dispose()
        MessageMark_img.Dispose()
        MessageMark2_img.Dispose()
        map_select_img.Dispose()
        DM_Kabe1_img.Dispose()
        DM_Kabe2_img.Dispose()
        KeyArrow_img.Dispose()
        icon_page_img.Dispose()
    End Sub
    ''' <summary>
    ''' The prompt appears only when DataChange_chk is True and new_map_chk is False. Button2 is the
    ''' default, so pressing Enter chooses No, which sets e.Cancel and keeps the form open. Yes lets
    ''' the form close without saving.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'メインフォームを閉じた時の処理
        If DataChange_chk = True And new_map_chk = False Then
            'データ変更が有った場合
            Dim result As DialogResult = MessageBox.Show(lng_text(text_map_data_changed) + vbCrLf + vbCrLf + lng_text(text_without_saving), lng_text(text_Notice), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            '何が選択されたか調べる 
            If result = DialogResult.No Then
                'いいえがクリックされたとき
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' F1–F12 map to slots 0–11, and any other key exits at once. Ctrl+F-key stores the current
    ''' now_ItemNumber and now_ItemMode in that slot and refreshes the function-key list. A plain
    ''' F-key recalls the slot unless it holds -1.
    ''' </summary>
    Private Sub MainForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'PartsList 記録 or 呼び出し
        Dim FunctionNum As Integer
        Select Case e.KeyCode
            Case Keys.F1
                FunctionNum = 0
            Case Keys.F2
                FunctionNum = 1
            Case Keys.F3
                FunctionNum = 2
            Case Keys.F4
                FunctionNum = 3
            Case Keys.F5
                FunctionNum = 4
            Case Keys.F6
                FunctionNum = 5
            Case Keys.F7
                FunctionNum = 6
            Case Keys.F8
                FunctionNum = 7
            Case Keys.F9
                FunctionNum = 8
            Case Keys.F10
                FunctionNum = 9
            Case Keys.F11
                FunctionNum = 10
            Case Keys.F12
                FunctionNum = 11
            Case Else
                Exit Sub
        End Select
        ' The bitwise test also accepts Ctrl combined with Shift or Alt, so Ctrl+Shift+F3 stores
        ' into slot 2.
        If (e.Modifiers And Keys.Control) = Keys.Control Then
            FunctionKey_PartsNum(FunctionNum) = now_ItemNumber
            FunctionKey_PartsType(FunctionNum) = now_ItemMode
            FunctionKey_PartsList_Set()
        Else
            If FunctionKey_PartsNum(FunctionNum) <> -1 Then
                'パーツの呼び出し
                MapScreen_Box_Erases(True)
                now_ItemNumber = FunctionKey_PartsNum(FunctionNum)
                now_ItemMode = FunctionKey_PartsType(FunctionNum)
                ItemList_SelectPartsPrintPos_Set()
                ItemList_Paint()
                SelectPartsChangeAfter()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns False when the chosen file is missing or has fewer than lng_text_max lines. Lines
    ''' beyond that count are ignored. A short file still leaves its lines in lng_text: a 200-line
    ''' file fills indexes 0..199 and then returns False. StreamReader constructed from a path reads
    ''' UTF-8, switching only if the file starts with a byte-order mark.
    ''' </summary>
    Private Function lng_text_Load() As Boolean
        Dim lng_file$
        Select Case set_lng
            Case 1
                '英語
                lng_file = My.Application.Info.DirectoryPath + "\lng\MainForm_e.txt"
            Case Else
                '日本語
                lng_file = My.Application.Info.DirectoryPath + "\lng\MainForm_j.txt"
        End Select
        If System.IO.File.Exists(lng_file) = False Then
            Return False
        End If
        Dim f_num As Integer
        'Load
        Using sr As New System.IO.StreamReader(lng_file)
            Dim buf As String
            For f_num = 0 To (lng_text_max - 1)
                buf = sr.ReadLine()
                If buf Is Nothing Then
                    Return False
                End If
                lng_text(f_num) = buf
            Next
        End Using
        Return True
    End Function
    'ToolTip
    Private Sub MsgToolTip_Popup(sender As Object, e As PopupEventArgs) Handles MsgToolTip.Popup
        ' Case 1 turns on OwnerDraw and measures the tip text twice. The first measurement, with
        ' the base size, goes to ToolTip_WakuSize_x/y. The second, with Int(size × 1.12), goes to
        ' ToolTip_WakuSize_big_x/y. For size 9, 9 × 1.12 = 10.08 truncates to 10; for size 10 it
        ' gives 11. e.ToolTipSize keeps the enlarged measurement, so the tip window is sized for
        ' the larger font. Each measuring font is disposed right after use.
        Dim fontstyle As System.Drawing.Font
        Select Case SetFontSw
            Case 1
                MsgToolTip.OwnerDraw = True '描画できるようにする
                'フォントの生成
                fontstyle = New Font(set_MsgFont, set_MsgFontSize)
                'サイズを定める
                e.ToolTipSize = TextRenderer.MeasureText(MsgToolTip.GetToolTip(e.AssociatedControl), fontstyle)
                '大きさを得る
                ToolTip_WakuSize_x = e.ToolTipSize.Width
                ToolTip_WakuSize_y = e.ToolTipSize.Height
                fontstyle.Dispose()
                'フォントの生成
                fontstyle = New Font(set_MsgFont, Int(set_MsgFontSize * 1.12))
                'サイズを定める
                e.ToolTipSize = TextRenderer.MeasureText(MsgToolTip.GetToolTip(e.AssociatedControl), fontstyle)
                '大きさを得る
                ToolTip_WakuSize_big_x = e.ToolTipSize.Width
                ToolTip_WakuSize_big_y = e.ToolTipSize.Height
                fontstyle.Dispose()
            ' Case 2 only enlarges the tip size with the 1.12× font and leaves OwnerDraw as it
            ' was.
            Case 2
                'フォントの生成
                fontstyle = New Font(set_MsgFont, Int(set_MsgFontSize * 1.12))
                'サイズを定める
                e.ToolTipSize = TextRenderer.MeasureText(MsgToolTip.GetToolTip(e.AssociatedControl), fontstyle)
                fontstyle.Dispose()
            Case Else
                ' Any other SetFontSw value returns drawing to the system and keeps the default
                ' size.
                MsgToolTip.OwnerDraw = False
        End Select
    End Sub
End Class
