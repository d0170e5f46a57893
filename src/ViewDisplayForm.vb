' Keeps the state for a form that draws a map view: Dispose cleanup, a language text table with
' named indices, name arrays for settings, current-position and view state, small map grids, and
' bitmap fields grouped by size. The text_ fields hold fixed slot numbers into lng_text, so any
' code that reads a label goes through those indices. Every bitmap field gets a 10x10 image when
' it is declared, except the two mark icons, which are read from files under the application
' directory. All of these initializers run when an instance is created, before the constructor
' calls InitializeComponent.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ViewDisplayForm
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Form disposal still runs even if disposing the component
        ' container throws.
        Try
            ' The container is released only on an explicit Dispose call (disposing True) and only
            ' if it was created, which avoids a null dereference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。

    '言語定義用
    Dim lng_text_max As Integer = 30
    ''' <summary>
    ''' A VB array bound is the upper index, so a bound of 30 gives 31 slots (0 to 30), enough for
    ''' the highest index, text_grp_save = 30.
    ''' </summary>
    Dim lng_text(lng_text_max) As String

    ''' <summary>
    ''' Each text_ field is a slot number in lng_text, so lng_text(text_Title) is the title string;
    ''' changing a number moves which entry a label reads.
    ''' </summary>
    Dim text_Title As Integer = 0
    Dim text_output_file As Integer = 1
    Dim text_Setting As Integer = 2
    Dim text_Floor_and_coordinates_on As Integer = 3        '[x]
    Dim text_Floor_and_coordinates_off As Integer = 4       '[o]
    Dim text_depth4 As Integer = 5
    Dim text_depth3 As Integer = 6
    Dim text_depth2 As Integer = 7
    Dim text_depth1 As Integer = 8
    Dim text_depth0 As Integer = 9
    Dim text_wide_max As Integer = 10
    Dim text_wide_on As Integer = 11
    Dim text_wide_off As Integer = 12
    Dim text_size_big As Integer = 13
    Dim text_size_small As Integer = 14
    Dim text_print_type As Integer = 15
    Dim text_back_nomal As Integer = 16
    Dim text_back_stone As Integer = 17
    Dim text_back_outdoor As Integer = 18

    ''' <summary>
    ''' The two key-setting indices match the two entries of KeySetting_Title (bound 1).
    ''' </summary>
    Dim text_key_setting_1 As Integer = 19
    Dim text_key_setting_2 As Integer = 20

    ''' <summary>
    ''' The four plain direction entries come first (21 to 24), then the four _muki entries (25 to
    ''' 28), in the same east, west, south, north order.
    ''' </summary>
    Dim text_east As Integer = 21
    Dim text_west As Integer = 22
    Dim text_south As Integer = 23
    Dim text_north As Integer = 24
    Dim text_east_muki As Integer = 25
    Dim text_west_muki As Integer = 26
    Dim text_south_muki As Integer = 27
    Dim text_north_muki As Integer = 28

    Dim text_grp_save As Integer = 30

    ''' <summary>
    ''' Four separate flags, one for each combination of object or space image and size 16 or 32;
    ''' all start False.
    ''' </summary>
    Dim Object_16Err As Boolean = False
    Dim Object_32Err As Boolean = False
    Dim space_16Err As Boolean = False
    Dim space_32Err As Boolean = False

    Dim FormX As Long
    Dim FormY As Long

    ''' <summary>
    ''' Bounds are upper indices, so these arrays hold 2, 5, 3, 2, 10, 3 and 2 entries in order.
    ''' </summary>
    Dim NowPosPrintSwName(1) As String

    Dim MilwaName(4) As String
    Dim WideName(2) As String
    Dim SizeName(1) As String
    Dim TypeName(9) As String
    Dim BackImage_TypeName(2) As String
    Dim KeySetting_Title(1) As String

    '現在地マークの設定メモリ
    Dim MessageMark_Sw As Boolean = False
    ''' <summary>
    ''' Both coordinates default to 0 until set, while MessageMark_Sw starts False.
    ''' </summary>
    Dim MessageMark_MapPosX As Integer
    Dim MessageMark_MapPosY As Integer

    Dim View_Pos_X As Integer           '画面の中央に表示
    Dim View_Pos_Y As Integer
    Dim View_Pos_Floor As Integer
    Dim View_Pos_Muki As Integer
    Dim View_mapLoopType As Boolean
    Dim View_KakureSw As Boolean

    Dim ViewScreen_W As Integer
    Dim ViewScreen_H As Integer

    Dim View_Parts_X As Integer                  '画面パーツ描画数
    Dim View_Parts_Y As Integer                  '画面パーツ描画数
    Dim View_PartsSize_X As Integer              '画面の部品とサイズの最大数
    Dim View_PartsSize_Y As Integer              '画面の部品とサイズの最大数
    Dim View_Print_X As Integer                  '描画Pos_X
    Dim View_Print_Y As Integer                  '描画Pos_Y
    Dim KabeAtsumi_PrintSw As Boolean           '幅が2以上の時に壁厚を表示するかどうか

    ''' <summary>
    ''' Seven slots (0 to 6), with a separate count field rather than relying on the array length.
    ''' </summary>
    Dim View_PrintChk_Table(6) As Integer
    Dim View_PrintChk_TableMax As Integer

    ''' <summary>
    ''' kabe_tate is 5 by 6 (indices 0 to 4 by 0 to 5), one larger in its second dimension than the
    ''' other 5 by 5 grids.
    ''' </summary>
    Dim View_mapdata_kabe_tate(4, 5) As Byte
    Dim View_mapdata_kabe_yoko(4, 4) As Byte
    Dim View_mapdata_yuka(4, 4) As Byte
    Dim View_mapdata_Space(4, 4) As Byte
    Dim View_mapdata_Object(4, 4) As Byte
    Dim View_mapdata_GetChk As Boolean

    ''' <summary>
    ''' A 10x10 placeholder means the field holds a usable Bitmap from construction onward instead
    ''' of Nothing.
    ''' </summary>
    Dim ViewScreen_Copy As New Bitmap(10, 10)

    ''' <summary>
    ''' The 256 set has eight images (01, 02, 05, 06, 08, 09, 11, 12), the 128 set twelve (all but
    ''' 04), and the 64, 32 and 16 sets thirteen each.
    ''' </summary>
    Dim Viewkabe_img01_256 As New Bitmap(10, 10)
    Dim Viewkabe_img02_256 As New Bitmap(10, 10)
    Dim Viewkabe_img05_256 As New Bitmap(10, 10)
    Dim Viewkabe_img06_256 As New Bitmap(10, 10)
    Dim Viewkabe_img08_256 As New Bitmap(10, 10)
    Dim Viewkabe_img09_256 As New Bitmap(10, 10)
    Dim Viewkabe_img11_256 As New Bitmap(10, 10)
    Dim Viewkabe_img12_256 As New Bitmap(10, 10)

    Dim Viewkabe_img01_128 As New Bitmap(10, 10)
    Dim Viewkabe_img02_128 As New Bitmap(10, 10)
    Dim Viewkabe_img03_128 As New Bitmap(10, 10)
    Dim Viewkabe_img05_128 As New Bitmap(10, 10)
    Dim Viewkabe_img06_128 As New Bitmap(10, 10)
    Dim Viewkabe_img07_128 As New Bitmap(10, 10)
    Dim Viewkabe_img08_128 As New Bitmap(10, 10)
    Dim Viewkabe_img09_128 As New Bitmap(10, 10)
    Dim Viewkabe_img10_128 As New Bitmap(10, 10)
    Dim Viewkabe_img11_128 As New Bitmap(10, 10)
    Dim Viewkabe_img12_128 As New Bitmap(10, 10)
    Dim Viewkabe_img13_128 As New Bitmap(10, 10)

    Dim Viewkabe_img01_64 As New Bitmap(10, 10)
    Dim Viewkabe_img02_64 As New Bitmap(10, 10)
    Dim Viewkabe_img03_64 As New Bitmap(10, 10)
    Dim Viewkabe_img04_64 As New Bitmap(10, 10)
    Dim Viewkabe_img05_64 As New Bitmap(10, 10)
    Dim Viewkabe_img06_64 As New Bitmap(10, 10)
    Dim Viewkabe_img07_64 As New Bitmap(10, 10)
    Dim Viewkabe_img08_64 As New Bitmap(10, 10)
    Dim Viewkabe_img09_64 As New Bitmap(10, 10)
    Dim Viewkabe_img10_64 As New Bitmap(10, 10)
    Dim Viewkabe_img11_64 As New Bitmap(10, 10)
    Dim Viewkabe_img12_64 As New Bitmap(10, 10)
    Dim Viewkabe_img13_64 As New Bitmap(10, 10)

    Dim Viewkabe_img01_32 As New Bitmap(10, 10)
    Dim Viewkabe_img02_32 As New Bitmap(10, 10)
    Dim Viewkabe_img03_32 As New Bitmap(10, 10)
    Dim Viewkabe_img04_32 As New Bitmap(10, 10)
    Dim Viewkabe_img05_32 As New Bitmap(10, 10)
    Dim Viewkabe_img06_32 As New Bitmap(10, 10)
    Dim Viewkabe_img07_32 As New Bitmap(10, 10)
    Dim Viewkabe_img08_32 As New Bitmap(10, 10)
    Dim Viewkabe_img09_32 As New Bitmap(10, 10)
    Dim Viewkabe_img10_32 As New Bitmap(10, 10)
    Dim Viewkabe_img11_32 As New Bitmap(10, 10)
    Dim Viewkabe_img12_32 As New Bitmap(10, 10)
    Dim Viewkabe_img13_32 As New Bitmap(10, 10)

    Dim Viewkabe_img01_16 As New Bitmap(10, 10)
    Dim Viewkabe_img02_16 As New Bitmap(10, 10)
    Dim Viewkabe_img03_16 As New Bitmap(10, 10)
    Dim Viewkabe_img04_16 As New Bitmap(10, 10)
    Dim Viewkabe_img05_16 As New Bitmap(10, 10)
    Dim Viewkabe_img06_16 As New Bitmap(10, 10)
    Dim Viewkabe_img07_16 As New Bitmap(10, 10)
    Dim Viewkabe_img08_16 As New Bitmap(10, 10)
    Dim Viewkabe_img09_16 As New Bitmap(10, 10)
    Dim Viewkabe_img10_16 As New Bitmap(10, 10)
    Dim Viewkabe_img11_16 As New Bitmap(10, 10)
    Dim Viewkabe_img12_16 As New Bitmap(10, 10)
    Dim Viewkabe_img13_16 As New Bitmap(10, 10)

    Dim View_BackImage As New Bitmap(10, 10)

    Dim View_object_img_16 As New Bitmap(10, 10)
    Dim View_object_img_32 As New Bitmap(10, 10)
    Dim View_space_img_16 As New Bitmap(10, 10)
    Dim View_space_img_32 As New Bitmap(10, 10)
    Dim View_FrameImage As New Bitmap(10, 10)

    ''' <summary>
    ''' Loaded by a field initializer, so a missing or unreadable file makes the Bitmap constructor
    ''' throw and the form cannot be created.
    ''' </summary>
    Dim MessageMark_img As New Bitmap(My.Application.Info.DirectoryPath & "/image/icon/32/MessageMark_forView.png")
    Dim FocusMark_img As New Bitmap(My.Application.Info.DirectoryPath & "/image/icon/32/FocusMark_forView.png")

    ''' <summary>
    ''' VB runs the field initializers above after the base Form constructor and before
    ''' InitializeComponent, so every field is already set when the designer code runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
