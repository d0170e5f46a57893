Partial Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' デザイナー サポートに必要なメソッドです。
    ''' このメソッドの内容をコード エディターで変更しないでください。
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MapScreen = New System.Windows.Forms.PictureBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ファイルToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.新規作成ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.マップデータを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.マップデータを保存SToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.名前を付けて保存AToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.終了XToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.編集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.取り消しToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.取り消しを戻すRToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.マップを右回りに回転ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.マップを左回りに回転ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.Floor_Insert_Btn = New System.Windows.Forms.ToolStripMenuItem()
        Me.Floor_Delete_Btn = New System.Windows.Forms.ToolStripMenuItem()
        Me.Floor_Replacement_Btn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.Floor_Cut_Btn = New System.Windows.Forms.ToolStripMenuItem()
        Me.Floor_Copy_Btn = New System.Windows.Forms.ToolStripMenuItem()
        Me.Floor_CopyToFloor_Btn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.Floor_Ini_Btn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.フロアの基点を変更ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OffsetChangeBtn = New System.Windows.Forms.ToolStripMenuItem()
        Me.表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Set_H600Mode = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewDisplayOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.全てのフロアをブラウザで表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.現在のフロアをブラウザで表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HtmlColorList = New System.Windows.Forms.ToolStripComboBox()
        Me.ViewGrp_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.メッセージデータをテキストエディタで表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.MousecursorPrint_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.MessageMarkPrint_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.YukaPrint_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.SpacePrint_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.ObjectPrint_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.MojiPrint_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.MojiPrintStyle_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.KabeYusen_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.FunctionPrint_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.PartsList_SetDefault = New System.Windows.Forms.ToolStripMenuItem()
        Me.移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.基点へ移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NowPos_MoveBtn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.マップの左下へ移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.マップの左上へ移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.マップの右下へ移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.マップの右上へ移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.指定した座標を基にマップデータを基点へ移動ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.現在地NToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.現在地マーカーをセットToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NowPosPrint_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.KeySetting = New System.Windows.Forms.ToolStripComboBox()
        Me.Traffic_YorN_Use_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.KeyPanel_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewDisplay_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.設定SToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.動作環境ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.マップの設定MToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.PartsSizeList = New System.Windows.Forms.ToolStripComboBox()
        Me.PartsTypeList = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MsgMarkTypeList = New System.Windows.Forms.ToolStripComboBox()
        Me.MessagePopUp_Sw = New System.Windows.Forms.ToolStripComboBox()
        Me.MessagePopUp_Time = New System.Windows.Forms.ToolStripComboBox()
        Me.ヘルプHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.マニュアルMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.バージョンToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemPanel = New System.Windows.Forms.Panel()
        Me.icon_page = New System.Windows.Forms.PictureBox()
        Me.KabeStyleImage = New System.Windows.Forms.PictureBox()
        Me.Label_KabeStyle = New System.Windows.Forms.Label()
        Me.ItemList_PageUp_btn = New System.Windows.Forms.PictureBox()
        Me.ItemList_Page = New System.Windows.Forms.Label()
        Me.ItemList_PageDown_btn = New System.Windows.Forms.PictureBox()
        Me.ItemList = New System.Windows.Forms.PictureBox()
        Me.ItemList_Back = New System.Windows.Forms.PictureBox()
        Me.Axis_Y = New System.Windows.Forms.PictureBox()
        Me.Axis_X = New System.Windows.Forms.PictureBox()
        Me.MapY_ScrollBar = New System.Windows.Forms.VScrollBar()
        Me.MapX_ScrollBar = New System.Windows.Forms.HScrollBar()
        Me.MapNamePanel = New System.Windows.Forms.Panel()
        Me.FloorName_DropDown_Btn = New System.Windows.Forms.PictureBox()
        Me.Floor_Page = New System.Windows.Forms.Label()
        Me.FloorPlus_btn = New System.Windows.Forms.PictureBox()
        Me.FloorMinus_btn = New System.Windows.Forms.PictureBox()
        Me.Floor_OutsideFile_open_btn = New System.Windows.Forms.Button()
        Me.Floor_OutsideFile_txt = New System.Windows.Forms.Label()
        Me.Map_OutsideFile_txt = New System.Windows.Forms.Label()
        Me.Map_OutsideFile_open_btn = New System.Windows.Forms.Button()
        Me.FloorName_Text = New System.Windows.Forms.Label()
        Me.MapName_Text = New System.Windows.Forms.Label()
        Me.Label_FloorName_Text = New System.Windows.Forms.Label()
        Me.Label_MapName_Text = New System.Windows.Forms.Label()
        Me.Label_Map_OutsideFile_txt = New System.Windows.Forms.Label()
        Me.Label_Floor_OutsideFile_txt = New System.Windows.Forms.Label()
        Me.ControlSelectPanel = New System.Windows.Forms.Panel()
        Me.ControlSelectList = New System.Windows.Forms.PictureBox()
        Me.MessageBoard = New System.Windows.Forms.Label()
        Me.CutOrCopyPanel = New System.Windows.Forms.Panel()
        Me.ExportBtn = New System.Windows.Forms.Label()
        Me.CancelBtn = New System.Windows.Forms.Label()
        Me.CopyBtn = New System.Windows.Forms.Label()
        Me.CutBtn = New System.Windows.Forms.Label()
        Me.CutOrCopy = New System.Windows.Forms.PictureBox()
        Me.MapScreen_Ex = New System.Windows.Forms.PictureBox()
        Me.MousePoint_XY = New System.Windows.Forms.Label()
        Me.CenterCorrection_Panel = New System.Windows.Forms.Panel()
        Me.CenterCorrection_x = New System.Windows.Forms.Label()
        Me.Label_Zahyo_X = New System.Windows.Forms.Label()
        Me.Label_Zahyo_Title = New System.Windows.Forms.Label()
        Me.CenterCorrection_y = New System.Windows.Forms.Label()
        Me.Label_Zahyo_Y = New System.Windows.Forms.Label()
        Me.Key_Panel = New System.Windows.Forms.Panel()
        Me.Key_Down = New System.Windows.Forms.PictureBox()
        Me.Key_Right = New System.Windows.Forms.PictureBox()
        Me.Key_Left = New System.Windows.Forms.PictureBox()
        Me.Key_Up = New System.Windows.Forms.PictureBox()
        Me.FunctionKey_PartsList = New System.Windows.Forms.PictureBox()
        Me.PartsList_DownBtn = New System.Windows.Forms.PictureBox()
        Me.PartsList_UpBtn = New System.Windows.Forms.PictureBox()
        Me.Floor_XY_Type_Panel = New System.Windows.Forms.Panel()
        Me.Floor_XY_Type_Label = New System.Windows.Forms.Label()
        Me.Floor_XY_Type_Set = New System.Windows.Forms.ComboBox()
        Me.NowPosTargetBtn = New System.Windows.Forms.Button()
        Me.NowPosTargetBtn_Label = New System.Windows.Forms.Label()
        Me.MsgToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ItemNameToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.WEBページToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.MapScreen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.ItemPanel.SuspendLayout()
        CType(Me.icon_page, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KabeStyleImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemList_PageUp_btn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemList_PageDown_btn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemList_Back, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Axis_Y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Axis_X, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MapNamePanel.SuspendLayout()
        CType(Me.FloorName_DropDown_Btn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FloorPlus_btn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FloorMinus_btn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ControlSelectPanel.SuspendLayout()
        CType(Me.ControlSelectList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CutOrCopyPanel.SuspendLayout()
        CType(Me.CutOrCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MapScreen_Ex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CenterCorrection_Panel.SuspendLayout()
        Me.Key_Panel.SuspendLayout()
        CType(Me.Key_Down, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Key_Right, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Key_Left, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Key_Up, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FunctionKey_PartsList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PartsList_DownBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PartsList_UpBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Floor_XY_Type_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MapScreen
        '
        Me.MapScreen.BackColor = System.Drawing.Color.White
        Me.MapScreen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MapScreen.Location = New System.Drawing.Point(50, 47)
        Me.MapScreen.Name = "MapScreen"
        Me.MapScreen.Size = New System.Drawing.Size(330, 330)
        Me.MapScreen.TabIndex = 0
        Me.MapScreen.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルToolStripMenuItem, Me.編集ToolStripMenuItem, Me.表示ToolStripMenuItem, Me.移動ToolStripMenuItem, Me.現在地NToolStripMenuItem, Me.設定SToolStripMenuItem, Me.ヘルプHToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(6, 1, 0, 1)
        Me.MenuStrip1.Size = New System.Drawing.Size(993, 24)
        Me.MenuStrip1.TabIndex = 6
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ファイルToolStripMenuItem
        '
        Me.ファイルToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.新規作成ToolStripMenuItem, Me.マップデータを開くToolStripMenuItem, Me.マップデータを保存SToolStripMenuItem, Me.名前を付けて保存AToolStripMenuItem, Me.ToolStripSeparator1, Me.ExportMenu, Me.ToolStripSeparator2, Me.終了XToolStripMenuItem})
        Me.ファイルToolStripMenuItem.Name = "ファイルToolStripMenuItem"
        Me.ファイルToolStripMenuItem.Size = New System.Drawing.Size(67, 22)
        Me.ファイルToolStripMenuItem.Text = "ファイル(&F)"
        '
        '新規作成ToolStripMenuItem
        '
        Me.新規作成ToolStripMenuItem.Name = "新規作成ToolStripMenuItem"
        Me.新規作成ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.新規作成ToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.新規作成ToolStripMenuItem.Text = "新規作成(&N)"
        '
        'マップデータを開くToolStripMenuItem
        '
        Me.マップデータを開くToolStripMenuItem.Name = "マップデータを開くToolStripMenuItem"
        Me.マップデータを開くToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.マップデータを開くToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.マップデータを開くToolStripMenuItem.Text = "開く(&O)"
        '
        'マップデータを保存SToolStripMenuItem
        '
        Me.マップデータを保存SToolStripMenuItem.Name = "マップデータを保存SToolStripMenuItem"
        Me.マップデータを保存SToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.マップデータを保存SToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.マップデータを保存SToolStripMenuItem.Text = "上書き保存(&S)"
        '
        '名前を付けて保存AToolStripMenuItem
        '
        Me.名前を付けて保存AToolStripMenuItem.Name = "名前を付けて保存AToolStripMenuItem"
        Me.名前を付けて保存AToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.名前を付けて保存AToolStripMenuItem.Text = "名前を付けて保存(&A)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(181, 6)
        '
        'ExportMenu
        '
        Me.ExportMenu.Name = "ExportMenu"
        Me.ExportMenu.Size = New System.Drawing.Size(184, 22)
        Me.ExportMenu.Text = "ファイル出力(&F)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(181, 6)
        '
        '終了XToolStripMenuItem
        '
        Me.終了XToolStripMenuItem.Name = "終了XToolStripMenuItem"
        Me.終了XToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.終了XToolStripMenuItem.Text = "終了(&X)"
        '
        '編集ToolStripMenuItem
        '
        Me.編集ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.取り消しToolStripMenuItem, Me.取り消しを戻すRToolStripMenuItem, Me.ToolStripSeparator5, Me.マップを右回りに回転ToolStripMenuItem, Me.マップを左回りに回転ToolStripMenuItem, Me.ToolStripSeparator13, Me.Floor_Insert_Btn, Me.Floor_Delete_Btn, Me.Floor_Replacement_Btn, Me.ToolStripSeparator14, Me.Floor_Cut_Btn, Me.Floor_Copy_Btn, Me.Floor_CopyToFloor_Btn, Me.ToolStripSeparator15, Me.Floor_Ini_Btn, Me.ToolStripSeparator18, Me.フロアの基点を変更ToolStripMenuItem, Me.OffsetChangeBtn})
        Me.編集ToolStripMenuItem.Name = "編集ToolStripMenuItem"
        Me.編集ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.編集ToolStripMenuItem.Size = New System.Drawing.Size(57, 22)
        Me.編集ToolStripMenuItem.Text = "編集(&E)"
        '
        '取り消しToolStripMenuItem
        '
        Me.取り消しToolStripMenuItem.Name = "取り消しToolStripMenuItem"
        Me.取り消しToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.取り消しToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.取り消しToolStripMenuItem.Text = "取り消し"
        '
        '取り消しを戻すRToolStripMenuItem
        '
        Me.取り消しを戻すRToolStripMenuItem.Name = "取り消しを戻すRToolStripMenuItem"
        Me.取り消しを戻すRToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.取り消しを戻すRToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.取り消しを戻すRToolStripMenuItem.Text = "取り消しを戻す"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(264, 6)
        '
        'マップを右回りに回転ToolStripMenuItem
        '
        Me.マップを右回りに回転ToolStripMenuItem.Name = "マップを右回りに回転ToolStripMenuItem"
        Me.マップを右回りに回転ToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.Right), System.Windows.Forms.Keys)
        Me.マップを右回りに回転ToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.マップを右回りに回転ToolStripMenuItem.Text = "マップを右回りに回転"
        '
        'マップを左回りに回転ToolStripMenuItem
        '
        Me.マップを左回りに回転ToolStripMenuItem.Name = "マップを左回りに回転ToolStripMenuItem"
        Me.マップを左回りに回転ToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.Left), System.Windows.Forms.Keys)
        Me.マップを左回りに回転ToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.マップを左回りに回転ToolStripMenuItem.Text = "マップを左回りに回転"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(264, 6)
        '
        'Floor_Insert_Btn
        '
        Me.Floor_Insert_Btn.Name = "Floor_Insert_Btn"
        Me.Floor_Insert_Btn.Size = New System.Drawing.Size(267, 22)
        Me.Floor_Insert_Btn.Text = "フロアの挿入"
        '
        'Floor_Delete_Btn
        '
        Me.Floor_Delete_Btn.Name = "Floor_Delete_Btn"
        Me.Floor_Delete_Btn.Size = New System.Drawing.Size(267, 22)
        Me.Floor_Delete_Btn.Text = "フロアの削除"
        '
        'Floor_Replacement_Btn
        '
        Me.Floor_Replacement_Btn.Name = "Floor_Replacement_Btn"
        Me.Floor_Replacement_Btn.Size = New System.Drawing.Size(267, 22)
        Me.Floor_Replacement_Btn.Text = "フロアの入れ替え"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(264, 6)
        '
        'Floor_Cut_Btn
        '
        Me.Floor_Cut_Btn.Name = "Floor_Cut_Btn"
        Me.Floor_Cut_Btn.Size = New System.Drawing.Size(267, 22)
        Me.Floor_Cut_Btn.Text = "フロア全体を切り取り"
        '
        'Floor_Copy_Btn
        '
        Me.Floor_Copy_Btn.Name = "Floor_Copy_Btn"
        Me.Floor_Copy_Btn.Size = New System.Drawing.Size(267, 22)
        Me.Floor_Copy_Btn.Text = "フロア全体をコピー"
        '
        'Floor_CopyToFloor_Btn
        '
        Me.Floor_CopyToFloor_Btn.Name = "Floor_CopyToFloor_Btn"
        Me.Floor_CopyToFloor_Btn.Size = New System.Drawing.Size(267, 22)
        Me.Floor_CopyToFloor_Btn.Text = "フロアの複写"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(264, 6)
        '
        'Floor_Ini_Btn
        '
        Me.Floor_Ini_Btn.Name = "Floor_Ini_Btn"
        Me.Floor_Ini_Btn.Size = New System.Drawing.Size(267, 22)
        Me.Floor_Ini_Btn.Text = "フロア全体の内容を消去"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(264, 6)
        '
        'フロアの基点を変更ToolStripMenuItem
        '
        Me.フロアの基点を変更ToolStripMenuItem.Name = "フロアの基点を変更ToolStripMenuItem"
        Me.フロアの基点を変更ToolStripMenuItem.Size = New System.Drawing.Size(267, 22)
        Me.フロアの基点を変更ToolStripMenuItem.Text = "フロアの基点を変更"
        '
        'OffsetChangeBtn
        '
        Me.OffsetChangeBtn.Name = "OffsetChangeBtn"
        Me.OffsetChangeBtn.Size = New System.Drawing.Size(267, 22)
        Me.OffsetChangeBtn.Text = "フロア内座標のオフセット値変更"
        '
        '表示ToolStripMenuItem
        '
        Me.表示ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Set_H600Mode, Me.ToolStripSeparator20, Me.ViewDisplayOpen, Me.ToolStripSeparator22, Me.全てのフロアをブラウザで表示ToolStripMenuItem, Me.現在のフロアをブラウザで表示ToolStripMenuItem, Me.HtmlColorList, Me.ViewGrp_Sw, Me.ToolStripSeparator16, Me.メッセージデータをテキストエディタで表示ToolStripMenuItem, Me.ToolStripSeparator11, Me.MousecursorPrint_Sw, Me.MessageMarkPrint_Sw, Me.ToolStripSeparator3, Me.YukaPrint_Sw, Me.SpacePrint_Sw, Me.ObjectPrint_Sw, Me.MojiPrint_Sw, Me.MojiPrintStyle_Sw, Me.ToolStripSeparator19, Me.KabeYusen_Sw, Me.ToolStripSeparator21, Me.FunctionPrint_Sw, Me.ToolStripSeparator17, Me.PartsList_SetDefault})
        Me.表示ToolStripMenuItem.Name = "表示ToolStripMenuItem"
        Me.表示ToolStripMenuItem.Size = New System.Drawing.Size(58, 22)
        Me.表示ToolStripMenuItem.Text = "表示(&V)"
        '
        'Set_H600Mode
        '
        Me.Set_H600Mode.AutoSize = False
        Me.Set_H600Mode.DropDownWidth = 250
        Me.Set_H600Mode.Name = "Set_H600Mode"
        Me.Set_H600Mode.Size = New System.Drawing.Size(250, 23)
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(307, 6)
        '
        'ViewDisplayOpen
        '
        Me.ViewDisplayOpen.Name = "ViewDisplayOpen"
        Me.ViewDisplayOpen.Size = New System.Drawing.Size(310, 22)
        Me.ViewDisplayOpen.Text = "3D画面を表示"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(307, 6)
        '
        '全てのフロアをブラウザで表示ToolStripMenuItem
        '
        Me.全てのフロアをブラウザで表示ToolStripMenuItem.Name = "全てのフロアをブラウザで表示ToolStripMenuItem"
        Me.全てのフロアをブラウザで表示ToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.全てのフロアをブラウザで表示ToolStripMenuItem.Text = "すべてのフロアをブラウザで表示"
        '
        '現在のフロアをブラウザで表示ToolStripMenuItem
        '
        Me.現在のフロアをブラウザで表示ToolStripMenuItem.Name = "現在のフロアをブラウザで表示ToolStripMenuItem"
        Me.現在のフロアをブラウザで表示ToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.現在のフロアをブラウザで表示ToolStripMenuItem.Text = "現在のフロアをブラウザで表示"
        '
        'HtmlColorList
        '
        Me.HtmlColorList.AutoSize = False
        Me.HtmlColorList.DropDownWidth = 250
        Me.HtmlColorList.Name = "HtmlColorList"
        Me.HtmlColorList.Size = New System.Drawing.Size(250, 23)
        '
        'ViewGrp_Sw
        '
        Me.ViewGrp_Sw.AutoSize = False
        Me.ViewGrp_Sw.DropDownWidth = 250
        Me.ViewGrp_Sw.Name = "ViewGrp_Sw"
        Me.ViewGrp_Sw.Size = New System.Drawing.Size(250, 23)
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(307, 6)
        '
        'メッセージデータをテキストエディタで表示ToolStripMenuItem
        '
        Me.メッセージデータをテキストエディタで表示ToolStripMenuItem.Name = "メッセージデータをテキストエディタで表示ToolStripMenuItem"
        Me.メッセージデータをテキストエディタで表示ToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.メッセージデータをテキストエディタで表示ToolStripMenuItem.Text = "メッセージデータをテキストエディタで表示"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(307, 6)
        '
        'MousecursorPrint_Sw
        '
        Me.MousecursorPrint_Sw.AutoSize = False
        Me.MousecursorPrint_Sw.DropDownWidth = 250
        Me.MousecursorPrint_Sw.Name = "MousecursorPrint_Sw"
        Me.MousecursorPrint_Sw.Size = New System.Drawing.Size(250, 23)
        '
        'MessageMarkPrint_Sw
        '
        Me.MessageMarkPrint_Sw.AutoSize = False
        Me.MessageMarkPrint_Sw.DropDownWidth = 250
        Me.MessageMarkPrint_Sw.Name = "MessageMarkPrint_Sw"
        Me.MessageMarkPrint_Sw.Size = New System.Drawing.Size(250, 23)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(307, 6)
        '
        'YukaPrint_Sw
        '
        Me.YukaPrint_Sw.AutoSize = False
        Me.YukaPrint_Sw.DropDownWidth = 250
        Me.YukaPrint_Sw.Name = "YukaPrint_Sw"
        Me.YukaPrint_Sw.Size = New System.Drawing.Size(250, 23)
        '
        'SpacePrint_Sw
        '
        Me.SpacePrint_Sw.AutoSize = False
        Me.SpacePrint_Sw.DropDownWidth = 250
        Me.SpacePrint_Sw.Name = "SpacePrint_Sw"
        Me.SpacePrint_Sw.Size = New System.Drawing.Size(250, 23)
        '
        'ObjectPrint_Sw
        '
        Me.ObjectPrint_Sw.AutoSize = False
        Me.ObjectPrint_Sw.DropDownWidth = 250
        Me.ObjectPrint_Sw.Name = "ObjectPrint_Sw"
        Me.ObjectPrint_Sw.Size = New System.Drawing.Size(250, 23)
        '
        'MojiPrint_Sw
        '
        Me.MojiPrint_Sw.AutoSize = False
        Me.MojiPrint_Sw.DropDownWidth = 250
        Me.MojiPrint_Sw.Name = "MojiPrint_Sw"
        Me.MojiPrint_Sw.Size = New System.Drawing.Size(250, 23)
        '
        'MojiPrintStyle_Sw
        '
        Me.MojiPrintStyle_Sw.AutoSize = False
        Me.MojiPrintStyle_Sw.DropDownWidth = 250
        Me.MojiPrintStyle_Sw.Name = "MojiPrintStyle_Sw"
        Me.MojiPrintStyle_Sw.Size = New System.Drawing.Size(250, 23)
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(307, 6)
        '
        'KabeYusen_Sw
        '
        Me.KabeYusen_Sw.AutoSize = False
        Me.KabeYusen_Sw.DropDownWidth = 250
        Me.KabeYusen_Sw.Name = "KabeYusen_Sw"
        Me.KabeYusen_Sw.Size = New System.Drawing.Size(250, 23)
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(307, 6)
        '
        'FunctionPrint_Sw
        '
        Me.FunctionPrint_Sw.AutoSize = False
        Me.FunctionPrint_Sw.DropDownWidth = 250
        Me.FunctionPrint_Sw.Name = "FunctionPrint_Sw"
        Me.FunctionPrint_Sw.Size = New System.Drawing.Size(250, 23)
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(307, 6)
        '
        'PartsList_SetDefault
        '
        Me.PartsList_SetDefault.Name = "PartsList_SetDefault"
        Me.PartsList_SetDefault.Size = New System.Drawing.Size(310, 22)
        Me.PartsList_SetDefault.Text = "パーツリストの並び順を標準に戻す"
        '
        '移動ToolStripMenuItem
        '
        Me.移動ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.基点へ移動ToolStripMenuItem, Me.NowPos_MoveBtn, Me.ToolStripSeparator6, Me.マップの左下へ移動ToolStripMenuItem, Me.マップの左上へ移動ToolStripMenuItem, Me.ToolStripSeparator7, Me.マップの右下へ移動ToolStripMenuItem, Me.マップの右上へ移動ToolStripMenuItem, Me.ToolStripSeparator8, Me.指定した座標を基にマップデータを基点へ移動ToolStripMenuItem})
        Me.移動ToolStripMenuItem.Name = "移動ToolStripMenuItem"
        Me.移動ToolStripMenuItem.Size = New System.Drawing.Size(62, 22)
        Me.移動ToolStripMenuItem.Text = "移動(&M)"
        '
        '基点へ移動ToolStripMenuItem
        '
        Me.基点へ移動ToolStripMenuItem.Name = "基点へ移動ToolStripMenuItem"
        Me.基点へ移動ToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.基点へ移動ToolStripMenuItem.Text = "基点へ移動"
        '
        'NowPos_MoveBtn
        '
        Me.NowPos_MoveBtn.Name = "NowPos_MoveBtn"
        Me.NowPos_MoveBtn.Size = New System.Drawing.Size(287, 22)
        Me.NowPos_MoveBtn.Text = "現在地へ移動"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(284, 6)
        '
        'マップの左下へ移動ToolStripMenuItem
        '
        Me.マップの左下へ移動ToolStripMenuItem.Name = "マップの左下へ移動ToolStripMenuItem"
        Me.マップの左下へ移動ToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.マップの左下へ移動ToolStripMenuItem.Text = "マップの左下へ移動"
        '
        'マップの左上へ移動ToolStripMenuItem
        '
        Me.マップの左上へ移動ToolStripMenuItem.Name = "マップの左上へ移動ToolStripMenuItem"
        Me.マップの左上へ移動ToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.マップの左上へ移動ToolStripMenuItem.Text = "マップの左上へ移動"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(284, 6)
        '
        'マップの右下へ移動ToolStripMenuItem
        '
        Me.マップの右下へ移動ToolStripMenuItem.Name = "マップの右下へ移動ToolStripMenuItem"
        Me.マップの右下へ移動ToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.マップの右下へ移動ToolStripMenuItem.Text = "マップの右下へ移動"
        '
        'マップの右上へ移動ToolStripMenuItem
        '
        Me.マップの右上へ移動ToolStripMenuItem.Name = "マップの右上へ移動ToolStripMenuItem"
        Me.マップの右上へ移動ToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.マップの右上へ移動ToolStripMenuItem.Text = "マップの右上へ移動"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(284, 6)
        '
        '指定した座標を基にマップデータを基点へ移動ToolStripMenuItem
        '
        Me.指定した座標を基にマップデータを基点へ移動ToolStripMenuItem.Name = "指定した座標を基にマップデータを基点へ移動ToolStripMenuItem"
        Me.指定した座標を基にマップデータを基点へ移動ToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.指定した座標を基にマップデータを基点へ移動ToolStripMenuItem.Text = "指定した座標を基にマップデータを基点へ移動"
        '
        '現在地NToolStripMenuItem
        '
        Me.現在地NToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.現在地マーカーをセットToolStripMenuItem, Me.NowPosPrint_Sw, Me.KeySetting, Me.Traffic_YorN_Use_Sw, Me.KeyPanel_Sw, Me.ToolStripSeparator12, Me.ViewDisplay_Sw})
        Me.現在地NToolStripMenuItem.Name = "現在地NToolStripMenuItem"
        Me.現在地NToolStripMenuItem.Size = New System.Drawing.Size(72, 22)
        Me.現在地NToolStripMenuItem.Text = "現在地(&N)"
        '
        '現在地マーカーをセットToolStripMenuItem
        '
        Me.現在地マーカーをセットToolStripMenuItem.Name = "現在地マーカーをセットToolStripMenuItem"
        Me.現在地マーカーをセットToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.現在地マーカーをセットToolStripMenuItem.Size = New System.Drawing.Size(340, 22)
        Me.現在地マーカーをセットToolStripMenuItem.Text = "現在地マーカーの座標を指定する"
        '
        'NowPosPrint_Sw
        '
        Me.NowPosPrint_Sw.AutoSize = False
        Me.NowPosPrint_Sw.DropDownWidth = 230
        Me.NowPosPrint_Sw.Name = "NowPosPrint_Sw"
        Me.NowPosPrint_Sw.Size = New System.Drawing.Size(280, 23)
        '
        'KeySetting
        '
        Me.KeySetting.Name = "KeySetting"
        Me.KeySetting.Size = New System.Drawing.Size(280, 23)
        '
        'Traffic_YorN_Use_Sw
        '
        Me.Traffic_YorN_Use_Sw.Name = "Traffic_YorN_Use_Sw"
        Me.Traffic_YorN_Use_Sw.Size = New System.Drawing.Size(280, 23)
        '
        'KeyPanel_Sw
        '
        Me.KeyPanel_Sw.Name = "KeyPanel_Sw"
        Me.KeyPanel_Sw.Size = New System.Drawing.Size(280, 23)
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(337, 6)
        '
        'ViewDisplay_Sw
        '
        Me.ViewDisplay_Sw.Name = "ViewDisplay_Sw"
        Me.ViewDisplay_Sw.Size = New System.Drawing.Size(280, 23)
        '
        '設定SToolStripMenuItem
        '
        Me.設定SToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.動作環境ToolStripMenuItem, Me.ToolStripSeparator10, Me.マップの設定MToolStripMenuItem, Me.ToolStripSeparator9, Me.PartsSizeList, Me.PartsTypeList, Me.ToolStripSeparator4, Me.MsgMarkTypeList, Me.MessagePopUp_Sw, Me.MessagePopUp_Time})
        Me.設定SToolStripMenuItem.Name = "設定SToolStripMenuItem"
        Me.設定SToolStripMenuItem.Size = New System.Drawing.Size(57, 22)
        Me.設定SToolStripMenuItem.Text = "設定(&S)"
        '
        '動作環境ToolStripMenuItem
        '
        Me.動作環境ToolStripMenuItem.Name = "動作環境ToolStripMenuItem"
        Me.動作環境ToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.動作環境ToolStripMenuItem.Text = "動作環境"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(287, 6)
        '
        'マップの設定MToolStripMenuItem
        '
        Me.マップの設定MToolStripMenuItem.Name = "マップの設定MToolStripMenuItem"
        Me.マップの設定MToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.マップの設定MToolStripMenuItem.Text = "マップの設定(&C)"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(287, 6)
        '
        'PartsSizeList
        '
        Me.PartsSizeList.AutoSize = False
        Me.PartsSizeList.DropDownWidth = 230
        Me.PartsSizeList.Name = "PartsSizeList"
        Me.PartsSizeList.Size = New System.Drawing.Size(230, 23)
        '
        'PartsTypeList
        '
        Me.PartsTypeList.AutoSize = False
        Me.PartsTypeList.DropDownWidth = 230
        Me.PartsTypeList.Name = "PartsTypeList"
        Me.PartsTypeList.Size = New System.Drawing.Size(230, 23)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(287, 6)
        '
        'MsgMarkTypeList
        '
        Me.MsgMarkTypeList.AutoSize = False
        Me.MsgMarkTypeList.DropDownWidth = 230
        Me.MsgMarkTypeList.Name = "MsgMarkTypeList"
        Me.MsgMarkTypeList.Size = New System.Drawing.Size(230, 23)
        '
        'MessagePopUp_Sw
        '
        Me.MessagePopUp_Sw.AutoSize = False
        Me.MessagePopUp_Sw.DropDownWidth = 230
        Me.MessagePopUp_Sw.Name = "MessagePopUp_Sw"
        Me.MessagePopUp_Sw.Size = New System.Drawing.Size(230, 23)
        '
        'MessagePopUp_Time
        '
        Me.MessagePopUp_Time.AutoSize = False
        Me.MessagePopUp_Time.DropDownWidth = 230
        Me.MessagePopUp_Time.Name = "MessagePopUp_Time"
        Me.MessagePopUp_Time.Size = New System.Drawing.Size(230, 23)
        '
        'ヘルプHToolStripMenuItem
        '
        Me.ヘルプHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.マニュアルMToolStripMenuItem, Me.WEBページToolStripMenuItem, Me.バージョンToolStripMenuItem})
        Me.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem"
        Me.ヘルプHToolStripMenuItem.Size = New System.Drawing.Size(65, 22)
        Me.ヘルプHToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'マニュアルMToolStripMenuItem
        '
        Me.マニュアルMToolStripMenuItem.Name = "マニュアルMToolStripMenuItem"
        Me.マニュアルMToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.マニュアルMToolStripMenuItem.Text = "マニュアル(&M)"
        '
        'バージョンToolStripMenuItem
        '
        Me.バージョンToolStripMenuItem.Name = "バージョンToolStripMenuItem"
        Me.バージョンToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.バージョンToolStripMenuItem.Text = "バージョン"
        '
        'ItemPanel
        '
        Me.ItemPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ItemPanel.Controls.Add(Me.icon_page)
        Me.ItemPanel.Controls.Add(Me.KabeStyleImage)
        Me.ItemPanel.Controls.Add(Me.Label_KabeStyle)
        Me.ItemPanel.Controls.Add(Me.ItemList_PageUp_btn)
        Me.ItemPanel.Controls.Add(Me.ItemList_Page)
        Me.ItemPanel.Controls.Add(Me.ItemList_PageDown_btn)
        Me.ItemPanel.Controls.Add(Me.ItemList)
        Me.ItemPanel.Controls.Add(Me.ItemList_Back)
        Me.ItemPanel.Location = New System.Drawing.Point(414, 29)
        Me.ItemPanel.Name = "ItemPanel"
        Me.ItemPanel.Size = New System.Drawing.Size(106, 363)
        Me.ItemPanel.TabIndex = 7
        '
        'icon_page
        '
        Me.icon_page.BackColor = System.Drawing.SystemColors.Control
        Me.icon_page.Cursor = System.Windows.Forms.Cursors.Hand
        Me.icon_page.Location = New System.Drawing.Point(10, 339)
        Me.icon_page.Name = "icon_page"
        Me.icon_page.Size = New System.Drawing.Size(80, 16)
        Me.icon_page.TabIndex = 6
        Me.icon_page.TabStop = False
        '
        'KabeStyleImage
        '
        Me.KabeStyleImage.BackColor = System.Drawing.SystemColors.Control
        Me.KabeStyleImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.KabeStyleImage.Location = New System.Drawing.Point(70, 299)
        Me.KabeStyleImage.Name = "KabeStyleImage"
        Me.KabeStyleImage.Size = New System.Drawing.Size(16, 16)
        Me.KabeStyleImage.TabIndex = 5
        Me.KabeStyleImage.TabStop = False
        '
        'Label_KabeStyle
        '
        Me.Label_KabeStyle.AutoSize = True
        Me.Label_KabeStyle.Location = New System.Drawing.Point(13, 301)
        Me.Label_KabeStyle.Name = "Label_KabeStyle"
        Me.Label_KabeStyle.Size = New System.Drawing.Size(59, 12)
        Me.Label_KabeStyle.TabIndex = 5
        Me.Label_KabeStyle.Text = "壁のタイプ："
        '
        'ItemList_PageUp_btn
        '
        Me.ItemList_PageUp_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ItemList_PageUp_btn.Location = New System.Drawing.Point(68, 320)
        Me.ItemList_PageUp_btn.Name = "ItemList_PageUp_btn"
        Me.ItemList_PageUp_btn.Size = New System.Drawing.Size(14, 15)
        Me.ItemList_PageUp_btn.TabIndex = 2
        Me.ItemList_PageUp_btn.TabStop = False
        '
        'ItemList_Page
        '
        Me.ItemList_Page.BackColor = System.Drawing.Color.White
        Me.ItemList_Page.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ItemList_Page.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ItemList_Page.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ItemList_Page.Location = New System.Drawing.Point(34, 319)
        Me.ItemList_Page.Name = "ItemList_Page"
        Me.ItemList_Page.Size = New System.Drawing.Size(32, 16)
        Me.ItemList_Page.TabIndex = 3
        Me.ItemList_Page.Text = "Page"
        Me.ItemList_Page.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ItemList_PageDown_btn
        '
        Me.ItemList_PageDown_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ItemList_PageDown_btn.Location = New System.Drawing.Point(18, 320)
        Me.ItemList_PageDown_btn.Name = "ItemList_PageDown_btn"
        Me.ItemList_PageDown_btn.Size = New System.Drawing.Size(14, 15)
        Me.ItemList_PageDown_btn.TabIndex = 1
        Me.ItemList_PageDown_btn.TabStop = False
        '
        'ItemList
        '
        Me.ItemList.BackColor = System.Drawing.Color.Gray
        Me.ItemList.Location = New System.Drawing.Point(5, 5)
        Me.ItemList.Name = "ItemList"
        Me.ItemList.Size = New System.Drawing.Size(92, 289)
        Me.ItemList.TabIndex = 0
        Me.ItemList.TabStop = False
        '
        'ItemList_Back
        '
        Me.ItemList_Back.BackColor = System.Drawing.Color.Silver
        Me.ItemList_Back.Location = New System.Drawing.Point(3, 3)
        Me.ItemList_Back.Name = "ItemList_Back"
        Me.ItemList_Back.Size = New System.Drawing.Size(96, 295)
        Me.ItemList_Back.TabIndex = 4
        Me.ItemList_Back.TabStop = False
        '
        'Axis_Y
        '
        Me.Axis_Y.Location = New System.Drawing.Point(28, 47)
        Me.Axis_Y.Name = "Axis_Y"
        Me.Axis_Y.Size = New System.Drawing.Size(16, 329)
        Me.Axis_Y.TabIndex = 12
        Me.Axis_Y.TabStop = False
        '
        'Axis_X
        '
        Me.Axis_X.Location = New System.Drawing.Point(50, 29)
        Me.Axis_X.Name = "Axis_X"
        Me.Axis_X.Size = New System.Drawing.Size(330, 16)
        Me.Axis_X.TabIndex = 13
        Me.Axis_X.TabStop = False
        '
        'MapY_ScrollBar
        '
        Me.MapY_ScrollBar.Location = New System.Drawing.Point(8, 47)
        Me.MapY_ScrollBar.Name = "MapY_ScrollBar"
        Me.MapY_ScrollBar.Size = New System.Drawing.Size(17, 329)
        Me.MapY_ScrollBar.TabIndex = 14
        '
        'MapX_ScrollBar
        '
        Me.MapX_ScrollBar.Location = New System.Drawing.Point(50, 379)
        Me.MapX_ScrollBar.Name = "MapX_ScrollBar"
        Me.MapX_ScrollBar.Size = New System.Drawing.Size(330, 17)
        Me.MapX_ScrollBar.TabIndex = 15
        '
        'MapNamePanel
        '
        Me.MapNamePanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MapNamePanel.Controls.Add(Me.FloorName_DropDown_Btn)
        Me.MapNamePanel.Controls.Add(Me.Floor_Page)
        Me.MapNamePanel.Controls.Add(Me.FloorPlus_btn)
        Me.MapNamePanel.Controls.Add(Me.FloorMinus_btn)
        Me.MapNamePanel.Controls.Add(Me.Floor_OutsideFile_open_btn)
        Me.MapNamePanel.Controls.Add(Me.Floor_OutsideFile_txt)
        Me.MapNamePanel.Controls.Add(Me.Map_OutsideFile_txt)
        Me.MapNamePanel.Controls.Add(Me.Map_OutsideFile_open_btn)
        Me.MapNamePanel.Controls.Add(Me.FloorName_Text)
        Me.MapNamePanel.Controls.Add(Me.MapName_Text)
        Me.MapNamePanel.Controls.Add(Me.Label_FloorName_Text)
        Me.MapNamePanel.Controls.Add(Me.Label_MapName_Text)
        Me.MapNamePanel.Controls.Add(Me.Label_Map_OutsideFile_txt)
        Me.MapNamePanel.Controls.Add(Me.Label_Floor_OutsideFile_txt)
        Me.MapNamePanel.Location = New System.Drawing.Point(50, 443)
        Me.MapNamePanel.Name = "MapNamePanel"
        Me.MapNamePanel.Size = New System.Drawing.Size(327, 95)
        Me.MapNamePanel.TabIndex = 16
        '
        'FloorName_DropDown_Btn
        '
        Me.FloorName_DropDown_Btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FloorName_DropDown_Btn.Location = New System.Drawing.Point(222, 48)
        Me.FloorName_DropDown_Btn.Name = "FloorName_DropDown_Btn"
        Me.FloorName_DropDown_Btn.Size = New System.Drawing.Size(14, 15)
        Me.FloorName_DropDown_Btn.TabIndex = 13
        Me.FloorName_DropDown_Btn.TabStop = False
        '
        'Floor_Page
        '
        Me.Floor_Page.BackColor = System.Drawing.Color.White
        Me.Floor_Page.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Floor_Page.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Floor_Page.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Floor_Page.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Floor_Page.Location = New System.Drawing.Point(255, 45)
        Me.Floor_Page.Name = "Floor_Page"
        Me.Floor_Page.Size = New System.Drawing.Size(48, 17)
        Me.Floor_Page.TabIndex = 4
        Me.Floor_Page.Text = "Page"
        Me.Floor_Page.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FloorPlus_btn
        '
        Me.FloorPlus_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FloorPlus_btn.Location = New System.Drawing.Point(305, 48)
        Me.FloorPlus_btn.Name = "FloorPlus_btn"
        Me.FloorPlus_btn.Size = New System.Drawing.Size(14, 15)
        Me.FloorPlus_btn.TabIndex = 5
        Me.FloorPlus_btn.TabStop = False
        '
        'FloorMinus_btn
        '
        Me.FloorMinus_btn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FloorMinus_btn.Location = New System.Drawing.Point(239, 48)
        Me.FloorMinus_btn.Name = "FloorMinus_btn"
        Me.FloorMinus_btn.Size = New System.Drawing.Size(14, 15)
        Me.FloorMinus_btn.TabIndex = 4
        Me.FloorMinus_btn.TabStop = False
        '
        'Floor_OutsideFile_open_btn
        '
        Me.Floor_OutsideFile_open_btn.Location = New System.Drawing.Point(268, 65)
        Me.Floor_OutsideFile_open_btn.Name = "Floor_OutsideFile_open_btn"
        Me.Floor_OutsideFile_open_btn.Size = New System.Drawing.Size(52, 23)
        Me.Floor_OutsideFile_open_btn.TabIndex = 10
        Me.Floor_OutsideFile_open_btn.Text = "開く"
        Me.Floor_OutsideFile_open_btn.UseVisualStyleBackColor = True
        '
        'Floor_OutsideFile_txt
        '
        Me.Floor_OutsideFile_txt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Floor_OutsideFile_txt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Floor_OutsideFile_txt.Location = New System.Drawing.Point(108, 68)
        Me.Floor_OutsideFile_txt.Name = "Floor_OutsideFile_txt"
        Me.Floor_OutsideFile_txt.Padding = New System.Windows.Forms.Padding(1)
        Me.Floor_OutsideFile_txt.Size = New System.Drawing.Size(157, 19)
        Me.Floor_OutsideFile_txt.TabIndex = 9
        Me.Floor_OutsideFile_txt.Text = "Floor OUTSIDE"
        '
        'Map_OutsideFile_txt
        '
        Me.Map_OutsideFile_txt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Map_OutsideFile_txt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Map_OutsideFile_txt.Location = New System.Drawing.Point(108, 21)
        Me.Map_OutsideFile_txt.Name = "Map_OutsideFile_txt"
        Me.Map_OutsideFile_txt.Padding = New System.Windows.Forms.Padding(1)
        Me.Map_OutsideFile_txt.Size = New System.Drawing.Size(157, 19)
        Me.Map_OutsideFile_txt.TabIndex = 8
        Me.Map_OutsideFile_txt.Text = "MAP OUTSIDE"
        '
        'Map_OutsideFile_open_btn
        '
        Me.Map_OutsideFile_open_btn.Location = New System.Drawing.Point(268, 20)
        Me.Map_OutsideFile_open_btn.Name = "Map_OutsideFile_open_btn"
        Me.Map_OutsideFile_open_btn.Size = New System.Drawing.Size(52, 23)
        Me.Map_OutsideFile_open_btn.TabIndex = 7
        Me.Map_OutsideFile_open_btn.Text = "開く"
        Me.Map_OutsideFile_open_btn.UseVisualStyleBackColor = True
        '
        'FloorName_Text
        '
        Me.FloorName_Text.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FloorName_Text.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FloorName_Text.Location = New System.Drawing.Point(46, 48)
        Me.FloorName_Text.Name = "FloorName_Text"
        Me.FloorName_Text.Size = New System.Drawing.Size(176, 15)
        Me.FloorName_Text.TabIndex = 6
        Me.FloorName_Text.Text = "フロア"
        Me.FloorName_Text.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MapName_Text
        '
        Me.MapName_Text.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MapName_Text.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MapName_Text.Location = New System.Drawing.Point(46, 3)
        Me.MapName_Text.Name = "MapName_Text"
        Me.MapName_Text.Size = New System.Drawing.Size(274, 16)
        Me.MapName_Text.TabIndex = 5
        Me.MapName_Text.Text = "ダンジョン"
        Me.MapName_Text.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_FloorName_Text
        '
        Me.Label_FloorName_Text.AutoSize = True
        Me.Label_FloorName_Text.Location = New System.Drawing.Point(3, 49)
        Me.Label_FloorName_Text.Name = "Label_FloorName_Text"
        Me.Label_FloorName_Text.Size = New System.Drawing.Size(43, 12)
        Me.Label_FloorName_Text.TabIndex = 3
        Me.Label_FloorName_Text.Text = "フロア名"
        '
        'Label_MapName_Text
        '
        Me.Label_MapName_Text.AutoSize = True
        Me.Label_MapName_Text.Location = New System.Drawing.Point(3, 5)
        Me.Label_MapName_Text.Name = "Label_MapName_Text"
        Me.Label_MapName_Text.Size = New System.Drawing.Size(41, 12)
        Me.Label_MapName_Text.TabIndex = 2
        Me.Label_MapName_Text.Text = "迷宮名"
        '
        'Label_Map_OutsideFile_txt
        '
        Me.Label_Map_OutsideFile_txt.AutoSize = True
        Me.Label_Map_OutsideFile_txt.Location = New System.Drawing.Point(45, 23)
        Me.Label_Map_OutsideFile_txt.Name = "Label_Map_OutsideFile_txt"
        Me.Label_Map_OutsideFile_txt.Size = New System.Drawing.Size(63, 12)
        Me.Label_Map_OutsideFile_txt.TabIndex = 11
        Me.Label_Map_OutsideFile_txt.Text = "関連ファイル"
        '
        'Label_Floor_OutsideFile_txt
        '
        Me.Label_Floor_OutsideFile_txt.AutoSize = True
        Me.Label_Floor_OutsideFile_txt.Location = New System.Drawing.Point(45, 69)
        Me.Label_Floor_OutsideFile_txt.Name = "Label_Floor_OutsideFile_txt"
        Me.Label_Floor_OutsideFile_txt.Size = New System.Drawing.Size(63, 12)
        Me.Label_Floor_OutsideFile_txt.TabIndex = 12
        Me.Label_Floor_OutsideFile_txt.Text = "関連ファイル"
        '
        'ControlSelectPanel
        '
        Me.ControlSelectPanel.Controls.Add(Me.ControlSelectList)
        Me.ControlSelectPanel.Location = New System.Drawing.Point(409, 463)
        Me.ControlSelectPanel.Name = "ControlSelectPanel"
        Me.ControlSelectPanel.Size = New System.Drawing.Size(106, 77)
        Me.ControlSelectPanel.TabIndex = 17
        '
        'ControlSelectList
        '
        Me.ControlSelectList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ControlSelectList.Location = New System.Drawing.Point(3, 3)
        Me.ControlSelectList.Name = "ControlSelectList"
        Me.ControlSelectList.Size = New System.Drawing.Size(100, 65)
        Me.ControlSelectList.TabIndex = 0
        Me.ControlSelectList.TabStop = False
        '
        'MessageBoard
        '
        Me.MessageBoard.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MessageBoard.Location = New System.Drawing.Point(50, 408)
        Me.MessageBoard.Name = "MessageBoard"
        Me.MessageBoard.Padding = New System.Windows.Forms.Padding(3)
        Me.MessageBoard.Size = New System.Drawing.Size(330, 21)
        Me.MessageBoard.TabIndex = 18
        '
        'CutOrCopyPanel
        '
        Me.CutOrCopyPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CutOrCopyPanel.Controls.Add(Me.ExportBtn)
        Me.CutOrCopyPanel.Controls.Add(Me.CancelBtn)
        Me.CutOrCopyPanel.Controls.Add(Me.CopyBtn)
        Me.CutOrCopyPanel.Controls.Add(Me.CutBtn)
        Me.CutOrCopyPanel.Controls.Add(Me.CutOrCopy)
        Me.CutOrCopyPanel.Location = New System.Drawing.Point(531, 29)
        Me.CutOrCopyPanel.Name = "CutOrCopyPanel"
        Me.CutOrCopyPanel.Size = New System.Drawing.Size(106, 121)
        Me.CutOrCopyPanel.TabIndex = 19
        Me.CutOrCopyPanel.Visible = False
        '
        'ExportBtn
        '
        Me.ExportBtn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ExportBtn.Location = New System.Drawing.Point(6, 63)
        Me.ExportBtn.Name = "ExportBtn"
        Me.ExportBtn.Size = New System.Drawing.Size(90, 16)
        Me.ExportBtn.TabIndex = 5
        Me.ExportBtn.Text = "ファイル出力"
        Me.ExportBtn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CancelBtn
        '
        Me.CancelBtn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CancelBtn.Location = New System.Drawing.Point(6, 87)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(90, 16)
        Me.CancelBtn.TabIndex = 4
        Me.CancelBtn.Text = "やり直し"
        Me.CancelBtn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CopyBtn
        '
        Me.CopyBtn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CopyBtn.Location = New System.Drawing.Point(6, 40)
        Me.CopyBtn.Name = "CopyBtn"
        Me.CopyBtn.Size = New System.Drawing.Size(90, 16)
        Me.CopyBtn.TabIndex = 3
        Me.CopyBtn.Text = "コピー"
        Me.CopyBtn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CutBtn
        '
        Me.CutBtn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CutBtn.Location = New System.Drawing.Point(6, 17)
        Me.CutBtn.Name = "CutBtn"
        Me.CutBtn.Size = New System.Drawing.Size(90, 16)
        Me.CutBtn.TabIndex = 2
        Me.CutBtn.Text = "切り取り"
        Me.CutBtn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CutOrCopy
        '
        Me.CutOrCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.CutOrCopy.Location = New System.Drawing.Point(3, 3)
        Me.CutOrCopy.Name = "CutOrCopy"
        Me.CutOrCopy.Size = New System.Drawing.Size(98, 111)
        Me.CutOrCopy.TabIndex = 1
        Me.CutOrCopy.TabStop = False
        '
        'MapScreen_Ex
        '
        Me.MapScreen_Ex.BackColor = System.Drawing.Color.White
        Me.MapScreen_Ex.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MapScreen_Ex.Location = New System.Drawing.Point(643, 29)
        Me.MapScreen_Ex.Name = "MapScreen_Ex"
        Me.MapScreen_Ex.Size = New System.Drawing.Size(330, 330)
        Me.MapScreen_Ex.TabIndex = 20
        Me.MapScreen_Ex.TabStop = False
        Me.MapScreen_Ex.Visible = False
        '
        'MousePoint_XY
        '
        Me.MousePoint_XY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MousePoint_XY.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MousePoint_XY.Location = New System.Drawing.Point(531, 529)
        Me.MousePoint_XY.Name = "MousePoint_XY"
        Me.MousePoint_XY.Padding = New System.Windows.Forms.Padding(3)
        Me.MousePoint_XY.Size = New System.Drawing.Size(100, 21)
        Me.MousePoint_XY.TabIndex = 21
        Me.MousePoint_XY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CenterCorrection_Panel
        '
        Me.CenterCorrection_Panel.Controls.Add(Me.CenterCorrection_x)
        Me.CenterCorrection_Panel.Controls.Add(Me.Label_Zahyo_X)
        Me.CenterCorrection_Panel.Controls.Add(Me.Label_Zahyo_Title)
        Me.CenterCorrection_Panel.Controls.Add(Me.CenterCorrection_y)
        Me.CenterCorrection_Panel.Controls.Add(Me.Label_Zahyo_Y)
        Me.CenterCorrection_Panel.Location = New System.Drawing.Point(531, 475)
        Me.CenterCorrection_Panel.Name = "CenterCorrection_Panel"
        Me.CenterCorrection_Panel.Size = New System.Drawing.Size(168, 29)
        Me.CenterCorrection_Panel.TabIndex = 23
        Me.CenterCorrection_Panel.Visible = False
        '
        'CenterCorrection_x
        '
        Me.CenterCorrection_x.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CenterCorrection_x.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CenterCorrection_x.Location = New System.Drawing.Point(82, 7)
        Me.CenterCorrection_x.Name = "CenterCorrection_x"
        Me.CenterCorrection_x.Size = New System.Drawing.Size(32, 16)
        Me.CenterCorrection_x.TabIndex = 6
        Me.CenterCorrection_x.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_Zahyo_X
        '
        Me.Label_Zahyo_X.AutoSize = True
        Me.Label_Zahyo_X.Location = New System.Drawing.Point(67, 8)
        Me.Label_Zahyo_X.Name = "Label_Zahyo_X"
        Me.Label_Zahyo_X.Size = New System.Drawing.Size(17, 12)
        Me.Label_Zahyo_X.TabIndex = 0
        Me.Label_Zahyo_X.Text = "ｘ："
        '
        'Label_Zahyo_Title
        '
        Me.Label_Zahyo_Title.AutoSize = True
        Me.Label_Zahyo_Title.Location = New System.Drawing.Point(2, 9)
        Me.Label_Zahyo_Title.Name = "Label_Zahyo_Title"
        Me.Label_Zahyo_Title.Size = New System.Drawing.Size(65, 12)
        Me.Label_Zahyo_Title.TabIndex = 8
        Me.Label_Zahyo_Title.Text = "座標補正値"
        '
        'CenterCorrection_y
        '
        Me.CenterCorrection_y.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CenterCorrection_y.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CenterCorrection_y.Location = New System.Drawing.Point(133, 7)
        Me.CenterCorrection_y.Name = "CenterCorrection_y"
        Me.CenterCorrection_y.Size = New System.Drawing.Size(32, 16)
        Me.CenterCorrection_y.TabIndex = 7
        Me.CenterCorrection_y.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_Zahyo_Y
        '
        Me.Label_Zahyo_Y.AutoSize = True
        Me.Label_Zahyo_Y.Location = New System.Drawing.Point(118, 8)
        Me.Label_Zahyo_Y.Name = "Label_Zahyo_Y"
        Me.Label_Zahyo_Y.Size = New System.Drawing.Size(17, 12)
        Me.Label_Zahyo_Y.TabIndex = 1
        Me.Label_Zahyo_Y.Text = "ｙ："
        '
        'Key_Panel
        '
        Me.Key_Panel.Controls.Add(Me.Key_Down)
        Me.Key_Panel.Controls.Add(Me.Key_Right)
        Me.Key_Panel.Controls.Add(Me.Key_Left)
        Me.Key_Panel.Controls.Add(Me.Key_Up)
        Me.Key_Panel.Location = New System.Drawing.Point(541, 365)
        Me.Key_Panel.Name = "Key_Panel"
        Me.Key_Panel.Size = New System.Drawing.Size(229, 100)
        Me.Key_Panel.TabIndex = 24
        Me.Key_Panel.Visible = False
        '
        'Key_Down
        '
        Me.Key_Down.BackColor = System.Drawing.SystemColors.Control
        Me.Key_Down.Location = New System.Drawing.Point(95, 43)
        Me.Key_Down.Name = "Key_Down"
        Me.Key_Down.Size = New System.Drawing.Size(32, 32)
        Me.Key_Down.TabIndex = 4
        Me.Key_Down.TabStop = False
        '
        'Key_Right
        '
        Me.Key_Right.BackColor = System.Drawing.SystemColors.Control
        Me.Key_Right.Location = New System.Drawing.Point(144, 15)
        Me.Key_Right.Name = "Key_Right"
        Me.Key_Right.Size = New System.Drawing.Size(32, 32)
        Me.Key_Right.TabIndex = 3
        Me.Key_Right.TabStop = False
        '
        'Key_Left
        '
        Me.Key_Left.BackColor = System.Drawing.SystemColors.Control
        Me.Key_Left.Location = New System.Drawing.Point(41, 31)
        Me.Key_Left.Name = "Key_Left"
        Me.Key_Left.Size = New System.Drawing.Size(32, 32)
        Me.Key_Left.TabIndex = 2
        Me.Key_Left.TabStop = False
        '
        'Key_Up
        '
        Me.Key_Up.BackColor = System.Drawing.SystemColors.Control
        Me.Key_Up.Location = New System.Drawing.Point(92, 3)
        Me.Key_Up.Name = "Key_Up"
        Me.Key_Up.Size = New System.Drawing.Size(32, 32)
        Me.Key_Up.TabIndex = 1
        Me.Key_Up.TabStop = False
        '
        'FunctionKey_PartsList
        '
        Me.FunctionKey_PartsList.BackColor = System.Drawing.Color.LightGray
        Me.FunctionKey_PartsList.Location = New System.Drawing.Point(729, 475)
        Me.FunctionKey_PartsList.Name = "FunctionKey_PartsList"
        Me.FunctionKey_PartsList.Size = New System.Drawing.Size(244, 31)
        Me.FunctionKey_PartsList.TabIndex = 25
        Me.FunctionKey_PartsList.TabStop = False
        Me.FunctionKey_PartsList.Visible = False
        '
        'PartsList_DownBtn
        '
        Me.PartsList_DownBtn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PartsList_DownBtn.Location = New System.Drawing.Point(532, 219)
        Me.PartsList_DownBtn.Name = "PartsList_DownBtn"
        Me.PartsList_DownBtn.Size = New System.Drawing.Size(14, 15)
        Me.PartsList_DownBtn.TabIndex = 8
        Me.PartsList_DownBtn.TabStop = False
        '
        'PartsList_UpBtn
        '
        Me.PartsList_UpBtn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PartsList_UpBtn.Location = New System.Drawing.Point(532, 199)
        Me.PartsList_UpBtn.Name = "PartsList_UpBtn"
        Me.PartsList_UpBtn.Size = New System.Drawing.Size(14, 15)
        Me.PartsList_UpBtn.TabIndex = 7
        Me.PartsList_UpBtn.TabStop = False
        '
        'Floor_XY_Type_Panel
        '
        Me.Floor_XY_Type_Panel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Floor_XY_Type_Panel.Controls.Add(Me.Floor_XY_Type_Label)
        Me.Floor_XY_Type_Panel.Controls.Add(Me.Floor_XY_Type_Set)
        Me.Floor_XY_Type_Panel.Location = New System.Drawing.Point(531, 267)
        Me.Floor_XY_Type_Panel.Name = "Floor_XY_Type_Panel"
        Me.Floor_XY_Type_Panel.Size = New System.Drawing.Size(106, 79)
        Me.Floor_XY_Type_Panel.TabIndex = 26
        '
        'Floor_XY_Type_Label
        '
        Me.Floor_XY_Type_Label.AutoSize = True
        Me.Floor_XY_Type_Label.Location = New System.Drawing.Point(4, 4)
        Me.Floor_XY_Type_Label.Name = "Floor_XY_Type_Label"
        Me.Floor_XY_Type_Label.Size = New System.Drawing.Size(89, 12)
        Me.Floor_XY_Type_Label.TabIndex = 1
        Me.Floor_XY_Type_Label.Text = "フロア座標の基点"
        '
        'Floor_XY_Type_Set
        '
        Me.Floor_XY_Type_Set.FormattingEnabled = True
        Me.Floor_XY_Type_Set.Location = New System.Drawing.Point(3, 19)
        Me.Floor_XY_Type_Set.Name = "Floor_XY_Type_Set"
        Me.Floor_XY_Type_Set.Size = New System.Drawing.Size(96, 20)
        Me.Floor_XY_Type_Set.TabIndex = 0
        '
        'NowPosTargetBtn
        '
        Me.NowPosTargetBtn.Image = CType(resources.GetObject("NowPosTargetBtn.Image"), System.Drawing.Image)
        Me.NowPosTargetBtn.Location = New System.Drawing.Point(482, 403)
        Me.NowPosTargetBtn.Name = "NowPosTargetBtn"
        Me.NowPosTargetBtn.Size = New System.Drawing.Size(24, 24)
        Me.NowPosTargetBtn.TabIndex = 28
        Me.NowPosTargetBtn.UseVisualStyleBackColor = True
        '
        'NowPosTargetBtn_Label
        '
        Me.NowPosTargetBtn_Label.AutoSize = True
        Me.NowPosTargetBtn_Label.Location = New System.Drawing.Point(420, 404)
        Me.NowPosTargetBtn_Label.Name = "NowPosTargetBtn_Label"
        Me.NowPosTargetBtn_Label.Size = New System.Drawing.Size(65, 12)
        Me.NowPosTargetBtn_Label.TabIndex = 27
        Me.NowPosTargetBtn_Label.Text = "現在地指定"
        '
        'MsgToolTip
        '
        Me.MsgToolTip.Active = False
        Me.MsgToolTip.AutoPopDelay = 5000
        Me.MsgToolTip.InitialDelay = 100
        Me.MsgToolTip.OwnerDraw = True
        Me.MsgToolTip.ReshowDelay = 100
        '
        'ItemNameToolTip
        '
        Me.ItemNameToolTip.AutoPopDelay = 5000
        Me.ItemNameToolTip.InitialDelay = 100
        Me.ItemNameToolTip.OwnerDraw = True
        Me.ItemNameToolTip.ReshowDelay = 100
        Me.ItemNameToolTip.ShowAlways = True
        '
        'WEBページToolStripMenuItem
        '
        Me.WEBページToolStripMenuItem.Name = "WEBページToolStripMenuItem"
        Me.WEBページToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.WEBページToolStripMenuItem.Text = "WEBページ(&W)"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(993, 553)
        Me.Controls.Add(Me.NowPosTargetBtn)
        Me.Controls.Add(Me.NowPosTargetBtn_Label)
        Me.Controls.Add(Me.Floor_XY_Type_Panel)
        Me.Controls.Add(Me.PartsList_DownBtn)
        Me.Controls.Add(Me.PartsList_UpBtn)
        Me.Controls.Add(Me.FunctionKey_PartsList)
        Me.Controls.Add(Me.Key_Panel)
        Me.Controls.Add(Me.CenterCorrection_Panel)
        Me.Controls.Add(Me.MousePoint_XY)
        Me.Controls.Add(Me.MapScreen_Ex)
        Me.Controls.Add(Me.CutOrCopyPanel)
        Me.Controls.Add(Me.MessageBoard)
        Me.Controls.Add(Me.ControlSelectPanel)
        Me.Controls.Add(Me.MapNamePanel)
        Me.Controls.Add(Me.MapX_ScrollBar)
        Me.Controls.Add(Me.MapY_ScrollBar)
        Me.Controls.Add(Me.Axis_X)
        Me.Controls.Add(Me.Axis_Y)
        Me.Controls.Add(Me.MapScreen)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.ItemPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "方眼紙マッピング"
        CType(Me.MapScreen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ItemPanel.ResumeLayout(False)
        Me.ItemPanel.PerformLayout()
        CType(Me.icon_page, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KabeStyleImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemList_PageUp_btn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemList_PageDown_btn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemList_Back, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Axis_Y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Axis_X, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MapNamePanel.ResumeLayout(False)
        Me.MapNamePanel.PerformLayout()
        CType(Me.FloorName_DropDown_Btn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FloorPlus_btn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FloorMinus_btn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ControlSelectPanel.ResumeLayout(False)
        CType(Me.ControlSelectList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CutOrCopyPanel.ResumeLayout(False)
        CType(Me.CutOrCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MapScreen_Ex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CenterCorrection_Panel.ResumeLayout(False)
        Me.CenterCorrection_Panel.PerformLayout()
        Me.Key_Panel.ResumeLayout(False)
        CType(Me.Key_Down, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Key_Right, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Key_Left, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Key_Up, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FunctionKey_PartsList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PartsList_DownBtn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PartsList_UpBtn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Floor_XY_Type_Panel.ResumeLayout(False)
        Me.Floor_XY_Type_Panel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MapScreen As PictureBox
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ファイルToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents マップデータを保存SToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 名前を付けて保存AToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents マップデータを開くToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 新規作成ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 終了XToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 編集ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 取り消しToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 取り消しを戻すRToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 設定SToolStripMenuItem As ToolStripMenuItem

    Private WithEvents ItemPanel As Panel
    Private WithEvents ItemList As PictureBox
    Private WithEvents ItemList_PageDown_btn As PictureBox
    Private WithEvents ItemList_PageUp_btn As PictureBox
    Private WithEvents ItemList_Page As Label
    Friend WithEvents Axis_Y As PictureBox
    Friend WithEvents Axis_X As PictureBox
    Friend WithEvents MapY_ScrollBar As VScrollBar
    Friend WithEvents MapX_ScrollBar As HScrollBar
    Friend WithEvents MapNamePanel As Panel
    Friend WithEvents Label_FloorName_Text As Label
    Friend WithEvents Label_MapName_Text As Label
    Friend WithEvents ControlSelectPanel As Panel
    Friend WithEvents ControlSelectList As PictureBox
    Friend WithEvents MessageBoard As Label
    Friend WithEvents CutOrCopyPanel As Panel
    Friend WithEvents CutOrCopy As PictureBox
    Friend WithEvents CancelBtn As Label
    Friend WithEvents CopyBtn As Label
    Friend WithEvents CutBtn As Label
    Friend WithEvents FloorName_Text As Label
    Friend WithEvents MapName_Text As Label
    Friend WithEvents Map_OutsideFile_open_btn As Button
    Friend WithEvents Map_OutsideFile_txt As Label
    Friend WithEvents Floor_OutsideFile_open_btn As Button
    Friend WithEvents Floor_OutsideFile_txt As Label
    Friend WithEvents Label_Map_OutsideFile_txt As Label
    Friend WithEvents Label_Floor_OutsideFile_txt As Label
    Private WithEvents FloorPlus_btn As PictureBox
    Private WithEvents FloorMinus_btn As PictureBox
    Private WithEvents Floor_Page As Label
    Friend WithEvents MapScreen_Ex As PictureBox
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents MousePoint_XY As System.Windows.Forms.Label
    Private WithEvents ItemList_Back As System.Windows.Forms.PictureBox
    Friend WithEvents ヘルプHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マニュアルMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マップの設定MToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents マップを右回りに回転ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マップを左回りに回転ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CenterCorrection_Panel As System.Windows.Forms.Panel
    Friend WithEvents CenterCorrection_x As System.Windows.Forms.Label
    Friend WithEvents Label_Zahyo_Y As System.Windows.Forms.Label
    Friend WithEvents Label_Zahyo_X As System.Windows.Forms.Label
    Friend WithEvents CenterCorrection_y As System.Windows.Forms.Label
    Friend WithEvents 移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 基点へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マップの左下へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マップの左上へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マップの右下へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents マップの右上へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 指定した座標を基にマップデータを基点へ移動ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 全てのフロアをブラウザで表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents メッセージデータをテキストエディタで表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PartsSizeList As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents MsgMarkTypeList As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents PartsTypeList As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents 現在地NToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 現在地マーカーをセットToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NowPosPrint_Sw As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ExportMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportBtn As System.Windows.Forms.Label
    Friend WithEvents HtmlColorList As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents MessagePopUp_Sw As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents MessagePopUp_Time As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 動作環境ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KeySetting As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Key_Panel As System.Windows.Forms.Panel
    Friend WithEvents Key_Up As PictureBox
    Friend WithEvents Key_Left As PictureBox
    Friend WithEvents Key_Down As PictureBox
    Friend WithEvents Key_Right As PictureBox
    Friend WithEvents KeyPanel_Sw As ToolStripComboBox
    Friend WithEvents ViewDisplay_Sw As ToolStripComboBox
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents ViewDisplayOpen As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents Floor_Insert_Btn As ToolStripMenuItem
    Friend WithEvents Floor_Replacement_Btn As ToolStripMenuItem
    Friend WithEvents Floor_Cut_Btn As ToolStripMenuItem
    Friend WithEvents Floor_Delete_Btn As ToolStripMenuItem
    Friend WithEvents Floor_Copy_Btn As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents Floor_CopyToFloor_Btn As ToolStripMenuItem
    Friend WithEvents Floor_Ini_Btn As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As ToolStripSeparator
    Friend WithEvents NowPos_MoveBtn As ToolStripMenuItem
    Friend WithEvents ViewGrp_Sw As ToolStripComboBox
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents MousecursorPrint_Sw As ToolStripComboBox
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents YukaPrint_Sw As ToolStripComboBox
    Friend WithEvents ToolStripSeparator17 As ToolStripSeparator
    Friend WithEvents SpacePrint_Sw As ToolStripComboBox
    Friend WithEvents ObjectPrint_Sw As ToolStripComboBox
    Friend WithEvents MojiPrint_Sw As ToolStripComboBox
    Friend WithEvents MessageMarkPrint_Sw As ToolStripComboBox
    Friend WithEvents 現在のフロアをブラウザで表示ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KabeStyleImage As PictureBox
    Friend WithEvents Label_KabeStyle As Label
    Friend WithEvents ToolStripSeparator18 As ToolStripSeparator
    Friend WithEvents フロアの基点を変更ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FunctionKey_PartsList As PictureBox
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    Friend WithEvents FunctionPrint_Sw As ToolStripComboBox
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    Friend WithEvents KabeYusen_Sw As ToolStripComboBox
    Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
    Friend WithEvents MojiPrintStyle_Sw As ToolStripComboBox
    Private WithEvents FloorName_DropDown_Btn As PictureBox
    Friend WithEvents icon_page As PictureBox
    Private WithEvents PartsList_DownBtn As PictureBox
    Private WithEvents PartsList_UpBtn As PictureBox
    Friend WithEvents PartsList_SetDefault As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As ToolStripSeparator
    Friend WithEvents Set_H600Mode As ToolStripComboBox
    Friend WithEvents Label_Zahyo_Title As Label
    Friend WithEvents Traffic_YorN_Use_Sw As ToolStripComboBox
    Friend WithEvents OffsetChangeBtn As ToolStripMenuItem
    Friend WithEvents バージョンToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Floor_XY_Type_Panel As Panel
    Friend WithEvents Floor_XY_Type_Label As Label
    Friend WithEvents Floor_XY_Type_Set As ComboBox
    Friend WithEvents NowPosTargetBtn As Button
    Friend WithEvents NowPosTargetBtn_Label As Label
    Friend WithEvents MsgToolTip As ToolTip
    Friend WithEvents ItemNameToolTip As ToolTip
    Friend WithEvents WEBページToolStripMenuItem As ToolStripMenuItem
End Class
