' Shows a map view window tied to MainForm: it turns movement keys into MainForm moves, loads
' language lines, works out where the window sits, fills the settings menus and loads or frees the
' view's bitmaps. Show only stores a clamped position in FormX/FormY, and the base Show it then
' calls raises Load, which applies that position. Load reads the language file before anything
' reads lng_text, then fills the menus, sets the view position, runs the set-up routines, draws
' and starts the update timer. MainForm.ViewDisplayForm_Sw is set True at the end of Load and
' False in Disposed. Disposed frees every bitmap field, so each must hold an object by then. Most
' state lives on MainForm: position, floor, direction, size, back image and drawing type.
Partial Public Class ViewDisplayForm
    Inherits System.Windows.Forms.Form

    '言語ファイル

    '言語用データ



    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' Movement keys act only while MainForm.NowPos_PrintSw is on and the floor being shown
        ' equals the floor of the current position. Masking with Keys.KeyCode drops Shift, Ctrl
        ' and Alt, so Shift+W still counts as W. Each arrow key and its W/A/S/D twin moves through
        ' MainForm, and returning True uses up the key so the form does not also treat it as
        ' dialog navigation.
        If MainForm.NowPos_PrintSw = True And MainForm.now_floor = MainForm.NowPos_Floor Then
            If (keyData And Keys.KeyCode) = Keys.Up Or (keyData And Keys.KeyCode) = Keys.W Then
                MainForm.ArrowKeyPress_Up(1)
                Return True
            End If
            If (keyData And Keys.KeyCode) = Keys.Right Or (keyData And Keys.KeyCode) = Keys.D Then
                MainForm.ArrowKeyPress_Right(1)
                Return True
            End If
            If (keyData And Keys.KeyCode) = Keys.Left Or (keyData And Keys.KeyCode) = Keys.A Then
                MainForm.ArrowKeyPress_Left(1)
                Return True
            End If
            If (keyData And Keys.KeyCode) = Keys.Down Or (keyData And Keys.KeyCode) = Keys.S Then
                MainForm.ArrowKeyPress_Down(1)
                Return True
            End If
        End If

        ' Any other key, or any key when the condition above fails, gets normal dialog handling
        ' such as Tab focus moves.
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    ''' <summary>
    ''' Fills lng_text with exactly lng_text_max lines, in order, from one file chosen by
    ''' MainForm.set_lng: 1 picks the _e file and any other value picks the _j file. Returns False
    ''' when the file is missing or has too few lines; lines read before the shortfall stay in
    ''' lng_text, and extra lines are ignored.
    ''' </summary>
    Private Function lng_text_Load() As Boolean
        Dim i As Integer
        Dim FileName As String      '言語データ名
        Dim read_line As String     '読み込み行
        Dim lng_type As Integer     '言語区分

        lng_type = MainForm.set_lng
        Select Case lng_type
            Case 1
                FileName = My.Application.Info.DirectoryPath & "\lng\3DForm_e.txt"
            Case Else
                FileName = My.Application.Info.DirectoryPath & "\lng\3DForm_j.txt"
        End Select

        If IO.File.Exists(FileName) = False Then
            Return False
        End If

        ' Using closes the reader on the early Return inside the loop too.
        Using lng_file As New IO.StreamReader(FileName)
            For i = 0 To lng_text_max - 1
                read_line = lng_file.ReadLine()
                If read_line Is Nothing Then
                    Return False
                End If
                lng_text(i) = read_line
            Next
        End Using

        Return True
    End Function

    ''' <summary>
    ''' px = -1000 means "place near MainForm"; any other value is a requested screen position. The
    ''' result goes into FormX/FormY, not Location, because Load sets Location later.
    ''' </summary>
    Public Overloads Sub Show(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal px As Long, ByVal py As Long)
        Dim MDI_W As Long
        Dim MDI_H As Long
        Dim screenRect As Rectangle

        FormX = px
        FormY = py

        ' Keeps the window on the primary screen, at least 8 px from the right edge and 20 px from
        ' the bottom. E.g. screen width 1920, form width 600, px 1500 becomes 1920 - 600 - 8 =
        ' 1312. The clamps to 0 come last, so a form larger than the screen is pinned to the top
        ' left.
        If FormX <> -1000 Then
            screenRect = Screen.PrimaryScreen.Bounds

            If FormX > screenRect.Width - Me.Width - 8 Then
                FormX = screenRect.Width - Me.Width - 8
            End If
            If FormY > screenRect.Height - Me.Height - 20 Then
                FormY = screenRect.Height - Me.Height - 20
            End If
            If FormX < 0 Then
                FormX = 0
            End If
            If FormY < 0 Then
                FormY = 0
            End If
        Else
            MDI_W = MainForm.Location.X
            MDI_H = MainForm.Location.Y
            ' Cascades 16 px right and down from MainForm's corner, not below 8 px, then applies
            ' the same screen clamps as the branch above.
            FormX = MDI_W + 16
            FormY = MDI_H + 16
            If FormX < 8 Then
                FormX = 8
            End If
            If FormY < 8 Then
                FormY = 8
            End If

            screenRect = Screen.PrimaryScreen.Bounds

            If FormX > screenRect.Width - Me.Width - 8 Then
                FormX = screenRect.Width - Me.Width - 8
            End If
            If FormY > screenRect.Height - Me.Height - 20 Then
                FormY = screenRect.Height - Me.Height - 20
            End If
            If FormX < 0 Then
                FormX = 0
            End If
            If FormY < 0 Then
                FormY = 0
            End If
        End If

        ' On the first show, the base Show raises Load, which reads FormX/FormY.
        Call MyBase.Show(Owner)
    End Sub

    ''' <summary>
    ''' Tells MainForm the window is closed, then frees the working image and every bitmap loaded
    ''' for drawing. The wall sets differ by size: 256 lacks 03, 04, 07, 10 and 13, and 128 lacks 04
    ''' and 10.
    ''' </summary>
    Private Sub ViewDisplayForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        'フォーム閉じられた
        MainForm.ViewDisplayForm_Sw = False

        '作業用画面用画像解放
        ViewScreen_Copy.Dispose()

        '壁256
        Viewkabe_img01_256.Dispose()
        Viewkabe_img02_256.Dispose()
        Viewkabe_img05_256.Dispose()
        Viewkabe_img06_256.Dispose()
        Viewkabe_img08_256.Dispose()
        Viewkabe_img09_256.Dispose()
        Viewkabe_img11_256.Dispose()
        Viewkabe_img12_256.Dispose()

        '壁128
        Viewkabe_img01_128.Dispose()
        Viewkabe_img02_128.Dispose()
        Viewkabe_img03_128.Dispose()
        Viewkabe_img05_128.Dispose()
        Viewkabe_img06_128.Dispose()
        Viewkabe_img07_128.Dispose()
        Viewkabe_img08_128.Dispose()
        Viewkabe_img09_128.Dispose()
        Viewkabe_img11_128.Dispose()
        Viewkabe_img12_128.Dispose()
        Viewkabe_img13_128.Dispose()

        '壁64
        Viewkabe_img01_64.Dispose()
        Viewkabe_img02_64.Dispose()
        Viewkabe_img03_64.Dispose()
        Viewkabe_img04_64.Dispose()
        Viewkabe_img05_64.Dispose()
        Viewkabe_img06_64.Dispose()
        Viewkabe_img07_64.Dispose()
        Viewkabe_img08_64.Dispose()
        Viewkabe_img09_64.Dispose()
        Viewkabe_img10_64.Dispose()
        Viewkabe_img11_64.Dispose()
        Viewkabe_img12_64.Dispose()
        Viewkabe_img13_64.Dispose()

        '壁32
        Viewkabe_img01_32.Dispose()
        Viewkabe_img02_32.Dispose()
        Viewkabe_img03_32.Dispose()
        Viewkabe_img04_32.Dispose()
        Viewkabe_img05_32.Dispose()
        Viewkabe_img06_32.Dispose()
        Viewkabe_img07_32.Dispose()
        Viewkabe_img08_32.Dispose()
        Viewkabe_img09_32.Dispose()
        Viewkabe_img10_32.Dispose()
        Viewkabe_img11_32.Dispose()
        Viewkabe_img12_32.Dispose()
        Viewkabe_img13_32.Dispose()

        '壁16
        Viewkabe_img01_16.Dispose()
        Viewkabe_img02_16.Dispose()
        Viewkabe_img03_16.Dispose()
        Viewkabe_img04_16.Dispose()
        Viewkabe_img05_16.Dispose()
        Viewkabe_img06_16.Dispose()
        Viewkabe_img07_16.Dispose()
        Viewkabe_img08_16.Dispose()
        Viewkabe_img09_16.Dispose()
        Viewkabe_img10_16.Dispose()
        Viewkabe_img11_16.Dispose()
        Viewkabe_img12_16.Dispose()
        Viewkabe_img13_16.Dispose()

        '背景画像
        View_BackImage.Dispose()

        'オブジェクト
        View_object_img_32.Dispose()    'オブジェクト (32px)
        View_object_img_16.Dispose()    'オブジェクト (16px)

        '存在しない空間
        View_space_img_32.Dispose()     '存在しない空間画像 (32px)
        View_space_img_16.Dispose()     '存在しない空間画像 (16px)

        '枠画像
        View_FrameImage.Dispose()

        'メッセージマーク画像
        MessageMark_img.Dispose()

        'フォーカスマーク画像
        FocusMark_img.Dispose()
    End Sub

    ''' <summary>
    ''' The focus mark is turned on here and off in LostFocus.
    ''' </summary>
    Private Sub ViewDisplayForm_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        Call FocusMark_Set(True)
    End Sub

    ''' <summary>
    ''' Order matters: lng_text must be loaded before menu texts are set, the position before
    ''' ItemPut_Print, and every setting before the first Map_ViewDisplay call. The True result from
    ''' lng_text_Load is not checked.
    ''' </summary>
    Private Sub ViewDisplayForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim lcd_height As Integer
        Dim lcd_width As Integer

        '---------------
        'フォームロード
        '---------------

        'リサイズ不可能にする
        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        '言語データ読み込み
        Call lng_text_Load()

        ' Index constants such as text_Title pick lines from the language file by position.
        Me.Text = lng_text(text_Title)

        'ファイル出力
        ファイル出力ToolStripMenuItem.Text = lng_text(text_output_file)
        '設定
        設定SToolStripMenuItem.Text = lng_text(text_Setting)

        View_mapdata_GetChk = False


        '画面の大きさを調べる
        lcd_height = Screen.PrimaryScreen.Bounds.Height    '縦幅を取得
        lcd_width = Screen.PrimaryScreen.Bounds.Width      '横幅を取得

        'メッセージマーク
        MessageMark_Sw = False
        MessageMark.Visible = False
        MessageMark_MapPosX = -1
        MessageMark_MapPosY = -1

        'フォーム位置設定
        If FormX <> -1 Then
            ' Applies the clamped position that Show stored.
            Dim fpos As New Point
            fpos.X = CInt(FormX)
            fpos.Y = CInt(FormY)
            Me.Location = fpos
        End If

        '設定メニュー設定
        Call SettingMenu_Set()

        '表示位置設定
        If MainForm.NowPos_X <> 9999 Then
            '通常
            Call MapView_PosSet()
        Else
            '9999座標固定モード
            Call MapView_PosSet_Leftcorner_Of_MapScreen()
        End If

        '調査した配置物を表示データへ格納
        MainForm.ItemPut_Print(MainForm.NowPos_Y, MainForm.NowPos_X, 2)

        'ループタイプ
        Me.View_mapLoopType = MainForm.map_Loop_Type

        '描画タイプ設定
        Call ViewPartsType_Set()

        'フォーム設定
        Call ViewDisplayForm_set()

        'マップ表示枠設定
        Call Map_ViewDisplay_Frame_Set()

        'メッセージマーク設定
        Call MessageMark_Set(True)

        '描画
        ViewScreen.Image = New Bitmap(ViewScreen.Width, ViewScreen.Height)
        ' Draws into the bitmap made just above, sized to ViewScreen. The open flag and the timer
        ' follow, so neither runs before the first drawing exists.
        Call Map_ViewDisplay()

        '開いた
        MainForm.ViewDisplayForm_Sw = True

        'タイマースタート
        UpdateChkTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Used when MainForm.NowPos_X is 9999: the current position becomes X = map_pos_x, Y =
    ''' map_pos_y + mapscreen_size_y on the floor now shown, with direction 0. E.g. map_pos_x 5,
    ''' map_pos_y 10, mapscreen_size_y 20 gives (5, 30). The form's own View_Pos_* copies are set to
    ''' match so the player mark moves too.
    ''' </summary>
    Private Sub MapView_PosSet_Leftcorner_Of_MapScreen()
        MainForm.NowPos_X = MainForm.map_pos_x
        MainForm.NowPos_Y = MainForm.map_pos_y + MainForm.mapscreen_size_y
        MainForm.NowPos_Floor = MainForm.now_floor
        MainForm.NowPos_Muki = 0


        'プレイヤーマークも動かす
        Me.View_Pos_X = MainForm.NowPos_X
        ' View_Pos_Floor takes now_floor, which NowPos_Floor was just set to, so both copies
        ' agree.
        Me.View_Pos_Y = MainForm.NowPos_Y
        Me.View_Pos_Floor = MainForm.now_floor
        Me.View_Pos_Muki = 0
    End Sub

    ''' <summary>
    ''' Fills each settings combo box with lng_text strings. Clearing first lets a repeat call avoid
    ''' duplicate items. Each box is set to DropDownList so only listed items can be picked.
    ''' </summary>
    Private Sub SettingMenu_Set()
        Dim i As Integer
        Dim x As Integer

        '----------------------
        '現在位置表示 表示名称
        '----------------------
        NowPosPrintSwName(0) = lng_text(text_Floor_and_coordinates_on)
        NowPosPrintSwName(1) = lng_text(text_Floor_and_coordinates_off)

        'コンボボックスの項目クリア
        NowPosPrintSw.Items.Clear()

        'コンボボックスの項目追加
        For i = 0 To 1
            NowPosPrintSw.Items.Add(NowPosPrintSwName(i))
        Next

        'コンボボックスのスタイルをドロップダウンリストに変更
        NowPosPrintSw.DropDownStyle = ComboBoxStyle.DropDownList




        '----------
        '奥行
        '----------
        '奥行メニュー
        MilwaName(0) = lng_text(text_depth4)
        MilwaName(1) = lng_text(text_depth3)
        MilwaName(2) = lng_text(text_depth2)
        MilwaName(3) = lng_text(text_depth1)
        MilwaName(4) = lng_text(text_depth0)

        ' In the big size (BigSizeSw = 0) all five depth names are listed. Otherwise MilwaName(0)
        ' is skipped, so combo index i shows MilwaName(i + 1); e.g. index 0 shows the text_depth3
        ' name.
        If MainForm.ViewDisplay_BigSizeSw = 0 Then
            'クリアしてから、全部押し込む
            x = 0
        Else
            'クリアしてから、一つづつ少なく押し込む
            x = 1
        End If

        Milwa_Sw.Items.Clear()

        For i = x To 4
            Milwa_Sw.Items.Add(MilwaName(i))
        Next

        'コンボボックスのスタイルをドロップダウンリストに変更
        Milwa_Sw.DropDownStyle = ComboBoxStyle.DropDownList




        '----------
        '幅
        '----------
        '幅
        WideName(0) = lng_text(text_wide_max)
        WideName(1) = lng_text(text_wide_on)
        WideName(2) = lng_text(text_wide_off)
        'コンボボックスの項目クリア
        Wide_Sw.Items.Clear()
        Wide_Sw.Items.Add(WideName(0))
        Wide_Sw.Items.Add(WideName(1))
        Wide_Sw.Items.Add(WideName(2))

        'コンボボックスのスタイルをドロップダウンリストに変更
        Wide_Sw.DropDownStyle = ComboBoxStyle.DropDownList




        '----------
        '大きさ
        '----------
        '大きさ
        SizeName(0) = lng_text(text_size_big)
        SizeName(1) = lng_text(text_size_small)
        'コンボボックスの項目クリア
        Size_Sw.Items.Clear()
        Size_Sw.Items.Add(SizeName(0))
        Size_Sw.Items.Add(SizeName(1))

        'コンボボックスのスタイルをドロップダウンリストに変更
        Size_Sw.DropDownStyle = ComboBoxStyle.DropDownList




        '--------------------
        '描画タイプ メニュー
        '--------------------
        '描画タイプ
        For i = 0 To 9
            ' Every type name gets the text_print_type prefix, even empty slots.
            TypeName(i) = lng_text(text_print_type) & MainForm.ViewPartsTypeName(i)
        Next

        'コンボボックスの項目クリア
        Type_Sw.Items.Clear()
        ' Stops at the first empty name in MainForm.ViewPartsTypeName. If slot 3 is empty, slots 4
        ' to 9 are not listed even when filled, so combo index equals type number only up to the
        ' first gap.
        For i = 0 To 9
            If MainForm.ViewPartsTypeName(i) = "" Then
                Exit For
            End If
            Type_Sw.Items.Add(TypeName(i))
        Next

        'コンボボックスのスタイルをドロップダウンリストに変更
        Type_Sw.DropDownStyle = ComboBoxStyle.DropDownList




        '--------------------
        '背景画像 メニュー
        '--------------------
        BackImage_TypeName(0) = lng_text(text_back_nomal)
        BackImage_TypeName(1) = lng_text(text_back_stone)
        BackImage_TypeName(2) = lng_text(text_back_outdoor)

        'コンボボックスの項目クリア
        BackImage_TypeSw.Items.Clear()

        For i = 0 To 2
            BackImage_TypeSw.Items.Add(BackImage_TypeName(i))
        Next

        'コンボボックスのスタイルをドロップダウンリストに変更
        BackImage_TypeSw.DropDownStyle = ComboBoxStyle.DropDownList


        '----------
        'ショートカットキー設定
        '----------
        KeySetting_Title(0) = lng_text(text_key_setting_1)
        KeySetting_Title(1) = lng_text(text_key_setting_2)

        'コンボボックスの項目クリア
        KeySetting.Items.Clear()

        'コンボボックスの項目追加
        For i = 0 To 1
            KeySetting.Items.Add(KeySetting_Title(i))
        Next

        'コンボボックスのスタイルをドロップダウンリストに変更
        KeySetting.DropDownStyle = ComboBoxStyle.DropDownList

    End Sub

    ''' <summary>
    ''' Clears the focus mark that GotFocus set.
    ''' </summary>
    Private Sub ViewDisplayForm_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        Call FocusMark_Set(False)
    End Sub

    ''' <summary>
    ''' Copies each new location to MainForm on every move.
    ''' </summary>
    Private Sub ViewDisplayForm_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        '移動
        MainForm.ViewDisplay_PosX = Me.Location.X
        MainForm.ViewDisplay_PosY = Me.Location.Y
    End Sub

    ''' <summary>
    ''' Loads the back image and frame image for the current drawing type and size.
    ''' MainForm.ViewPartsType 1 to 9 maps to folders "002" to "010", and any other value to "001".
    ''' E.g. type 4 reads from image/view_display/005/.
    ''' </summary>
    Private Sub ViewFrame_FileLoad()
        Dim Front_path_name As String
        Dim Type_path_name As String
        Dim Front_path As String
        Dim Type_path As String
        Dim Back_path As String

        Select Case MainForm.ViewPartsType
            Case 1
                Type_path_name = "002"
            Case 2
                Type_path_name = "003"
            Case 3
                Type_path_name = "004"
            Case 4
                Type_path_name = "005"
            Case 5
                Type_path_name = "006"
            Case 6
                Type_path_name = "007"
            Case 7
                Type_path_name = "008"
            Case 8
                Type_path_name = "009"
            Case 9
                Type_path_name = "010"
            Case Else
                Type_path_name = "001"
        End Select

        ' The two fixed back images always come from folder "001", whatever the drawing type.
        Front_path_name = "001"

        Type_path = My.Application.Info.DirectoryPath & "/image/view_display/" & Type_path_name.ToString & "/"
        Front_path = My.Application.Info.DirectoryPath & "/image/view_display/" & Front_path_name & "/"

        'エラーチェックをしてこなかった
        If MainForm.ViewDisplay_BigSizeSw = 0 Then
            '背景画像読み込み
            Select Case MainForm.ViewDisplay_BackImage_TypeSw
                ' Back image choice 1 and 2 pick fixed files. Any other value takes the back image
                ' named for the drawing type.
                Case 1
                    Back_path = Front_path + "BackImage/B001_big.png"
                    View_BackImage = New Bitmap(Back_path)
                Case 2
                    Back_path = Front_path + "BackImage/B002_big.png"
                    View_BackImage = New Bitmap(Back_path)
                Case Else
                    Back_path = Type_path + "BackImage/" + MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 13)
                    View_BackImage = New Bitmap(Back_path)
            End Select

            '画像読み込み
            Back_path = Type_path + "BackImage/" + MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 15)
            ' The frame image always comes from the drawing type's folder, whatever back image was
            ' chosen.
            View_FrameImage = New Bitmap(Back_path)
        Else
            '背景画像読み込み
            Select Case MainForm.ViewDisplay_BackImage_TypeSw
                Case 1
                    Back_path = Front_path + "BackImage/B001_small.png"
                    View_BackImage = New Bitmap(Back_path)
                Case 2
                    Back_path = Front_path + "BackImage/B002_small.png"
                    View_BackImage = New Bitmap(Back_path)
                Case Else
                    Back_path = Type_path + "BackImage/" + MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 14)
                    View_BackImage = New Bitmap(Back_path)
            End Select

            '画像読み込み
            Back_path = Type_path + "BackImage/" + MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 16)
            ' Same as the big case, using column 16 for the small frame.
            View_FrameImage = New Bitmap(Back_path)
        End If

    End Sub

End Class
