' Loads the wall, object and space bitmaps that the view display draws, and builds small
' viewer-relative grids from the map data that the drawing code reads. ViewPartsType_Set picks an
' image folder from MainForm.ViewPartsType. It loads each wall part at several pixel sizes, using
' file names from MainForm.ViewPartsTypeFileName, then loads the object and space images with a
' 32-pixel fallback and keys out their transparent colour. Map_ViewData_Get copies walls, floor,
' space and object values around the viewer's position and facing from MainForm's map arrays into
' the View_mapdata_* grids, which have five rows and five columns (six for side walls), with the
' nearest row at the highest index. Both methods read MainForm state and write form fields, so
' their results reflect MainForm as it was at the time of the call.
Partial Public Class ViewDisplayForm
    Inherits Form

#Region "表示用パーツ設定"

    Private Sub ViewPartsType_Set()
        Dim FoladerName As String
        ' Parts types 1 to 9 map onto folders "002" to "010". Zero, negative values and anything
        ' above 9 fall back to "001"; for example, type 4 loads from "005".
        Select Case MainForm.ViewPartsType
            Case 1
                FoladerName = "002"
            Case 2
                FoladerName = "003"
            Case 3
                FoladerName = "004"
            Case 4
                FoladerName = "005"
            Case 5
                FoladerName = "006"
            Case 6
                FoladerName = "007"
            Case 7
                FoladerName = "008"
            Case 8
                FoladerName = "009"
            Case 9
                FoladerName = "010"
            Case Else
                FoladerName = "001"
        End Select


        Dim ViewDisplayImageFolderName As String
        ' The path ends in a slash so that a size subfolder and a file name can be appended to it;
        ' for example, type 1 gives the application directory followed by
        ' /image/view_display/002/.
        ViewDisplayImageFolderName = My.Application.Info.DirectoryPath & "/image/view_display/" & FoladerName.ToString & "/"

        ' The second index of ViewPartsTypeFileName selects the part, and the same part index is
        ' used at every size. The 256-pixel set loads only parts 0, 1, 4, 5, 7, 8, 10 and 11. None
        ' of the wall loads has a Try, so a missing or unreadable file throws out of this method.
        Viewkabe_img01_256 = New Bitmap(ViewDisplayImageFolderName & "256/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 0))
        Viewkabe_img02_256 = New Bitmap(ViewDisplayImageFolderName & "256/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 1)) 'ドアを256に変えた

        Viewkabe_img05_256 = New Bitmap(ViewDisplayImageFolderName & "256/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 4))
        Viewkabe_img06_256 = New Bitmap(ViewDisplayImageFolderName & "256/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 5))
        Viewkabe_img08_256 = New Bitmap(ViewDisplayImageFolderName & "256/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 7))
        Viewkabe_img09_256 = New Bitmap(ViewDisplayImageFolderName & "256/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 8))
        Viewkabe_img11_256 = New Bitmap(ViewDisplayImageFolderName & "256/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 10))
        Viewkabe_img12_256 = New Bitmap(ViewDisplayImageFolderName & "256/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 11))

        ' The 128-pixel set loads every part from 0 to 12 except part 3.
        Viewkabe_img01_128 = New Bitmap(ViewDisplayImageFolderName & "128/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 0))
        Viewkabe_img02_128 = New Bitmap(ViewDisplayImageFolderName & "128/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 1))
        Viewkabe_img03_128 = New Bitmap(ViewDisplayImageFolderName & "128/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 2))
        Viewkabe_img05_128 = New Bitmap(ViewDisplayImageFolderName & "128/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 4))
        Viewkabe_img06_128 = New Bitmap(ViewDisplayImageFolderName & "128/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 5))
        Viewkabe_img07_128 = New Bitmap(ViewDisplayImageFolderName & "128/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 6))
        Viewkabe_img08_128 = New Bitmap(ViewDisplayImageFolderName & "128/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 7))
        Viewkabe_img09_128 = New Bitmap(ViewDisplayImageFolderName & "128/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 8))
        Viewkabe_img10_128 = New Bitmap(ViewDisplayImageFolderName & "128/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 9))
        Viewkabe_img11_128 = New Bitmap(ViewDisplayImageFolderName & "128/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 10))
        Viewkabe_img12_128 = New Bitmap(ViewDisplayImageFolderName & "128/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 11))
        Viewkabe_img13_128 = New Bitmap(ViewDisplayImageFolderName & "128/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 12))

        ' The 64, 32 and 16 pixel sets each load all thirteen parts, 0 to 12.
        Viewkabe_img01_64 = New Bitmap(ViewDisplayImageFolderName & "64/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 0))
        Viewkabe_img02_64 = New Bitmap(ViewDisplayImageFolderName & "64/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 1))
        Viewkabe_img03_64 = New Bitmap(ViewDisplayImageFolderName & "64/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 2))
        Viewkabe_img04_64 = New Bitmap(ViewDisplayImageFolderName & "64/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 3))
        Viewkabe_img05_64 = New Bitmap(ViewDisplayImageFolderName & "64/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 4))
        Viewkabe_img06_64 = New Bitmap(ViewDisplayImageFolderName & "64/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 5))
        Viewkabe_img07_64 = New Bitmap(ViewDisplayImageFolderName & "64/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 6))
        Viewkabe_img08_64 = New Bitmap(ViewDisplayImageFolderName & "64/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 7))
        Viewkabe_img09_64 = New Bitmap(ViewDisplayImageFolderName & "64/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 8))
        Viewkabe_img10_64 = New Bitmap(ViewDisplayImageFolderName & "64/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 9))
        Viewkabe_img11_64 = New Bitmap(ViewDisplayImageFolderName & "64/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 10))
        Viewkabe_img12_64 = New Bitmap(ViewDisplayImageFolderName & "64/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 11))
        Viewkabe_img13_64 = New Bitmap(ViewDisplayImageFolderName & "64/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 12))

        Viewkabe_img01_32 = New Bitmap(ViewDisplayImageFolderName & "32/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 0))
        Viewkabe_img02_32 = New Bitmap(ViewDisplayImageFolderName & "32/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 1))
        Viewkabe_img03_32 = New Bitmap(ViewDisplayImageFolderName & "32/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 2))
        Viewkabe_img04_32 = New Bitmap(ViewDisplayImageFolderName & "32/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 3))
        Viewkabe_img05_32 = New Bitmap(ViewDisplayImageFolderName & "32/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 4))
        Viewkabe_img06_32 = New Bitmap(ViewDisplayImageFolderName & "32/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 5))
        Viewkabe_img07_32 = New Bitmap(ViewDisplayImageFolderName & "32/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 6))
        Viewkabe_img08_32 = New Bitmap(ViewDisplayImageFolderName & "32/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 7))
        Viewkabe_img09_32 = New Bitmap(ViewDisplayImageFolderName & "32/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 8))
        Viewkabe_img10_32 = New Bitmap(ViewDisplayImageFolderName & "32/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 9))
        Viewkabe_img11_32 = New Bitmap(ViewDisplayImageFolderName & "32/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 10))
        Viewkabe_img12_32 = New Bitmap(ViewDisplayImageFolderName & "32/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 11))
        Viewkabe_img13_32 = New Bitmap(ViewDisplayImageFolderName & "32/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 12))

        Viewkabe_img01_16 = New Bitmap(ViewDisplayImageFolderName & "16/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 0))
        Viewkabe_img02_16 = New Bitmap(ViewDisplayImageFolderName & "16/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 1))
        Viewkabe_img03_16 = New Bitmap(ViewDisplayImageFolderName & "16/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 2))
        Viewkabe_img04_16 = New Bitmap(ViewDisplayImageFolderName & "16/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 3))
        Viewkabe_img05_16 = New Bitmap(ViewDisplayImageFolderName & "16/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 4))
        Viewkabe_img06_16 = New Bitmap(ViewDisplayImageFolderName & "16/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 5))
        Viewkabe_img07_16 = New Bitmap(ViewDisplayImageFolderName & "16/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 6))
        Viewkabe_img08_16 = New Bitmap(ViewDisplayImageFolderName & "16/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 7))
        Viewkabe_img09_16 = New Bitmap(ViewDisplayImageFolderName & "16/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 8))
        Viewkabe_img10_16 = New Bitmap(ViewDisplayImageFolderName & "16/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 9))
        Viewkabe_img11_16 = New Bitmap(ViewDisplayImageFolderName & "16/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 10))
        Viewkabe_img12_16 = New Bitmap(ViewDisplayImageFolderName & "16/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 11))
        Viewkabe_img13_16 = New Bitmap(ViewDisplayImageFolderName & "16/" & MainForm.ViewPartsTypeFileName(MainForm.ViewPartsType, 12))

        ' This is reached only if every wall bitmap above has loaded, because any failed wall load
        ' leaves the method before this point.
        Map_ViewDisplay_BackImage_FileNameSet()

        ' Object and space images come from MainForm.PartsTypeFileName for the current PartsType,
        ' column 3 for objects and column 2 for spaces, and are stored outside the view-display
        ' folder. A failed load is caught and only recorded in the matching error flag. This
        ' method sets those flags but never clears them.
        Try
            View_object_img_16 = New Bitmap(My.Application.Info.DirectoryPath & "/image/object/" & MainForm.PartsTypeFileName(MainForm.PartsType, 3))
        Catch
            Object_16Err = True
        End Try
        Try
            ' The 32-pixel object image is looked for in a 32 subfolder. If it is missing but the
            ' 16-pixel file loaded, that plain file is loaded again as the 32-pixel image, so both
            ' fields hold a bitmap. Object_32Err still stays True in that case.
            View_object_img_32 = New Bitmap(My.Application.Info.DirectoryPath & "/image/object/32/" & MainForm.PartsTypeFileName(MainForm.PartsType, 3))
        Catch
            Object_32Err = True
            If Object_16Err = False Then
                View_object_img_32 = New Bitmap(My.Application.Info.DirectoryPath & "/image/object/" & MainForm.PartsTypeFileName(MainForm.PartsType, 3))
            End If
        End Try
        Try
            View_space_img_16 = New Bitmap(My.Application.Info.DirectoryPath & "/image/space/" & MainForm.PartsTypeFileName(MainForm.PartsType, 2))
        Catch
            space_16Err = True
        End Try
        ' Spaces use the same fallback as objects: first the 32 subfolder, then the plain column-2
        ' file, but only if the 16-pixel load succeeded.
        Try
            View_space_img_32 = New Bitmap(My.Application.Info.DirectoryPath & "/image/space/32/" & MainForm.PartsTypeFileName(MainForm.PartsType, 2))
        Catch
            space_32Err = True
            If space_16Err = False Then
                View_space_img_32 = New Bitmap(My.Application.Info.DirectoryPath & "/image/space/" & MainForm.PartsTypeFileName(MainForm.PartsType, 2))
            End If
        End Try


        ' DeepPink is the key colour in the wall images, and every pixel of exactly that colour
        ' becomes fully transparent so that walls can be layered. This list must follow the loads
        ' above, because calling it on a size and part not loaded in this call acts on whatever
        ' the field held before.
        Viewkabe_img01_256.MakeTransparent(Color.DeepPink)
        Viewkabe_img02_256.MakeTransparent(Color.DeepPink)
        Viewkabe_img05_256.MakeTransparent(Color.DeepPink)
        Viewkabe_img06_256.MakeTransparent(Color.DeepPink)
        Viewkabe_img08_256.MakeTransparent(Color.DeepPink)
        Viewkabe_img09_256.MakeTransparent(Color.DeepPink)
        Viewkabe_img11_256.MakeTransparent(Color.DeepPink)
        Viewkabe_img12_256.MakeTransparent(Color.DeepPink)

        Viewkabe_img01_128.MakeTransparent(Color.DeepPink)
        Viewkabe_img02_128.MakeTransparent(Color.DeepPink)
        Viewkabe_img03_128.MakeTransparent(Color.DeepPink)
        Viewkabe_img05_128.MakeTransparent(Color.DeepPink)
        Viewkabe_img06_128.MakeTransparent(Color.DeepPink)
        Viewkabe_img07_128.MakeTransparent(Color.DeepPink)
        Viewkabe_img08_128.MakeTransparent(Color.DeepPink)
        Viewkabe_img09_128.MakeTransparent(Color.DeepPink)
        Viewkabe_img10_128.MakeTransparent(Color.DeepPink)
        Viewkabe_img11_128.MakeTransparent(Color.DeepPink)
        Viewkabe_img12_128.MakeTransparent(Color.DeepPink)
        Viewkabe_img13_128.MakeTransparent(Color.DeepPink)

        Viewkabe_img01_64.MakeTransparent(Color.DeepPink)
        Viewkabe_img02_64.MakeTransparent(Color.DeepPink)
        Viewkabe_img03_64.MakeTransparent(Color.DeepPink)
        Viewkabe_img04_64.MakeTransparent(Color.DeepPink)
        Viewkabe_img05_64.MakeTransparent(Color.DeepPink)
        Viewkabe_img06_64.MakeTransparent(Color.DeepPink)
        Viewkabe_img07_64.MakeTransparent(Color.DeepPink)
        Viewkabe_img08_64.MakeTransparent(Color.DeepPink)
        Viewkabe_img09_64.MakeTransparent(Color.DeepPink)
        Viewkabe_img10_64.MakeTransparent(Color.DeepPink)
        Viewkabe_img11_64.MakeTransparent(Color.DeepPink)
        Viewkabe_img12_64.MakeTransparent(Color.DeepPink)
        Viewkabe_img13_64.MakeTransparent(Color.DeepPink)

        Viewkabe_img01_32.MakeTransparent(Color.DeepPink)
        Viewkabe_img02_32.MakeTransparent(Color.DeepPink)
        Viewkabe_img03_32.MakeTransparent(Color.DeepPink)
        Viewkabe_img04_32.MakeTransparent(Color.DeepPink)
        Viewkabe_img05_32.MakeTransparent(Color.DeepPink)
        Viewkabe_img06_32.MakeTransparent(Color.DeepPink)
        Viewkabe_img07_32.MakeTransparent(Color.DeepPink)
        Viewkabe_img08_32.MakeTransparent(Color.DeepPink)
        Viewkabe_img09_32.MakeTransparent(Color.DeepPink)
        Viewkabe_img10_32.MakeTransparent(Color.DeepPink)
        Viewkabe_img11_32.MakeTransparent(Color.DeepPink)
        Viewkabe_img12_32.MakeTransparent(Color.DeepPink)
        Viewkabe_img13_32.MakeTransparent(Color.DeepPink)

        Viewkabe_img01_16.MakeTransparent(Color.DeepPink)
        Viewkabe_img02_16.MakeTransparent(Color.DeepPink)
        Viewkabe_img03_16.MakeTransparent(Color.DeepPink)
        Viewkabe_img04_16.MakeTransparent(Color.DeepPink)
        Viewkabe_img05_16.MakeTransparent(Color.DeepPink)
        Viewkabe_img06_16.MakeTransparent(Color.DeepPink)
        Viewkabe_img07_16.MakeTransparent(Color.DeepPink)
        Viewkabe_img08_16.MakeTransparent(Color.DeepPink)
        Viewkabe_img09_16.MakeTransparent(Color.DeepPink)
        Viewkabe_img10_16.MakeTransparent(Color.DeepPink)
        Viewkabe_img11_16.MakeTransparent(Color.DeepPink)
        Viewkabe_img12_16.MakeTransparent(Color.DeepPink)
        Viewkabe_img13_16.MakeTransparent(Color.DeepPink)

        ' These calls use the parameterless overload, which lets GDI+ choose the transparent
        ' colour instead of DeepPink. MessageMark_img and FocusMark_img are not loaded here, so
        ' they must already hold bitmaps before this method runs.
        View_object_img_16.MakeTransparent()
        View_object_img_32.MakeTransparent()
        View_space_img_16.MakeTransparent()
        View_space_img_32.MakeTransparent()
        MessageMark_img.MakeTransparent()
        FocusMark_img.MakeTransparent()
    End Sub

    '表示用データの取得(このサブにて、こちら側を向いている壁だけの情報を集め、表示用マップデータを作る)
    Private Sub Map_ViewData_Get()
        ' OX is the forward distance of the row being filled, starting at 0 for the viewer's own
        ' row. OY is reused, first as the wrap amount and later as the column index.
        Dim OX As Integer = 0
        Dim OY As Integer
        ' Every view cell is reset to Nothing (the element type's default) first, so unused rows,
        ' rows past the view depth and off-map cells never keep data from the previous call. The
        ' side-wall grid has six columns because five cells in a row have six side boundaries.
        For i As Integer = 0 To 4
            For j As Integer = 0 To 5
                View_mapdata_kabe_tate(i, j) = Nothing
            Next
        Next
        For i As Integer = 0 To 4
            For j As Integer = 0 To 4
                View_mapdata_kabe_yoko(i, j) = Nothing
                View_mapdata_yuka(i, j) = Nothing
                View_mapdata_Space(i, j) = Nothing
                View_mapdata_Object(i, j) = Nothing
            Next
        Next

        ' An X position of 9999 is treated as no position: the grids stay cleared and nothing is
        ' copied.
        If MainForm.NowPos_X = 9999 Then
            Exit Sub
        End If

        Dim MapRouteCheck As Integer
        ' The view depth is clamped to between 1 and 5 rows.
        Dim Okuyuki As Integer = MainForm.ViewDisplay_Okuyuki
        If Okuyuki > 5 Then Okuyuki = 5
        If Okuyuki < 1 Then Okuyuki = 1
        ' The row being filled is 5 - BigSize, and BigSize grows by one per row, so rows fill
        ' downward toward index 0. With BigSizeSw on, filling starts at row 3 and row 4 stays
        ' empty. Depth is then capped at 4 so the last row index never drops below 0; for example,
        ' depth 4 with BigSize 2 fills rows 3, 2, 1 and 0.
        Dim BigSize As Integer
        If MainForm.ViewDisplay_BigSizeSw = 0 Then
            BigSize = 1
        Else
            BigSize = 2
            If Okuyuki > 4 Then Okuyuki = 4
        End If
        ' Each pass of this loop fills one view row, and Okuyuki counts the rows still to fill.
        Do While Okuyuki > 0
            ' ViewDisp_i walks the lateral offsets from -2 up to ViewDisp_j (2), giving view
            ' columns 0 to 4 through OY = 2 + ViewDisp_i.
            Dim ViewDisp_i As Integer = -2
            Dim ViewDisp_j As Integer = 2
            Dim ChkX, ChkY As Integer
            Dim ChkOK As Boolean
            Dim ViewDisp_loop As Boolean = True
            Do While ViewDisp_loop = True
                ChkX = View_Pos_X
                ChkY = View_Pos_Y
                ' This turns the viewer-relative offset (ViewDisp_i to the side, OX ahead) into
                ' map coordinates. Ahead is toward smaller Y for facing 0, larger X for 1, smaller
                ' X for 2 and larger Y for 3, with the sign of the lateral offset flipped as
                ' needed. For example, facing 0 at (10, 10) with OX = 1 and ViewDisp_i = -2 checks
                ' (8, 9). Any other facing value adds no offset.
                Select Case View_Pos_Muki
                    Case 0
                        ChkX = ChkX + ViewDisp_i
                        ChkY = ChkY - OX
                    Case 1
                        ChkX = ChkX + OX
                        ChkY = ChkY + ViewDisp_i
                    Case 2
                        ChkX = ChkX - OX
                        ChkY = ChkY - ViewDisp_i
                    Case 3
                        ChkX = ChkX - ViewDisp_i
                        ChkY = ChkY + OX
                End Select
                ' ChkOK True means the cell lies off the map; it is skipped and its view cells
                ' stay cleared. On a looping map, each coordinate is instead wrapped once by the
                ' map size; for example, with map_max_x = 19, X = -1 becomes 19 and X = 21 becomes
                ' 1.
                ChkOK = False
                If ChkX < 0 Then
                    If View_mapLoopType = True Then
                        OY = MainForm.map_max_x + 1
                        ChkX = ChkX + OY
                    Else
                        ChkOK = True
                    End If
                End If
                If ChkX > MainForm.map_max_x Then
                    If View_mapLoopType = True Then
                        ChkX = ChkX - MainForm.map_max_x - 1
                    Else
                        ChkOK = True
                    End If
                End If
                If ChkY < 0 Then
                    If View_mapLoopType = True Then
                        OY = MainForm.map_max_y + 1
                        ChkY = ChkY + OY
                    Else
                        ChkOK = True
                    End If
                End If
                If ChkY > MainForm.map_max_y Then
                    If View_mapLoopType = True Then
                        ChkY = ChkY - MainForm.map_max_y - 1
                    Else
                        ChkOK = True
                    End If
                End If

                ' The map's tate and yoko walls are rotated into view walls. View tate at OY and
                ' OY + 1 are the cell's left and right sides as the viewer sees them, and view
                ' yoko is the cell's far edge, the wall that faces the viewer. Reading tate(y, x)
                ' as the low-X edge and yoko(y, x) as the low-Y edge, every facing is consistent:
                ' facings 1 and 2 swap tate and yoko, and the +1 neighbour supplies the high edge.
                ' Reads at ChkX + 1 or ChkY + 1 need map arrays that extend one past map_max on
                ' that axis.
                If ChkOK = False Then
                    OY = 2 + ViewDisp_i
                    Select Case View_Pos_Muki
                        Case 0
                            View_mapdata_kabe_tate(5 - BigSize, OY) = MainForm.mapdata_kabe_tate(View_Pos_Floor, ChkY, ChkX)
                            View_mapdata_kabe_yoko(5 - BigSize, OY) = MainForm.mapdata_kabe_yoko(View_Pos_Floor, ChkY, ChkX)
                            View_mapdata_kabe_tate(5 - BigSize, OY + 1) = MainForm.mapdata_kabe_tate(View_Pos_Floor, ChkY, ChkX + 1)
                        Case 1
                            View_mapdata_kabe_tate(5 - BigSize, OY) = MainForm.mapdata_kabe_yoko(View_Pos_Floor, ChkY, ChkX)
                            View_mapdata_kabe_yoko(5 - BigSize, OY) = MainForm.mapdata_kabe_tate(View_Pos_Floor, ChkY, ChkX + 1)
                            View_mapdata_kabe_tate(5 - BigSize, OY + 1) = MainForm.mapdata_kabe_yoko(View_Pos_Floor, ChkY + 1, ChkX)
                        Case 2
                            View_mapdata_kabe_tate(5 - BigSize, OY) = MainForm.mapdata_kabe_yoko(View_Pos_Floor, ChkY + 1, ChkX)
                            View_mapdata_kabe_yoko(5 - BigSize, OY) = MainForm.mapdata_kabe_tate(View_Pos_Floor, ChkY, ChkX)
                            View_mapdata_kabe_tate(5 - BigSize, OY + 1) = MainForm.mapdata_kabe_yoko(View_Pos_Floor, ChkY, ChkX)
                        Case 3
                            View_mapdata_kabe_tate(5 - BigSize, OY) = MainForm.mapdata_kabe_tate(View_Pos_Floor, ChkY, ChkX + 1)
                            View_mapdata_kabe_yoko(5 - BigSize, OY) = MainForm.mapdata_kabe_yoko(View_Pos_Floor, ChkY + 1, ChkX)
                            View_mapdata_kabe_tate(5 - BigSize, OY + 1) = MainForm.mapdata_kabe_tate(View_Pos_Floor, ChkY, ChkX)
                    End Select

                    ' Each wall value is passed through a check before it is stored, and the
                    ' side-wall check also receives the lateral offset. The right side at OY + 1
                    ' is overwritten on the next pass by the next column's left side and checked
                    ' then, so it is checked here only for the rightmost column, where ViewDisp_i
                    ' equals 2.
                    MapRouteCheck = View_mapdata_kabe_tate(5 - BigSize, OY)
                    View_mapdata_kabe_tate(5 - BigSize, OY) = Map_ViewData_Get_KanbanChk_tate(MapRouteCheck, ViewDisp_i)
                    MapRouteCheck = View_mapdata_kabe_yoko(5 - BigSize, OY)
                    View_mapdata_kabe_yoko(5 - BigSize, OY) = Map_ViewData_Get_KanbanChk_yoko(MapRouteCheck)
                    If ViewDisp_i = ViewDisp_j Then
                        MapRouteCheck = View_mapdata_kabe_tate(5 - BigSize, OY + 1)
                        View_mapdata_kabe_tate(5 - BigSize, OY + 1) = Map_ViewData_Get_KanbanChk_tate(MapRouteCheck, ViewDisp_i)
                    End If

                    ' Floor values above MainForm.MapType_PlusNum are shown as 0; for example,
                    ' with MapType_PlusNum 10, a stored 12 displays as floor 0.
                    View_mapdata_yuka(5 - BigSize, OY) = MainForm.mapdata_yuka(View_Pos_Floor, ChkY, ChkX)
                    If View_mapdata_yuka(5 - BigSize, OY) > MainForm.MapType_PlusNum Then
                        View_mapdata_yuka(5 - BigSize, OY) = 0
                    End If
                    ' Space and object values are copied unchanged into the same row and column as
                    ' the floor.
                    View_mapdata_Space(5 - BigSize, OY) = MainForm.mapdata_Space(View_Pos_Floor, ChkY, ChkX)
                    View_mapdata_Object(5 - BigSize, OY) = MainForm.mapdata_Object(View_Pos_Floor, ChkY, ChkX)
                End If

                ViewDisp_i += 1
                If ViewDisp_i > ViewDisp_j Then
                    ViewDisp_loop = False
                End If
            Loop
            ' Next, the loop moves one cell further ahead on the map and one view row closer to
            ' index 0.
            OX += 1
            BigSize += 1
            Okuyuki -= 1
        Loop
    End Sub
#End Region

End Class
