' Keeps this secondary view window in step with MainForm's current position and settings, redraws
' it only when the map data around that position changes, and exports the rendered view to an
' image file. A timer polls MainForm's position and snapshots the five View_mapdata_* grids, then
' calls Map_ViewData_Get and compares the fresh grids against the snapshot, calling
' Map_ViewDisplay only on a difference. Each settings drop-down writes its choice into MainForm's
' shared fields and then runs the reload and redraw steps that the setting needs. The on-screen
' arrow buttons forward clicks to MainForm's movement handlers, and KeyArrow_Set lays them out and
' paints them from a sprite sheet. Export goes through a save dialog and either saves ViewScreen
' directly or first composites it onto the frame image.
Partial Public Class ViewDisplayForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Copies MainForm's X, Y, floor and Muki into this form's View_Pos_* fields; the timer calls
    ''' it whenever any of the four differs.
    ''' </summary>
    Friend Sub MapView_PosSet()
        View_Pos_X = MainForm.NowPos_X
        View_Pos_Y = MainForm.NowPos_Y
        View_Pos_Floor = MainForm.NowPos_Floor
        View_Pos_Muki = MainForm.NowPos_Muki
    End Sub

    ''' <summary>
    ''' Does nothing until View_mapdata_GetChk is set. The kabe_tate grid is 5 by 6 (indices 0..4
    ''' and 0..5), one column wider than the other four 5 by 5 grids, and every loop below keeps
    ''' those bounds.
    ''' </summary>
    Private Sub UpdateChkTimer_Tick(sender As Object, e As EventArgs) Handles UpdateChkTimer.Tick
        Dim kabe_tate(4, 5) As Byte
        Dim kabe_yoko(4, 4) As Byte
        Dim yuka(4, 4) As Byte
        Dim Space(4, 4) As Byte
        Dim [Object](4, 4) As Byte
        If View_mapdata_GetChk Then
            If View_Pos_X <> MainForm.NowPos_X Or View_Pos_Y <> MainForm.NowPos_Y Or View_Pos_Floor <> MainForm.NowPos_Floor Or View_Pos_Muki <> MainForm.NowPos_Muki Then
                MapView_PosSet()
            End If

            ' The copies are taken before Map_ViewData_Get runs, so any change it makes to the
            ' View_mapdata_* arrays can be detected by comparing against them afterwards.
            For y As Integer = 0 To 4
                For x As Integer = 0 To 5
                    kabe_tate(y, x) = View_mapdata_kabe_tate(y, x)
                Next
            Next

            For y As Integer = 0 To 4
                For x As Integer = 0 To 4
                    kabe_yoko(y, x) = View_mapdata_kabe_yoko(y, x)
                Next
            Next

            For y As Integer = 0 To 4
                For x As Integer = 0 To 4
                    yuka(y, x) = View_mapdata_yuka(y, x)
                Next
            Next

            For y As Integer = 0 To 4
                For x As Integer = 0 To 4
                    Space(y, x) = View_mapdata_Space(y, x)
                Next
            Next

            For y As Integer = 0 To 4
                For x As Integer = 0 To 4
                    [Object](y, x) = View_mapdata_Object(y, x)
                Next
            Next
            ' ChkSw records whether a redraw is needed and stays False when every cell matches.
            Dim ChkSw As Boolean = False
            ' An X of 9999 skips the grid comparison entirely and always forces a redraw after
            ' MapView_PosSet_Leftcorner_Of_MapScreen.
            If MainForm.NowPos_X = 9999 Then
                ChkSw = True
                MapView_PosSet_Leftcorner_Of_MapScreen()
            Else
                ' After the refresh, the first differing cell in any grid jumps to ExitPoint. One
                ' difference is enough to redraw, so the remaining cells and grids are not
                ' checked.
                Map_ViewData_Get()
                For y As Integer = 0 To 4
                    For x As Integer = 0 To 5
                        If kabe_tate(y, x) <> View_mapdata_kabe_tate(y, x) Then
                            ChkSw = True
                            GoTo ExitPoint
                        End If
                    Next
                Next

                For y As Integer = 0 To 4
                    For x As Integer = 0 To 4
                        If kabe_yoko(y, x) <> View_mapdata_kabe_yoko(y, x) Then
                            ChkSw = True
                            GoTo ExitPoint
                        End If
                    Next
                Next

                For y As Integer = 0 To 4
                    For x As Integer = 0 To 4
                        If yuka(y, x) <> View_mapdata_yuka(y, x) Then
                            ChkSw = True
                            GoTo ExitPoint
                        End If
                    Next
                Next

                For y As Integer = 0 To 4
                    For x As Integer = 0 To 4
                        If Space(y, x) <> View_mapdata_Space(y, x) Then
                            ChkSw = True
                            GoTo ExitPoint
                        End If
                    Next
                Next

                For y As Integer = 0 To 4
                    For x As Integer = 0 To 4
                        If [Object](y, x) <> View_mapdata_Object(y, x) Then
                            ChkSw = True
                            GoTo ExitPoint
                        End If
                    Next
                Next
ExitPoint:
            End If

            ' Redrawing only on a detected change keeps a timer tick from repainting an unchanged
            ' view.
            If ChkSw Then
                Map_ViewDisplay()
            End If
        End If
    End Sub

    ''' <summary>
    ''' When sw is True, the 32 by 32 top-left area of MessageMark_img is drawn; when False, the
    ''' mark is filled with the control's BackColor. MainForm.BlankImage_Set runs before
    ''' Graphics.FromImage, which needs MessageMark.Image to hold a bitmap.
    ''' </summary>
    Private Sub MessageMark_Set(sw As Boolean)
        Dim back As New SolidBrush(MessageMark.BackColor)

        MainForm.BlankImage_Set(MessageMark)
        Dim g As Graphics = Graphics.FromImage(MessageMark.Image)
        If sw Then
            Dim rec As New Rectangle(0, 0, 32, 32)
            g.DrawImage(MessageMark_img, 0, 0, rec, GraphicsUnit.Pixel)
        Else
            g.FillRectangle(back, 0, 0, MessageMark.Width, MessageMark.Height)
        End If
        g.Dispose()
        back.Dispose()
    End Sub

    ''' <summary>
    ''' Same pattern as MessageMark_Set, but for FocusMark and FocusMark_img.
    ''' </summary>
    Private Sub FocusMark_Set(sw As Boolean)
        Dim back As New SolidBrush(FocusMark.BackColor)

        MainForm.BlankImage_Set(FocusMark)
        Dim g As Graphics = Graphics.FromImage(FocusMark.Image)
        If sw Then
            Dim rec As New Rectangle(0, 0, 32, 32)
            g.DrawImage(FocusMark_img, 0, 0, rec, GraphicsUnit.Pixel)
        Else
            g.FillRectangle(back, 0, 0, FocusMark.Width, FocusMark.Height)
        End If
        g.Dispose()
        back.Dispose()
    End Sub

    ''' <summary>
    ''' Each time the settings menu paints, every drop-down caption is reset from MainForm's current
    ''' values, so the captions follow changes made elsewhere.
    ''' </summary>
    Private Sub 設定SToolStripMenuItem_Paint(sender As Object, e As PaintEventArgs) Handles 設定SToolStripMenuItem.Paint
        If MainForm.ViewScreen_NowPosPrintSw Then
            NowPosPrintSw.Text = NowPosPrintSwName(0)
        Else
            NowPosPrintSw.Text = NowPosPrintSwName(1)
        End If
        ' The caption index is 5 minus Okuyuki. For example, Okuyuki 5 shows entry 0 and Okuyuki 1
        ' shows entry 4. The Wide caption is likewise reversed (2 minus Wide).
        Milwa_Sw.Text = MilwaName(4 - (MainForm.ViewDisplay_Okuyuki - 1))
        Wide_Sw.Text = WideName(2 - MainForm.ViewDisplay_Wide)
        Size_Sw.Text = SizeName(MainForm.ViewDisplay_BigSizeSw)
        Type_Sw.Text = TypeName(MainForm.ViewPartsType)
        BackImage_TypeSw.Text = BackImage_TypeName(MainForm.ViewDisplay_BackImage_TypeSw)

        KeySetting.Text = KeySetting_Title(MainForm.MapMove_KeyConfigType(1))
    End Sub


    ''' <summary>
    ''' Okuyuki becomes 5 minus SelectedIndex minus cnt, where cnt is 1 in big size. For example,
    ''' index 0 gives 5 in normal size but 4 in big size. A negative index means nothing was chosen,
    ''' and then the value is left as it was.
    ''' </summary>
    Private Sub Milwa_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles Milwa_Sw.DropDownClosed
        Dim nowsw As Integer
        Dim cnt As Integer
        If MainForm.ViewDisplay_BigSizeSw = 0 Then
            cnt = 0
        Else
            cnt = 1
        End If

        nowsw = MainForm.ViewDisplay_Okuyuki
        If Milwa_Sw.SelectedIndex >= 0 Then
            MainForm.ViewDisplay_Okuyuki = 4 - Milwa_Sw.SelectedIndex + 1 - cnt
            If nowsw <> MainForm.ViewDisplay_Okuyuki Then
                Map_ViewDisplay()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The index maps in reverse (0 to 2, 1 to 1, 2 to 0). Any other index, such as -1, leaves
    ''' ViewDisplay_Wide unchanged, so no redraw follows.
    ''' </summary>
    Private Sub Wide_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles Wide_Sw.DropDownClosed
        Dim nowsw As Integer

        nowsw = MainForm.ViewDisplay_Wide
        Select Case Wide_Sw.SelectedIndex
            Case 0
                MainForm.ViewDisplay_Wide = 2
            Case 1
                MainForm.ViewDisplay_Wide = 1
            Case 2
                MainForm.ViewDisplay_Wide = 0
        End Select
        If nowsw <> MainForm.ViewDisplay_Wide Then
            Map_ViewDisplay()
        End If
    End Sub

    ''' <summary>
    ''' A size change rebuilds the whole view. The form is laid out, the frame files are reloaded,
    ''' the frame is set, a new screen bitmap is created, the view is drawn and the menu is reset,
    ''' in that order.
    ''' </summary>
    Private Sub Size_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles Size_Sw.DropDownClosed
        Dim nowsw As Integer

        nowsw = MainForm.ViewDisplay_BigSizeSw
        If Size_Sw.SelectedIndex >= 0 Then
            MainForm.ViewDisplay_BigSizeSw = Size_Sw.SelectedIndex
            If nowsw <> MainForm.ViewDisplay_BigSizeSw Then
                ' Big size does not keep Okuyuki 5. The value is lowered to 4, and the 5 is
                ' remembered in Okuyuki_Org (-1 means nothing is saved). Returning to size 0
                ' restores it and clears the saved value.
                If MainForm.ViewDisplay_BigSizeSw = 1 And MainForm.ViewDisplay_Okuyuki = 5 Then
                    MainForm.ViewDisplay_Okuyuki_Org = 5
                    MainForm.ViewDisplay_Okuyuki = 4
                ElseIf MainForm.ViewDisplay_BigSizeSw = 0 And MainForm.ViewDisplay_Okuyuki_Org <> -1 Then
                    MainForm.ViewDisplay_Okuyuki = MainForm.ViewDisplay_Okuyuki_Org
                    MainForm.ViewDisplay_Okuyuki_Org = -1
                End If
                ' The caption is updated here because Okuyuki may have just been changed by the
                ' size switch rather than by the user.
                Milwa_Sw.Text = MilwaName(4 - (MainForm.ViewDisplay_Okuyuki - 1))

                ViewDisplayForm_set()
                ViewFrame_FileLoad()
                Map_ViewDisplay_Frame_Set()
                ' The bitmap is created after ViewDisplayForm_set, so it takes ViewScreen's size
                ' as it stands after layout.
                ViewScreen.Image = New Bitmap(ViewScreen.Width, ViewScreen.Height)
                Map_ViewDisplay()
                SettingMenu_Set()
            End If
        End If
    End Sub

    ''' <summary>
    ''' SelectedIndex is stored as is. Only a real change reloads the parts, resets the frame and
    ''' redraws.
    ''' </summary>
    Private Sub Type_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles Type_Sw.DropDownClosed
        Dim nowsw As Integer

        nowsw = MainForm.ViewPartsType
        MainForm.ViewPartsType = Type_Sw.SelectedIndex
        If nowsw <> MainForm.ViewPartsType Then
            ViewPartsType_Set()
            Map_ViewDisplay_Frame_Set()
            Map_ViewDisplay()
        End If
    End Sub


    ''' <summary>
    ''' Element 1 of MapMove_KeyConfigType is the one this form reads and writes. The arrow buttons
    ''' pass the same 1 to MainForm's handlers.
    ''' </summary>
    Private Sub KeySetting_DropDownClosed(sender As Object, e As EventArgs) Handles KeySetting.DropDownClosed
        Dim nowsw As Integer

        nowsw = MainForm.MapMove_KeyConfigType(1)
        MainForm.MapMove_KeyConfigType(1) = KeySetting.SelectedIndex
        If nowsw <> MainForm.MapMove_KeyConfigType(1) Then
            KeyArrow_Set(MainForm.MapMove_KeyConfigType(1))
        End If
    End Sub

    ''' <summary>
    ''' Handling DoubleClick as well as Click lets a quick second click count as another step,
    ''' instead of being absorbed into the double-click.
    ''' </summary>
    Private Sub Key_Up_Click(sender As Object, e As EventArgs) Handles Key_Up.Click
        MainForm.ArrowKeyPress_Up(1)
    End Sub

    Private Sub Key_Up_DoubleClick(sender As Object, e As EventArgs) Handles Key_Up.DoubleClick
        MainForm.ArrowKeyPress_Up(1)
    End Sub

    Private Sub Key_Down_Click(sender As Object, e As EventArgs) Handles Key_Down.Click
        MainForm.ArrowKeyPress_Down(1)
    End Sub

    Private Sub Key_Down_DoubleClick(sender As Object, e As EventArgs) Handles Key_Down.DoubleClick
        MainForm.ArrowKeyPress_Down(1)
    End Sub


    Private Sub Key_Right_Click(sender As Object, e As EventArgs) Handles Key_Right.Click
        MainForm.ArrowKeyPress_Right(1)
    End Sub

    Private Sub Key_Right_DoubleClick(sender As Object, e As EventArgs) Handles Key_Right.DoubleClick
        MainForm.ArrowKeyPress_Right(1)
    End Sub


    Private Sub Key_Left_Click(sender As Object, e As EventArgs) Handles Key_Left.Click
        MainForm.ArrowKeyPress_Left(1)
    End Sub

    Private Sub Key_Left_DoubleClick(sender As Object, e As EventArgs) Handles Key_Left.DoubleClick
        MainForm.ArrowKeyPress_Left(1)
    End Sub

    ''' <summary>
    ''' Case 0 centres Up (assuming 32-pixel buttons), puts Down directly below it, and puts Left
    ''' and Right on Up's row with 16-pixel gaps. For a 200-wide panel, Up is at (84,8), Down at
    ''' (84,40), Left at X 36 and Right at X 132. Case 1 places Left and Right flush against Up,
    ''' half a button lower (X 52 and 116, Y 24). Any other sw moves nothing.
    ''' </summary>
    Private Sub KeyArrow_Set(sw As Integer)
        MainForm.BlankImage_Set(Key_Up)
        MainForm.BlankImage_Set(Key_Down)
        MainForm.BlankImage_Set(Key_Right)
        MainForm.BlankImage_Set(Key_Left)

        Dim px_run As Long
        Dim py_run As Long
        Dim PosY_Point As Integer

        PosY_Point = 8

        Select Case sw
            Case 0
                px_run = Key_Panel.Width \ 2 - 16
                py_run = PosY_Point
                Key_Up.Location = New Point(CInt(px_run), CInt(py_run))
                px_run = Key_Up.Location.X
                py_run = Key_Up.Location.Y + Key_Up.Height
                Key_Down.Location = New Point(CInt(px_run), CInt(py_run))
                px_run = Key_Up.Location.X - Key_Left.Width - 16
                py_run = Key_Up.Location.Y
                Key_Left.Location = New Point(CInt(px_run), CInt(py_run))
                px_run = Key_Up.Location.X + Key_Up.Width + 16
                py_run = Key_Up.Location.Y
                Key_Right.Location = New Point(CInt(px_run), CInt(py_run))

            Case 1
                px_run = Key_Panel.Width \ 2 - 16
                py_run = PosY_Point
                Key_Up.Location = New Point(CInt(px_run), CInt(py_run))
                px_run = Key_Up.Location.X
                py_run = Key_Up.Location.Y + Key_Up.Height
                Key_Down.Location = New Point(CInt(px_run), CInt(py_run))
                px_run = Key_Up.Location.X - Key_Left.Width
                py_run = Key_Up.Location.Y + (Key_Up.Height \ 2)
                Key_Left.Location = New Point(CInt(px_run), CInt(py_run))
                px_run = Key_Up.Location.X + Key_Up.Width
                py_run = Key_Up.Location.Y + (Key_Up.Height \ 2)
                Key_Right.Location = New Point(CInt(px_run), CInt(py_run))

        End Select


        ' The sprite sheet holds one 32-pixel row per layout, with the up, down, left and right
        ' arrows at X 0, 32, 64 and 96. For example, sw 1 reads the row starting at Y 32.
        Dim picPos As Integer = sw * 32
        Dim rec As New Rectangle(0, picPos, 32, 32)

        Dim g As Graphics

        g = Graphics.FromImage(Key_Up.Image)
        g.DrawImage(MainForm.KeyArrow_img, 0, 0, rec, GraphicsUnit.Pixel)

        g.Dispose()
        rec = New Rectangle(32, picPos, 32, 32)
        g = Graphics.FromImage(Key_Down.Image)
        g.DrawImage(MainForm.KeyArrow_img, 0, 0, rec, GraphicsUnit.Pixel)

        g.Dispose()
        rec = New Rectangle(64, picPos, 32, 32)
        g = Graphics.FromImage(Key_Left.Image)
        g.DrawImage(MainForm.KeyArrow_img, 0, 0, rec, GraphicsUnit.Pixel)

        g.Dispose()
        rec = New Rectangle(96, picPos, 32, 32)
        g = Graphics.FromImage(Key_Right.Image)
        g.DrawImage(MainForm.KeyArrow_img, 0, 0, rec, GraphicsUnit.Pixel)
        g.Dispose()

        ' Drawing into each Image in place does not repaint the controls, so each one is
        ' invalidated.
        Key_Up.Invalidate()
        Key_Down.Invalidate()
        Key_Right.Invalidate()
        Key_Left.Invalidate()

    End Sub

    ''' <summary>
    ''' The stone-wall name is picked by set_lng (1 gives the English name, any other value the
    ''' Japanese one), so it matches ViewPartsTypeName(0) in the current language.
    ''' </summary>
    Friend Sub Map_ViewDisplay_BackImage_FileNameSet()
        Dim WallName As String
        Dim flg As Boolean

        Select Case MainForm.set_lng
            Case 1
                WallName = "Stone wall"
            Case Else
                WallName = "石壁"
        End Select

        flg = False
        ' The override applies only when view parts type 0 is the stone wall, the map parts set is
        ' named Desert or Forest, and its four part files match one of two exact sets: k005/y005
        ' or k006/y006, each with s001 and o001.
        If MainForm.ViewPartsType = 0 And MainForm.ViewPartsTypeName(0) = WallName Then
            If MainForm.PartsTypeName(MainForm.PartsType) = "Desert" Or MainForm.PartsTypeName(MainForm.PartsType) = "Forest" Then
                If MainForm.PartsTypeFileName(MainForm.PartsType, 0) = "k005.bmp" And MainForm.PartsTypeFileName(MainForm.PartsType, 1) = "y005.bmp" And MainForm.PartsTypeFileName(MainForm.PartsType, 2) = "s001.bmp" And MainForm.PartsTypeFileName(MainForm.PartsType, 3) = "o001.bmp" Then
                    flg = True
                ElseIf MainForm.PartsTypeFileName(MainForm.PartsType, 0) = "k006.bmp" And MainForm.PartsTypeFileName(MainForm.PartsType, 1) = "y006.bmp" And MainForm.PartsTypeFileName(MainForm.PartsType, 2) = "s001.bmp" And MainForm.PartsTypeFileName(MainForm.PartsType, 3) = "o001.bmp" Then
                    flg = True
                End If
            End If
        End If

        ' Slots 13 and 14 get the B002 images when the override applies. Otherwise they are
        ' restored from the backup, so the override is undone once the conditions stop holding.
        ' The frame files are then reloaded to pick up the choice.
        If flg Then
            MainForm.ViewPartsTypeFileName(0, 13) = "B002_big.png"
            MainForm.ViewPartsTypeFileName(0, 14) = "B002_small.png"
        Else
            MainForm.ViewPartsTypeFileName(0, 13) = MainForm.ViewPartsTypeFileName_BackUp(0)
            MainForm.ViewPartsTypeFileName(0, 14) = MainForm.ViewPartsTypeFileName_BackUp(1)
        End If
        ViewFrame_FileLoad()
    End Sub

    ''' <summary>
    ''' The export dialog opens 16 pixels right of and below this form, clamped to at least 8 on
    ''' each axis so a form placed at negative coordinates still yields a visible position.
    ''' </summary>
    Private Sub ファイル出力ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ファイル出力ToolStripMenuItem.Click
        Dim x As Long
        Dim y As Long

        x = Location.X
        y = Location.Y
        x += 16
        y += 16
        If x < 8 Then x = 8
        If y < 8 Then y = 8
        ViewGrpExportForm.ShowDialog(Me, x, y)
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
        ' explicitly here.
        ViewGrpExportForm.Dispose()
    End Sub

    ''' <summary>
    ''' FileType 0 saves a BMP and 1 a PNG; any other value returns without showing the dialog.
    ''' Cancelling the dialog also returns, and Using disposes the dialog on every path. The default
    ''' name is "View_", the map name, a space and the current floor name.
    ''' </summary>
    Friend Sub ViewGrp_File_Output(FileType As Integer, FrameSw As Boolean)
        Using ViewFileDialog As New SaveFileDialog
        Select Case FileType
            Case 0  'Bmp
                ViewFileDialog.Title = lng_text(text_grp_save)
                ViewFileDialog.FileName = "View_" & MainForm.MapName & " " & MainForm.FloorName(MainForm.now_floor)
                ViewFileDialog.FilterIndex = 1
                ViewFileDialog.Filter = "*.bmp|*.bmp"
                ViewFileDialog.InitialDirectory = My.Application.Info.DirectoryPath & "/MapData/"
                If ViewFileDialog.ShowDialog() <> DialogResult.OK Then
                    Exit Sub
                End If
            Case 1
                ViewFileDialog.Title = lng_text(text_grp_save)
                ViewFileDialog.FileName = "View_" & MainForm.MapName & " " & MainForm.FloorName(MainForm.now_floor)
                ViewFileDialog.FilterIndex = 1
                ViewFileDialog.Filter = "*.png|*.png"
                ViewFileDialog.InitialDirectory = My.Application.Info.DirectoryPath & "/MapData/"
                If ViewFileDialog.ShowDialog() <> DialogResult.OK Then
                    Exit Sub
                End If
            Case Else
                Exit Sub

        End Select

        ' FrameSw chooses between compositing the view onto its frame and saving the bare
        ' ViewScreen image.
        If FrameSw Then
            ViewScreen_On_FrameGrp_FileOutPut(ViewFileDialog.FileName, FileType)
        Else
            Select Case FileType
                Case 0
                    ViewScreen.Image.Save(ViewFileDialog.FileName, Imaging.ImageFormat.Bmp)
                Case 1
                    ViewScreen.Image.Save(ViewFileDialog.FileName, Imaging.ImageFormat.Png)
                Case Else
            End Select
        End If
        End Using

    End Sub

    ''' <summary>
    ''' Builds the framed export in ViewGrp_ExportBox. The frame region is the view plus 32 pixels
    ''' on each axis, and the view is drawn at (16,16), leaving a 16-pixel border all round. For
    ''' example, a 320 by 240 view gives a 352 by 272 frame region.
    ''' </summary>
    Friend Sub ViewScreen_On_FrameGrp_FileOutPut(ViewFileName As String, FileType As Integer)

        ViewGrp_ExportBox.Width = ViewScreen_Frame.Width
        ViewGrp_ExportBox.Height = ViewScreen_Frame.Height
        Dim Tmpfile As String = My.Application.Info.DirectoryPath & "/temp/temp.bmp"

        ' The view is copied by saving it to temp/temp.bmp and loading it back as a separate
        ' Bitmap.
        ViewScreen.Image.Save(Tmpfile, Imaging.ImageFormat.Bmp)
        ViewScreen_Copy = New Bitmap(Tmpfile)

        ViewGrp_ExportBox.Image = New Bitmap(ViewGrp_ExportBox.Width, ViewGrp_ExportBox.Height)

        Dim g As Graphics = Graphics.FromImage(ViewGrp_ExportBox.Image)
        Dim rec As Rectangle

        rec = New Rectangle(0, 0, ViewScreen_W + 32, ViewScreen_H + 32)
        g.DrawImage(View_FrameImage, 0, 0, rec, GraphicsUnit.Pixel)
        rec = New Rectangle(0, 0, ViewScreen_W, ViewScreen_H)
        g.DrawImage(ViewScreen_Copy, 16, 16, rec, GraphicsUnit.Pixel)
        g.Dispose()
        ' A Bitmap loaded from a file keeps that file locked, so the copy must be disposed before
        ' the temp file can be deleted.
        ViewScreen_Copy.Dispose()
        System.IO.File.Delete(Tmpfile)

        Select Case FileType
            Case 0
                ViewGrp_ExportBox.Image.Save(ViewFileName, Imaging.ImageFormat.Bmp)
            Case 1
                ViewGrp_ExportBox.Image.Save(ViewFileName, Imaging.ImageFormat.Png)
        End Select
    End Sub

    ''' <summary>
    ''' No change check is made here; the frame files are always reloaded and the view redrawn.
    ''' </summary>
    Private Sub BackImage_TypeSw_DropDownClosed(sender As Object, e As EventArgs) Handles BackImage_TypeSw.DropDownClosed
        MainForm.ViewDisplay_BackImage_TypeSw = BackImage_TypeSw.SelectedIndex
        ViewFrame_FileLoad()
        Map_ViewDisplay()
    End Sub

    ''' <summary>
    ''' Index 0 turns the position display on and 1 turns it off; other indexes leave it unchanged.
    ''' Only a real change re-runs the form layout and redraws.
    ''' </summary>
    Private Sub NowPosPrintSw_DropDownClosed(sender As Object, e As EventArgs) Handles NowPosPrintSw.DropDownClosed
        Dim old As Boolean
        old = MainForm.ViewScreen_NowPosPrintSw

        Select Case NowPosPrintSw.SelectedIndex
            Case 0
                MainForm.ViewScreen_NowPosPrintSw = True
            Case 1
                MainForm.ViewScreen_NowPosPrintSw = False
        End Select

        If old <> MainForm.ViewScreen_NowPosPrintSw Then
            ViewDisplayForm_set()
            Map_ViewDisplay()

        End If

    End Sub


    ''' <summary>
    ''' Only a left click while MessageMark_Sw is set lists the messages, using the map position
    ''' stored in MessageMark_MapPosX and MessageMark_MapPosY.
    ''' </summary>
    Private Sub MessageMark_MouseClick(sender As Object, e As MouseEventArgs) Handles MessageMark.MouseClick
        If e.Button = MouseButtons.Left And MessageMark_Sw Then
            MainForm.Message_ListPrint(MessageMark_MapPosX, MessageMark_MapPosY)
        End If
    End Sub

End Class
