' Handles the map editor's file menu (new, open, save, save as), undo and redo, the item palette
' beside the map, and moving the whole current floor of map data one cell at a time with
' wrap-around. It also has string helpers that split "name = value" lines and file paths, which
' accept both "\" and "/" as separators. All methods share the form's state: now_floor, map_max_x
' and map_max_y select the cells touched, now_FileName and the DataChange_chk/new_map_chk flags
' decide whether to prompt or save, and now_ItemMode with ItemList_SelectPartsPrintPos fixes where
' the palette's selection box is drawn. Every whole-map change follows one order: change the data,
' repair the wrap-around edge walls, redraw with MapScreen_Print, then record an undo step.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '規定値

    '他言語対応
    'Language.txtと一致(列)
    '------------

    'マップデータ
    '----------

    'マップタイル編集用

    'アイテムリスト
    '---------

    '現在位置
    '-------- 

    '履歴機能用
    '-----------

    'レイヤー制御

    '操作モードPut

    '작업 중 아이템의 종류
    '0 壁, 1 床, 2 空間, 3 上に置けるもの

    '作業中のアイテムの番号

    '現在の表示中のアイテムリストページ

    'アイテムリストの１列の配置
    'Sukimaは隙間の長さ

    'アイテムリストで選択中のアイテム種類

    'アイテムリストの選択中の番号

    'アイテムリストの最大ページ数

#Region "イベント生成"

    '画面下部左側のテキスト表示

#End Region

