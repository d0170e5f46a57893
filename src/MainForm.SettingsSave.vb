' Saves the editor's settings to paper.ini in the application folder as plain "key = value" lines,
' one per setting, with array elements written as "Name[index] = value". Inifile_Save does all the
' work: it checks that the folder exists, opens the file, writes a fixed sequence of keys and a
' few bracketed marker lines, and returns True. If the folder is missing, it shows a localized
' error and returns False. While the file is written, two view file-name slots are swapped for
' their backup values and then restored. The key order and index ranges here fix the layout that
' any reader of this file must match.
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "データセーブ／ロード処理"
    'データセーブ
    Public Function Inifile_Save() As Boolean
        ' The application folder is both the folder that is checked and the place where the file
        ' is saved.
        Dim inif_path = My.Application.Info.DirectoryPath
        ' The file name is fixed, so each save replaces the previous paper.ini; StreamWriter(path)
        ' creates the file or overwrites it.
        Dim savefile = My.Application.Info.DirectoryPath & "\paper.ini"

        ' save_b holds the live values of ViewPartsTypeFileName(0, 13) and (0, 14) while their
        ' backups are written in their place.
        Dim save_b(1) As String
        Dim i1, i2 As Integer

        ' Only the folder's existence is checked. The message is built from lng_text lookups, so
        ' the text follows the selected language.
        If (Directory.Exists(inif_path) = False) Then
            MessageBox.Show(lng_text(text_folder) & " [" & inif_path & "] " & lng_text(text_is_none), lng_text(text_error), MessageBoxButtons.OK)
            Return False
        End If

        Using sb As StreamWriter = New StreamWriter(savefile)
            'ファイル作成に成功
            save_b(0) = ViewPartsTypeFileName(0, 13)
            save_b(1) = ViewPartsTypeFileName(0, 14)
            ViewPartsTypeFileName(0, 13) = ViewPartsTypeFileName_BackUp(0)
            ViewPartsTypeFileName(0, 14) = ViewPartsTypeFileName_BackUp(1)

            ' The version line is written first, before any setting.
            sb.WriteLine("InifileVersion = V0188")

            'until V1_2_1_4
            sb.WriteLine("PartsNarabi = " & PartsNarabiSw)
            sb.WriteLine("MojiPrintStyle = " & MojiPrintStyleSw)

            sb.WriteLine("PartsType = " & PartsType)
            ' Ten part types, indices 0 to 9, each with a name, a back colour and four file names
            ' from second indices 0 to 3 (Kabe, Yuka, Space, Object).
            For i1 = 0 To 9
                sb.WriteLine("PartsTypeName[" & i1 & "] = " & PartsTypeName(i1))
                sb.WriteLine("PartsTypeBackColor[" & i1 & "] = " & PartsTypeBackColor(i1))
                sb.WriteLine("PartsTypeFileName Kabe[" & i1 & "] = " & PartsTypeFileName(i1, 0))
                sb.WriteLine("PartsTypeFileName Yuka[" & i1 & "] = " & PartsTypeFileName(i1, 1))
                sb.WriteLine("PartsTypeFileName Space[" & i1 & "] = " & PartsTypeFileName(i1, 2))
                sb.WriteLine("PartsTypeFileName Object[" & i1 & "] = " & PartsTypeFileName(i1, 3))
            Next
            sb.WriteLine("Message Mark Type = " & MessageMarkType)
            sb.WriteLine("Message Mark Print = " & MessageMarkPrintSw)
            sb.WriteLine("Auto MapLoad Sw = " & EditerStart_MapLoadSw)
            sb.WriteLine("Auto MapLoad Sw2 = " & EditerStart_MapLoadSw2)
            ' OutSideFilePath_FileName_clip is called with an empty second argument. When it
            ' returns Nothing, the full now_FileName is written; otherwise the clipped form is
            ' written.
            Dim now_FileName2 = OutSideFilePath_FileName_clip(now_FileName, "")
            If now_FileName2 Is Nothing Then
                sb.WriteLine("Auto MapLoad Path = " & now_FileName)
            Else
                sb.WriteLine("Auto MapLoad Path = " & now_FileName2)
            End If

            sb.WriteLine("Auto MapLoad Floor Sw = " & MapLoad_SetFloorSw)
            sb.WriteLine("Cursor Frame Print = " & CursorFramePrintSw)

            'a0111から
            sb.WriteLine("MapPartsSize = " & MapPartsSize)

            ' The form's current screen position is stored so it can be restored on a later start.
            sb.WriteLine("MainPos X = " & Location.X)
            sb.WriteLine("MainPos Y = " & Location.Y)

            'A0016f
            sb.WriteLine("Message PopUp Sw = " & MessagePopUpSw)
            sb.WriteLine("Message PopUp Time = " & MessagePopUpTime_Num)

            'A0014hから A0018F Zoom マップ対応
            sb.WriteLine("MapScreenSizeMax X = " & mapscreen_size_x_max)
            sb.WriteLine("MapScreenSizeMax Y = " & mapscreen_size_y_max)
            sb.WriteLine("MapScreenSizeMax X Zoom = " & mapscreen_size_x_max_zoom)
            sb.WriteLine("MapScreenSizeMax Y Zoom = " & mapscreen_size_y_max_zoom)

            sb.WriteLine("MapScreenSize X = " & mapscreen_size_x)
            sb.WriteLine("MapScreenSize Y = " & mapscreen_size_y)

            'a0111から
            'a0111iから
            sb.WriteLine("HTML Color = " & Export_HtmlColor_BackUp)
            sb.WriteLine("HTML ViewGrp = " & ViewGrp_HtmlOutPutSw)
            sb.WriteLine("External style sheet = " & Export_ExternalStyleSheet_BackUp)
            ' This uses the same Nothing-or-clipped rule as the map path, applied to the style
            ' sheet file name.
            Dim Export_ExternalStyleSheet_FileName2 = OutSideFilePath_FileName_clip(Export_ExternalStyleSheet_FileName, "")
            If Export_ExternalStyleSheet_FileName2 Is Nothing Then
                sb.WriteLine("External style sheet FileName = " & Export_ExternalStyleSheet_FileName)
            Else
                sb.WriteLine("External style sheet FileName = " & Export_ExternalStyleSheet_FileName2)
            End If

            sb.WriteLine("Floor = " & map_max_floor)
            ' 81 entries, indices 0 to 80, one wall style per floor slot.
            For i1 = 0 To 80
                sb.WriteLine("DM Type KabeStyle[" & i1 & "] = " & MapType_KabeStyle(i1))
            Next
            'ここまで

            sb.WriteLine("Kabe Style = " & MapType)
            sb.WriteLine("MapScreen Blank = " & mapyohaku_l)

            sb.WriteLine("MapSizeX = " & map_max_x)
            sb.WriteLine("MapSizeY = " & map_max_y)

            'A0016cから
            sb.WriteLine("FunctionKey PanelPrint = " & FunctionKey_PanelPrintSw)

            ' FunctionKey_Max is inclusive, so FunctionKey_Max + 1 keys are written. PartsPage is
            ' always written as 0, whatever the current state.
            For i1 = 0 To FunctionKey_Max
                sb.WriteLine("FunctionKey PartsNum[" & i1 & "] = " & FunctionKey_PartsNum(i1))
                sb.WriteLine("FunctionKey PartsType[" & i1 & "] = " & FunctionKey_PartsType(i1))
                sb.WriteLine("FunctionKey PartsPage[" & i1 & "] = 0")
            Next

            sb.WriteLine("MapBasePointType = " & Default_map_XY_Type)
            sb.WriteLine("MapBasePointTypeCenter = " & Default_map_XY_Type_Center)
            sb.WriteLine("MapLoopType = " & map_Loop_Type)

            'A0016iから
            For i1 = 0 To 80
                sb.WriteLine("ViewMode Kabe Code[" & i1 & "] = " & ViewParts_Kabe_Code(i1))
            Next
            For i1 = 0 To 80
                sb.WriteLine("ViewMode Kabe TypeCode[" & i1 & "] = " & ViewParts_Kabe_TypeCode(i1))
            Next
            For i1 = 0 To 79
                sb.WriteLine("ViewMode Yuka Code[" & i1 & "] = " & ViewParts_Yuka_Code(i1))
            Next
            For i1 = 0 To 80
                sb.WriteLine("ViewMode Space Code[" & i1 & "] = " & ViewParts_Space_Code(i1))
            Next
            For i1 = 0 To 80
                sb.WriteLine("ViewMode Object Code[" & i1 & "] = " & ViewParts_Object_Code(i1))
            Next

            sb.WriteLine("ViewDisplay Size = " & ViewDisplay_BigSizeSw)
            sb.WriteLine("ViewDisplay Depth = " & ViewDisplay_Okuyuki)
            sb.WriteLine("ViewDisplay Depth BackUp = " & ViewDisplay_Okuyuki_Org)
            sb.WriteLine("ViewDisplay Wide = " & ViewDisplay_Wide)

            'A0016kから
            sb.WriteLine("Present place Key setting MainForm = " & MapMove_KeyConfigType(0))
            sb.WriteLine("Present place Key setting ViewForm = " & MapMove_KeyConfigType(1))
            sb.WriteLine("Key Panel = " & Key_Panel_Sw)

            'A0017oから
            sb.WriteLine("View Display = " & ViewDisplayForm_StartOpen_Sw)
            sb.WriteLine("ViewDisplayPos X = " & ViewDisplay_PosX)
            sb.WriteLine("ViewDisplayPos Y = " & ViewDisplay_PosY)
            sb.WriteLine("ViewDisplayPartsType = " & ViewPartsType)
            For i1 = 0 To 9
                sb.WriteLine("ViewDisplayPartsTypeName[" & i1 & "] = " & ViewPartsTypeName(i1))
                ' The upper bound is ViewPartsTypeFileName_Max - 1, so the key suffix i2 runs from
                ' 0 to Max - 1. Slots 13 and 14 of type 0 carry the backup values swapped in
                ' above.
                For i2 = 0 To ViewPartsTypeFileName_Max - 1

                    sb.WriteLine("ViewDisplayPartsFileName_" & i2 & "[" & i1 & "] = " & ViewPartsTypeFileName(i1, i2))
                Next
            Next

            ' The page loop includes ItemList_Page_Max, with 16 slots per page.
            For i1 = 0 To ItemList_Page_Max
                For i2 = 0 To 15
                    ' The key index is flat and 1-based: page i1, slot i2 gives i1 * 16 + i2 + 1.
                    ' For example, page 2, slot 3 is written as KabeName[36].
                    sb.WriteLine("KabeName[" & (i1 * 16) + i2 + 1 & "] = " & ItemList_KabeName(i1, i2))
                Next
            Next
            For i1 = 0 To ItemList_Page_Max
                For i2 = 0 To 15
                    sb.WriteLine("YukaName[" & (i1 * 16) + i2 + 1 & "] = " & ItemList_YukaName(i1, i2))
                Next
            Next
            For i1 = 0 To ItemList_Page_Max
                For i2 = 0 To 15
                    sb.WriteLine("SpaceName[" & (i1 * 16) + i2 + 1 & "] = " & ItemList_SpaceName(i1, i2))
                Next
            Next
            For i1 = 0 To ItemList_Page_Max
                For i2 = 0 To 15
                    sb.WriteLine("ObjectName[" & (i1 * 16) + i2 + 1 & "] = " & ItemList_ObjectName(i1, i2))
                Next
            Next

            'A0018Bから
            sb.WriteLine("[PrintItemList]")
            ' Each of the four print-list arrays is written with 80 entries, indices 0 to 79.
            For i1 = 0 To 79
                sb.WriteLine("PrintItemList Kabe[" & i1 & "] = " & Print_ItemList_Kabe(i1))
            Next
            For i1 = 0 To 79
                sb.WriteLine("PrintItemList Yuka[" & i1 & "] = " & Print_ItemList_Yuka(i1))
            Next
            For i1 = 0 To 79
                sb.WriteLine("PrintItemList Space[" & i1 & "] = " & Print_ItemList_Space(i1))
            Next
            For i1 = 0 To 79
                sb.WriteLine("PrintItemList Object[" & i1 & "] = " & Print_ItemList_Object(i1))
            Next

            'A0018fから
            sb.WriteLine("Export ViewGrp Type Sw = " & Export_ViewGrpTypeSw)

            'a0111aから
            sb.WriteLine("ViewGrp HtmlOutPut Waku = " & ViewGrp_HtmlOutPutWaku)

            'ここから
            sb.WriteLine("ViewDisplay BackImage TypeSw = " & ViewDisplay_BackImage_TypeSw)
            sb.WriteLine("H600Mode = " & H600Mode)
            sb.WriteLine("ViewScreen NowPosPrintSw = " & ViewScreen_NowPosPrintSw)

            sb.WriteLine("Traffic YorN UseSw = " & Traffic_YorN_UseSw)

            sb.WriteLine("[Traffic_YorN]")
            ' Each of the four Traffic_YorN arrays is written with 80 entries, indices 0 to 79,
            ' after its bracketed marker line.
            For i1 = 0 To 79
                sb.WriteLine("Traffic_YorN Kabe[" & i1 & "] = " & Traffic_YorN_Kabe(i1))
            Next
            For i1 = 0 To 79
                sb.WriteLine("Traffic_YorN Yuka[" & i1 & "] = " & Traffic_YorN_Yuka(i1))
            Next
            For i1 = 0 To 79
                sb.WriteLine("Traffic_YorN Space[" & i1 & "] = " & Traffic_YorN_Space(i1))
            Next
            For i1 = 0 To 79
                sb.WriteLine("Traffic_YorN Object[" & i1 & "] = " & Traffic_YorN_Object(i1))
            Next

            sb.WriteLine("FloorOffSet OnOff = " & FloorOffSet_OnOff)

            sb.WriteLine("MapBasePointType_RorL = " & Default_map_XY_Type_RorL)

            sb.WriteLine("[Feature only of one side]")
            ' Only the Kabe array is written here, with 81 entries, indices 0 to 80.
            For i1 = 0 To 80
                sb.WriteLine("FeatureOnlyOfOneSide_Kabe[" & i1 & "] = " & FeatureOnlyOfOneSide_Kabe(i1))
            Next

            ' The sizes of the two message input forms are the last keys in the file.
            sb.WriteLine("InputMsgForm_size_w = " & InputMsgForm_size_w)
            sb.WriteLine("InputMsgForm_size_h = " & InputMsgForm_size_h)
            sb.WriteLine("InputMsgListForm_size_w = " & InputMsgListForm_size_w)
            sb.WriteLine("InputMsgListForm_size_h = " & InputMsgListForm_size_h)

            'ファイル閉
            sb.Close()

            ' The live values kept in save_b are put back, so the in-memory settings are the same
            ' as before the save.
            ViewPartsTypeFileName(0, 13) = save_b(0)
            ViewPartsTypeFileName(0, 14) = save_b(1)
        End Using
        ' True is returned only after every line has been written. Exceptions from the writer are
        ' not caught in this function.
        Return True
    End Function

#End Region

End Class
