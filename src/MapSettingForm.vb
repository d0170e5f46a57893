''' <summary>
''' Edits map settings (width, height, floor count, origin corner or center mode, loop mode,
''' viewport maximums, screen margin) plus per-part names and traffic values, staging them in OLD_
''' snapshots and B_ copies of MainForm data. Load fills those copies and the controls, and the item
''' list bitmap shows four columns of 16 parts per page. In the list, a left click renames a part
''' through InputStrForm and a right click edits its traffic values through ItemTrafficYorN_Change;
''' both touch only the B_ copies. OK runs SetOK, which asks for confirmation, rebuilds the map
''' arrays around the chosen origin when needed and writes everything back to MainForm.
''' </summary>
Public Class MapSettingForm
    ''' <summary>
    ''' Size of the text table. Declaring lng_text(lng_text_max) gives slots 0 to 55, while
    ''' lng_text_Load fills 0 to 54, which matches the highest index constant
    ''' text_partsetting_change = 54. Adding a text means raising this value and appending a line to
    ''' both language files.
    ''' </summary>
    Private lng_text_max As Integer = 55
    Private lng_text(lng_text_max) As String
    ''' <summary>
    ''' Each constant is the zero-based line of the language file that lng_text_Load stores at that
    ''' index, so the line order in the files must match these values. Some entries serve two
    ''' controls: text_label8 labels both Label8 and Label9, and text_label2 labels both Label2 and
    ''' Label10.
    ''' </summary>
    Private Const text_Title = 0
    Private Const text_OK = 1
    Private Const text_Cancel = 2
    Private Const text_label1 = 3
    Private Const text_label8 = 4
    Private Const text_label2 = 5
    Private Const text_label3 = 6
    Private Const text_label4 = 7
    Private Const text_label5 = 8
    Private Const text_label6 = 9
    Private Const text_label_tate = 10
    Private Const text_label7 = 11
    Private Const text_kiten1 = 12
    Private Const text_kiten2 = 13
    Private Const text_kiten3 = 14
    Private Const text_kiten4 = 15
    Private Const text_kiten5 = 16
    Private Const text_loop_on = 17
    Private Const text_loop_off = 18
    Private Const text_kaisou0 = 19
    Private Const text_kaisou1 = 20
    Private Const text_kaisou2 = 21
    Private Const text_kaisou3 = 22
    Private Const text_kaisou4 = 23
    Private Const text_loop1 = 24
    Private Const text_loop2 = 25
    Private Const text_loop0 = 26
    Private Const text_loop3 = 27
    Private Const text_loop4 = 28
    Private Const text_loop5 = 29
    Private Const text_size_ru = 30
    Private Const text_size_lu = 31
    Private Const text_size_lb = 32
    Private Const text_size_rb = 33
    Private Const text_size_r = 34
    Private Const text_size_l = 35
    Private Const text_size_u = 36
    Private Const text_size_b = 37
    Private Const text_size0 = 38
    Private Const text_size1 = 39
    Private Const text_size2 = 40
    Private Const text_size3 = 41
    Private Const text_size4 = 42
    Private Const text_size6 = 43
    Private Const text_size7 = 44
    Private Const text_size8 = 45
    Private Const text_size9 = 46
    Private Const text_q1 = 47
    Private Const text_q2 = 48
    Private Const text_q3 = 49
    Private Const text_q4 = 50
    Private Const text_q5 = 51
    Private Const text_q6 = 52
    Private Const text_name_change = 53
    Private Const text_partsetting_change = 54

    ''' <summary>
    ''' Requested screen position, after clamping in ShowDialog. FormX = -1 means no position was
    ''' requested, and Load then leaves the location alone.
    ''' </summary>
    Private FormX As Long        'フォーム表示位置
    Private FormY As Long

    ''' <summary>
    ''' Designer-time sizes and positions of the list, pager controls, panel and buttons. Load
    ''' captures them before ItemPanel_Set moves anything, so that ItemPanel_Set can put them back
    ''' exactly when FontSizeBig_Type is 1.
    ''' </summary>
    Private ItemList_W As Long    'ItemListのサイズ
    Private ItemList_H As Long

    Private ItemList_X As Long    'ItemListの位置
    Private ItemList_Y As Long

    Private ItemPanel_W As Long    'ItemPanelのサイズ
    Private ItemPanel_H As Long

    Private ItemList_Page_X As Long
    Private ItemList_Page_Y As Long

    Private ItemList_PageDown_btn_X As Long
    Private ItemList_PageDown_btn_Y As Long
    Private ItemList_PageUp_btn_X As Long
    Private ItemList_PageUp_btn_Y As Long

    Private icon_page_X As Long
    Private icon_page_Y As Long

    Private btnOK_X As Long
    Private btnOK_Y As Long
    Private btnCancel_X As Long
    Private btnCancel_Y As Long

    ''' <summary>
    ''' While True, ProcessDialogKey turns keys 1 to 5 into page jumps. Each value field clears it
    ''' on GotFocus and sets it on LostFocus, so digits typed into those fields reach the field
    ''' instead of flipping pages.
    ''' </summary>
    Private NumKey_FLG As Boolean = True

    ''' <summary>
    ''' Combo box captions taken from lng_text in Load. SetOK maps the selected Text back to flags
    ''' by comparing against these strings with Select Case, so if two captions were identical the
    ''' earlier Case would always win.
    ''' </summary>
    Private Cmb_map_XY_Type_Text_1 As String
    Private Cmb_map_XY_Type_Text_2 As String
    Private Cmb_map_XY_Type_Text_3 As String
    Private Cmb_map_XY_Type_Text_4 As String
    Private Cmb_map_XY_Type_Text_5 As String
    Private Cmb_map_Loop_Type_Text_1 As String
    Private Cmb_map_Loop_Type_Text_2 As String

    ''' <summary>
    ''' MainForm values captured in Load after its clamps. SetOK uses them to tell whether floors
    ''' were removed, the map shrank or grew, or the loop setting changed.
    ''' </summary>
    Private OLD_MapSizeX As Integer
    Private OLD_MapSizeY As Integer

    Private OLD_mapscreen_size_x_max As Integer
    Private OLD_mapscreen_size_y_max As Integer
    Private OLD_mapscreen_size_x_max_zoom As Integer
    Private OLD_mapscreen_size_y_max_zoom As Integer
    Private OLD_map_max_floor As Integer
    Private OLD_map_XY_Type As Boolean
    Private OLD_map_XY_Type_RorL As Boolean
    Private OLD_map_XY_Type_Center As Boolean
    Private OLD_map_Loop_Type As Boolean

    Private Bup_MapSizeX As Integer
    Private Bup_MapSizeY As Integer

    ''' <summary>
    ''' Zero-based page shown in the item list. Every page-changing method keeps it within 0 to
    ''' ItemList_Page_Max.
    ''' </summary>
    Private now_ItemModeList_Page As Integer  '部品リストの現在のページ
    ''' <summary>
    ''' Pixel gap added per row and to each column X: 5 in the big-font layout, otherwise 1.
    ''' ItemPanel_PrintXY_Set sets it.
    ''' </summary>
    Private ItemList_Sukima As Integer        '部品リストの間隔
    Private ItemList_KabeX As Integer
    Private ItemList_YukaX As Integer
    Private ItemList_SpaceX As Integer
    Private ItemList_ObjectX As Integer
    ''' <summary>
    ''' Hit-test Y for each of the 16 rows. Each entry equals the drawn row top plus one gap; for
    ''' example, with a gap of 1, row 0 is drawn at 1 and stored as 2.
    ''' </summary>
    Private ItemList_PrintY(15) As Integer
    ''' <summary>
    ''' Live selection, updated on every mouse move. It holds column 0 to 3 for Kabe, Yuka, Space
    ''' and Object, or 255 (with number 255) when the pointer is on no row. ItemList_SelectPos is
    ''' the row, 0 to 15, on the current page.
    ''' </summary>
    Private ItemList_SelectItem As Integer    '選択している部品のタイプ
    Private ItemList_SelectNumber As Integer  '選択している部品の詳細No
    Private ItemList_SelectPos As Integer

    ''' <summary>
    ''' Selection latched when a click opens a dialog. ItemList_SelectBox_Draw and
    ''' ItemPanel_SelectPrint draw from these and from B_PartsNum and B_PartsPage rather than from
    ''' the live fields.
    ''' </summary>
    Private B_ItemList_SelectItem As Integer    '選択している部品のタイプ
    Private B_ItemList_SelectNumber As Integer  '選択している部品の詳細No
    Private B_ItemList_SelectPos As Integer

    ''' <summary>
    ''' Working copies of MainForm's traffic arrays, filled in Load and copied back only when SetOK
    ''' is confirmed. Kabe, Space and Object are indexed by part number minus 1, and Yuka by the
    ''' part number itself. The Kabe one-side flags have 81 slots indexed by part number.
    ''' </summary>
    Private B_Traffic_YorN_Kabe(79) As Integer '通行可否設定
    Private B_Traffic_YorN_Yuka(79) As Integer
    Private B_Traffic_YorN_Space(79) As Integer
    Private B_Traffic_YorN_Object(79) As Integer
    Private B_FeatureOnlyOfOneSide_Kabe(80) As Integer '壁機能片側化
    Private Set_SelectItemName As String '選択している部品名称

    ''' <summary>
    ''' Last page index, copied from MainForm.ItemList_Page_Max in Load.
    ''' </summary>
    Private ItemList_Page_Max As Integer
    ''' <summary>
    ''' Column (0 to 15) and row of the selected part in the 16-wide name tables, derived from the
    ''' part number in ItemList_SelectChk.
    ''' </summary>
    Private PartsNum As Integer
    Private PartsPage As Integer

    Private B_PartsNum As Integer
    Private B_PartsPage As Integer

    ''' <summary>
    ''' Working copies of the part names, indexed (row, column), where row = number \ 16 and column
    ''' = number Mod 16 after the per-type offset. ItemName_Set fills rows 0 to ItemList_Page_Max,
    ''' and SetOK commits them.
    ''' </summary>
    Private B_ItemList_KabeName(4, 15) As String
    Private B_ItemList_YukaName(4, 15) As String
    Private B_ItemList_SpaceName(4, 15) As String
    Private B_ItemList_ObjectName(4, 15) As String

    ''' <summary>
    ''' Values read by Traffic_YorN_Change after ItemTrafficYorN_Change returns OK: the traffic
    ''' value and the Kabe one-side flag. Nothing in this form assigns them, so they are set from
    ''' outside through Friend access.
    ''' </summary>
    Friend InputNumForm_SetNum As Integer
    Friend InputNumForm_SetNum2 As Integer

    ''' <summary>
    ''' EndSw becomes True only when SetOK's confirmation is answered Yes, and btnOK_Click closes
    ''' the dialog only then. Both flags are reset at the end of Load.
    ''' </summary>
    Private EndSw As Boolean
    Private OK_Btn_Click_Sw As Boolean

    ''' <summary>
    ''' Page strip image, loaded at construction from image/icon/icon_page.png under the application
    ''' directory. The Bitmap constructor throws if the file is absent, and the Disposed handler
    ''' releases the image.
    ''' </summary>
    Private icon_page_img As Bitmap = New Bitmap(My.Application.Info.DirectoryPath & "/image/icon/icon_page.png")

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Lets keys 1 to 5, on the top row or the numeric pad, jump to pages 1 to 5 before normal
    ''' dialog key handling. Masking with Keys.KeyCode drops modifier bits, so Shift+3 also selects
    ''' page 3. Returning True consumes the key; every other key falls through to the base class.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey( _
      ByVal keyData As Keys) As Boolean

        If NumKey_FLG = True Then
            If (keyData And Keys.KeyCode) _
                = Keys.NumPad1 Or (keyData And Keys.KeyCode) = Keys.D1 Then
                Call NumKey_ItemList_Change(1)
                Return True
            ElseIf (keyData And Keys.KeyCode) _
            = Keys.NumPad2 Or (keyData And Keys.KeyCode) = Keys.D2 Then
                Call NumKey_ItemList_Change(2)
                Return True
            ElseIf (keyData And Keys.KeyCode) _
            = Keys.NumPad3 Or (keyData And Keys.KeyCode) = Keys.D3 Then
                Call NumKey_ItemList_Change(3)
                Return True
            ElseIf (keyData And Keys.KeyCode) _
            = Keys.NumPad4 Or (keyData And Keys.KeyCode) = Keys.D4 Then
                Call NumKey_ItemList_Change(4)
                Return True
            ElseIf (keyData And Keys.KeyCode) _
            = Keys.NumPad5 Or (keyData And Keys.KeyCode) = Keys.D5 Then
                Call NumKey_ItemList_Change(5)
                Return True
            End If
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Records a requested position before showing the form modally; pass px = -1 to keep the
    ''' default location. Otherwise the position is pulled inside the primary screen with 8 pixels
    ''' spare on the right and 20 at the bottom: a 700-pixel form asked at x = 1500 on a 1920-pixel
    ''' screen ends at 1212. The check uses the form's size before Load, and ItemPanel_Set in Load
    ''' may resize the form afterwards.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal Owner As IWin32Window, ByVal px As Long, ByVal py As Long) As DialogResult

        FormX = px          'フォームの表示位置指定
        FormY = py
        ' Only FormX is tested for -1, so a caller skips positioning by passing -1 as px, whatever
        ' py is.
        If FormX <> -1 Then
            Dim scr As Rectangle = Screen.PrimaryScreen.Bounds
            If FormX > scr.Width - Me.Width - 8 Then FormX = scr.Width - Me.Width - 8
            If FormY > scr.Height - Me.Height - 20 Then FormY = scr.Height - Me.Height - 20
            If FormX < 0 Then FormX = 0
            If FormY < 0 Then FormY = 0
        End If

        Return MyBase.ShowDialog(Owner)

    End Function

    ''' <summary>
    ''' Releases the page strip bitmap created in the field initializer.
    ''' </summary>
    Private Sub MapSettingForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        icon_page_img.Dispose()
    End Sub

    ''' <summary>
    ''' Reads the language table: the _e file when MainForm.set_lng is 1, the _j file otherwise.
    ''' Returns False if the file is missing or has fewer than lng_text_max lines; lines read before
    ''' a short file ends stay stored. Load calls it without checking the result, so after a failure
    ''' the remaining entries stay Nothing.
    ''' </summary>
    Private Function lng_text_Load() As Boolean
        Dim cnt As Integer
        Dim FName As String
        Dim InputL As String
        Select Case MainForm.set_lng
            Case 1
                FName = My.Application.Info.DirectoryPath & "\lng\MapSettingForm_e.txt"
            Case Else
                FName = My.Application.Info.DirectoryPath & "\lng\MapSettingForm_j.txt"
        End Select

        If System.IO.File.Exists(FName) = False Then
            Return False
        End If

        Using sr As New System.IO.StreamReader(FName)
            ' Reads exactly lng_text_max lines into indexes 0 to 54; any further lines in the file
            ' are ignored.
            For cnt = 0 To lng_text_max - 1
                InputL = sr.ReadLine
                If InputL Is Nothing Then
                    Return False
                End If
                lng_text(cnt) = InputL
            Next
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Prepares the dialog in a fixed order: language text, designer geometry, backup copies,
    ''' control ranges, clamps of MainForm values, list bitmaps, names and layout, first draw,
    ''' snapshots, combo boxes and initial values. Later steps depend on earlier ones; for instance,
    ''' the control Value assignments need the Maximum settings and clamps made above them.
    ''' </summary>
    Private Sub MapSettingForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle

        Call lng_text_Load()

        Me.Text = lng_text(text_Title)

        btnOK.Text = lng_text(text_OK)
        btnCancel.Text = lng_text(text_Cancel)
        Label1.Text = lng_text(text_label1)
        Label8.Text = lng_text(text_label8)
        Label9.Text = lng_text(text_label8)
        Label2.Text = lng_text(text_label2)
        Label3.Text = lng_text(text_label3)
        Label4.Text = lng_text(text_label4)
        Label5.Text = lng_text(text_label5)
        Label6.Text = lng_text(text_label6)
        Label7.Text = lng_text(text_label7)

        MapcreenSize_Max_txt.Text = lng_text(text_label_tate)
        Label10.Text = lng_text(text_label2)

        ' Must run before ItemPanel_Set, which can move and resize these controls. The stored
        ' values are what the big-font branch restores.
        ItemList_W = ItemList.Width
        ItemList_H = ItemList.Height

        ItemList_X = ItemList.Location.X
        ItemList_Y = ItemList.Location.Y

        ItemList_Page_X = ItemList_Page.Location.X
        ItemList_Page_Y = ItemList_Page.Location.Y

        ItemList_PageDown_btn_X = ItemList_PageDown_btn.Location.X
        ItemList_PageDown_btn_Y = ItemList_PageDown_btn.Location.Y
        ItemList_PageUp_btn_X = ItemList_PageUp_btn.Location.X
        ItemList_PageUp_btn_Y = ItemList_PageUp_btn.Location.Y

        icon_page_X = icon_page.Location.X
        icon_page_Y = icon_page.Location.Y

        ItemPanel_W = ItemPanel.Width
        ItemPanel_H = ItemPanel.Height

        btnOK_X = btnOK.Location.X
        btnOK_Y = btnOK.Location.Y
        btnCancel_X = btnCancel.Location.X
        btnCancel_Y = btnCancel.Location.Y

        ' Backup copies. Right-click edits change only these, so Cancel or a No answer leaves
        ' MainForm's traffic data untouched.
        For i As Integer = 0 To 79
            B_Traffic_YorN_Kabe(i) = MainForm.Traffic_YorN_Kabe(i)
            B_Traffic_YorN_Yuka(i) = MainForm.Traffic_YorN_Yuka(i)
            B_Traffic_YorN_Space(i) = MainForm.Traffic_YorN_Space(i)
            B_Traffic_YorN_Object(i) = MainForm.Traffic_YorN_Object(i)
        Next
        For i As Integer = 0 To 80
            B_FeatureOnlyOfOneSide_Kabe(i) = MainForm.FeatureOnlyOfOneSide_Kabe(i)
        Next

        ' Numeric fields show counts, one more than the zero-based maximum index kept in MainForm.
        ' Every read subtracts 1 and every write adds 1.
        Set_MapSizeX.Maximum = MainForm.MapXY_Max + 1
        Set_MapSizeY.Maximum = MainForm.MapXY_Max + 1
        Set_map_max_floor.Maximum = MainForm.Floor_Max + 1

        ' Clamps MainForm's current values to the allowed indexes before they become control
        ' values, because a NumericUpDown rejects a Value above its Maximum. These clamps stay
        ' written to MainForm even if the dialog is then cancelled.
        If MainForm.map_max_floor > MainForm.Floor_Max Then
            MainForm.map_max_floor = MainForm.Floor_Max
        End If

        If MainForm.map_max_x > MainForm.MapXY_Max Then
            MainForm.map_max_x = MainForm.MapXY_Max
        End If
        If MainForm.map_max_y > MainForm.MapXY_Max Then
            MainForm.map_max_y = MainForm.MapXY_Max
        End If


        Dim MapPartsSize As Integer = MainForm.MapPartsSize / 16

        Dim srcRec As Rectangle '描画先座標

        now_ItemModeList_Page = 0

        ItemList_Page_Max = MainForm.ItemList_Page_Max

        ' The margin control starts from the left margin; SetOK writes its value to both the left
        ' and right margins.
        MapScreen_Yohaku.Value = MainForm.mapyohaku_l

        ' Applies the position clamped in ShowDialog.
        If FormX <> -1 Then
            Me.Location = New Point(FormX, FormY)
        End If

        ' Fresh bitmaps sized to each control's designer size. ItemPanel_Set draws into
        ' ItemList.Image and the page strip, while the two arrow buttons are drawn once just
        ' below.
        ItemList.Image = New Bitmap(ItemList.Width, ItemList.Height)

        ItemList_PageUp_btn.Image = New Bitmap(ItemList_PageUp_btn.Width, ItemList_PageUp_btn.Height)
        ItemList_PageDown_btn.Image = New Bitmap(ItemList_PageDown_btn.Width, ItemList_PageDown_btn.Height)

        icon_page.Image = New Bitmap(icon_page.Width, icon_page.Height)

        ' Arrow glyphs are 8x8 cells of MainForm.yajirusi001_img, taken at x = 16 for the down
        ' button and x = 24 for the up button. Each is drawn 3 pixels in from the corner of its
        ' 16x16 button.
        Dim gD As Graphics = Graphics.FromImage(ItemList_PageDown_btn.Image)
        srcRec = New Rectangle(16, 0, 8, 8)
        gD.DrawImage(MainForm.yajirusi001_img, 3, 3, srcRec, GraphicsUnit.Pixel)
        ItemList_PageDown_btn.Invalidate()
        gD.Dispose()

        Dim gu As Graphics = Graphics.FromImage(ItemList_PageUp_btn.Image)
        srcRec = New Rectangle(24, 0, 8, 8)
        gu.DrawImage(MainForm.yajirusi001_img, 3, 3, srcRec, GraphicsUnit.Pixel)
        ItemList_PageUp_btn.Invalidate()
        gu.Dispose()


        ' ItemName_Set and ItemPanel_PrintXY_Set must run before ItemPanel_Set, because drawing
        ' reads the B_ names, the column X values and the gap they set.
        Call ItemName_Set()
        Call ItemPanel_PrintXY_Set()


        ' Starts with nothing selected; 255 is the value every check treats as no selection.
        ItemList_SelectItem = 255
        ItemList_SelectNumber = 255
        Set_SelectItemName = ""
        ' Sets the list back color before ItemPanel_Set, which clears the bitmap by filling it
        ' with that color.
        Call ItemList_BackColor_Set()

        Call ItemPanel_Set()

        ' Snapshots are taken after the clamps above, so SetOK compares against the clamped
        ' values.
        OLD_mapscreen_size_x_max = MainForm.mapscreen_size_x_max
        OLD_mapscreen_size_y_max = MainForm.mapscreen_size_y_max

        OLD_mapscreen_size_x_max_zoom = MainForm.mapscreen_size_x_max_zoom
        OLD_mapscreen_size_y_max_zoom = MainForm.mapscreen_size_y_max_zoom

        OLD_MapSizeX = MainForm.map_max_x
        OLD_MapSizeY = MainForm.map_max_y

        OLD_map_max_floor = MainForm.map_max_floor
        OLD_map_XY_Type = MainForm.Default_map_XY_Type
        OLD_map_XY_Type_RorL = MainForm.Default_map_XY_Type_RorL
        OLD_map_XY_Type_Center = MainForm.Default_map_XY_Type_Center
        OLD_map_Loop_Type = MainForm.map_Loop_Type

        Cmb_map_XY_Type_Text_1 = lng_text(text_kiten1)
        Cmb_map_XY_Type_Text_2 = lng_text(text_kiten2)
        Cmb_map_XY_Type_Text_3 = lng_text(text_kiten3)
        Cmb_map_XY_Type_Text_4 = lng_text(text_kiten4)
        Cmb_map_XY_Type_Text_5 = lng_text(text_kiten5)
        Cmb_map_Loop_Type_Text_1 = lng_text(text_loop_on)
        Cmb_map_Loop_Type_Text_2 = lng_text(text_loop_off)

        Set_map_XY_Type.DropDownStyle = ComboBoxStyle.DropDownList
        Set_map_Loop_Type.DropDownStyle = ComboBoxStyle.DropDownList

        ' Items are added only to an empty list, so showing the same instance again does not
        ' duplicate them.
        If Set_map_XY_Type.Items.Count = 0 Then
            Set_map_XY_Type.Items.Add(Cmb_map_XY_Type_Text_1)
            Set_map_XY_Type.Items.Add(Cmb_map_XY_Type_Text_2)
            Set_map_XY_Type.Items.Add(Cmb_map_XY_Type_Text_3)
            Set_map_XY_Type.Items.Add(Cmb_map_XY_Type_Text_4)
            Set_map_XY_Type.Items.Add(Cmb_map_XY_Type_Text_5)
            Set_map_Loop_Type.Items.Add(Cmb_map_Loop_Type_Text_1)
            Set_map_Loop_Type.Items.Add(Cmb_map_Loop_Type_Text_2)
        End If

        ' Count shown = MainForm index + 1; for example, map_max_x 29 displays as 30.
        Set_MapSizeX.Value = MainForm.map_max_x + 1
        Set_MapSizeY.Value = MainForm.map_max_y + 1
        ' Maps the three origin flags to a caption: Type with Center gives caption 5, Type with
        ' RorL caption 1, Type alone caption 3, RorL without Type caption 2, and neither caption
        ' 4. Center is checked only when Type is True. SetOK's Select Case reverses this mapping.
        If MainForm.Default_map_XY_Type = True Then
            If MainForm.Default_map_XY_Type_Center = True Then
                Set_map_XY_Type.Text = Cmb_map_XY_Type_Text_5
            ElseIf MainForm.Default_map_XY_Type_RorL = True Then
                Set_map_XY_Type.Text = Cmb_map_XY_Type_Text_1
            Else
                Set_map_XY_Type.Text = Cmb_map_XY_Type_Text_3
            End If
        Else
            If MainForm.Default_map_XY_Type_RorL = True Then
                Set_map_XY_Type.Text = Cmb_map_XY_Type_Text_2
            Else
                Set_map_XY_Type.Text = Cmb_map_XY_Type_Text_4
            End If
        End If
        If MainForm.map_Loop_Type = True Then
            Set_map_Loop_Type.Text = Cmb_map_Loop_Type_Text_1
        Else
            Set_map_Loop_Type.Text = Cmb_map_Loop_Type_Text_2
        End If
        Set_map_max_floor.Value = MainForm.map_max_floor + 1

        Dim map_max_width As Integer
        Dim map_max_height As Integer
        Dim Screen_max_width As Integer
        Dim Screen_max_heigth As Integer

        ' Picks the viewport limits by part size: index 0 for 16, 1 for 24, and 2 for any other
        ' size. Width and height share the same limit.
        Select Case MainForm.MapPartsSize
            Case 16
                map_max_width = MainForm.ScreenSize_Min(0)
                map_max_height = MainForm.ScreenSize_Min(0)
                Screen_max_width = MainForm.ScreenSize_Max(0)
                Screen_max_heigth = MainForm.ScreenSize_Max(0)
            Case 24
                map_max_width = MainForm.ScreenSize_Min(1)
                map_max_height = MainForm.ScreenSize_Min(1)
                Screen_max_width = MainForm.ScreenSize_Max(1)
                Screen_max_heigth = MainForm.ScreenSize_Max(1)
            Case Else
                map_max_width = MainForm.ScreenSize_Min(2)
                map_max_height = MainForm.ScreenSize_Min(2)
                Screen_max_width = MainForm.ScreenSize_Max(2)
                Screen_max_heigth = MainForm.ScreenSize_Max(2)
        End Select

        ' Same +1 shift as the map size: with a minimum index of 10 and a maximum of 30, the
        ' fields accept 11 to 31.
        Set_MapcreenSize_X_Max.Minimum = map_max_width + 1
        Set_MapcreenSize_Y_Max.Minimum = map_max_height + 1

        Set_MapcreenSize_X_Max.Maximum = Screen_max_width + 1
        Set_MapcreenSize_Y_Max.Maximum = Screen_max_heigth + 1

        ' Pulls MainForm's zoomed maxima into that range before they become control values. Like
        ' the earlier clamps, this persists even if the user cancels.
        If MainForm.mapscreen_size_x_max_zoom < map_max_width Then
            MainForm.mapscreen_size_x_max_zoom = map_max_width
        End If
        If MainForm.mapscreen_size_y_max_zoom < map_max_height Then
            MainForm.mapscreen_size_y_max_zoom = map_max_height
        End If

        If MainForm.mapscreen_size_x_max_zoom > Screen_max_width Then
            MainForm.mapscreen_size_x_max_zoom = Screen_max_width
        End If

        If MainForm.mapscreen_size_y_max_zoom > Screen_max_heigth Then
            MainForm.mapscreen_size_y_max_zoom = Screen_max_heigth
        End If

        Set_MapcreenSize_X_Max.Value = MainForm.mapscreen_size_x_max_zoom + 1
        Set_MapcreenSize_Y_Max.Value = MainForm.mapscreen_size_y_max_zoom + 1

        ' Resets the close flags in case the instance is shown again, and asks for the X size
        ' field to receive focus first.
        EndSw = False
        OK_Btn_Click_Sw = False
        Set_MapSizeX.Select()
    End Sub

    ''' <summary>
    ''' Validates the entered values, derives new flags and limits, and composes up to three
    ''' warnings: removed floors (MS1), a shrinking map or a resize while loop mode is on (MS2), and
    ''' loop mode being switched on (MS3). After a Yes it commits traffic values, sets EndSw,
    ''' rebuilds the map when needed, then writes viewport, origin, loop, names, margin and undo
    ''' state to MainForm. After a No it changes nothing.
    ''' </summary>
    Private Sub SetOK()
        Dim X As Integer
        Dim Y As Integer
        Dim y2 As Integer
        Dim fl As Integer
        Dim j As Integer
        Dim j2 As Integer
        Dim cnt As Integer
        Dim stx As Integer
        Dim sty As Integer

        ' Pulls each count back into range in case a control holds a value outside it; the values
        ' are then used as index + 1.
        If Set_map_max_floor.Value > MainForm.Floor_Max + 1 Then
            Set_map_max_floor.Value = MainForm.Floor_Max + 1
        ElseIf Set_map_max_floor.Value < 1 Then
            Set_map_max_floor.Value = 1
        End If

        If Set_MapSizeX.Value > MainForm.MapXY_Max + 1 Then
            Set_MapSizeX.Value = MainForm.MapXY_Max + 1
        ElseIf Set_MapSizeX.Value < 1 Then
            Set_MapSizeX.Value = 1
        End If

        If Set_MapSizeY.Value > MainForm.MapXY_Max + 1 Then
            Set_MapSizeY.Value = MainForm.MapXY_Max + 1
        ElseIf Set_MapSizeY.Value < 1 Then
            Set_MapSizeY.Value = 1
        End If


        ' Temporary arrays sized to full capacity, not to the current map. Vertical edges
        ' (kabe_tate) have one extra column and horizontal edges (kabe_yoko) one extra row, since
        ' a run of n cells has n + 1 edges.
        Dim mapdata_kabe_tate(MainForm.Floor_Max, MainForm.MapXY_Max, MainForm.MapXY_Max + 1) As Byte
        Dim mapdata_kabe_yoko(MainForm.Floor_Max, MainForm.MapXY_Max + 1, MainForm.MapXY_Max) As Byte
        Dim mapdata_yuka(MainForm.Floor_Max, MainForm.MapXY_Max, MainForm.MapXY_Max) As Byte
        Dim mapdata_Space(MainForm.Floor_Max, MainForm.MapXY_Max, MainForm.MapXY_Max) As Byte
        Dim mapdata_Object(MainForm.Floor_Max, MainForm.MapXY_Max, MainForm.MapXY_Max) As Byte
        Dim mapdata_moji(MainForm.Floor_Max, MainForm.MapXY_Max, MainForm.MapXY_Max) As String
        Dim MessageData(MainForm.Floor_Max, MainForm.MessageDataMax) As String
        Dim MessageDataXY(MainForm.Floor_Max, MainForm.MessageDataMax, 1) As Integer

        Dim Default_map_XY_Type As Boolean
        Dim Default_map_XY_Type_RorL As Boolean
        Dim Default_map_XY_Type_Center As Boolean

        Dim Default_map_Loop_Type As Boolean

        Dim Load_proc_sw As Boolean
        Dim Floor_Change As Boolean
        Dim MapSize_Change As Boolean
        Dim Loop_change As Boolean

        Dim max_floor As Integer
        Dim max_x As Integer
        Dim max_y As Integer

        Dim NEW_screen_x As Integer
        Dim NEW_screen_y As Integer
        Dim Sai As Integer
        Dim Saki As Integer

        Dim OLD_mapscreen_size_x As Integer
        Dim OLD_mapscreen_size_y As Integer

        Dim MS1 As String
        Dim MS2 As String
        Dim MS3 As String
        Dim MS4 As String

        Dim NEW_X As Integer
        Dim NEW_Y As Integer
        Dim Temp As Integer

        Dim loop_x_start As Integer
        Dim loop_x_end As Integer
        Dim loop_x_step As Integer
        Dim loop_y_start As Integer
        Dim loop_y_end As Integer
        Dim loop_y_step As Integer

        Dim MessageData_counts As Integer

        Dim seltx As Integer = 0
        Dim selty As Integer = 0

        MapSize_Change = False
        Floor_Change = False

        ' Sai and Saki are the chosen zoomed viewport maxima as zero-based indexes.
        Sai = (Set_MapcreenSize_X_Max.Value - 1)
        Saki = (Set_MapcreenSize_Y_Max.Value - 1)

        ' At part size 16 the unzoomed maximum follows the chosen values; at any other size it
        ' keeps the value snapshotted in Load.
        If MainForm.MapPartsSize = 16 Then
            OLD_mapscreen_size_x = Sai
            OLD_mapscreen_size_y = Saki
        Else
            OLD_mapscreen_size_x = OLD_mapscreen_size_x_max
            OLD_mapscreen_size_y = OLD_mapscreen_size_y_max
        End If

        ' Reverses Load's caption mapping. Case Else covers caption 5 and any unmatched text,
        ' giving the center setting, which also sets Type and RorL.
        Select Case Set_map_XY_Type.Text
            Case Cmb_map_XY_Type_Text_1
                Default_map_XY_Type = True
                Default_map_XY_Type_RorL = True
                Default_map_XY_Type_Center = False
            Case Cmb_map_XY_Type_Text_2
                Default_map_XY_Type = False
                Default_map_XY_Type_RorL = True
                Default_map_XY_Type_Center = False
            Case Cmb_map_XY_Type_Text_3
                Default_map_XY_Type = True
                Default_map_XY_Type_RorL = False
                Default_map_XY_Type_Center = False
            Case Cmb_map_XY_Type_Text_4
                Default_map_XY_Type = False
                Default_map_XY_Type_RorL = False
                Default_map_XY_Type_Center = False
            Case Else
                Default_map_XY_Type = True
                Default_map_XY_Type_RorL = True
                Default_map_XY_Type_Center = True
        End Select

        ' Load_proc_sw marks a change of origin type. Near the end it sets MainForm.DataChange_chk
        ' when no size or floor change triggers an undo rebuild.
        If (Default_map_XY_Type = MainForm.Default_map_XY_Type And _
            Default_map_XY_Type_RorL = MainForm.Default_map_XY_Type_RorL And _
            Default_map_XY_Type_Center = MainForm.Default_map_XY_Type_Center) Then
            Load_proc_sw = False
        Else
            Load_proc_sw = True   '再再描写
        End If


        MS1 = ""
        max_floor = Set_map_max_floor.Value - 1
        ' Warns only when floors are removed. A1 and A2 are the first and last removed floors,
        ' counted from 1: going from old index 4 (five floors) to three floors gives max_floor 2,
        ' A1 = 4 and A2 = 5. When A1 equals A2, a single-floor sentence is used. The two languages
        ' order the pieces differently.
        If OLD_map_max_floor > max_floor Then
            Floor_Change = True
            Dim A1 As Integer
            Dim A2 As Integer
            A1 = max_floor + 2
            A2 = OLD_map_max_floor + 1
            MS1 = lng_text(text_kaisou0) & vbCrLf

            Select Case MainForm.set_lng
                Case 1
                    If A1 <> A2 Then
                        MS1 &= lng_text(text_kaisou1) & A1.ToString & lng_text(text_kaisou2) & A2.ToString & "."
                    Else
                        MS1 &= lng_text(text_kaisou3) & A1.ToString & lng_text(text_kaisou4)
                    End If
                Case Else
                    MS1 &= lng_text(text_kaisou1)
                    If A1 <> A2 Then
                        MS1 &= A1.ToString & lng_text(text_kaisou2) & A2.ToString & lng_text(text_kaisou3)
                    Else
                        MS1 &= A1.ToString & lng_text(text_kaisou4)
                    End If
            End Select
        ElseIf OLD_map_max_floor <> max_floor Then
            ' Adding floors needs no warning but still requests an undo reset. Floor_Change stays
            ' False, so this alone does not trigger the rebuild.
            MainForm.Setting_UndoReset_Sw = True
        Else
            Floor_Change = False
        End If

        MS3 = ""
        ' Only caption 1 turns loop mode on; any other text means off.
        Select Case Set_map_Loop_Type.Text
            Case Cmb_map_Loop_Type_Text_1
                Default_map_Loop_Type = True
            Case Else
                Default_map_Loop_Type = False
        End Select
        ' The loop warning, and Loop_change, arise only when loop mode is being switched on and
        ' MainForm.MapLoop_HamidashiChk is nonzero. Switching it off never triggers a rebuild by
        ' itself.
        If OLD_map_Loop_Type <> Default_map_Loop_Type Then
            If Default_map_Loop_Type = True Then
                If MainForm.MapLoop_HamidashiChk <> 0 Then
                    Loop_change = True
                    MS3 = lng_text(text_loop0) & vbCrLf
                    Dim MS_kiten As String
                    ' The loop message wording follows the newly chosen Type flag, not the current
                    ' one.
                    If Default_map_XY_Type = True Then
                        MS_kiten = lng_text(text_loop1)
                    Else
                        MS_kiten = lng_text(text_loop2)
                    End If
                    Select Case MainForm.set_lng
                        Case 1
                            MS3 &= lng_text(text_loop3) & MS_kiten
                        Case Else
                            MS3 &= lng_text(text_loop3) & vbCrLf & lng_text(text_loop4) _
                                    & MS_kiten & lng_text(text_loop5)
                    End Select
                Else
                    Loop_change = False
                End If

            Else
                Loop_change = False
            End If
        Else
            Loop_change = False
        End If

        MS2 = ""
        max_x = Set_MapSizeX.Value - 1
        max_y = Set_MapSizeY.Value - 1
        ' MapSize_Change is True when either axis changes in any direction; OK_chk_sw below is
        ' True only when at least one axis shrinks.
        If OLD_MapSizeX <> max_x Or OLD_MapSizeY <> max_y Then
            MapSize_Change = True
        Else
            MapSize_Change = False
        End If

        Dim OK_chk_sw As Boolean

        If OLD_MapSizeX > max_x Or OLD_MapSizeY > max_y Then
            OK_chk_sw = True
        Else
            OK_chk_sw = False
        End If

        If OK_chk_sw = True Then
            ' The shrink warning names the side that will be cut, chosen from MainForm's current
            ' origin flags rather than the new ones: by corner when both axes shrink, by RorL when
            ' only X shrinks, and by Type when only Y shrinks. Type False with RorL True lands in
            ' the final Else of the first group.
            If OLD_MapSizeX > max_x And OLD_MapSizeY > max_y Then
                If MainForm.Default_map_XY_Type = True And MainForm.Default_map_XY_Type_RorL = True Then
                    MS2 = lng_text(text_size_ru)
                ElseIf MainForm.Default_map_XY_Type = True And MainForm.Default_map_XY_Type_RorL = False Then
                    MS2 = lng_text(text_size_lu)
                ElseIf MainForm.Default_map_XY_Type = False And MainForm.Default_map_XY_Type_RorL = False Then
                    MS2 = lng_text(text_size_lb)
                Else
                    MS2 = lng_text(text_size_rb)
                End If
            ElseIf OLD_MapSizeX > max_x And Not OLD_MapSizeY > max_y Then
                If MainForm.Default_map_XY_Type_RorL = True Then
                    MS2 = lng_text(text_size_r)
                Else
                    MS2 = lng_text(text_size_l)
                End If
            ElseIf Not OLD_MapSizeX > max_x And OLD_MapSizeY > max_y Then
                If MainForm.Default_map_XY_Type = True Then
                    MS2 = lng_text(text_size_u)
                Else
                    MS2 = lng_text(text_size_b)
                End If
            End If

            Select Case MainForm.set_lng
                Case 1
                    MS2 = lng_text(text_size0) & vbCrLf & lng_text(text_size1) & vbCrLf & _
                                lng_text(text_size2) & MS2 & lng_text(text_size3)
                Case Else
                    MS2 = lng_text(text_size0) & vbCrLf & lng_text(text_size1) & MS2 & lng_text(text_size2) & vbCrLf & lng_text(text_size3)
            End Select

            ' The center setting adds one more line to the shrink warning.
            If Default_map_XY_Type_Center = True Then
                MS2 = MS2 & vbCrLf & lng_text(text_size4)
            End If

        ElseIf MapSize_Change = True And OK_chk_sw = False And _
               OLD_map_Loop_Type = True Then
            ' When the size changes without shrinking while the current loop mode is on, and
            ' MapLoop_HamidashiChk is nonzero, MS2 instead describes loop handling. It uses
            ' text_size7 if loop stays on and text_size8 if loop is being turned off.
            If MainForm.MapLoop_HamidashiChk <> 0 Then
                Select Case MainForm.set_lng
                    Case 1
                        MS2 = lng_text(text_size0) & vbCrLf
                        If Default_map_Loop_Type = True Then
                            MS2 &= lng_text(text_size7)
                        ElseIf Default_map_Loop_Type = False Then
                            MS2 &= lng_text(text_size8)
                        End If
                    Case Else
                        MS2 = lng_text(text_size0) & vbCrLf & lng_text(text_size6)
                        If Default_map_Loop_Type = True Then
                            MS2 = MS2 & lng_text(text_size7)
                        ElseIf Default_map_Loop_Type = False Then
                            MS2 = MS2 & lng_text(text_size8)
                        End If
                        MS2 = MS2 & lng_text(text_size9)
                End Select
            End If
        End If


        ' Joins the warnings in the order floors, size, loop, separated by blank lines. Only a
        ' size or floor warning adds the undo question and requests an undo reset. Both question
        ' boxes default to No (Button2), so pressing Enter declines the commit. A Yes to a warning
        ' also closes ViewDisplayForm if it is visible.
        Dim q_msg_sw As Boolean
        If MS2 <> "" Or Floor_Change = True Or Loop_change = True Then
            MS4 = ""
            If Floor_Change = True Then
                MS4 = MS1
            End If

            If MS2 <> "" Then
                If MS4 <> "" Then
                    MS4 = MS4 & vbCrLf & vbCrLf
                End If
                MS4 = MS4 & MS2
            End If

            If Loop_change = True Then
                If MS4 <> "" Then
                    MS4 = MS4 & vbCrLf & vbCrLf
                End If
                MS4 = MS4 & MS3
            End If

            If MS2 <> "" Or Floor_Change = True Then
                MainForm.Setting_UndoReset_Sw = True
                MS4 &= vbCrLf & vbCrLf & lng_text(text_q1)
            End If

            If MessageBox.Show(lng_text(text_q2) _
                    & vbCrLf & vbCrLf & MS4 _
                    & vbCrLf & vbCrLf & _
                    lng_text(text_q3), _
                                lng_text(text_q4), _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question, _
                                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                q_msg_sw = True

                If ViewDisplayForm.Visible = True Then
                    ViewDisplayForm.Close()
                End If
            Else
                q_msg_sw = False
            End If

        Else
            If MessageBox.Show(lng_text(text_q5), _
                                lng_text(text_q6), MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question, _
                                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                q_msg_sw = True
            Else
                q_msg_sw = False
            End If
        End If

        ' At MapPartsSize 16, a changed unzoomed maximum forces a rebuild when the settings are applied.
        If OLD_mapscreen_size_x_max <> OLD_mapscreen_size_x Then
            MapSize_Change = True
        End If

        ' Nothing below runs after No: EndSw stays False, and btnOK_Click keeps the dialog open
        ' with the staged edits intact.
        If q_msg_sw = True Then
            For i As Integer = 0 To 79
                MainForm.Traffic_YorN_Kabe(i) = B_Traffic_YorN_Kabe(i)
                MainForm.Traffic_YorN_Yuka(i) = B_Traffic_YorN_Yuka(i)
                MainForm.Traffic_YorN_Space(i) = B_Traffic_YorN_Space(i)
                MainForm.Traffic_YorN_Object(i) = B_Traffic_YorN_Object(i)
            Next
            For i As Integer = 0 To 80
                MainForm.FeatureOnlyOfOneSide_Kabe(i) = B_FeatureOnlyOfOneSide_Kabe(i)
            Next
            EndSw = True
            ' The rebuild runs when the size changed, floors were removed, loop mode was switched
            ' on with a warning, or the unzoomed maximum changed at part size 16.
            If MapSize_Change = True Or Floor_Change = True Or Loop_change = True Then
                ' NEW_screen_x is the smaller of the new map index and the zoomed maximum. It is
                ' written to MainForm after the rebuild and then recomputed the same way from the
                ' zoom maxima.
                If max_x > Sai Then
                    NEW_screen_x = Sai
                Else
                    NEW_screen_x = max_x
                End If
                If max_y > Saki Then
                    NEW_screen_y = Saki
                Else
                    NEW_screen_y = max_y
                End If

                ' Cursor position to carry over; 9999 marks it as unset, and each origin case
                ' below shifts it only when it is set.
                stx = MainForm.NowPos_X
                sty = MainForm.NowPos_Y

                ' Clears every cell of the temporaries. Anything the copy below does not reach,
                ' including all floors above max_floor and cells beyond the new size, therefore
                ' ends up empty when the arrays are copied back.
                For fl = 0 To MainForm.Floor_Max
                    For j = 0 To MainForm.MapXY_Max
                        For j2 = 0 To MainForm.MapXY_Max + 1
                            mapdata_kabe_tate(fl, j, j2) = 0
                        Next
                    Next
                Next

                For fl = 0 To MainForm.Floor_Max
                    For j = 0 To MainForm.MapXY_Max + 1
                        For j2 = 0 To MainForm.MapXY_Max
                            mapdata_kabe_yoko(fl, j, j2) = 0
                        Next
                    Next
                Next

                For fl = 0 To MainForm.Floor_Max
                    For j = 0 To MainForm.MapXY_Max
                        For j2 = 0 To MainForm.MapXY_Max
                            mapdata_yuka(fl, j, j2) = 0
                        Next
                    Next
                Next

                For fl = 0 To MainForm.Floor_Max
                    For j = 0 To MainForm.MapXY_Max
                        For j2 = 0 To MainForm.MapXY_Max
                            mapdata_Space(fl, j, j2) = 0
                        Next
                    Next
                Next
                For fl = 0 To MainForm.Floor_Max
                    For j = 0 To MainForm.MapXY_Max
                        For j2 = 0 To MainForm.MapXY_Max
                            mapdata_Object(fl, j, j2) = 0
                        Next
                    Next
                Next
                ' A new String array holds Nothing, so this fill is what makes uncovered text
                ' cells empty strings.
                For fl = 0 To MainForm.Floor_Max
                    For j = 0 To MainForm.MapXY_Max
                        For j2 = 0 To MainForm.MapXY_Max
                            mapdata_moji(fl, j, j2) = ""
                        Next
                    Next
                Next

                ' Empty message slots carry 9999 in both coordinates, the value the message move
                ' below tests for.
                For fl = 0 To MainForm.Floor_Max
                    For j = 0 To MainForm.MessageDataMax
                        MessageData(fl, j) = ""
                        MessageDataXY(fl, j, 0) = 9999
                        MessageDataXY(fl, j, 1) = 9999

                    Next
                Next

                ' First case, which also covers the center setting: X is copied index for index,
                ' and rows shift by selty = max_y - old max_y, keeping the highest row index
                ' aligned. Growing from old max 9 to 14 gives selty 5, so old row 9 lands on 14,
                ' row 0 on 5, and rows 0 to 4 stay empty. Shrinking from 14 to 9 copies only old
                ' rows 14 down to 5.
                If Default_map_XY_Type = True And Default_map_XY_Type_RorL = True Then
                    '右上が基点
                    If MainForm.map_max_y <= max_y Then
                        ' Branch for Y not shrinking: every old row is copied. X runs to the new
                        ' max_x, so a narrower map drops higher columns, and a wider one reads
                        ' MainForm cells past the old width.
                        seltx = 0
                        selty = max_y - MainForm.map_max_y

                        ' kabe_tate copies X up to max_x + 1, and kabe_yoko starts at old max_y +
                        ' 1, so the extra edge column and edge row move with the cells.
                        For Y = 0 To max_floor
                            For y2 = MainForm.map_max_y To 0 Step -1
                                For X = 0 To max_x + 1
                                    mapdata_kabe_tate(Y, (max_y - (MainForm.map_max_y - y2)), X) = MainForm.mapdata_kabe_tate(Y, y2, X)
                                Next
                            Next
                        Next
                        For Y = 0 To max_floor
                            For y2 = MainForm.map_max_y + 1 To 0 Step -1
                                For X = 0 To max_x
                                    mapdata_kabe_yoko(Y, (max_y - (MainForm.map_max_y - y2)), X) = MainForm.mapdata_kabe_yoko(Y, y2, X)
                                Next
                            Next
                        Next

                        For Y = 0 To max_floor
                            For y2 = MainForm.map_max_y To 0 Step -1
                                For X = 0 To max_x
                                    mapdata_yuka(Y, (max_y - (MainForm.map_max_y - y2)), X) = MainForm.mapdata_yuka(Y, y2, X)
                                Next
                            Next
                        Next

                        For Y = 0 To max_floor
                            For y2 = MainForm.map_max_y To 0 Step -1
                                For X = 0 To max_x
                                    mapdata_Space(Y, (max_y - (MainForm.map_max_y - y2)), X) = MainForm.mapdata_Space(Y, y2, X)
                                Next
                            Next
                        Next
                        For Y = 0 To max_floor
                            For y2 = MainForm.map_max_y To 0 Step -1
                                For X = 0 To max_x
                                    mapdata_Object(Y, (max_y - (MainForm.map_max_y - y2)), X) = MainForm.mapdata_Object(Y, y2, X)
                                Next
                            Next
                        Next

                        For Y = 0 To max_floor
                            For y2 = MainForm.map_max_y To 0 Step -1
                                For X = 0 To max_x
                                    mapdata_moji(Y, (max_y - (MainForm.map_max_y - y2)), X) = MainForm.mapdata_moji(Y, y2, X)
                                Next
                            Next
                        Next

                        ' Only the cursor's Y moves, by the same formula as the rows.
                        If MainForm.NowPos_X <> 9999 Then
                            sty = max_y - (MainForm.map_max_y - MainForm.NowPos_Y)
                        End If


                    Else
                        '縮小
                        seltx = 0
                        ' Shrink branch: y2 stops at old max_y - max_y, so the target row max_y -
                        ' (old max_y - y2) never goes below 0.
                        Temp = MainForm.map_max_y
                        selty = max_y - Temp

                        For Y = 0 To max_floor
                            For y2 = MainForm.map_max_y To MainForm.map_max_y - max_y Step -1
                                For X = 0 To max_x + 1
                                    mapdata_kabe_tate(Y, (max_y - (MainForm.map_max_y - y2)), X) = MainForm.mapdata_kabe_tate(Y, y2, X)
                                Next
                            Next
                        Next
                        For Y = 0 To max_floor
                            For y2 = MainForm.map_max_y + 1 To MainForm.map_max_y - max_y Step -1
                                For X = 0 To max_x
                                    mapdata_kabe_yoko(Y, (max_y - (MainForm.map_max_y - y2)), X) = MainForm.mapdata_kabe_yoko(Y, y2, X)
                                Next
                            Next
                        Next

                        For Y = 0 To max_floor
                            For y2 = MainForm.map_max_y To MainForm.map_max_y - max_y Step -1
                                For X = 0 To max_x
                                    mapdata_yuka(Y, (max_y - (MainForm.map_max_y - y2)), X) = MainForm.mapdata_yuka(Y, y2, X)
                                Next
                            Next
                        Next

                        For Y = 0 To max_floor
                            For y2 = MainForm.map_max_y To MainForm.map_max_y - max_y Step -1
                                For X = 0 To max_x
                                    mapdata_Space(Y, (max_y - (MainForm.map_max_y - y2)), X) = MainForm.mapdata_Space(Y, y2, X)
                                Next
                            Next
                        Next
                        For Y = 0 To max_floor
                            For y2 = MainForm.map_max_y To MainForm.map_max_y - max_y Step -1
                                For X = 0 To max_x
                                    mapdata_Object(Y, (max_y - (MainForm.map_max_y - y2)), X) = MainForm.mapdata_Object(Y, y2, X)
                                Next
                            Next
                        Next

                        For Y = 0 To max_floor
                            For y2 = MainForm.map_max_y To MainForm.map_max_y - max_y Step -1
                                For X = 0 To max_x
                                    mapdata_moji(Y, (max_y - (MainForm.map_max_y - y2)), X) = MainForm.mapdata_moji(Y, y2, X)
                                Next
                            Next
                        Next
                        If MainForm.NowPos_X <> 9999 Then
                            sty = max_y - (MainForm.map_max_y - MainForm.NowPos_Y)
                        End If
                    End If
                ElseIf Default_map_XY_Type = True And Default_map_XY_Type_RorL = False Then
                    '左上が基点
                    seltx = max_x - MainForm.map_max_x
                    ' Second case shifts both axes, by seltx and selty, so the highest X and Y
                    ' indexes stay aligned. The four branches only choose loop bounds: each axis
                    ' runs from the old max down to 0, or down to old max - new max when that axis
                    ' shrinks. Example: old max_x 19 and new max_x 9 give seltx -10, and old
                    ' columns 19 to 10 are copied into 9 to 0.
                    selty = max_y - MainForm.map_max_y
                    If MainForm.map_max_x <= max_x And MainForm.map_max_y <= max_y Then
                        loop_x_start = MainForm.map_max_x
                        loop_x_end = 0
                        loop_x_step = -1
                        loop_y_start = MainForm.map_max_y
                        loop_y_end = 0
                        loop_y_step = -1
                    ElseIf MainForm.map_max_x > max_x And MainForm.map_max_y <= max_y Then
                        loop_x_start = MainForm.map_max_x
                        loop_x_end = MainForm.map_max_x - max_x
                        loop_x_step = -1
                        loop_y_start = MainForm.map_max_y
                        loop_y_end = 0
                        loop_y_step = -1
                    ElseIf MainForm.map_max_x <= max_x And MainForm.map_max_y > max_y Then
                        loop_x_start = MainForm.map_max_x
                        loop_x_end = 0
                        loop_x_step = -1
                        loop_y_start = MainForm.map_max_y
                        loop_y_end = MainForm.map_max_y - max_y
                        loop_y_step = -1
                    Else
                        loop_x_start = MainForm.map_max_x
                        loop_x_end = MainForm.map_max_x - max_x
                        loop_x_step = -1
                        loop_y_start = MainForm.map_max_y
                        loop_y_end = MainForm.map_max_y - max_y
                        loop_y_step = -1
                    End If

                    ' Starting at loop_x_start + 1 here, and at loop_y_start + 1 for kabe_yoko,
                    ' includes the extra edge column or row.
                    For Y = 0 To max_floor
                        For y2 = loop_y_start To loop_y_end Step loop_y_step
                            For X = loop_x_start + 1 To loop_x_end Step loop_x_step
                                mapdata_kabe_tate(Y, y2 + selty, X + seltx) = MainForm.mapdata_kabe_tate(Y, y2, X)
                            Next
                        Next
                    Next

                    For Y = 0 To max_floor
                        For y2 = loop_y_start + 1 To loop_y_end Step loop_y_step
                            For X = loop_x_start To loop_x_end Step loop_x_step
                                mapdata_kabe_yoko(Y, y2 + selty, X + seltx) = MainForm.mapdata_kabe_yoko(Y, y2, X)
                            Next
                        Next
                    Next

                    For Y = 0 To max_floor
                        For y2 = loop_y_start To loop_y_end Step loop_y_step
                            For X = loop_x_start To loop_x_end Step loop_x_step
                                mapdata_yuka(Y, y2 + selty, X + seltx) = MainForm.mapdata_yuka(Y, y2, X)
                                mapdata_Space(Y, y2 + selty, X + seltx) = MainForm.mapdata_Space(Y, y2, X)
                                mapdata_Object(Y, y2 + selty, X + seltx) = MainForm.mapdata_Object(Y, y2, X)
                                mapdata_moji(Y, y2 + selty, X + seltx) = MainForm.mapdata_moji(Y, y2, X)
                            Next
                        Next
                    Next

                    ' The cursor moves by the same offsets as the cells; results outside the new
                    ' bounds are cleared after the copy.
                    If MainForm.NowPos_X <> 9999 Then
                        stx = stx + seltx
                        sty = sty + selty
                    End If

                ElseIf Default_map_XY_Type = False And Default_map_XY_Type_RorL = False Then
                    '左下が基点
                    seltx = max_x - MainForm.map_max_x
                    ' Third case keeps Y indexes (selty 0) and aligns the highest X index as in
                    ' the second case. Y runs upward from 0 to the old max, or only to the new max
                    ' when Y shrinks, so high rows are dropped.
                    selty = 0
                    If MainForm.map_max_x <= max_x And MainForm.map_max_y <= max_y Then
                        loop_x_start = MainForm.map_max_x
                        loop_x_end = 0
                        loop_x_step = -1
                        loop_y_start = 0
                        loop_y_end = MainForm.map_max_y
                        loop_y_step = 1
                    ElseIf MainForm.map_max_x > max_x And MainForm.map_max_y <= max_y Then
                        loop_x_start = MainForm.map_max_x
                        loop_x_end = MainForm.map_max_x - max_x
                        loop_x_step = -1
                        loop_y_start = 0
                        loop_y_end = MainForm.map_max_y
                        loop_y_step = 1
                    ElseIf MainForm.map_max_x <= max_x And MainForm.map_max_y > max_y Then
                        loop_x_start = MainForm.map_max_x
                        loop_x_end = 0
                        loop_x_step = -1
                        loop_y_start = 0
                        loop_y_end = max_y
                        loop_y_step = 1
                    Else
                        loop_x_start = MainForm.map_max_x
                        loop_x_end = MainForm.map_max_x - max_x
                        loop_x_step = -1
                        loop_y_start = 0
                        loop_y_end = max_y
                        loop_y_step = 1
                    End If

                    For Y = 0 To max_floor
                        For y2 = loop_y_start To loop_y_end Step loop_y_step
                            For X = loop_x_start + 1 To loop_x_end Step loop_x_step
                                mapdata_kabe_tate(Y, y2 + selty, X + seltx) = MainForm.mapdata_kabe_tate(Y, y2, X)
                            Next
                        Next
                    Next
                    ' The upper bound is raised by one here so the extra horizontal edge row is
                    ' included.
                    For Y = 0 To max_floor
                        For y2 = loop_y_start To loop_y_end + 1 Step loop_y_step
                            For X = loop_x_start To loop_x_end Step loop_x_step
                                mapdata_kabe_yoko(Y, y2 + selty, X + seltx) = MainForm.mapdata_kabe_yoko(Y, y2, X)
                            Next
                        Next
                    Next
                    For Y = 0 To max_floor
                        For y2 = loop_y_start To loop_y_end Step loop_y_step
                            For X = loop_x_start To loop_x_end Step loop_x_step
                                mapdata_yuka(Y, y2 + selty, X + seltx) = MainForm.mapdata_yuka(Y, y2, X)
                                mapdata_Space(Y, y2 + selty, X + seltx) = MainForm.mapdata_Space(Y, y2, X)
                                mapdata_Object(Y, y2 + selty, X + seltx) = MainForm.mapdata_Object(Y, y2, X)
                                mapdata_moji(Y, y2 + selty, X + seltx) = MainForm.mapdata_moji(Y, y2, X)
                            Next
                        Next
                    Next
                    If MainForm.NowPos_X <> 9999 Then
                        stx = stx + seltx
                        sty = sty + selty
                    End If
                Else
                    '右下が基点
                    seltx = 0
                    ' Last case (RorL without Type) shifts nothing. Both axes are copied index for
                    ' index from 0 to the new maxima, so shrinking drops the high indexes and
                    ' growing reads MainForm cells beyond the old size.
                    selty = 0

                    For Y = 0 To max_floor

                        For y2 = 0 To max_y
                            For X = 0 To max_x + 1
                                mapdata_kabe_tate(Y, y2, X) = MainForm.mapdata_kabe_tate(Y, y2, X)
                            Next
                        Next
                    Next
                    For Y = 0 To max_floor

                        For y2 = 0 To max_y + 1
                            For X = 0 To max_x
                                mapdata_kabe_yoko(Y, y2, X) = MainForm.mapdata_kabe_yoko(Y, y2, X)
                            Next
                        Next
                    Next
                    For Y = 0 To max_floor

                        For y2 = 0 To max_y
                            For X = 0 To max_x
                                mapdata_yuka(Y, y2, X) = MainForm.mapdata_yuka(Y, y2, X)
                            Next
                        Next
                    Next
                    For Y = 0 To max_floor

                        For y2 = 0 To max_y
                            For X = 0 To max_x
                                mapdata_Space(Y, y2, X) = MainForm.mapdata_Space(Y, y2, X)
                            Next
                        Next
                    Next
                    For Y = 0 To max_floor

                        For y2 = 0 To max_y
                            For X = 0 To max_x
                                mapdata_Object(Y, y2, X) = MainForm.mapdata_Object(Y, y2, X)
                            Next
                        Next
                    Next
                    For Y = 0 To max_floor

                        For y2 = 0 To max_y
                            For X = 0 To max_x
                                mapdata_moji(Y, y2, X) = MainForm.mapdata_moji(Y, y2, X)
                            Next
                        Next
                    Next

                End If

                'メッセージの座標を移動

                For Y = 0 To MainForm.Floor_Max

                    ' On every floor up to Floor_Max, messages shift by the same offsets as the
                    ' cells. Those landing inside the new bounds are packed to the front of the
                    ' list in their original order; the rest are dropped. Example: a message at X
                    ' 3 with seltx -5 lands at -2 and is discarded.
                    MessageData_counts = 0
                    For cnt = 0 To MainForm.MessageDataMax
                        If MainForm.MessageDataXY(Y, cnt, 0) <> 9999 Then
                            Temp = MainForm.MessageDataXY(Y, cnt, 0)
                            NEW_X = Temp + seltx
                            Temp = MainForm.MessageDataXY(Y, cnt, 1)
                            NEW_Y = Temp + selty

                            If NEW_X >= 0 And NEW_X <= max_x And NEW_Y >= 0 And NEW_Y <= max_y Then

                                MessageData(Y, MessageData_counts) = MainForm.MessageData(Y, cnt)
                                MessageDataXY(Y, MessageData_counts, 0) = NEW_X
                                MessageDataXY(Y, MessageData_counts, 1) = NEW_Y
                                MessageData_counts += 1
                            End If
                        End If
                    Next
                Next
                '中央補正値作成

                If MainForm.map_max_x <> max_x Or MainForm.map_max_y <> max_y Then

                    ' Center corrections are recomputed only when the size changed, and floors
                    ' whose MapData_EffectDataChk is False get zero. myst_x and myst_y are the old
                    ' center index adjusted by the floor's correction: minus for X, plus for Y.
                    ' Each case shifts the point with the cells' rule, first adding 1 on a shifted
                    ' axis whose old max is odd; for old max_y 9 the center 4 becomes 5.
                    Dim new_center_x As Integer
                    Dim new_center_y As Integer
                    Dim myst_center_x As Integer
                    Dim myst_center_y As Integer

                    Dim myst_x As Integer
                    Dim myst_y As Integer


                    For Y = 0 To MainForm.Floor_Max

                        If MainForm.MapData_EffectDataChk(Y) = True Then

                            'フロア別中央点　座標計算
                            new_center_x = max_x \ 2
                            new_center_y = max_y \ 2
                            myst_center_x = MainForm.map_max_x \ 2
                            myst_center_y = MainForm.map_max_y \ 2
                            myst_x = myst_center_x - MainForm.FloorCenterCorrection(Y, 0)
                            myst_y = myst_center_y + MainForm.FloorCenterCorrection(Y, 1)

                            If Default_map_XY_Type = True And Default_map_XY_Type_RorL = True Then
                                '右上が基点
                                If max_y Mod 2 <> 0 Then
                                    new_center_y += 1
                                End If
                                If MainForm.map_max_y Mod 2 <> 0 Then
                                    myst_center_y += 1
                                    myst_y += 1
                                End If
                                NEW_X = myst_x
                                NEW_Y = (max_y - (MainForm.map_max_y - myst_y))
                            ElseIf Default_map_XY_Type = True And Default_map_XY_Type_RorL = False Then
                                '左上が基点
                                If max_x Mod 2 <> 0 Then
                                    new_center_x += 1
                                End If
                                If MainForm.map_max_x Mod 2 <> 0 Then
                                    myst_center_x += 1
                                    myst_x += 1
                                End If
                                If max_y Mod 2 <> 0 Then
                                    new_center_y += 1
                                End If
                                If MainForm.map_max_y Mod 2 <> 0 Then
                                    myst_center_y += 1
                                    myst_y = myst_y + 1
                                End If
                                NEW_X = (max_x - (MainForm.map_max_x - myst_x))
                                NEW_Y = (max_y - (MainForm.map_max_y - myst_y))
                            ElseIf Default_map_XY_Type = False And Default_map_XY_Type_RorL = False Then
                                '左下が基点
                                If max_x Mod 2 <> 0 Then
                                    new_center_x += 1
                                End If
                                If MainForm.map_max_x Mod 2 <> 0 Then
                                    myst_center_x += 1
                                    myst_x += 1
                                End If
                                NEW_X = (max_x - (MainForm.map_max_x - myst_x))
                                NEW_Y = myst_y
                            Else
                                '右下が基点
                                NEW_X = myst_x
                                NEW_Y = myst_y
                            End If

                            ' The moved point and the new bounds are passed in, and the new
                            ' correction is read from CenterCorrection_Set_X and
                            ' CenterCorrection_Set_Y straight after, so nothing should run between
                            ' the call and these reads.
                            MainForm.FloorCenterCorrection_Get(NEW_X, NEW_Y, max_x, max_y)
                            MainForm.FloorCenterCorrection(Y, 0) = MainForm.CenterCorrection_Set_X
                            MainForm.FloorCenterCorrection(Y, 1) = MainForm.CenterCorrection_Set_Y
                        Else
                            MainForm.FloorCenterCorrection(Y, 0) = 0
                            MainForm.FloorCenterCorrection(Y, 1) = 0
                        End If
                    Next
                End If

                ' With loop mode on, opposite edges are made identical. Vertical edge column max_x
                ' + 1 copies column 0. Horizontal edges copy row max_y + 1 into row 0 when Type is
                ' True, and otherwise row 0 into row max_y + 1. Only floors 0 to max_floor are
                ' touched.
                If Default_map_Loop_Type = True Then

                    For Y = 0 To max_floor
                        For y2 = 0 To max_y
                            mapdata_kabe_tate(Y, y2, (max_x + 1)) = mapdata_kabe_tate(Y, y2, 0)
                        Next
                    Next
                    If Default_map_XY_Type = True Then
                        For Y = 0 To max_floor
                            For X = 0 To max_x
                                mapdata_kabe_yoko(Y, 0, X) = mapdata_kabe_yoko(Y, (max_y + 1), X)
                            Next
                        Next
                    Else
                        For Y = 0 To max_floor
                            For X = 0 To max_x
                                mapdata_kabe_yoko(Y, (max_y + 1), X) = mapdata_kabe_yoko(Y, 0, X)
                            Next
                        Next
                    End If
                End If

                ' The new maxima are written only after every shift, message move and center
                ' computation above, because those all read the old MainForm.map_max_x and
                ' map_max_y.
                MainForm.map_max_x = max_x    'マップの最大座標更新 
                MainForm.map_max_y = max_y


                MainForm.mapscreen_size_x = NEW_screen_x
                MainForm.mapscreen_size_y = NEW_screen_y

                ' Copies the full capacity back, so all cells outside the new map and all floors
                ' above max_floor become empty in MainForm.
                For Y = 0 To MainForm.Floor_Max
                    For y2 = 0 To MainForm.MapXY_Max
                        For X = 0 To MainForm.MapXY_Max + 1
                            MainForm.mapdata_kabe_tate(Y, y2, X) = mapdata_kabe_tate(Y, y2, X)
                        Next
                    Next
                Next

                For Y = 0 To MainForm.Floor_Max
                    For y2 = 0 To MainForm.MapXY_Max + 1
                        For X = 0 To MainForm.MapXY_Max
                            MainForm.mapdata_kabe_yoko(Y, y2, X) = mapdata_kabe_yoko(Y, y2, X)
                        Next
                    Next
                Next

                For Y = 0 To MainForm.Floor_Max

                    For y2 = 0 To MainForm.MapXY_Max
                        For X = 0 To MainForm.MapXY_Max
                            MainForm.mapdata_yuka(Y, y2, X) = mapdata_yuka(Y, y2, X)
                        Next
                    Next
                Next
                For Y = 0 To MainForm.Floor_Max

                    For y2 = 0 To MainForm.MapXY_Max
                        For X = 0 To MainForm.MapXY_Max
                            MainForm.mapdata_Space(Y, y2, X) = mapdata_Space(Y, y2, X)
                        Next
                    Next
                Next
                For Y = 0 To MainForm.Floor_Max

                    For y2 = 0 To MainForm.MapXY_Max
                        For X = 0 To MainForm.MapXY_Max
                            MainForm.mapdata_Object(Y, y2, X) = mapdata_Object(Y, y2, X)
                        Next
                    Next
                Next
                For Y = 0 To MainForm.Floor_Max

                    For y2 = 0 To MainForm.MapXY_Max
                        For X = 0 To MainForm.MapXY_Max
                            MainForm.mapdata_moji(Y, y2, X) = mapdata_moji(Y, y2, X)
                        Next
                    Next
                Next


                ' A cursor that falls outside the new bounds is reset to the 9999 unset marker on
                ' both axes.
                If stx < 0 Or stx > max_x Or sty < 0 Or sty > max_y Then
                    stx = 9999
                    sty = 9999
                End If

                MainForm.NowPos_X = stx
                MainForm.NowPos_Y = sty
                ' All message slots, including the 9999-padded empty ones, replace MainForm's, and
                ' MessageIndex_Set is called only once the new contents are in place.
                For Y = 0 To MainForm.Floor_Max

                    For X = 0 To MainForm.MessageDataMax

                        MainForm.MessageData(Y, X) = MessageData(Y, X)
                        MainForm.MessageDataXY(Y, X, 0) = MessageDataXY(Y, X, 0)
                        MainForm.MessageDataXY(Y, X, 1) = MessageDataXY(Y, X, 1)

                    Next
                Next
                MainForm.MessageIndex_Set()

            End If

            ' This and everything below run after any Yes, whether or not a rebuild happened.
            MainForm.mapscreen_size_x_max = OLD_mapscreen_size_x
            MainForm.mapscreen_size_y_max = OLD_mapscreen_size_y

            MainForm.mapscreen_size_x_max_zoom = Sai
            MainForm.mapscreen_size_y_max_zoom = Saki
            MainForm.map_max_floor = max_floor
            ' The current floor falls back to 0 if it no longer exists.
            If MainForm.now_floor > MainForm.map_max_floor Then
                MainForm.now_floor = 0
            End If

            ' Both the default and the current origin flags take the new values.
            MainForm.Default_map_XY_Type = Default_map_XY_Type
            MainForm.Default_map_XY_Type_RorL = Default_map_XY_Type_RorL
            MainForm.Default_map_XY_Type_Center = Default_map_XY_Type_Center
            MainForm.map_XY_Type = Default_map_XY_Type
            MainForm.map_XY_Type_RorL = Default_map_XY_Type_RorL
            MainForm.map_XY_Type_Center = Default_map_XY_Type_Center
            MainForm.map_Loop_Type = Default_map_Loop_Type
            ' Commits the edited names for pages 0 to ItemList_Page_Max.
            For i As Integer = 0 To ItemList_Page_Max
                For i2 As Integer = 0 To 15
                    MainForm.ItemList_KabeName(i, i2) = B_ItemList_KabeName(i, i2)
                    MainForm.ItemList_YukaName(i, i2) = B_ItemList_YukaName(i, i2)
                    MainForm.ItemList_SpaceName(i, i2) = B_ItemList_SpaceName(i, i2)
                    MainForm.ItemList_ObjectName(i, i2) = B_ItemList_ObjectName(i, i2)
                Next
            Next
            ' The viewport is the smaller of the map and the zoomed maximum: map_max_x 50 with a
            ' zoom maximum of 29 gives 29, while map_max_x 20 gives 20.
            If MainForm.map_max_x > MainForm.mapscreen_size_x_max_zoom Then
                MainForm.mapscreen_size_x = MainForm.mapscreen_size_x_max_zoom
            Else
                MainForm.mapscreen_size_x = MainForm.map_max_x
            End If
            If MainForm.map_max_y > MainForm.mapscreen_size_y_max_zoom Then
                MainForm.mapscreen_size_y = MainForm.mapscreen_size_y_max_zoom
            Else
                MainForm.mapscreen_size_y = MainForm.map_max_y
            End If

            ' Scrolls back so the viewport ends at the map edge: position 40, size 29 and map 50
            ' give 21. Because the size was just limited to the map, the value assigned is never
            ' negative.
            If MainForm.map_pos_x + MainForm.mapscreen_size_x > MainForm.map_max_x Then
                MainForm.map_pos_x = MainForm.map_max_x - MainForm.mapscreen_size_x
            End If
            If MainForm.map_pos_y + MainForm.mapscreen_size_y > MainForm.map_max_y Then
                MainForm.map_pos_y = MainForm.map_max_y - MainForm.mapscreen_size_y
            End If

            ' One value drives both margins, and it is written only when the left margin differs.
            If MainForm.mapyohaku_l <> MapScreen_Yohaku.Value Then
                MainForm.mapyohaku_l = MapScreen_Yohaku.Value
                MainForm.mapyohaku_r = MapScreen_Yohaku.Value
            End If

            ' A size or floor change calls Undo_ini and then Undo_input, with new_map_chk saved
            ' before and restored after so those calls leave it as it was. A change of origin type
            ' alone only marks the data as changed.
            If MapSize_Change = True Or Floor_Change = True Then
                Dim A As Boolean
                A = MainForm.new_map_chk
                MainForm.Undo_ini()
                MainForm.Undo_input()
                MainForm.new_map_chk = A
            ElseIf Load_proc_sw = True Then
                ' Only reached when neither the size nor the floor count changed but the origin
                ' type did.
                MainForm.DataChange_chk = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Redraws the latched row after a dialog: the icon, then a background-colored box over the old
    ''' text, then the current name from B_PartsPage and B_PartsNum. Row top = pos * 16 + min(gap,
    ''' 5) + gap * pos, matching ItemPanel_Set; with gap 5 and row 3 that is 48 + 5 + 15 = 68. The
    ''' name sits 20 pixels right of the icon and one pixel lower.
    ''' </summary>
    Private Sub ItemPanel_SelectPrint() 'アイテムパネルの選択部品文字の再描写
        Dim X As Integer
        Dim Temp As Integer
        Dim PartsX As Integer
        Dim PartsY As Integer
        Dim srcRec As Rectangle
        Dim SelectItemBoxColor As New SolidBrush(ItemList.BackColor)
        Dim g As Graphics = Graphics.FromImage(ItemList.Image)
        Dim _ItemList_font As Font
        ' set_lng 1 and the other language use different fonts and sizes; ItemPanel_Set picks the
        ' same pair, so both draws match.
        Select Case MainForm.set_lng
            Case 1
                _ItemList_font = New Font("Segoe UI", 8, FontStyle.Bold)
            Case Else
                _ItemList_font = New Font("MS UI Gothic", 9, FontStyle.Bold)
        End Select

        Temp = ItemList_Sukima

        If Temp > 5 Then
            Temp = 5
        End If
        X = Temp

        Select Case B_ItemList_SelectItem
            Case 0
                ' Kabe numbers start at 1. The source cell is (n - 1) Mod 16 columns and (n - 1) \
                ' 16 rows in, past a 16-pixel first column, stepping 32 pixels per row: number 18
                ' gives column 1, row 1, and source (32, 32).
                PartsX = (B_ItemList_SelectNumber - 1) Mod 16
                PartsY = (B_ItemList_SelectNumber - 1) \ 16
                X += (ItemList_Sukima * B_ItemList_SelectPos)

                srcRec = New Rectangle((PartsX * 16) + 16, (PartsY * 32), 16, 16)
                g.DrawImage(MainForm.kabe_img_forList, _
                                ItemList_KabeX, _
                                (B_ItemList_SelectPos * 16) + X, srcRec, GraphicsUnit.Pixel)

                g.FillRectangle(SelectItemBoxColor, (ItemList_KabeX + 20), (B_ItemList_SelectPos * 16) + X + 1, 160, 16)
                g.DrawString(B_ItemList_KabeName(B_PartsPage, B_PartsNum), _ItemList_font, Brushes.Black, ItemList_KabeX + 20, (B_ItemList_SelectPos * 16) + X + 1)
            Case 1
                ' Yuka numbers start at 0, and the Yuka sheet has no skipped column and a 16-pixel
                ' row step: number 18 gives source (32, 16).
                PartsX = B_ItemList_SelectNumber Mod 16
                PartsY = B_ItemList_SelectNumber \ 16
                X += (ItemList_Sukima * B_ItemList_SelectPos)
                srcRec = New Rectangle(PartsX * 16, PartsY * 16, 16, 16)
                g.DrawImage(MainForm.yuka_img_forList, _
                                ItemList_YukaX, _
                                (B_ItemList_SelectPos * 16) + X, _
                                srcRec, GraphicsUnit.Pixel)
                g.FillRectangle(SelectItemBoxColor, (ItemList_YukaX + 20), (B_ItemList_SelectPos * 16) + X + 1, 160, 16)
                g.DrawString(B_ItemList_YukaName(B_PartsPage, B_PartsNum), _ItemList_font, Brushes.Black, ItemList_YukaX + 20, (B_ItemList_SelectPos * 16) + X + 1)
            Case 2
                ' Space and Object use the Kabe numbering but with a 16-pixel row step.
                PartsX = (B_ItemList_SelectNumber - 1) Mod 16
                PartsY = (B_ItemList_SelectNumber - 1) \ 16
                X += (ItemList_Sukima * B_ItemList_SelectPos)
                srcRec = New Rectangle((PartsX * 16) + 16, (PartsY * 16), 16, 16)
                g.DrawImage(MainForm.space_img_forList, _
                                ItemList_SpaceX, _
                                (B_ItemList_SelectPos * 16) + X, srcRec, GraphicsUnit.Pixel)
                g.FillRectangle(SelectItemBoxColor, ItemList_SpaceX + 20, (B_ItemList_SelectPos * 16) + X + 1, 160, 16)
                g.DrawString(B_ItemList_SpaceName(B_PartsPage, B_PartsNum), _ItemList_font, Brushes.Black, ItemList_SpaceX + 20, (B_ItemList_SelectPos * 16) + X + 1)
            Case 3
                PartsX = (B_ItemList_SelectNumber - 1) Mod 16
                PartsY = (B_ItemList_SelectNumber - 1) \ 16
                X += (ItemList_Sukima * B_ItemList_SelectPos)
                srcRec = New Rectangle((PartsX * 16) + 16, (PartsY * 16), 16, 16)
                g.DrawImage(MainForm.object_img_forList, _
                                ItemList_ObjectX, _
                                (B_ItemList_SelectPos * 16) + X, srcRec, GraphicsUnit.Pixel)
                g.FillRectangle(SelectItemBoxColor, ItemList_ObjectX + 20, (B_ItemList_SelectPos * 16) + X + 1, 160, 16)
                g.DrawString(B_ItemList_ObjectName(B_PartsPage, B_PartsNum), _ItemList_font, Brushes.Black, ItemList_ObjectX + 20, (B_ItemList_SelectPos * 16) + X + 1)
        End Select
        _ItemList_font.Dispose()
        SelectItemBoxColor.Dispose()
        g.Dispose()
        ItemList.Invalidate()
    End Sub

    ''' <summary>
    ''' Repaints the whole list for the current page, then lays out the controls and draws the page
    ''' strip. Each column reads part numbers from MainForm's Print_ItemList_ arrays at page * 16 +
    ''' row, and each name is found from the part number itself, not from its list position. Row
    ''' tops start at min(gap, 5) and step 16 + gap: with gap 1, row 15 is at 240 + 16 = 256.
    ''' </summary>
    Private Sub ItemPanel_Set()  'アイテムパネルの描写

        Dim X As Integer
        Dim PartsX As Integer
        Dim PartsY As Integer
        Dim srcRec As Rectangle
        Dim TempCls As Integer
        Dim Temp As Integer
        Dim _ItemList_font As Font
        Select Case MainForm.set_lng
            Case 1
                _ItemList_font = New Font("Segoe UI", 8, FontStyle.Bold)
            Case Else
                _ItemList_font = New Font("MS UI Gothic", 9, FontStyle.Bold)
        End Select
        Dim ItemList_W2 As Long
        Dim ItemList_H2 As Long
        Dim page_W As Integer
        Dim page_H As Integer


        Dim LineColor As New SolidBrush(ItemList.BackColor)

        Dim g As Graphics = Graphics.FromImage(ItemList.Image)
        Dim pen As Pen

        Temp = ItemList_Sukima

        If Temp > 5 Then
            Temp = 5
        End If
        X = Temp

        ' Shows the page as 1-based current/total.
        ItemList_Page.Text = (now_ItemModeList_Page + 1) & "/" & (ItemList_Page_Max + 1)
        ' Clearing with the back color is why ItemList_BackColor_Set must run first.
        g.FillRectangle(LineColor, 0, 0, ItemList.Width, ItemList.Height)

        For i As Integer = 0 To 15
            TempCls = MainForm.Print_ItemList_Kabe((now_ItemModeList_Page * 16) + i)
            PartsX = (TempCls - 1) Mod 16
            PartsY = (TempCls - 1) \ 16
            srcRec = New Rectangle((PartsX * 16) + 16, (PartsY * 32), 16, 16)
            g.DrawImage(MainForm.kabe_img_forList, ItemList_KabeX, (i * 16) + X, srcRec, GraphicsUnit.Pixel)
            g.DrawString(B_ItemList_KabeName(PartsY, PartsX), _ItemList_font, Brushes.Black, ItemList_KabeX + 20, ((i * 16) + X) + 1)
            X = X + ItemList_Sukima
        Next

        X = Temp
        For i As Integer = 0 To 15
            TempCls = MainForm.Print_ItemList_Yuka((now_ItemModeList_Page * 16) + i)
            ' As in ItemList_SelectChk, Yuka takes no -1 offset.
            PartsX = TempCls Mod 16
            PartsY = TempCls \ 16
            srcRec = New Rectangle(PartsX * 16, PartsY * 16, 16, 16)
            g.DrawImage(MainForm.yuka_img_forList, ItemList_YukaX, (i * 16) + X, srcRec, GraphicsUnit.Pixel)
            g.DrawString(B_ItemList_YukaName(PartsY, PartsX), _ItemList_font, Brushes.Black, ItemList_YukaX + 20, ((i * 16) + X) + 1)
            X = X + ItemList_Sukima
        Next

        X = Temp
        For i As Integer = 0 To 15
            TempCls = MainForm.Print_ItemList_Space((now_ItemModeList_Page * 16) + i)
            PartsX = (TempCls - 1) Mod 16
            PartsY = (TempCls - 1) \ 16
            srcRec = New Rectangle((PartsX * 16) + 16, (PartsY * 16), 16, 16)
            g.DrawImage(MainForm.space_img_forList, ItemList_SpaceX, (i * 16) + X, srcRec, GraphicsUnit.Pixel)
            g.DrawString(B_ItemList_SpaceName(PartsY, PartsX), _ItemList_font, Brushes.Black, ItemList_SpaceX + 20, ((i * 16) + X) + 1)

            X = X + ItemList_Sukima
        Next

        X = Temp
        For i As Integer = 0 To 15
            TempCls = MainForm.Print_ItemList_Object((now_ItemModeList_Page * 16) + i)
            PartsX = (TempCls - 1) Mod 16
            PartsY = (TempCls - 1) \ 16
            srcRec = New Rectangle((PartsX * 16) + 16, (PartsY * 16), 16, 16)
            g.DrawImage(MainForm.object_img_forList, ItemList_ObjectX, (i * 16) + X, srcRec, GraphicsUnit.Pixel)
            g.DrawString(B_ItemList_ObjectName(PartsY, PartsX), _ItemList_font, Brushes.Black, ItemList_ObjectX + 20, ((i * 16) + X) + 1)
            ' The last Object row's position gives the list's right and bottom extents for the
            ' compact layout.
            If i = 15 Then
                ItemList_W2 = ItemList_ObjectX
                ItemList_H2 = (i * 16) + X
            End If
            X = X + ItemList_Sukima
        Next

        ' Big-font mode restores the designer geometry captured in Load. Otherwise the list
        ' shrinks to fit its content, and the pager, buttons, panel and form are placed relative
        ' to it.
        If MainForm.FontSizeBig_Type = 1 Then
            ItemList.Width = ItemList_W
            ItemList.Height = ItemList_H

            ItemList.Location = New Point(ItemList_X, ItemList_Y)

            ItemList_PageDown_btn.Width = 16
            ItemList_PageDown_btn.Height = 16
            ItemList_PageUp_btn.Width = 16
            ItemList_PageUp_btn.Height = 16
            icon_page.Width = 80
            icon_page.Height = 16

            ItemList_Page.Location = New Point(ItemList_Page_X, ItemList_Page_Y)

            ItemList_PageDown_btn.Location = New Point(ItemList_PageDown_btn_X, ItemList_PageDown_btn_Y)
            ItemList_PageUp_btn.Location = New Point(ItemList_PageUp_btn_X, ItemList_PageUp_btn_Y)

            icon_page.Location = New Point(icon_page_X, icon_page_Y)

            btnOK.Location = New Point(btnOK_X, btnOK_Y)
            btnCancel.Location = New Point(btnCancel_X, btnCancel_Y)

            ItemPanel.Width = ItemPanel_W
            ItemPanel.Height = ItemPanel_H
        Else
            ItemList_PageDown_btn.Width = 16
            ItemList_PageDown_btn.Height = 16
            ItemList_PageUp_btn.Width = 16
            ItemList_PageUp_btn.Height = 16
            icon_page.Width = 80
            icon_page.Height = 16

            ' With gap 1 the columns sit at 1, 185, 369 and 553, so the width is 553 + 184 + 4 =
            ' 741 and the height is 256 + 16 + 4 = 276.
            ItemList.Width = (ItemList_W2 + ((ItemList_ObjectX - ItemList_SpaceX) + 4))
            ItemList.Height = (ItemList_H2 + 16 + 4)
            ItemList.Location = New Point(3, 3)

            ' The page label is centered 4 pixels below the list. The down arrow sits just left of
            ' it and the up arrow just right, both 2 pixels lower.
            page_W = 3 + (ItemList.Width \ 2) - (ItemList_Page.Width \ 2)
            page_H = 3 + ItemList.Height + 4

            ItemList_Page.Location = New Point(page_W, page_H)
            page_W = page_W - 16
            page_H = page_H + 2
            ItemList_PageDown_btn.Location = New Point(page_W, page_H)
            page_W = page_W + 16 + ItemList_Page.Width
            ItemList_PageUp_btn.Location = New Point(page_W, page_H)

            ' The page strip is centered below, 4 pixels under the arrow row.
            page_W = 3 + (ItemList.Width \ 2) - (icon_page.Width \ 2)
            page_H = page_H + icon_page.Height + 4
            icon_page.Location = New Point(page_W, page_H)

            ' OK and Cancel are right-aligned with an 8-pixel gap between them, and their tops sit
            ' one strip height above the strip's top.
            page_W = 3 + ItemList.Width - btnOK.Width - 8 - btnCancel.Width
            page_H = icon_page.Location.Y - icon_page.Height

            btnOK.Location = New Point(page_W, page_H)

            page_W = page_W + btnOK.Width + 8
            btnCancel.Location = New Point(page_W, page_H)

            ' The panel gets 10 pixels to spare, and the form gets fixed allowances of 20 and 46
            ' pixels beyond the panel.
            ItemPanel.Width = ItemList.Width + 10
            ItemPanel.Height = btnOK.Location.Y + btnOK.Height + 10

            Me.Width = ItemPanel.Location.X + ItemPanel.Width + 20
            Me.Height = ItemPanel.Location.Y + ItemPanel.Height + 46

        End If

        ' The strip image is copied fresh each time, which erases the previous page's frame. A
        ' 2-pixel red box then marks the current page's 16-pixel cell; page 2 gets its box at x =
        ' 33.
        Dim page_g As Graphics = Graphics.FromImage(icon_page.Image)
        srcRec = New Rectangle(0, 0, icon_page.Width, icon_page.Height)
        page_g.DrawImage(icon_page_img, 0, 0, srcRec, GraphicsUnit.Pixel)
        icon_page.Invalidate()
        pen = New Pen(Color.Red)
        pen.Width = 2        '赤枠太さ
        page_g.DrawRectangle(pen, (now_ItemModeList_Page * 16) + 1, 1, 14, 14)

        page_g.Dispose()
        pen.Dispose()

        _ItemList_font.Dispose()
        LineColor.Dispose()
        g.Dispose()
        ItemList.Invalidate()
    End Sub

    ''' <summary>
    ''' Sets the gap (5 in big-font mode, else 1), the four column origins 184 pixels apart plus the
    ''' gap, and the 16 hit-test Y values. Must run before ItemPanel_Set and before any hit test.
    ''' </summary>
    Private Sub ItemPanel_PrintXY_Set()
        If MainForm.FontSizeBig_Type = 1 Then
            ItemList_Sukima = 5
        Else
            ItemList_Sukima = 1
        End If
        ItemList_KabeX = 0 + ItemList_Sukima
        ItemList_YukaX = 184 + ItemList_Sukima
        ItemList_SpaceX = 368 + ItemList_Sukima
        ItemList_ObjectX = 552 + ItemList_Sukima

        Dim i As Integer
        Dim T As Integer
        Dim Temp As Integer

        Temp = ItemList_Sukima

        If Temp > 5 Then
            Temp = 5
        End If
        T = Temp

        ' Each entry is the drawn row top plus one extra gap: with gap 5, row 0 = 0 + 5 + 5 = 10
        ' and row 1 = 16 + 10 + 5 = 31.
        For i = 0 To 15
            ItemList_PrintY(i) = (i * 16) + T + (ItemList_Sukima)
            T = T + ItemList_Sukima
        Next
    End Sub
    ''' <summary>
    ''' Copies MainForm's names into the B_ tables for pages 0 to ItemList_Page_Max. Edits go to
    ''' these copies until SetOK commits them.
    ''' </summary>
    Private Sub ItemName_Set()
        Dim i As Integer
        Dim i2 As Integer
        For i = 0 To ItemList_Page_Max
            For i2 = 0 To 15
                B_ItemList_KabeName(i, i2) = MainForm.ItemList_KabeName(i, i2)
            Next
        Next
        For i = 0 To ItemList_Page_Max
            For i2 = 0 To 15
                B_ItemList_YukaName(i, i2) = MainForm.ItemList_YukaName(i, i2)
            Next
        Next
        For i = 0 To ItemList_Page_Max
            For i2 = 0 To 15
                B_ItemList_SpaceName(i, i2) = MainForm.ItemList_SpaceName(i, i2)
            Next
        Next
        For i = 0 To ItemList_Page_Max
            For i2 = 0 To 15
                B_ItemList_ObjectName(i, i2) = MainForm.ItemList_ObjectName(i, i2)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Maps a point in list coordinates to a part. Columns are tested in the order Kabe, Yuka,
    ''' Space, Object, rows from 0 upward, and the first hit wins. Each hit box is the 176x16 cell
    ''' grown by 2 pixels on every side, so with gap 1 neighbours overlap: PrintY is 2 for row 0 and
    ''' 19 for row 1, and y = 19 falls in both but selects row 0. A miss sets the 255 markers.
    ''' </summary>
    Private Sub ItemList_SelectChk(ByVal ItemList_X As Integer, _
                                   ByVal ItemList_Y As Integer)

        Dim i As Integer
        Dim PrevSelectItem As Integer
        Dim PrevSelectNumber As Integer
        Dim PartsX As Integer
        Dim PartsY As Integer
        Dim ItpanelSel As Boolean

        ItpanelSel = False

        PrevSelectItem = ItemList_SelectItem
        PrevSelectNumber = ItemList_SelectNumber
        Set_SelectItemName = ""

        For i = 0 To 15
            If ItemList_X >= (ItemList_KabeX - 2) And _
               ItemList_X < ((ItemList_KabeX) + 176 + 2) And _
               ItemList_Y >= (ItemList_PrintY(i) - 2) And _
               ItemList_Y < ((ItemList_PrintY(i)) + 16 + 2) Then
                ItemList_SelectNumber = MainForm.Print_ItemList_Kabe((now_ItemModeList_Page * 16) + i)
                ' Same number decomposition as the drawing: Kabe, Space and Object subtract 1
                ' first, Yuka does not. Kabe number 17 gives column 0 of row 1.
                PartsX = (ItemList_SelectNumber - 1) Mod 16
                PartsY = (ItemList_SelectNumber - 1) \ 16
                PartsNum = PartsX
                PartsPage = PartsY
                Set_SelectItemName = B_ItemList_KabeName(PartsY, PartsX)
                ItemList_SelectItem = 0
                ItemList_SelectPos = i
                ItpanelSel = True
                Exit For
            End If
        Next
        If ItpanelSel = False Then
            For i = 0 To 15
                If ItemList_X >= (ItemList_YukaX - 2) And _
                   ItemList_X < ((ItemList_YukaX) + 176 + 2) And _
                   ItemList_Y >= (ItemList_PrintY(i) - 2) And _
                   ItemList_Y < ((ItemList_PrintY(i)) + 16 + 2) Then
                    ItemList_SelectNumber = MainForm.Print_ItemList_Yuka((now_ItemModeList_Page * 16) + i)
                    PartsX = ItemList_SelectNumber Mod 16
                    PartsY = ItemList_SelectNumber \ 16
                    PartsNum = PartsX
                    PartsPage = PartsY
                    Set_SelectItemName = B_ItemList_YukaName(PartsY, PartsX)
                    ItemList_SelectItem = 1
                    ItemList_SelectPos = i
                    ItpanelSel = True
                    Exit For
                End If
            Next
        End If
        If ItpanelSel = False Then
            For i = 0 To 15
                If ItemList_X >= (ItemList_SpaceX - 2) And _
                   ItemList_X < ((ItemList_SpaceX) + 176 + 2) And _
                   ItemList_Y >= (ItemList_PrintY(i) - 2) And _
                   ItemList_Y < ((ItemList_PrintY(i)) + 16 + 2) Then
                    ItemList_SelectNumber = MainForm.Print_ItemList_Space((now_ItemModeList_Page * 16) + i)
                    PartsX = (ItemList_SelectNumber - 1) Mod 16
                    PartsY = (ItemList_SelectNumber - 1) \ 16
                    PartsNum = PartsX
                    PartsPage = PartsY
                    Set_SelectItemName = B_ItemList_SpaceName(PartsY, PartsX)
                    ItemList_SelectItem = 2
                    ItemList_SelectPos = i
                    ItpanelSel = True
                    Exit For
                End If
            Next
        End If
        If ItpanelSel = False Then
            For i = 0 To 15
                If ItemList_X >= (ItemList_ObjectX - 2) And _
                   ItemList_X < ((ItemList_ObjectX) + 176 + 2) And _
                   ItemList_Y >= (ItemList_PrintY(i) - 2) And _
                   ItemList_Y < ((ItemList_PrintY(i)) + 16 + 2) Then
                    ItemList_SelectNumber = MainForm.Print_ItemList_Object((now_ItemModeList_Page * 16) + i)
                    PartsX = (ItemList_SelectNumber - 1) Mod 16
                    PartsY = (ItemList_SelectNumber - 1) \ 16
                    PartsNum = PartsX
                    PartsPage = PartsY
                    Set_SelectItemName = B_ItemList_ObjectName(PartsY, PartsX)
                    ItemList_SelectItem = 3
                    ItemList_SelectPos = i
                    ItpanelSel = True
                    Exit For
                End If
            Next
        End If

        ' The hand cursor marks a clickable part. The pointer leaving the list only resets the
        ' cursor and leaves the last live selection in place.
        If ItpanelSel = True Then
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Arrow
            ItemList_SelectItem = 255
            ItemList_SelectNumber = 255
        End If

    End Sub

    ''' <summary>
    ''' Both pagers wrap around: going past the last page leads to page 0, and going back from page
    ''' 0 leads to the last page.
    ''' </summary>
    Private Sub ItemList_PageUp()
        now_ItemModeList_Page += 1
        If now_ItemModeList_Page > ItemList_Page_Max Then
            now_ItemModeList_Page = 0
        End If
        Call ItemPanel_Set()
    End Sub
    Private Sub ItemList_PageDown()
        now_ItemModeList_Page -= 1
        If now_ItemModeList_Page < 0 Then
            now_ItemModeList_Page = ItemList_Page_Max
        End If
        Call ItemPanel_Set()
    End Sub

    Private Sub ItemList_PageUp_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemList_PageUp_btn.Click
        Call ItemList_PageUp()
    End Sub

    ''' <summary>
    ''' DoubleClick is handled as well, so the second click of a quick pair still turns a page.
    ''' </summary>
    Private Sub ItemList_PageUp_btn_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemList_PageUp_btn.DoubleClick
        Call ItemList_PageUp()
    End Sub

    Private Sub ItemList_PageDown_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemList_PageDown_btn.Click
        Call ItemList_PageDown()
    End Sub

    Private Sub ItemList_PageDown_btn_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemList_PageDown_btn.DoubleClick
        Call ItemList_PageDown()
    End Sub
    ''' <summary>
    ''' Closes with OK only when SetOK ended with EndSw True; after a No answer the dialog stays
    ''' open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        OK_Btn_Click_Sw = True
        Call SetOK()

        If EndSw = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        End If
    End Sub

    ''' <summary>
    ''' Cancel just closes. The staged B_ edits are never written back, but the clamps Load applied
    ''' to MainForm remain.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Selecting the whole text on entry lets a typed number replace the current one. The same
    ''' handler exists for the Y size, the floor count and both viewport fields.
    ''' </summary>
    Private Sub Set_MapSizeX_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_MapSizeX.Enter
        Me.Set_MapSizeX.Select(0, Me.Set_MapSizeX.Text.Length)
    End Sub

    Private Sub Set_MapSizeY_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_MapSizeY.Enter
        Me.Set_MapSizeY.Select(0, Me.Set_MapSizeY.Text.Length)
    End Sub
    Private Sub Set_map_max_floor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_map_max_floor.Enter
        Me.Set_map_max_floor.Select(0, Me.Set_map_max_floor.Text.Length)
    End Sub
    ''' <summary>
    ''' The pointer's screen position, moved 32 pixels left and 16 down and kept at 8 or more,
    ''' becomes the location for the dialog opened next. The part acted on is the live selection
    ''' from the last mouse move.
    ''' </summary>
    Private Sub ItemList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ItemList.MouseDown
        Dim PosX As Long
        Dim PosY As Long
        PosX = System.Windows.Forms.Cursor.Position.X
        PosY = System.Windows.Forms.Cursor.Position.Y
        PosX = PosX - 32
        PosY = PosY + 16
        If PosX < 8 Then PosX = 8
        If PosY < 8 Then PosY = 8
        If e.Button = MouseButtons.Left Then

            Call ItemName_Change(PosX, PosY)
        ElseIf e.Button = MouseButtons.Right Then
            Call Traffic_YorN_Change(PosX, PosY)
        End If
    End Sub

    Private Sub ItemList_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemList.MouseLeave
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Every move re-runs the hit test, keeping the live selection current for clicks.
    ''' </summary>
    Private Sub ItemList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ItemList.MouseMove
        Call ItemList_SelectChk(e.X, e.Y)
    End Sub
    ''' <summary>
    ''' Draws (sw True, red) or erases (sw False, back color) a 2-pixel frame around the latched row
    ''' in its column. For gap 5, Kabe row 0: half gap 2, frame at x = 3 and y = 10 - 2 - 5 = 3,
    ''' size 180 x 20.
    ''' </summary>
    Private Sub ItemList_SelectBox_Draw(ByVal Print_TatePos As Integer, _
                                        ByVal sw As Boolean)
        Dim pen As Pen
        If sw = True Then
            pen = New Pen(Color.Red)
        Else
            pen = New Pen(ItemList.BackColor)
        End If

        Dim halfsukima As Integer
        Dim g As Graphics = Graphics.FromImage(ItemList.Image)
        pen.Width = 2
        halfsukima = ItemList_Sukima \ 2
        Select Case B_ItemList_SelectItem
            Case 0
                g.DrawRectangle(pen, ItemList_KabeX - halfsukima, _
                                ItemList_PrintY(Print_TatePos) - halfsukima - ItemList_Sukima, _
                                176 + halfsukima + 2, 16 + halfsukima + 2)
            Case 1
                g.DrawRectangle(pen, ItemList_YukaX - halfsukima, _
                                ItemList_PrintY(Print_TatePos) - halfsukima - ItemList_Sukima, _
                                176 + halfsukima + 2, 16 + halfsukima + 2)
            Case 2
                g.DrawRectangle(pen, ItemList_SpaceX - halfsukima, _
                                ItemList_PrintY(Print_TatePos) - halfsukima - ItemList_Sukima, _
                                176 + halfsukima + 2, 16 + halfsukima + 2)
            Case 3
                g.DrawRectangle(pen, ItemList_ObjectX - halfsukima, _
                                ItemList_PrintY(Print_TatePos) - halfsukima - ItemList_Sukima, _
                                176 + halfsukima + 2, 16 + halfsukima + 2)
        End Select
        pen.Dispose()
        g.Dispose()
        ItemList.Invalidate()
    End Sub
    ''' <summary>
    ''' Renames the live selection. It latches the selection, frames the row, and shows InputStrForm
    ''' with the current name at px, py. On OK it stores the returned text in the B_ table at the
    ''' latched page and number, then erases the frame and redraws the row. The local FormY (12)
    ''' shadows the field of the same name and is passed as the third argument.
    ''' </summary>
    Private Sub ItemName_Change(ByVal px As Long, _
                                ByVal py As Long)
        Dim FormY As Integer
        FormY = 12
        Dim ItemName As String
        ItemName = ""
        If ItemList_SelectItem <> 255 Then
            ItemName = Set_SelectItemName
            B_ItemList_SelectItem = ItemList_SelectItem
            B_ItemList_SelectNumber = ItemList_SelectNumber
            B_ItemList_SelectPos = ItemList_SelectPos
            B_PartsNum = PartsNum
            B_PartsPage = PartsPage

            Call ItemList_SelectBox_Draw(B_ItemList_SelectPos, True)

            InputStrForm.ShowDialog(Me, lng_text(text_name_change), FormY, ItemName, px, py)

            If InputStrForm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                Select Case ItemList_SelectItem
                    Case 0
                        B_ItemList_KabeName(B_PartsPage, B_PartsNum) = InputStrForm.GetValue
                    Case 1
                        B_ItemList_YukaName(B_PartsPage, B_PartsNum) = InputStrForm.GetValue
                    Case 2
                        B_ItemList_SpaceName(B_PartsPage, B_PartsNum) = InputStrForm.GetValue
                    Case 3
                        B_ItemList_ObjectName(B_PartsPage, B_PartsNum) = InputStrForm.GetValue
                End Select
            End If

            InputStrForm.Dispose()
            Call ItemList_SelectBox_Draw(B_ItemList_SelectPos, False)

            Call ItemPanel_SelectPrint()
        End If

    End Sub

    Private Sub Set_MapcreenSize_X_Max_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Set_MapcreenSize_X_Max.Enter
        Me.Set_MapcreenSize_X_Max.Select(0, Me.Set_MapcreenSize_X_Max.Text.Length)
    End Sub

    Private Sub Set_MapcreenSize_Y_Max_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Set_MapcreenSize_Y_Max.Enter
        Me.Set_MapcreenSize_Y_Max.Select(0, Me.Set_MapcreenSize_Y_Max.Text.Length)
    End Sub
    ''' <summary>
    ''' The back color follows MainForm.PartsTypeBackColor for the current PartsType: 1 gives
    ''' DarkGray, and any other value gives Gainsboro.
    ''' </summary>
    Private Sub ItemList_BackColor_Set()
        Select Case MainForm.PartsTypeBackColor(MainForm.PartsType)
            Case 0
                ItemList.BackColor = Color.Gainsboro
            Case 1
                ItemList.BackColor = Color.DarkGray
            Case Else
                ItemList.BackColor = Color.Gainsboro
        End Select
    End Sub

    ''' <summary>
    ''' Each page owns a 16-pixel cell of the strip, so x = 37 selects page 2. Clicks past the last
    ''' page's cell select the last page.
    ''' </summary>
    Private Sub icon_page_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles icon_page.MouseClick
        now_ItemModeList_Page = e.X \ 16
        If now_ItemModeList_Page > ItemList_Page_Max Then
            now_ItemModeList_Page = ItemList_Page_Max
        ElseIf now_ItemModeList_Page < 0 Then
            now_ItemModeList_Page = 0
        End If
        Call ItemPanel_Set()
    End Sub
    ''' <summary>
    ''' Key n jumps to page n - 1, clamped to the last page: key 5 with ItemList_Page_Max 2 shows
    ''' page 2.
    ''' </summary>
    Private Sub NumKey_ItemList_Change(ByVal Num As Integer)
        If Num >= 1 And Num <= 5 Then
            now_ItemModeList_Page = Num - 1
            If now_ItemModeList_Page > ItemList_Page_Max Then
                now_ItemModeList_Page = ItemList_Page_Max
            ElseIf now_ItemModeList_Page < 0 Then
                now_ItemModeList_Page = 0
            End If
            Call ItemPanel_Set()
        End If
    End Sub

    ''' <summary>
    ''' The focus handlers of all six value fields toggle NumKey_FLG, so digits are typed into the
    ''' field rather than taken as page keys.
    ''' </summary>
    Private Sub Set_MapSizeX_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_MapSizeX.GotFocus
        NumKey_FLG = False
    End Sub

    Private Sub Set_MapSizeX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_MapSizeX.LostFocus
        NumKey_FLG = True
    End Sub

    Private Sub Set_MapSizeY_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_MapSizeY.GotFocus
        NumKey_FLG = False
    End Sub

    Private Sub Set_MapSizeY_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_MapSizeY.LostFocus
        NumKey_FLG = True
    End Sub
    Private Sub Set_map_max_floor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_map_max_floor.GotFocus
        NumKey_FLG = False
    End Sub

    Private Sub Set_map_max_floor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_map_max_floor.LostFocus
        NumKey_FLG = True
    End Sub

    Private Sub Set_MapcreenSize_X_Max_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_MapcreenSize_X_Max.GotFocus
        NumKey_FLG = False
    End Sub

    Private Sub Set_MapcreenSize_X_Max_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_MapcreenSize_X_Max.LostFocus
        NumKey_FLG = True
    End Sub

    Private Sub Set_MapcreenSize_Y_Max_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_MapcreenSize_Y_Max.GotFocus
        NumKey_FLG = False
    End Sub

    Private Sub Set_MapcreenSize_Y_Max_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_MapcreenSize_Y_Max.LostFocus
        NumKey_FLG = True
    End Sub
    Private Sub MapScreen_Yohaku_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MapScreen_Yohaku.GotFocus
        NumKey_FLG = False
    End Sub

    Private Sub MapScreen_Yohaku_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MapScreen_Yohaku.LostFocus
        NumKey_FLG = True
    End Sub

    ''' <summary>
    ''' Edits the traffic settings of the live selection. It latches the selection, frames the row,
    ''' and reads the current value from the B_ arrays with the declared index offsets (n - 1 for
    ''' Kabe, Space and Object, n for Yuka). Kabe also passes its one-side flag; other types pass
    ''' -1. On OK the two Friend fields are written to the same slots, then the frame is erased and
    ''' the row redrawn.
    ''' </summary>
    Private Sub Traffic_YorN_Change(ByVal px As Long, _
                                    ByVal py As Long)

        Dim Traffic_YorN As Integer
        Dim FeatureOnlyOfOneSide As Integer
        If ItemList_SelectItem <> 255 Then
            B_ItemList_SelectItem = ItemList_SelectItem
            B_ItemList_SelectNumber = ItemList_SelectNumber
            B_ItemList_SelectPos = ItemList_SelectPos
            B_PartsNum = PartsNum
            B_PartsPage = PartsPage

            FeatureOnlyOfOneSide = -1

            Call ItemList_SelectBox_Draw(B_ItemList_SelectPos, True)

            Select Case ItemList_SelectItem
                Case 0
                    Traffic_YorN = B_Traffic_YorN_Kabe(ItemList_SelectNumber - 1)
                    FeatureOnlyOfOneSide = B_FeatureOnlyOfOneSide_Kabe(ItemList_SelectNumber)
                Case 1
                    Traffic_YorN = B_Traffic_YorN_Yuka(ItemList_SelectNumber)
                Case 2
                    Traffic_YorN = B_Traffic_YorN_Space(ItemList_SelectNumber - 1)
                Case 3
                    Traffic_YorN = B_Traffic_YorN_Object(ItemList_SelectNumber - 1)
            End Select

            ' The dialog receives the part type, current value, one-side flag and position. After
            ' it returns OK, the new values are taken from InputNumForm_SetNum and
            ' InputNumForm_SetNum2.
            ItemTrafficYorN_Change.ShowDialog(Me, lng_text(text_partsetting_change), ItemList_SelectItem, Traffic_YorN, FeatureOnlyOfOneSide, px, py)

            If ItemTrafficYorN_Change.DialogResult = System.Windows.Forms.DialogResult.OK Then
                Select Case ItemList_SelectItem
                    Case 0
                        B_Traffic_YorN_Kabe(ItemList_SelectNumber - 1) = InputNumForm_SetNum
                        B_FeatureOnlyOfOneSide_Kabe(ItemList_SelectNumber) = InputNumForm_SetNum2
                    Case 1
                        B_Traffic_YorN_Yuka(ItemList_SelectNumber) = InputNumForm_SetNum
                    Case 2
                        B_Traffic_YorN_Space(ItemList_SelectNumber - 1) = InputNumForm_SetNum
                    Case 3
                        B_Traffic_YorN_Object(ItemList_SelectNumber - 1) = InputNumForm_SetNum
                End Select
            End If

            ItemTrafficYorN_Change.Dispose()
            Call ItemList_SelectBox_Draw(B_ItemList_SelectPos, False)

            Call ItemPanel_SelectPrint()
        End If

    End Sub

End Class
