' Reads a map file, written as a fixed sequence of Name=value lines and bracketed section markers,
' into local buffers. Only after the whole file has parsed does it copy those buffers into the
' form's map, floor, position, message and display fields. MapData_Load walks the file strictly
' top to bottom: header values, an optional edit position, floor names and centre corrections,
' then base-point and loop flags and an optional current-position block. After those come the
' hex-coded wall, floor, space and object grids, then cell texts, outside-file paths, per-floor
' messages, floor offsets and default settings. Older layouts are handled by peeking at the next
' line; when an optional block is missing, defaults are filled in and that line is reused for the
' next check. Any missing line, wrong name or unparsable number jumps to one error exit that shows
' a message and returns False, while success refreshes the display and undo state and returns
' True.
Imports System.Drawing.Image
Imports System.Math
Imports System.IO
Imports System.Windows

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

#Region "マップデータの読み込み"
	''' <summary>
	''' Returns True after replacing the editor's map with the file's contents, or False after
	''' showing a message box. The load_, map_ and loadMessage locals mirror form fields, so parsing
	''' never writes to the form until the file has passed every check. load_Floor, load_SizeX and
	''' load_SizeY are highest indices, not counts: every loop runs 0 To them, so Floor=1 gives two
	''' floors.
	''' </summary>
	Public Function MapData_Load(ByVal FileName As String) As Boolean
		Dim Text_data, File_data As String
		Dim load_MapName As String
		Dim load_Floor As Integer
		Dim load_FloorName(Floor_Max) As String
		Dim load_FloorCenterCorrection(Floor_Max, 1) As Integer
		Dim load_FloorOffset(Floor_Max, 1) As Integer
		Dim load_EditFloor As Integer
		Dim load_EditPos_X, load_EditPos_Y As Integer
		Dim load_SizeX, load_SizeY As Integer

		Dim load_MapBasePointType As Boolean
		Dim load_MapBasePointTypeCenter As Boolean
		Dim load_FloorBorderType As Boolean

		Dim load_NowPosX, load_NowPosY As Integer
		Dim load_NowPosFloor As Integer
		Dim load_NowPosPrint As Boolean
		Dim load_NowPosMuki As Integer

		Dim load_OutsideFileName As String
		Dim load_Floor_OutsideFileName(Floor_Max) As String

		' map_kabe_tate holds one extra column and map_kabe_yoko one extra row. This matches the
		' row shapes checked while parsing: SizeX+2 entries per tate row, and SizeY+2 rows per
		' floor for yoko.
		Dim map_kabe_tate(Floor_Max, MapXY_Max, MapXY_Max + 1) As Byte
		Dim map_kabe_yoko(Floor_Max, MapXY_Max + 1, MapXY_Max) As Byte
		Dim map_yuka(Floor_Max, MapXY_Max, MapXY_Max) As Byte
		Dim map_Space(Floor_Max, MapXY_Max, MapXY_Max) As Byte
		Dim map_Object(Floor_Max, MapXY_Max, MapXY_Max) As Byte
		Dim map_moji(Floor_Max, MapXY_Max, MapXY_Max) As String

		' Message slots start empty with both coordinates at 9999. Slots the file never reaches
		' keep these values, and 9999 is written back later for any slot whose text ends up empty.
		Dim loadMessageData(Floor_Max, MessageDataMax) As String
		Dim loadMessageDataXY(Floor_Max, MessageDataMax, 1) As Integer

		Dim loadFloor_XY_Type(Floor_Max) As Integer

		Dim i, ix, iy As Integer
		Dim load_MapData_Sw As Boolean
		Dim loadMapBasePointType As Boolean
		Dim loadFloorBorderType As Boolean
		Dim loadMapBasePointTypeCenter As Boolean
		Dim loadMapLoopType As Boolean

		Dim Wdata_moji As String
		Dim data_Len As Integer
		Dim loadDataVer As Integer
		Dim load_StageNo As Integer
		Dim load_Value As Integer
		Dim loadset_ck As Boolean
		Dim loader_sw As Boolean
		Dim loadmessage_tex As String

		' A missing file is reported with its path and rejected before anything is read or
		' changed.
		If System.IO.File.Exists(FileName) = False Then
			System.Windows.Forms.MessageBox.Show(lng_text(text_file) & " [" & FileName & ControlChars.CrLf &
			 "] " & lng_text(text_is_none),
			lng_text(text_error),
			System.Windows.Forms.MessageBoxButtons.OK)
			Return False
		End If

		'マップデータの初期化
		For i = 0 To Floor_Max
			For ix = 0 To MessageDataMax
				loadMessageData(i, ix) = ""
				loadMessageDataXY(i, ix, 0) = 9999
				loadMessageDataXY(i, ix, 1) = 9999
			Next ix
		Next i

		' Every GoTo ERR_JUMP inside this block leaves the Using, and leaving it disposes the
		' reader, so each error path still closes the file.
		Using objReader As New System.IO.StreamReader(FileName)
			'[DataType]
			'MAPTYPE07
			Wdata_moji = objReader.ReadLine
			'ファイルの文字列(Wdata_moji)から要素名を切り出す。
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If
			' The first line must be DataType. Its value picks loadDataVer, which the shown code
			' consults only in the message section, to choose the older coordinate and terminator
			' layouts.
			Text_data = FileData_Name_clip(Wdata_moji, True)
			If Text_data IsNot Nothing And Text_data = "DataType" Then
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				File_data = FileData_Data_clip(Wdata_moji, False)
				'MAPTYPE07
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					' Only the listed type strings are accepted; any other value, MAPTYPE04
					' included, goes to the error exit.
					Select Case File_data
						Case "MAPTYPE01"
							loadDataVer = 1
						Case "MAPTYPE02"
							loadDataVer = 2
						Case "MAPTYPE03"
							loadDataVer = 3
						Case "MAPTYPE05"
							loadDataVer = 5
						Case "MAPTYPE06"
							loadDataVer = 6
						Case "MAPTYPE07"
							loadDataVer = 7
						Case "MAPTYPE07wiz5"
							' MAPTYPE07wiz5 is read as version 7 only when MapXY_Max is above 200;
							' otherwise the file is rejected.
							If MapXY_Max > 200 Then 'Wiz5 [MapSize]=200以外なら7扱い
								loadDataVer = 7
							Else
								GoTo ERR_JUMP
							End If
						Case "MAPTYPE08"
							loadDataVer = 8
						Case "MAPTYPE09"
							loadDataVer = 9
						Case "MAPTYPE10"
							loadDataVer = 10
						Case Else
							GoTo ERR_JUMP
					End Select
				End If
			Else
				GoTo ERR_JUMP
			End If
			'[MapName]
			'ValName="ABC"
			Wdata_moji = objReader.ReadLine
			'ファイルの文字列(Wdata_moji)から要素名を切り出す。
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If
			Text_data = FileData_Name_clip(Wdata_moji, True)
			If Text_data IsNot Nothing And Text_data = "MapName" Then
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				File_data = FileData_Data_clip(Wdata_moji, False)
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					'MapName
					load_MapName = File_data
				End If
			Else
				GoTo ERR_JUMP
			End If

			'[MapFile]
			'階数=1
			Wdata_moji = objReader.ReadLine
			'ファイルの文字列(Wdata_moji)から要素名を切り出す。
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If
			Text_data = FileData_Name_clip(Wdata_moji, True)
			' Floor is parsed as a plain Integer and used as the last floor index in every later
			' loop; its range is not checked here.
			If Text_data IsNot Nothing And Text_data = "Floor" Then
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				File_data = FileData_Data_clip(Wdata_moji, True)
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					Try
						load_Floor = Integer.Parse(File_data)
					Catch
						GoTo ERR_JUMP
					End Try
				End If
			Else
				GoTo ERR_JUMP
			End If

			'[EditFloor]
			'EditFloor=1
			load_MapData_Sw = False
			Wdata_moji = objReader.ReadLine
			'ファイルの文字列(Wdata_moji)から要素名を切り出す。
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If
			Text_data = FileData_Name_clip(Wdata_moji, True)
			' The EditFloor, EditPos_X and EditPos_Y lines are optional. If MapSizeX comes
			' straight after Floor, the block is treated as absent, and that same line is reused
			' below instead of a new one being read.
			If Text_data Is Nothing Or Text_data <> "EditFloor" Then
				If Text_data = "MapSizeX" Then
					' 255 marks "no stored edit position", and 9999 fills both coordinates. The
					' value 255 is checked again when deciding where the editor opens.
					load_EditFloor = 255
					load_EditPos_X = 9999
					load_EditPos_Y = 9999
					load_MapData_Sw = True
				Else
					GoTo ERR_JUMP
				End If
			End If

			If load_MapData_Sw = False Then
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				File_data = FileData_Data_clip(Wdata_moji, True)
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					Try
						load_EditFloor = Integer.Parse(File_data)
					Catch
						GoTo ERR_JUMP
					End Try
				End If

				'[EditFloor]
				'EditPos_X=0
				'EditPos_X=9999
				Wdata_moji = objReader.ReadLine
				If Wdata_moji Is Nothing Then
					GoTo ERR_JUMP
				End If
				Text_data = FileData_Name_clip(Wdata_moji, True)
				If Text_data IsNot Nothing And Text_data = "EditPos_X" Then
					'ファイルの文字列(Wdata_moji)から　EditPos_X　を切り出す。
					File_data = FileData_Data_clip(Wdata_moji, True)
					If File_data Is Nothing Then
						GoTo ERR_JUMP
					Else
						Try
							load_EditPos_X = Integer.Parse(File_data)
						Catch
							GoTo ERR_JUMP
						End Try
					End If
				Else
					GoTo ERR_JUMP
				End If

				Wdata_moji = objReader.ReadLine
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				If Wdata_moji Is Nothing Then
					GoTo ERR_JUMP
				End If
				Text_data = FileData_Name_clip(Wdata_moji, True)
				If Text_data IsNot Nothing And Text_data = "EditPos_Y" Then
					'ファイルの文字列(Wdata_moji)からデータを切り出す。
					File_data = FileData_Data_clip(Wdata_moji, True)
					If File_data Is Nothing Then
						GoTo ERR_JUMP
					Else
						Try
							load_EditPos_Y = Integer.Parse(File_data)
						Catch
							GoTo ERR_JUMP
						End Try
					End If
				Else
					GoTo ERR_JUMP
				End If
			End If

			'[EditFloor]
			'*MapSizeX=20
			If load_MapData_Sw = False Then
				Wdata_moji = objReader.ReadLine
				'ファイルの文字列(Wdata_moji)から要素名を切り出す。
				If Wdata_moji Is Nothing Then
					GoTo ERR_JUMP
				End If
			End If

			' When the EditFloor block was absent, Wdata_moji still holds the MapSizeX line,
			' because the read above runs only when the block was present.
			Text_data = FileData_Name_clip(Wdata_moji, True)
			If Text_data IsNot Nothing And Text_data = "MapSizeX" Then
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				File_data = FileData_Data_clip(Wdata_moji, True)
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					Try
						load_SizeX = Integer.Parse(File_data)
					Catch
						GoTo ERR_JUMP
					End Try
				End If
			Else
				GoTo ERR_JUMP
			End If

			'*MapSizeY=11
			Wdata_moji = objReader.ReadLine
			'ファイルの文字列(Wdata_moji)から要素名を切り出す。
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If
			Text_data = FileData_Name_clip(Wdata_moji, True)
			If Text_data IsNot Nothing And Text_data = "MapSizeY" Then
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				File_data = FileData_Data_clip(Wdata_moji, True)
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					Try
						load_SizeY = Integer.Parse(File_data)
					Catch
						GoTo ERR_JUMP
					End Try
				End If
			Else
				GoTo ERR_JUMP
			End If

			'[MapFloorName1]
			'FloorName=10F
			For ix = 0 To load_Floor
				Wdata_moji = objReader.ReadLine
				'ファイルの文字列(Wdata_moji)から要素名を切り出す。
				If Wdata_moji Is Nothing Then
					GoTo ERR_JUMP
				End If
				Text_data = FileData_Name_clip(Wdata_moji, True)
				' Names are cut to 9 characters, so numbered keys such as FloorName10 still
				' compare equal to FloorName.
				If Text_data.Length > 9 Then '旧mapデータで階数が多いと8文字以上
					Text_data = Text_data.Substring(0, 9)
				End If
				If Text_data IsNot Nothing And Text_data = "FloorName" Then
					'ファイルの文字列(Wdata_moji)からデータを切り出す。
					File_data = FileData_Data_clip(Wdata_moji, False)
					If File_data Is Nothing Then
						GoTo ERR_JUMP
					Else
						load_FloorName(ix) = File_data
					End If
				Else
					GoTo ERR_JUMP
				End If
			Next ix

			'FloorCenterCorrection_x=5
			'FloorCenterCorrection_y=2
			'[MapBasePoint]
			'MapBasePointType=True
			'[EditFloor]
			'*MapBasePointTypeCenter=False
			'*MapLoopType=False
			load_MapData_Sw = False
			' Each floor may carry an x and y centre correction pair. The 23-character cut lets
			' numbered keys match, the same way as with FloorName.
			For ix = 0 To load_Floor
				Wdata_moji = objReader.ReadLine
				'ファイルの文字列(Wdata_moji)から要素名を切り出す。
				If Wdata_moji Is Nothing Then
					GoTo ERR_JUMP
				End If
				Text_data = FileData_Name_clip(Wdata_moji, True)
				If Text_data.Length > 23 Then Text_data = Text_data.Substring(0, 23)
				If Text_data IsNot Nothing And Text_data = "FloorCenterCorrection_x" Then
					'ファイルの文字列(Wdata_moji)からデータを切り出す。
					File_data = FileData_Data_clip(Wdata_moji, False)
					If File_data Is Nothing Then
						GoTo ERR_JUMP
					Else
						Try
							load_FloorCenterCorrection(ix, 0) = Integer.Parse(File_data)
						Catch
							GoTo ERR_JUMP
						End Try
					End If

					Wdata_moji = objReader.ReadLine
					'ファイルの文字列(Wdata_moji)から要素名を切り出す。
					If Wdata_moji Is Nothing Then
						GoTo ERR_JUMP
					End If
					Text_data = FileData_Name_clip(Wdata_moji, True)
					If Text_data.Length > 23 Then Text_data = Text_data.Substring(0, 23)
					If Text_data IsNot Nothing And Text_data = "FloorCenterCorrection_y" Then
						'ファイルの文字列(Wdata_moji)からデータを切り出す。
						File_data = FileData_Data_clip(Wdata_moji, False)
						If File_data Is Nothing Then
							GoTo ERR_JUMP
						Else
							Try
								load_FloorCenterCorrection(ix, 1) = Integer.Parse(File_data)
							Catch
								GoTo ERR_JUMP
							End Try
						End If
					Else
						GoTo ERR_JUMP
					End If
				Else
					' A MapBasePointType line here means the file has no centre corrections. The
					' loop stops with corrections zeroed, and load_MapData_Sw makes the check
					' below reuse this line rather than read the next one.
					Text_data = FileData_Name_clip(Wdata_moji, True) '20150330  追記
					If Text_data = "MapBasePointType" Then           '20150330  追記
						load_MapData_Sw = True                         '20150330  追記
						For iy = 0 To load_Floor                       '20150330  追記
							load_FloorCenterCorrection(ix, 0) = 0        '20150330  追記
							load_FloorCenterCorrection(ix, 1) = 0        '20150330  追記
						Next iy                                        '20150330  追記
						Exit For                                       '20150330  追記
					Else                                             '20150330  追記
						GoTo ERR_JUMP
					End If                                           '20150330  追記
				End If
			Next ix
			If load_MapData_Sw = False Then
				Wdata_moji = objReader.ReadLine
				'ファイルの文字列(Wdata_moji)から要素名を切り出す。
				If Wdata_moji Is Nothing Then
					GoTo ERR_JUMP
				End If
			End If
			Text_data = FileData_Name_clip(Wdata_moji, True)
			If Text_data IsNot Nothing And Text_data = "MapBasePointType" Then
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				File_data = FileData_Data_clip(Wdata_moji, False)
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					' Only the exact text True sets a flag. Any other value, including lower-case
					' true, leaves it False, and every flag parsed below follows the same rule.
					If File_data = "True" Then
						loadMapBasePointType = True
					Else
						loadMapBasePointType = False
					End If
				End If
			Else
				GoTo ERR_JUMP
			End If

			load_MapData_Sw = False
			Wdata_moji = objReader.ReadLine
			'ファイルの文字列(Wdata_moji)から要素名を切り出す。
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If
			Text_data = FileData_Name_clip(Wdata_moji, True)
			' MapBasePointTypeCenter is optional. When the line is MapLoopType instead, the centre
			' flag becomes False and the line is reused by the MapLoopType check.
			If Text_data Is Nothing Or Text_data <> "MapBasePointTypeCenter" Then
				If Text_data = "MapLoopType" Then
					loadMapBasePointTypeCenter = False
					load_MapData_Sw = True
				Else
					GoTo ERR_JUMP
				End If
			End If

			If load_MapData_Sw = False Then
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				File_data = FileData_Data_clip(Wdata_moji, False)
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					If File_data = "True" Then
						loadMapBasePointTypeCenter = True
					Else
						loadMapBasePointTypeCenter = False
					End If
				End If
			End If

			If load_MapData_Sw = False Then
				Wdata_moji = objReader.ReadLine
				'ファイルの文字列(Wdata_moji)から要素名を切り出す。
				If Wdata_moji Is Nothing Then
					GoTo ERR_JUMP
				End If
			End If
			Text_data = FileData_Name_clip(Wdata_moji, True)
			If Text_data IsNot Nothing And Text_data = "MapLoopType" Then
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				File_data = FileData_Data_clip(Wdata_moji, False)
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					If File_data = "True" Then
						loadMapLoopType = True
					Else
						loadMapLoopType = False
					End If
				End If
			Else
				GoTo ERR_JUMP
			End If

			'[MapData]
			load_MapData_Sw = False
			Wdata_moji = objReader.ReadLine
			'ファイルの文字列(Wdata_moji)から要素名を切り出す。
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If

			' A [MapData] line here means the current-position block is absent. Its fields get the
			' defaults set below, with 9999 coordinates, and the [MapData] check further down
			' reuses this line.
			If Wdata_moji = "[MapData]" Then
				load_NowPosX = 9999
				load_NowPosY = 9999
				load_NowPosFloor = 0
				load_NowPosPrint = False
				load_NowPosMuki = 0
				load_MapData_Sw = True
			End If
			'[MapData]
			'NowPosX=9
			If load_MapData_Sw = False Then
				Text_data = FileData_Name_clip(Wdata_moji, True)
				If Text_data IsNot Nothing And Text_data = "NowPosX" Then
					'ファイルの文字列(Wdata_moji)からデータを切り出す。
					File_data = FileData_Data_clip(Wdata_moji, True)
					If File_data Is Nothing Then
						GoTo ERR_JUMP
					Else
						Try
							load_NowPosX = Integer.Parse(File_data)
						Catch
							GoTo ERR_JUMP
						End Try
					End If
				Else
					GoTo ERR_JUMP
				End If
			End If

			'NowPosY=11
			If load_MapData_Sw = False Then
				Wdata_moji = objReader.ReadLine
				'ファイルの文字列(Wdata_moji)から要素名を切り出す。
				If Wdata_moji Is Nothing Then
					GoTo ERR_JUMP
				End If
				Text_data = FileData_Name_clip(Wdata_moji, True)
				If Text_data IsNot Nothing And Text_data = "NowPosY" Then
					'ファイルの文字列(Wdata_moji)からデータを切り出す。
					File_data = FileData_Data_clip(Wdata_moji, True)
					If File_data Is Nothing Then
						GoTo ERR_JUMP
					Else
						Try
							load_NowPosY = Integer.Parse(File_data)
						Catch
							GoTo ERR_JUMP
						End Try
					End If
				Else
					GoTo ERR_JUMP
				End If

				'NowPosFloor=5
				Wdata_moji = objReader.ReadLine
				'ファイルの文字列(Wdata_moji)から要素名を切り出す。
				If Wdata_moji Is Nothing Then
					GoTo ERR_JUMP
				End If
				Text_data = FileData_Name_clip(Wdata_moji, True)
				If Text_data IsNot Nothing And Text_data = "NowPosFloor" Then
					'ファイルの文字列(Wdata_moji)からデータを切り出す。
					File_data = FileData_Data_clip(Wdata_moji, True)
					If File_data Is Nothing Then
						GoTo ERR_JUMP
					Else
						Try
							load_NowPosFloor = Integer.Parse(File_data)
						Catch
							GoTo ERR_JUMP
						End Try
					End If
				Else
					GoTo ERR_JUMP
				End If

				'NowPosPrint=False
				Wdata_moji = objReader.ReadLine
				'ファイルの文字列(Wdata_moji)から要素名を切り出す。
				If Wdata_moji Is Nothing Then
					GoTo ERR_JUMP
				End If
				Text_data = FileData_Name_clip(Wdata_moji, True)
				If Text_data IsNot Nothing And Text_data = "NowPosPrint" Then
					'ファイルの文字列(Wdata_moji)からデータを切り出す。
					File_data = FileData_Data_clip(Wdata_moji, False)
					If File_data Is Nothing Then
						GoTo ERR_JUMP
					Else
						'NowPosPrint
						If File_data = "True" Then
							load_NowPosPrint = True
						Else
							load_NowPosPrint = False
						End If
					End If
				Else
					GoTo ERR_JUMP
				End If

				'NowPosDirection=0
				Wdata_moji = objReader.ReadLine
				'ファイルの文字列(Wdata_moji)から要素名を切り出す。
				If Wdata_moji Is Nothing Then
					GoTo ERR_JUMP
				End If
				Text_data = FileData_Name_clip(Wdata_moji, True)
				If Text_data IsNot Nothing And Text_data = "NowPosDirection" Then
					'ファイルの文字列(Wdata_moji)からデータを切り出す。
					File_data = FileData_Data_clip(Wdata_moji, True)
					If File_data Is Nothing Then
						GoTo ERR_JUMP
					Else
						Try
							load_NowPosMuki = Integer.Parse(File_data)
						Catch
							GoTo ERR_JUMP
						End Try
					End If
				Else
					GoTo ERR_JUMP
				End If
			End If

			' Reads the next line only when the NowPos block was present. Otherwise Wdata_moji
			' already holds the [MapData] marker.
			If load_MapData_Sw = False Then
				Wdata_moji = objReader.ReadLine
				'ファイルの文字列(Wdata_moji)から要素名を切り出す。
				If Wdata_moji Is Nothing Then
					GoTo ERR_JUMP
				End If
			End If

			'[MapData]
			If Wdata_moji <> "[MapData]" Then
				GoTo ERR_JUMP
			End If

			'壁データの読み込み [Floor1Tate]
			For ix = 0 To load_Floor
				For iy = 0 To load_SizeY
					'縦読み込み
					Wdata_moji = objReader.ReadLine
					If Wdata_moji Is Nothing Then
						GoTo ERR_JUMP
					End If
					If Wdata_moji.Length \ 2 - 2 <> load_SizeX Then
						GoTo ERR_JUMP
					End If
					For i = 0 To load_SizeX + 1
						Try
							' A leading 0 is dropped before the base-16 conversion, so 0f reads as
							' f = 15 and 1a as 26. Two hex digits give at most ff = 255, which
							' fits the Byte grids, and a non-hex pair throws and goes to the error
							' exit.
							Text_data = Wdata_moji.Substring(i * 2, 1)
							File_data = Wdata_moji.Substring(i * 2 + 1, 1)
							If Text_data <> "0" Then
								Text_data += File_data
							Else
								Text_data = File_data
							End If
							load_StageNo = Convert.ToInt32(Text_data, 16)
						Catch
							GoTo ERR_JUMP
						End Try
						map_kabe_tate(ix, iy, i) = load_StageNo
					Next
				Next iy
			Next ix

			' Horizontal wall rows: SizeY+2 rows per floor, each with SizeX+1 cells, so the width
			' check expects 2*(SizeX+1) characters.
			For ix = 0 To load_Floor
				For iy = 0 To load_SizeY + 1
					'横読み込み [Floor1Yoko]
					Wdata_moji = objReader.ReadLine
					If Wdata_moji Is Nothing Then
						GoTo ERR_JUMP
					End If
					If Wdata_moji.Length \ 2 - 1 <> load_SizeX Then
						GoTo ERR_JUMP
					End If
					For i = 0 To load_SizeX
						Try
							Text_data = Wdata_moji.Substring(i * 2, 1)
							File_data = Wdata_moji.Substring(i * 2 + 1, 1)
							If Text_data <> "0" Then
								Text_data += File_data
							Else
								Text_data = File_data
							End If
							load_StageNo = Convert.ToInt32(Text_data, 16)
						Catch
							GoTo ERR_JUMP
						End Try
						map_kabe_yoko(ix, iy, i) = load_StageNo
					Next
				Next iy
			Next ix

			'床データの読み込み [Floor1Space]
			For ix = 0 To load_Floor
				' The yuka, Space and Object grids that follow share one shape: SizeY+1 rows of
				' SizeX+1 two-digit hex cells per floor, read in that fixed order.
				For iy = 0 To load_SizeY
					'Space読み込み
					Wdata_moji = objReader.ReadLine
					If Wdata_moji Is Nothing Then
						GoTo ERR_JUMP
					End If
					If Wdata_moji.Length \ 2 - 1 <> load_SizeX Then
						GoTo ERR_JUMP
					End If
					For i = 0 To load_SizeX
						Try
							Text_data = Wdata_moji.Substring(i * 2, 1)
							File_data = Wdata_moji.Substring(i * 2 + 1, 1)
							If Text_data <> "0" Then
								Text_data += File_data
							Else
								Text_data = File_data
							End If
							load_StageNo = Convert.ToInt32(Text_data, 16)
						Catch
							GoTo ERR_JUMP
						End Try
						map_yuka(ix, iy, i) = load_StageNo
					Next
				Next iy
			Next ix

			'床データの読み込み [Floor1Space]
			For ix = 0 To load_Floor
				For iy = 0 To load_SizeY
					'Space読み込み
					Wdata_moji = objReader.ReadLine
					If Wdata_moji Is Nothing Then
						GoTo ERR_JUMP
					End If
					If Wdata_moji.Length \ 2 - 1 <> load_SizeX Then
						GoTo ERR_JUMP
					End If
					For i = 0 To load_SizeX
						Try
							Text_data = Wdata_moji.Substring(i * 2, 1)
							File_data = Wdata_moji.Substring(i * 2 + 1, 1)
							If Text_data <> "0" Then
								Text_data += File_data
							Else
								Text_data = File_data
							End If
							load_StageNo = Convert.ToInt32(Text_data, 16)
						Catch
							GoTo ERR_JUMP
						End Try
						map_Space(ix, iy, i) = load_StageNo
					Next
				Next iy
			Next ix

			'オブジェクトデータの読み込み [Floor1Object]
			For ix = 0 To load_Floor
				For iy = 0 To load_SizeY
					'Space読み込み
					Wdata_moji = objReader.ReadLine
					If Wdata_moji Is Nothing Then
						GoTo ERR_JUMP
					End If
					If Wdata_moji.Length \ 2 - 1 <> load_SizeX Then
						GoTo ERR_JUMP
					End If
					For i = 0 To load_SizeX
						Try
							Text_data = Wdata_moji.Substring(i * 2, 1)
							File_data = Wdata_moji.Substring(i * 2 + 1, 1)
							If Text_data <> "0" Then
								Text_data += File_data
							Else
								Text_data = File_data
							End If
							load_StageNo = Convert.ToInt32(Text_data, 16)
						Catch
							GoTo ERR_JUMP
						End Try
						map_Object(ix, iy, i) = load_StageNo
					Next
				Next iy
			Next ix

			'文字マップデータの読み込み [Floor1Moji]
			Dim loadset_roopsw As Boolean = False
			' The cell-text section is optional. If its first line is MapOutsideFile, the file has
			' no cell texts: map_moji stays empty, and the editor's texts are replaced by it only
			' once the whole file has loaded. That line is then reused by the MapOutsideFile check.
			' loadset_roopsw2 limits the name check to the first line read.
			Dim loadset_roopsw2 As Boolean = False
			' Cell texts run floor by floor and row by row. Exit For at the MapOutsideFile check
			' leaves only the row loop, and the loadset_roopsw test at the end of the floor loop
			' then leaves the floor loop too.
			For ix = 0 To load_Floor
				For iy = 0 To load_SizeY
					'Moji読み込み
					Wdata_moji = objReader.ReadLine
					If loadset_roopsw2 = False Then
						Text_data = FileData_Name_clip(Wdata_moji, True)
					End If
					If Text_data = "MapOutsideFile" Then
						loadset_roopsw = True
						Exit For
					End If

					loadset_roopsw2 = True

					If Wdata_moji Is Nothing Then
						GoTo ERR_JUMP
					End If
					' Each row is a run of comma-terminated texts, one per cell, and data_Len
					' walks the whole line across cells. For SizeX=2, the row "A,B, ," gives A, B
					' and an empty text. A row with too few commas makes Substring throw and is
					' rejected, while characters after the last needed comma are ignored.
					data_Len = 0
					For i = 0 To load_SizeX
						'iデータの読み込み [Floor1Moji]
						loadset_ck = False
						Text_data = ""
						Do While loadset_ck = False
							Try
								File_data = Wdata_moji.Substring(data_Len, 1)
								data_Len += 1
								If File_data = "," Then
									loadset_ck = True
								Else
									Text_data = Text_data & File_data
								End If
							Catch
								GoTo ERR_JUMP
							End Try
						Loop
						' A cell must have at least one character before its comma. An empty cell
						' is therefore written as a half- or full-width space and turned back into
						' an empty string on the next line.
						If Text_data = "" Or Text_data = Nothing Then
							GoTo ERR_JUMP
						End If
						If Text_data = " " Or Text_data = "　" Then Text_data = ""
						map_moji(ix, iy, i) = Text_data
					Next
				Next iy
				If loadset_roopsw = True Then
					Exit For
				End If
			Next ix

			' When the cell-text section was absent, the MapOutsideFile line has already been read
			' and must not be skipped.
			If loadset_roopsw = False Then
				Wdata_moji = objReader.ReadLine
			End If
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If
			Text_data = FileData_Name_clip(Wdata_moji, True)
			If Text_data IsNot Nothing And Text_data = "MapOutsideFile" Then
				File_data = FileData_Data_clip(Wdata_moji, False)
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					' A path starting with "\" ("/" under Mono) is taken as relative to the
					' application folder; see OutSideFilePath_FullName. An empty map-level path is
					' kept as empty.
					load_OutsideFileName = OutSideFilePath_FullName(File_data)
				End If
			Else
				GoTo ERR_JUMP
			End If

			For ix = 0 To load_Floor
				Wdata_moji = objReader.ReadLine
				'ファイルの文字列(Wdata_moji)から要素名を切り出す。
				If Wdata_moji Is Nothing Then
					GoTo ERR_JUMP
				End If
				Text_data = FileData_Name_clip(Wdata_moji, True)
				' Names are cut to 16 characters, so numbered keys such as FloorOutsideFile1
				' match.
				If Text_data.Length > 16 Then Text_data = Text_data.Substring(0, 16)
				If Text_data IsNot Nothing And Text_data = "FloorOutsideFile" Then
					'ファイルの文字列(Wdata_moji)からデータを切り出す。
					File_data = FileData_Data_clip(Wdata_moji, False)
					If File_data Is Nothing Then
						GoTo ERR_JUMP
					Else
						' An empty floor path is stored as Non before path resolution. The
						' map-level path above is not treated this way.
						If File_data = "" Then
							File_data = "Non"
						End If
						load_Floor_OutsideFileName(ix) = OutSideFilePath_FullName(File_data)
					End If
				Else
					GoTo ERR_JUMP
				End If
			Next ix

			'[MessageXY]
			Wdata_moji = objReader.ReadLine
			' The message section must open with [MessageXY] followed by [FloorTop] on the next
			' line.
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If
			If Wdata_moji <> "[MessageXY]" Then GoTo ERR_JUMP

			'[FloorTop]
			Wdata_moji = objReader.ReadLine
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If
			If Wdata_moji <> "[FloorTop]" Then GoTo ERR_JUMP

			'[FloorTop]
			'm0xy 0f 19 0b
			'1Floorのmessageデータ読み込み 
			'20130106改造
			Wdata_moji = objReader.ReadLine
			For ix = 0 To load_Floor
				For iy = 0 To MessageDataMax
					If Wdata_moji Is Nothing Then
						GoTo ERR_JUMP
					End If

					' A floor may list fewer than MessageDataMax+1 messages. [FloorNext] is
					' consumed and the next floor starts, while [FloorBottom] is left in
					' Wdata_moji so the floor loop can stop.
					If Wdata_moji = "[FloorNext]" Then
						Wdata_moji = objReader.ReadLine
						'DataVerにおいてFloor.END内に読み込むデータがなくなっていた場合を想定
						Exit For
					ElseIf Wdata_moji = "[FloorBottom]" Then
						'DataVerにおいて読み込むデータがなくなっていた場合を想定
						Exit For
					End If

					Try
						' Before version 10 the coordinate line is four hex digits, for example
						' 0f0b gives X 15 and Y 11. Version 10 stores decimal X and Y on two
						' separate lines, and a malformed or short line throws and rejects the
						' file.
						If loadDataVer < 10 Then
							'XY
							Text_data = Wdata_moji.Substring(0, 1)
							File_data = Wdata_moji.Substring(1, 1)
							If Text_data <> "0" Then
								Text_data += File_data
							Else
								Text_data = File_data
							End If
							load_StageNo = Convert.ToInt32(Text_data, 16)
							loadMessageDataXY(ix, iy, 0) = load_StageNo

							Text_data = Wdata_moji.Substring(2, 1)
							File_data = Wdata_moji.Substring(3, 1)
							If Text_data <> "0" Then
								Text_data += File_data
							Else
								Text_data = File_data
							End If
							load_StageNo = Convert.ToInt32(Text_data, 16)
							loadMessageDataXY(ix, iy, 1) = load_StageNo

						Else
							'MapVer10XY
							load_Value = Integer.Parse(Wdata_moji)
							loadMessageDataXY(ix, iy, 0) = load_Value

							Wdata_moji = objReader.ReadLine
							If Wdata_moji Is Nothing Then
								GoTo ERR_JUMP
							End If
							load_Value = Integer.Parse(Wdata_moji)
							loadMessageDataXY(ix, iy, 1) = load_Value
						End If

						'[FloorTop]
						'XY[Message_End]
						loader_sw = False
						loadmessage_tex = ""
						' Collects message body lines until [Message_End], or until a version 1 or
						' 2 coordinate line, a floor marker or the end of the file.
						Do While loader_sw = False

							Wdata_moji = objReader.ReadLine
							If Wdata_moji Is Nothing Then
								GoTo ERR_JUMP
							End If

							' For version 2 and below the gathered text is stored here, because
							' Exit For skips the store after the loop.
							If Wdata_moji = "[FloorNext]" Then
								Wdata_moji = objReader.ReadLine
								If loadmessage_tex <> "" And loadDataVer <= 2 Then
									loadMessageData(ix, iy) = loadmessage_tex
								End If
								Exit For
							ElseIf Wdata_moji = "[FloorBottom]" Then
								If loadmessage_tex <> "" And loadDataVer <= 2 Then
									loadMessageData(ix, iy) = loadmessage_tex
								End If
								Exit For
							End If

							'Ver1でここに来た。
							If loadDataVer <= 2 And Wdata_moji.Length = 4 Then
								Try
									'XY
									Text_data = Wdata_moji.Substring(0, 1)
									File_data = Wdata_moji.Substring(1, 1)
									If Text_data <> "0" Then
										Text_data += File_data
									Else
										Text_data = File_data
									End If
									load_StageNo = Convert.ToInt32(Text_data, 16)

									Text_data = Wdata_moji.Substring(2, 1)
									File_data = Wdata_moji.Substring(3, 1)
									If Text_data <> "0" Then
										Text_data += File_data
									Else
										Text_data = File_data
									End If
									load_StageNo = Convert.ToInt32(Text_data, 16)
									loader_sw = True
								Catch
								End Try
							End If
							If loader_sw = False Then
								If Wdata_moji = "[Message_End]" Then
									' Reads past the end marker so the next slot starts with the
									' following coordinate line or floor marker.
									Wdata_moji = objReader.ReadLine
									loader_sw = True
								Else
									' A blank line adds a line break only once some text exists,
									' so leading blank lines are dropped and inner ones are kept.
									' Lines are joined with CrLf.
									If Wdata_moji = "" Then
										If loadmessage_tex <> "" Then loadmessage_tex = loadmessage_tex & ControlChars.CrLf
									Else
										If loadmessage_tex = "" Then
											loadmessage_tex = Wdata_moji
										Else
											loadmessage_tex = loadmessage_tex & ControlChars.CrLf & Wdata_moji
										End If
									End If
								End If
							End If
						Loop
						loadMessageData(ix, iy) = loadmessage_tex
					Catch
						GoTo ERR_JUMP
					End Try
				Next iy
				' All message slots of this floor were used without meeting a marker, so a
				' trailing [FloorNext] still has to be consumed here.
				If iy > MessageDataMax Then
					If Wdata_moji Is Nothing Then
						GoTo ERR_JUMP
					End If
					If Wdata_moji = "[FloorNext]" Then Wdata_moji = objReader.ReadLine
				End If
				' [FloorBottom] ends the message section even if later floors had no entries.
				If Wdata_moji = "[FloorBottom]" Then
					Exit For
				End If
			Next ix

			'[FloorOffset]
			For iy = 0 To Floor_Max
				load_FloorOffset(ix, 0) = 0
				load_FloorOffset(ix, 1) = 0
				loadFloor_XY_Type(ix) = 0
			Next

			' Each floor then has three lines: FloorOffset_x, FloorOffset_y and Floor_XY_Type. The
			' 13-character cut lets numbered keys match.
			For ix = 0 To load_Floor
				Wdata_moji = objReader.ReadLine

				' A file that ends here has no floor offsets and no [MapSet] lines. The border
				' type becomes True, the default base-point and centre flags copy the current
				' ones, and control jumps past the [MapSet] reads to close the file.
				If Wdata_moji Is Nothing Then
					For iy = 0 To load_Floor
						load_FloorOffset(ix, 0) = 0
						load_FloorOffset(ix, 1) = 0
						loadFloor_XY_Type(ix) = 0
					Next
					loadFloorBorderType = True
					load_MapBasePointType = loadMapBasePointType
					load_FloorBorderType = True
					load_MapBasePointTypeCenter = loadMapBasePointTypeCenter
					GoTo ERR_JUMP2
				End If

				'[FloorEnd]
				'FloorOffset_x=0
				'FloorOffset_y=0
				'FloorXY_Type=0

				Text_data = FileData_Name_clip(Wdata_moji, True)
				If Text_data.Length > 13 Then Text_data = Text_data.Substring(0, 13)
				If Text_data IsNot Nothing And Text_data = "FloorOffset_x" Then
					'ファイルの文字列(Wdata_moji)からデータを切り出す。
					File_data = FileData_Data_clip(Wdata_moji, False)
					If File_data Is Nothing Then
						GoTo ERR_JUMP
					Else
						Try
							load_FloorOffset(ix, 0) = Integer.Parse(File_data)
						Catch
							GoTo ERR_JUMP
						End Try
					End If

					Wdata_moji = objReader.ReadLine
					If Wdata_moji Is Nothing Then
						GoTo ERR_JUMP
					End If

					Text_data = FileData_Name_clip(Wdata_moji, True)
					If Text_data.Length > 13 Then Text_data = Text_data.Substring(0, 13)
					If Text_data IsNot Nothing And Text_data = "FloorOffset_y" Then
						'ファイルの文字列(Wdata_moji)からデータを切り出す。
						File_data = FileData_Data_clip(Wdata_moji, False)
						If File_data Is Nothing Then
							GoTo ERR_JUMP
						Else
							Try
								load_FloorOffset(ix, 1) = Integer.Parse(File_data)
							Catch
								GoTo ERR_JUMP
							End Try
						End If
					Else
						GoTo ERR_JUMP
					End If

					Wdata_moji = objReader.ReadLine
					If Wdata_moji Is Nothing Then
						GoTo ERR_JUMP
					End If

					Text_data = FileData_Name_clip(Wdata_moji, True)
					If Text_data.Length > 13 Then Text_data = Text_data.Substring(0, 13)
					If Text_data IsNot Nothing And Text_data = "Floor_XY_Type" Then
						'ファイルの文字列(Wdata_moji)からデータを切り出す。
						File_data = FileData_Data_clip(Wdata_moji, False)
						If File_data Is Nothing Then
							GoTo ERR_JUMP
						Else
							Try
								loadFloor_XY_Type(ix) = Integer.Parse(File_data)
							Catch
								GoTo ERR_JUMP
							End Try
						End If
					Else
						GoTo ERR_JUMP
					End If
				Else
					GoTo ERR_JUMP
				End If
			Next

			'[MapSet]
			'MapBasePointType_RorL=True
			Wdata_moji = objReader.ReadLine
			' [MapSet] holds four flags in fixed order. The first sets the current border type,
			' and the three Default_ lines set the stored defaults that are copied into the
			' Default_map_XY_Type fields.
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If
			Text_data = FileData_Name_clip(Wdata_moji, True)
			If Text_data IsNot Nothing And Text_data = "MapBasePointType_RorL" Then
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				File_data = FileData_Data_clip(Wdata_moji, False)
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					If File_data = "True" Then
						loadFloorBorderType = True
					Else
						loadFloorBorderType = False
					End If
				End If
			Else
				GoTo ERR_JUMP
			End If

			'Default_MapBasePointType=False
			Wdata_moji = objReader.ReadLine
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If
			Text_data = FileData_Name_clip(Wdata_moji, True)
			If Text_data IsNot Nothing And Text_data = "Default_MapBasePointType" Then
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				File_data = FileData_Data_clip(Wdata_moji, False)
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					If File_data = "True" Then
						load_MapBasePointType = True
					Else
						load_MapBasePointType = False
					End If
				End If
			Else
				GoTo ERR_JUMP
			End If

			'Default_MapBasePointTypeCenter=False
			Wdata_moji = objReader.ReadLine
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If
			Text_data = FileData_Name_clip(Wdata_moji, True)
			If Text_data IsNot Nothing And Text_data = "Default_MapBasePointTypeCenter" Then
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				File_data = FileData_Data_clip(Wdata_moji, False)
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					If File_data = "True" Then
						load_MapBasePointTypeCenter = True
					Else
						load_MapBasePointTypeCenter = False
					End If
				End If
			Else
				GoTo ERR_JUMP
			End If

			'Default_MapBasePointType_RorL=True
			Wdata_moji = objReader.ReadLine
			If Wdata_moji Is Nothing Then
				GoTo ERR_JUMP
			End If
			Text_data = FileData_Name_clip(Wdata_moji, True)
			If Text_data IsNot Nothing And Text_data = "Default_MapBasePointType_RorL" Then
				'ファイルの文字列(Wdata_moji)からデータを切り出す。
				File_data = FileData_Data_clip(Wdata_moji, False)
				If File_data Is Nothing Then
					GoTo ERR_JUMP
				Else
					If File_data = "True" Then
						load_FloorBorderType = True
					Else
						load_FloorBorderType = False
					End If
				End If
			Else
				GoTo ERR_JUMP
			End If
ERR_JUMP2:
			' Reached both after the last [MapSet] line and from the early end of file above.
			objReader.Close()

			'ループマップの場合
			If loadMapLoopType = True Then
				'データの複写
				For ix = 0 To load_Floor
					' For a loop map, column SizeX+1 of each vertical wall row is set to column 0,
					' so the wrapped edge carries the same value as the opposite side.
					For iy = 0 To load_SizeY
						map_kabe_tate(ix, iy, load_SizeX + 1) = map_kabe_tate(ix, iy, 0)
					Next iy
				Next ix
				' For horizontal walls the copy direction depends on MapBasePointType. When it is
				' True, bottom row SizeY+1 overwrites row 0; otherwise row 0 overwrites the bottom
				' row.
				If loadMapBasePointType = True Then
					For ix = 0 To load_Floor
						For i = 0 To load_SizeX
							map_kabe_yoko(ix, 0, i) = map_kabe_yoko(ix, load_SizeY + 1, i)
						Next i
					Next ix
				Else
					For ix = 0 To load_Floor
						For i = 0 To load_SizeX
							map_kabe_yoko(ix, load_SizeY + 1, i) = map_kabe_yoko(ix, 0, i)
						Next i
					Next ix
				End If
			End If
		End Using

		'MAPデータ以外の後処理------------------------------------------------
		MapData_AllErases()
		' Editor state is replaced only from here on, after the file has been fully parsed, so a
		' rejected file leaves the map as it was.
		MapName = load_MapName

		'マップデータをから現在のマップデータへ
		'ファイル内のマップサイズ
		map_max_floor = load_Floor
		' The visible area is the smaller of the map size and the size the current zoom can show.
		' With a zoom maximum of 30, a map with map_max_x 20 shows 20 columns, and one with 50
		' shows 30.
		map_max_x = load_SizeX
		map_max_y = load_SizeY

		'現在のウィンドウズズームで見えるサイズよりマップ表示が大きい場合にはマップ表示を小さく
		'その逆の場合は 実際の場所まで 画像が小さく出てしまうので
		If mapscreen_size_x_max_zoom < map_max_x Then
			mapscreen_size_x = mapscreen_size_x_max_zoom 'マップ表示サイズを決定
		Else
			mapscreen_size_x = map_max_x             'マップ表示サイズを決定
		End If

		If mapscreen_size_y_max_zoom < map_max_y Then  'マップ表示サイズを決定
			mapscreen_size_y = mapscreen_size_y_max_zoom
		Else
			mapscreen_size_y = map_max_y
		End If

		'周りの名前をコピー
		For i = 0 To load_Floor
			' Floor names, centre corrections and offsets are copied only for floors 0 to
			' load_Floor.
			FloorName(i) = load_FloorName(i)
			FloorCenterCorrection(i, 0) = load_FloorCenterCorrection(i, 0)
			FloorCenterCorrection(i, 1) = load_FloorCenterCorrection(i, 1)
		Next

		For i = 0 To load_Floor
			FloorOffset(i, 0) = load_FloorOffset(i, 0)
			FloorOffset(i, 1) = load_FloorOffset(i, 1)
			Floor_XY_Type(i) = loadFloor_XY_Type(i)
		Next

		' The current flags come from the MapBasePoint and MapSet lines, and the Default_ fields
		' come from the Default_ lines or their fallbacks.
		map_XY_Type = loadMapBasePointType               '垂直
		map_XY_Type_RorL = loadFloorBorderType           'データのみ
		map_XY_Type_Center = loadMapBasePointTypeCenter

		Default_map_XY_Type = load_MapBasePointType
		Default_map_XY_Type_RorL = load_FloorBorderType
		Default_map_XY_Type_Center = load_MapBasePointTypeCenter

		'マップデータの場所をセット ※loadMapData_Sw = True はデータが壊れている
		If MapLoad_SetFloorSw = True And load_EditFloor <> 255 Then
			' This branch runs only when MapLoad_SetFloorSw is True and the file carried an
			' EditFloor block, because load_EditFloor is 255 when that block was absent. Otherwise
			' the editor starts on floor 0 and MapPos_Set is called.
			now_floor = load_EditFloor
			map_pos_x = load_EditPos_X
			map_pos_y = load_EditPos_Y
		Else
			now_floor = 0
			MapPos_Set()
		End If

		'MapLoopSwデータの場所をセット
		map_Loop_Type = loadMapLoopType

		' Without a NowPos block these are 9999, 9999, floor 0, False and 0. Export_NowPos_PrintSw
		' is set to match the print switch.
		NowPos_X = load_NowPosX
		NowPos_Y = load_NowPosY
		NowPos_Floor = load_NowPosFloor
		NowPos_PrintSw = load_NowPosPrint
		NowPos_Muki = load_NowPosMuki
		Export_NowPos_PrintSw = NowPos_PrintSw

		'自マップデータから個別のデータへ
		'ファンクション(Mapdata_Setにより書き換える)
		For i = 0 To map_max_floor
			' The copy ranges match the parsed shapes: vertical walls go up to column map_max_x+1,
			' and horizontal walls up to row map_max_y+1 in the next block.
			For ix = 0 To map_max_y
				For iy = 0 To (map_max_x + 1)
					mapdata_kabe_tate(i, ix, iy) = map_kabe_tate(i, ix, iy)
				Next iy
			Next ix
		Next i

		'自マップデータから個別のデータへ
		'ファンクション(Mapdata_Setにより書き換える)
		For i = 0 To map_max_floor
			For ix = 0 To (map_max_y + 1)
				For iy = 0 To map_max_x
					mapdata_kabe_yoko(i, ix, iy) = map_kabe_yoko(i, ix, iy)
				Next iy
			Next ix
		Next i

		'自マップデータから個別のデータへ
		'ファンクション(Mapdata_Setにより書き換える)
		For i = 0 To map_max_floor
			For ix = 0 To map_max_y
				For iy = 0 To map_max_x
					mapdata_yuka(i, ix, iy) = map_yuka(i, ix, iy)
				Next iy
			Next ix
		Next i

		'自マップデータから個別のデータへ
		'ファンクション(Mapdata_Setにより書き換える)
		For i = 0 To map_max_floor
			For ix = 0 To map_max_y
				For iy = 0 To map_max_x
					mapdata_Space(i, ix, iy) = map_Space(i, ix, iy)
				Next iy
			Next ix
		Next i

		'自マップデータから個別のデータへ
		'ファンクション(Mapdata_Setにより書き換える)
		For i = 0 To map_max_floor
			For ix = 0 To map_max_y
				For iy = 0 To map_max_x
					mapdata_Object(i, ix, iy) = map_Object(i, ix, iy)
				Next iy
			Next ix
		Next i

		'自マップデータから個別のデータへ
		'ファンクション(Mapdata_Setにより書き換える)
		For i = 0 To map_max_floor
			For ix = 0 To map_max_y
				For iy = 0 To map_max_x
					' Cells are Nothing when the cell-text section was absent, and they are stored
					' as empty strings.
					If map_moji(i, ix, iy) <> Nothing Then
						mapdata_moji(i, ix, iy) = map_moji(i, ix, iy)
					Else
						mapdata_moji(i, ix, iy) = ""
					End If
				Next iy
			Next ix
		Next i
		Map_OutsideFile_Name = load_OutsideFileName
		For i = 0 To load_Floor
			Floor_OutsideFile_Name(i) = load_Floor_OutsideFileName(i)
		Next
		MapName_Print() 'MapName表示用テキストボックスに書き込み

		'自マップデータから個別のデータへ
		'ファンクション(Mapdata_Setにより書き換える)
		For i = 0 To map_max_floor
			For ix = 0 To MessageDataMax
				' A slot with empty text gets 9999 coordinates, so coordinates read without any
				' text are not kept.
				If loadMessageData(i, ix) = "" Then
					loadMessageDataXY(i, ix, 0) = 9999
					loadMessageDataXY(i, ix, 1) = 9999
				End If
				MessageDataXY(i, ix, 0) = loadMessageDataXY(i, ix, 0)
				MessageDataXY(i, ix, 1) = loadMessageDataXY(i, ix, 1)
				MessageData(i, ix) = loadMessageData(i, ix)
			Next ix
		Next i

		'指定フロアのMessageを最初に表示するための処理
		MessageIndex_Set()
		'読み込みを行い、一応描画の確定
		MainForm_set()
		'インフォメーションラベル、マップの描画、リスト描画

		'アンドゥのデータ
		Undo_ini()
		' The undo calls run after every map field has been set, with Undo_ini before Undo_input.
		Undo_input()

		' The change flag is cleared last, after all the assignments and refresh calls above.
		DataChange_chk = False

		Return True

' Every jump to this label starts inside the Using block, before any form field is assigned. A
' rejected file therefore leaves the current map unchanged.
ERR_JUMP:
		System.Windows.Forms.MessageBox.Show(lng_text(text_mapdata_corrupted),
		lng_text(text_load_error),
		System.Windows.Forms.MessageBoxButtons.OK)
		Return False
	End Function
#End Region

End Class