#Region "マップデータの連続語をつめる"

    ''' <summary>
    ''' 配列の空白データを詰め、末尾に空白データを補完する
    ''' </summary>
    Friend Sub MessageTsume()
        ' Works on now_floor only and keeps message order: with entries "a", "", "b" the result is
        ' "a", "b", "", and each coordinate pair moves with its text. In VB, Nothing compares
        ' equal to "", so Nothing entries are dropped as well.
        Dim i As Integer
        Dim ic As Integer
        ' Declared with upper bound MessageDataMax, so indices 0 to MessageDataMax match the loops
        ' below, which run to Lxy.
        Dim hozon_MessageData(MessageDataMax) As String
        Dim hozon_MessageDataXY(MessageDataMax, 1) As Integer
        Dim Lxy As Integer
        Lxy = MessageDataMax
        For i = 0 To Lxy
            hozon_MessageDataXY(i, 0) = MessageDataXY(now_floor, i, 0)
            hozon_MessageDataXY(i, 1) = MessageDataXY(now_floor, i, 1)
            hozon_MessageData(i) = MessageData(now_floor, i)
        Next
        ' Every slot is cleared first because ic never runs ahead of i. Slots after the last kept
        ' entry would otherwise keep their old text; cleared slots get 9999 coordinates.
        For i = 0 To Lxy
            MessageDataXY(now_floor, i, 0) = 9999
            MessageDataXY(now_floor, i, 1) = 9999
            MessageData(now_floor, i) = ""
        Next
        ic = 0
        For i = 0 To Lxy
            If hozon_MessageData(i) <> "" Then
                MessageDataXY(now_floor, ic, 0) = hozon_MessageDataXY(i, 0)
                MessageDataXY(now_floor, ic, 1) = hozon_MessageDataXY(i, 1)
                MessageData(now_floor, ic) = hozon_MessageData(i)
                ic += 1
            End If
        Next
    End Sub

#End Region

#Region "ファイル構成調査"
    'Strの" = "より前の部分を返す(見つからない場合はNothing)
    Private Function FileData_Name_clip(ByVal Str As String, ByVal sw As Boolean) As String
        ' The separator must be exactly space, equals, space: "Name = Foo" gives "Name", and
        ' "Name=Foo" gives Nothing. A Nothing Str throws inside Try and also returns Nothing.
        Dim i As Integer
        Try
            ' Only the first " = " counts, so "a = b = c" gives the name "a".
            i = Str.IndexOf(" = ")
            If i = -1 Then
                Str = Nothing
                Exit Try
            End If
            Str = Str.Substring(0, i)
            If sw = True Then Str = Str.Trim
        Catch
            Str = Nothing
        End Try
        Return Str
    End Function

    'Strの" = "より後ろの部分を返す(見つからない場合はNothing)
    Private Function FileData_Data_clip(ByVal Str As String, ByVal sw As Boolean) As String
        Dim i As Integer
        Dim Lxy As Integer

        Try
            i = Str.IndexOf(" = ")
            If i = -1 Then
                Str = Nothing
                Exit Try
            End If
            ' For "Name = Foo", i is 4 and the length is 10, so Lxy = 10 - 4 - 3 = 3 and the text
            ' from index 7 is "Foo". "a = b = c" gives "b = c", and a line ending in " = " gives
            ' "".
            Lxy = Str.Length - i - 3
            i = i + 3
            Str = Str.Substring(i, Lxy)
            If sw = True Then Str = Str.Trim
        Catch
            Str = Nothing
        End Try
        Return Str
    End Function

    ''' <summary>
    ''' Keeps the trailing separator (\ or /): "C:\Maps\a.map" gives "C:\Maps\". With no separator the
    ''' result is Nothing.
    ''' </summary>
    Friend Function FileName_Directory_clip(Str As String) As String
        Dim i As Integer
        Try
            ' The last separator of either kind wins, so Windows paths, Mono paths and mixed ones
            ' such as "C:\a/b.map" all split at the final one.
            i = Str.LastIndexOfAny({"\"c, "/"c})
            If i = -1 Then
                Str = Nothing
                Exit Try
            End If
            Str = Str.Substring(0, i + 1)
        Catch
            Str = Nothing
        End Try
        Return Str
    End Function

    ''' <summary>
    ''' "C:\Maps\a.map" gives "a.map", a path ending in a separator (\ or /) gives "", and no separator
    ''' gives Nothing.
    ''' </summary>
    Friend Function FileName_Filename_clip(Str As String) As String
        Dim i As Integer
        Dim ii As Integer
        Try
            i = Str.LastIndexOfAny({"\"c, "/"c})
            If i = -1 Then
                Str = Nothing
                Exit Try
            End If
            ' For "C:\Maps\a.map", the length is 13 and i is 7, so ii = 13 - 7 - 1 = 5 and
            ' Substring(8, 5) is "a.map".
            ii = Str.Length
            ii = ii - i - 1
            Str = Str.Substring(i + 1, ii)
        Catch
            Str = Nothing
        End Try
        Return Str
    End Function

    ''' <summary>
    ''' Cuts off everything from the last dot: "C:\Maps\a.map" gives "C:\Maps\a", and no dot gives
    ''' Nothing. The dot is searched in the whole string, so a dot in a folder name counts when the
    ''' file name has none.
    ''' </summary>
    Private Function FileSave_Filename_clip(Str As String) As String
        Dim i As Integer
        Try
            i = Str.LastIndexOf(".")
            If i = -1 Then
                Str = Nothing
                Exit Try
            End If
            Str = Str.Substring(0, i)
        Catch
            Str = Nothing
        End Try
        Return Str
    End Function

    'フルパスのファイル名から外部パスを除去する
    Private Function OutSideFilePath_FileName_clip(ByVal Str As String, DirName As String) As String
        Dim dName As String
        Dim i As Integer
        Dim ii As Integer
        dName = My.Application.Info.DirectoryPath & DirName
        Try
            ' The first dName.Length characters are dropped: with the application folder C:\App
            ' and DirName "\MapData\", "C:\App\MapData\a.map" gives "a.map". If dName is not
            ' found, the result is Nothing. Under Mono the folders in Str are split by "/", so
            ' DirName "\html\" is looked for as "/html/" too.
            If Str.IndexOf(dName) = -1 Then dName = My.Application.Info.DirectoryPath & DirName.Replace("\", "/")
            If Str.IndexOf(dName) = -1 Then
                Str = Nothing
                Exit Try
            End If
            i = Str.Length
            ii = dName.Length
            i = i - ii
            Str = Str.Substring(ii, i)
        Catch
            Str = Nothing
        End Try
        Return Str
    End Function

    ''' <summary>
    ''' Undoes OutSideFilePath_FileName_clip(Str, ""): a path kept relative to the application folder
    ''' starts with that folder's separator, "\" on Windows and "/" under Mono. "\..." is always
    ''' relative; "/..." only when the file is found under the application folder and not as written,
    ''' since it may also be a full Unix path.
    ''' </summary>
    Friend Function OutSideFilePath_FullName(ByVal Str As String) As String
        ' In VB, Str = "" is also true for Nothing, so both come back unchanged.
        If Str = "" Then Return Str
        If Str.StartsWith("\") Then Return My.Application.Info.DirectoryPath & Str
        If Str.StartsWith("/") AndAlso Not System.IO.File.Exists(Str) AndAlso
           System.IO.File.Exists(My.Application.Info.DirectoryPath & Str) Then
            Return My.Application.Info.DirectoryPath & Str
        End If
        Return Str
    End Function

#End Region

#Region "ファイル操作"

    Private Sub 名前を付けて保存AToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 名前を付けて保存AToolStripMenuItem.Click
        Dim sfd As New SaveFileDialog()
        Dim fName As String
        ' The suggested name is only the file part of the current path. A map never saved gets
        ' "MapData".
        If now_FileName = "" Then
            fName = "MapData"
        Else
            fName = FileName_Filename_clip(now_FileName)
        End If
        sfd.Title = lng_text(text_Save_mapdata)
        sfd.FileName = fName
        sfd.FilterIndex = 1
        sfd.Filter = lng_text(text_mapdata) & "(*.map)|*.map"
        sfd.InitialDirectory = My.Application.Info.DirectoryPath & "/MapData/"
        If sfd.ShowDialog() = DialogResult.OK Then
            ' now_FileName and the title change only when MapData_Save returns True. A failed
            ' write keeps the old name for the next plain Save.
            If MapData_Save(sfd.FileName) Then
                now_FileName = sfd.FileName
                MainForm_Title_Set()
            End If
        End If
        sfd.Dispose()
    End Sub

    Private Sub マップデータを開くToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles マップデータを開くToolStripMenuItem.Click
        Dim ofd As New OpenFileDialog()
        ' The prompt appears only for edits made after a load or save, not for a fresh map from
        ' New. The default button is No, and No leaves before the dialog opens.
        If DataChange_chk = True And new_map_chk = False Then
            If MessageBox.Show(lng_text(text_map_data_changed) & vbCrLf & vbCrLf & lng_text(text_discard_current_data), lng_text(text_Notice), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Exit Sub
            End If
        End If
        ofd.Title = lng_text(text_Open_mapdata)
        ofd.FileName = ""
        ofd.FilterIndex = 1
        ofd.Filter = lng_text(text_mapdata) & "(*.map)|*.map"
        ofd.InitialDirectory = My.Application.Info.DirectoryPath & "/MapData/"
        If ofd.ShowDialog() = DialogResult.OK Then
            ' The file name, title and start/end marks change only after a successful load.
            If MapData_Load(ofd.FileName) Then
                now_FileName = ofd.FileName
                MainForm_Title_Set()
                StartOrEnd_Clear()
            End If
            ' These run after any OK in the dialog, even when the load failed.
            ControlMode_PutSet()
            If MapMove_Sw = True Then MapMove_Cancel()
        End If
        ofd.Dispose()
    End Sub

    Private Sub マップデータを保存SToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles マップデータを保存SToolStripMenuItem.Click
        Dim sfd As New SaveFileDialog()
        ' With no file yet, this acts like Save As with the name "MapData". Otherwise it writes
        ' straight to now_FileName without a dialog and ignores MapData_Save's result. The dialog
        ' object is disposed in both branches.
        If now_FileName = "" Then
            sfd.Title = lng_text(text_Save_mapdata)
            sfd.FileName = "MapData"
            sfd.FilterIndex = 1
            sfd.Filter = lng_text(text_mapdata) & "(*.map)|*.map"
            sfd.InitialDirectory = My.Application.Info.DirectoryPath & "/MapData/"
            If sfd.ShowDialog() = DialogResult.OK Then
                If MapData_Save(sfd.FileName) Then
                    now_FileName = sfd.FileName
                    MainForm_Title_Set()
                End If
            End If
            sfd.Dispose()
        Else
            MapData_Save(now_FileName)
            sfd.Dispose()
        End If
    End Sub

#End Region

#Region "ItemList制御"
    '選択四角の描写、sw=True(赤い四角、並べ替えモード時は緑の四角), False(四角を消す)
    Private Sub ItemList_SelectBox_Draw(ByVal sw As Boolean)
        ' Draws into the ItemList bitmap and then invalidates it. Erasing paints the same 18x18
        ' square in the list's back colour, so it must run while now_ItemMode and
        ' ItemList_SelectPartsPrintPos still hold the values used to draw. A now_ItemMode outside
        ' 0 to 3 draws nothing.
        Dim r As Integer
        Dim sk As Integer
        Dim pen As Pen
        If sw = True And ItemList_RearrangementMode = False Then
            pen = New Pen(Color.Red)
        ElseIf sw = True And ItemList_RearrangementMode = True Then
            pen = New Pen(Color.Green)
        Else
            pen = New Pen(ItemList.BackColor)
        End If
        '隙間の長さが太さMax5になってる
        sk = ItemList_Sukima
        ' The gap between rows sets the pen width, capped at 5: a gap of 8 gives 5, a gap of 3
        ' gives 3.
        If sk > 5 Then sk = 5
        pen.Width = sk
        Dim g As Graphics = Graphics.FromImage(ItemList.Image)
        r = 18
        ' Each item kind has its own column, ItemList_KabeX, YukaX, SpaceX or ObjectX. The row's y
        ' comes from ItemList_PrintY at the printed position, moved up by the gap and one pixel.
        Select Case now_ItemMode
            Case 0
                g.DrawRectangle(pen, ItemList_KabeX - 1, ItemList_PrintY(ItemList_SelectPartsPrintPos) - 1 - ItemList_Sukima, r, r)
            Case 1
                g.DrawRectangle(pen, ItemList_YukaX - 1, ItemList_PrintY(ItemList_SelectPartsPrintPos) - 1 - ItemList_Sukima, r, r)
            Case 2
                g.DrawRectangle(pen, ItemList_SpaceX - 1, ItemList_PrintY(ItemList_SelectPartsPrintPos) - 1 - ItemList_Sukima, r, r)
            Case 3
                g.DrawRectangle(pen, ItemList_ObjectX - 1, ItemList_PrintY(ItemList_SelectPartsPrintPos) - 1 - ItemList_Sukima, r, r)
        End Select
        pen.Dispose()
        g.Dispose()
        ItemList.Invalidate()
    End Sub

    Private Sub ItemList_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ItemList.MouseDown
        If e.Button = MouseButtons.Left Then
            '左クリック
            If ItemList_SelectItem <> 255 Then
                ' Erased before now_ItemMode and ItemList_SelectPartsPrintPos change, because the
                ' erase reuses those values to find the old box.
                ItemList_SelectBox_Draw(False)
                now_ItemMode = ItemList_SelectItem
                now_ItemNumber = ItemList_SelectNumber
                Select Case ItemList_SelectItem
                    Case 0
                        now_ItemMode = 0
                        now_ItemNumber = ItemList_SelectNumber
                        ItemList_SelectPartsPrintPos = ItemList_SelectPos
                    Case 1
                        now_ItemMode = 1
                        now_ItemNumber = ItemList_SelectNumber
                        ItemList_SelectPartsPrintPos = ItemList_SelectPos
                        ' Picking a floor, space or object item switches that layer's display on
                        ' if it was off and redraws the whole map. Wall items (case 0) change no
                        ' display switch.
                        If YukaPrintSw = False Then
                            YukaPrintSw = True
                            MapScreen_Print(-255, -1, -1, -1, 0)
                        End If
                    Case 2
                        now_ItemMode = 2
                        now_ItemNumber = ItemList_SelectNumber
                        ItemList_SelectPartsPrintPos = ItemList_SelectPos
                        If SpacePrintSw = False Then
                            SpacePrintSw = True
                            MapScreen_Print(-255, -1, -1, -1, 0)
                        End If
                    Case 3
                        now_ItemMode = 3
                        now_ItemNumber = ItemList_SelectNumber
                        ItemList_SelectPartsPrintPos = ItemList_SelectPos
                        If ObjectPrintSw = False Then
                            ObjectPrintSw = True
                            MapScreen_Print(-255, -1, -1, -1, 0)
                        End If
                End Select
                ItemList_SelectBox_Draw(True)
                SelectPartsChangeAfter()
            End If
        ElseIf e.Button = MouseButtons.Right Then
            '右クリック
            If ItemList_RearrangementMode = False Then
                If ItemList_SelectItem <> 255 Then
                    If now_ItemMode = ItemList_SelectItem And now_ItemNumber = ItemList_SelectNumber Then
                        ItemList_RearrangementModeChange(True)
                    End If
                End If
            Else
                ItemList_RearrangementModeChange(False)
            End If
        End If
    End Sub

    Private Sub ItemList_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ItemList.MouseMove
        ItemList_NamePrint(e.X, e.Y)
    End Sub

    Private Sub ItemList_Paint()
        ItemList_SelectBox_Draw(False)
        ItemList_Page_ChangeAfter()
    End Sub

    'アイテムリストのページ切り替え
    Private Sub ItemList_PageUp()
        ' The box is erased before the page changes, while its position still refers to the old
        ' page.
        ItemList_SelectBox_Draw(False)
        now_ItemModeList_Page += 1
        ' Pages wrap around: past ItemList_Page_Max comes 0.
        If now_ItemModeList_Page > ItemList_Page_Max Then now_ItemModeList_Page = 0
        ItemList_Page_ChangeAfter()
    End Sub

    Private Sub ItemList_PageDown()
        now_ItemModeList_Page -= 1
        ' Going back from page 0 wraps to ItemList_Page_Max.
        If now_ItemModeList_Page < 0 Then now_ItemModeList_Page = ItemList_Page_Max
        ItemList_Page_ChangeAfter()
    End Sub

    Private Sub ItemList_PageUp_btn_Click(sender As Object, e As EventArgs) Handles ItemList_PageUp_btn.Click
        ItemList_PageUp()
    End Sub

    Private Sub ItemList_PageUp_btn_DoubleClick(sender As Object, e As EventArgs) Handles ItemList_PageUp_btn.DoubleClick
        ItemList_PageUp()
    End Sub

    Private Sub ItemList_PageDown_btn_Click(sender As Object, e As EventArgs) Handles ItemList_PageDown_btn.Click
        ItemList_PageDown()
    End Sub

    Private Sub ItemList_PageDown_btn_DoubleClick(sender As Object, e As EventArgs) Handles ItemList_PageDown_btn.DoubleClick
        ItemList_PageDown()
    End Sub

#End Region

#Region "ControlMode制御"

    '操作モードPut設定
    Private Sub ControlMode_PutSet()
        ' The highlight is erased while now_ControlMode still holds the old mode, then drawn again
        ' for Put. The mode change also clears the message board and turns part-shift mode off.
        ControlSelectList_Draw(False)
        now_ControlMode = ControlMode_Put
        ControlSelectList_Draw(True)
        MessageBoard.Text = ""
        ControlMode_Default()
        PartsShiftMode_sw = False
    End Sub

#End Region

#Region "新規作成・取り消し"

    Private Sub 新規作成ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 新規作成ToolStripMenuItem.Click
        ' Same discard prompt as opening a file. Answering No leaves the current map untouched.
        If DataChange_chk = True And new_map_chk = False Then
            If MessageBox.Show(lng_text(text_map_data_changed) & vbCrLf & vbCrLf & lng_text(text_discard_current_data), lng_text(text_Notice), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Exit Sub
            End If
        End If
        ' Any map move in progress is cancelled and the position and marks are cleared before the
        ' data is erased. The empty map is then drawn and recorded as the first step of a fresh
        ' undo history.
        If MapMove_Sw = True Then MapMove_Cancel()
        NowPos_Clear()
        StartOrEnd_Clear()
        ControlMode_PutSet()
        MapData_AllErases()
        MapScreen_Print(-255, -1, -1, -1, 0)
        If map_XY_Type_Center = True Then FloorCenterCorrection_Print()
        Undo_ini()
        Undo_input()
        MainForm_Title_Set()
        MapName_Print()
        ' Set last, so the discard prompt is skipped until the new map is edited and
        ' DataChange_chk becomes True again.
        new_map_chk = True
        DataChange_chk = False
    End Sub

    Private Sub 取り消しToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 取り消しToolStripMenuItem.Click
        ' Undo_Pos counts steps back from the newest. Undo goes one step further only while it is
        ' below Undo_hoji; with both at 3, undo does nothing. Redo moves back toward 0.
        If Undo_Pos < Undo_hoji Then
            Undo_output(Undo_Pos + 1)
        End If
    End Sub

    Private Sub 取り消しを戻すRToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles 取り消しを戻すRToolStripMenuItem.Click
        If Undo_Pos > 0 Then
            Undo_output(Undo_Pos - 1)
        End If
    End Sub

#End Region

#Region "マップデータ移動"

    'Di=方向(テンキー配置), PosX/PosY=マウス位置
    Private Sub MapData_SHIFT(Di As Integer, PosX As Long, PosY As Long)
        ' Both divisions are integer divisions, so the edge band is a ninth of the screen: a width
        ' of 600 gives 600 \ 3 = 200, then 200 \ 3 = 66 pixels.
        Dim edgeX As Integer = MapScreen.Width \ 3 \ 3
        Dim edgeY As Integer = MapScreen.Height \ 3 \ 3
        Dim sn As Integer
        Dim sn_Edge As Integer
        ' Both branches give 1, so sn is 1 in every case and every shift moves the data one cell.
        If map_max_x < 10 Or map_max_y < 10 Then
            sn_Edge = 1
        Else
            sn_Edge = 1
        End If
        Dim moveX As Integer = 9999
        Dim moveY As Integer = 9999
        ' Codes 1, 2 and 3 move the data with SHIFT_Up and a negative y step. Codes 7, 8 and 9 use
        ' SHIFT_Down and a positive y step. Codes 4 and 6 move only along x. Any other code moves
        ' no data but still repairs, redraws and records an undo step.
        Select Case Di
            Case 1
                If PosX <= edgeX Or PosY <= edgeY Then
                    sn = sn_Edge
                Else
                    sn = 1
                End If
                moveX = sn * -1
                moveY = sn * -1
                MapData_SHIFT_Left(sn)
                MapData_SHIFT_Up(sn)
            Case 2
                If PosY <= edgeY Then
                    sn = sn_Edge
                Else
                    sn = 1
                End If
                moveX = 0
                moveY = sn * -1
                MapData_SHIFT_Up(sn)
            Case 3
                If PosX >= MapScreen.Width - edgeX Or PosY <= edgeY Then
                    sn = sn_Edge
                Else
                    sn = 1
                End If
                moveX = sn
                moveY = sn * -1
                MapData_SHIFT_Right(sn)
                MapData_SHIFT_Up(sn)
            Case 4
                If PosX <= edgeX Then
                    sn = sn_Edge
                Else
                    sn = 1
                End If
                moveX = sn * -1
                moveY = 0
                MapData_SHIFT_Left(sn)
            Case 6
                If PosX >= MapScreen.Width - edgeX Then
                    sn = sn_Edge
                Else
                    sn = 1
                End If
                moveX = sn
                moveY = 0
                MapData_SHIFT_Right(sn)
            Case 7
                If PosX <= edgeX Or PosY >= MapScreen.Height - edgeY Then
                    sn = sn_Edge
                Else
                    sn = 1
                End If
                moveX = sn * -1
                moveY = sn
                MapData_SHIFT_Left(sn)
                MapData_SHIFT_Down(sn)
            Case 8
                If PosY >= MapScreen.Height - edgeY Then
                    sn = sn_Edge
                Else
                    sn = 1
                End If
                moveX = 0
                moveY = sn
                MapData_SHIFT_Down(sn)
            Case 9
                If PosX >= MapScreen.Width - edgeX Or PosY >= MapScreen.Height - edgeY Then
                    sn = sn_Edge
                Else
                    sn = 1
                End If
                moveX = sn
                moveY = sn
                MapData_SHIFT_Right(sn)
                MapData_SHIFT_Down(sn)
        End Select
        ' The current position follows the data and wraps around. With map_max_x = 19, x 0 moved
        ' by -1 becomes 19 + 1 - 1 = 19, and x 19 moved by +1 becomes 20 - 19 - 1 = 0. Nothing
        ' changes while NowPos_X is 9999 or no case matched.
        If Not NowPos_X = 9999 And Not moveX = 9999 Then
            NowPos_X = NowPos_X + moveX
            NowPos_Y = NowPos_Y + moveY
            If NowPos_X < 0 Then NowPos_X = map_max_x + 1 + NowPos_X
            If NowPos_X > map_max_x Then NowPos_X = NowPos_X - map_max_x - 1
            If NowPos_Y < 0 Then NowPos_Y = map_max_y + 1 + NowPos_Y
            If NowPos_Y > map_max_y Then NowPos_Y = NowPos_Y - map_max_y - 1
        End If
        ' The edge walls are repaired before the redraw, and the undo snapshot is taken last so it
        ' holds the moved data.
        MapLoop_Hosei()
        MapScreen_Print(-255, -1, -1, -1, 0)
        Undo_input()
    End Sub

    'ループ用の端の壁データを補正する
    Private Sub MapLoop_Hosei()
        ' Column map_max_x + 1 of the vertical walls is always a copy of column 0, so the right
        ' edge equals the left edge.
        Dim i As Integer
        For i = 0 To map_max_y
            mapdata_kabe_tate(now_floor, i, map_max_x + 1) = mapdata_kabe_tate(now_floor, i, 0)
        Next
        ' Which horizontal edge row is the source depends on map_XY_Type. When True, row 0 is
        ' copied from row map_max_y + 1; otherwise row map_max_y + 1 is copied from row 0.
        If map_XY_Type = True Then
            For i = 0 To map_max_x
                mapdata_kabe_yoko(now_floor, 0, i) = mapdata_kabe_yoko(now_floor, map_max_y + 1, i)
            Next
        Else
            For i = 0 To map_max_x
                mapdata_kabe_yoko(now_floor, map_max_y + 1, i) = mapdata_kabe_yoko(now_floor, 0, i)
            Next
        End If
    End Sub

    Private Sub MapData_SHIFT_Up(sn As Integer)
        ' Every layer of the floor is copied first, so moving rows never overwrites a source row
        ' that is still to be read. The buffers are sized to MapXY_Max so any map size fits, but
        ' only the 0 to map_max ranges are used.
        Dim hozon_kabe_tate(MapXY_Max, MapXY_Max + 1) As Byte
        Dim hozon_kabe_yoko(MapXY_Max + 1, MapXY_Max) As Byte
        Dim hozon_yuka(MapXY_Max, MapXY_Max) As Byte
        Dim hozon_Space(MapXY_Max, MapXY_Max) As Byte
        Dim hozon_Object(MapXY_Max, MapXY_Max) As Byte
        Dim hozon_moji(MapXY_Max, MapXY_Max) As String
        Dim hozon_MessageIndex(MapXY_Max, MapXY_Max) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        For i = 0 To map_max_y
            For j = 0 To map_max_x + 1
                hozon_kabe_tate(i, j) = mapdata_kabe_tate(now_floor, i, j)
            Next
        Next
        For i = 0 To map_max_y + 1
            For j = 0 To map_max_x
                hozon_kabe_yoko(i, j) = mapdata_kabe_yoko(now_floor, i, j)
            Next
        Next
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                hozon_yuka(i, j) = mapdata_yuka(now_floor, i, j)
            Next
        Next
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                hozon_Space(i, j) = mapdata_Space(now_floor, i, j)
            Next
        Next
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                hozon_Object(i, j) = mapdata_Object(now_floor, i, j)
            Next
        Next
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                hozon_moji(i, j) = mapdata_moji(now_floor, i, j)
            Next
        Next
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                hozon_MessageIndex(i, j) = MessageIndex(now_floor, i, j)
            Next
        Next
        ' Only columns 0 to map_max_x move. The extra column map_max_x + 1 is set again from
        ' column 0 by MapLoop_Hosei after the shift. With map_max_y = 9 and sn = 1, row 0 wraps to
        ' row 9 and row 5 goes to row 4.
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                k = i - sn
                If k < 0 Then k = map_max_y + k + 1
                mapdata_kabe_tate(now_floor, k, j) = hozon_kabe_tate(i, j)
            Next
        Next
        ' With map_Loop_Type, horizontal-wall rows 1 to map_max_y + 1 move, so with map_max_y = 9,
        ' row 10 lands in row 9 and row 1 in row 0. Otherwise rows 0 to 9 move and row 0 wraps to
        ' row 9. Both branches then copy row 0 into row 10.
        If map_Loop_Type = True Then
            For i = 1 To map_max_y + 1
                For j = 0 To map_max_x
                    k = i - sn
                    If k < 0 Then k = map_max_y + 1 + k
                    mapdata_kabe_yoko(now_floor, k, j) = hozon_kabe_yoko(i, j)
                Next
            Next
            For i = 0 To map_max_x
                mapdata_kabe_yoko(now_floor, map_max_y + 1, i) = mapdata_kabe_yoko(now_floor, 0, i)
            Next
        Else
            For i = 0 To map_max_y
                For j = 0 To map_max_x
                    k = i - sn
                    If k < 0 Then k = map_max_y + 1 + k
                    mapdata_kabe_yoko(now_floor, k, j) = hozon_kabe_yoko(i, j)
                Next
            Next
            For i = 0 To map_max_x
                mapdata_kabe_yoko(now_floor, map_max_y + 1, i) = mapdata_kabe_yoko(now_floor, 0, i)
            Next
        End If
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                k = i - sn
                If k < 0 Then k = map_max_y + k + 1
                mapdata_yuka(now_floor, k, j) = hozon_yuka(i, j)
                mapdata_Space(now_floor, k, j) = hozon_Space(i, j)
                mapdata_Object(now_floor, k, j) = hozon_Object(i, j)
                mapdata_moji(now_floor, k, j) = hozon_moji(i, j)
                MessageIndex(now_floor, k, j) = hozon_MessageIndex(i, j)
            Next
        Next
        ' The message shift gets the same direction code 2 that MapData_SHIFT uses for its
        ' upward-only case.
        Message_SHIFT(sn, 2)
    End Sub

    Private Sub MapData_SHIFT_Down(sn As Integer)
        Dim hozon_kabe_tate(MapXY_Max, MapXY_Max + 1) As Byte
        Dim hozon_kabe_yoko(MapXY_Max + 1, MapXY_Max) As Byte
        Dim hozon_yuka(MapXY_Max, MapXY_Max) As Byte
        Dim hozon_Space(MapXY_Max, MapXY_Max) As Byte
        Dim hozon_Object(MapXY_Max, MapXY_Max) As Byte
        Dim hozon_moji(MapXY_Max, MapXY_Max) As String
        Dim hozon_MessageIndex(MapXY_Max, MapXY_Max) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        For i = 0 To map_max_y
            For j = 0 To map_max_x + 1
                hozon_kabe_tate(i, j) = mapdata_kabe_tate(now_floor, i, j)
            Next
        Next
        For i = 0 To map_max_y + 1
            For j = 0 To map_max_x
                hozon_kabe_yoko(i, j) = mapdata_kabe_yoko(now_floor, i, j)
            Next
        Next
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                hozon_yuka(i, j) = mapdata_yuka(now_floor, i, j)
            Next
        Next
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                hozon_Space(i, j) = mapdata_Space(now_floor, i, j)
            Next
        Next
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                hozon_Object(i, j) = mapdata_Object(now_floor, i, j)
            Next
        Next
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                hozon_moji(i, j) = mapdata_moji(now_floor, i, j)
            Next
        Next
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                hozon_MessageIndex(i, j) = MessageIndex(now_floor, i, j)
            Next
        Next
        ' Unlike SHIFT_Up, this loop also moves the extra column map_max_x + 1 of the vertical
        ' walls.
        For i = 0 To map_max_y
            For j = 0 To map_max_x + 1
                k = i + sn
                If k > map_max_y Then k = k - map_max_y - 1
                mapdata_kabe_tate(now_floor, k, j) = hozon_kabe_tate(i, j)
            Next
        Next
        ' Rows wrap only past map_max_y + 1, so with map_max_y = 9 and sn = 1, row 9 goes to row
        ' 10 and row 0 to row 1. Nothing lands in row 0 until the copy below sets it from row 10,
        ' which is the old row 9.
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                k = i + sn
                If k > map_max_y + 1 Then k = k - (map_max_y + 1)
                mapdata_kabe_yoko(now_floor, k, j) = hozon_kabe_yoko(i, j)
            Next
        Next
        For i = 0 To map_max_x
            mapdata_kabe_yoko(now_floor, 0, i) = mapdata_kabe_yoko(now_floor, map_max_y + 1, i)
        Next
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                k = i + sn
                If k > map_max_y Then k = k - map_max_y - 1
                mapdata_yuka(now_floor, k, j) = hozon_yuka(i, j)
                mapdata_Space(now_floor, k, j) = hozon_Space(i, j)
                mapdata_Object(now_floor, k, j) = hozon_Object(i, j)
                mapdata_moji(now_floor, k, j) = hozon_moji(i, j)
                MessageIndex(now_floor, k, j) = hozon_MessageIndex(i, j)
            Next
        Next
        ' Direction code 8 matches the case in MapData_SHIFT that calls only SHIFT_Down.
        Message_SHIFT(sn, 8)
    End Sub

#End Region

End Class
