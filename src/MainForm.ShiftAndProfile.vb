' Shifts seven grids of the map selected by now_floor sideways by sn columns with wraparound,
' clears a pending start/end selection, and reads or writes small settings files in the
' executable's folder. Both shift routines first copy the active area of kabe_tate, kabe_yoko,
' yuka, Space, Object, moji and MessageIndex into local arrays. They then write each value back at
' its shifted column and pass the same shift to Message_SHIFT. prof_Save and prof_Load keep the
' language number set_lng in lng\prof.txt. font_ini_Load chooses its font file from set_lng, so
' prof_Load must run first for the fonts to follow the saved language. Each loader returns False
' when its file is missing or when a line's key or integer value does not match.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

    '-------------------------------------------------
    Private Sub MapData_SHIFT_Right(ByVal sn As Integer)
        ' Shifts the grids selected by now_floor sn columns to the right. Each destination column
        ' is j + sn, wrapped by a single subtraction. For the cell grids the wrap width is
        ' map_max_x + 1: with map_max_x = 9 and sn = 3, column 8 goes to 11 - 9 - 1 = 1. Because
        ' the wrap subtracts only once, k stays in range only while sn does not exceed the row
        ' width.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        ' These copies hold the whole active area only while map_max_x and map_max_y stay within
        ' MapXY_Max. kabe_tate needs one extra column and kabe_yoko one extra row, matching the
        ' live arrays.
        Dim kabe_tate2(MapXY_Max, MapXY_Max + 1) As Byte
        Dim kabe_yoko2(MapXY_Max + 1, MapXY_Max) As Byte
        Dim yuka2(MapXY_Max, MapXY_Max) As Byte
        Dim Space2(MapXY_Max, MapXY_Max) As Byte
        Dim Object2(MapXY_Max, MapXY_Max) As Byte
        Dim moji2(MapXY_Max, MapXY_Max) As String
        Dim MessageIndex2(MapXY_Max, MapXY_Max) As Byte


        '''１段違いの未使用データを正解にしておく

        For i = 0 To map_max_y
            ' The snapshot is required because the write-back reads from these copies while it
            ' overwrites the live arrays in place. Shifting in place would read values that had
            ' already been moved.
            For j = 0 To map_max_x + 1
                kabe_tate2(i, j) = mapdata_kabe_tate(now_floor, i, j)
            Next j
        Next i
        For i = 0 To map_max_y + 1
            For j = 0 To map_max_x
                kabe_yoko2(i, j) = mapdata_kabe_yoko(now_floor, i, j)
            Next j
        Next i
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                yuka2(i, j) = mapdata_yuka(now_floor, i, j)
            Next j
        Next i
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                Space2(i, j) = mapdata_Space(now_floor, i, j)
            Next j
        Next i
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                Object2(i, j) = mapdata_Object(now_floor, i, j)
            Next j
        Next i
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                moji2(i, j) = mapdata_moji(now_floor, i, j)
            Next j
        Next i
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                MessageIndex2(i, j) = MessageIndex(now_floor, i, j)
            Next j
        Next i

        '''編集してデータを再登録する

        For i = 0 To map_max_y
            For j = 0 To map_max_x

                ' kabe_tate wraps with map_max_x + 1 rather than with its own column count. With
                ' map_max_x = 9 and sn = 1, source column 0 goes to 1, source 9 goes to 10, and
                ' source 10 also goes to 1, where it wins because it is written later.
                k = j + sn
                If k > (map_max_x + 1) Then k = k - (map_max_x + 1)

                mapdata_kabe_tate(now_floor, i, k) = kabe_tate2(i, j)


            Next j
        Next i
        For i = 0 To map_max_y
            ' Column 0 is then overwritten from column map_max_x + 1, so both outer columns of
            ' kabe_tate end up equal. In the sn = 1 example, both take old column 9.
            mapdata_kabe_tate(now_floor, i, 0) = mapdata_kabe_tate(now_floor, i, (map_max_x + 1))
        Next i

        ' kabe_yoko has the same column count as the cell grids, so all map_max_y + 2 of its rows
        ' use the cell-width wrap.
        For i = 0 To (map_max_y + 1)
            For j = 0 To map_max_x

                k = j + sn
                If k > map_max_x Then k = k - map_max_x - 1

                mapdata_kabe_yoko(now_floor, i, k) = kabe_yoko2(i, j)


            Next j
        Next i


        For i = 0 To map_max_y
            For j = 0 To map_max_x

                k = j + sn
                If k > map_max_x Then k = k - map_max_x - 1

                ' One pass moves the five cell-sized grids together, so a cell's yuka, Space,
                ' Object, moji and MessageIndex entries stay at matching coordinates after the
                ' shift.
                mapdata_yuka(now_floor, i, k) = yuka2(i, j)

                mapdata_Space(now_floor, i, k) = Space2(i, j)
                mapdata_Object(now_floor, i, k) = Object2(i, j)
                mapdata_moji(now_floor, i, k) = moji2(i, j)
                MessageIndex(now_floor, i, k) = MessageIndex2(i, j)

            Next j
        Next i


        '''○メッセージ位置調節
        Message_SHIFT(sn, 6)

    End Sub

    '-------------------------------------------------
    Private Sub MapData_SHIFT_Left(ByVal sn As Integer)
        ' Shifts the grids selected by now_floor sn columns to the left. The destination is j -
        ' sn, and a negative result gets map_max_x + 1 added once: with map_max_x = 9 and sn = 2,
        ' column 0 goes to -2 + 10 = 8. As with the right shift, sn must not exceed the row width
        ' for k to stay in range.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Dim kabe_tate2(MapXY_Max, MapXY_Max + 1) As Byte
        Dim kabe_yoko2(MapXY_Max + 1, MapXY_Max) As Byte
        Dim yuka2(MapXY_Max, MapXY_Max) As Byte
        Dim Space2(MapXY_Max, MapXY_Max) As Byte
        Dim Object2(MapXY_Max, MapXY_Max) As Byte
        Dim moji2(MapXY_Max, MapXY_Max) As String
        Dim MessageIndex2(MapXY_Max, MapXY_Max) As Byte


        '''１段違いの未使用データを正解にしておく

        For i = 0 To map_max_y
            For j = 0 To map_max_x + 1
                kabe_tate2(i, j) = mapdata_kabe_tate(now_floor, i, j)
            Next j
        Next i
        For i = 0 To map_max_y + 1
            For j = 0 To map_max_x
                kabe_yoko2(i, j) = mapdata_kabe_yoko(now_floor, i, j)
            Next j
        Next i
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                yuka2(i, j) = mapdata_yuka(now_floor, i, j)
            Next j
        Next i
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                Space2(i, j) = mapdata_Space(now_floor, i, j)
            Next j
        Next i
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                Object2(i, j) = mapdata_Object(now_floor, i, j)
            Next j
        Next i
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                moji2(i, j) = mapdata_moji(now_floor, i, j)
            Next j
        Next i

        'messageIndex
        For i = 0 To map_max_y
            For j = 0 To map_max_x
                MessageIndex2(i, j) = MessageIndex(now_floor, i, j)
            Next j
        Next i


        '''編集してデータを再登録する

        If map_Loop_Type Then

            ' With map_Loop_Type set, kabe_tate source columns 1 to map_max_x + 1 are moved and
            ' source column 0 is dropped. With map_max_x = 9 and sn = 1, source 1 goes to 0 and
            ' source 10 goes to 9.
            For i = 0 To map_max_y
                For j = 1 To (map_max_x + 1)

                    k = j - sn
                    If k < 0 Then k = map_max_x + 1 + k

                    mapdata_kabe_tate(now_floor, i, k) = kabe_tate2(i, j)

                Next j
            Next i

            For i = 0 To map_max_y
                ' Column map_max_x + 1 is copied from the new column 0, so both outer columns end
                ' up equal. This is the opposite direction from the right shift's copy.
                mapdata_kabe_tate(now_floor, i, (map_max_x + 1)) = mapdata_kabe_tate(now_floor, i, 0)
            Next i

        Else

            ' Without map_Loop_Type, source columns 0 to map_max_x are moved and column map_max_x
            ' + 1 is dropped. With sn = 1 and map_max_x = 9, source 0 wraps to 9, so the new
            ' column 9 comes from old column 0 instead of old column 10.
            For i = 0 To map_max_y
                For j = 0 To map_max_x

                    k = j - sn
                    If k < 0 Then k = map_max_x + 1 + k

                    mapdata_kabe_tate(now_floor, i, k) = kabe_tate2(i, j)

                Next j
            Next i

            For i = 0 To map_max_y
                mapdata_kabe_tate(now_floor, i, (map_max_x + 1)) = mapdata_kabe_tate(now_floor, i, 0)
            Next i
        End If


        ' kabe_yoko uses the cell-width wrap over every row, including the extra row map_max_y +
        ' 1.
        For i = 0 To (map_max_y + 1)
            For j = 0 To map_max_x

                k = j - sn
                If k < 0 Then k = map_max_x + 1 + k

                mapdata_kabe_yoko(now_floor, i, k) = kabe_yoko2(i, j)

            Next j
        Next i


        For i = 0 To map_max_y
            For j = 0 To map_max_x

                ' This is the same wrap as above, written as map_max_x + k + 1. With map_max_x = 9
                ' and sn = 1, cell 0 lands on 9.
                k = j - sn
                If k < 0 Then k = map_max_x + k + 1

                mapdata_yuka(now_floor, i, k) = yuka2(i, j)

                mapdata_Space(now_floor, i, k) = Space2(i, j)
                mapdata_Object(now_floor, i, k) = Object2(i, j)
                mapdata_moji(now_floor, i, k) = moji2(i, j)
                MessageIndex(now_floor, i, k) = MessageIndex2(i, j)

            Next j
        Next i


        '■メッセージ位置調節
        Message_SHIFT(sn, 4)

    End Sub

    '-------------------------------------------------
    Private Sub StartOrEnd_Clear()
        ' Does nothing when now_StartOrEnd_State is already 0. Otherwise it resets the state, sets
        ' now_Start_X and now_Start_Y to 9999, redraws through MapScreen_Print, and shows
        ' ItemPanel again in place of CutOrCopyPanel.
        If now_StartOrEnd_State <> 0 Then
            now_StartOrEnd_State = 0
            now_Start_X = 9999
            now_Start_Y = 9999
            MapScreen_Print(-255, -1, -1, -1, 0)
            ItemPanel.Visible = True
            CutOrCopyPanel.Visible = False
        End If
    End Sub

    '-------------------------------------------------
    '-------------------------------------------------
    Public Function prof_Save() As Boolean

        ' Writes the single line "language = n" with the current set_lng to lng\prof.txt, which is
        ' the format prof_Load reads back. The existence check covers only the executable's
        ' folder, not the lng subfolder that the writer opens.
        Dim wDirectoryPath As String
        Dim wPrjFolder As String

        wDirectoryPath = My.Application.Info.DirectoryPath
        wPrjFolder = My.Application.Info.DirectoryPath & "\lng\prof.txt"
        If Not System.IO.Directory.Exists(wDirectoryPath) Then
            ' The error text is built from lng_text entries, so it appears in the language that is
            ' currently set.
            MessageBox.Show(lng_text(text_folder) & " [" & wDirectoryPath & "] " & lng_text(text_is_none), lng_text(text_error), MessageBoxButtons.OK)
            Return False
        End If

        ' StreamWriter with a path creates the file or replaces its contents. The Using block
        ' closes it even if a write throws.
        Using sw As New StreamWriter(wPrjFolder)
            sw.WriteLine("language" & " = " & set_lng)
            sw.Close()
        End Using

        '******************************************************************
        Return (True)

    End Function
    '-------------------------------------------------
    '-------------------------------------------------
    Public Function prof_Load() As Boolean

        ' Reads only the first line of lng\prof.txt, which must hold the key language and an
        ' integer. A missing or empty file, any other key, or an unparsable number returns False
        ' and leaves set_lng unchanged.
        Dim wPrjFolder As String

        wPrjFolder = My.Application.Info.DirectoryPath & "\lng\prof.txt"
        If Not System.IO.File.Exists(wPrjFolder) Then
            Return (False)
        End If

        Using sr As New StreamReader(wPrjFolder)
            Dim buffer As String
            Dim wName As String
            Dim wData As String
            Dim tmpInt As Integer

            buffer = sr.ReadLine
            If buffer Is Nothing Then GoTo err_term
            wName = FileData_Name_clip(buffer, True)
            ' Or evaluates both sides, but VB string comparison treats Nothing as an empty string,
            ' so a Nothing name fails this test without throwing.
            If wName Is Nothing Or wName <> "language" Then GoTo err_term
            wData = FileData_Data_clip(buffer, True)
            If wData Is Nothing Then GoTo err_term
            Try
                tmpInt = Integer.Parse(wData)
            Catch es As Exception
                ' Leaving the Using block by GoTo still disposes the reader, because Using runs
                ' its cleanup on every exit path.
                GoTo err_term
            End Try
            set_lng = tmpInt

            sr.Close()
        End Using

        Return (True)

err_term:

        Return (False)

    End Function

    '-------------------------------------------------
    '-------------------------------------------------
    Public Function font_setting_Load() As Boolean

        ' Uses the same one-line key/integer format as prof_Load, here with the key FontSetting
        ' from font_setting.ini. Any failure returns False and leaves SetFontSw as it was.
        Dim wPrjFolder As String

        wPrjFolder = My.Application.Info.DirectoryPath & "\font_setting.ini"
        If Not System.IO.File.Exists(wPrjFolder) Then
            Return (False)
        End If

        Using sr As New StreamReader(wPrjFolder)
            Dim buffer As String
            Dim wName As String
            Dim wData As String
            Dim tmpInt As Integer

            buffer = sr.ReadLine
            If buffer Is Nothing Then GoTo err_term
            wName = FileData_Name_clip(buffer, True)
            If wName Is Nothing Or wName <> "FontSetting" Then GoTo err_term
            wData = FileData_Data_clip(buffer, True)
            If wData Is Nothing Then GoTo err_term
            Try
                tmpInt = Integer.Parse(wData)
            Catch es As Exception
                GoTo err_term
            End Try
            SetFontSw = tmpInt

            sr.Close()
        End Using

        Return (True)

err_term:

        Return (False)

    End Function
    '-------------------------------------------------
    '-------------------------------------------------
    Public Function font_ini_Load() As Boolean

        Dim wPrjFolder As String

        ' A set_lng of 1 selects font_e.ini and every other value selects font_j.ini.
        Select Case set_lng
            Case 1 'English
                wPrjFolder = My.Application.Info.DirectoryPath & "\font_e.ini"
            Case Else
                wPrjFolder = My.Application.Info.DirectoryPath & "\font_j.ini"
        End Select
        If Not System.IO.File.Exists(wPrjFolder) Then
            Return (False)
        End If

        ' Expects eight lines in a fixed order: MessageFont, MessageSize, TextFont, TextSize,
        ' ToolTipFont, ToolTipSize, HtmlFont, HtmlSize. Any reordering or missing line fails at
        ' the first mismatch.
        Using sr As New StreamReader(wPrjFolder)
            Dim buffer As String
            Dim wName As String
            Dim wData As String
            Dim tmpInt As Integer

            '-----------------------------------------表題
            buffer = sr.ReadLine
            If buffer Is Nothing Then GoTo err_term
            wName = FileData_Name_clip(buffer, True)
            If wName Is Nothing Or wName <> "MessageFont" Then GoTo err_term
            ' Font names are clipped with the flag False and sizes with True, and only the sizes
            ' go through Integer.Parse.
            wData = FileData_Data_clip(buffer, False)
            If wData Is Nothing Then GoTo err_term
            ' Each value is assigned as soon as its line passes. A failure on a later line
            ' therefore returns False with the earlier settings already changed and the rest left
            ' as they were.
            set_MsgFont = wData

            '-----------------------------------------表題
            buffer = sr.ReadLine
            If buffer Is Nothing Then GoTo err_term
            wName = FileData_Name_clip(buffer, True)
            If wName Is Nothing Or wName <> "MessageSize" Then GoTo err_term
            wData = FileData_Data_clip(buffer, True)
            If wData Is Nothing Then GoTo err_term
            Try
                tmpInt = Integer.Parse(wData)
            Catch es As Exception
                GoTo err_term
            End Try
            set_MsgFontSize = tmpInt

            '-----------------------------------------表題
            buffer = sr.ReadLine
            If buffer Is Nothing Then GoTo err_term
            wName = FileData_Name_clip(buffer, True)
            If wName Is Nothing Or wName <> "TextFont" Then GoTo err_term
            wData = FileData_Data_clip(buffer, False)
            If wData Is Nothing Then GoTo err_term
            set_TextFont = wData

            '-----------------------------------------表題
            buffer = sr.ReadLine
            If buffer Is Nothing Then GoTo err_term
            wName = FileData_Name_clip(buffer, True)
            If wName Is Nothing Or wName <> "TextSize" Then GoTo err_term
            wData = FileData_Data_clip(buffer, True)
            If wData Is Nothing Then GoTo err_term
            Try
                tmpInt = Integer.Parse(wData)
            Catch es As Exception
                GoTo err_term
            End Try
            set_TextFontSize = tmpInt

            '-----------------------------------------表題
            buffer = sr.ReadLine
            If buffer Is Nothing Then GoTo err_term
            wName = FileData_Name_clip(buffer, True)
            If wName Is Nothing Or wName <> "ToolTipFont" Then GoTo err_term
            wData = FileData_Data_clip(buffer, False)
            If wData Is Nothing Then GoTo err_term
            set_ToolTipFont = wData

            '-----------------------------------------表題
            buffer = sr.ReadLine
            If buffer Is Nothing Then GoTo err_term
            wName = FileData_Name_clip(buffer, True)
            If wName Is Nothing Or wName <> "ToolTipSize" Then GoTo err_term
            wData = FileData_Data_clip(buffer, True)
            If wData Is Nothing Then GoTo err_term
            Try
                tmpInt = Integer.Parse(wData)
            Catch es As Exception
                GoTo err_term
            End Try
            set_ToolTipFontSize = tmpInt

            '-----------------------------------------表題
            buffer = sr.ReadLine
            If buffer Is Nothing Then GoTo err_term
            wName = FileData_Name_clip(buffer, True)
            If wName Is Nothing Or wName <> "HtmlFont" Then GoTo err_term
            wData = FileData_Data_clip(buffer, False)
            If wData Is Nothing Then GoTo err_term
            set_HtmlFont = wData

            '-----------------------------------------表題
            buffer = sr.ReadLine
            If buffer Is Nothing Then GoTo err_term
            wName = FileData_Name_clip(buffer, True)
            If wName Is Nothing Or wName <> "HtmlSize" Then GoTo err_term
            wData = FileData_Data_clip(buffer, True)
            If wData Is Nothing Then GoTo err_term
            Try
                tmpInt = Integer.Parse(wData)
            Catch es As Exception
                GoTo err_term
            End Try
            set_HtmlFontSize = tmpInt

            ' Any lines after HtmlSize are never read.
            sr.Close()
        End Using

        '******************************************************************
        Return (True)

err_term:

        Return (False)

    End Function


End Class
