' Exports the map as BMP or PNG images, HTML pages or message text, for the current floor or for
' every floor, with the choice made by sw. MapScreen_Ex is put over MapScreen showing the same
' image, so MapScreen can be resized and redrawn out of sight. Every drawing setting is saved,
' replaced with the export settings, and written back in the Finally block. Each floor is drawn
' through MapScreen_Print and Map_GraphicFile_Axis_Print, and MapScreen.Image is saved. HTML
' output also writes an optional viewpoint image from ViewDisplayForm and calls
' Map_HtmlFile_Output and Map_HtmlIndexFile_Output. The Finally block then redraws the on-screen
' map at its zoom-limited size and swaps the picture boxes back.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	
	'表示中のグラフィック　その１(2011/11/8_MapScreen_Exをブランク)
	
	
	'表示中のグラフィック　その２(2011/11/8_MapScreen_Ex0をブランク)
	
	
	
	
	'===================================================
	'マップのビットマップファイル出力/HTML出力
	Friend Sub Map_File_Output(ByVal sw As Integer, ByVal WakuSw As Integer)
		' sw picks the output: 0/5 are the current floor as BMP/PNG, 1/6 are all floors as
		' BMP/PNG, 2/3 are HTML for the current floor or all floors, 4/9 are message text for all
		' floors or the current floor, and 7/8/10 write into the temp folder and open the result.
		' Any other value only resizes and restores. WakuSw 0 saves the view image directly; other
		' values go through ViewScreen_On_FrameGrp_FileOutPut.
		Dim SaveFileDialog1 As New System.Windows.Forms.SaveFileDialog
		Dim i As Integer
		'=========================================
		'追加(2011/11/5)
		Dim zoom_mapscreen_size_x As Integer
		Dim zoom_mapscreen_size_y As Integer
		' zoom_sw is True only when a viewpoint image was written for the floor; it is passed on
		' to Map_HtmlFile_Output together with that image path.
		Dim zoom_sw As Boolean
		'=========================================
		Dim fn_Head As String
		Dim fn_Body As String
		Dim fn_Body_bak As String
		' Holds the viewpoint image path, or the literal "Non" when no viewpoint image is written
		' for that floor.
		Dim fn_viewpointImage As String
		Dim Html_Name As String
		Dim Html_Title As String
		Dim Bitmap_Width As Integer
		Dim Bitmap_Height As Integer
		' These hold the four print switches so Finally can restore them; the True initial values
		' are always overwritten from the current switches before any export change.
		Dim WA_Sw As Boolean = True
		Dim SP_Sw As Boolean = True
		Dim OB_Sw As Boolean = True
		Dim MS_Sw As Boolean = True

		' ＰＩＣＴＵＲＥ ボックスが削除される現象を回避する為の処理
		' 以下の行はＰＩＣＴＵＲＥ ボックスへのイメージ出力の重さを解消する為の処理
		MapScreen_Ex.Width = MapScreen.Width
		MapScreen_Ex.Height = MapScreen.Height
		MapScreen_Ex.Location = New Point(MapScreen.Location.X, MapScreen.Location.Y)
		MapScreen_Ex.Image = MapScreen.Image
		MapScreen_Ex.Visible = True
		MapScreen.Visible = False

		'=========================================
		'適用前の設定値を保存
		'_4_20020519
		'=========================================
		Dim OLD_mapscreen_size_x As Integer
		Dim OLD_mapscreen_size_y As Integer
		Dim OLD_mapscreen_size_x_max As Integer
		Dim OLD_mapscreen_size_y_max As Integer
		Dim OLD_mapscreen_size_x_max_zoom As Integer
		Dim OLD_mapscreen_size_y_max_zoom As Integer
		Dim OLD_map_pos_x As Integer
		Dim OLD_map_pos_y As Integer
		'_4_20020630
		'-------------------
		'スタートオールフロアー修正
		'-------------------
		Dim old_mapyohaku_l As Integer
		Dim old_mapyohaku_r As Integer
		Dim old_now_floor As Integer
		Dim old_PartsType As Integer
		Dim old_MapPartsSize As Integer
		Dim old_MessageMarkType As Integer
		Dim old_MessageMarkPrintSw As Boolean
		Dim old_NowPos_PrintSw As Boolean

		' Snapshot of every setting the export changes; Finally writes each one back, so any new
		' setting changed below must also be saved here and restored there.
		OLD_mapscreen_size_x = mapscreen_size_x
		OLD_mapscreen_size_y = mapscreen_size_y
		OLD_mapscreen_size_x_max = mapscreen_size_x_max
		OLD_mapscreen_size_y_max = mapscreen_size_y_max
		OLD_mapscreen_size_x_max_zoom = mapscreen_size_x_max_zoom
		OLD_mapscreen_size_y_max_zoom = mapscreen_size_y_max_zoom
		OLD_map_pos_x = map_pos_x
		OLD_map_pos_y = map_pos_y
		old_mapyohaku_l = mapyohaku_l
		old_mapyohaku_r = mapyohaku_r
		old_now_floor = now_floor
		old_PartsType = PartsType
		old_MapPartsSize = MapPartsSize
		old_MessageMarkType = MessageMarkType
		old_MessageMarkPrintSw = MessageMarkPrintSw
		old_NowPos_PrintSw = NowPos_PrintSw
		WA_Sw = YukaPrintSw
		SP_Sw = SpacePrintSw
		OB_Sw = ObjectPrintSw
		MS_Sw = MojiPrintSw


		'=========================================
		'イメージ保存時にオンになっていた設定に変更する
		'=========================================
		Dim Temp_MapPartsSize As Integer
		Dim Temp_PartsType As Integer

		' These record the parts size and type in effect before the export, so that PartsType_Set
		' runs only when the export really switches them, here and again in Finally.
		Temp_MapPartsSize = MapPartsSize
		Temp_PartsType = PartsType

		'2011/11/8♪パーツタイプを自動設定するコードに変更
		If MapPartsSize = 16 Then
			mapyohaku_l = 20
		Else
			mapyohaku_l = 24 + 0
		End If
		mapyohaku_r = 20


		' With ExportSw on, the Export_ settings replace the screen settings; otherwise the screen
		' settings stay, but the current-position marker is turned off and the whole map is used.
		If ExportSw = True Then
			PartsType = Export_PartsType
			MapPartsSize = Export_MapPartsSize
			MessageMarkType = Export_MessageMarkType
			MessageMarkPrintSw = Export_MessageMarkPrintSw
			NowPos_PrintSw = Export_NowPos_PrintSw
			YukaPrintSw = Export_Yuka_PrintSw
			SpacePrintSw = Export_Space_PrintSw
			ObjectPrintSw = Export_Object_PrintSw
			MojiPrintSw = Export_Moji_PrintSw

			' Rebuilds the parts only if the size or type changed, then sets Temp_ to the export
			' values; for example, screen 16 and export 32 triggers here, and Finally's restore to
			' 16 makes the comparison at the end differ and triggers it again.
			If Temp_MapPartsSize <> MapPartsSize Or Temp_PartsType <> PartsType Then
				Call PartsType_Set(False)
				Temp_MapPartsSize = MapPartsSize
				Temp_PartsType = PartsType
			End If

			' ExportMapArea_X = -1 means no range is marked, and the range is used only when
			' Export_MapRangeOnOffSw is also on; for X=3, X2=10 the size is 7, and the width
			' formula's +1 gives 8 cells.
			If ExportMapArea_X <> -1 And Export_MapRangeOnOffSw = True Then
				mapscreen_size_x = ExportMapArea_X2 - ExportMapArea_X
				mapscreen_size_y = ExportMapArea_Y2 - ExportMapArea_Y
				mapscreen_size_x_max = ExportMapArea_X2 - ExportMapArea_X
				mapscreen_size_y_max = ExportMapArea_Y2 - ExportMapArea_Y
				map_pos_x = ExportMapArea_X
				map_pos_y = ExportMapArea_Y
			Else
				' Full map from the origin, using the map's maximum extents.
				mapscreen_size_x = map_max_x
				mapscreen_size_y = map_max_y
				mapscreen_size_x_max = map_max_x
				mapscreen_size_y_max = map_max_y
				map_pos_x = 0
				map_pos_y = 0
			End If
		Else
			' Non-export path: the current settings are kept, except that the marker is hidden and
			' the full map is used.
			NowPos_PrintSw = False
			mapscreen_size_x = map_max_x
			mapscreen_size_y = map_max_y
			mapscreen_size_x_max = map_max_x
			mapscreen_size_y_max = map_max_y
			map_pos_x = 0
			map_pos_y = 0
		End If

		'追加_3_20020302
		MapScreen.Width = (mapscreen_size_x + 1) * MapPartsSize + mapyohaku_l + mapyohaku_r
		'追加_3_20020302
		MapScreen.Height = (mapscreen_size_y + 1) * MapPartsSize + mapyohaku_l + mapyohaku_r
		' The size was set above as (size+1)*MapPartsSize plus both margins; for example, size_x
		' 19 with 16-pixel parts and margins 20+20 gives 20*16+40 = 360. A fresh bitmap of exactly
		' that size is created, without the extra pixel Finally adds.
		MapScreen.Image = New System.Drawing.Bitmap(MapScreen.Width, MapScreen.Height)

		' Captured once because MapScreen keeps this size for every floor drawn below; the HTML
		' writer receives these dimensions.
		Bitmap_Width = MapScreen.Width
		Bitmap_Height = MapScreen.Height

		' Finally restores all state whether a case completes, is cancelled or throws; only cases
		' 7, 8 and 10 catch their own errors.
		Try
			' Every drawing case follows the same pattern: MapScreen_Print with the marked range
			' (arguments in Y, X, Y2, X2 order), or with -255,-1,-1,-1 for the full map, then axis
			' labels for now_floor.
			Select Case sw

				Case 0
					If ExportMapArea_X <> -1 And Export_MapRangeOnOffSw = True Then
						Call MapScreen_Print(ExportMapArea_Y, ExportMapArea_X, ExportMapArea_Y2, ExportMapArea_X2, 0)
					Else
						Call MapScreen_Print(-255, -1, -1, -1, 0)
					End If
					Call Map_GraphicFile_Axis_Print(now_floor)
					SaveFileDialog1.Title = lng_text(text_Savemapimagecurrentfloor)
					SaveFileDialog1.FileName = MapName & " " & FloorName(now_floor)
					SaveFileDialog1.FilterIndex = 1
					SaveFileDialog1.Filter = "*.bmp|*.bmp"
					'VB.Net用
					SaveFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath & "/MapData/"
					' Drawing has already happened, so cancelling the dialog only skips the file
					' write.
					If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
						' 更新処理 
						MapScreen.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
					End If
				Case 5
					If ExportMapArea_X <> -1 And Export_MapRangeOnOffSw = True Then
						Call MapScreen_Print(ExportMapArea_Y, ExportMapArea_X, ExportMapArea_Y2, ExportMapArea_X2, 0)
					Else
						Call MapScreen_Print(-255, -1, -1, -1, 0)
					End If
					Call Map_GraphicFile_Axis_Print(now_floor)
					SaveFileDialog1.Title = lng_text(text_Savemapimagecurrentfloor)
					SaveFileDialog1.FileName = MapName & " " & FloorName(now_floor)
					SaveFileDialog1.FilterIndex = 1
					SaveFileDialog1.Filter = "*.png|*.png"
					'VB.Net用
					SaveFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath & "/MapData/"
					If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
						' 更新処理 
						MapScreen.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Png)
					End If

				' All-floor export: the dialog is shown first, then each floor is drawn and saved
				' in turn; now_floor is changed inside the loop and put back in Finally.
				Case 1
					SaveFileDialog1.Title = lng_text(text_Savemapimageallfloor)
					SaveFileDialog1.FileName = MapName
					SaveFileDialog1.FilterIndex = 1
					SaveFileDialog1.Filter = "*.bmp|*.bmp"
					'VB.Net用
					SaveFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath & "/MapData/"
					If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
						' Floor index 0 is saved as fn_Head & ".bmp", and later floors get their
						' 1-based number appended, so index 2 becomes fn_Head & "3.bmp".
						fn_Head = FileSave_Filename_clip(SaveFileDialog1.FileName)
						For i = 0 To map_max_floor
							now_floor = i
							If ExportMapArea_X <> -1 And Export_MapRangeOnOffSw = True Then
								Call MapScreen_Print(ExportMapArea_Y, ExportMapArea_X, ExportMapArea_Y2, ExportMapArea_X2, 0)
							Else
								Call MapScreen_Print(-255, -1, -1, -1, 0)
							End If
							Call Map_GraphicFile_Axis_Print(now_floor)
							If now_floor + 1 = 1 Then
								fn_Body = fn_Head & ".bmp"
							Else
								fn_Body = fn_Head & (now_floor + 1).ToString & ".bmp"
							End If

							' 更新処理 
							MapScreen.Image.Save(fn_Body, System.Drawing.Imaging.ImageFormat.Bmp)
						Next
					End If

				Case 6
					SaveFileDialog1.Title = lng_text(text_Savemapimageallfloor)
					SaveFileDialog1.FileName = MapName
					SaveFileDialog1.FilterIndex = 1
					SaveFileDialog1.Filter = "*.png|*.png"
					'VB.Net用
					SaveFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath & "/MapData/"
					If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
						fn_Head = FileSave_Filename_clip(SaveFileDialog1.FileName)
						For i = 0 To map_max_floor
							now_floor = i
							If ExportMapArea_X <> -1 And Export_MapRangeOnOffSw = True Then
								Call MapScreen_Print(ExportMapArea_Y, ExportMapArea_X, ExportMapArea_Y2, ExportMapArea_X2, 0)
							Else
								Call MapScreen_Print(-255, -1, -1, -1, 0)
							End If
							Call Map_GraphicFile_Axis_Print(now_floor)
							If now_floor + 1 = 1 Then
								fn_Body = fn_Head & ".png"
							Else
								fn_Body = fn_Head & (now_floor + 1).ToString & ".png"
							End If

							' 更新処理 
							MapScreen.Image.Save(fn_Body, System.Drawing.Imaging.ImageFormat.Png)
						Next
					End If

				' The dialog's default name comes from now_FileName passed through both name
				' helpers, or "map_html" when now_FileName is empty.
				Case 2
					'出力単位はフロアー毎
					'フロアーの表示状態に関係なく出力する
					If ExportMapArea_X <> -1 And Export_MapRangeOnOffSw = True Then
						Call MapScreen_Print(ExportMapArea_Y, ExportMapArea_X, ExportMapArea_Y2, ExportMapArea_X2, 0)
					Else
						Call MapScreen_Print(-255, -1, -1, -1, 0)
					End If
					Call Map_GraphicFile_Axis_Print(now_floor)
					'フロアー指定
					If now_FileName = "" Then
						fn_Head = "map_html"
					Else
						fn_Head = FileName_Filename_clip(now_FileName)
						fn_Head = FileSave_Filename_clip(fn_Head)
					End If
					SaveFileDialog1.Title = lng_text(text_SavecurrentfloorHTML)
					SaveFileDialog1.FileName = fn_Head
					SaveFileDialog1.FilterIndex = 1
					SaveFileDialog1.Filter = "*.html|*.html"
					'VB.Net用
					SaveFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath & "/html/"
					If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
						' 更新処理 
						i = now_floor + 1
						fn_Head = FileSave_Filename_clip(SaveFileDialog1.FileName)
						fn_Body = fn_Head & i.ToString & ".png"
						MapScreen.Image.Save(fn_Body, System.Drawing.Imaging.ImageFormat.Png)

						'2022/2/10　追加
						'NowPos_PrintSwにかかわらず現在位置マーカーの表示を行う
						If ViewGrp_HtmlOutPutSw = True And ViewDisplayForm_Sw = True And now_floor = NowPos_Floor Then
							zoom_sw = True
							'原寸で出力
						
							' 現在の描画を含めて 更新処理 
							fn_viewpointImage = fn_Head & "_nowpos_view.png"
							If WakuSw = 0 Then
								ViewDisplayForm.ViewScreen.Image.Save(fn_viewpointImage, System.Drawing.Imaging.ImageFormat.Png)
							Else
								Call ViewDisplayForm.ViewScreen_On_FrameGrp_FileOutPut(fn_viewpointImage, 1)
							End If
						Else
							fn_viewpointImage = "Non"
							zoom_sw = False
						End If
						' i - 1 is now_floor here, so the page is named and titled after the floor
						' just drawn.
						Html_Name = MapName & " " & FloorName(i - 1)
						Html_Title = lng_text(text_kakko1) & MapName & lng_text(text_kakko1_kaeshi) & " - " & FloorName(i - 1)
						Call Map_HtmlFile_Output(Html_Name, Html_Title, SaveFileDialog1.FileName, fn_Body, fn_viewpointImage, Bitmap_Width, Bitmap_Height, now_floor, zoom_sw, WakuSw)
					End If
				' All-floor HTML: both Create_ arrays are cleared for every floor first, so no
				' names from an earlier export remain when they are filled below.
				Case 3
					' 更新処理 
					If now_FileName = "" Then
						fn_Head = "map_html"
					Else
						fn_Head = FileName_Filename_clip(now_FileName)
						fn_Head = FileSave_Filename_clip(fn_Head)
					End If
					SaveFileDialog1.Title = lng_text(text_SaveallfloorHTML)
					SaveFileDialog1.FileName = fn_Head
					SaveFileDialog1.FilterIndex = 1
					SaveFileDialog1.Filter = "*.html|*.html"
					'VB.Net用
					SaveFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath & "/html/"
					If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
						fn_Head = FileSave_Filename_clip(SaveFileDialog1.FileName)
						For i = 0 To map_max_floor
							Create_HtmlFileName(i) = ""
							Create_HtmlTitle(i) = ""
						Next

						'追加_4_20020706_v1.31f
						For i = 0 To map_max_floor
							now_floor = i
							If ExportMapArea_X <> -1 And Export_MapRangeOnOffSw = True Then
								Call MapScreen_Print(ExportMapArea_Y, ExportMapArea_X, ExportMapArea_Y2, ExportMapArea_X2, 0)
							Else
								Call MapScreen_Print(-255, -1, -1, -1, 0)
							End If
							Call Map_GraphicFile_Axis_Print(now_floor)
							'フロアー修正後
							fn_Body = fn_Head & (now_floor + 1).ToString("00") & ".png"
							fn_Body_bak = fn_Head & (now_floor + 1).ToString("00") & ".html"
							' 更新処理 
							MapScreen.Image.Save(fn_Body, System.Drawing.Imaging.ImageFormat.Png)

							'2022/2/10　追加
							'NowPos_PrintSwにかかわらず現在位置マーカーの表示を行う
							If ViewGrp_HtmlOutPutSw = True And ViewDisplayForm_Sw = True And now_floor = NowPos_Floor Then
								zoom_sw = True
								'原寸で出力
							
								' 現在の描画を含めて 更新処理 
								fn_viewpointImage = fn_Head & "_nowpos_view.png"
								If WakuSw = 0 Then
									ViewDisplayForm.ViewScreen.Image.Save(fn_viewpointImage, System.Drawing.Imaging.ImageFormat.Png)
								Else
									Call ViewDisplayForm.ViewScreen_On_FrameGrp_FileOutPut(fn_viewpointImage, 1)
								End If
							
							Else
								fn_viewpointImage = "Non"
								zoom_sw = False
							End If
							Html_Name = MapName & " " & FloorName(now_floor)
							Html_Title = lng_text(text_kakko1 + 0) & MapName & lng_text(text_kakko1_kaeshi + 0) & " - " & FloorName(now_floor)
							' The array stores the HTML name after FileName_Filename_clip, and the
							' floor name is stored as its title; both are filled before the index
							' call on the last floor.
							Create_HtmlFileName(now_floor) = FileName_Filename_clip(fn_Body_bak)
							Create_HtmlTitle(now_floor) = FloorName(now_floor)
							Call Map_HtmlFile_Output(Html_Name, Html_Title, fn_Body_bak, fn_Body, fn_viewpointImage, Bitmap_Width, Bitmap_Height, now_floor, zoom_sw, WakuSw)
							' The index page fn_Head & ".html" is written once, after the last
							' floor's page.
							If now_floor = map_max_floor Then
								Call Map_HtmlIndexFile_Output(MapName, fn_Head & ".html")
							End If
						Next
					End If


				' Cases 4 and 9 write only text, through Message_TextFile_Output, for floors 0 to
				' map_max_floor or for now_floor alone.
				Case 4
					SaveFileDialog1.Title = lng_text(text_SaveMessageData)
					SaveFileDialog1.FileName = MapName
					SaveFileDialog1.FilterIndex = 1
					SaveFileDialog1.Filter = "*.txt|*.txt"
					'VB.Net用
					SaveFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath & "/MapData/"
					If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
						Html_Title = lng_text(text_kakko1) & MapName & lng_text(text_kakko1_kaeshi)
						Call Message_TextFile_Output(Html_Title, SaveFileDialog1.FileName, 0, map_max_floor)
					End If

				Case 9   '_4_20020507
					SaveFileDialog1.Title = lng_text(text_SaveMessageData)
					SaveFileDialog1.FileName = MapName
					SaveFileDialog1.FilterIndex = 1
					SaveFileDialog1.Filter = "*.txt|*.txt"
					'VB.Net用
					SaveFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath & "/MapData/"
					If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
						Html_Title = lng_text(text_kakko1) & MapName & lng_text(text_kakko1_kaeshi)
						Call Message_TextFile_Output(Html_Title, SaveFileDialog1.FileName, now_floor, now_floor)
					End If

				' Writes every floor under fixed temp names, then opens temp\map_html.html with
				' its default program; the outer Catch reports any failure in the loop, and the
				' inner Catch reports only a failure to open.
				Case 7   'テンポラリーHTMLファイルをイメージ出力の画像別名として出力（全フロアー）
					Try
						fn_Head = My.Application.Info.DirectoryPath & "/temp/map_html"
						For i = 0 To map_max_floor
							Create_HtmlFileName(i) = ""
							Create_HtmlTitle(i) = ""
						Next

						For i = 0 To map_max_floor
							now_floor = i
							' イメージファイル出力
							If ExportMapArea_X <> -1 And Export_MapRangeOnOffSw = True Then
								Call MapScreen_Print(ExportMapArea_Y, ExportMapArea_X, ExportMapArea_Y2, ExportMapArea_X2, 0)
							Else
								Call MapScreen_Print(-255, -1, -1, -1, 0)
							End If
							Call Map_GraphicFile_Axis_Print(now_floor)
							'フロアー修正後
							fn_Body = fn_Head & (now_floor + 1).ToString("00") & ".png"
							fn_Body_bak = fn_Head & (now_floor + 1).ToString("00") & ".html"
							' 更新処理 
							MapScreen.Image.Save(fn_Body, System.Drawing.Imaging.ImageFormat.Png)

							'2022/2/10　追加
							'NowPos_PrintSwにかかわらず現在位置マーカーの表示を行う
							If ViewGrp_HtmlOutPutSw = True And ViewDisplayForm_Sw = True And now_floor = NowPos_Floor Then
								zoom_sw = True
								'原寸で出力
							
								' 現在の描画を含めて 更新処理 
								fn_viewpointImage = fn_Head & "_nowpos_view.png"
								If WakuSw = 0 Then
									ViewDisplayForm.ViewScreen.Image.Save(fn_viewpointImage, System.Drawing.Imaging.ImageFormat.Png)
								Else
									Call ViewDisplayForm.ViewScreen_On_FrameGrp_FileOutPut(fn_viewpointImage, 1)
								End If
							Else
								fn_viewpointImage = "Non"
								zoom_sw = False
							End If
							Html_Name = MapName & " " & FloorName(i)
							Html_Title = lng_text(text_kakko1 + 0) & MapName & lng_text(text_kakko1_kaeshi + 0) & " - " & FloorName(i)
							Create_HtmlFileName(i) = FileName_Filename_clip(fn_Body_bak)
							Create_HtmlTitle(i) = FloorName(i)
							Call Map_HtmlFile_Output(Html_Name, Html_Title, fn_Body_bak, fn_Body, fn_viewpointImage, Bitmap_Width, Bitmap_Height, now_floor, zoom_sw, WakuSw)
							If i = map_max_floor Then
								Call Map_HtmlIndexFile_Output(MapName, fn_Head & ".html")
							End If
						Next
						Try
							' Process.Start on a file path opens it with the shell's associated
							' program; this path uses backslashes while the files were written
							' with "/".
							Process.Start(My.Application.Info.DirectoryPath & "\temp\map_html.html")
						Catch
							System.Windows.Forms.MessageBox.Show(lng_text(text_map_htmlmissing + 0), lng_text(text_error + 0), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
						End Try
					Catch
						System.Windows.Forms.MessageBox.Show(lng_text(text_no_temp + 0), lng_text(text_error + 0), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
					End Try

				' The text file is opened only when Message_TextFile_Output returns True.
				Case 8   'メッセージデータをブラウザーで参照
					Html_Title = lng_text(text_kakko1) & MapName & lng_text(text_kakko1_kaeshi)
					If Message_TextFile_Output(Html_Title, My.Application.Info.DirectoryPath & "\temp\map_Message.txt", 0, map_max_floor) = True Then
						Try
							Process.Start(My.Application.Info.DirectoryPath & "\temp\map_Message.txt")
						Catch
							System.Windows.Forms.MessageBox.Show(lng_text(text_map_Messagemissing + 0), lng_text(text_error + 0), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
						End Try
					End If
				' Single-floor temp HTML: the image is map_html plus the 1-based floor number, and
				' the page is always map_html.html, overwriting any earlier one.
				Case 10
					If ExportMapArea_X <> -1 And Export_MapRangeOnOffSw = True Then
						Call MapScreen_Print(ExportMapArea_Y, ExportMapArea_X, ExportMapArea_Y2, ExportMapArea_X2, 0)
					Else
						Call MapScreen_Print(-255, -1, -1, -1, 0)
					End If
					Call Map_GraphicFile_Axis_Print(now_floor)
					i = now_floor + 1
					fn_Head = My.Application.Info.DirectoryPath & "/temp/map_html"
					fn_Body = fn_Head & i.ToString & ".png"
					MapScreen.Image.Save(fn_Body, System.Drawing.Imaging.ImageFormat.Png)

					'2022/2/10　追加
					'NowPos_PrintSwにかかわらず現在位置マーカーの表示を行う
					If ViewGrp_HtmlOutPutSw = True And ViewDisplayForm_Sw = True And now_floor = NowPos_Floor Then
						zoom_sw = True
						'原寸で出力
					
						' 現在の描画を含めて 更新処理 
						fn_viewpointImage = fn_Head & "_nowpos_view.png"
						If WakuSw = 0 Then
							ViewDisplayForm.ViewScreen.Image.Save(fn_viewpointImage, System.Drawing.Imaging.ImageFormat.Png)
						Else
							Call ViewDisplayForm.ViewScreen_On_FrameGrp_FileOutPut(fn_viewpointImage, 1)
						End If
					Else
						fn_viewpointImage = "Non"
						zoom_sw = False
					End If
					' now_floor is not changed in this case, so old_now_floor names the same floor
					' that was drawn.
					Html_Name = MapName & " " & FloorName(old_now_floor)
					Html_Title = lng_text(text_kakko1) & MapName & lng_text(text_kakko1_kaeshi) & " - " & FloorName(old_now_floor)
					Call Map_HtmlFile_Output(Html_Name, Html_Title, fn_Head & ".html", fn_Body, fn_viewpointImage, Bitmap_Width, Bitmap_Height, now_floor, zoom_sw, WakuSw)
					Try
						Process.Start(My.Application.Info.DirectoryPath & "\temp\map_html.html")
					Catch
						System.Windows.Forms.MessageBox.Show(lng_text(text_map_htmlmissing + 0), lng_text(text_error + 0), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
					End Try
			End Select

		Finally
			'追加_3_20020322
			mapscreen_size_x = OLD_mapscreen_size_x
			' Settings are restored in this order before any redraw, so the on-screen drawing
			' below uses the user's values again.
			mapscreen_size_y = OLD_mapscreen_size_y
			mapscreen_size_x_max = OLD_mapscreen_size_x_max
			mapscreen_size_y_max = OLD_mapscreen_size_y_max
			mapscreen_size_x_max_zoom = OLD_mapscreen_size_x_max_zoom
			mapscreen_size_y_max_zoom = OLD_mapscreen_size_y_max_zoom
			map_pos_x = OLD_map_pos_x
			map_pos_y = OLD_map_pos_y

			'-------------------
			'スタートオールフロアー修正
			'-------------------
			mapyohaku_l = old_mapyohaku_l
			mapyohaku_r = old_mapyohaku_r
			' now_floor must be restored before map_XY_Type_set, which is given it as an argument.
			now_floor = old_now_floor
			'フロアー修正後
			Call map_XY_Type_set(now_floor)
			PartsType = old_PartsType
			MapPartsSize = old_MapPartsSize
			MessageMarkType = old_MessageMarkType
			MessageMarkPrintSw = old_MessageMarkPrintSw
			NowPos_PrintSw = old_NowPos_PrintSw
			YukaPrintSw = WA_Sw
			SpacePrintSw = SP_Sw
			ObjectPrintSw = OB_Sw
			MojiPrintSw = MS_Sw


			' Temp_ holds the export's size and type if they changed, so a difference here means
			' the restored parts need rebuilding.
			If Temp_MapPartsSize <> MapPartsSize Or Temp_PartsType <> PartsType Then
				Call PartsType_Set(False)
			End If

			' The on-screen size is clamped to the zoom maximum; for example, size_x 50 with
			' max_zoom 30 uses 30. The resulting width is one pixel larger than the export bitmap
			' formula.
			If mapscreen_size_x > mapscreen_size_x_max_zoom Then
				zoom_mapscreen_size_x = mapscreen_size_x_max_zoom
			Else
				zoom_mapscreen_size_x = mapscreen_size_x
			End If
			If mapscreen_size_y > mapscreen_size_y_max_zoom Then
				zoom_mapscreen_size_y = mapscreen_size_y_max_zoom
			Else
				zoom_mapscreen_size_y = mapscreen_size_y
			End If
			MapScreen.Width = (zoom_mapscreen_size_x + 1) * MapPartsSize + mapyohaku_l + mapyohaku_r + 1
			'追加_3_20020302
			MapScreen.Height = (zoom_mapscreen_size_y + 1) * MapPartsSize + mapyohaku_l + mapyohaku_r + 1
			' The restored screen is blanked and fully redrawn before MapScreen is made visible
			' again, so it never shows the export bitmap.
			BlankImage_Set(MapScreen)
			Call MapScreen_Print(-255, -1, -1, -1, 0)

			' ＰＩＣＴＵＲＥ ボックスが削除される現象を回避する為の処理
			' イメージの描画が終わったら ＰＩＣＴＵＲＥ ボックスを表示する
			MapScreen.Visible = True
			MapScreen_Ex.Visible = False
			' The dialog is disposed here so it is released on every path, including cases that
			' never showed it.
			SaveFileDialog1.Dispose()
		End Try
	End Sub
	
End Class
