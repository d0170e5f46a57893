' Provides the floor-level commands of the map editor form: swapping two floors, inserting or
' deleting a floor, cutting or copying a whole floor, copying one floor onto another, and clearing
' the current floor. Each command works on the per-floor arrays the form shares (walls, tiles,
' space, objects, text, messages, names and placement settings), all indexed first by floor
' number. The swap and copy-to-floor commands get their floor pair from FloorReplacementForm
' through FloorReplacement_SetNum_1 and _2, while SetNum_0 remembers the floor open beforehand.
' After the data changes, the view and undo calls run once now_floor holds its final value. A
' floor name that still equals its default label ('Floor n' when set_lng is 1, otherwise 'n階') is
' regenerated for its new index instead of being carried over.
Option Strict Off
Option Explicit On
Partial Public Class MainForm
	Inherits System.Windows.Forms.Form 
	
	'MapXY固定値＝マップＸＹ軸限界値
	'メッセージデータ最大数
	
	'-------------------------------------------------------------------------------
	'　言語データ読み込み (2018/11/03)
	'-------------------------------------------------------------------------------
	
	'言語データポインタ数
	'MapEditerデータは0～,MapEditer_DXライブラリは1000～
	'文字列データ
	
	
	
	
	
	
	'フロア座標調整量

	'フロアオフセット
	'左上を基本として(0,0)、左下は(0,2)、右上は(5,0)となります

	'-------------------------------------------------------------------------------
	'　マップデータ保持変数
	'-------------------------------------------------------------------------------
	
	'0=Wall
	'1=Floor、2=Space
	'3=Object(n) ※旧バージョンではJunction(n)だった。
	
	
	'メッセージデータ
	'MessageDataXY(floor,MessageDataMax,0～1)
	'0＝座標X
	'1＝座標Y
	'9999はデータなし
	
	
	
	
	
	'現在編集中の階
	
	
	Private Sub Floor_Replacement()
		Dim k As Integer
		Dim FloorName_temp As String
		'フロア座標取得
		Dim FloorCenterCorrection_temp(1) As Integer
		Dim Floor_OutsideFile_Name_temp As String
		Dim Floor_XY_Type_temp As Integer
		Dim FloorOffset_temp(1) As Integer
		'マップデータをテンポラリデータへ格納
		Dim kabe_tate_temp(MapXY_Max, MapXY_Max + 1) As Byte
		Dim kabe_yoko_temp(MapXY_Max + 1, MapXY_Max) As Byte
		Dim yuka_temp(MapXY_Max, MapXY_Max) As Byte
		Dim Space_temp(MapXY_Max, MapXY_Max) As Byte
		Dim Object_temp(MapXY_Max, MapXY_Max) As Byte
		Dim moji_temp(MapXY_Max, MapXY_Max) As String
		Dim MessageData_temp(MessageDataMax) As String
		Dim MessageDataXY_temp(MessageDataMax, 1) As Integer
		
		Dim xi As Integer
		Dim yi As Integer
		
		'フォーム表示位置(X,Y)
		Dim fx As Long
		Dim fy As Long
		
		'フォームの位置取得( ※マルチモニター未対応 )
		fx = System.Windows.Forms.Cursor.Position.X
		fy = System.Windows.Forms.Cursor.Position.Y
		' The dialog's corner is placed 120 px left of the cursor and 16 px above it, then clamped
		' to at least 8 on each axis. A cursor at (100, 20) gives fx = 8 (from -20) and fy = 8
		' (from 4).
		fx = fx - 120
		fy = fy - 16 'フォームY軸中央辺りにマウスが来るように
		If fx < 8 Then fx = 8
		If fy < 8 Then fy = 8
		
		Dim FromMapName As String
		Dim SetFloorText As String
		
		'編集内容を"階"指定に戻す
		FromMapName = MapName
		
		
		' The floor numbers passed to the dialog are 1-based (now_floor + 1, with map_max_floor +
		' 1 as the highest). The indices read back afterwards from SetNum_1 and SetNum_2 are used
		' 0-based.
		FloorReplacement_SetNum_0 = now_floor
		FloorReplacement_SetNumSw = False
		Select Case set_lng
			Case 1
				SetFloorText = "<>"
			Case Else
				SetFloorText = "⇒"
		End Select
		My.Forms.FloorReplacementForm.ShowDialog(Me, lng_text(text_SwapFloor), now_floor + 1, now_floor + 1, map_max_floor + 1, 1, fx, fy, SetFloorText)
		' DialogResult is read before Dispose. The next use through My.Forms then gets a fresh
		' form instance.
		Dim SR As DialogResult = My.Forms.FloorReplacementForm.DialogResult
		My.Forms.FloorReplacementForm.Dispose()
		If SR = Windows.Forms.DialogResult.OK Then
			Dim msgboxrtn As Integer
			' The confirmation defaults to No (Button2), so pressing Enter alone does not swap.
			msgboxrtn = System.Windows.Forms.MessageBox.Show(lng_text(text_floor_replace_1) & vbCrLf & vbCrLf & lng_text(text_floor_replace_2), lng_text(text_Notice), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2)
			If msgboxrtn = System.Windows.Forms.DialogResult.No Then Exit Sub
			
			
			'マップデータをテンポラリデータへ格納
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max + 1
					kabe_tate_temp(xi, yi) = mapdata_kabe_tate(FloorReplacement_SetNum_1, xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max + 1
				For yi = 0 To MapXY_Max
					kabe_yoko_temp(xi, yi) = mapdata_kabe_yoko(FloorReplacement_SetNum_1, xi, yi)
				Next 
			Next 
			
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					yuka_temp(xi, yi) = mapdata_yuka(FloorReplacement_SetNum_1, xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					Space_temp(xi, yi) = mapdata_Space(FloorReplacement_SetNum_1, xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					Object_temp(xi, yi) = mapdata_Object(FloorReplacement_SetNum_1, xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					moji_temp(xi, yi) = mapdata_moji(FloorReplacement_SetNum_1, xi, yi)
				Next 
			Next 
			
			For k = 0 To MessageDataMax
				MessageData_temp(k) = MessageData(FloorReplacement_SetNum_1, k)
				MessageDataXY_temp(k, 0) = MessageDataXY(FloorReplacement_SetNum_1, k, 0)
				MessageDataXY_temp(k, 1) = MessageDataXY(FloorReplacement_SetNum_1, k, 1)
			Next 
			' The per-floor settings and the name travel with the map data. The raw name is kept
			' in FloorName_temp so the default-label check further down can compare it.
			FloorName_temp = FloorName(FloorReplacement_SetNum_1)
			Floor_OutsideFile_Name_temp = Floor_OutsideFile_Name(FloorReplacement_SetNum_1)
			FloorCenterCorrection_temp(0) = FloorCenterCorrection(FloorReplacement_SetNum_1, 0)
			FloorCenterCorrection_temp(1) = FloorCenterCorrection(FloorReplacement_SetNum_1, 1)
			Floor_XY_Type_temp = Floor_XY_Type(FloorReplacement_SetNum_1)
			FloorOffset_temp(0) = FloorOffset(FloorReplacement_SetNum_1, 0)
			FloorOffset_temp(1) = FloorOffset(FloorReplacement_SetNum_1, 1)
			
			
			
			
			'マップデータを入れ替える
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max + 1
					mapdata_kabe_tate(FloorReplacement_SetNum_1, xi, yi) = mapdata_kabe_tate(FloorReplacement_SetNum_2, xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max + 1
				For yi = 0 To MapXY_Max
					mapdata_kabe_yoko(FloorReplacement_SetNum_1, xi, yi) = mapdata_kabe_yoko(FloorReplacement_SetNum_2, xi, yi)
				Next 
			Next 
			
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					mapdata_yuka(FloorReplacement_SetNum_1, xi, yi) = mapdata_yuka(FloorReplacement_SetNum_2, xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					mapdata_Space(FloorReplacement_SetNum_1, xi, yi) = mapdata_Space(FloorReplacement_SetNum_2, xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					mapdata_Object(FloorReplacement_SetNum_1, xi, yi) = mapdata_Object(FloorReplacement_SetNum_2, xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					mapdata_moji(FloorReplacement_SetNum_1, xi, yi) = mapdata_moji(FloorReplacement_SetNum_2, xi, yi)
				Next 
			Next 
			
			For k = 0 To MessageDataMax
				MessageData(FloorReplacement_SetNum_1, k) = MessageData(FloorReplacement_SetNum_2, k)
				MessageDataXY(FloorReplacement_SetNum_1, k, 0) = MessageDataXY(FloorReplacement_SetNum_2, k, 0)
				MessageDataXY(FloorReplacement_SetNum_1, k, 1) = MessageDataXY(FloorReplacement_SetNum_2, k, 1)
			Next 
			' A name that still equals the default label of SetNum_2 is not carried over; it is
			' regenerated for SetNum_1. For example, with set_lng 1, SetNum_2 = 3 named 'Floor 4'
			' and SetNum_1 = 0, floor 0 becomes 'Floor 1'. A custom name moves unchanged.
			Select Case set_lng
				Case 1
					FromMapName = "Floor " & FloorReplacement_SetNum_2 + 1
				Case Else
					FromMapName = FloorReplacement_SetNum_2 + 1 & "階"
			End Select
			If FromMapName = FloorName(FloorReplacement_SetNum_2) Then
				Select Case set_lng
					Case 1
						FloorName(FloorReplacement_SetNum_1) = "Floor " & FloorReplacement_SetNum_1 + 1
					Case Else
						FloorName(FloorReplacement_SetNum_1) = FloorReplacement_SetNum_1 + 1 & "階"
				End Select
			Else
				FloorName(FloorReplacement_SetNum_1) = FloorName(FloorReplacement_SetNum_2)
			End If
			Floor_OutsideFile_Name(FloorReplacement_SetNum_1) = Floor_OutsideFile_Name(FloorReplacement_SetNum_2)
			FloorCenterCorrection(FloorReplacement_SetNum_1, 0) = FloorCenterCorrection(FloorReplacement_SetNum_2, 0)
			FloorCenterCorrection(FloorReplacement_SetNum_1, 1) = FloorCenterCorrection(FloorReplacement_SetNum_2, 1)
			Floor_XY_Type(FloorReplacement_SetNum_1) = Floor_XY_Type(FloorReplacement_SetNum_2)
			FloorOffset(FloorReplacement_SetNum_1, 0) = FloorOffset(FloorReplacement_SetNum_2, 0)
			FloorOffset(FloorReplacement_SetNum_1, 1) = FloorOffset(FloorReplacement_SetNum_2, 1)
			
			'テンポラリデータへ格納したデータを元に戻す
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max + 1
					mapdata_kabe_tate(FloorReplacement_SetNum_2, xi, yi) = kabe_tate_temp(xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max + 1
				For yi = 0 To MapXY_Max
					mapdata_kabe_yoko(FloorReplacement_SetNum_2, xi, yi) = kabe_yoko_temp(xi, yi)
				Next 
			Next 
			
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					mapdata_yuka(FloorReplacement_SetNum_2, xi, yi) = yuka_temp(xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					mapdata_Space(FloorReplacement_SetNum_2, xi, yi) = Space_temp(xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					mapdata_Object(FloorReplacement_SetNum_2, xi, yi) = Object_temp(xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					mapdata_moji(FloorReplacement_SetNum_2, xi, yi) = moji_temp(xi, yi)
				Next 
			Next 
			
			For k = 0 To MessageDataMax
				MessageData(FloorReplacement_SetNum_2, k) = MessageData_temp(k)
				MessageDataXY(FloorReplacement_SetNum_2, k, 0) = MessageDataXY_temp(k, 0)
				MessageDataXY(FloorReplacement_SetNum_2, k, 1) = MessageDataXY_temp(k, 1)
			Next 
			
			
			' This is the same default-label check in the other direction, comparing against the
			' saved name of SetNum_1.
			Select Case set_lng
				Case 1
					FromMapName = "Floor " & FloorReplacement_SetNum_1 + 1
				Case Else
					FromMapName = FloorReplacement_SetNum_1 + 1 & "階"
			End Select
			If FromMapName = FloorName_temp Then
				Select Case set_lng
					Case 1
						FloorName(FloorReplacement_SetNum_2) = "Floor " & FloorReplacement_SetNum_2 + 1
					Case Else
						FloorName(FloorReplacement_SetNum_2) = FloorReplacement_SetNum_2 + 1 & "階"
				End Select
			Else
				FloorName(FloorReplacement_SetNum_2) = FloorName_temp
			End If
			Floor_OutsideFile_Name(FloorReplacement_SetNum_2) = Floor_OutsideFile_Name_temp
			FloorCenterCorrection(FloorReplacement_SetNum_2, 0) = FloorCenterCorrection_temp(0)
			FloorCenterCorrection(FloorReplacement_SetNum_2, 1) = FloorCenterCorrection_temp(1)
			Floor_XY_Type(FloorReplacement_SetNum_2) = Floor_XY_Type_temp
			FloorOffset(FloorReplacement_SetNum_2, 0) = FloorOffset_temp(0)
			FloorOffset(FloorReplacement_SetNum_2, 1) = FloorOffset_temp(1)
			
			' The current position follows its floor's data to the other index. A position on a
			' floor outside the pair is left alone.
			If NowPos_Floor = FloorReplacement_SetNum_1 Then
				NowPos_Floor = FloorReplacement_SetNum_2
			ElseIf NowPos_Floor = FloorReplacement_SetNum_2 Then 
				NowPos_Floor = FloorReplacement_SetNum_1
			End If
			
			' SetNum_0 holds the floor that was open before the dialog, so the editing view keeps
			' showing the same data after the swap. When that floor took no part in the swap,
			' it is shown again, whichever floor the dialog showed last.
			If FloorReplacement_SetNum_0 = FloorReplacement_SetNum_1 Then
				now_floor = FloorReplacement_SetNum_2
			ElseIf FloorReplacement_SetNum_0 = FloorReplacement_SetNum_2 Then 
				now_floor = FloorReplacement_SetNum_1
			Else
				now_floor = FloorReplacement_SetNum_0
			End If
			
			' The refresh steps run only after now_floor has its final value. The undo calls come
			' last so they run on the swapped data.
			ControlMode_TypeDefaultSet()
			MessageIndex_Set()
			
			Call FloorChange_After(False)
			Undo_ini()
			Undo_input()
			
		End If
	End Sub
	
	Private Sub Floor_Replacement_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Floor_Replacement_Btn.Click
		Floor_Replacement()
	End Sub
	
	'現在のフロアに空のフロアを挿入・現在のフロアを削除
	
	''' <summary>
	''' Sw True inserts an empty floor at now_floor, moving it and the floors above up by one, while
	''' there is room (Floor_Max). False deletes now_floor, moving the floors above down by one, while
	''' more than one floor remains. Every per-floor array that the swap moves is shifted.
	''' </summary>
	Private Sub Floor_Insert_Delete(ByVal Sw As Boolean)
		Dim msgboxrtn As Integer
		Dim FloorText As String = lng_text(text_floor) & (now_floor + 1).ToString
		If Sw = True Then
			' Insert is refused with a message once map_max_floor reaches Floor_Max, the highest
			' index the renaming loop below walks. Delete with only floor 0 left returns without
			' any message.
			If map_max_floor >= Floor_Max Then
				System.Windows.Forms.MessageBox.Show(lng_text(text_floor_insert_4) & (Floor_Max + 1).ToString & lng_text(text_floor_insert_5), lng_text(text_Notice), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
				Return
			End If
			' Both prompts default to No. FloorText carries the 1-based floor number shown to the
			' user.
			msgboxrtn = System.Windows.Forms.MessageBox.Show(FloorText & lng_text(text_floor_insert_1) & vbCrLf & vbCrLf & FloorText & lng_text(text_floor_insert_2) & vbCrLf & lng_text(text_floor_insert_3), lng_text(text_Notice), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2)
		Else
			If map_max_floor = 0 Then Return
			msgboxrtn = System.Windows.Forms.MessageBox.Show(FloorText & lng_text(text_floor_delete_1) & vbCrLf & vbCrLf & FloorText & lng_text(text_floor_delete_2), lng_text(text_Notice), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2)
		End If
		If msgboxrtn = System.Windows.Forms.DialogResult.No Then Return
		
		' The floor left empty is the inserted one, or after a delete the vacated top floor.
		Dim OldMax As Integer = map_max_floor
		' Example with OldMax 4 and now_floor 2: insert empties floor 2 and map_max_floor becomes
		' 5, while delete empties floor 4 (the old top) and map_max_floor becomes 3.
		Dim EmptyFloor As Integer = If(Sw, now_floor, OldMax)
		map_max_floor = If(Sw, OldMax + 1, OldMax - 1)
		' Array.Copy treats a multidimensional array as one long row, in which each floor is one
		' block of n entries, so a floor and those above it move as one run.
		For Each FloorArray As Array In New Array() {mapdata_kabe_tate, mapdata_kabe_yoko, mapdata_yuka, mapdata_Space, mapdata_Object, mapdata_moji, MessageData, MessageDataXY, FloorName, Floor_OutsideFile_Name, FloorCenterCorrection, FloorOffset, Floor_XY_Type}
			' n is the entry count of one floor. With now_floor 2 and OldMax 4, insert copies 3n
			' entries from offset 2n to 3n (floors 2..4 to 3..5), and delete copies 2n entries
			' from 3n to 2n (floors 3..4 to 2..3). Array.Copy behaves as if the source were
			' buffered first, so these overlapping ranges copy correctly.
			Dim n As Integer = FloorArray.Length \ FloorArray.GetLength(0)
			If Sw = True Then
				Array.Copy(FloorArray, now_floor * n, FloorArray, (now_floor + 1) * n, (OldMax - now_floor + 1) * n)
			Else
				Array.Copy(FloorArray, (now_floor + 1) * n, FloorArray, now_floor * n, (OldMax - now_floor) * n)
			End If
			' Clear leaves zeros and Nothing in the freed floor. The loops below then replace the
			' string and coordinate entries with the empty values Floor_Ini also writes: empty
			' text, 9999 for no message position, and 'Non' for the outside file name.
			Array.Clear(FloorArray, EmptyFloor * n, n)
		Next
		For yi As Integer = 0 To MapXY_Max + 1
			For xi As Integer = 0 To MapXY_Max + 1
				mapdata_moji(EmptyFloor, yi, xi) = ""
			Next
		Next
		For k As Integer = 0 To MessageDataMax
			MessageData(EmptyFloor, k) = ""
			MessageDataXY(EmptyFloor, k, 0) = 9999
			MessageDataXY(EmptyFloor, k, 1) = 9999
		Next
		Floor_OutsideFile_Name(EmptyFloor) = "Non"
		
		' As in the swap, a name still equal to the default label of its old index is renumbered.
		Dim DefaultName = Function(fl As Integer) If(set_lng = 1, "Floor " & fl + 1, fl + 1 & "階")
		' Example: an insert at now_floor 1 with set_lng 0 moves the floor formerly at 1, named
		' '2階', to index 2. That name matches DefaultName(1), so it becomes '3階', while a custom
		' name is kept. On delete the range stops at the new map_max_floor, so the vacated floor
		' is reached only by the first branch.
		For fl As Integer = 0 To Floor_Max
			If fl = EmptyFloor Then
				FloorName(fl) = DefaultName(fl)
			ElseIf fl >= now_floor And fl <= map_max_floor And FloorName(fl) = DefaultName(If(Sw, fl - 1, fl + 1)) Then
				FloorName(fl) = DefaultName(fl)
			End If
		Next
		
		' The current position stays on its own floor, and is cleared when that floor is deleted.
		If Sw = False And NowPos_Floor = now_floor Then
			NowPos_X = 9999
			NowPos_Y = 9999
			NowPos_Floor = 0
			NowPos_PrintSw = False
			NowPos_Muki = 0
		ElseIf NowPos_Floor > now_floor Or (Sw = True And NowPos_Floor = now_floor) Then
			NowPos_Floor = If(Sw, NowPos_Floor + 1, NowPos_Floor - 1)
		End If
		' Deleting the top floor leaves now_floor one past the new map_max_floor, so it is pulled
		' down.
		If now_floor > map_max_floor Then now_floor = map_max_floor
		
		' The refresh and undo calls follow the same order as in Floor_Replacement, after
		' now_floor is final.
		ControlMode_TypeDefaultSet()
		MessageIndex_Set()
		Call FloorChange_After(False)
		Undo_ini()
		Undo_input()
	End Sub
	
	Private Sub Floor_Insert_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Floor_Insert_Btn.Click
		Floor_Insert_Delete(True)
	End Sub
	
	Private Sub Floor_Delete_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Floor_Delete_Btn.Click
		Floor_Insert_Delete(False)
	End Sub
	
	'現在のフロアのデータをカット
	
	Private Sub Floor_Cut_Copy(ByVal Sw As Boolean)
		' Only a cut asks for confirmation, and the message pieces are assembled in a different
		' order per language. A copy runs at once.
		If Sw = True Then
			Select Case set_lng
				Case 1
					Dim msgboxrtn As Integer
					msgboxrtn = System.Windows.Forms.MessageBox.Show(lng_text(text_floor_cut_1) & (now_floor + 1).ToString & vbCrLf & vbCrLf & lng_text(text_floor_cut_2) & vbCrLf & lng_text(text_floor_cut_4) & vbCrLf & vbCrLf & lng_text(text_floor_cut_5) & (now_floor + 1).ToString, lng_text(text_Notice), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2)
					If msgboxrtn = System.Windows.Forms.DialogResult.No Then Return
				Case Else
					Dim msgboxrtn As Integer
					msgboxrtn = System.Windows.Forms.MessageBox.Show(lng_text(text_floor) & (now_floor + 1).ToString & lng_text(text_floor_cut_1) & vbCrLf & vbCrLf & lng_text(text_floor_cut_2) & vbCrLf & lng_text(text_floor_cut_3) & (now_floor + 1).ToString & lng_text(text_floor_cut_4) & vbCrLf & vbCrLf & lng_text(text_floor) & (now_floor + 1).ToString & lng_text(text_floor_cut_5), lng_text(text_Notice), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2)
					If msgboxrtn = System.Windows.Forms.DialogResult.No Then Return
			End Select
		End If
		' The selection range is set to the whole map so Cut_or_Copy acts on the full current
		' floor. These bounds stay set after the call.
		now_Start_X = 0
		now_End_X = map_max_x
		now_Start_Y = 0
		now_End_Y = map_max_y
		
		Call Cut_or_Copy(Sw)
		
		' Only the cut path redraws the map here.
		If Sw = True Then
			MapScreen_Print(-255, -1, -1, -1, 0)
		End If
	End Sub
	
	Private Sub Floor_Cut_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Floor_Cut_Btn.Click
		Floor_Cut_Copy(True)
	End Sub
	
	Private Sub Floor_Copy_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Floor_Copy_Btn.Click
		Floor_Cut_Copy(False)
	End Sub
	
	
	''' <summary>
	''' Copies every per-floor array of one floor chosen in the dialog onto another, then returns
	''' the view to the floor that was open before.
	''' </summary>
	Private Sub Floor_CopyToFloor()
		Dim xi As Integer
		Dim yi As Integer
		
		'フォーム表示位置(X,Y)
		Dim fx As Long
		Dim fy As Long
		
		'フォームの位置取得( ※マルチモニター未対応 )
		fx = System.Windows.Forms.Cursor.Position.X
		fy = System.Windows.Forms.Cursor.Position.Y
		' The dialog is placed the same way as in Floor_Replacement, with the same clamp to 8.
		fx = fx - 120
		fy = fy - 16 'フォームY軸中央辺りにマウスが来るように
		If fx < 8 Then fx = 8
		If fy < 8 Then fy = 8
		
		Dim FromMapName As String
		Dim SetFloorText As String
		
		'編集内容を"階"指定に戻す
		FromMapName = MapName
		
		
		FloorReplacement_SetNum_0 = now_floor
		FloorReplacement_SetNumSw = False
		Select Case set_lng
			Case 1
				SetFloorText = "->"
			Case Else
				SetFloorText = "⇒"
		End Select
		' This is the same dialog as the swap, titled for copying and with an arrow label. The
		' source comes back in SetNum_1 and the target in SetNum_2, as the copy loops below use
		' them.
		My.Forms.FloorReplacementForm.ShowDialog(Me, lng_text(text_CopyToAnotherFloor), now_floor + 1, now_floor + 1, map_max_floor + 1, 1, fx, fy, SetFloorText)
		Dim SR As DialogResult = My.Forms.FloorReplacementForm.DialogResult
		My.Forms.FloorReplacementForm.Dispose()
		If SR = Windows.Forms.DialogResult.OK Then
			
			Select Case set_lng
				Case 1
					Dim msgboxrtn As Integer
					msgboxrtn = System.Windows.Forms.MessageBox.Show(lng_text(text_floor_copy_1) & (FloorReplacement_SetNum_1 + 1).ToString & lng_text(text_floor_copy_2) & (FloorReplacement_SetNum_2 + 1).ToString & "." & vbCrLf & vbCrLf & lng_text(text_floor) & (FloorReplacement_SetNum_2 + 1).ToString & lng_text(text_floor_copy_3), lng_text(text_Notice), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2)
					If msgboxrtn = System.Windows.Forms.DialogResult.No Then Return
				Case Else
					Dim msgboxrtn As Integer
					msgboxrtn = System.Windows.Forms.MessageBox.Show(lng_text(text_floor) & (FloorReplacement_SetNum_1 + 1).ToString & lng_text(text_floor_copy_1) & (FloorReplacement_SetNum_2 + 1).ToString & lng_text(text_floor_copy_2) & vbCrLf & vbCrLf & lng_text(text_floor_cut_3) & (FloorReplacement_SetNum_2 + 1).ToString & lng_text(text_floor_copy_3), lng_text(text_Notice), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2)
					If msgboxrtn = System.Windows.Forms.DialogResult.No Then Return
			End Select
			
			
			' now_floor is pointed at the target before anything changes. Undo_input_FloorChange
			' runs only when the target differs from the floor that was open, so the later undo
			' call runs while the target is current.
			now_floor = FloorReplacement_SetNum_2
			
			If FloorReplacement_SetNum_0 <> FloorReplacement_SetNum_2 Then
				Call Undo_input_FloorChange()
			End If
			
			' The loop bounds match the array shapes: the second index of kabe_tate and the first
			' index of kabe_yoko run to MapXY_Max + 1. Copying a floor onto itself leaves its data
			' unchanged, but a current position on it is still cleared further down.
			For xi = 0 To MapXY_Max
				For yi = 0 To (MapXY_Max + 1)
					mapdata_kabe_tate(FloorReplacement_SetNum_2, xi, yi) = mapdata_kabe_tate(FloorReplacement_SetNum_1, xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max + 1
				For yi = 0 To MapXY_Max
					mapdata_kabe_yoko(FloorReplacement_SetNum_2, xi, yi) = mapdata_kabe_yoko(FloorReplacement_SetNum_1, xi, yi)
				Next 
			Next 
			
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					mapdata_yuka(FloorReplacement_SetNum_2, xi, yi) = mapdata_yuka(FloorReplacement_SetNum_1, xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					mapdata_Space(FloorReplacement_SetNum_2, xi, yi) = mapdata_Space(FloorReplacement_SetNum_1, xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					mapdata_Object(FloorReplacement_SetNum_2, xi, yi) = mapdata_Object(FloorReplacement_SetNum_1, xi, yi)
				Next 
			Next 
			For xi = 0 To MapXY_Max
				For yi = 0 To MapXY_Max
					mapdata_moji(FloorReplacement_SetNum_2, xi, yi) = mapdata_moji(FloorReplacement_SetNum_1, xi, yi)
				Next 
			Next 
			
			For xi = 0 To MessageDataMax
				MessageData(FloorReplacement_SetNum_2, xi) = MessageData(FloorReplacement_SetNum_1, xi)
				MessageDataXY(FloorReplacement_SetNum_2, xi, 0) = MessageDataXY(FloorReplacement_SetNum_1, xi, 0)
				MessageDataXY(FloorReplacement_SetNum_2, xi, 1) = MessageDataXY(FloorReplacement_SetNum_1, xi, 1)
			Next 
			
			' If the source still carries its own default label, the target gets its own default
			' instead. For example, with set_lng 1, copying source 0 named 'Floor 1' to floor 2
			' gives 'Floor 3'. A custom name is copied, so both floors then share it.
			Select Case set_lng
				Case 1
					FromMapName = "Floor " & FloorReplacement_SetNum_1 + 1
				Case Else
					FromMapName = FloorReplacement_SetNum_1 + 1 & "階"
			End Select
			
			If FromMapName = FloorName(FloorReplacement_SetNum_1) Then
				Select Case set_lng
					Case 1
						FloorName(FloorReplacement_SetNum_2) = "Floor " & FloorReplacement_SetNum_2 + 1
					Case Else
						FloorName(FloorReplacement_SetNum_2) = FloorReplacement_SetNum_2 + 1 & "階"
				End Select
			Else
				FloorName(FloorReplacement_SetNum_2) = FloorName(FloorReplacement_SetNum_1)
			End If
			Floor_OutsideFile_Name(FloorReplacement_SetNum_2) = Floor_OutsideFile_Name(FloorReplacement_SetNum_1)
			FloorCenterCorrection(FloorReplacement_SetNum_2, 0) = FloorCenterCorrection(FloorReplacement_SetNum_1, 0)
			FloorCenterCorrection(FloorReplacement_SetNum_2, 1) = FloorCenterCorrection(FloorReplacement_SetNum_1, 1)
			Floor_XY_Type(FloorReplacement_SetNum_2) = Floor_XY_Type(FloorReplacement_SetNum_1)
			FloorOffset(FloorReplacement_SetNum_2, 0) = FloorOffset(FloorReplacement_SetNum_1, 0)
			FloorOffset(FloorReplacement_SetNum_2, 1) = FloorOffset(FloorReplacement_SetNum_1, 1)
			
			' The target's old content is replaced, so a current position on it is cleared. A
			' position on the source floor stays.
			If NowPos_Floor = FloorReplacement_SetNum_2 Then
				NowPos_X = 9999
				NowPos_Y = 9999
				NowPos_Floor = 0
				NowPos_PrintSw = False
				NowPos_Muki = 0
			End If
			
			' MessageIndex_Set and Undo_input run while now_floor is still the target. now_floor
			' is then returned to SetNum_0 before the mode reset and FloorChange_After.
			MessageIndex_Set()
			Call Undo_input()
			
			now_floor = FloorReplacement_SetNum_0
			ControlMode_TypeDefaultSet()
			
			Call FloorChange_After(False)
			
		End If
	End Sub
	
	Private Sub Floor_CopyToFloor_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Floor_CopyToFloor_Btn.Click
		Floor_CopyToFloor()
	End Sub
	
	'指定した階のデータをクリア
	
	Private Sub Floor_Ini()
		Dim msgboxrtn As Integer
		
		Dim xi As Integer
		Dim yi As Integer
		
		'MapXY_Max = 配置範囲－１(0～MapXY_Max)
		'やり方色々ありますが、とりあえず総当たりで...
		Select Case set_lng
			Case 1
				msgboxrtn = System.Windows.Forms.MessageBox.Show(lng_text(text_floor_clear_1) & (now_floor + 1).ToString & "." & vbCrLf & vbCrLf & lng_text(text_floor) & (now_floor + 1).ToString & lng_text(text_floor_clear_2), lng_text(text_Notice), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2)
				If msgboxrtn = System.Windows.Forms.DialogResult.No Then Return
			Case Else
				msgboxrtn = System.Windows.Forms.MessageBox.Show(lng_text(text_floor) & (now_floor + 1).ToString & " の内容を消去します。" & vbCrLf & vbCrLf & lng_text(text_floor) & (now_floor + 1).ToString & " の内容は失われますが、消去しますか？", lng_text(text_Notice), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2)
				If msgboxrtn = System.Windows.Forms.DialogResult.No Then Return
		End Select
		
		' Every per-floor array of now_floor is reset, using the same loop bounds as the copy
		' code. Walls and tiles become zero, text and messages become empty with 9999 positions,
		' and the name, outside file name and placement settings get their defaults.
		For xi = 0 To MapXY_Max
			For yi = 0 To (MapXY_Max + 1)
				mapdata_kabe_tate(now_floor, xi, yi) = 0
			Next 
		Next 
		For xi = 0 To MapXY_Max + 1
			For yi = 0 To MapXY_Max
				mapdata_kabe_yoko(now_floor, xi, yi) = 0
			Next 
		Next 
		
		For xi = 0 To MapXY_Max
			For yi = 0 To MapXY_Max
				mapdata_yuka(now_floor, xi, yi) = 0
			Next 
		Next 
		For xi = 0 To MapXY_Max
			For yi = 0 To MapXY_Max
				mapdata_Space(now_floor, xi, yi) = 0
			Next 
		Next 
		For xi = 0 To MapXY_Max
			For yi = 0 To MapXY_Max
				mapdata_Object(now_floor, xi, yi) = 0
			Next 
		Next 
		For xi = 0 To MapXY_Max
			For yi = 0 To MapXY_Max
				mapdata_moji(now_floor, xi, yi) = ""
			Next 
		Next 
		
		For yi = 0 To MessageDataMax
			MessageData(now_floor, yi) = ""
			MessageDataXY(now_floor, yi, 0) = 9999
			MessageDataXY(now_floor, yi, 1) = 9999
		Next 
		' The name is reset to the default label whatever it held before, even a custom one.
		Select Case set_lng
			Case 1
				FloorName(now_floor) = "Floor " & now_floor + 1
			Case Else
				FloorName(now_floor) = now_floor + 1 & "階"
		End Select
		Floor_OutsideFile_Name(now_floor) = "Non"
		FloorCenterCorrection(now_floor, 0) = 0
		FloorCenterCorrection(now_floor, 1) = 0
		Floor_XY_Type(now_floor) = 0
		FloorOffset(now_floor, 0) = 0
		FloorOffset(now_floor, 1) = 0
		
		' A current position on the cleared floor is dropped, using the same values as the other
		' commands.
		If NowPos_Floor = now_floor Then
			NowPos_X = 9999
			NowPos_Y = 9999
			NowPos_Floor = 0
			NowPos_PrintSw = False
			NowPos_Muki = 0
		End If
		
		' Unlike swap and insert/delete, this path redraws with MapName_Print and MapScreen_Print
		' instead of FloorChange_After, and calls Undo_input without Undo_ini.
		ControlMode_TypeDefaultSet()
		MessageIndex_Set()
		MapName_Print()
		MapScreen_Print(-255, -1, -1, -1, 0)
		Undo_input()
		
	End Sub
	
	Private Sub Floor_Ini_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Floor_Ini_Btn.Click
		Floor_Ini()
	End Sub
	
	Private Sub NowPos_MoveBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NowPos_MoveBtn.Click
		MapPos_Set_NowPos(0)
	End Sub
	
End Class
