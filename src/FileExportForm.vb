' Presents a dialog of map-export options and keeps them in shared fields on MainForm. On load it
' reads the captions and item names from a language text file, fills each drop-down with them, and
' selects items by setting Text to one of those names, so item texts must match exactly. Some
' drop-downs write their index back to MainForm's BackUp fields as soon as they close, and the
' type and style-sheet lists also enable or disable the controls that depend on them. The save
' button copies every setting to MainForm and turns the export type and floor choice into a
' numeric mode for Map_File_Output. The Disposed handler writes most settings back again, whether
' or not anything was exported.
Imports System.IO

Public Class FileExportForm

    '変数準備
    Dim lng_text_max As Integer = 49 '定数
    Dim lng_text(lng_text_max) As String
    ''' <summary>
    ''' Index constants into lng_text; each one names the zero-based line of the language file that
    ''' supplies one caption or item name, e.g. text_save = 19 is the file's twentieth line.
    ''' </summary>
    Dim text_Title As Integer = 0
    Dim text_Label As Integer = 1
    Dim text_export_type As Integer = 2
    Dim text_export_floor As Integer = 3
    Dim text_export_map_setting As Integer = 4
    Dim text_export_area As Integer = 5
    Dim text_parts_size As Integer = 6
    Dim text_parts_type As Integer = 7
    Dim text_messageMark_type As Integer = 8
    Dim text_messageMark_sw As Integer = 9
    Dim text_nowpos_sw As Integer = 10
    Dim text_yuka_sw As Integer = 11
    Dim text_space_sw As Integer = 12
    Dim text_object_sw As Integer = 13
    Dim text_moji_sw As Integer = 14
    Dim text_html_setting As Integer = 15
    Dim text_html_styleseet As Integer = 16
    Dim text_html_background As Integer = 17
    Dim text_html_3d As Integer = 18
    Dim text_save As Integer = 19
    Dim text_close As Integer = 20
    Dim text_reference As Integer = 21
    Dim text_Mapshape As Integer = 22
    Dim text_print_on As Integer = 23
    Dim text_print_off As Integer = 24
    Dim text_all_map As Integer = 25
    Dim text_area_map As Integer = 26
    Dim text_16 As Integer = 27
    Dim text_24 As Integer = 28
    Dim text_32 As Integer = 29
    Dim text_hukidashi As Integer = 30
    Dim text_red As Integer = 31
    Dim text_map_and_mes As Integer = 32
    Dim text_map_bmp As Integer = 33
    Dim text_map_png As Integer = 34
    Dim text_mes As Integer = 35
    Dim text_all_floor As Integer = 36
    Dim text_now_floor As Integer = 37
    Dim text_use As Integer = 38
    Dim text_non_use As Integer = 39
    Dim text_white As Integer = 40
    Dim text_black As Integer = 41
    Dim text_print_wakuari As Integer = 42
    Dim text_print_wakunashi As Integer = 43
    Dim text_export_txt As Integer = 44
    Dim text_export_txt2 As Integer = 45
    Dim text_styleseet As Integer = 46
    Dim text_no_file As Integer = 47
    Dim text_error As Integer = 48

    ''' <summary>
    ''' Requested top-left position of the form, set by the ShowDialog overload and applied in Load;
    ''' FormX = -1 means keep the default position, and FormY is then ignored.
    ''' </summary>
    Dim FormX As Long
    Dim FormY As Long

    ''' <summary>
    ''' Item texts for each drop-down, built in Load from lng_text; each array has one slot per list
    ''' item, so a list's SelectedIndex can be used directly as an index into its array.
    ''' </summary>
    Dim Export_PartsSizeName(3 - 1) As String
    Dim Export_MsgMark_Name(2 - 1) As String
    Dim Export_OnOff_Name(2 - 1) As String
    Dim Export_AreaName(2 - 1) As String
    Dim Export_TypeName(4 - 1) As String
    Dim Export_ObjectName(2 - 1) As String
    Dim Export_HtmlColorName(2 - 1) As String
    Dim Export_ExternalStyleSheetSwName(2 - 1) As String
    Dim Export_ViewGrpSw_Name(3 - 1) As String
    Dim Export_YukaSw_Name(2 - 1) As String
    Dim Export_SpaceSw_Name(2 - 1) As String
    Dim Export_ObjectSw_Name(2 - 1) As String
    Dim Export_MojiSw_Name(2 - 1) As String

    ''' <summary>
    ''' Clamps the requested position so the form fits on the primary screen, then shows it modally.
    ''' Example: with a 1920-wide screen and a 400-wide form, X can be at most 1920 - 400 - 8 =
    ''' 1512, so px = 1700 becomes 1512. The upper bound is applied before the zero floor, so a form
    ''' wider or taller than the screen ends up at 0.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal px As Long, ByVal py As Long) As System.Windows.Forms.DialogResult
        FormX = px
        FormY = py

        If FormX <> -1 Then
            ' The primary screen's bounds are used whatever monitor the owner is on.
            Dim r As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.Bounds

            If FormX > r.Width - Me.Width - 8 Then FormX = r.Width - Me.Width - 8
            If FormY > r.Height - Me.Height - 20 Then FormY = r.Height - Me.Height - 20

            If FormX < 0 Then FormX = 0
            If FormY < 0 Then FormY = 0
        End If
        Return MyBase.ShowDialog(Owner)
    End Function

    ''' <summary>
    ''' Writes the parts type, parts size, message-mark type and the six on/off lists back to
    ''' MainForm, so these choices persist after Cancel as well as after a save. Index 0 of every
    ''' on/off list is the "on" text, so SelectedIndex = 0 maps to True. A parts-size index outside
    ''' 0 to 2 matches no Case, and Export_MapPartsSize keeps its old value.
    ''' </summary>
    Private Sub FileExportForm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        MainForm.Export_PartsType = PartsType_FullIndex()
        Select Case Me.PartsSizeList_Export.SelectedIndex
            Case 0
                MainForm.Export_MapPartsSize = 16
            Case 1
                MainForm.Export_MapPartsSize = 24
            Case 2
                MainForm.Export_MapPartsSize = 32
        End Select

        ' Stored as the raw list index, 0 or 1, which Load later uses to index
        ' Export_MsgMark_Name.
        MainForm.Export_MessageMarkType = Me.MsgMarkTypeList_Export.SelectedIndex
        If Me.MessageMarkPrint_Sw_Export.SelectedIndex = 0 Then
            MainForm.Export_MessageMarkPrintSw = True
        Else
            MainForm.Export_MessageMarkPrintSw = False
        End If

        If Me.NowPosPrint_Sw_Export.SelectedIndex = 0 Then
            MainForm.Export_NowPos_PrintSw = True
        Else
            MainForm.Export_NowPos_PrintSw = False
        End If

        If Me.Yuka_Sw_Export.SelectedIndex = 0 Then
            MainForm.Export_Yuka_PrintSw = True
        Else
            MainForm.Export_Yuka_PrintSw = False
        End If

        If Me.Space_Sw_Export.SelectedIndex = 0 Then
            MainForm.Export_Space_PrintSw = True
        Else
            MainForm.Export_Space_PrintSw = False
        End If

        If Me.Object_Sw_Export.SelectedIndex = 0 Then
            MainForm.Export_Object_PrintSw = True
        Else
            MainForm.Export_Object_PrintSw = False
        End If

        If Me.Moji_Sw_Export.SelectedIndex = 0 Then
            MainForm.Export_Moji_PrintSw = True
        Else
            MainForm.Export_Moji_PrintSw = False
        End If

    End Sub

    ''' <summary>
    ''' Reads the _e file when MainForm.set_lng is 1, otherwise the _j file, one line per lng_text
    ''' slot from index 0 upward. Returns False when the file is missing or ends before 49 lines are
    ''' read. Lines read before a short end stay in lng_text, and Load's fallback fills only the
    ''' slots still Nothing. Lines after the 49th are ignored.
    ''' </summary>
    Private Function lng_text_Load() As Boolean

        Dim sr_name As String
        If MainForm.set_lng = 1 Then
            sr_name = My.Application.Info.DirectoryPath & "\lng\FileExportForm_e.txt"
        Else
            sr_name = My.Application.Info.DirectoryPath & "\lng\FileExportForm_j.txt"
        End If
        Dim i As Integer
        Dim sr_text As String

        If IO.File.Exists(sr_name) = False Then
            lng_text_Load = False
            Exit Function
        Else

            Using sr As StreamReader = New StreamReader(sr_name)
                For i = 0 To lng_text_max - 1
                    sr_text = sr.ReadLine()
                    ' ReadLine returns Nothing at the end of the stream; leaving the function from
                    ' inside Using still disposes the reader.
                    If sr_text Is Nothing Then
                        lng_text_Load = False
                        Exit Function
                    End If
                    lng_text(i) = sr_text
                Next
            End Using

        End If

        lng_text_Load = True

    End Function

    ''' <summary>
    ''' Builds every caption and list from lng_text and selects each list from MainForm's current
    ''' settings. Each list's items must be added before its Text is set, because setting Text on a
    ''' DropDownList only selects an existing item whose text matches.
    ''' </summary>
    Private Sub FileExportForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

        ' When the loader fails, entries it never filled get their index as text, so every combo
        ' item stays distinct.
        If lng_text_Load() = False Then
            For i = 0 To lng_text_max - 1
                If lng_text(i) Is Nothing Then lng_text(i) = CStr(i)
            Next i
        End If

        Me.Text = lng_text(text_Title)
        Me.Label5.Text = lng_text(text_Label)

        Me.Label7.Text = lng_text(text_export_type)
        Me.Label9.Text = lng_text(text_export_floor)
        Me.Label10.Text = lng_text(text_export_map_setting)
        Me.Label8.Text = lng_text(text_export_area)
        Me.Label3.Text = lng_text(text_parts_size)
        Me.Label4.Text = lng_text(text_parts_type)
        Me.Label2.Text = lng_text(text_messageMark_type)
        Me.Label1.Text = lng_text(text_messageMark_sw)
        Me.Label6.Text = lng_text(text_nowpos_sw)
        Me.Label14.Text = lng_text(text_yuka_sw)
        Me.Label15.Text = lng_text(text_space_sw)
        Me.Label16.Text = lng_text(text_object_sw)
        Me.Label17.Text = lng_text(text_moji_sw)
        Me.Label12.Text = lng_text(text_html_setting)
        Me.Label13.Text = lng_text(text_html_styleseet)
        Me.Label11.Text = lng_text(text_html_background)
        Me.ViewGrp_Sw_Label.Text = lng_text(text_html_3d)
        Me.HDD_Save_Btn.Text = lng_text(text_save)
        Me.btnCancel.Text = lng_text(text_close)
        Me.ExternalStyleSheet_FileName_OpenBtn.Text = lng_text(text_reference)
        Me.MapDataExp_btn.Text = lng_text(text_Mapshape)

        ' When the form was shown through a different overload, FormX is still its default of 0,
        ' so the form is placed at 0,0.
        If FormX <> -1 Then
            Me.Location = New System.Drawing.Point(FormX, FormY)
        End If

        'On,Off名
        Export_OnOff_Name(0) = lng_text(text_print_on)
        Export_OnOff_Name(1) = lng_text(text_print_off)

        'エリア名
        Export_AreaName(0) = lng_text(text_all_map)
        Export_AreaName(1) = lng_text(text_area_map)
        Me.MapArea_Export.Items.Add(Export_AreaName(0))
        ' ExportMapArea_X = -1 means MainForm holds no area, so only the whole-map item is
        ' offered. Otherwise both items are added and the area item is preselected.
        If MainForm.ExportMapArea_X = -1 Then
            Me.MapArea_Export.Text = Export_AreaName(0)
        Else
            Me.MapArea_Export.Items.Add(Export_AreaName(1))
            Me.MapArea_Export.Text = Export_AreaName(1)
        End If
        Me.MapArea_Export.DropDownStyle = ComboBoxStyle.DropDownList

        'パーツサイズ名
        Export_PartsSizeName(0) = lng_text(text_16)
        Export_PartsSizeName(1) = lng_text(text_24)
        Export_PartsSizeName(2) = lng_text(text_32)
        Me.PartsSizeList_Export.Items.Add(Export_PartsSizeName(0))
        Me.PartsSizeList_Export.Items.Add(Export_PartsSizeName(1))
        Me.PartsSizeList_Export.Items.Add(Export_PartsSizeName(2))
        Me.PartsSizeList_Export.DropDownStyle = ComboBoxStyle.DropDownList

        ' A stored size other than 16, 24 or 32 leaves the list with no selection.
        Select Case MainForm.Export_MapPartsSize
            Case 16
                Me.PartsSizeList_Export.Text = Export_PartsSizeName(0)
            Case 24
                Me.PartsSizeList_Export.Text = Export_PartsSizeName(1)
            Case 32
                Me.PartsSizeList_Export.Text = Export_PartsSizeName(2)
        End Select

        'パーツタイプ名
        For i = 0 To 10 - 1
            If MainForm.PartsTypeName(i) = "" Then
            Else
                PartsTypeList_Export.Items.Add(MainForm.PartsTypeName(i))
            End If
        Next i
        Me.PartsTypeList_Export.DropDownStyle = ComboBoxStyle.DropDownList

        ' Export_PartsType is read here as a PartsTypeName index and written back through
        ' PartsType_FullIndex, which maps the filtered-list index to that index.
        Me.PartsTypeList_Export.Text = MainForm.PartsTypeName(MainForm.Export_PartsType)

        'メッセージマークタイプ名
        Export_MsgMark_Name(0) = lng_text(text_hukidashi)
        Export_MsgMark_Name(1) = lng_text(text_red)
        Me.MsgMarkTypeList_Export.Items.Add(Export_MsgMark_Name(0))
        Me.MsgMarkTypeList_Export.Items.Add(Export_MsgMark_Name(1))
        Me.MsgMarkTypeList_Export.DropDownStyle = ComboBoxStyle.DropDownList

        Me.MsgMarkTypeList_Export.Text = Export_MsgMark_Name(MainForm.Export_MessageMarkType)

        'メッセージマークのON／OFF名
        Me.MessageMarkPrint_Sw_Export.Items.Add(Export_OnOff_Name(0))
        Me.MessageMarkPrint_Sw_Export.Items.Add(Export_OnOff_Name(1))
        Me.MessageMarkPrint_Sw_Export.DropDownStyle = ComboBoxStyle.DropDownList
        If MainForm.Export_MessageMarkPrintSw Then
            Me.MessageMarkPrint_Sw_Export.Text = Export_OnOff_Name(0)
        Else
            Me.MessageMarkPrint_Sw_Export.Text = Export_OnOff_Name(1)
        End If

        '現在地マーカーのON／OFF名
        Me.NowPosPrint_Sw_Export.Items.Add(Export_OnOff_Name(0))
        Me.NowPosPrint_Sw_Export.Items.Add(Export_OnOff_Name(1))
        Me.NowPosPrint_Sw_Export.DropDownStyle = ComboBoxStyle.DropDownList
        If MainForm.Export_NowPos_PrintSw Then
            Me.NowPosPrint_Sw_Export.Text = Export_OnOff_Name(0)
        Else
            Me.NowPosPrint_Sw_Export.Text = Export_OnOff_Name(1)
        End If

        'マップタイプ名
        Export_TypeName(0) = lng_text(text_map_and_mes)
        Export_TypeName(1) = lng_text(text_map_bmp)
        Export_TypeName(2) = lng_text(text_map_png)
        Export_TypeName(3) = lng_text(text_mes)
        Me.Type_Export.Items.Add(Export_TypeName(0))
        Me.Type_Export.Items.Add(Export_TypeName(1))
        Me.Type_Export.Items.Add(Export_TypeName(2))
        Me.Type_Export.Items.Add(Export_TypeName(3))
        Me.Type_Export.DropDownStyle = ComboBoxStyle.DropDownList
        ' Export_Type_BackUp holds a Type_Export index from 0 to 3, written by
        ' Type_Export_DropDownClosed.
        Me.Type_Export.Text = Export_TypeName(MainForm.Export_Type_BackUp)

        'フロア名
        Export_ObjectName(0) = lng_text(text_all_floor)
        Export_ObjectName(1) = lng_text(text_now_floor)
        ' With an area selected, the all-floor item is left out, so the current-floor item becomes
        ' index 0. For that reason the save handler forces Object_Export to 1 and
        ' Object_Export_DropDownClosed does not store the index in that case.
        If MainForm.ExportMapArea_X = -1 Then
            Me.AllOrSelectArea_Export.Items.Add(Export_ObjectName(0))
        End If
        Me.AllOrSelectArea_Export.Items.Add(Export_ObjectName(1))
        Me.AllOrSelectArea_Export.DropDownStyle = ComboBoxStyle.DropDownList

        If MainForm.ExportMapArea_X = -1 Then
            Me.AllOrSelectArea_Export.Text = Export_ObjectName(MainForm.Export_Object_BackUp)
        Else
            Me.AllOrSelectArea_Export.Text = Export_ObjectName(1)
        End If

        '外部スタイルシートON／OFF名
        Export_ExternalStyleSheetSwName(0) = lng_text(text_use)
        Export_ExternalStyleSheetSwName(1) = lng_text(text_non_use)

        Me.ExternalStyleSheet_Export.Items.Add(Export_ExternalStyleSheetSwName(0))
        Me.ExternalStyleSheet_Export.Items.Add(Export_ExternalStyleSheetSwName(1))
        Me.ExternalStyleSheet_Export.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ExternalStyleSheet_Export.Text = Export_ExternalStyleSheetSwName(MainForm.Export_ExternalStyleSheet_BackUp)

        ' The same three enable rules are repeated in Type_Export_DropDownClosed and
        ' ExternalStyleSheet_Export_DropDownClosed, so a change here must be made there too. The
        ' style-sheet list applies only to type 0. The file name box and browse button apply to
        ' type 0 with the sheet in use (index 0). The background colour applies to type 0 with the
        ' sheet not in use (index 1).
        If Me.Type_Export.SelectedIndex = 0 Then
            Me.ExternalStyleSheet_Export.Enabled = True
        Else
            Me.ExternalStyleSheet_Export.Enabled = False
        End If

        Me.ExternalStyleSheet_FileName_Export.Text = MainForm.FileName_Filename_clip(MainForm.Export_ExternalStyleSheet_FileName)
        If Me.Type_Export.SelectedIndex = 0 And Me.ExternalStyleSheet_Export.SelectedIndex = 0 Then
            Me.ExternalStyleSheet_FileName_Export.Enabled = True
            Me.ExternalStyleSheet_FileName_OpenBtn.Enabled = True
        Else
            Me.ExternalStyleSheet_FileName_Export.Enabled = False
            Me.ExternalStyleSheet_FileName_OpenBtn.Enabled = False
        End If

        'HTML背景色カラー名
        Export_HtmlColorName(0) = lng_text(text_white)
        Export_HtmlColorName(1) = lng_text(text_black)
        Me.HtmlColorList_Export.Items.Add(Export_HtmlColorName(0))
        Me.HtmlColorList_Export.Items.Add(Export_HtmlColorName(1))
        Me.HtmlColorList_Export.DropDownStyle = ComboBoxStyle.DropDownList
        Me.HtmlColorList_Export.Text = Export_HtmlColorName(MainForm.Export_HtmlColor_BackUp)

        If Me.Type_Export.SelectedIndex = 0 And Me.ExternalStyleSheet_Export.SelectedIndex = 1 Then
            Me.HtmlColorList_Export.Enabled = True
        Else
            Me.HtmlColorList_Export.Enabled = False
        End If

        'HTML　3D表示のON／OFFと画像枠ON／OFF定数
        Export_ViewGrpSw_Name(0) = lng_text(text_print_wakuari)
        Export_ViewGrpSw_Name(1) = lng_text(text_print_wakunashi)
        Export_ViewGrpSw_Name(2) = lng_text(text_print_off)
        Me.ViewGrp_Sw.Items.Add(Export_ViewGrpSw_Name(0))
        Me.ViewGrp_Sw.Items.Add(Export_ViewGrpSw_Name(1))
        Me.ViewGrp_Sw.Items.Add(Export_ViewGrpSw_Name(2))
        Me.ViewGrp_Sw.DropDownStyle = ComboBoxStyle.DropDownList
        ' Maps MainForm's pair to a list index: Sw True with Waku 1 gives 0, Sw True with Waku 0
        ' gives 1, and any other combination, including Sw False, gives 2.
        ' ViewGrp_Sw_DropDownClosed performs the reverse mapping.
        If MainForm.ViewGrp_HtmlOutPutSw And MainForm.ViewGrp_HtmlOutPutWaku = 1 Then
            Me.ViewGrp_Sw.Text = Export_ViewGrpSw_Name(0)
        ElseIf MainForm.ViewGrp_HtmlOutPutSw And MainForm.ViewGrp_HtmlOutPutWaku = 0 Then
            Me.ViewGrp_Sw.Text = Export_ViewGrpSw_Name(1)
        Else
            Me.ViewGrp_Sw.Text = Export_ViewGrpSw_Name(2)
        End If

        ' The list and its label can be changed only while MainForm.ViewDisplayForm_Sw is True;
        ' the stored selection is still shown when they are disabled.
        If MainForm.ViewDisplayForm_Sw Then
            Me.ViewGrp_Sw.Enabled = True
            Me.ViewGrp_Sw_Label.Enabled = True
        Else
            Me.ViewGrp_Sw.Enabled = False
            Me.ViewGrp_Sw_Label.Enabled = False
        End If

        '床表示のON／OFF
        Export_YukaSw_Name(0) = lng_text(text_print_on)
        Export_YukaSw_Name(1) = lng_text(text_print_off)
        Me.Yuka_Sw_Export.Items.Add(Export_YukaSw_Name(0))
        Me.Yuka_Sw_Export.Items.Add(Export_YukaSw_Name(1))
        Me.Yuka_Sw_Export.DropDownStyle = ComboBoxStyle.DropDownList
        If MainForm.Export_Yuka_PrintSw Then
            Me.Yuka_Sw_Export.Text = Export_YukaSw_Name(0)
        Else
            Me.Yuka_Sw_Export.Text = Export_YukaSw_Name(1)
        End If

        '空間表示のON／OFF
        Export_SpaceSw_Name(0) = lng_text(text_print_on)
        Export_SpaceSw_Name(1) = lng_text(text_print_off)
        Me.Space_Sw_Export.Items.Add(Export_SpaceSw_Name(0))
        Me.Space_Sw_Export.Items.Add(Export_SpaceSw_Name(1))
        Me.Space_Sw_Export.DropDownStyle = ComboBoxStyle.DropDownList
        If MainForm.Export_Space_PrintSw Then
            Me.Space_Sw_Export.Text = Export_SpaceSw_Name(0)
        Else
            Me.Space_Sw_Export.Text = Export_SpaceSw_Name(1)
        End If

        '物表示のON／OFF
        Export_ObjectSw_Name(0) = lng_text(text_print_on)
        Export_ObjectSw_Name(1) = lng_text(text_print_off)
        Me.Object_Sw_Export.Items.Add(Export_ObjectSw_Name(0))
        Me.Object_Sw_Export.Items.Add(Export_ObjectSw_Name(1))
        Me.Object_Sw_Export.DropDownStyle = ComboBoxStyle.DropDownList
        If MainForm.Export_Object_PrintSw Then
            Me.Object_Sw_Export.Text = Export_ObjectSw_Name(0)
        Else
            Me.Object_Sw_Export.Text = Export_ObjectSw_Name(1)
        End If

        '文字表示のON／OFF
        Export_MojiSw_Name(0) = lng_text(text_print_on)
        Export_MojiSw_Name(1) = lng_text(text_print_off)
        Me.Moji_Sw_Export.Items.Add(Export_MojiSw_Name(0))
        Me.Moji_Sw_Export.Items.Add(Export_MojiSw_Name(1))
        Me.Moji_Sw_Export.DropDownStyle = ComboBoxStyle.DropDownList
        If MainForm.Export_Moji_PrintSw Then
            Me.Moji_Sw_Export.Text = Export_MojiSw_Name(0)
        Else
            Me.Moji_Sw_Export.Text = Export_MojiSw_Name(1)
        End If

    End Sub

    ''' <summary>
    ''' Only closes the dialog; the settings are written back by the Disposed handler, not here.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()

    End Sub

    ''' <summary>
    ''' Stores the type index in Export_Type_BackUp at once, so the next Load preselects it, and
    ''' then reapplies the enable rules that depend on the type.
    ''' </summary>
    Private Sub Type_Export_DropDownClosed(sender As Object, e As EventArgs) Handles Type_Export.DropDownClosed

        MainForm.Export_Type_BackUp = Me.Type_Export.SelectedIndex

        If Me.Type_Export.SelectedIndex = 0 Then
            Me.ExternalStyleSheet_Export.Enabled = True
        Else
            Me.ExternalStyleSheet_Export.Enabled = False
        End If
        If Me.Type_Export.SelectedIndex = 0 And Me.ExternalStyleSheet_Export.SelectedIndex = 0 Then
            Me.ExternalStyleSheet_FileName_Export.Enabled = True
            Me.ExternalStyleSheet_FileName_OpenBtn.Enabled = True
        Else
            Me.ExternalStyleSheet_FileName_Export.Enabled = False
            Me.ExternalStyleSheet_FileName_OpenBtn.Enabled = False
        End If
        If Me.Type_Export.SelectedIndex = 0 And Me.ExternalStyleSheet_Export.SelectedIndex = 1 Then
            Me.HtmlColorList_Export.Enabled = True
        Else
            Me.HtmlColorList_Export.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The index is stored only while both floor items exist. With an area, index 0 would mean the
    ''' current floor, while Load reads Export_Object_BackUp as an index into Export_ObjectName,
    ''' where 0 is all floors.
    ''' </summary>
    Private Sub Object_Export_DropDownClosed(sender As Object, e As EventArgs) Handles AllOrSelectArea_Export.DropDownClosed

        If MainForm.ExportMapArea_X = -1 Then
            MainForm.Export_Object_BackUp = Me.AllOrSelectArea_Export.SelectedIndex
        End If

    End Sub

    ''' <summary>
    ''' Converts the filtered list index back to a PartsTypeName index by counting non-empty names.
    ''' Example: names {"A", "", "B", ...} and list index 1 give n = 0 at i = 0, skip i = 1, and n =
    ''' 1 at i = 2, so the result is 2. With no selection, or with an index beyond the counted
    ''' names, the previous Export_PartsType is returned unchanged.
    ''' </summary>
    Private Function PartsType_FullIndex() As Integer
        Dim i As Integer
        Dim n As Integer = -1
        If Me.PartsTypeList_Export.SelectedIndex < 0 Then Return MainForm.Export_PartsType
        For i = 0 To 10 - 1
            If MainForm.PartsTypeName(i) <> "" Then
                n = n + 1
                If n = Me.PartsTypeList_Export.SelectedIndex Then Return i
            End If
        Next i
        Return MainForm.Export_PartsType
    End Function

    Private Sub HtmlColorList_Export_DropDownClosed(sender As Object, e As EventArgs) Handles HtmlColorList_Export.DropDownClosed

        MainForm.Export_HtmlColor_BackUp = Me.HtmlColorList_Export.SelectedIndex

    End Sub

    ''' <summary>
    ''' Copies every dialog setting into MainForm, then calls Map_File_Output once with a mode
    ''' chosen from the export type and the floor choice.
    ''' </summary>
    Private Sub HDD_Save_Btn_Click(sender As Object, e As EventArgs) Handles HDD_Save_Btn.Click

        Dim Export_ViewGrp_HtmlOutPutSw As Integer
        ' Only the first item passes 1 to Map_File_Output. Items 1 and 2 and no selection all pass
        ' 0, the Integer default.
        Select Case Me.ViewGrp_Sw.SelectedIndex
            Case 0
                Export_ViewGrp_HtmlOutPutSw = 1
            Case 1
                Export_ViewGrp_HtmlOutPutSw = 0
            Case 2
                Export_ViewGrp_HtmlOutPutSw = 0
        End Select

        Dim Type_Export As Integer
        Dim Object_Export As Integer

        Type_Export = Me.Type_Export.SelectedIndex
        ' With an area selected, the floor list holds only the current-floor item, so the choice
        ' is forced to 1 whatever its index is.
        If MainForm.ExportMapArea_X = -1 Then
            Object_Export = Me.AllOrSelectArea_Export.SelectedIndex
        Else
            Object_Export = 1
        End If

        MainForm.ExportSw = True

        MainForm.Export_PartsType = PartsType_FullIndex()

        Select Case Me.PartsSizeList_Export.SelectedIndex
            Case 0
                MainForm.Export_MapPartsSize = 16
            Case 1
                MainForm.Export_MapPartsSize = 24
            Case 2
                MainForm.Export_MapPartsSize = 32
        End Select

        MainForm.Export_MessageMarkType = Me.MsgMarkTypeList_Export.SelectedIndex
        If Me.MessageMarkPrint_Sw_Export.SelectedIndex = 0 Then
            MainForm.Export_MessageMarkPrintSw = True
        Else
            MainForm.Export_MessageMarkPrintSw = False
        End If
        If Me.NowPosPrint_Sw_Export.SelectedIndex = 0 Then
            MainForm.Export_NowPos_PrintSw = True
        Else
            MainForm.Export_NowPos_PrintSw = False
        End If

        ' Reset first, then set only when the area item is chosen; that item exists only when
        ' ExportMapArea_X <> -1.
        MainForm.Export_MapRangeOnOffSw = False
        If Me.MapArea_Export.SelectedIndex = 1 And MainForm.ExportMapArea_X <> -1 Then
            MainForm.Export_MapRangeOnOffSw = True
        End If

        If Me.Yuka_Sw_Export.SelectedIndex = 0 Then
            MainForm.Export_Yuka_PrintSw = True
        Else
            MainForm.Export_Yuka_PrintSw = False
        End If
        If Me.Space_Sw_Export.SelectedIndex = 0 Then
            MainForm.Export_Space_PrintSw = True
        Else
            MainForm.Export_Space_PrintSw = False
        End If
        If Me.Object_Sw_Export.SelectedIndex = 0 Then
            MainForm.Export_Object_PrintSw = True
        Else
            MainForm.Export_Object_PrintSw = False
        End If
        If Me.Moji_Sw_Export.SelectedIndex = 0 Then
            MainForm.Export_Moji_PrintSw = True
        Else
            MainForm.Export_Moji_PrintSw = False
        End If


        ' Mode table, all floors / current floor: type 0 gives 3/2, type 1 gives 1/0, type 2 gives
        ' 6/5 and type 3 gives 4/9. Example: type 2 with an area selected forces Object_Export =
        ' 1, which gives mode 5. With no type selected (-1), no Case matches and nothing is
        ' output. All settings above are stored before this call.
        Select Case Type_Export
            Case 0
                If Object_Export = 0 Then
                    MainForm.Map_File_Output(3, Export_ViewGrp_HtmlOutPutSw)

                Else
                    MainForm.Map_File_Output(2, Export_ViewGrp_HtmlOutPutSw)

                End If
            Case 1
                If Object_Export = 0 Then
                    MainForm.Map_File_Output(1, Export_ViewGrp_HtmlOutPutSw)

                Else
                    MainForm.Map_File_Output(0, Export_ViewGrp_HtmlOutPutSw)

                End If
            Case 2
                If Object_Export = 0 Then
                    MainForm.Map_File_Output(6, Export_ViewGrp_HtmlOutPutSw)

                Else
                    MainForm.Map_File_Output(5, Export_ViewGrp_HtmlOutPutSw)

                End If
            Case 3
                If Object_Export = 0 Then
                    MainForm.Map_File_Output(4, Export_ViewGrp_HtmlOutPutSw)

                Else
                    MainForm.Map_File_Output(9, Export_ViewGrp_HtmlOutPutSw)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Lets the user pick a target file and passes its path to MainForm.MapData_Save_Export only
    ''' when the dialog returns OK. Both the title and the filter come from the language file, so
    ''' text_export_txt2 must be a valid filter string; an invalid one makes setting Filter throw
    ''' ArgumentException.
    ''' </summary>
    Private Sub MapDataExp_btn_Click(sender As Object, e As EventArgs) Handles MapDataExp_btn.Click

        Dim sfd As SaveFileDialog = New SaveFileDialog()

        sfd.Title = lng_text(text_export_txt)

        sfd.FileName = "MapData_Export"
        sfd.FilterIndex = 1
        sfd.Filter = lng_text(text_export_txt2)
        sfd.InitialDirectory = My.Application.Info.DirectoryPath & "/MapData/"

        If sfd.ShowDialog() = DialogResult.OK Then

            MainForm.MapData_Save_Export(sfd.FileName)
        End If


        sfd.Dispose()

    End Sub

    ''' <summary>
    ''' Stores the index in Export_ExternalStyleSheet_BackUp, then reapplies the two enable rules
    ''' that depend on this list. The list's own enabled state depends only on the type, so it is
    ''' not changed here.
    ''' </summary>
    Private Sub ExternalStyleSheet_Export_DropDownClosed(sender As Object, e As EventArgs) Handles ExternalStyleSheet_Export.DropDownClosed

        MainForm.Export_ExternalStyleSheet_BackUp = Me.ExternalStyleSheet_Export.SelectedIndex

        If Me.Type_Export.SelectedIndex = 0 And Me.ExternalStyleSheet_Export.SelectedIndex = 0 Then
            Me.ExternalStyleSheet_FileName_Export.Enabled = True
            Me.ExternalStyleSheet_FileName_OpenBtn.Enabled = True
        Else
            Me.ExternalStyleSheet_FileName_Export.Enabled = False
            Me.ExternalStyleSheet_FileName_OpenBtn.Enabled = False
        End If
        If Me.Type_Export.SelectedIndex = 0 And Me.ExternalStyleSheet_Export.SelectedIndex = 1 Then
            Me.HtmlColorList_Export.Enabled = True
        Else
            Me.HtmlColorList_Export.Enabled = False
        End If

    End Sub

    Private Sub ExternalStyleSheet_FileName_OpenBtn_Click(sender As Object, e As EventArgs) Handles ExternalStyleSheet_FileName_OpenBtn.Click

        Styleseet_Set()

    End Sub

    ''' <summary>
    ''' Opens a file picker in the stored style sheet's directory, or in the application's html
    ''' folder when that directory is empty. On OK it stores the full path and shows the clipped
    ''' file name. In VB, = treats Nothing and "" as equal, so either result of
    ''' FileName_Directory_clip triggers the default folder.
    ''' </summary>
    Private Sub Styleseet_Set()

        Dim ofd As OpenFileDialog = New OpenFileDialog()
        Dim fn As String

        Dim DirName As String

        fn = MainForm.Export_ExternalStyleSheet_FileName
        DirName = MainForm.FileName_Directory_clip(MainForm.Export_ExternalStyleSheet_FileName)

        If DirName = vbNullString Then
            DirName = My.Application.Info.DirectoryPath & "/html/"
        End If

        'ダイアログボックスの設定
        'タイトルを設定する
        ofd.Title = lng_text(text_styleseet)
        'デフォルトで表示されるファイル名
        ofd.FileName = ""
        ofd.FilterIndex = 1
        'フィルタ、ファイルの種類指定
        ofd.Filter = "*.*|*.*"
        'デフォルトのディレクトリ
        ofd.InitialDirectory = DirName

        If ofd.ShowDialog() = DialogResult.OK Then
            ' Any exception in the block shows the text_no_file message. Because the path is
            ' assigned before the clip call, the new path may already be stored when the message
            ' appears.
            Try

                MainForm.Export_ExternalStyleSheet_FileName = ofd.FileName

                Me.ExternalStyleSheet_FileName_Export.Text = MainForm.FileName_Filename_clip(MainForm.Export_ExternalStyleSheet_FileName)
            Catch
                MessageBox.Show(lng_text(text_no_file), lng_text(text_error), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try

        End If
        ofd.Dispose()

    End Sub

    ''' <summary>
    ''' Writes the choice straight to MainForm's pair, the reverse of the mapping in Load: 0 gives
    ''' True/1, 1 gives True/0 and 2 gives False/0.
    ''' </summary>
    Private Sub ViewGrp_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles ViewGrp_Sw.DropDownClosed

        Select Case Me.ViewGrp_Sw.SelectedIndex
            Case 0
                MainForm.ViewGrp_HtmlOutPutSw = True
                MainForm.ViewGrp_HtmlOutPutWaku = 1
            Case 1
                MainForm.ViewGrp_HtmlOutPutSw = True
                MainForm.ViewGrp_HtmlOutPutWaku = 0
            Case 2
                MainForm.ViewGrp_HtmlOutPutSw = False
                MainForm.ViewGrp_HtmlOutPutWaku = 0
        End Select

    End Sub
End Class
