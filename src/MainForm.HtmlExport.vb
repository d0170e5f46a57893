' Writes a map's notes out as HTML. Map_HtmlFile_Output builds the page for one floor, and
' Map_HtmlIndexFile_Output builds an index page that links to a page for each floor. Both check
' that the target folder exists before opening the file. Both pick UTF-8 or Shift-JIS from set_lng
' and write the same head, which either links an external stylesheet or embeds a style block. The
' floor page reads the form's per-floor message tables and sorts them by map position, then writes
' the map image, an optional current-position line with the view image, and one paragraph per
' message under a coordinate heading. Each method shows a message box and returns False when the
' folder check fails, and returns True once its file is written.
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "【htmlファイル 保存】 HTML File save"

    ''' <summary>
    '''   htmlファイル 保存
    ''' </summary>
    Private Function Map_HtmlFile_Output(ByVal HtmlTitle As String, _
                                         ByVal MapTitle As String, _
                                         ByVal HtmlFileName As String, _
                                         ByVal MapGrpFileName As String, _
                                         ByVal ViewGrpFileName As String, _
                                         ByVal GrpW As Integer, _
                                         ByVal GrpH As Integer, _
                                         ByVal OutputFloor As Integer, _
                                         ByVal NowPos_ViewGrp_Sw As Boolean, _
                                         ByVal WakuSw As Integer) As Boolean

        'http://msdn.microsoft.com/ja-jp/library/cc148994.aspx ＜StreamWriterオブジェクト＞
        Dim fileName_Enc As String
        Dim stlye_Filename As String

        ' Builds the floor page in two phases: first it gathers and sorts the floor's messages in
        ' memory, then it streams the HTML. The encoding follows the language setting: set_lng 1
        ' gives UTF-8 and any other value gives Shift-JIS. The same name goes into the charset
        ' meta tag, so the browser reads the file in the encoding it was written with.
        Select Case set_lng
            Case 1
                fileName_Enc = "UTF-8"
            Case Else
                fileName_Enc = "Shift-JIS"
        End Select

        Dim iX As Integer
        Dim j As Integer
        Dim MesX As Integer
        Dim MesY As Integer
        Dim MesXY_Str As String
        Dim muki As String
        Dim muki_north As String
        Dim flag As Boolean
        Dim halt As Boolean
        Dim kazu As Integer
        Dim ii As Integer
        Dim Rep_disp As Integer
        Dim WriteString As String
        Dim Dir As String

        ' Working copies sized like the form's per-floor tables. MesData/MesDataXY hold the
        ' floor's used entries packed to the front, and MesData2/MesDataXY2 receive them in sorted
        ' order. Column 0 is X and column 1 is Y.
        Dim MesData(MessageDataMax) As String
        Dim MesDataXY(MessageDataMax, 1) As Integer

        Dim MesData2(MessageDataMax) As String
        Dim MesDataXY2(MessageDataMax, 1) As Integer

        ' The target folder must already exist. A path with no folder part, or a folder that is
        ' missing, shows an error and returns False before any file is created.
        Dir = FileName_Directory_clip(HtmlFileName)
        If Not Dir Is Nothing Then
            If Directory.Exists(Dir) = False Then
                MessageBox.Show(Me.lng_text(Me.text_folder) & " [" & Dir & "] " & Me.lng_text(Me.text_is_none), Me.lng_text(Me.text_error), MessageBoxButtons.OK)
                Return False
            End If
        Else
            MessageBox.Show(Me.lng_text(Me.text_Specified_file_unknown), Me.lng_text(Me.text_error), MessageBoxButtons.OK)
            Return False
        End If

        ' Every slot starts as the &H270F sentinel, which throughout this method marks an empty or
        ' already consumed entry.
        For iX = 0 To MessageDataMax
            MesData(iX) = ""
            MesDataXY(iX, 0) = &H270FS
            MesDataXY(iX, 1) = &H270FS

            MesData2(iX) = ""
            MesDataXY2(iX, 0) = &H270FS
            MesDataXY2(iX, 1) = &H270FS
        Next

        MesX = &H270FS
        MesY = &H270FS

        ' Packs the used entries of OutputFloor to the front, keeping their original order, and
        ' tracks the smallest X among them; j ends as the number of packed entries.
        j = 0
        For iX = 0 To MessageDataMax
            If Not MessageDataXY(OutputFloor, iX, 0) = &H270FS Then
                MesData(j) = MessageData(OutputFloor, iX)
                MesDataXY(j, 0) = MessageDataXY(OutputFloor, iX, 0)
                MesDataXY(j, 1) = MessageDataXY(OutputFloor, iX, 1)

                If MesX > MessageDataXY(OutputFloor, iX, 0) Then
                    MesX = MessageDataXY(OutputFloor, iX, 0)
                End If
                j = j + 1
            End If
        Next

        ' Within that smallest-X column, finds the smallest Y, which gives the first position to
        ' emit.
        For iX = 0 To MessageDataMax
            If MessageDataXY(OutputFloor, iX, 0) = MesX Then
                If MesY > MessageDataXY(OutputFloor, iX, 1) Then
                    MesY = MessageDataXY(OutputFloor, iX, 1)
                End If
            End If
        Next

        halt = False

        ' Selection sort by position. Each pass copies every remaining entry at (MesX, MesY) into
        ' MesData2 and marks it consumed, then finds the next smallest X and the smallest Y in
        ' that column. The result is ordered by X, then Y, and entries at the same spot keep their
        ' original order. For example, entries at (3,5), (1,7), (1,2), (3,5) come out as (1,2),
        ' (1,7), (3,5), (3,5). ii ends as the sorted count.
        kazu = j
        ii = 0
        Do
            For iX = 0 To kazu - 1
                If MesDataXY(iX, 0) = MesX And MesDataXY(iX, 1) = MesY Then
                    MesData2(ii) = MesData(iX)
                    MesDataXY2(ii, 0) = MesDataXY(iX, 0)
                    MesDataXY2(ii, 1) = MesDataXY(iX, 1)

                    MesDataXY(iX, 0) = &H270FS
                    MesDataXY(iX, 1) = &H270FS
                    ii = ii + 1
                End If
            Next
            ' j now counts the entries not yet consumed, and the sort stops when it reaches zero.
            ' With no entries at all, the first pass copies nothing and j is zero, so ii stays 0
            ' and no messages are written.
            j = 0

            MesX = &H270FS
            MesY = &H270FS

            For iX = 0 To kazu - 1
                If Not MesDataXY(iX, 0) = &H270FS Then
                    If MesX > MesDataXY(iX, 0) Then
                        MesX = MesDataXY(iX, 0)
                    End If
                    j = j + 1
                End If
            Next

            For iX = 0 To kazu - 1
                If MesDataXY(iX, 0) = MesX Then
                    If MesY > MesDataXY(iX, 1) Then
                        MesY = MesDataXY(iX, 1)
                    End If
                End If
            Next

            If j = 0 Then
                halt = True
            End If
        Loop Until halt = True

        ' Overwrites any existing file (append is False) in the chosen encoding. Errors from
        ' opening or writing the file are not caught in this method and reach the caller.
        Using hFile As StreamWriter = New StreamWriter(HtmlFileName, _
            False, _
            System.Text.Encoding.GetEncoding(fileName_Enc))

            '&p.279
            WriteString = "<!DOCTYPE HTML PUBLIC "
            ' HTML 4.01 Transitional doctype. Chr(34) supplies the double quotes around attribute
            ' values here and in every tag below.
            WriteString &= Chr(34)
            WriteString &= "-//W3C//DTD HTML 4.01 Transitional//EN"
            WriteString &= Chr(34)
            WriteString &= ">"
            hFile.WriteLine(WriteString)

            hFile.WriteLine("<HTML>")
            hFile.WriteLine("<HEAD>")

            WriteString = "<META http-equiv="
            WriteString &= Chr(34)
            WriteString &= "Content-Type"
            WriteString &= Chr(34)
            WriteString &= " content="
            WriteString &= Chr(34)
            WriteString &= "text/html; charset=" & fileName_Enc
            WriteString &= Chr(34)
            WriteString &= ">"
            hFile.WriteLine(WriteString)

            WriteString = "<META http-equiv="
            WriteString &= Chr(34)
            WriteString &= "Content-Style-Type"
            WriteString &= Chr(34)
            WriteString &= " content="
            WriteString &= Chr(34)
            WriteString &= "text/css"
            WriteString &= Chr(34)
            WriteString &= ">"
            hFile.WriteLine(WriteString)

            ' A setting of 0 links an external stylesheet; any other value embeds a style block
            ' instead.
            If Me.Export_ExternalStyleSheet_BackUp = 0 Then
                WriteString = "<LINK rel="
                WriteString &= Chr(34)
                WriteString &= "stylesheet"
                WriteString &= Chr(34)
                WriteString &= " href="
                WriteString &= Chr(34)
                ' Uses the stylesheet path returned by OutSideFilePath_FileName_clip with the
                ' \html\ marker. When that returns Nothing, the configured file name is written
                ' unchanged.
                stlye_Filename = OutSideFilePath_FileName_clip(Me.Export_ExternalStyleSheet_FileName, "\html\")
                If stlye_Filename Is Nothing Then
                    WriteString = WriteString & Me.Export_ExternalStyleSheet_FileName
                Else
                    WriteString = WriteString & stlye_Filename
                End If
                WriteString &= Chr(34)
                WriteString &= " type="
                WriteString &= Chr(34)
                WriteString &= "text/css"
                WriteString &= Chr(34)
                WriteString &= ">"
                hFile.WriteLine(WriteString)

            Else
                WriteString = " <style type="
                WriteString &= Chr(34)
                WriteString = WriteString & "text/css"
                WriteString = WriteString & Chr(34)
                WriteString = WriteString & ">"
                hFile.WriteLine(WriteString)
                ' The rules sit inside an HTML comment so that browsers which do not understand
                ' style blocks skip them.
                hFile.WriteLine("  <!--")
                ' With a custom font, sizes come from set_HtmlFontSize in pixels, and the heading
                ' is 1.5 times that size truncated by Int. A size of 13 gives h3 at 19px and list
                ' and paragraph text at 13px.
                If SetFontSw > 0 Then
                    WriteString = "    h3 { font-size: " & Int(set_HtmlFontSize * 1.5)
                    WriteString &= "px;"
                    WriteString &= "}"
                    hFile.WriteLine(WriteString)

                    WriteString = "    ul li { font-size: " & set_HtmlFontSize
                    WriteString &= "px;"
                    WriteString &= "}"
                    hFile.WriteLine(WriteString)

                    WriteString = "    p { font-size: " & set_HtmlFontSize
                    WriteString &= "px;"
                    WriteString &= "}"
                    hFile.WriteLine(WriteString)

                    ' The body rule is opened in both branches and closed only after the colour
                    ' lines below, so any change here must leave it open.
                    hFile.WriteLine("    body {")

                    WriteString = "    font-family:"
                    WriteString &= Chr(34)
                    WriteString &= set_HtmlFont
                    WriteString &= Chr(34)
                    WriteString &= ";"

                    hFile.WriteLine(WriteString)
                Else
                    WriteString = "    h3 { font-size: medium; }"
                    hFile.WriteLine(WriteString)

                    WriteString = "    ul li { font-size: small; }"
                    hFile.WriteLine(WriteString)

                    WriteString = "    p { font-size: small; }"
                    hFile.WriteLine(WriteString)

                    hFile.WriteLine("    body {")
                End If

                ' Scheme 0 gives dark text on white and scheme 1 gives light text on black. Any
                ' other value adds no colour, leaving the body rule with only the font family, or
                ' with nothing.
                Select Case Me.Export_HtmlColor_BackUp
                    Case 0
                        hFile.WriteLine("    background-color:#fff; color:#000;")
                    Case 1
                        hFile.WriteLine("    background-color:#000; color:#fff;")
                End Select

                hFile.WriteLine("    }")
                hFile.WriteLine("  -->")
                hFile.WriteLine(" </style>")
            End If

            hFile.Write("<TITLE>")
            hFile.Write(HtmlTitle)
            hFile.Write("</TITLE>")
            hFile.Write(ControlChars.CrLf)

            hFile.WriteLine("</HEAD>")
            hFile.WriteLine("<BODY>")

            hFile.Write("<h3>")
            hFile.Write(MapTitle)
            hFile.Write("</h3>")
            hFile.Write(ControlChars.CrLf)

            ' Only the file name of the map image is kept, so the img src resolves relative to the
            ' HTML page's own folder. GrpW and GrpH become the width and height attributes.
            MapGrpFileName = FileName_Filename_clip(MapGrpFileName)
            WriteString = "<P><IMG src="
            WriteString &= Chr(34)
            WriteString = WriteString & MapGrpFileName
            WriteString &= Chr(34)
            WriteString = WriteString & " width="
            WriteString &= Chr(34)
            WriteString = WriteString & GrpW
            WriteString &= Chr(34)
            WriteString = WriteString & " height="
            WriteString &= Chr(34)
            WriteString = WriteString & GrpH
            WriteString &= Chr(34)
            WriteString = WriteString & " border="
            WriteString &= Chr(34)
            WriteString = WriteString & "0"
            WriteString &= Chr(34)
            WriteString = WriteString & "></P>"

            hFile.WriteLine(WriteString)

            ' The current-position line and view image appear only when view image export, the
            ' view window switch and the caller's NowPos_ViewGrp_Sw are all True. The coordinates
            ' use the NowPos fields, with the correction and offset tables of NowPos_Floor rather
            ' than OutputFloor.
            If ViewGrp_HtmlOutPutSw = True And ViewDisplayForm_Sw = True And NowPos_ViewGrp_Sw = True Then
                If map_XY_Type = True Then
                    If Me.map_XY_Type_Center = True Then
                        ' Centre mode. X is measured from the middle column after the floor's
                        ' correction: zero or negative reads as East, positive as West, and the
                        ' sign is dropped. Y first flips the row (map_max_y - NowPos_Y), then
                        ' reads zero or negative as North and positive as South. With map_max 20
                        ' by 20, no correction and position (13, 15), X = 10 - 13 = -3 gives East
                        ' 3, and Y = 10 - 5 = 5 gives South 5.
                        MesX = (map_max_x \ 2) - FloorCenterCorrection(NowPos_Floor, 0) - NowPos_X
                        MesY = (map_max_y \ 2) - FloorCenterCorrection(NowPos_Floor, 1) - (map_max_y - NowPos_Y)

                        Select Case MesX
                            Case Is <= 0
                                muki = Me.lng_text(text_East)
                                If MesX < 0 Then
                                    MesX = MesX * -1
                                End If
                            Case Else
                                muki = Me.lng_text(text_West)
                        End Select
                        Select Case MesY
                            Case Is <= 0
                                muki_north = Me.lng_text(text_North)
                                If MesY < 0 Then
                                    MesY = MesY * -1
                                End If
                            Case Else
                                muki_north = Me.lng_text(text_South)
                        End Select
                        MesXY_Str = muki & MesX.ToString() & ", " & muki_north & MesY.ToString()
                    Else
                        ' Non-centre mode with map_XY_Type: Y is counted from the bottom row. X
                        ' runs left to right when map_XY_Type_RorL is True and is mirrored from
                        ' map_max_x otherwise. The floor offset is added after the flip when
                        ' FloorOffSet_OnOff is True.
                        If map_XY_Type_RorL Then
                            MesX = NowPos_X
                            MesY = map_max_y - NowPos_Y

                            If FloorOffSet_OnOff = True Then
                                MesX = MesX + FloorOffset(Me.NowPos_Floor, 0)
                                MesY = MesY + FloorOffset(Me.NowPos_Floor, 1)
                            End If

                        Else
                            MesX = map_max_x - NowPos_X
                            MesY = map_max_y - NowPos_Y

                            If FloorOffSet_OnOff = True Then
                                MesX = MesX + FloorOffset(Me.NowPos_Floor, 0)
                                MesY = MesY + FloorOffset(Me.NowPos_Floor, 1)
                            End If

                        End If
                        MesXY_Str = Me.lng_text(text_x) & MesX & Me.lng_text(text_y) & MesY
                    End If
                Else
                    ' Without map_XY_Type, Y is used as stored, and X is mirrored only when
                    ' map_XY_Type_RorL is False. The same optional floor offset follows.
                    If map_XY_Type_RorL Then
                        MesX = NowPos_X
                        MesY = NowPos_Y

                        If FloorOffSet_OnOff = True Then
                            MesX = MesX + FloorOffset(Me.NowPos_Floor, 0)
                            MesY = MesY + FloorOffset(Me.NowPos_Floor, 1)
                        End If

                    Else
                        MesX = map_max_x - NowPos_X
                        MesY = NowPos_Y

                        If FloorOffSet_OnOff = True Then
                            MesX = MesX + FloorOffset(Me.NowPos_Floor, 0)
                            MesY = MesY + FloorOffset(Me.NowPos_Floor, 1)
                        End If

                    End If
                    MesXY_Str = Me.lng_text(text_x) & MesX & Me.lng_text(text_y) & MesY
                End If

                WriteString = Me.lng_text(text_Currentlocation) & MesXY_Str & Me.lng_text(text_kakko2_kaeshi)

                ' NowPos_Muki values 0 to 3 add the facing text for north, east, west and south,
                ' in that order; any other value adds none.
                Select Case Me.NowPos_Muki
                    Case 0
                        WriteString = WriteString & Me.lng_text(Me.text_Facing_north)
                    Case 1
                        WriteString = WriteString & Me.lng_text(Me.text_Facing_east)
                    Case 2
                        WriteString = WriteString & Me.lng_text(Me.text_Facing_west)
                    Case 3
                        WriteString = WriteString & Me.lng_text(Me.text_Facing_south)
                End Select

                hFile.WriteLine(WriteString)

                ViewGrpFileName = FileName_Filename_clip(ViewGrpFileName)
                WriteString = "<IMG src="
                WriteString &= Chr(34)
                WriteString = WriteString & ViewGrpFileName
                WriteString &= Chr(34)
                WriteString = WriteString & " width="
                WriteString &= Chr(34)
                ' The view image size follows the display size switch: 0 gives 512 by 384 and any
                ' other value gives 256 by 192. A frame (WakuSw not 0) adds 32 to both width and
                ' height, giving 544 by 416 or 288 by 224.
                If Me.ViewDisplay_BigSizeSw = 0 Then
                    If WakuSw = 0 Then
                        WriteString = WriteString & 512
                    Else
                        WriteString = WriteString & 544
                    End If
                Else
                    If WakuSw = 0 Then
                        WriteString = WriteString & 256
                    Else
                        WriteString = WriteString & 288
                    End If
                End If
                WriteString &= Chr(34)
                WriteString = WriteString & " height="
                WriteString &= Chr(34)
                If Me.ViewDisplay_BigSizeSw = 0 Then
                    If WakuSw = 0 Then
                        WriteString = WriteString & 384
                    Else
                        WriteString = WriteString & 416
                    End If
                Else
                    If WakuSw = 0 Then
                        WriteString = WriteString & 192
                    Else
                        WriteString = WriteString & 224
                    End If
                End If
                WriteString &= Chr(34)
                WriteString = WriteString & " border="
                WriteString &= Chr(34)
                WriteString = WriteString & "0"
                WriteString &= Chr(34)
                WriteString = WriteString & "></P>"

                hFile.WriteLine(WriteString)
            End If
            ' Resets to the sentinel so that the first listed message always starts a new
            ' coordinate heading. After each heading, MesX/MesY hold the raw stored position of
            ' that heading.
            MesX = &H270FS
            MesY = &H270FS

            For iX = 0 To ii - 1
                flag = False

                ' When exporting with a map range active (ExportMapArea_X not -1 and the range
                ' switch on), only messages inside the inclusive rectangle from (ExportMapArea_X,
                ' ExportMapArea_Y) to (ExportMapArea_X2, ExportMapArea_Y2), in stored coordinates,
                ' are written. Otherwise every message is written. All messages at one spot share
                ' the test, so a group is kept or dropped as a whole.
                If ExportSw = True Then
                    If ExportMapArea_X <> -1 And Export_MapRangeOnOffSw = True Then
                        If MesDataXY2(iX, 0) >= ExportMapArea_X And MesDataXY2(iX, 1) >= ExportMapArea_Y Then
                            If MesDataXY2(iX, 0) <= ExportMapArea_X2 And MesDataXY2(iX, 1) <= ExportMapArea_Y2 Then
                                flag = True
                            End If
                        End If
                    Else
                        flag = True
                    End If
                Else
                    flag = True
                End If

                If flag = True Then
                    ' Writes a new heading only when this message's position differs from the last
                    ' heading's, so messages at the same spot share one heading. The coordinate
                    ' text follows the same rules as the current-position line, but uses
                    ' OutputFloor's correction and offset.
                    If MesX <> MesDataXY2(iX, 0) Or MesY <> MesDataXY2(iX, 1) Then
                        If map_XY_Type = True Then
                            If Me.map_XY_Type_Center = True Then
                                MesX = (map_max_x \ 2) - FloorCenterCorrection(OutputFloor, 0) - MesDataXY2(iX, 0)
                                MesY = (map_max_y \ 2) - FloorCenterCorrection(OutputFloor, 1) - (map_max_y - MesDataXY2(iX, 1))

                                Select Case MesX
                                    Case Is <= 0
                                        muki = Me.lng_text(text_East)
                                        If MesX < 0 Then
                                            MesX = MesX * -1
                                        End If
                                    Case Else
                                        muki = Me.lng_text(text_West)
                                End Select
                                Select Case MesY
                                    Case Is <= 0
                                        muki_north = Me.lng_text(text_North)
                                        If MesY < 0 Then
                                            MesY = MesY * -1
                                        End If
                                    Case Else
                                        muki_north = Me.lng_text(text_South)
                                End Select
                                MesXY_Str = muki & MesX.ToString() & ", " & muki_north & MesY.ToString()
                            Else
                                If Me.map_XY_Type_RorL Then
                                    MesX = MesDataXY2(iX, 0)
                                    MesY = map_max_y - MesDataXY2(iX, 1)

                                Else
                                    MesX = map_max_x - MesDataXY2(iX, 0)
                                    MesY = map_max_y - MesDataXY2(iX, 1)
                                End If

                                If FloorOffSet_OnOff = True Then
                                    MesX = MesX + FloorOffset(OutputFloor, 0)
                                    MesY = MesY + FloorOffset(OutputFloor, 1)
                                End If
                                MesXY_Str = Me.lng_text(text_x) & MesX & Me.lng_text(text_y) & MesY
                            End If
                        Else
                            If Me.map_XY_Type_RorL Then
                                MesX = MesDataXY2(iX, 0)
                                MesY = MesDataXY2(iX, 1)
                            Else
                                MesX = map_max_x - MesDataXY2(iX, 0)
                                MesY = MesDataXY2(iX, 1)
                            End If

                            If FloorOffSet_OnOff = True Then
                                MesX = MesX + FloorOffset(OutputFloor, 0)
                                MesY = MesY + FloorOffset(OutputFloor, 1)
                            End If

                            MesXY_Str = Me.lng_text(text_x) & MesX & Me.lng_text(text_y) & MesY
                        End If
                        WriteString = Me.lng_text(text_kakkoP) & MesXY_Str & Me.lng_text(text_kakkoP_kaeshi)

                        hFile.WriteLine(WriteString)
                        ' Stores the raw position, not the converted values just printed, so the
                        ' next comparison is made against sorted stored coordinates.
                        MesX = MesDataXY2(iX, 0)
                        MesY = MesDataXY2(iX, 1)

                        ' Rep_disp numbers the messages at one spot. It starts at 1 when the next
                        ' sorted entry is at the same position, and at -1 when the message stands
                        ' alone; each later message at that spot adds one. A spot with three
                        ' messages prints (1), (2), (3), while a single message prints no number.
                        If iX + 1 <= (ii - 1) Then
                            If (MesDataXY2(iX, 0) = MesDataXY2(iX + 1, 0) And MesDataXY2(iX, 1) = MesDataXY2(iX + 1, 1)) Then
                                Rep_disp = 1
                            Else
                                Rep_disp = -1
                            End If
                        Else
                            Rep_disp = -1
                        End If
                    Else
                        Rep_disp = Rep_disp + 1
                    End If

                    hFile.WriteLine("<P>")
                    If Rep_disp > 0 Then
                        WriteString = "(" & Rep_disp.ToString() & ")"
                        hFile.WriteLine(WriteString)
                    End If

                    WriteString = MesData2(iX)
                    ' Each CrLf-separated line of the message is written on its own line followed
                    ' by <BR>. An empty line gives a lone <BR>, so blank lines in the note still
                    ' show.
                    For Each stringVal2 As String In Split(WriteString, ControlChars.CrLf)
                        If stringVal2 <> "" Then
                            hFile.WriteLine(stringVal2)
                            hFile.WriteLine("<BR>")
                        Else
                            hFile.WriteLine("<BR>")
                        End If
                    Next

                    hFile.WriteLine("</P>")

                    ' An extra <BR> separates groups when the next sorted entry is at a different
                    ' position, and the last entry gets none. The check looks at the next entry in
                    ' sorted order whether or not the range filter keeps it.
                    If iX + 1 <= (ii - 1) Then
                        If (MesDataXY2(iX, 0) <> MesDataXY2(iX + 1, 0) Or MesDataXY2(iX, 1) <> MesDataXY2(iX + 1, 1)) Then
                            hFile.WriteLine("<BR>")
                        End If
                    End If
                End If
            Next
            hFile.WriteLine("</BODY>")
            hFile.WriteLine("</HTML>")
            hFile.Close()

        End Using
        Return True
    End Function
#End Region


    ''' <summary>
    ''' Writes the index page. It uses the same encoding choice, folder check and head as the floor
    ''' page, then adds a bulleted list with one link per floor. It shows an error and returns False
    ''' when the folder is missing, and returns True after writing.
    ''' </summary>
    Private Function Map_HtmlIndexFile_Output(ByVal MapTitle As String, _
                                              ByVal HtmlFileName As String) As Boolean
        Dim fileName_Enc As String
        Dim stlye_Filename As String

        ' Same language-to-encoding rule as the floor page, and the charset meta tag below repeats
        ' the chosen name.
        Select Case set_lng
            Case 1
                fileName_Enc = "UTF-8"
            Case Else
                fileName_Enc = "Shift-JIS"
        End Select

        Dim floor As Integer
        Dim WriteString As String
        Dim Dir As String
        Dir = FileName_Directory_clip(HtmlFileName)
        If Not Dir Is Nothing Then
            If Directory.Exists(Dir) = False Then
                MessageBox.Show(Me.lng_text(Me.text_folder) & " [" & Dir & "] " & Me.lng_text(Me.text_is_none), Me.lng_text(Me.text_error), MessageBoxButtons.OK)
                Return False
            End If
        Else
            MessageBox.Show(Me.lng_text(Me.text_Specified_file_unknown), Me.lng_text(Me.text_error), MessageBoxButtons.OK)
            Return False
        End If

        ' Overwrites any existing index file in the chosen encoding. Errors are not caught here.
        Using hFile As StreamWriter = New StreamWriter(HtmlFileName, _
            False, _
            System.Text.Encoding.GetEncoding(fileName_Enc))

            WriteString = "<!DOCTYPE HTML PUBLIC "
            WriteString &= Chr(34)
            WriteString &= "-//W3C//DTD HTML 4.01 Transitional//EN"
            WriteString &= Chr(34)
            WriteString &= ">"
            hFile.WriteLine(WriteString)

            hFile.WriteLine("<HTML>")
            hFile.WriteLine("<HEAD>")

            WriteString = "<META http-equiv="
            WriteString &= Chr(34)
            WriteString &= "Content-Type"
            WriteString &= Chr(34)
            WriteString &= " content="
            WriteString &= Chr(34)
            WriteString &= "text/html; charset=" & fileName_Enc
            WriteString &= Chr(34)
            WriteString &= ">"
            hFile.WriteLine(WriteString)

            WriteString = "<META http-equiv="
            WriteString &= Chr(34)
            WriteString &= "Content-Style-Type"
            WriteString &= Chr(34)
            WriteString &= " content="
            WriteString &= Chr(34)
            WriteString &= "text/css"
            WriteString &= Chr(34)
            WriteString &= ">"

            hFile.WriteLine(WriteString)

            ' Same stylesheet choice as the floor page. The embedded block uses fixed font sizes
            ' whatever the custom font settings are, and adds link colours.
            If Me.Export_ExternalStyleSheet_BackUp = 0 Then
                WriteString = "<LINK rel="
                WriteString &= Chr(34)
                WriteString &= "stylesheet"
                WriteString &= Chr(34)
                WriteString &= " href="
                WriteString &= Chr(34)
                stlye_Filename = OutSideFilePath_FileName_clip(Me.Export_ExternalStyleSheet_FileName, "\html\")
                If stlye_Filename Is Nothing Then
                    WriteString = WriteString & Me.Export_ExternalStyleSheet_FileName
                Else
                    WriteString = WriteString & stlye_Filename
                End If
                WriteString &= Chr(34)
                WriteString &= " type="
                WriteString &= Chr(34)
                WriteString &= "text/css"
                WriteString &= Chr(34)
                WriteString &= ">"
                hFile.WriteLine(WriteString)

            Else
                WriteString = " <style type="
                WriteString &= Chr(34)
                WriteString = WriteString & "text/css"
                WriteString = WriteString & Chr(34)
                WriteString = WriteString & ">"
                hFile.WriteLine(WriteString)
                hFile.WriteLine("  <!--")
                hFile.WriteLine("    h3 { font-size:medium }")
                hFile.WriteLine("    ul li { font-size:small }")
                ' Scheme 0 gives black text on white, with dark grey links that turn black on
                ' hover. Scheme 1 gives white on black, with silver links that turn white on
                ' hover. Any other value writes no body or link rules.
                Select Case Me.Export_HtmlColor_BackUp
                    Case 0
                        hFile.WriteLine("    body {background-color:#fff; color:#000}")

                        hFile.WriteLine("    a{")
                        hFile.WriteLine("       color:#333333;")
                        hFile.WriteLine("       font-style:normal;")
                        hFile.WriteLine("       text-decoration:underline;")
                        hFile.WriteLine("    }")

                        hFile.WriteLine("    a:link {")
                        hFile.WriteLine("       color:#333333;")
                        hFile.WriteLine("       font-style:normal;")
                        hFile.WriteLine("       text-decoration:underline;")
                        hFile.WriteLine("    }")

                        hFile.WriteLine("    a:visited {")
                        hFile.WriteLine("       color:#333333;")
                        hFile.WriteLine("       text-decoration:underline;")
                        hFile.WriteLine("    }")

                        hFile.WriteLine("    a:hover {")
                        hFile.WriteLine("       color:Black;")
                        hFile.WriteLine("       font-style:normal;")
                        hFile.WriteLine("       text-decoration:underline;")
                        hFile.WriteLine("    }")
                    Case 1
                        hFile.WriteLine("    body {background-color:#000; color:#fff}")

                        hFile.WriteLine("    a{")
                        hFile.WriteLine("       color:Silver;")
                        hFile.WriteLine("       font-style:normal;")
                        hFile.WriteLine("       text-decoration:underline;")
                        hFile.WriteLine("    }")

                        hFile.WriteLine("    a:link {")
                        hFile.WriteLine("       color:Silver;")
                        hFile.WriteLine("       font-style:normal;")
                        hFile.WriteLine("       text-decoration:underline;")
                        hFile.WriteLine("    }")

                        hFile.WriteLine("    a:visited {")
                        hFile.WriteLine("       color:Silver;")
                        hFile.WriteLine("       text-decoration:underline;")
                        hFile.WriteLine("    }")

                        hFile.WriteLine("    a:hover {")
                        hFile.WriteLine("       color:White;")
                        hFile.WriteLine("       font-style:normal;")
                        hFile.WriteLine("       text-decoration:underline;")
                        hFile.WriteLine("    }")
                End Select

                hFile.WriteLine("  -->")
                hFile.WriteLine(" </style>")
            End If

            hFile.Write("<TITLE>")
            hFile.Write(MapTitle)
            hFile.Write("</TITLE>")
            hFile.Write(ControlChars.CrLf)

            hFile.WriteLine("</HEAD>")
            hFile.WriteLine("<BODY>")

            ' MapTitle serves as both the window title and the page heading.
            hFile.Write("<h3>")
            hFile.Write(MapTitle)
            hFile.Write("</h3>")
            hFile.Write(ControlChars.CrLf)

            hFile.WriteLine("<ul>")
            ' Floors run from 0 through map_max_floor inclusive, giving map_max_floor + 1 list
            ' items. Each link's target and text are whatever Create_HtmlFileName and
            ' Create_HtmlTitle return for that floor.
            For floor = 0 To (Me.map_max_floor)
                WriteString = "<li><a href="
                WriteString &= Chr(34)
                WriteString = WriteString & Create_HtmlFileName(floor)
                WriteString &= Chr(34)
                WriteString &= ">"
                WriteString = WriteString & Create_HtmlTitle(floor)
                WriteString = WriteString & "</a></li>"
                hFile.WriteLine(WriteString)
            Next

            hFile.WriteLine("</ul>")
            hFile.WriteLine("</BODY>")
            hFile.WriteLine("</HTML>")
            hFile.Close()

        End Using
        Return True
    End Function
End Class
