' Writes the form's in-memory map to a text file in a fixed order. The file starts with "Key =
' value" header lines. Next come hex grids per floor for vertical walls, horizontal walls, floor,
' space and objects, then a comma-separated text grid. After those are the outside-file
' references, per-floor messages between marker lines, and closing lines for per-floor offsets and
' base-point settings. The grid rows have no keys, so only their position in the file tells them
' apart. The folder checks run before the StreamWriter opens, so a bad path never creates or
' truncates a file.
Option Strict Off
Option Explicit On
Imports System.IO

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form
	
#Region "リソース文字列"
	'メッセージ表示最大数
	
	'リソース文字列取得用
#End Region
	
	'以下の情報はマップメーカーのものを踏襲
	
	'外部ファイル設定用パス名
	
	'メッセージのXY座標
    
	'データ変更時ダイアログ表示用
    ''' <summary>
    ''' Writes the whole map to FileName and returns True. The Exit Function paths return False and
    ''' write nothing. StreamWriter errors are not caught here, so they reach the caller with
    ''' DataChange_chk still set.
    ''' </summary>
    Public Function MapData_Save(ByVal FileName As String) As Boolean
        Dim File_data As String
        Dim tekitou_str As String '外部用保存ファイルの判断用変数
        Dim Ret As Integer
        Dim x As Integer
        Dim y As Integer
        Dim fl As Integer

        'ファイルが存在しているか確認チェック(NEW_FILEの時もあるので)
        tekitou_str = FileName_Directory_clip(FileName)
        '指定されたファイルからフォルダ部分の取り出しに失敗
        If IsNothing(tekitou_str) Then
            MessageBox.Show(lng_text(text_Specified_file_unknown), lng_text(text_error), MessageBoxButtons.OK)
            Exit Function
        End If
        '指定されたフォルダが存在しないとき
        If Not System.IO.Directory.Exists(tekitou_str) Then
            ' The message puts the folder name in brackets between two localized strings.
            ' Returning here with no Return statement leaves the Boolean result at its default.
            MessageBox.Show(lng_text(text_folder) + " [" + tekitou_str + "] " + lng_text(text_is_none), lng_text(text_error), MessageBoxButtons.OK)
            Exit Function
        End If

        '書き込み用オープン
        Using sw As New StreamWriter(FileName)
            '各種情報保存
            sw.WriteLine("DataType = MAPTYPE10")
            sw.WriteLine("MapName = " & MapName)
            ' "Floor" stores map_max_floor, which is the highest floor index and not a count.
            ' Every floor loop below runs 0 To this value inclusive, so a value of 2 writes three
            ' floors.
            sw.WriteLine("Floor = " & map_max_floor)
            sw.WriteLine("EditFloor = " & now_floor)
            sw.WriteLine("EditPos_X = " & map_pos_x)
            sw.WriteLine("EditPos_Y = " & map_pos_y)
            sw.WriteLine("MapSizeX = " & map_max_x)
            sw.WriteLine("MapSizeY = " & map_max_y)
            For fl = 0 To map_max_floor
                ' Names and center corrections are written in separate loops, so all FloorName
                ' lines come before any correction line.
                sw.WriteLine("FloorName[" & fl & "] = " & FloorName(fl))
            Next
            For fl = 0 To map_max_floor
                ' Index 0 of the second dimension is written as the x value and index 1 as the y
                ' value.
                sw.WriteLine("FloorCenterCorrection_x[" & fl & "] = " & FloorCenterCorrection(fl, 0))
                sw.WriteLine("FloorCenterCorrection_y[" & fl & "] = " & FloorCenterCorrection(fl, 1))
            Next
            sw.WriteLine("MapBasePointType = " & map_XY_Type)
            sw.WriteLine("MapBasePointTypeCenter = " & map_XY_Type_Center)
            sw.WriteLine("MapLoopType = " & map_Loop_Type)
            sw.WriteLine("NowPosX = " & NowPos_X)
            sw.WriteLine("NowPosY = " & NowPos_Y)
            sw.WriteLine("NowPosFloor = " & NowPos_Floor)
            sw.WriteLine("NowPosPrint = " & NowPos_PrintSw)
            sw.WriteLine("NowPosDirection = " & NowPos_Muki)

            ' Everything from this marker to the outside-file lines is bare grid data with no
            ' keys.
            sw.WriteLine("[MapData]")
            '縦壁情報保存
            For fl = 0 To map_max_floor
                For y = 0 To map_max_y
                    ' This column range is one wider than the floor grid's 0 To map_max_x. With
                    ' map_max_x = 9, each row holds 11 values, or 22 hex characters.
                    For x = 0 To map_max_x + 1
                        ' Convert.ToString with base 16 gives lowercase hex with no padding. A
                        ' value of 10 becomes "a" and is then padded to "0a", so a cell of up to
                        ' 255 always takes two characters.
                        File_data = Convert.ToString(mapdata_kabe_tate(fl, y, x), 16)
                        If File_data.Length = 1 Then
                            File_data = "0" + File_data
                        End If
                        sw.Write(File_data)
                    Next
                    ' Each grid row ends with CRLF, and the floors follow one another with no
                    ' separator line.
                    sw.Write(vbCrLf)
                Next
            Next
            '横壁情報保存
            For fl = 0 To map_max_floor
                ' This grid gets the extra row instead of the extra column: map_max_y + 2 rows of
                ' map_max_x + 1 values.
                For y = 0 To map_max_y + 1
                    For x = 0 To map_max_x
                        File_data = Convert.ToString(mapdata_kabe_yoko(fl, y, x), 16)
                        If File_data.Length = 1 Then
                            File_data = "0" + File_data
                        End If
                        SW.Write(File_data)
                    Next
                    SW.Write(vbCrLf)
                Next
            Next
            '床情報保存
            For fl = 0 To map_max_floor
                For y = 0 To map_max_y
                    For x = 0 To map_max_x
                        File_data = Convert.ToString(mapdata_yuka(fl, y, x), 16)
                        If File_data.Length = 1 Then
                            File_data = "0" + File_data
                        End If
                        SW.Write(File_data)
                    Next
                    SW.Write(vbCrLf)
                Next
            Next
            For fl = 0 To map_max_floor
                For y = 0 To map_max_y
                    For x = 0 To map_max_x
                        ' This grid uses the same shape and two-digit hex encoding as the floor
                        ' grid, and it is written right after it.
                        File_data = Convert.ToString(mapdata_Space(fl, y, x), 16)
                        If File_data.Length = 1 Then
                            File_data = "0" + File_data
                        End If
                        SW.Write(File_data)
                    Next
                    SW.Write(vbCrLf)
                Next
            Next
            '全フロアのObjectデータを保存
            Dim ObjectData As String
            For fl = 0 To map_max_floor
                For y = 0 To map_max_y
                    For x = 0 To map_max_x
                        ObjectData = Convert.ToString(mapdata_Object(fl, y, x), 16)
                        '1桁の場合、0を追加する
                        If ObjectData.Length = 1 Then
                            ObjectData = "0" + ObjectData
                        End If
                        SW.Write(ObjectData)
                    Next
                    SW.Write(vbCrLf)
                Next
            Next
            '全フロアの文字データを保存
            Dim tmpbuff As String
            For fl = 0 To map_max_floor
                For y = 0 To map_max_y
                    For x = 0 To map_max_x
                        tmpbuff = mapdata_moji(fl, y, x)
                        If tmpbuff = "" Then
                            ' An empty cell becomes a single space, so every cell still yields a
                            ' non-empty field.
                            tmpbuff = " "
                        End If
                        ' Every cell gets a trailing comma, the row's last cell included. A row of
                        ' "A", "" and "B" is written as "A, ,B,".
                        tmpbuff = tmpbuff + ","
                        SW.Write(tmpbuff)
                    Next
                    SW.Write(vbCrLf)
                Next
            Next
            '外部ファイル設定
            tekitou_str = OutSideFilePath_FileName_clip(Map_OutsideFile_Name, "")
            ' When the clip returns Nothing, the stored name is written unchanged. Otherwise the
            ' clipped result is written.
            If IsNothing(tekitou_str) Then
                SW.WriteLine("MapOutsideFile = " + Map_OutsideFile_Name)
            Else
                SW.WriteLine("MapOutsideFile = " + tekitou_str)
            End If

            For fl = 0 To map_max_floor
                tekitou_str = OutSideFilePath_FileName_clip(Floor_OutsideFile_Name(fl), "")
                If IsNothing(tekitou_str) Then
                    SW.WriteLine("FloorOutsideFile[" & fl & "] = " & Floor_OutsideFile_Name(fl))
                Else
                    SW.WriteLine("FloorOutsideFile[" & fl & "] = " + tekitou_str)
                End If
            Next

            'メッセージ情報埋め込み
            SW.WriteLine("[MessageXY]")
            ' The message block runs from [FloorTop] to [FloorBottom], with [FloorNext] between
            ' floors.
            SW.WriteLine("[FloorTop]")
            For fl = 0 To map_max_floor
                For Ret = 0 To MessageDataMax
                    ' An entry whose first coordinate is 9999 is skipped. Each kept entry writes
                    ' four lines: X, Y, the text and [Message_End]. The Ret range includes
                    ' MessageDataMax itself.
                    If MessageDataXY(fl, Ret, 0) <> 9999 Then
                        SW.WriteLine(MessageDataXY(fl, Ret, 0))
                        SW.WriteLine(MessageDataXY(fl, Ret, 1))
                        SW.WriteLine(MessageData(fl, Ret))
                        SW.WriteLine("[Message_End]")
                    End If
                Next
                ' A map with map_max_floor = 0 writes no [FloorNext], only [FloorBottom] right
                ' after its messages.
                If fl <> map_max_floor Then
                    SW.WriteLine("[FloorNext]")
                Else
                    SW.WriteLine("[FloorBottom]")
                End If
            Next
            For fl = 0 To map_max_floor
                ' These per-floor settings come after the message block, not with the header, so
                ' they are found by position in the file.
                SW.WriteLine("FloorOffset_x[" & fl & "] = " & FloorOffset(fl, 0))
                SW.WriteLine("FloorOffset_y[" & fl & "] = " & FloorOffset(fl, 1))
                SW.WriteLine("Floor_XY_Type[" & fl & "] = " & Floor_XY_Type(fl))
            Next
            SW.WriteLine("MapBasePointType_RorL = " & map_XY_Type_RorL)
            SW.WriteLine("Default_MapBasePointType = " & Default_map_XY_Type)
            SW.WriteLine("Default_MapBasePointTypeCenter = " & Default_map_XY_Type_Center)
            SW.WriteLine("Default_MapBasePointType_RorL = " & Default_map_XY_Type_RorL)
            ' The explicit Close flushes on the normal path. The Using block still disposes the
            ' writer if a write throws.
            SW.Close()
        End Using
        DataChange_chk = False '未変更に
        Return True
    End Function
End Class
