Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Iniファイルの読込み
    Public Function Inifile_Load() As Boolean
        ' Reads paper.ini from top to bottom in one fixed key order and returns False at the first
        ' line that is missing, has the wrong key or cannot be parsed. Every value is first
        ' collected in these local _dat variables. The form's fields are written only after the
        ' whole file has been read, so a False return leaves nearly all current settings as they
        ' were. The exceptions are the input message form sizes and the two default routines,
        ' which are called while the reader is still open and take effect at once.
        Dim strFileName As String
        ' strFileDat holds the raw line most recently read. When an older-layout branch skips a
        ' ReadLine, this variable carries that line from one section into the next. It must not be
        ' overwritten between the section that sets a skip flag and the section that uses the held
        ' line, or that key is lost and the next key check fails.
        Dim strFileDat As String
        ' strFileDName holds the key part of the current line, as FileData_Name_clip returns it.
        ' Many sections then cut it to a fixed prefix length before comparing it. A Nothing result
        ' from the clip ends the load with False wherever it is checked.
        Dim strFileDName As String
        ' strFileDData holds the value part that FileData_Data_clip returns for the current line.
        ' It is parsed or compared right away and then reused for the next line, so no section may
        ' rely on it keeping an earlier value.
        Dim strFileDData As String
        ' strFileDNamex and strFileLengthSerch keep the key exactly as clipped while strFileDName
        ' is cut to a prefix. The MapType loop and the wall view-code loop need the uncut key
        ' afterward to test it against a second, shorter prefix (MapSizeX or KabeName). That
        ' second test therefore starts from the full key, not from the 17- or 18-character cut.
        Dim strFileDNamex As String
        Dim strFileLengthSerch As String
        ' iy and ix are loop counters reused by almost every section and by the apply phase. ij is
        ' used only by the clearing loop that runs inside the MapType loop. Using iy there would
        ' change the outer loop's counter before Exit For leaves it.
        Dim iy As Integer
        Dim ix As Integer
        Dim ij As Integer
        ' IxType counts how many built-in presets have been given to blank parts sets. Its value
        ' 0, 1, 2 or 3 picks the Grey, Stone, Desert or Forest case below.
        Dim IxType As Integer
        ' The four name tables are indexed (page, column), with columns 0 to 15 on each page. They
        ' are filled in file order, page by page, and copied to the ItemList name arrays only
        ' after the file has been read completely.
        Dim strFileData(4, 15) As String
        Dim strFileData_Yuka(4, 15) As String
        Dim strFileData_Space(4, 15) As String
        Dim strFileData_Object(4, 15) As String
        ' PartsType_dat takes the value of the PartsType key. The three PartsType arrays below
        ' hold the ten parts sets read from the 60-line block and are copied slot for slot to the
        ' form's arrays in the apply phase.
        Dim PartsType_dat As Integer
        Dim PartsTypeName_dat(9) As String
        Dim PartsTypeBackColor_dat(9) As String
        ' The second index of PartsTypeFileName_dat follows the order of the four file lines in
        ' each set: 0 Kabe, 1 Yuka, 2 Space, 3 Object. The presets for blank sets use the same
        ' columns.
        Dim PartsTypeFileName_dat(9, 3) As String
        Dim PartsTypeBackColor_datint As Integer
        Dim MessageMarkType_dat As Integer
        Dim MessageMarkPrintSw_dat As Boolean
        Dim EditerStart_MapLoadSw_dat As Boolean
        Dim EditerStart_MapLoadSw2_dat As Boolean
        Dim EditerStart_MapPath_dat As String
        Dim MapLoad_SetFloorSw_dat As Boolean
        Dim CursorFramePrintSw_dat As Boolean
        ' MapPartsSizeDat is the tile size. Besides being copied to MapPartsSize, it decides which
        ' ScreenSize_Max entry caps the four screen maximums. In the layout without zoom keys, it
        ' also divides the plain maximums to derive the zoom maximums.
        Dim MapPartsSizeDat As Integer
        ' The positions are parsed into the datLg pair and then copied into this pair. Both pairs
        ' are Long, so values outside the Integer range pass this stage and are narrowed only when
        ' the form location is built after the file closes.
        Dim MainPosX_dat As Long
        Dim MainPosY_dat As Long
        Dim MainPosXLg_datLg As Long
        Dim MainPosYLg_datLg As Long
        ' MessagePopUpTime_dat is copied to MessagePopUpTime_Num. The layout without popup keys
        ' sets it to 1 and turns the popup switch on.
        Dim MessagePopUpSw_dat As Boolean
        Dim MessagePopUpTime_dat As Integer
        ' The two maximums, the two zoom maximums and the two current screen sizes are read in
        ' that order. After the file closes, only the four maximums are lowered to the
        ' ScreenSize_Max limit for the tile size.
        Dim mapscreen_size_x_max_dat As Integer
        Dim mapscreen_size_y_max_dat As Integer
        Dim mapscreen_size_x_max_zoom_dat As Integer
        Dim mapscreen_size_y_max_zoom_dat As Integer
        Dim mapscreen_size_x_dat As Integer
        Dim mapscreen_size_y_dat As Integer
        ' ExportHtmlColor is copied to Export_HtmlColor_BackUp and
        ' ExportFloorBackUp_ExternalStyleSheet to Export_ExternalStyleSheet_BackUp. The layouts
        ' without the export keys or without the style sheet keys set the style sheet value to 1.
        Dim ExportHtmlColor As Integer
        Dim ExportFloorBackUp_ExternalStyleSheet As Integer
        Dim ExportExternalStyleSheet_FileName As String = ""
        Dim ViewGrp_HtmlOutPutSw_dat As Boolean = True
        Dim map_max_floor_dat As Integer
        Dim map_max_x_dat As Integer
        Dim map_max_y_dat As Integer
        ' These three flags become both the current base point settings (map_XY_Type,
        ' map_XY_Type_RorL, map_XY_Type_Center) and their Default_ copies, and MapPos_Set is
        ' called once all six have been written.
        Dim MapPosType_Check As Boolean
        Dim MapLoopTypeSw As Boolean
        Dim MapBasePointType_RorLSw As Boolean
        Dim MapBasePointType_CenterSw As Boolean
        ' Arrays with bound 80 hold 81 entries and match the layout that has PartsNarabi. In the
        ' layout without it, the file holds 80 entries and slot 80 is filled by the loading code.
        ' The Yuka view list and the print and traffic lists have bound 79 and always hold 80
        ' entries.
        Dim MapType_KabeStyle_dat(80) As Integer
        Dim MapViewPartsDefaultCode_Kabe(80) As Integer
        Dim MapViewPartsDefaultCode_KabeType(80) As Integer
        Dim MapViewPartsDefaultCode_Yuka(79) As Integer
        Dim MapViewPartsDefaultCode_Space(80) As Integer
        Dim MapViewPartsDefaultCode_Object(80) As Integer
        ' ViewDisplay_QualitySize_dat is read from the ViewDisplay Size key and ends up in
        ' ViewDisplay_BigSizeSw.
        Dim ViewDisplay_QualitySize_dat As Integer
        Dim ViewDisplay_PosX_dat As Long
        Dim ViewDisplay_PosY_dat As Long
        ' ViewDisplayPosXks_datLg receives the parsed ViewDisplayPos X value, and
        ' ViewDisplayPosX_datLg receives the parsed ViewDisplayPos Y value. They are copied to
        ' ViewDisplay_PosX_dat and ViewDisplay_PosY_dat respectively.
        Dim ViewDisplayPosXks_datLg As Long
        Dim ViewDisplayPosX_datLg As Long
        Dim ViewPartsType_dat As Integer
        Dim ViewPartsTypeName_dat(9) As String
        Dim ViewPartsTypeFileName_dat(9, 16) As String
        ' Index 0 is filled from the Present place Key setting MainForm key and index 1 from the
        ' Present place Key setting ViewForm key. Both are copied to MapMove_KeyConfigType at the
        ' same indices.
        Dim MapMove_KeyConfigType_dat(1) As Integer
        Dim Key_Panel_SwDat As Boolean
        Dim ViewDisplayForm_visible_SwDat As Boolean
        Dim ViewDisplay_Okuyuki_dat As Integer
        Dim ViewDisplay_Okuyuki_Org_dat As Integer
        Dim ViewDisplay_Wide_dat As Integer
        Dim FunctionKey_PartsNum_dat(FunctionKey_Max) As Integer
        Dim FunctionKey_PartsType_dat(FunctionKey_Max) As Integer
        Dim FunctionKey_PartsPage_dat(FunctionKey_Max) As Integer
        Dim FunctionKey_PanelPrintSw_dat As Boolean
        Dim MapType_dat As Integer
        Dim mapyohaku_dat As Integer
        Dim Print_ItemList_Kabe_dat(79) As Integer
        Dim Print_ItemList_Yuka_dat(79) As Integer
        Dim Print_ItemList_Space_dat(79) As Integer
        Dim Print_ItemList_Object_dat(79) As Integer
        ' The values from here to H600Mode_dat belong to the optional groups at the end of the
        ' file. Each group is read only if Peek finds more text; otherwise the group's own fixed
        ' values are used.
        Dim Export_ViewGrpTypeSw_dat As Integer
        Dim ViewGrp_HtmlOutPutWaku_dat As Integer
        Dim ViewDisplay_BackImage_TypeSw_dat As Integer
        Dim H600Mode_dat As Integer
        Dim ViewScreen_NowPosPrintSw_dat As Boolean
        ' Traffic_YorN_KabeLoad is True only after the traffic group has been entered. It controls
        ' whether the four traffic arrays are copied into the form's arrays at the end.
        Dim Traffic_YorN_UseSw_dat As Boolean
        Dim Traffic_YorN_KabeLoad As Boolean
        Dim Traffic_YorN_Kabe_dat(79) As Integer
        Dim Traffic_YorN_Yuka_dat(79) As Integer
        Dim Traffic_YorN_Space_dat(79) As Integer
        Dim Traffic_YorN_Object_dat(79) As Integer
        Dim FloorOffSet_OnOff_dat As Boolean
        ' FeatureOnlyOfOneSide_Kabe_dat always holds 81 entries. They come either from the file
        ' block or from the form's array after FeatureOnlyOfOneSide_Default has run.
        Dim FeatureOnlyOfOneSide_Kabe_dat(80) As Integer
        ' The desktop width and height bound the view window position. wmax_dat and hmax_dat take
        ' the ScreenSize_Max entry chosen by the tile size.
        Dim mydeskhight_dat As Integer, mydeskwidth_dat As Integer
        Dim wmax_dat As Integer, hmax_dat As Integer
        ' LoadFileVerNum is 1 only when the first line is not InifileVersion. In that case, at the
        ' end, the Kabe, Space and Object traffic lists are shifted whenever any traffic entry is
        ' nonzero.
        Dim LoadFileVerNum As Integer
        ' PartsNarabi_dat is copied to PartsNarabiSw. DataPartsNarabi is 0 for the layout with
        ' PartsNarabi and 1 for the layout without it. Every loop written as 0 To 80 -
        ' DataPartsNarabi reads 81 or 80 lines accordingly.
        Dim PartsNarabi_dat As Integer, DataPartsNarabi As Integer
        ' MojiPrintStyle_dat starts at 1. This is the same value the older layout assigns when the
        ' MojiPrintStyle line is absent.
        Dim MojiPrintStyle_dat As Integer = 1
        ' ExportKabeDataOut_Ok is set only when the whole view block is found missing. Its only
        ' effect is the ViewParts_Default call at the very end of the method.
        Dim ExportKabeDataOut_Ok As Boolean
        ' TancyouSW starts True for the floor view pattern check after the file closes. Any
        ' mismatching slot clears it.
        Dim TancyouSW As Boolean
        ' OldFormatSw means that the line in strFileDat has not been used yet and belongs to a
        ' later key. A section that finds the next section's key sets it, fills in defaults and
        ' skips its own reads. The following section then skips its ReadLine and parses the held
        ' line.
        Dim OldFormatSw As Boolean
        ' NoVersionSw is True when the first line is not InifileVersion. In that case the
        ' PartsNarabi check reuses that first line instead of reading the second one.
        Dim NoVersionSw As Boolean
        ' NoStyleSheetSw and NoViewGrpSw work like OldFormatSw but only inside the export section.
        ' Each records which optional export key was missing, so that Floor or External style
        ' sheet is parsed from the held line.
        Dim NoStyleSheetSw As Boolean
        Dim NoViewGrpSw As Boolean

        ' The desktop size is taken from the primary screen only and is used only for the view
        ' window limit further down.
        mydeskhight_dat = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        mydeskwidth_dat = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width

        ' The map path and floor switch get starting values here. The Auto MapLoad section assigns
        ' both again, whether the keys are present or their older-layout defaults are used, before
        ' they are applied.
        EditerStart_MapPath_dat = ""
        MapLoad_SetFloorSw_dat = False

        ' The settings file sits next to the program. DirectoryPath has no trailing separator, so
        ' the name is added with its own backslash.
        strFileName = My.Application.Info.DirectoryPath & "\paper.ini"

        'ファイルの存在を調べる
        If System.IO.File.Exists(strFileName) = False Then
            ' A missing file returns False before anything is read or changed.
            Inifile_Load = False
            Exit Function
        End If

        ' Both start at 0, which describes a file with a version line and with PartsNarabi. Only
        ' the checks on the first two key lines change them.
        DataPartsNarabi = 0
        LoadFileVerNum = 0

        'iniファイル読み込み
        Using sr As New System.IO.StreamReader(strFileName)
            'InifileVersionの取得
            NoVersionSw = False
            ' The first line does double duty. If its key is not InifileVersion, the same text is
            ' tested as PartsNarabi and then possibly as PartsType. For example, a file whose
            ' first key is PartsType loads with LoadFileVerNum 1, DataPartsNarabi 1 and
            ' MojiPrintStyle 1.
            strFileDat = sr.ReadLine
            ' An empty file ends the load with False.
            If strFileDat Is Nothing Then Return False

            strFileDName = FileData_Name_clip(strFileDat, True)
            ' Or evaluates both sides. VB string comparison treats Nothing as an empty string, so
            ' the <> test does not throw when the clip returns Nothing.
            If (strFileDName Is Nothing) Or (strFileDName <> "InifileVersion") Then
                ' A missing version line sets LoadFileVerNum to 1, which later moves the traffic
                ' lists. The first line is then kept and checked as PartsNarabi, without a fresh
                ' read.
                LoadFileVerNum = 1
                NoVersionSw = True
            Else
                ' The version value only has to be present. It is neither parsed nor stored, so
                ' LoadFileVerNum stays 0 whatever the value says.
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
            End If

            'PartsNarabi/MojiPrintStyleを設定前バージョンか調べる
            OldFormatSw = False
            If Not NoVersionSw Then
                strFileDat = sr.ReadLine
            End If
            ' When the version line was missing, strFileDat still holds the first line here, so
            ' this test only matters for the read just above.
            If strFileDat Is Nothing Then Return False
            ' strFileDat is now either the line after the version line or, when no version line
            ' was found, the first line of the file.
            strFileDName = FileData_Name_clip(strFileDat, True)
            ' Older files lack some keys. Each section reads one line. If that line holds the key
            ' that comes next in the older layout instead of the expected key, the section fills
            ' in defaults and sets OldFormatSw. The next section then skips its ReadLine and
            ' parses the line already held in strFileDat. Adding or removing one of these
            ' conditional reads would drop a line or read one too many, and every later key check
            ' would fail.
            If (strFileDName Is Nothing) Or (strFileDName <> "PartsNarabi") Then
                ' DataPartsNarabi = 1 marks the layout without PartsNarabi. In that layout each
                ' per-kind list holds 80 entries instead of 81. The loops below run to 80 -
                ' DataPartsNarabi and then fill slot 80 themselves.
                DataPartsNarabi = 1
                ' Finding PartsType here means both PartsNarabi and MojiPrintStyle are absent.
                ' PartsNarabi becomes 0, MojiPrintStyle stays 1, and this same line is parsed as
                ' PartsType further down.
                If strFileDName = "PartsType" Then
                    PartsNarabi_dat = 0
                    OldFormatSw = True
                Else
                    Return False
                End If
            Else
                ' A PartsNarabi line has been found, so DataPartsNarabi stays 0 and every per-kind
                ' list that follows must have 81 entries.
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ' Bad text and numbers out of range, such as 3000000000, both end up in the
                    ' Catch and make the load return False instead of throwing.
                    PartsNarabi_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If

            If OldFormatSw Then
                ' Files without PartsNarabi have no MojiPrintStyle line. The value is set to 1
                ' without reading.
                MojiPrintStyle_dat = 1
            Else
                ' MojiPrintStyle is required whenever PartsNarabi was found. A file that has
                ' PartsNarabi but no MojiPrintStyle line on the next line fails here.
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "MojiPrintStyle") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    MojiPrintStyle_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If 'PartsNarabi/MojiPrintStyleを設定前バージョンか調べる

            ' In the shorter layout, the PartsType line was already read in the check above.
            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
            End If
            ' By either path, strFileDat now holds the line that must carry the PartsType key.
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "PartsType") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, True)
            If strFileDData Is Nothing Then Return False
            Try
                ' Any value in the Integer range is accepted here and copied to PartsType
                ' unchanged in the apply phase.
                PartsType_dat = Integer.Parse(strFileDData)
            Catch
                Return False
            End Try

            ' There are ten parts sets of six lines each: name, back color, and then the
            ' PartsTypeFileName Kabe, Yuka, Space and Object lines. That makes 60 lines, always in
            ' this order.
            For iy = 0 To 9
                ' Each pass reads the six lines of set iy. A missing or misplaced line anywhere
                ' among the 60 ends the load with False. The sets already stored in the locals are
                ' then dropped, because nothing is applied.
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                ' Only the first 13 characters are compared, so anything written after
                ' PartsTypeName in the key is ignored. The slot a line fills comes from its
                ' position (iy), not from the key text, so the ten entries must appear in order.
                If strFileDName IsNot Nothing AndAlso strFileDName.Length > 13 Then
                    ' For example, a key PartsTypeName7 is cut to PartsTypeName and passes even
                    ' when it is the first set in the file. It still fills slot 0, because only
                    ' the loop position decides the slot.
                    strFileDName = strFileDName.Substring(0, 13)
                End If
                If (strFileDName Is Nothing) Or (strFileDName <> "PartsTypeName") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                PartsTypeName_dat(iy) = strFileDData

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If strFileDName.Length > 18 Then
                    ' Each of the following cut lengths is exactly the length of the key it is
                    ' compared with: 18 for PartsTypeBackColor, 22 for the Kabe and Yuka file
                    ' keys, 23 for Space and 24 for Object. Any suffix after that prefix is
                    ' therefore ignored.
                    strFileDName = strFileDName.Substring(0, 18)
                End If
                If (strFileDName Is Nothing) Or (strFileDName <> "PartsTypeBackColor") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                Try
                    ' Parsing here rejects text that is not a number. The value is then stored in
                    ' a String array, so Option Strict Off turns it back into decimal text. For
                    ' example, " 007" is kept as "7".
                    PartsTypeBackColor_datint = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
                PartsTypeBackColor_dat(iy) = PartsTypeBackColor_datint

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If strFileDName.Length > 22 Then
                    strFileDName = strFileDName.Substring(0, 22)
                End If
                If (strFileDName Is Nothing) Or (strFileDName <> "PartsTypeFileName Kabe") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                ' Column 0 takes the Kabe file name. The next three lines fill columns 1, 2 and 3
                ' with Yuka, Space and Object, in the same order that the presets and the apply
                ' phase use.
                PartsTypeFileName_dat(iy, 0) = strFileDData

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If strFileDName.Length > 22 Then
                    strFileDName = strFileDName.Substring(0, 22)
                End If
                If (strFileDName Is Nothing) Or (strFileDName <> "PartsTypeFileName Yuka") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                PartsTypeFileName_dat(iy, 1) = strFileDData

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If strFileDName.Length > 23 Then
                    strFileDName = strFileDName.Substring(0, 23)
                End If
                If (strFileDName Is Nothing) Or (strFileDName <> "PartsTypeFileName Space") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                PartsTypeFileName_dat(iy, 2) = strFileDData

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If strFileDName.Length > 24 Then
                    strFileDName = strFileDName.Substring(0, 24)
                End If
                If (strFileDName Is Nothing) Or (strFileDName <> "PartsTypeFileName Object") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                PartsTypeFileName_dat(iy, 3) = strFileDData

            Next 'iy

            ' Presets are given only in the layout without PartsNarabi. A file that has
            ' PartsNarabi keeps its blank sets blank.
            If OldFormatSw Then
                'PartsTypeFileName/PartsTypeNameの初期化
                IxType = 0
                For iy = 0 To 9
                    ' This applies only to files without PartsNarabi. A set whose name and all
                    ' four file names are blank receives the next built-in preset, in the order
                    ' Grey, Stone, Desert, Forest. Sets that are not blank are left unchanged and
                    ' do not use up a preset.
                    If (PartsTypeName_dat(iy) = "") And (PartsTypeFileName_dat(iy, 0) = "") And (PartsTypeFileName_dat(iy, 1) = "") And
                       (PartsTypeFileName_dat(iy, 2) = "") And (PartsTypeFileName_dat(iy, 3) = "") Then
                        ' All four presets share the same Space and Object files. Grey and Stone
                        ' also share the Kabe file and differ only in the Yuka file.
                        Select Case IxType
                            Case 0
                                PartsTypeName_dat(iy) = "Grey"
                                PartsTypeFileName_dat(iy, 0) = "k003.bmp"
                                PartsTypeFileName_dat(iy, 1) = "y003.bmp"
                                PartsTypeFileName_dat(iy, 2) = "s001.bmp"
                                PartsTypeFileName_dat(iy, 3) = "o001.bmp"

                            Case 1
                                PartsTypeName_dat(iy) = "Stone"
                                PartsTypeFileName_dat(iy, 0) = "k003.bmp"
                                PartsTypeFileName_dat(iy, 1) = "y004.bmp"
                                PartsTypeFileName_dat(iy, 2) = "s001.bmp"
                                PartsTypeFileName_dat(iy, 3) = "o001.bmp"

                            Case 2
                                PartsTypeName_dat(iy) = "Desert"
                                PartsTypeFileName_dat(iy, 0) = "k005.bmp"
                                PartsTypeFileName_dat(iy, 1) = "y005.bmp"
                                PartsTypeFileName_dat(iy, 2) = "s001.bmp"
                                PartsTypeFileName_dat(iy, 3) = "o001.bmp"

                            Case 3
                                PartsTypeName_dat(iy) = "Forest"
                                PartsTypeFileName_dat(iy, 0) = "k006.bmp"
                                PartsTypeFileName_dat(iy, 1) = "y006.bmp"
                                PartsTypeFileName_dat(iy, 2) = "s001.bmp"
                                PartsTypeFileName_dat(iy, 3) = "o001.bmp"
                                Exit For
                        End Select
                        ' IxType advances only when a blank set has been filled. After Forest the
                        ' loop exits, so at most four sets are filled. For example, if sets 0 and
                        ' 1 are in use, sets 2 to 5 receive the presets and sets 6 to 9 stay
                        ' blank.
                        IxType += 1
                    End If
                Next
            End If 'PartsTypeFileName/PartsTypeNameの初期化

            'Message Mark Type
            OldFormatSw = False
            ' This reads the line after the last parts set. In the older layout that line may
            ' already be Message Mark Print, which then serves the next section as the held line.
            strFileDat = sr.ReadLine
            If strFileDat Is Nothing Then Return False
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "Message Mark Type") Then
                ' Finding Message Mark Print here means Message Mark Type is absent. The type
                ' becomes 0 and this line is parsed next.
                If strFileDName = "Message Mark Print" Then
                    MessageMarkType_dat = 0
                    OldFormatSw = True
                Else
                    Return False
                End If
            End If
            If Not OldFormatSw Then
                ' The type is parsed only when the Message Mark Type line was really present.
                ' Otherwise it keeps the 0 set above.
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    MessageMarkType_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If 'Message Mark Type

            'Message Mark Print
            If Not OldFormatSw Then
                ' The line is read only if the previous section did not keep it.
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
            End If
            ' strFileDat is either the line just read or the one held by the section above. In
            ' both cases it must carry Message Mark Print, or the load fails.
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "Message Mark Print") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, False)
            If strFileDData Is Nothing Then Return False
            ' Flags are True only for the exact text "True". Anything else, including blank, is
            ' read as False. The same rule applies to every flag below.
            If strFileDData = "True" Then
                MessageMarkPrintSw_dat = True
            Else
                MessageMarkPrintSw_dat = False
            End If 'Message Mark Print

            'Auto MapLoad Sw
            OldFormatSw = False
            strFileDat = sr.ReadLine
            If strFileDat Is Nothing Then Return False
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "Auto MapLoad Sw") Then
                ' Finding Cursor Frame Print here means the four Auto MapLoad keys are absent.
                ' Both load switches and the floor switch are turned on, and the path stays empty.
                If strFileDName = "Cursor Frame Print" Then
                    EditerStart_MapLoadSw_dat = True
                    EditerStart_MapLoadSw2_dat = True
                    EditerStart_MapPath_dat = ""
                    MapLoad_SetFloorSw_dat = True
                    OldFormatSw = True
                Else
                    Return False
                End If
            End If
            If Not OldFormatSw Then
                ' The four Auto MapLoad lines form a fixed group. Once Auto MapLoad Sw is found,
                ' Sw2, Path and Floor Sw must follow in that order, and none of them has a default
                ' of its own.
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                If strFileDData = "True" Then
                    EditerStart_MapLoadSw_dat = True
                Else
                    EditerStart_MapLoadSw_dat = False
                End If

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "Auto MapLoad Sw2") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                If strFileDData = "True" Then
                    EditerStart_MapLoadSw2_dat = True
                Else
                    EditerStart_MapLoadSw2_dat = False
                End If

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "Auto MapLoad Path") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                ' A path that starts with a backslash is taken as relative to the program folder.
                ' For example, "\maps\a.map" becomes the program folder followed by "\maps\a.map".
                ' Under Mono the saved relative path starts with "/" instead; see
                ' OutSideFilePath_FullName. Other paths are kept as written.
                strFileDData = OutSideFilePath_FullName(strFileDData)
                EditerStart_MapPath_dat = strFileDData

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "Auto MapLoad Floor Sw") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                If strFileDData = "True" Then
                    MapLoad_SetFloorSw_dat = True
                Else
                    MapLoad_SetFloorSw_dat = False
                End If
            End If

            'Cursor Frame Print
            If Not OldFormatSw Then
                ' A fresh line is needed only when the Auto MapLoad group was present. Otherwise
                ' the Cursor Frame Print line is already held.
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
            End If
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "Cursor Frame Print") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, False)
            If strFileDData Is Nothing Then Return False
            If strFileDData = "True" Then
                CursorFramePrintSw_dat = True
            Else
                CursorFramePrintSw_dat = False
            End If 'Cursor Frame Print

            'MapPartsSize
            strFileDat = sr.ReadLine
            ' This read does not test OldFormatSw, because the Cursor Frame Print line above is
            ' always used before this point.
            If strFileDat Is Nothing Then Return False
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "MapPartsSize") Then
                ' Finding MainPos X here means MapPartsSize is absent. A size of 16 is used and
                ' this line is parsed as MainPos X.
                If strFileDName = "MainPos X" Then
                    MapPartsSizeDat = 16
                    OldFormatSw = True
                Else
                    Return False
                End If
            End If
            If Not OldFormatSw Then
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    MapPartsSizeDat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If 'MapPartsSize

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
            End If
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "MainPos X") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, True)
            If strFileDData Is Nothing Then Return False
            Try
                ' Long.Parse accepts positions beyond the Integer range at this stage, so such a
                ' file passes the read phase and is checked only when the form location is built.
                MainPosXLg_datLg = Long.Parse(strFileDData)
            Catch
                Return False
            End Try
            MainPosX_dat = MainPosXLg_datLg

            strFileDat = sr.ReadLine
            If strFileDat Is Nothing Then Return False
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "MainPos Y") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, True)
            If strFileDData Is Nothing Then Return False
            Try
                MainPosYLg_datLg = Long.Parse(strFileDData)
            Catch
                Return False
            End Try
            MainPosY_dat = MainPosYLg_datLg

            'Message PopUp
            OldFormatSw = False
            ' Message PopUp Sw and Message PopUp Time form a pair. When the first key is missing,
            ' the second is taken to be missing too, and the held line must be MapScreenSizeMax X.
            strFileDat = sr.ReadLine
            If strFileDat Is Nothing Then Return False
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "Message PopUp Sw") Then
                ' Finding MapScreenSizeMax X here means both popup keys are absent. The popup is
                ' turned on with a time of 1.
                If strFileDName = "MapScreenSizeMax X" Then
                    MessagePopUpSw_dat = True
                    MessagePopUpTime_dat = 1
                    OldFormatSw = True
                Else
                    Return False
                End If
            End If
            If Not OldFormatSw Then
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                If strFileDData = "True" Then
                    MessagePopUpSw_dat = True
                Else
                    MessagePopUpSw_dat = False
                End If

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "Message PopUp Time") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ' MessagePopUpTime_dat is copied to MessagePopUpTime_Num without a range
                    ' check.
                    MessagePopUpTime_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
            End If
            ' strFileDat is either the line held from the popup check or a fresh read. In both
            ' cases it must carry MapScreenSizeMax X.
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "MapScreenSizeMax X") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, True)
            If strFileDData Is Nothing Then Return False
            Try
                mapscreen_size_x_max_dat = Integer.Parse(strFileDData)
            Catch
                Return False
            End Try

            strFileDat = sr.ReadLine
            If strFileDat Is Nothing Then Return False
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "MapScreenSizeMax Y") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, True)
            If strFileDData Is Nothing Then Return False
            Try
                mapscreen_size_y_max_dat = Integer.Parse(strFileDData)
            Catch
                Return False
            End Try

            'MapScreenSizeMax Zoom
            OldFormatSw = False
            strFileDat = sr.ReadLine
            If strFileDat Is Nothing Then Return False
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "MapScreenSizeMax X Zoom") Then
                If strFileDName = "MapScreenSize X" Then
                    ' The zoomed maximum is derived from the plain maximum for files without the
                    ' zoom keys. For example, a maximum of 39 with a tile size of 32 gives (39 +
                    ' 1) \ (32 \ 16) - 1 = 19. Sizes 16 and 24 both give a divisor of 1, so the
                    ' value stays 39. The tile size must be at least 16 here; otherwise 32 \ 16
                    ' style division yields 0 and the outer \ throws DivideByZeroException. This
                    ' code depends on MapPartsSize and both maximums being read before this
                    ' section.
                    mapscreen_size_x_max_zoom_dat = (mapscreen_size_x_max_dat + 1) \ (MapPartsSizeDat \ 16) - 1
                    mapscreen_size_y_max_zoom_dat = (mapscreen_size_y_max_dat + 1) \ (MapPartsSizeDat \ 16) - 1
                    OldFormatSw = True
                Else
                    Return False
                End If
            End If
            If Not OldFormatSw Then
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ' Only the X zoom value is parsed here. The Y zoom line is read separately
                    ' below, and only when this one was present.
                    mapscreen_size_x_max_zoom_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If

            ' The Y zoom key exists only together with the X zoom key. The older branch above has
            ' already set both values.
            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "MapScreenSizeMax Y Zoom") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    mapscreen_size_y_max_zoom_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
            End If
            ' MapScreenSize X follows either the zoom pair or, in the layout without zoom keys,
            ' the line held from the zoom check.
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "MapScreenSize X") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, True)
            If strFileDData Is Nothing Then Return False
            Try
                mapscreen_size_x_dat = Integer.Parse(strFileDData)
            Catch
                Return False
            End Try

            strFileDat = sr.ReadLine
            If strFileDat Is Nothing Then Return False
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "MapScreenSize Y") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, True)
            If strFileDData Is Nothing Then Return False
            Try
                mapscreen_size_y_dat = Integer.Parse(strFileDData)
            Catch
                Return False
            End Try

            'HTML Color
            OldFormatSw = False
            ' Three shorter layouts are accepted from here on. With none of the export keys, Floor
            ' follows the screen size directly. Without HTML ViewGrp, External style sheet comes
            ' next. Without the style sheet keys, Floor comes next. NoViewGrpSw and NoStyleSheetSw
            ' record which key was skipped, so the held line is reused instead of reading past it.
            NoStyleSheetSw = False
            NoViewGrpSw = False
            strFileDat = sr.ReadLine
            If strFileDat Is Nothing Then Return False
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "HTML Color") Then
                If strFileDName = "Floor" Then
                    ' The defaults for files without any export keys are: color 0, style sheet
                    ' setting 1, no style sheet file, and no ViewGrp output.
                    ExportHtmlColor = 0
                    ExportFloorBackUp_ExternalStyleSheet = 1
                    ExportExternalStyleSheet_FileName = ""
                    ViewGrp_HtmlOutPutSw_dat = False
                    OldFormatSw = True
                Else
                    Return False
                End If
            End If
            If Not OldFormatSw Then
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ' The HTML color is copied to Export_HtmlColor_BackUp. In the layout without
                    ' export keys it is 0.
                    ExportHtmlColor = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "HTML ViewGrp") Then
                    ' Finding External style sheet means only HTML ViewGrp is absent. ViewGrp
                    ' output is turned off and the line is kept for the next step.
                    If strFileDName = "External style sheet" Then
                        ViewGrp_HtmlOutPutSw_dat = False
                        NoViewGrpSw = True
                    Else
                        Return False
                    End If
                End If
                If Not NoViewGrpSw Then
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    If strFileDData = "True" Then
                        ViewGrp_HtmlOutPutSw_dat = True
                    Else
                        ViewGrp_HtmlOutPutSw_dat = False
                    End If
                End If
            End If

            ' A fresh line is read only when the previous line was consumed. If either flag is
            ' set, the line in hand is already the next key.
            If Not OldFormatSw And Not NoViewGrpSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
            End If
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "External style sheet") Then
                ' In the oldest layout the held line is Floor, which also passes through this
                ' branch. The same style sheet defaults are therefore set a second time, and Floor
                ' is then read below.
                If strFileDName = "Floor" Then
                    ExportFloorBackUp_ExternalStyleSheet = 1
                    ExportExternalStyleSheet_FileName = ""
                    NoStyleSheetSw = True
                Else
                    Return False
                End If
            End If
            If Not NoStyleSheetSw Then
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ' ExportFloorBackUp_ExternalStyleSheet is copied to
                    ' Export_ExternalStyleSheet_BackUp. It is 1 whenever the style sheet keys are
                    ' missing.
                    ExportFloorBackUp_ExternalStyleSheet = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "External style sheet FileName") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                ' The style sheet name follows the same leading-separator rule as the map path.
                strFileDData = OutSideFilePath_FullName(strFileDData)
                ExportExternalStyleSheet_FileName = strFileDData
            End If

            ' If NoStyleSheetSw or OldFormatSw is set, strFileDat already holds the Floor line.
            If Not OldFormatSw And Not NoStyleSheetSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
            End If
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "Floor") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, True)
            If strFileDData Is Nothing Then Return False
            Try
                ' Floor is required in every layout. It is the point where the three export
                ' variants meet again, and all later sections start from a consumed line.
                map_max_floor_dat = Integer.Parse(strFileDData)
            Catch
                Return False
            End Try

            'MapType
            OldFormatSw = False
            ' This reads 81 lines (0 to 80) when PartsNarabi was present and 80 lines (0 to 79)
            ' when it was absent.
            For iy = 0 To 80 - DataPartsNarabi
                ' Each pass must find a DM Type KabeStyle key. Its value fills slot iy by
                ' position. For example, with DataPartsNarabi 1 the loop runs 0 to 79 and reads 80
                ' lines.
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)

                ' The full key is kept so the shorter MapSizeX test can be made on the original
                ' name after the 17-character cut.
                strFileDNamex = strFileDName
                If strFileDName.Length > 17 Then
                    strFileDName = strFileDName.Substring(0, 17)
                End If
                If (strFileDName Is Nothing) Or (strFileDName <> "DM Type KabeStyle") Then

                    strFileDName = strFileDNamex
                    If strFileDName.Length > 8 Then
                        strFileDName = strFileDName.Substring(0, 8)
                    End If
                    ' Reaching MapSizeX means the whole MapType block is absent. Wall styles
                    ' become 0 except slots 1, 2, 3, 7 and 8, which become 1. Kabe Style becomes
                    ' 0, the blank becomes 5, and the MapSizeX line is kept for the map size read
                    ' below. If this happens after some DM Type KabeStyle lines were read, their
                    ' values are overwritten.
                    If strFileDName = "MapSizeX" Then
                        For ij = 0 To 80 - DataPartsNarabi
                            MapType_KabeStyle_dat(ij) = 0
                        Next
                        MapType_KabeStyle_dat(1) = 1
                        MapType_KabeStyle_dat(2) = 1
                        MapType_KabeStyle_dat(3) = 1
                        MapType_KabeStyle_dat(7) = 1
                        MapType_KabeStyle_dat(8) = 1
                        MapType_dat = 0
                        mapyohaku_dat = 5
                        OldFormatSw = True
                        Exit For
                    End If
                    ' Any key other than DM Type KabeStyle or MapSizeX fails the load.
                    Return False
                End If

                If Not OldFormatSw Then
                    strFileDName = strFileDNamex
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    Try
                        ' The value goes to slot iy whatever follows the key prefix, so the lines
                        ' must appear in slot order.
                        MapType_KabeStyle_dat(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                End If
            Next 'iy

            ' With 80 entries in the file, slot 80 is set to 0 here. This also covers the older
            ' default path, whose clearing loop stops at 79 in that case.
            If DataPartsNarabi <> 0 Then
                MapType_KabeStyle_dat(80) = 0
            End If

            ' Kabe Style and MapScreen Blank exist only after a full DM Type KabeStyle block. The
            ' older branch above has already set both values.
            If Not OldFormatSw Then
                ' The Kabe Style key feeds MapType_dat, which becomes MapType in the apply phase.
                ' MapScreen Blank below feeds both margins.
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "Kabe Style") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    MapType_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "MapScreen Blank") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    mapyohaku_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If 'MapType

            ' MapSizeX comes after MapScreen Blank, or it is the line held from the MapType loop
            ' when that whole block was missing.
            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
            End If
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "MapSizeX") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, True)
            If strFileDData Is Nothing Then Return False
            Try
                ' MapSizeX and MapSizeY become map_max_x and map_max_y without a range check.
                map_max_x_dat = Integer.Parse(strFileDData)
            Catch
                Return False
            End Try

            strFileDat = sr.ReadLine
            If strFileDat Is Nothing Then Return False
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "MapSizeY") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, True)
            If strFileDData Is Nothing Then Return False
            Try
                map_max_y_dat = Integer.Parse(strFileDData)
            Catch
                Return False
            End Try

            'FunctionKey
            OldFormatSw = False
            ' The function key section is either fully present, starting with FunctionKey
            ' PanelPrint, or fully absent, in which case this line must already be
            ' MapBasePointType.
            strFileDat = sr.ReadLine
            If strFileDat Is Nothing Then Return False
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "FunctionKey PanelPrint") Then
                ' Finding MapBasePointType here means no function key data is present. The panel
                ' is shown and every key slot is set to -1.
                If strFileDName = "MapBasePointType" Then
                    FunctionKey_PanelPrintSw_dat = True
                    For iy = 0 To FunctionKey_Max
                        FunctionKey_PartsNum_dat(iy) = -1
                        FunctionKey_PartsType_dat(iy) = -1
                        FunctionKey_PartsPage_dat(iy) = -1
                    Next
                    OldFormatSw = True
                Else
                    Return False
                End If
            End If
            If Not OldFormatSw Then
                ' The panel flag is read only when the section is present. The absent case sets it
                ' to True above.
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                If strFileDData = "True" Then
                    FunctionKey_PanelPrintSw_dat = True
                Else
                    FunctionKey_PanelPrintSw_dat = False
                End If

                ' Each function key takes three lines in the order PartsNum, PartsType, PartsPage.
                ' There are FunctionKey_Max + 1 keys.
                For iy = 0 To FunctionKey_Max
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    ' Only the key prefix is compared, so which key a line belongs to comes from
                    ' its position, not from the key text.
                    If strFileDName.Length > 20 Then
                        ' The cut lengths 20, 21 and 21 are exactly the lengths of FunctionKey
                        ' PartsNum, FunctionKey PartsType and FunctionKey PartsPage. Each of the
                        ' FunctionKey_Max + 1 keys needs all three lines in that order.
                        strFileDName = strFileDName.Substring(0, 20)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "FunctionKey PartsNum") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    Try
                        FunctionKey_PartsNum_dat(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try

                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 21 Then
                        strFileDName = strFileDName.Substring(0, 21)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "FunctionKey PartsType") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    Try
                        FunctionKey_PartsType_dat(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try

                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 21 Then
                        strFileDName = strFileDName.Substring(0, 21)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "FunctionKey PartsPage") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    Try
                        FunctionKey_PartsPage_dat(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
            End If
            ' strFileDat holds either a fresh line or the line held from the function key check.
            ' In both cases it must be MapBasePointType.
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "MapBasePointType") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, False)
            If strFileDData Is Nothing Then Return False
            If strFileDData = "True" Then
                MapPosType_Check = True
            Else
                MapPosType_Check = False
            End If

            OldFormatSw = False
            ' MapBasePointTypeCenter is optional. If it is missing, the held line must be
            ' MapLoopType.
            strFileDat = sr.ReadLine
            If strFileDat Is Nothing Then Return False
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "MapBasePointTypeCenter") Then
                ' Finding MapLoopType here means MapBasePointTypeCenter is absent. It becomes
                ' False and this line is parsed as MapLoopType.
                If strFileDName = "MapLoopType" Then
                    MapBasePointType_CenterSw = False
                    OldFormatSw = True
                Else
                    Return False
                End If
            End If
            If Not OldFormatSw Then
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                If strFileDData = "True" Then
                    MapBasePointType_CenterSw = True
                Else
                    MapBasePointType_CenterSw = False
                End If
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
            End If
            strFileDName = FileData_Name_clip(strFileDat, True)
            If (strFileDName Is Nothing) Or (strFileDName <> "MapLoopType") Then Return False
            strFileDData = FileData_Data_clip(strFileDat, False)
            If strFileDData Is Nothing Then Return False
            If strFileDData = "True" Then
                MapLoopTypeSw = True
            Else
                MapLoopTypeSw = False
            End If

            'ViewMapParts
            OldFormatSw = False
            ' The flag is cleared before the view block. Only the branch that finds KabeName in
            ' place of the first view code sets it.
            ExportKabeDataOut_Ok = False
            ' Reads 81 or 80 wall view codes. If a KabeName key appears instead, the entire view
            ' block is absent, from these codes through ViewDisplayPartsFileName. Key panel is
            ' then turned off, ExportKabeDataOut_Ok is set so that ViewParts_Default runs at the
            ' very end, and the KabeName line is kept for the first wall name read.
            For iy = 0 To 80 - DataPartsNarabi
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)

                strFileLengthSerch = strFileDName
                If strFileDName.Length > 18 Then
                    strFileDName = strFileDName.Substring(0, 18)
                End If
                ' 18 is the length of ViewMode Kabe Code, so any suffix after the key is ignored
                ' and the slot comes from iy.
                If (strFileDName Is Nothing) Or (strFileDName <> "ViewMode Kabe Code") Then

                    strFileDName = strFileLengthSerch
                    If strFileDName.Length > 8 Then
                        strFileDName = strFileDName.Substring(0, 8)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName = "KabeName") Then
                        Key_Panel_SwDat = False
                        ExportKabeDataOut_Ok = True
                        OldFormatSw = True
                        Exit For
                    End If
                    Return False
                End If

                If Not OldFormatSw Then
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    Try
                        ' Values are stored by loop position. With DataPartsNarabi 1 the loop
                        ' fills slots 0 to 79, and slot 80 is set after the loop.
                        MapViewPartsDefaultCode_Kabe(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                End If
            Next 'iy
            ' Slot 80 gets 1 whenever PartsNarabi was absent, even when the rest of the view block
            ' was missing.
            If DataPartsNarabi <> 0 Then
                MapViewPartsDefaultCode_Kabe(80) = 1
            End If

            ' Everything from here to the end of the view parts sets is read only when the view
            ' block is present. When it is absent, none of these sections uses a line, and the
            ' held KabeName line goes straight to the wall names.
            If Not OldFormatSw Then
                For iy = 0 To 80 - DataPartsNarabi
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 22 Then
                        strFileDName = strFileDName.Substring(0, 22)
                    End If
                    ' 22 is the length of ViewMode Kabe TypeCode. In the layout without
                    ' PartsNarabi, slot 80 is set to 0 after the loop.
                    If (strFileDName Is Nothing) Or (strFileDName <> "ViewMode Kabe TypeCode") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    Try
                        MapViewPartsDefaultCode_KabeType(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next
                If DataPartsNarabi <> 0 Then
                    MapViewPartsDefaultCode_KabeType(80) = 0
                End If
            End If

            If Not OldFormatSw Then
                ' The Yuka view list always has 80 entries and its array has no slot 80, so
                ' PartsNarabi does not change this loop.
                For iy = 0 To 79
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 18 Then
                        strFileDName = strFileDName.Substring(0, 18)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "ViewMode Yuka Code") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    Try
                        ' The Yuka view codes fill slots 0 to 79 by position. After the file
                        ' closes, they are checked against one fixed pattern before being kept.
                        MapViewPartsDefaultCode_Yuka(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next 'iy
            End If

            If Not OldFormatSw Then
                For iy = 0 To 80 - DataPartsNarabi
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 19 Then
                        strFileDName = strFileDName.Substring(0, 19)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "ViewMode Space Code") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    Try
                        MapViewPartsDefaultCode_Space(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next
                If DataPartsNarabi <> 0 Then
                    ' In the layout without PartsNarabi, slot 80 of the Space view codes becomes
                    ' 0, the same as the Kabe type code slot.
                    MapViewPartsDefaultCode_Space(80) = 0
                End If
            End If

            If Not OldFormatSw Then
                For iy = 0 To 80 - DataPartsNarabi
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 20 Then
                        strFileDName = strFileDName.Substring(0, 20)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "ViewMode Object Code") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    Try
                        MapViewPartsDefaultCode_Object(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next
                If DataPartsNarabi <> 0 Then
                    ' With 80 entries in the file, slot 80 of the object view codes becomes 601.
                    MapViewPartsDefaultCode_Object(80) = 601
                End If
            End If 'ViewMapParts

            ' When the view block is missing, this and the following view values are never
            ' assigned. They keep their default 0, False or Nothing, and the apply phase copies
            ' those defaults before ViewParts_Default runs at the end.
            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "ViewDisplay Size") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ' The ViewDisplay Size value is stored in ViewDisplay_QualitySize_dat and
                    ' later copied to ViewDisplay_BigSizeSw.
                    ViewDisplay_QualitySize_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "ViewDisplay Depth") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ' ViewDisplay Depth goes to ViewDisplay_Okuyuki. The BackUp line that follows
                    ' goes to ViewDisplay_Okuyuki_Org.
                    ViewDisplay_Okuyuki_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "ViewDisplay Depth BackUp") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ViewDisplay_Okuyuki_Org_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "ViewDisplay Wide") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ViewDisplay_Wide_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "Present place Key setting MainForm") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ' The two Present place Key setting lines fill index 0 (MainForm) and index 1
                    ' (ViewForm) of MapMove_KeyConfigType_dat, in that order.
                    MapMove_KeyConfigType_dat(0) = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "Present place Key setting ViewForm") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    MapMove_KeyConfigType_dat(1) = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "Key Panel") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                ' Key_Panel_SwDat is set here, or to False by the branch that finds the view block
                ' missing.
                If strFileDData = "True" Then
                    Key_Panel_SwDat = True
                Else
                    Key_Panel_SwDat = False
                End If
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "View Display") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                ' View Display feeds ViewDisplayForm_StartOpen_Sw in the apply phase.
                If strFileDData = "True" Then
                    ViewDisplayForm_visible_SwDat = True
                Else
                    ViewDisplayForm_visible_SwDat = False
                End If
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "ViewDisplayPos X") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ViewDisplayPosXks_datLg = Long.Parse(strFileDData)
                Catch
                    Return False
                End Try
                ViewDisplay_PosX_dat = ViewDisplayPosXks_datLg

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "ViewDisplayPos Y") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ' The Y value is parsed into ViewDisplayPosX_datLg and then copied to
                    ' ViewDisplay_PosY_dat.
                    ViewDisplayPosX_datLg = Long.Parse(strFileDData)
                Catch
                    Return False
                End Try
                ViewDisplay_PosY_dat = ViewDisplayPosX_datLg
            Else
                ' These two values are used only when the view block is missing. The later limits
                ' are upper limits, so -1000 reaches ViewDisplay_PosX and ViewDisplay_PosY
                ' unchanged.
                ViewDisplay_PosX_dat = -1000
                ViewDisplay_PosY_dat = -1000
            End If

            If Not OldFormatSw Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "ViewDisplayPartsType") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ' ViewDisplayPartsType is followed by the ten view sets, which take 10 × (1 +
                    ' ViewPartsTypeFileName_Max) lines.
                    ViewPartsType_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try

                ' There are ten view sets, each made of one name line followed by
                ' ViewPartsTypeFileName_Max file lines.
                For iy = 0 To 9
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 24 Then
                        strFileDName = strFileDName.Substring(0, 24)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "ViewDisplayPartsTypeName") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    ViewPartsTypeName_dat(iy) = strFileDData

                    ' ViewPartsTypeFileName_Max must not exceed 17, because the array's second
                    ' bound is 16.
                    For ix = 0 To ViewPartsTypeFileName_Max - 1
                        strFileDat = sr.ReadLine
                        If strFileDat Is Nothing Then Return False
                        strFileDName = FileData_Name_clip(strFileDat, True)
                        If strFileDName.Length > 24 Then
                            strFileDName = strFileDName.Substring(0, 24)
                        End If
                        If (strFileDName Is Nothing) Or (strFileDName <> "ViewDisplayPartsFileName") Then Return False
                        strFileDData = FileData_Data_clip(strFileDat, False)
                        If strFileDData Is Nothing Then Return False
                        ' The file name fills column ix of set iy by position. Columns at or
                        ' beyond ViewPartsTypeFileName_Max are never read and stay Nothing.
                        ViewPartsTypeFileName_dat(iy, ix) = strFileDData
                    Next
                Next
            End If

            'Kind of wall
            For iy = 0 To ItemList_Page_Max
                ' ix restarts at 0 for each page. Each page takes 16 lines, so with
                ' ItemList_Page_Max of 4 the wall names take 80 lines.
                ix = 0
                ' On the first pass after the view block was found missing, the KabeName line
                ' already held is used and the flag is cleared, so only that one line is reused.
                ' Each page holds exactly 16 names. The arrays are sized (4, 15), so
                ' ItemList_Page_Max must not exceed 4.
                Do
                    If Not OldFormatSw Then
                        strFileDat = sr.ReadLine
                    Else
                        OldFormatSw = False
                    End If
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 8 Then
                        strFileDName = strFileDName.Substring(0, 8)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "KabeName") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    ' Names are stored by position. For example, the 20th wall name line (index
                    ' 19) lands on page 1, column 3.
                    strFileData(iy, ix) = strFileDData
                    ix += 1
                Loop Until ix > 15
            Next 'iy
            'Kind of wall

            'Kind of floor
            For iy = 0 To ItemList_Page_Max
                ix = 0
                Do
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 8 Then
                        strFileDName = strFileDName.Substring(0, 8)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "YukaName") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    ' The floor names use the same page and column layout. They must follow the
                    ' last wall name directly, with no held line.
                    strFileData_Yuka(iy, ix) = strFileDData
                    ix += 1
                Loop Until ix > 15
            Next 'iy
            'Kind of floor

            'Kind of space
            For iy = 0 To ItemList_Page_Max
                ix = 0
                Do
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 9 Then
                        strFileDName = strFileDName.Substring(0, 9)
                    End If
                    ' The cut lengths 8, 9 and 10 equal the lengths of YukaName, SpaceName and
                    ' ObjectName.
                    If (strFileDName Is Nothing) Or (strFileDName <> "SpaceName") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    strFileData_Space(iy, ix) = strFileDData
                    ix += 1
                Loop Until ix > 15
            Next 'iy
            'Kind of space

            'Kind of object
            For iy = 0 To ItemList_Page_Max
                ix = 0
                Do
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 10 Then
                        strFileDName = strFileDName.Substring(0, 10)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "ObjectName") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    strFileData_Object(iy, ix) = strFileDData
                    ix += 1
                Loop Until ix > 15
            Next 'iy
            'Kind of object

            OldFormatSw = False

            ' If the file ends after the object names, default print lists are used. For example,
            ' slot 0 gets Kabe 1, Yuka 0, Space 1 and Object 1, and slot 79 gets 80, 79, 80 and
            ' 80.
            strFileDat = sr.ReadLine
            If strFileDat Is Nothing Then
                ' Marking the print lists as defaulted also skips the header check below. Because
                ' the stream has ended, every Peek that follows finds no text and takes its
                ' default branch.
                OldFormatSw = True
                For ix = 0 To 79
                    Print_ItemList_Kabe_dat(ix) = ix + 1
                    Print_ItemList_Yuka_dat(ix) = ix
                    Print_ItemList_Space_dat(ix) = ix + 1
                    Print_ItemList_Object_dat(ix) = ix + 1
                Next
            End If

            If Not OldFormatSw Then
                ' The header is compared against the whole raw line without clipping, so any extra
                ' characters on that line fail it.
                If strFileDat <> "[PrintItemList]" Then Return False
                ' After the header come four lists of 80 lines each, 320 lines in all, in the
                ' order Kabe, Yuka, Space, Object. Each value fills its slot by position.
                For iy = 0 To 79
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 18 Then
                        strFileDName = strFileDName.Substring(0, 18)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "PrintItemList Kabe") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    Try
                        Print_ItemList_Kabe_dat(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next
                For iy = 0 To 79
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 18 Then
                        strFileDName = strFileDName.Substring(0, 18)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "PrintItemList Yuka") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    Try
                        Print_ItemList_Yuka_dat(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next
                For iy = 0 To 79
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 19 Then
                        strFileDName = strFileDName.Substring(0, 19)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "PrintItemList Space") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    Try
                        Print_ItemList_Space_dat(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next
                For iy = 0 To 79
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 20 Then
                        strFileDName = strFileDName.Substring(0, 20)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "PrintItemList Object") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, False)
                    If strFileDData Is Nothing Then Return False
                    Try
                        Print_ItemList_Object_dat(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next
            End If

            ' Each optional group at the end of the file is detected with Peek. Any remaining text
            ' commits the reader to the group, and that text must then match the group's first key
            ' or the load returns False. Once a group has started, all of its lines must be
            ' present.
            If sr.Peek >= 0 Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "Export ViewGrp Type Sw") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ' The group is Export ViewGrp Type Sw, ViewGrp HtmlOutPut Waku and ViewDisplay
                    ' BackImage TypeSw. The three values are copied to the fields of the same
                    ' names without _dat.
                    Export_ViewGrpTypeSw_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "ViewGrp HtmlOutPut Waku") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ViewGrp_HtmlOutPutWaku_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "ViewDisplay BackImage TypeSw") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ViewDisplay_BackImage_TypeSw_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            Else
                ' If the file ends before this group, export type 2 is used, with frame 0 and back
                ' image type 0.
                Export_ViewGrpTypeSw_dat = 2
                ViewGrp_HtmlOutPutWaku_dat = 0
                ViewDisplay_BackImage_TypeSw_dat = 0
            End If

            If sr.Peek >= 0 Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "H600Mode") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                Try
                    ' H600Mode is a single-line group. It is copied to H600Mode after the file
                    ' closes.
                    H600Mode_dat = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            Else
                ' Without the H600Mode line the mode is 0.
                H600Mode_dat = 0
            End If

            If sr.Peek >= 0 Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "ViewScreen NowPosPrintSw") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                If strFileDData = "True" Then
                    ' ViewScreen NowPosPrintSw opens the traffic group. It is followed by Traffic
                    ' YorN UseSw, the header and 320 list lines, and all of them are required once
                    ' this line is found.
                    ViewScreen_NowPosPrintSw_dat = True
                Else
                    ViewScreen_NowPosPrintSw_dat = False
                End If

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "Traffic YorN UseSw") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                If strFileDData = "True" Then
                    Traffic_YorN_UseSw_dat = True
                Else
                    Traffic_YorN_UseSw_dat = False
                End If

                ' This marks that the four traffic arrays came from the file and must be copied at
                ' the end. When it is False, whatever Traffic_YorN_DefaultSet left in the form's
                ' arrays is kept.
                Traffic_YorN_KabeLoad = True

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                ' The traffic lists must start with this exact header line.
                If strFileDat <> "[Traffic_YorN]" Then Return False
                For iy = 0 To 79
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 17 Then
                        strFileDName = strFileDName.Substring(0, 17)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "Traffic_YorN Kabe") Then Return False
                    ' The cut lengths 17, 17, 18 and 19 equal the lengths of the four Traffic_YorN
                    ' keys. Each list fills slots 0 to 79 by position.
                    strFileDData = FileData_Data_clip(strFileDat, True)
                    If strFileDData Is Nothing Then Return False
                    Try
                        Traffic_YorN_Kabe_dat(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next
                For iy = 0 To 79
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 17 Then
                        strFileDName = strFileDName.Substring(0, 17)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "Traffic_YorN Yuka") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, True)
                    If strFileDData Is Nothing Then Return False
                    Try
                        Traffic_YorN_Yuka_dat(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next
                For iy = 0 To 79
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 18 Then
                        strFileDName = strFileDName.Substring(0, 18)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "Traffic_YorN Space") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, True)
                    If strFileDData Is Nothing Then Return False
                    Try
                        Traffic_YorN_Space_dat(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next
                For iy = 0 To 79
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 19 Then
                        strFileDName = strFileDName.Substring(0, 19)
                    End If
                    If (strFileDName Is Nothing) Or (strFileDName <> "Traffic_YorN Object") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, True)
                    If strFileDData Is Nothing Then Return False
                    Try
                        Traffic_YorN_Object_dat(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next
            Else
                ' Without the traffic group, both the position print switch and the traffic switch
                ' are turned on.
                ViewScreen_NowPosPrintSw_dat = True
                Traffic_YorN_KabeLoad = False
                Traffic_YorN_UseSw_dat = True

                ' This runs while the file is still open, before the apply phase. It takes effect
                ' even if a later line makes the load return False.
                Traffic_YorN_DefaultSet()
            End If

            ' FloorOffSet OnOff and MapBasePointType_RorL form a pair. Once the first key is
            ' found, the second must follow.
            If sr.Peek >= 0 Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "FloorOffSet OnOff") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, True)
                If strFileDData Is Nothing Then Return False
                If strFileDData = "True" Then
                    FloorOffSet_OnOff_dat = True
                Else
                    FloorOffSet_OnOff_dat = False
                End If

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "MapBasePointType_RorL") Then Return False
                ' The RorL flag is kept in a local and becomes both map_XY_Type_RorL and
                ' Default_map_XY_Type_RorL after the file closes.
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                If strFileDData = "True" Then
                    MapBasePointType_RorLSw = True
                Else
                    MapBasePointType_RorLSw = False
                End If
            Else
                ' Without these two keys, both the right/left base point flag and floor offset are
                ' turned on.
                MapBasePointType_RorLSw = True
                FloorOffSet_OnOff_dat = True
            End If

            If sr.Peek >= 0 Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                ' The block must start with this exact header line, compared without clipping, and
                ' must then hold 81 lines.
                If strFileDat <> "[Feature only of one side]" Then Return False
                ' This list always holds 81 entries, 0 to 80, whether or not PartsNarabi was
                ' present.
                For iy = 0 To 80
                    strFileDat = sr.ReadLine
                    If strFileDat Is Nothing Then Return False
                    strFileDName = FileData_Name_clip(strFileDat, True)
                    If strFileDName.Length > 25 Then
                        strFileDName = strFileDName.Substring(0, 25)
                    End If
                    ' 25 is the length of FeatureOnlyOfOneSide_Kabe, and each value fills slot iy
                    ' by position.
                    If (strFileDName Is Nothing) Or (strFileDName <> "FeatureOnlyOfOneSide_Kabe") Then Return False
                    strFileDData = FileData_Data_clip(strFileDat, True)
                    If strFileDData Is Nothing Then Return False
                    Try
                        FeatureOnlyOfOneSide_Kabe_dat(iy) = Integer.Parse(strFileDData)
                    Catch
                        Return False
                    End Try
                Next 'iy
            Else
                ' FeatureOnlyOfOneSide_Kabe is read right after the default call. The copy back at
                ' the end therefore writes the same values again.
                FeatureOnlyOfOneSide_Default()
                For iy = 0 To 80
                    FeatureOnlyOfOneSide_Kabe_dat(iy) = FeatureOnlyOfOneSide_Kabe(iy)
                Next
            End If

            If sr.Peek >= 0 Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "InputMsgForm_size_w") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                Try
                    ' Unlike the other settings, this and the next three sizes are written
                    ' straight to the form's fields, so they stay changed even if a later line
                    ' makes the load fail.
                    InputMsgForm_size_w = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try

                ' The height line must directly follow the width line. If it fails, the width has
                ' already been written to the form's field.
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "InputMsgForm_size_h") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                Try
                    InputMsgForm_size_h = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            Else
                ' Without these keys, the input message form is 600 by 400.
                InputMsgForm_size_w = 600
                InputMsgForm_size_h = 400
            End If

            If sr.Peek >= 0 Then
                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "InputMsgListForm_size_w") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                Try
                    InputMsgListForm_size_w = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try

                strFileDat = sr.ReadLine
                If strFileDat Is Nothing Then Return False
                strFileDName = FileData_Name_clip(strFileDat, True)
                If (strFileDName Is Nothing) Or (strFileDName <> "InputMsgListForm_size_h") Then Return False
                strFileDData = FileData_Data_clip(strFileDat, False)
                If strFileDData Is Nothing Then Return False
                Try
                    InputMsgListForm_size_h = Integer.Parse(strFileDData)
                Catch
                    Return False
                End Try
            Else
                ' Without the list form keys, the list form also gets 600 by 400, written straight
                ' to the form's fields.
                InputMsgListForm_size_w = 600
                InputMsgListForm_size_h = 400
            End If

            ' Every Return False inside the Using block also disposes the reader when it leaves
            ' the block, so Close here only matters for the path that reaches the end of the file.
            sr.Close()
        End Using

        ' The apply phase starts only after every required key has been read, so each value below
        ' comes either from the file or from an older layout's default.
        PartsNarabiSw = PartsNarabi_dat
        MojiPrintStyleSw = MojiPrintStyle_dat

        ' Only the apply phase writes the parts settings. All ten sets are copied, including the
        ' presets given to blank sets in the older layout.
        PartsType = PartsType_dat
        For iy = 0 To 9
            PartsTypeName(iy) = PartsTypeName_dat(iy)
            ' PartsTypeBackColor_dat holds the color as decimal text, so this copy hands on
            ' whatever the form's array type makes of that text.
            PartsTypeBackColor(iy) = PartsTypeBackColor_dat(iy)
            PartsTypeFileName(iy, 0) = PartsTypeFileName_dat(iy, 0)
            PartsTypeFileName(iy, 1) = PartsTypeFileName_dat(iy, 1)
            PartsTypeFileName(iy, 2) = PartsTypeFileName_dat(iy, 2)
            PartsTypeFileName(iy, 3) = PartsTypeFileName_dat(iy, 3)
        Next

        ' The message mark, popup, auto map load and cursor frame values below come from the file
        ' or from the defaults of the older layout.
        MessageMarkType = MessageMarkType_dat
        MessageMarkPrintSw = MessageMarkPrintSw_dat
        MessagePopUpSw = MessagePopUpSw_dat
        MessagePopUpTime_Num = MessagePopUpTime_dat

        EditerStart_MapLoadSw = EditerStart_MapLoadSw_dat
        EditerStart_MapLoadSw2 = EditerStart_MapLoadSw2_dat
        EditerStart_MapPath = EditerStart_MapPath_dat
        MapLoad_SetFloorSw = MapLoad_SetFloorSw_dat

        CursorFramePrintSw = CursorFramePrintSw_dat

        ' The positions were read as Long. CInt throws OverflowException for values outside the
        ' Integer range, and because this is outside any Try, the exception leaves the method
        ' instead of returning False.
        Location = New System.Drawing.Point(CInt(MainPosX_dat), CInt(MainPosY_dat))

        For iy = 0 To 80
            ' All 81 wall styles are copied, including slot 80, which the layout without
            ' PartsNarabi sets to 0.
            MapType_KabeStyle(iy) = MapType_KabeStyle_dat(iy)
        Next

        MapType = MapType_dat

        ' The single stored blank is used for both the left and the right margin.
        mapyohaku_l = mapyohaku_dat
        mapyohaku_r = mapyohaku_dat

        ' MapPartsSize must be assigned before the Select below, because the Select tests the
        ' field rather than the local.
        MapPartsSize = MapPartsSizeDat
        mapscreen_size_x_max = mapscreen_size_x_max_dat
        mapscreen_size_y_max = mapscreen_size_y_max_dat
        mapscreen_size_x_max_zoom = mapscreen_size_x_max_zoom_dat
        mapscreen_size_y_max_zoom = mapscreen_size_y_max_zoom_dat
        ' A tile size of 16 uses ScreenSize_Max(0), 24 uses ScreenSize_Max(1), and any other size
        ' uses ScreenSize_Max(2).
        Select Case MapPartsSize
            ' For example, with a tile size of 32 the Case Else applies. A file maximum larger
            ' than ScreenSize_Max(2) is lowered to it, and a smaller one is kept.
            Case 16
                wmax_dat = ScreenSize_Max(0)
                hmax_dat = ScreenSize_Max(0)
            Case 24
                wmax_dat = ScreenSize_Max(1)
                hmax_dat = ScreenSize_Max(1)
            Case Else
                wmax_dat = ScreenSize_Max(2)
                hmax_dat = ScreenSize_Max(2)
        End Select
        ' Only the four maximums are capped here. The current screen size is copied as read.
        If mapscreen_size_x_max > wmax_dat Then mapscreen_size_x_max = wmax_dat
        If mapscreen_size_y_max > hmax_dat Then mapscreen_size_y_max = hmax_dat
        If mapscreen_size_x_max_zoom > wmax_dat Then mapscreen_size_x_max_zoom = wmax_dat
        If mapscreen_size_y_max_zoom > hmax_dat Then mapscreen_size_y_max_zoom = hmax_dat
        mapscreen_size_x = mapscreen_size_x_dat
        mapscreen_size_y = mapscreen_size_y_dat
        ' The HTML color and style sheet values go to the _BackUp fields. The style sheet file
        ' name has already been expanded by OutSideFilePath_FullName while reading.
        Export_HtmlColor_BackUp = ExportHtmlColor
        ViewGrp_HtmlOutPutSw = ViewGrp_HtmlOutPutSw_dat
        Export_ExternalStyleSheet_BackUp = ExportFloorBackUp_ExternalStyleSheet
        Export_ExternalStyleSheet_FileName = ExportExternalStyleSheet_FileName
        ' The floor count and map sizes are copied without a range check.
        map_max_floor = map_max_floor_dat
        map_max_x = map_max_x_dat
        map_max_y = map_max_y_dat

        FunctionKey_PanelPrintSw = FunctionKey_PanelPrintSw_dat
        ' Only the part number and type are copied for each function key. The page values read
        ' above are not copied.
        For iy = 0 To FunctionKey_Max
            FunctionKey_PartsNum(iy) = FunctionKey_PartsNum_dat(iy)
            FunctionKey_PartsType(iy) = FunctionKey_PartsType_dat(iy)
        Next

        ' The three base point flags come from MapBasePointType, MapBasePointType_RorL and
        ' MapBasePointTypeCenter, or from their older-layout defaults of True and False.
        map_XY_Type = MapPosType_Check
        map_XY_Type_RorL = MapBasePointType_RorLSw
        map_XY_Type_Center = MapBasePointType_CenterSw

        ' The loaded base point settings are stored both as the current values and as the
        ' defaults.
        Default_map_XY_Type = MapPosType_Check
        Default_map_XY_Type_RorL = MapBasePointType_RorLSw
        Default_map_XY_Type_Center = MapBasePointType_CenterSw

        ' MapPos_Set is called after all six current and default base point fields have been
        ' written.
        MapPos_Set()

        map_Loop_Type = MapLoopTypeSw

        For iy = 0 To 80
            ' Slots 0 to 80 are copied. In the layout without PartsNarabi, slot 80 holds the value
            ' set after each loop: 1 for the wall code and 0 for the type code.
            ViewParts_Kabe_Code(iy) = MapViewPartsDefaultCode_Kabe(iy)
            ViewParts_Kabe_TypeCode(iy) = MapViewPartsDefaultCode_KabeType(iy)
        Next
        For iy = 0 To 79
            ' The floor view codes are copied first and then tested against the fixed pattern
            ' below, so the test sees the loaded values.
            ViewParts_Yuka_Code(iy) = MapViewPartsDefaultCode_Yuka(iy)
        Next

        ' The floor view list is rewritten only on an exact match of all 80 entries: 0, 202, 102,
        ' 302, 101, 103, 102, then 101 in slots 7 to 18, and 0 in slots 19 to 79. A single
        ' different value leaves the list as loaded.
        TancyouSW = True
        If ViewParts_Yuka_Code(0) <> 0 Then TancyouSW = False
        If ViewParts_Yuka_Code(1) <> 202 Then TancyouSW = False
        If ViewParts_Yuka_Code(2) <> 102 Then TancyouSW = False
        If ViewParts_Yuka_Code(3) <> 302 Then TancyouSW = False
        If ViewParts_Yuka_Code(4) <> 101 Then TancyouSW = False
        If ViewParts_Yuka_Code(5) <> 103 Then TancyouSW = False
        If ViewParts_Yuka_Code(6) <> 102 Then TancyouSW = False
        If ViewParts_Yuka_Code(7) <> 101 Then TancyouSW = False
        If ViewParts_Yuka_Code(8) <> 101 Then TancyouSW = False
        If ViewParts_Yuka_Code(9) <> 101 Then TancyouSW = False
        If ViewParts_Yuka_Code(10) <> 101 Then TancyouSW = False
        If ViewParts_Yuka_Code(11) <> 101 Then TancyouSW = False
        If ViewParts_Yuka_Code(12) <> 101 Then TancyouSW = False
        If ViewParts_Yuka_Code(13) <> 101 Then TancyouSW = False
        If ViewParts_Yuka_Code(14) <> 101 Then TancyouSW = False
        If ViewParts_Yuka_Code(15) <> 101 Then TancyouSW = False
        If ViewParts_Yuka_Code(16) <> 101 Then TancyouSW = False
        If ViewParts_Yuka_Code(17) <> 101 Then TancyouSW = False
        If ViewParts_Yuka_Code(18) <> 101 Then TancyouSW = False
        For iy = 19 To 79
            If ViewParts_Yuka_Code(iy) <> 0 Then TancyouSW = False
        Next
        ' After the rewrite, slot 15 is 0, so the list no longer matches the pattern and running
        ' the check again changes nothing.
        If TancyouSW Then
            ViewParts_Yuka_Code(15) = 0
            ViewParts_Yuka_Code(19) = 101
        End If
        For iy = 0 To 80
            ' Space and Object view codes are copied for all 81 slots. In the layout without
            ' PartsNarabi, slot 80 holds 0 for Space and 601 for Object.
            ViewParts_Space_Code(iy) = MapViewPartsDefaultCode_Space(iy)
        Next
        For iy = 0 To 80
            ViewParts_Object_Code(iy) = MapViewPartsDefaultCode_Object(iy)
        Next

        ' The ViewDisplay Size value lands in ViewDisplay_BigSizeSw. The depth, backup depth and
        ' width values follow under their own names.
        ViewDisplay_BigSizeSw = ViewDisplay_QualitySize_dat
        ViewDisplay_Okuyuki = ViewDisplay_Okuyuki_dat
        ViewDisplay_Okuyuki_Org = ViewDisplay_Okuyuki_Org_dat
        ViewDisplay_Wide = ViewDisplay_Wide_dat
        MapMove_KeyConfigType(0) = MapMove_KeyConfigType_dat(0)
        MapMove_KeyConfigType(1) = MapMove_KeyConfigType_dat(1)
        Key_Panel_Sw = Key_Panel_SwDat
        ViewDisplayForm_StartOpen_Sw = ViewDisplayForm_visible_SwDat

        ' Each position is copied before being tested, so the limits below act on the form's
        ' fields, not on the locals.
        ViewDisplay_PosX = ViewDisplay_PosX_dat
        ViewDisplay_PosY = ViewDisplay_PosY_dat

        ' The view window is kept from starting past the desktop's right and bottom edges minus
        ' fixed margins. On a 1920 × 1080 primary screen, X is capped at 1252 and Y at 596. Only
        ' upper limits are applied here.
        If (ViewDisplay_PosX > (mydeskwidth_dat - 668)) Then
            ViewDisplay_PosX = mydeskwidth_dat - 668
        End If
        If (ViewDisplay_PosY > (mydeskhight_dat - 484)) Then
            ViewDisplay_PosY = mydeskhight_dat - 484
        End If

        ' The selected view set and the ten view sets are copied. Columns up to
        ' ViewPartsTypeFileName_Max - 1 are filled.
        ViewPartsType = ViewPartsType_dat
        For iy = 0 To 9
            ViewPartsTypeName(iy) = ViewPartsTypeName_dat(iy)
            For ix = 0 To ViewPartsTypeFileName_Max - 1
                ViewPartsTypeFileName(iy, ix) = ViewPartsTypeFileName_dat(iy, ix)
            Next
        Next
        ' Columns 13 and 14 of set 0 hold file values only when ViewPartsTypeFileName_Max is at
        ' least 15.
        ViewPartsTypeFileName_BackUp(0) = ViewPartsTypeFileName(0, 13)
        ViewPartsTypeFileName_BackUp(1) = ViewPartsTypeFileName(0, 14)

        ' Names are copied page by page. Only page 2 of the walls has placeholder checks, right
        ' after each copy.
        For iy = 0 To ItemList_Page_Max
            For ix = 0 To 15

                ItemList_KabeName(iy, ix) = strFileData(iy, ix)

                ' A name is replaced only when it still equals its placeholder. Any name the user
                ' has edited is kept. The number in a placeholder is page × 16 + column + 1, so
                ' page 2, column 0 is No.1-33 and column 15 is No.1-48.
                If iy = 2 Then
                    ' set_lng 1 selects the English names. Any other value selects the Japanese
                    ' names.
                    Select Case set_lng
                        Case 1
                            ' ix selects the column. Each of the 16 columns on page 2 has its own
                            ' case, from No.1-33 to No.1-48.
                            Select Case ix
                                Case 0
                                    If (ItemList_KabeName(iy, ix) <> "No.1-33") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 1"
                                    End If

                                Case 1
                                    If (ItemList_KabeName(iy, ix) <> "No.1-34") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 2"
                                    End If

                                Case 2
                                    If (ItemList_KabeName(iy, ix) <> "No.1-35") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 3"
                                    End If

                                Case 3
                                    If (ItemList_KabeName(iy, ix) <> "No.1-36") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 4"
                                    End If

                                Case 4
                                    If (ItemList_KabeName(iy, ix) <> "No.1-37") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 5"
                                    End If

                                Case 5
                                    If (ItemList_KabeName(iy, ix) <> "No.1-38") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 6"
                                    End If

                                Case 6
                                    If (ItemList_KabeName(iy, ix) <> "No.1-39") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 7"
                                    End If

                                Case 7
                                    If (ItemList_KabeName(iy, ix) <> "No.1-40") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 8"
                                    End If

                                Case 8
                                    If (ItemList_KabeName(iy, ix) <> "No.1-41") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 9"
                                    End If

                                Case 9
                                    If (ItemList_KabeName(iy, ix) <> "No.1-42") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 10"
                                    End If

                                Case 10
                                    If (ItemList_KabeName(iy, ix) <> "No.1-43") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 11"
                                    End If

                                Case 11
                                    If (ItemList_KabeName(iy, ix) <> "No.1-44") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 12"
                                    End If

                                Case 12
                                    If (ItemList_KabeName(iy, ix) <> "No.1-45") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 13"
                                    End If

                                Case 13
                                    If (ItemList_KabeName(iy, ix) <> "No.1-46") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 14"
                                    End If

                                Case 14
                                    If (ItemList_KabeName(iy, ix) <> "No.1-47") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 15"
                                    End If

                                Case 15
                                    If (ItemList_KabeName(iy, ix) <> "No.1-48") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "Color wall 16"
                                    End If

                            End Select

                        Case Else

                            ' The Japanese branch checks the same sixteen placeholders as the
                            ' English branch and differs only in the replacement text. A change to
                            ' one placeholder must be made in both branches.
                            Select Case ix
                                Case 0
                                    If (ItemList_KabeName(iy, ix) <> "No.1-33") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 1"
                                    End If

                                Case 1
                                    If (ItemList_KabeName(iy, ix) <> "No.1-34") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 2"
                                    End If

                                Case 2
                                    If (ItemList_KabeName(iy, ix) <> "No.1-35") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 3"
                                    End If

                                Case 3
                                    If (ItemList_KabeName(iy, ix) <> "No.1-36") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 4"
                                    End If

                                Case 4
                                    If (ItemList_KabeName(iy, ix) <> "No.1-37") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 5"
                                    End If

                                Case 5
                                    If (ItemList_KabeName(iy, ix) <> "No.1-38") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 6"
                                    End If

                                Case 6
                                    If (ItemList_KabeName(iy, ix) <> "No.1-39") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 7"
                                    End If

                                Case 7
                                    If (ItemList_KabeName(iy, ix) <> "No.1-40") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 8"
                                    End If

                                Case 8
                                    If (ItemList_KabeName(iy, ix) <> "No.1-41") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 9"
                                    End If

                                Case 9
                                    If (ItemList_KabeName(iy, ix) <> "No.1-42") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 10"
                                    End If

                                Case 10
                                    If (ItemList_KabeName(iy, ix) <> "No.1-43") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 11"
                                    End If

                                Case 11
                                    If (ItemList_KabeName(iy, ix) <> "No.1-44") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 12"
                                    End If

                                Case 12
                                    If (ItemList_KabeName(iy, ix) <> "No.1-45") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 13"
                                    End If

                                Case 13
                                    If (ItemList_KabeName(iy, ix) <> "No.1-46") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 14"
                                    End If

                                Case 14
                                    If (ItemList_KabeName(iy, ix) <> "No.1-47") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 15"
                                    End If

                                Case 15
                                    If (ItemList_KabeName(iy, ix) <> "No.1-48") Then

                                    Else
                                        ItemList_KabeName(iy, ix) = "カラー壁 16"
                                    End If
                            End Select
                    End Select
                End If

            Next
        Next
        For iy = 0 To ItemList_Page_Max
            For ix = 0 To 15

                ' The floor names are copied in the same order as the wall names. Only page 2 is
                ' checked for placeholders.
                ItemList_YukaName(iy, ix) = strFileData_Yuka(iy, ix)

                ' The floor names follow the same rule with No.2 placeholders. Page 2, column 0 is
                ' No.2-33.
                If iy = 2 Then
                    Select Case set_lng
                        Case 1
                            ' Each of the 16 columns on page 2 maps placeholder No.2-33 to No.2-48
                            ' to a numbered floor name, in the same way as the walls.
                            Select Case ix
                                Case 0
                                    If (ItemList_YukaName(iy, ix) <> "No.2-33") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 1"
                                    End If

                                Case 1
                                    If (ItemList_YukaName(iy, ix) <> "No.2-34") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 2"
                                    End If

                                Case 2
                                    If (ItemList_YukaName(iy, ix) <> "No.2-35") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 3"
                                    End If

                                Case 3
                                    If (ItemList_YukaName(iy, ix) <> "No.2-36") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 4"
                                    End If

                                Case 4
                                    If (ItemList_YukaName(iy, ix) <> "No.2-37") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 5"
                                    End If

                                Case 5
                                    If (ItemList_YukaName(iy, ix) <> "No.2-38") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 6"
                                    End If

                                Case 6
                                    If (ItemList_YukaName(iy, ix) <> "No.2-39") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 7"
                                    End If

                                Case 7
                                    If (ItemList_YukaName(iy, ix) <> "No.2-40") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 8"
                                    End If

                                Case 8
                                    If (ItemList_YukaName(iy, ix) <> "No.2-41") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 9"
                                    End If

                                Case 9
                                    If (ItemList_YukaName(iy, ix) <> "No.2-42") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 10"
                                    End If

                                Case 10
                                    If (ItemList_YukaName(iy, ix) <> "No.2-43") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 11"
                                    End If

                                Case 11
                                    If (ItemList_YukaName(iy, ix) <> "No.2-44") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 12"
                                    End If

                                Case 12
                                    If (ItemList_YukaName(iy, ix) <> "No.2-45") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 13"
                                    End If

                                Case 13
                                    If (ItemList_YukaName(iy, ix) <> "No.2-46") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 14"
                                    End If

                                Case 14
                                    If (ItemList_YukaName(iy, ix) <> "No.2-47") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 15"
                                    End If

                                Case 15
                                    If (ItemList_YukaName(iy, ix) <> "No.2-48") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "Color flooring 16"
                                    End If

                            End Select

                        Case Else

                            ' The Japanese floor branch checks the same placeholders as the
                            ' English one. Both must stay in step.
                            Select Case ix
                                Case 0
                                    If (ItemList_YukaName(iy, ix) <> "No.2-33") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 1"
                                    End If

                                Case 1
                                    If (ItemList_YukaName(iy, ix) <> "No.2-34") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 2"
                                    End If

                                Case 2
                                    If (ItemList_YukaName(iy, ix) <> "No.2-35") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 3"
                                    End If

                                Case 3
                                    If (ItemList_YukaName(iy, ix) <> "No.2-36") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 4"
                                    End If

                                Case 4
                                    If (ItemList_YukaName(iy, ix) <> "No.2-37") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 5"
                                    End If

                                Case 5
                                    If (ItemList_YukaName(iy, ix) <> "No.2-38") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 6"
                                    End If

                                Case 6
                                    If (ItemList_YukaName(iy, ix) <> "No.2-39") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 7"
                                    End If

                                Case 7
                                    If (ItemList_YukaName(iy, ix) <> "No.2-40") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 8"
                                    End If

                                Case 8
                                    If (ItemList_YukaName(iy, ix) <> "No.2-41") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 9"
                                    End If

                                Case 9
                                    If (ItemList_YukaName(iy, ix) <> "No.2-42") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 10"
                                    End If

                                Case 10
                                    If (ItemList_YukaName(iy, ix) <> "No.2-43") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 11"
                                    End If

                                Case 11
                                    If (ItemList_YukaName(iy, ix) <> "No.2-44") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 12"
                                    End If

                                Case 12
                                    If (ItemList_YukaName(iy, ix) <> "No.2-45") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 13"
                                    End If

                                Case 13
                                    If (ItemList_YukaName(iy, ix) <> "No.2-46") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 14"
                                    End If

                                Case 14
                                    If (ItemList_YukaName(iy, ix) <> "No.2-47") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 15"
                                    End If

                                Case 15
                                    If (ItemList_YukaName(iy, ix) <> "No.2-48") Then

                                    Else
                                        ItemList_YukaName(iy, ix) = "カラー床 16"
                                    End If
                            End Select
                    End Select
                End If

            Next
        Next

        For iy = 0 To ItemList_Page_Max
            For ix = 0 To 15

                ' Space names are copied as read. Only two columns of page 0 can be replaced.
                ItemList_SpaceName(iy, ix) = strFileData_Space(iy, ix)

                ' Only columns 3 and 4 of page 0 have built-in space names, matching No.3-4 and
                ' No.3-5 (0 × 16 + 3 + 1 = 4).
                If iy = 0 Then
                    Select Case set_lng
                        Case 1
                            ' Columns 0 to 2 and 5 to 15 of page 0 have no case, so their names
                            ' are kept as read.
                            Select Case ix
                                Case 3
                                    If (ItemList_SpaceName(iy, ix) <> "No.3-4") Then

                                    Else
                                        ItemList_SpaceName(iy, ix) = "Places of concern"
                                    End If

                                Case 4
                                    If (ItemList_SpaceName(iy, ix) <> "No.3-5") Then

                                    Else
                                        ItemList_SpaceName(iy, ix) = "battle"
                                    End If

                            End Select

                        Case Else

                            Select Case ix
                                Case 3
                                    If (ItemList_SpaceName(iy, ix) <> "No.3-4") Then

                                    Else
                                        ItemList_SpaceName(iy, ix) = "気になるポイント"
                                    End If

                                Case 4
                                    If (ItemList_SpaceName(iy, ix) <> "No.3-5") Then

                                    Else
                                        ItemList_SpaceName(iy, ix) = "戦闘発生"
                                    End If
                            End Select
                    End Select
                End If

            Next
        Next
        For iy = 0 To ItemList_Page_Max
            For ix = 0 To 15

                ' Object names are copied as read. Only columns 5 to 15 of page 0 and, further
                ' below, columns 0 and 1 of page 2 can be replaced.
                ItemList_ObjectName(iy, ix) = strFileData_Object(iy, ix)

                ' The object placeholders cover columns 5 to 15 of page 0, which is No.4-6 to
                ' No.4-16.
                If iy = 0 Then
                    Select Case set_lng
                        Case 1
                            ' Columns 0 to 4 of page 0 have no case, so their names are kept as
                            ' read.
                            Select Case ix
                                Case 5
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-6") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "man"
                                    End If

                                Case 6
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-7") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "woman"
                                    End If

                                Case 7
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-8") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "Old man"
                                    End If

                                Case 8
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-9") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "fighter"
                                    End If

                                Case 9
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-10") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "wizard"
                                    End If

                                Case 10
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-11") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "priest"
                                    End If

                                Case 11
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-12") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "king"
                                    End If

                                Case 12
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-13") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "fairy"
                                    End If

                                Case 13
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-14") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "ghost"
                                    End If

                                Case 14
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-15") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "goblin"
                                    End If

                                Case 15
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-16") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "dragon"
                                    End If

                            End Select

                        Case Else

                            ' The Japanese object branch checks the same eleven placeholders,
                            ' No.4-6 to No.4-16, as the English one.
                            Select Case ix
                                Case 5
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-6") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "男性"
                                    End If

                                Case 6
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-7") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "女性"
                                    End If

                                Case 7
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-8") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "老人"
                                    End If

                                Case 8
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-9") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "戦士"
                                    End If

                                Case 9
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-10") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "魔法使い"
                                    End If

                                Case 10
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-11") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "司祭"
                                    End If

                                Case 11
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-12") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "王様"
                                    End If

                                Case 12
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-13") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "妖精"
                                    End If

                                Case 13
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-14") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "ゴースト"
                                    End If

                                Case 14
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-15") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "ゴブリン"
                                    End If

                                Case 15
                                    If (ItemList_ObjectName(iy, ix) <> "No.4-16") Then

                                    Else
                                        ItemList_ObjectName(iy, ix) = "ドラゴン"
                                    End If

                            End Select
                    End Select
                End If

            Next
        Next

        ' This runs only while the placeholder name is still present. Besides the name, it sets
        ' the view codes for wall 17. Because it runs after the view codes were copied from the
        ' file, it replaces the file's values for that slot.
        If ItemList_KabeName(1, 0) = "No.1-17" Then

            ' The placeholder No.1-17 sits on page 1, column 0, because 1 × 16 + 0 + 1 = 17.
            Select Case set_lng
                Case 1
                    ItemList_KabeName(1, 0) = "Iron grill"

                Case Else
                    ItemList_KabeName(1, 0) = "鉄格子"

            End Select

            ' View slot 17 is the same number as the placeholder. A file that still has No.1-17
            ' gets code 7 and type code 1 there, whatever its view block said.
            ViewParts_Kabe_Code(17) = 7
            ViewParts_Kabe_TypeCode(17) = 1
        End If

        ' Object slots 33 and 34 match placeholders No.4-33 and No.4-34 (2 × 16 + 0 + 1 = 33).
        ' Their view codes are set to 0 after the file values were copied.
        If ItemList_ObjectName(2, 0) = "No.4-33" Then

            Select Case set_lng
                Case 1
                    ItemList_ObjectName(2, 0) = "tree"

                Case Else
                    ItemList_ObjectName(2, 0) = "木"

            End Select
            ViewParts_Object_Code(33) = 0
        End If

        If ItemList_ObjectName(2, 1) = "No.4-34" Then

            Select Case set_lng
                Case 1
                    ItemList_ObjectName(2, 1) = "rock"

                Case Else
                    ItemList_ObjectName(2, 1) = "岩"

            End Select
            ViewParts_Object_Code(34) = 0
        End If

        For iy = 0 To 79
            ' The print lists come either from the [PrintItemList] block or from the defaults set
            ' when the file ended after the object names.
            Print_ItemList_Kabe(iy) = Print_ItemList_Kabe_dat(iy)
            Print_ItemList_Yuka(iy) = Print_ItemList_Yuka_dat(iy)
            Print_ItemList_Space(iy) = Print_ItemList_Space_dat(iy)
            Print_ItemList_Object(iy) = Print_ItemList_Object_dat(iy)
        Next

        ' The export group values come from the file or from the defaults 2, 0 and 0.
        Export_ViewGrpTypeSw = Export_ViewGrpTypeSw_dat
        ViewGrp_HtmlOutPutWaku = ViewGrp_HtmlOutPutWaku_dat

        ViewDisplay_BackImage_TypeSw = ViewDisplay_BackImage_TypeSw_dat

        H600Mode = H600Mode_dat

        ' The position print switch, floor offset and traffic switch come from their optional
        ' groups. Each is True when its group is missing.
        ViewScreen_NowPosPrintSw = ViewScreen_NowPosPrintSw_dat

        FloorOffSet_OnOff = FloorOffSet_OnOff_dat

        Traffic_YorN_UseSw = Traffic_YorN_UseSw_dat
        ' The form's traffic arrays are overwritten only when the traffic group was present in the
        ' file.
        If Traffic_YorN_KabeLoad Then

            For iy = 0 To 79
                Traffic_YorN_Kabe(iy) = Traffic_YorN_Kabe_dat(iy)
                Traffic_YorN_Yuka(iy) = Traffic_YorN_Yuka_dat(iy)
                Traffic_YorN_Space(iy) = Traffic_YorN_Space_dat(iy)
                Traffic_YorN_Object(iy) = Traffic_YorN_Object_dat(iy)
            Next
        End If
        ' The scan stops at the first nonzero value in any of the four traffic arrays.
        Dim TrafiicIni As String = 0
        ' TrafiicIni is a String, so Option Strict Off turns 0 and 1 into text, and CInt below
        ' turns it back into a number. The scan stops at the first nonzero entry found in slot
        ' order, checking Kabe, Yuka, Space and Object in each slot.
        For iy = 0 To 79
            If Traffic_YorN_Kabe(iy) <> 0 Then
                TrafiicIni = 1
                Exit For
            End If
            If Traffic_YorN_Yuka(iy) <> 0 Then
                TrafiicIni = 1
                Exit For
            End If
            If Traffic_YorN_Space(iy) <> 0 Then
                TrafiicIni = 1
                Exit For
            End If
            If Traffic_YorN_Object(iy) <> 0 Then
                TrafiicIni = 1
                Exit For
            End If
        Next
        ' If every traffic entry is zero, the defaults are applied, even if they were already
        ' applied while reading. Otherwise, files without the version line have their Kabe, Space
        ' and Object traffic lists moved down by one slot.
        If CInt(TrafiicIni) = 0 Then
            Traffic_YorN_DefaultSet()
        ElseIf LoadFileVerNum = 1 Then
            ' Each slot takes the value of the next one. For example, the value at slot 5 moves to
            ' slot 4. Slot 79 is then refilled with 1, 0 and 0. The Yuka list is not moved.
            For iy = 0 To 78
                Traffic_YorN_Kabe(iy) = Traffic_YorN_Kabe(iy + 1)
                Traffic_YorN_Space(iy) = Traffic_YorN_Space(iy + 1)
                Traffic_YorN_Object(iy) = Traffic_YorN_Object(iy + 1)
            Next
            ' Slot 79 of the three shifted lists is refilled after the shift, because the loop
            ' stops at 78 and only copies from slot 79 into slot 78.
            Traffic_YorN_Kabe(79) = 1
            Traffic_YorN_Space(79) = 0
            Traffic_YorN_Object(79) = 0
        End If

        For iy = 0 To 80
            ' All 81 entries are copied, from the file block or from the default values read back
            ' after FeatureOnlyOfOneSide_Default.
            FeatureOnlyOfOneSide_Kabe(iy) = FeatureOnlyOfOneSide_Kabe_dat(iy)
        Next

        ' This runs only when the view block was absent. It comes after every copy and fix above,
        ' so nothing later in this method overrides it.
        If ExportKabeDataOut_Ok Then
            ViewParts_Default()
        End If

        ' True is returned only after every setting has been applied.
        Inifile_Load = True

    End Function

End Class
