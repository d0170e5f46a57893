' Holds the main form's state as fields of a partial Windows Forms class, so every other
' declaration of MainForm shares the same storage without passing values between methods. The
' fields fall into groups: screen-layout positions and sizes kept as Long; map dimensions and
' coordinate-layout switches; undo counters; copy, paste and export ranges given as corner
' coordinates plus a floor; mouse and axis positions kept as current and previous pairs; and
' Integer codes for the operating modes. Friend members can also be read and written by other
' types in the same assembly, while Private members stay inside MainForm. No field has an
' initializer, so until other code assigns them, numbers start at 0, switches at False, and
' strings and the components container at Nothing.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '変数定義********************************************************************
    '----------------------------------------------------------------------------
    '各機能の最大数初期設定
    '----------------------------------------------------------------------------

    '----------------------------------------------------------------------------
    'フォント設定
    '----------------------------------------------------------------------------

    '----------------------------------------------------------------------------
    'フォームサイズ初期設定
    '----------------------------------------------------------------------------

    Private ToolTip_WakuSize_x                      'ツールチップ横サイズ　…初期回収用に使う
    ''' <summary>
    ''' Like ToolTip_WakuSize_x, this field has no As clause, so it is typed Object, which compiles
    ''' only with Option Strict Off. It starts as Nothing, and any number stored in it later is
    ''' boxed, with operators on it resolved at run time.
    ''' </summary>
    Private ToolTip_WakuSize_y                      '　縦　　　　　　　　　初期回収用に使う
    ''' <summary>
    ''' The big pair is stored apart from the plain pair, so a zoomed size can be held without
    ''' overwriting the initial one. Both pairs stay Nothing until they are assigned.
    ''' </summary>
    Private ToolTip_WakuSize_big_x                  '　横　　　　　　　　　ズーム用に使う
    Private ToolTip_WakuSize_big_y                  '　縦　　　　　　　　　ズーム用に使う

    '----------------------------------------------------------------------------
    '言語設定用
    '----------------------------------------------------------------------------

    '----------------------------------------------------------------------------
    'メニューバー
    'ファイル
    '編集
    '表示
    'マーカー

    '移動
    'マーカー
    '設定
    '----------------------------------------------------------------------------
    'その他
    '----------------------------------------------------------------------------
    'コントロールリストテキスト
    '----------------------------------------------------------------------------
    '移動

    '--------------------------------------------------------------
    '元に戻す・元に戻す取消

    '--------------------------------------------------------------
    ' 線・長方形・塗り潰し

    '--------------------------------------------------------------
    'フロア挿入・削除

    '--------------------------------------------------------------
    'フロアをカット・コピー・クリア

    '--------------------------------------------------------------
    'メッセージ
    '--------------------------------------------------------------
    'ファンクションキーで　F○
    '--------------------------------------------------------------
    '標準に戻す

    '--------------------------------------------------------------
    '外部ファイル
    '--------------------------------------------------------------
    'フロアの基点を変更
    '--------------------------------------------------------------
    'X
    '--------------------------------------------------------------

    'メイン
    '------------------------------------------------------------
    'ツールバー　ポップアップ//////////////////////////////////
    '------------------------------------------------------------
    '向き
    '                                                        NORTH '_44 _38=北 :GetDirection (1)
    '                                        WEST '_37 _45=西:GetDirection (2)            EAST '_39  _46=東:GetDirection (0)
    '                                                        SOUTH '_40  _47=南:GetDirection (3)

    Private Message_PopUpPrint_PosX As Integer       'メッセージが複数あります！
    ''' <summary>
    ''' Together with Message_PopUpPrint_PosX this makes one point, kept as two separate Integers.
    ''' Both start at 0, so until they are set the point is the origin.
    ''' </summary>
    Private Message_PopUpPrint_PosY As Integer                               '　の表示座標




    'コントロールリスト
    Private ItemPanel_IconRightDownPos_X As Long
    ''' <summary>
    ''' These layout fields are Long, not Integer. If one is assigned to an Integer-typed property
    ''' such as a control location, Option Strict Off narrows it implicitly, and a value outside
    ''' -2,147,483,648 to 2,147,483,647 raises OverflowException.
    ''' </summary>
    Private ItemPanel_IconRightDownPos_Y As Long

    '-------------------------------------------------------------------------
    'ツールバー(操作用)
    '-------------------------------------------------------------------------
    Private MapNamePanel_W As Long                                 'コントロールパネルの横幅
    ''' <summary>
    ''' No width or X position in this group is derived from another automatically. Each is its own
    ''' field, so changing one width leaves every X position beside it as it was until that position
    ''' is assigned too.
    ''' </summary>
    Private MapName_Text_W As Long                               'マップ名横幅
    Private Label_Map_OutsideFile_txt_X As Long         'マップのリンク先表示テキストX
    Private Map_OutsideFile_txt_X As Long                     'マップのリンク先表示テキストの文字表示X
    Private Map_OutsideFile_txt_W As Long                       'マップのリンク先表示テキストの文字数
    Private Map_OutsideFile_open_btn_X As Long        'マップのリンク先のオープンボタン座標X 
    Private FloorName_Text_W As Long                             'フロア名横幅
    Private FloorName_DropDown_Btn_X As Long                   'フロアドロップダウンボタンX
    ''' <summary>
    ''' The floor minus and plus buttons and the floor page display each keep both an X and a Y. The
    ''' fields just above hold only an X or a width.
    ''' </summary>
    Private FloorMinus_btn_X As Long                    'フロア－∇ボタンX
    Private FloorMinus_btn_Y As Long                    'フロア－∇ボタンY
    Private Floor_Page_X As Long                             'フロアページ表示X
    Private Floor_Page_Y As Long                             'フロアページ表示Y
    Private FloorPlus_btn_X As Long                     'フロア＋△ボタンX
    Private FloorPlus_btn_Y As Long                     'フロア＋△ボタンY
    ''' <summary>
    ''' These are the floor counterparts of the map link-text fields above: a label X, a text X, a
    ''' width, and an open-button X.
    ''' </summary>
    Private Label_Floor_OutsideFile_txt_X As Long         'マップのリンク先表示テキストX
    Private Floor_OutsideFile_txt_X As Long                         'フロアのリンク先表示テキストの文字表示X
    Private Floor_OutsideFile_txt_W As Long                         'フロアのリンク先表示テキストの横幅
    Private Floor_OutsideFile_open_btn_X As Long                         'マップのリンク先のオープンボタン座標X 
    'コントロールリスト
    Private ItemList_W As Long                                   '画面表示用横範囲
    ''' <summary>
    ''' ItemList_W, ItemList_H, ItemList_X and ItemList_Y describe one rectangle as a width, a
    ''' height and a position. The Back fields that follow describe a second rectangle in the same
    ''' form, so the two areas can be set to different sizes.
    ''' </summary>
    Private ItemList_H As Long                                   '画面表示用縦範囲
    Private ItemList_X As Long                                   '画面表示用座標X
    Private ItemList_Y As Long                                   '画面表示用座標Y
    Private ItemList_Back_W As Long                                   '背景表示用横範囲
    Private ItemList_Back_H As Long                                   '背景表示用縦範囲
    Private ItemList_Back_X As Long                                   '背景表示用座標X
    Private ItemList_Back_Y As Long                                   '背景表示用座標Y
    ''' <summary>
    ''' The label and the image each get their own X and Y pair. Moving one therefore does not move
    ''' the other.
    ''' </summary>
    Private Label_KabeStyle_X As Long                   'Label_KabeStyleのX
    Private Label_KabeStyle_Y As Long                   'Label_KabeStyleのY
    Private KabeStyleImage_X As Long                   'KabeStyleImageのX
    Private KabeStyleImage_Y As Long                   'KabeStyleImageのY
    Private ItemList_Page_X As Long                             'ページ表示 X
    Private ItemList_Page_Y As Long                             'ページ表示 Y
    ''' <summary>
    ''' The page-down and page-up buttons are positioned independently of ItemList_Page_X and
    ''' ItemList_Page_Y, so all three points must be assigned for the page controls to be placed.
    ''' </summary>
    Private ItemList_PageDown_btn_X As Long                   'ページ表示 ダウンボタンX
    Private ItemList_PageDown_btn_Y As Long                   'ページ表示 ダウンボタンY
    Private ItemList_PageUp_btn_X As Long                   'ページ表示 アップボタンX
    Private ItemList_PageUp_btn_Y As Long                   'ページ表示 アップボタンY
    Private icon_page_X As Long                         'アイコンページ表示座標 X
    Private icon_page_Y As Long                         'アイコンページ表示座標 Y
    Private ItemPanel_W As Long                                   'コントロールパネルの横幅
    Private ItemPanel_H As Long                                   'コントロールパネルの縦幅
    ''' <summary>
    ''' These hold the correction panel's size, not the correction values. Those values are
    ''' CenterCorrection_Set_X and CenterCorrection_Set_Y further down, which are Friend Integers.
    ''' </summary>
    Private CenterCorrection_Panel_W As Long            '中心補正パネル　横幅
    Private CenterCorrection_Panel_H As Long            '                縦幅
    ''' <summary>
    ''' Each label position is split into separate PosX and PosY fields rather than a Point, so both
    ''' halves must be assigned before a label's position is complete.
    ''' </summary>
    Private Label_Zahyo_Title_PosX As Long                   '座標タイトル表示
    Private Label_Zahyo_Title_PosY As Long
    Private Label_Zahyo_X_PosX As Long                   '座標タイトル表示
    Private Label_Zahyo_X_PosY As Long                   '座標タイトル表示
    Private Label_Zahyo_Y_PosX As Long                   '座標タイトル表示
    Private Label_Zahyo_Y_PosY As Long                   '座標タイトル表示
    ''' <summary>
    ''' These are display positions for the x and y correction values, distinct from the values
    ''' themselves, which are stored in CenterCorrection_Set_X and CenterCorrection_Set_Y.
    ''' </summary>
    Private CenterCorrection_x_PosX As Long             '中心補正　X　Yの表示 
    Private CenterCorrection_x_PosY As Long
    Private CenterCorrection_y_PosX As Long             '中心補正　X　Yの表示 
    Private CenterCorrection_y_PosY As Long

    ''' <summary>
    ''' As a Friend field, the name can be read or replaced directly by other types in the assembly.
    ''' It is Nothing until first assigned.
    ''' </summary>
    Friend MapName As String                            'マップ名保存用               

    ''' <summary>
    ''' The three Default_ switches match map_XY_Type, map_XY_Type_RorL and map_XY_Type_Center below
    ''' in name and type. A fallback setting can therefore be held apart from the setting in use.
    ''' All three start False.
    ''' </summary>
    Friend Default_map_XY_Type As Boolean               '保存されていなかった場合の初期座標 (true:座標は(0,0)から右下に広がる(通常)  false:(1,1)から左下に開く)
    Friend Default_map_XY_Type_RorL As Boolean         '保存されていなかった場合の初期座標(左右反転する場合True)
    Friend Default_map_XY_Type_Center As Boolean         'X座標の初期中心指定座標 (true:座標は(0,0)から右下に広がる(通常)  false:(1,1)から左下に開く)


    ''' <summary>
    ''' Unlike the separate Boolean map switches, this is a single Integer code, so only one of the
    ''' listed layouts can be recorded at a time. It starts at 0.
    ''' </summary>
    Friend nowPrintFloor_XY_Type As Integer   '表示中のフロア座標（X,Y）のフロア設定 (0:通常 1:左右逆 2:Xの中心を（0,0）にする。)
    ''' <summary>
    ''' The map maxima start at 0. Any loop bounded from 1 up to one of them runs zero times, and
    ''' any size computed from them is 0 until a map assigns real values.
    ''' </summary>
    Friend map_max_x As Integer                             'マップ座標、最大幅、
    Friend map_max_y As Integer                             'マップ座標、最大高
    Friend map_max_floor As Integer                                      '全てのマップ最大フロア数

    ''' <summary>
    ''' These flags describe the map in use, while the Default_ fields above hold the fallback.
    ''' Being separate fields, assigning one set never changes the other.
    ''' </summary>
    Friend map_XY_Type As Boolean                                   '座標は(0,0)から右下に広がる(通常)  false:(1,1)から左下に開く
    Friend map_XY_Type_RorL As Boolean                              '探索マップデータの左右反転
    Friend map_Loop_Type As Boolean                                 '探索マップデータが空白（壁なし）の時の処理指定
    '　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　 　　∟true:四角ループ(外周 MapDataがロードされたときに発動)
    '　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　 false:何もしない状態（外周　表示されない）

    Friend map_XY_Type_Center As Boolean                                   'マップのXのセンター座標True :表示は-X 座標は+X  False: 表示は+X+X 座標は+X
    '-------------------------------------------------------------------------
    'マップデータ
    '-------------------------------------------------------------------------
    '-------------------------------------------------------------------------
    Private Map_OutsideFile_Name As String              'マップのリンクファイル

    '-------------------------------------------------------------------------
    '2012/10/19 追加
    'メッセージ
    'カウントもマップインデックスとあわせ１始まり、0は読み込み失敗から逃亡、配列0とカウントの0と被る）
    '       )(メッセージ指数,1)メッセージ種類（文字情報）

    '-------------------------------------------------------------------------
    '裏パーツ　一方通行

    '-------------------------------------------------------------------------
    'FunctionKey
    Private FunctionKey_PanelPrintSw As Boolean                     'FunctionKeyパネル表示しているか？sw

    '*****************************************************************************
    '1段戻す 変数
    '*****************************************************************************
    Private Undo_kaisu As Integer                               '戻せる段数
    ''' <summary>
    ''' Undo_kaisu, Undo_hoji and Undo_Pos are three independent Integer counters that all start at
    ''' 0, so before any undo setup the current step equals both limits.
    ''' </summary>
    Private Undo_hoji As Integer                                '補償段数
    Private Undo_Pos As Integer                                 '今何段目かのカウント


    '1ユーザー設定名

    '-------------------------------------------------------------------------
    'コピー用データ
    Private Copy_hoji As Boolean                                                                                   'ペーストモードに変更されないプロセスへ移動した場合
    ''' <summary>
    ''' Copy_hoji is the only Boolean among the copy fields. The two corners and Copy_Floor locate
    ''' the copied block. Nothing in these declarations orders the corners, so the start may lie to
    ''' the right of or below the end.
    ''' </summary>
    Private Copy_Start_X As Integer                                                                         'コピー開始座標X
    Private Copy_Start_Y As Integer                                                                         'コピー開始座標Y
    Private Copy_End_X As Integer                                                                           'コピー終了座標X
    Private Copy_End_Y As Integer                                                                           'コピー終了座標Y
    ''' <summary>
    ''' The copy source floor is held apart from now_floor, so it stays recorded after the displayed
    ''' floor changes, unless this field is reassigned.
    ''' </summary>
    Private Copy_Floor As Integer                                                                           'コピー開始フロア

    ''' <summary>
    ''' MasuPlus_X and MasuPlus_Y are a separate pair from the mouse and axis fields below. They
    ''' start at 0.
    ''' </summary>
    Private MasuPlus_X As Integer                                       'マスの現在地表示X
    Private MasuPlus_Y As Integer                                       'マスの現在地表示Y
    Friend Key_Panel_Sw As Boolean                                      'キー操作ボタン表示Sw

    ''' <summary>
    ''' The view position is Long, while the other view fields here are Integer, so the narrowing
    ''' rule noted for the layout fields applies only to this pair.
    ''' </summary>
    Friend ViewDisplay_PosX As Long                                 '拡大縮小画面位置座標
    Friend ViewDisplay_PosY As Long                                 '拡大縮小画面位置座標
    ''' <summary>
    ''' Despite the Sw suffix, this is an Integer, so it can carry more than two background choices.
    ''' It starts at 0.
    ''' </summary>
    Friend ViewDisplay_BackImage_TypeSw As Integer                  '拡大縮小画面背景切替Sw
    ''' <summary>
    ''' There are two start-up load switches plus a path. The path is Nothing until assigned, and
    ''' both switches start False.
    ''' </summary>
    Friend EditerStart_MapLoadSw As Boolean                                  'ページを開いた時、ファイル選択Sw
    Friend EditerStart_MapLoadSw2 As Boolean                                  'ページを開いた時、ファイル選択Sw （２）
    Friend EditerStart_MapPath As String                                  'ページを開いた時、ファイル選択 パスファイル名
    Friend MapLoad_SetFloorSw As Boolean                  'マップデータを開くSW 再度読み込み時には「現在のフロア」を選択してるに変更


    '***************************************************************************************************************
    '表示ボタン　スイッチ
    '***************************************************************************************************************
    Private MessagePopUpTime_Num As Integer                             'メッセージのポップアップ表示時間（秒）最大数

    '-------------------------------------------------------------------------
    'コントロールリスト////////////////////////////////////////////

    '-------------------------------------------------------------------------
    ''' <summary>
    ''' This starts at 0 until a size is chosen. Any pixel size computed as a cell count times this
    ''' value is 0 before then.
    ''' </summary>
    Friend MapPartsSize As Integer                                         'マス（パーツ）の表示サイズ
    ''' <summary>
    ''' The label spacing is kept per axis, so horizontal and vertical spacing can differ.
    ''' </summary>
    Private MapAxis_MojiHabaX As Integer                                                'マップデータ、座標上、文字の間隔
    Private MapAxis_MojiHabaY As Integer                                                'マップデータ、座標上、文字の間隔
    ''' <summary>
    ''' The mark style is an Integer code that starts at 0, the first of the two listed styles.
    ''' </summary>
    Friend MessageMarkType As Integer                                      '０：吹き出し 1;赤マーク


    ''' <summary>
    ''' There are three pairs here: the cell count shown, a normal maximum, and a zoomed maximum,
    ''' all independent Integers starting at 0. For example, 10 cells at a MapPartsSize of 24 gives
    ''' 240 pixels, but the same 10 cells give 0 pixels while MapPartsSize is still 0.
    ''' </summary>
    Friend mapscreen_size_x As Integer                              '拡大表示大勢　マス数表示数
    Friend mapscreen_size_y As Integer                              '拡大表示大勢　マス数表示数
    Friend mapscreen_size_x_max As Integer                          ' マスの最大数
    Friend mapscreen_size_y_max As Integer                          ' マスの最大数
    Friend mapscreen_size_x_max_zoom As Integer                     ' 拡大中       マスの最大数
    Friend mapscreen_size_y_max_zoom As Integer                     ' 拡大中       マスの最大数
    ''' <summary>
    ''' The left and right margins are separate fields, so an uneven margin can be stored.
    ''' </summary>
    Friend mapyohaku_l As Integer                                   ' マス数表示余白
    Friend mapyohaku_r As Integer                                   ' マス数表示余白

    '***************************************************************************
    'コントロールリスト（キャラ一覧）
    '***************************************************************************
    '2015/02/02
    '『パーツ一覧（リストバックエリアを）を標準に戻す』削除された（タイル・ピクチャーエラーにて回避）

    'Picture,Icon,Pos> 0
    'Picture,Icon,Pos> 1
    'Picture,Icon,Pos> 2
    '壁、オブジェクトの場合
    '-------------------------------------------------------------------------
    '2014/11/20 追加
    '-------------------------------------------------------------------------
    Friend ViewPartsType As Integer                                 'マップに配置されるパーツタイプ（通常）固定は -1
    '-------------------------------------------------------------------------
    '2014/11/27 追加
    '-------------------------------------------------------------------------
    Friend ViewDisplay_BigSizeSw As Integer                         '現在の拡大画面 SW
    ''' <summary>
    ''' ViewDisplay_Okuyuki_Org sits beside ViewDisplay_Okuyuki, so a starting value can be kept
    ''' while the working value changes. Both start at 0.
    ''' </summary>
    Friend ViewDisplay_Okuyuki As Integer
    Friend ViewDisplay_Okuyuki_Org As Integer
    ''' <summary>
    ''' The field starts at 0, which is one of the listed codes rather than an unset marker, so an
    ''' unassigned field cannot be told apart from a deliberate 0.
    ''' </summary>
    Friend ViewDisplay_Wide As Integer                            '-1:右（Ｌ） 0:D 1:U 2:<--[　3:-]->
    '-------------------------------------------------------------------------
    'パーツタイプ（パーツタイプにより名称が違う名称はローカルファイルより）指定イメージの場所<ファイル名＞
    Friend PartsType As Integer                                     'パーツタイプ
    '-------------------------------------------------------------------------
    Friend DeleteItemNumber As Integer                              '消されたアイテム判定
    ''' <summary>
    ''' DeleteItemNumber through DeleteItemNumber3 and DeleteItemMode through DeleteItemMode4 are
    ''' nine plain Friend Integers. All start at 0, and any of them can be written from outside the
    ''' form.
    ''' </summary>
    Friend DeleteItemNumber1 As Integer                             '消されたアイテム情報
    Friend DeleteItemNumber2 As Integer                             'モードセットスイッチ
    Friend DeleteItemNumber3 As Integer
    Friend DeleteItemMode As Integer
    Friend DeleteItemMode1 As Integer                               '消し方の情報
    Friend DeleteItemMode2 As Integer                               'モードセットスイッチ
    Friend DeleteItemMode3 As Integer
    Friend DeleteItemMode4 As Integer

    ''' <summary>
    ''' A deleted-text location is kept as a floor plus an X and a Y cell, all Friend Integers
    ''' starting at 0.
    ''' </summary>
    Friend DeleteMoji_Floor As Integer
    Friend DeleteMoji_X As Integer
    Friend DeleteMoji_Y As Integer
    '-------------------------------------------------------------------------
    '壁パーツの一方通行 0:左⇔右入　1:左⇔右出 2:左⇔右通り抜け
    '                            　　 0:右⇔左入　1:右⇔左出 2:右⇔左通り抜け
    '-------------------------------------------------------------------------

    '-------------------------------------------------------------------------
    '中央で数字をセットして、左右に増減させる
    Friend FloorReplacement_SetNum_0 As Integer                     '中央
    ''' <summary>
    ''' The left and right numbers are separate fields from the centre one, so a change to the
    ''' centre does not update them by itself. FloorReplacement_SetNumSw starts False.
    ''' </summary>
    Friend FloorReplacement_SetNum_1 As Integer                     '左
    Friend FloorReplacement_SetNum_2 As Integer                     '右
    Friend FloorReplacement_SetNumSw As Boolean
    '-------------------------------------------------------------------------
    'ビューメニュー選択時フォームが開いているか？Sw
    Friend ViewDisplayForm_Sw As Boolean
    ''' <summary>
    ''' The start-open flag is Private, while ViewDisplayForm_Sw is Friend, so outside code can see
    ''' whether the form is open but not this flag.
    ''' </summary>
    Private ViewDisplayForm_StartOpen_Sw As Boolean                 '（使用中　フラグ）

    ''' <summary>
    ''' MessagePopUpSw starts False.
    ''' </summary>
    Private MessagePopUpSw As Boolean
    ''' <summary>
    ''' The range switch starts False, which the note beside it gives as no range selection.
    ''' </summary>
    Friend Export_MapRangeOnOffSw As Boolean        'マップデータを書き出し範囲選択できる。(True:する False:しない)

    '-----------------------------------------------------<書き出しデータ>
    Friend ExportSw As Boolean                                      'マップデータを書き出し中
    ''' <summary>
    ''' Each BackUp field is a plain Integer starting at 0, so the first listed choice is in effect
    ''' until another value is stored.
    ''' </summary>
    Friend Export_Type_BackUp As Integer                            'ハタ 0:マップデータ 1:画像 2:Ｈｔｍｌ
    Friend Export_Object_BackUp As Integer                          'オペレーション番号
    Friend Export_HtmlColor_BackUp As Integer                       'カラータイプ番号
    Friend Export_ExternalStyleSheet_BackUp As Integer              '外部リンク(スタイルシート)のON/OFF

    ''' <summary>
    ''' The export range mirrors the copy fields, with two corners plus a floor. X and X2, and Y and
    ''' Y2, are separate fields with no ordering enforced here.
    ''' </summary>
    Friend ExportMapArea_X As Integer
    Friend ExportMapArea_X2 As Integer
    Friend ExportMapArea_Y As Integer
    Friend ExportMapArea_Y2 As Integer
    Friend ExportMapArea_Floor As Integer                               '設定されたレイヤー（階）

    ''' <summary>
    ''' Export_PartsType, Export_MapPartsSize and Export_MessageMarkType match PartsType,
    ''' MapPartsSize and MessageMarkType in name and type. This lets an export use values that
    ''' differ from the ones on screen.
    ''' </summary>
    Friend Export_PartsType As Integer
    Friend Export_MapPartsSize As Integer
    Friend Export_MessageMarkType As Integer
    ''' <summary>
    ''' All export print switches start False, so every listed element is off until it is switched
    ''' on.
    ''' </summary>
    Friend Export_MessageMarkPrintSw As Boolean                         'メッセージマーク　　　表示Sw
    Friend Export_Yuka_PrintSw As Boolean                                   '-------壁の上に床を書き込む
    Friend Export_Space_PrintSw As Boolean
    Friend Export_Object_PrintSw As Boolean
    Friend Export_Moji_PrintSw As Boolean
    ''' <summary>
    ''' Despite the Sw suffix, this is an Integer, so it can hold more than two states.
    ''' </summary>
    Friend Export_ViewGrpTypeSw As Integer
    '------------------------------------------
    Private KabeOnePut_KabeKagePrintChk_LorU_1 As Boolean
    ''' <summary>
    ''' The checks come in pairs, LorU and RorD, for variants 1 and 2, and each check has a KageSw
    ''' companion. KabeOnePut_KabeKadoChk stands alone. All nine start False.
    ''' </summary>
    Private KabeOnePut_KabeKagePrintChk_RorD_1 As Boolean
    Private KabeOnePut_KabeKagePrintChk_LorU_2 As Boolean
    Private KabeOnePut_KabeKagePrintChk_RorD_2 As Boolean
    Private KabeOnePut_KabeKagePrintChk_LorU_1_KageSw As Boolean
    Private KabeOnePut_KabeKagePrintChk_RorD_1_KageSw As Boolean
    Private KabeOnePut_KabeKagePrintChk_LorU_2_KageSw As Boolean
    Private KabeOnePut_KabeKagePrintChk_RorD_2_KageSw As Boolean
    Private KabeOnePut_KabeKadoChk As Boolean

    '-------------------------------------------------------------------------
    '現在地マーカー表示スイッチ
    Friend NowPos_X As Integer                                      'マップの現在地座標
    ''' <summary>
    ''' The current position is a floor plus an X and a Y, all Friend Integers starting at 0, so
    ''' before assignment it reads as cell (0,0) on floor 0.
    ''' </summary>
    Friend NowPos_Y As Integer
    Friend NowPos_Floor As Integer
    Friend NowPos_PrintSw As Boolean                                    '現在地マーカー表示On:Off
    ''' <summary>
    ''' The selection mode is Private, while the position it selects is Friend.
    ''' </summary>
    Private NowPos_SelectMode As Boolean                                '現在地の表示位置を指定する
    ''' <summary>
    ''' The direction starts at 0, the first code listed beside it.
    ''' </summary>
    Friend NowPos_Muki As Integer                                          '現在地の向き（単体で使用 0=Ｅ,1=Ｗ,2=Ｎ,3=Ｓ
    '-------------------------------------------------------------------------
    Private BasePos_SelectMode As Boolean                               '基点位置指定モードSW

    ''' <summary>
    ''' Current and previous axis positions are kept as pairs, so comparing NOW with OLD shows
    ''' whether the position moved. All four start at 0, so the two pairs are equal at first.
    ''' </summary>
    Private Axis_X_NOW As Integer                                   '座標位置X（現在表示されている）
    Private Axis_Y_NOW As Integer                                   '座標位置Y
    Private Axis_X_OLD As Integer                                   '座標位置X（移動後表示されている）
    Private Axis_Y_OLD As Integer                                   '座標位置Y
    ''' <summary>
    ''' MapMove_Sw starts False.
    ''' </summary>
    Private MapMove_Sw As Boolean                                   'マウス操作によるマップの移動中Sw
    Friend new_map_chk As Boolean                                   '新規マップ作成
    ''' <summary>
    ''' The skip flag starts False until some code sets it.
    ''' </summary>
    Private ScrollBar_ValueChange_SkipSw As Boolean                 '「ItemList_HScrollBar_ValueChanged」イベントをスキップする

    Private ItemKabeSet_Sw As Boolean


    ''' <summary>
    ''' As a Friend field, code outside the form can mark or clear the changed state. It starts
    ''' False.
    ''' </summary>
    Friend DataChange_chk As Boolean                                '★データが変更されている

    'HTML作成の時使われる

    '------------------------------------------------
    'メッセージ作成
    '------------------------------------------------
    Friend OLD_Message As String                    '変更前のメッセージ
    ''' <summary>
    ''' The previous message text is Nothing and its index is 0 until they are assigned.
    ''' </summary>
    Friend OLD_Message_Index As Integer                '　　　〃　　　　インデックス
    '------------------------------------------------------------
    'レスポンス向上ボタン
    Friend MsgListSw As Boolean           'リスト更新Sw

    '------------------------------------------------------------------------
    'フロア基点修正
    Friend FloorOffset_Set_X As Integer
    ''' <summary>
    ''' FloorOffset_Set_X and FloorOffset_Set_Y are Friend Integers starting at 0. Other types in
    ''' the assembly can set them directly.
    ''' </summary>
    Friend FloorOffset_Set_Y As Integer

    ''' <summary>
    ''' These hold the correction values themselves. Their on-screen positions are the
    ''' CenterCorrection_x and CenterCorrection_y PosX and PosY fields above.
    ''' </summary>
    Friend CenterCorrection_Set_X As Integer
    Friend CenterCorrection_Set_Y As Integer

    'ナンバー入力フォーム
    '----------------------------------------------
    Friend InputNumForm_SetNum As Integer                               '移動するコマ数を制限する値を返す


    ''' <summary>
    ''' SelectRetry_X and SelectRetry_Y are an X and Y pair starting at 0.
    ''' </summary>
    Private SelectRetry_X As Integer        '選択回収用リトライx
    Private SelectRetry_Y As Integer        '                    y

    '----------------------------------------
    'on off
    Friend Setting_UndoReset_Sw As Boolean           'Undo（１段戻せる）をする
    ''' <summary>
    ''' This on-screen switch is separate from Export_MessageMarkPrintSw, so screen and export can
    ''' show or hide marks independently. Both start False.
    ''' </summary>
    Private MessageMarkPrintSw As Boolean               'メッセージマーク表示
    Private CursorFramePrintSw As Boolean               'マウスポイント枠表示

    'マップエリアマウスダウン
    '****************************************************************************************************
    Private MousePos_K_X As Integer                                 'マウス座標X
    ''' <summary>
    ''' The K coordinates and the Y cell coordinates below are two separate families, each with its
    ''' own OLD copy, so updating one family leaves the other unchanged.
    ''' </summary>
    Private MousePos_K_Y As Integer                                 'マウス座標Y
    Private OLD_MousePos_K_X As Integer                            'マウス座標X
    Private OLD_MousePos_K_Y As Integer                            'マウス座標Y

    ''' <summary>
    ''' The last selected cell and the one before it start at 0, so they compare equal until a
    ''' selection is made.
    ''' </summary>
    Private MousePos_Y_X As Integer                                 '最終選択マス座標X
    Private MousePos_Y_Y As Integer                                 '最終選択マス座標Y

    Private OLD_MousePos_Y_X As Integer                             '一つ前の選択マス座標X
    Private OLD_MousePos_Y_Y As Integer                             '一つ前の選択マス座標Y

    '****************************************************************************************************
    Private DeleteCompleteSw As Boolean                             'アイテムの削除が完了したら、一旦マウスも離したら

    ''' <summary>
    ''' The nine ControlMode_ codes have no initializers, so all start at 0, as does
    ''' now_ControlMode. While they are unassigned, comparing now_ControlMode with any of them
    ''' matches every one.
    ''' </summary>
    Friend ControlMode_Put As Integer                          'アイテムの選択＆コントロールモードの処理　番号１
    Friend ControlMode_Select As Integer                       'アイテムの選択＆コントロールモードの処理　番号２
    Friend ControlMode_Paste As Integer                        'アイテムの選択＆コントロールモードの処理　番号２
    Friend ControlMode_Line As Integer                         'アイテムの選択＆コントロールモードの処理　番号３
    Friend ControlMode_Box As Integer                          'アイテムの選択＆コントロールモードの処理　番号４
    Friend ControlMode_BoxFull As Integer                      'アイテムの選択＆コントロールモードの処理　番号５
    Friend ControlMode_Shift As Integer                        'アイテムの選択＆コントロールモードの処理　番号６
    Friend ControlMode_Message As Integer                      'メッセージコント
    Friend ControlMode_Moji As Integer                         'アイテムの選択＆コントロールモードの処理　番号７文字

    '------------------------------------------------------------
    'マウス処理
    '------------------------------------------------------------
    Private MPosX As Integer
    ''' <summary>
    ''' The mouse position and its OLD copy start equal at 0.
    ''' </summary>
    Private MPosY As Integer
    Private OLD_MPosX As Integer
    Private OLD_MPosY As Integer
    ''' <summary>
    ''' KabeTypeChk and OLD_KabeTypeChk pair a current value with its previous one, both starting at
    ''' 0.
    ''' </summary>
    Private KabeTypeChk As Integer
    Private OLD_KabeTypeChk As Integer

    Private OLD_ItemModeChk As Integer

    ''' <summary>
    ''' The open file name is Nothing until a file is assigned, and it is Private, unlike now_floor
    ''' beside it.
    ''' </summary>
    Private now_FileName As String                                  '現在のマップ名 オープンしてるファイル 
    Friend now_floor As Integer                            '現在のフロア
    Private now_ItemMode As Integer                                 'アイテムモード
    Private now_ItemNumber As Integer                       'アイテム番号

    ''' <summary>
    ''' The current page and ItemList_Page_Max both start at 0.
    ''' </summary>
    Private now_ItemModeList_Page As Integer        '現在選択している配列ページ
    ''' <summary>
    ''' The start-or-end fields record a mode and two wall types chosen at a start point, as
    ''' separate Integers starting at 0.
    ''' </summary>
    Private now_StartOrEnd_ItemMode As Integer                   '開始位置選択後選択されたカット、ペーストモードを保存する
    Private now_StartOrEnd_KabeType As Integer                   '選択された壁モード
    Private now_StartOrEnd_KabeType_End As Integer

    ''' <summary>
    ''' The paste start and end points are separate from the Copy_ corners, so a paste position does
    ''' not overwrite the copied block's coordinates.
    ''' </summary>
    Private now_Start_X As Integer                                          'ペースト始点
    Private now_Start_Y As Integer
    Private now_End_X As Integer                                            'ペースト終点
    Private now_End_Y As Integer

    ''' <summary>
    ''' now_ControlMode starts at 0, the same value as every unassigned ControlMode_ code.
    ''' </summary>
    Private now_ControlMode As Integer                                      '現在選択されている操作モード

    ''' <summary>
    ''' The box size is kept as height and width Integers starting at 0.
    ''' </summary>
    Private BoxSize_H As Integer                                        '大きさ選択された大きさ
    Private BoxSize_W As Integer

    ''' <summary>
    ''' The full-map position is Friend, so other types can read or move it. It starts at (0,0).
    ''' </summary>
    Friend map_pos_x As Integer                                     '現在表示されているフルマップの座標X
    Friend map_pos_y As Integer                                     '            〃　　　　　　　　　　　Y

    'ItemList描画
    'エフェクトの線
    Private ItemList_Sukima As Integer

    'パーツ種類識別カウント
    Private ItemList_KabeX As Integer                               '画像の横に並ぶフットマークの座標（）
    ''' <summary>
    ''' ItemList_KabeX, ItemList_YukaX, ItemList_SpaceX and ItemList_ObjectX are four independent X
    ''' positions starting at 0.
    ''' </summary>
    Private ItemList_YukaX As Integer                               '画像の横に並ぶフットマークの座標（）
    Private ItemList_SpaceX As Integer                              '画像の横に並ぶフットマークの座標（）
    Private ItemList_ObjectX As Integer                             '画像の横に並ぶフットマークの座標（）


    ''' <summary>
    ''' The selected item, number and position are three Integers starting at 0.
    ''' </summary>
    Private ItemList_SelectItem As Integer
    Private ItemList_SelectNumber As Integer
    Private ItemList_SelectPos As Integer

    ''' <summary>
    ''' ItemList_Page_Max is Friend and starts at 0, so a page count read before assignment is 0.
    ''' </summary>
    Friend ItemList_Page_Max As Integer                                      '画像の全体のページ数

    '-----------------------------------------
    'マウスでマップクリック
    '------------------------------------------------------------------
    'マップエリアをクリックしてる間Sw
    Private MapScreen_MouseDownStates As Boolean

    '＜ペースト状態＞
    'アイテムを置いてる間のペースト機能（マップエリアでの1マスずつのパーツ置き）
    Private MapScreen_MouseMovePutStates As Integer

    'ペーストメッセージ用
    Private StartOrEnd_StartMessage As String
    ''' <summary>
    ''' These message strings are Nothing until assigned, like StartOrEnd_StartMessage above.
    ''' </summary>
    Private StartOrEnd_EndMessage As String
    Private Paste_Message As String
    Private ControlMode_Paste_ErrorMessage As String



    '解像度１２８×１２８用
    '32 * 12


    'コントロールリスト（幅 5:32 * 4 :25) 高さ32

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

End Class
