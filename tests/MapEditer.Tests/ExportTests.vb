Imports System.Drawing.Imaging
Imports System.Text.RegularExpressions

''' <summary>
''' The export dialog (File > Export and the export button of a selected area), the browser views
''' and the parts sheets, with the file paths they use under Mono.
''' </summary>
Public Class ExportTests
    Inherits WritesFolders
    ''' <summary>
    ''' Expected dialog titles and message texts come from this file: each f.text_* field is used as
    ''' an index into its lines, and the file is read once for the whole class.
    ''' </summary>
    Private Shared ReadOnly Lines As String() = File.ReadAllLines(Path.Combine(AppDir, "lng", "MainForm_j.txt"))

    ''' <summary>The export types of the dialog, in its list: HTML, BMP, PNG, message text.</summary>
    Private Enum ExportType
        ''' <summary>
        ''' Each value is the row index handed to Ui.Pick on the dialog's type list, so the order
        ''' here must follow the dialog's list.
        ''' </summary>
        Html = 0
        Bmp = 1
        Png = 2
        Messages = 3
    End Enum

    ''' <summary>
    ''' Opens the export dialog with open, picks the type and the floors, lets setup choose more,
    ''' presses Save, answers the file dialog with file, and closes the dialog. Returns the file
    ''' dialogs' titles.
    ''' </summary>
    Private Shared Function Export(open As Action, type As ExportType, allFloors As Boolean, file As String,
                                   Optional setup As Action(Of FileExportForm) = Nothing) As List(Of String)
        Dim titles As New List(Of String)
        Ui.Answer(Of FileExportForm)(Sub(d)
                                         Try
                                             Ui.Pick(d.Type_Export, type)
                                             ' The floor choice is picked only when the list
                                             ' offers one: with more than one entry, index 0 means
                                             ' all floors and index 1 the current floor or area.
                                             If d.AllOrSelectArea_Export.Items.Count > 1 Then Ui.Pick(d.AllOrSelectArea_Export, If(allFloors, 0, 1))
                                             ' Setup runs after the type and floors are picked and
                                             ' before Save, so it sees and can change the options
                                             ' as they stand for that type.
                                             setup?.Invoke(d)
                                             ' The Save click raises the file dialogs; each is
                                             ' answered with file, and their titles are collected
                                             ' so callers can check which save dialog appeared.
                                             titles = FileDialogs.AnswerFileDialogs(Sub() d.HDD_Save_Btn.PerformClick(), file)
                                         Finally
                                             ' Cancel sits in Finally so the modal dialog is
                                             ' closed even when a pick or an assertion inside
                                             ' throws.
                                             d.btnCancel.PerformClick()
                                         End Try
                                     End Sub, open)
        Return titles
    End Function

    Private Shared Sub AssertPicture(file As String, format As ImageFormat)
        Assert.True(IO.File.Exists(file), file & " is missing")
        Using img = Image.FromFile(file)
            ' Checks the encoded format through RawFormat rather than the extension, so a PNG
            ' written under a .bmp name would fail.
            Assert.Equal(format.Guid, img.RawFormat.Guid)
        End Using
    End Sub

    ''' <summary>Every picture and page a written page links lies beside it; returns the names it links.</summary>
    Friend Shared Function AssertLinksBeside(page As String) As List(Of String)
        Assert.True(IO.File.Exists(page), page & " is missing")
        ' Pages are read as Shift JIS, the encoding the exporter's pages are checked in throughout
        ' this class.
        Dim html = IO.File.ReadAllText(page, Text.Encoding.GetEncoding("shift_jis"))
        ' Collects the double-quoted value of every img src and a href, in document order and with
        ' repeats; single-quoted or unquoted attributes and LINK tags are not matched.
        Dim names = Regex.Matches(html, "(?:<img src|<a href)=""([^""]*)""", RegexOptions.IgnoreCase).Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToList()
        Assert.NotEmpty(names)
        For Each name In names
            ' No slash or backslash means every link is a bare file name, resolved against the
            ' page's own folder on the next line.
            Assert.DoesNotContain("/", name)
            Assert.DoesNotContain("\", name)
            Assert.True(IO.File.Exists(Path.Combine(Path.GetDirectoryName(page), name)), name & " linked from " & page & " is missing")
        Next
        Return names
    End Function

    <Fact>
    Public Sub ExportsPicturesOfTheCurrentFloorAndOfAllFloors()
        Dim dir = NewFolder()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   FileTests.FillMap(f)
                   Dim open As Action = Sub() f.ExportMenu.PerformClick()
                   ' Floors are numbered from 0, so the count is the highest index plus one.
                   Dim floors = f.map_max_floor + 1

                   ' A current-floor export shows exactly one file dialog, and its title must be
                   ' the current-floor line of the language file.
                   Assert.Equal({Lines(f.text_Savemapimagecurrentfloor)}, Export(open, ExportType.Bmp, False, dir & "/cur.bmp"))
                   AssertPicture(dir & "/cur.bmp", ImageFormat.Bmp)
                   Assert.Equal({Lines(f.text_Savemapimagecurrentfloor)}, Export(open, ExportType.Png, False, dir & "/cur.png"))
                   AssertPicture(dir & "/cur.png", ImageFormat.Png)

                   ' All floors: the first floor keeps the chosen name, the others get their number.
                   Assert.Equal({Lines(f.text_Savemapimageallfloor)}, Export(open, ExportType.Bmp, True, dir & "/all.bmp"))
                   Assert.Equal({Lines(f.text_Savemapimageallfloor)}, Export(open, ExportType.Png, True, dir & "/all.png"))
                   AssertPicture(dir & "/all.bmp", ImageFormat.Bmp)
                   AssertPicture(dir & "/all.png", ImageFormat.Png)
                   ' The first floor keeps the chosen name, and floors 2 to floors add their
                   ' number before the extension; with 3 floors, for example, that is all.bmp,
                   ' all2.bmp and all3.bmp.
                   For n = 2 To floors
                       AssertPicture(dir & "/all" & n & ".bmp", ImageFormat.Bmp)
                       AssertPicture(dir & "/all" & n & ".png", ImageFormat.Png)
                   Next
                   ' There are two current-floor pictures plus one BMP and one PNG per floor; with
                   ' 3 floors that is 2 + 6 = 8, so any stray file in the folder fails the test.
                   Assert.Equal(2 + 2 * floors, Directory.GetFiles(dir).Length)
                   Ui.NewMap()
               End Sub)
    End Sub

    <Fact>
    Public Sub HtmlExportWritesPagesAndThePicturesTheyLinkBesideEachOther()
        Dim dir = NewFolder()
        Dim one = NewFolder()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   ' Saves the HTML output switch and frame setting for Finally; the frame value
                   ' is kept as a Boolean, so it comes back as 1 or 0.
                   Dim keep = {f.ViewGrp_HtmlOutPutSw, CBool(f.ViewGrp_HtmlOutPutWaku)}
                   Try
                       FileTests.FillMap(f)
                       ' The current position on the second floor, seen in the 3D view: its picture goes with that page.
                       f.NowPos_X = 3 : f.NowPos_Y = 4 : f.NowPos_Floor = 1 : f.NowPos_Muki = 0 : f.NowPos_PrintSw = True
                       ' Opens the 3D view; ViewDisplayForm_Sw records that it is open, and the
                       ' next line checks it.
                       f.ViewDisplayOpen.PerformClick()
                       Assert.True(f.ViewDisplayForm_Sw)
                       Dim open As Action = Sub() f.ExportMenu.PerformClick()

                       ' All-floor HTML export with the first view-picture choice; the top page
                       ' map.html is expected to link one page per floor.
                       Dim titles = Export(open, ExportType.Html, True, dir & "/map.html", Sub(d) Ui.Pick(d.ViewGrp_Sw, 0))
                       Assert.Equal({Lines(f.text_SaveallfloorHTML)}, titles)
                       Dim pages = AssertLinksBeside(dir & "/map.html")
                       ' Floor pages are numbered from 1 and padded to two digits; with 3 floors
                       ' they are map01.html, map02.html and map03.html, in that order.
                       Assert.Equal(Enumerable.Range(1, f.map_max_floor + 1).Select(Function(n) "map" & n.ToString("00") & ".html"), pages)
                       For Each page In pages
                           Dim pictures = AssertLinksBeside(Path.Combine(dir, page))
                           ' Each floor page links a picture with its own base name, such as
                           ' map01.png for map01.html.
                           Assert.Contains(page.Replace(".html", ".png"), pictures)
                           ' The current position is on floor index 1, so map02.html must link the
                           ' view picture and every other page must not; comparing the two
                           ' Booleans checks both cases.
                           Assert.Equal(page = "map02.html", pictures.Contains("map_nowpos_view.png"))
                       Next
                       AssertPicture(dir & "/map_nowpos_view.png", ImageFormat.Png)

                       ' The second floor shown: its page and its picture, numbered without padding.
                       f.now_floor = 1
                       ' A separate folder keeps the all-floor files out of this check; the second
                       ' view-picture choice is picked for the current floor, which is index 1.
                       titles = Export(open, ExportType.Html, False, one & "/floor.html", Sub(d) Ui.Pick(d.ViewGrp_Sw, 1))
                       Assert.Equal({Lines(f.text_SavecurrentfloorHTML)}, titles)
                       ' A single-page export numbers its picture from 1 without padding,
                       ' floor2.png, and names the view picture after the page as
                       ' floor_nowpos_view.png.
                       Assert.Equal({"floor2.png", "floor_nowpos_view.png"}, AssertLinksBeside(one & "/floor.html"))
                       AssertPicture(one & "/floor2.png", ImageFormat.Png)
                   Finally
                       ' The 3D window is closed only if still open, and the assertion after End
                       ' Try checks that the flag cleared.
                       If f.ViewDisplayForm_Sw Then Global.MapEditer.My.MyProject.Forms.ViewDisplayForm.Close()
                       f.now_floor = 0
                       f.ViewGrp_HtmlOutPutSw = keep(0) : f.ViewGrp_HtmlOutPutWaku = If(keep(1), 1, 0)
                       Ui.NewMap()
                   End Try
                   Assert.False(f.ViewDisplayForm_Sw)
               End Sub)
    End Sub

    <Fact>
    Public Sub HtmlPageInTheHtmlFolderLinksItsStyleSheetByName()
        Dim html = Path.Combine(AppDir, "html")
        ' A random eight-character name avoids clashing with files already in the html folder and
        ' lets cleanup delete everything starting with it.
        Dim name = "s" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim sheet = html & "/" & name & ".css"
        Dim page = html & "/" & name & ".html"
        IO.File.WriteAllText(sheet, "body { color: #333; }")
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   ' Both style-sheet settings are saved because the dialog writes the chosen
                   ' sheet back to the form, as the assertion on its file name shows.
                   Dim keep = (f.Export_ExternalStyleSheet_BackUp, f.Export_ExternalStyleSheet_FileName)
                   Try
                       Dim shown As String = Nothing
                       Export(Sub() f.ExportMenu.PerformClick(), ExportType.Html, False, page,
                              Sub(d)
                                  Ui.Pick(d.ExternalStyleSheet_Export, 0)
                                  ' The open button raises its own file dialog, answered with the
                                  ' full path of the sheet written above.
                                  FileDialogs.AnswerFileDialogs(Sub() d.ExternalStyleSheet_FileName_OpenBtn.PerformClick(), sheet)
                                  ' Read while the dialog is still open, before Export's Finally
                                  ' cancels it.
                                  shown = d.ExternalStyleSheet_FileName_Export.Text
                              End Sub)
                       ' The box shows only the file name, while the form keeps the full path.
                       Assert.Equal(name & ".css", shown)
                       Assert.Equal(sheet, f.Export_ExternalStyleSheet_FileName)
                       Dim written = IO.File.ReadAllText(page, Text.Encoding.GetEncoding("shift_jis"))
                       ' Page and sheet share the html folder, so the href is the bare file name;
                       ' the tag is matched exactly, including its upper-case LINK.
                       Assert.Contains("<LINK rel=""stylesheet"" href=""" & name & ".css"" type=""text/css"">", written)
                       AssertLinksBeside(page)
                   Finally
                       f.Export_ExternalStyleSheet_BackUp = keep.Item1
                       f.Export_ExternalStyleSheet_FileName = keep.Item2
                       Ui.NewMap()
                   End Try
               End Sub)
        ' Removes the sheet, the page and any pictures written with the random prefix, after
        ' Ui.Run has finished.
        For Each made In Directory.GetFiles(html, name & "*")
            IO.File.Delete(made)
        Next
    End Sub

    <Fact>
    Public Sub MapsPicturesAndPagesSavedInTheOfferedFolderLandThereUnderTheOfferedNames()
        ' offered is never assigned, so every save dialog below is answered with Nothing, and the
        ' assertions check the folder and names the program itself proposes.
        Dim name = "u" & Guid.NewGuid().ToString("N").Substring(0, 8), offered As String = Nothing
        Dim mapData = Path.Combine(AppDir, "MapData"), html = Path.Combine(AppDir, "html")
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Try
                       FileTests.FillMap(f)
                       f.MapName = name
                       ' The map is saved under the random name and then reopened from name.map,
                       ' so the map name and the MapData folder come from a loaded file.
                       FileDialogs.AnswerFileDialogs(Sub() f.名前を付けて保存AToolStripMenuItem.PerformClick(), name)
                       Ui.NewMap()
                       FileDialogs.AnswerFileDialogs(Sub() f.マップデータを開くToolStripMenuItem.PerformClick(), name & ".map")
                       Assert.True(File.Exists(mapData & "/" & name & ".map"))
                       Assert.Equal(name, f.MapName)

                       Dim open As Action = Sub() f.ExportMenu.PerformClick()
                       Export(open, ExportType.Png, False, offered)
                       ' The proposed current-floor picture is the map name, a space and the first
                       ' floor's name, such as "<name> <floor name>.png" in MapData.
                       AssertPicture(mapData & "/" & name & " " & f.FloorName(0) & ".png", ImageFormat.Png)
                       Export(open, ExportType.Bmp, True, offered)
                       ' For all floors, the first picture takes the bare map name and the second
                       ' adds 2, as in the all-floor test.
                       AssertPicture(mapData & "/" & name & ".bmp", ImageFormat.Bmp)
                       AssertPicture(mapData & "/" & name & "2.bmp", ImageFormat.Bmp)
                       Export(open, ExportType.Html, False, offered)
                       ' HTML goes to the html folder rather than MapData, and its single picture
                       ' is numbered from 1.
                       Assert.Equal({name & "1.png"}, AssertLinksBeside(html & "/" & name & ".html"))

                       ' The 3D window's picture, without its frame.
                       f.NowPos_X = 3 : f.NowPos_Y = 4 : f.NowPos_Floor = 0 : f.NowPos_PrintSw = True
                       f.ViewDisplayOpen.PerformClick()
                       ' The 3D window's file output opens ViewGrpExportForm, answered like Export
                       ' but without type or floor picks.
                       Ui.Answer(Of ViewGrpExportForm)(Sub(d)
                                                           Try
                                                               d.WakuPrint_Export.SelectedIndex = 3
                                                               FileDialogs.AnswerFileDialogs(Sub() d.HDD_Save_Btn.PerformClick(), offered)
                                                           Finally
                                                               d.btnCancel.PerformClick()
                                                           End Try
                                                       End Sub, Sub() Global.MapEditer.My.MyProject.Forms.ViewDisplayForm.ファイル出力ToolStripMenuItem.PerformClick())
                       ' The view picture uses the same proposed name with the View_ prefix.
                       AssertPicture(mapData & "/View_" & name & " " & f.FloorName(0) & ".png", ImageFormat.Png)
                   Finally
                       If f.ViewDisplayForm_Sw Then Global.MapEditer.My.MyProject.Forms.ViewDisplayForm.Close()
                       Ui.NewMap()
                   End Try
               End Sub)
        ' MapData files are matched with the name anywhere, which catches the View_ prefix; html
        ' files are matched by prefix.
        For Each made In Directory.GetFiles(mapData, "*" & name & "*").Concat(Directory.GetFiles(html, name & "*"))
            IO.File.Delete(made)
        Next
    End Sub

    <Fact>
    Public Sub ExportsMessagesAndMapDataAsText()
        Dim dir = NewFolder()
        Dim sjis = Text.Encoding.GetEncoding("shift_jis")
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   FileTests.FillMap(f)
                   Dim open As Action = Sub() f.ExportMenu.PerformClick()

                   Assert.Equal({Lines(f.text_SaveMessageData)}, Export(open, ExportType.Messages, True, dir & "/all.txt"))
                   Dim all = IO.File.ReadAllText(dir & "/all.txt", sjis)
                   ' The all-floor text carries a marker for each floor index from 0 up to the
                   ' last, so the first, second and last are checked.
                   Assert.Contains("階0", all)
                   Assert.Contains("階1", all)
                   Assert.Contains("階" & f.map_max_floor, all)

                   Export(open, ExportType.Messages, False, dir & "/now.txt")
                   Dim now = IO.File.ReadAllText(dir & "/now.txt", sjis)
                   ' Current floor is 0, so its marker appears and floor 1's does not.
                   Assert.Contains("階0", now)
                   Assert.DoesNotContain("階1", now)

                   ' Centred coordinates: each floor is written with its own centre correction, as when it is shown.
                   For fl = 0 To f.map_max_floor : f.Floor_XY_Type(fl) = 5 : Next
                   f.FloorCenterCorrection(1, 0) = 2
                   ' FloorChange_After applies floor 1's settings as when it is shown, and one.txt
                   ' then holds floor 1's messages only.
                   f.now_floor = 1 : f.FloorChange_After(False)
                   Export(open, ExportType.Messages, False, dir & "/one.txt")
                   f.now_floor = 0 : f.FloorChange_After(False)
                   Export(open, ExportType.Messages, True, dir & "/centred.txt")
                   Dim centred = IO.File.ReadAllText(dir & "/centred.txt", sjis)
                   ' Lines containing ", " are treated as coordinate lines; each must appear
                   ' unchanged in the all-floor file, which shows floor 1 was written with its own
                   ' correction even though floor 0 was current.
                   For Each line In IO.File.ReadAllLines(dir & "/one.txt", sjis).Where(Function(l) l.Contains(", "))
                       Assert.Contains(line, centred)
                   Next

                   ' The map's shape, from the dialog's own button.
                   Dim titles As List(Of String) = Nothing
                   ' The map-shape button has its own Answer, with no type pick, since it raises
                   ' its own file dialog.
                   Ui.Answer(Of FileExportForm)(Sub(d)
                                                    Try
                                                        titles = FileDialogs.AnswerFileDialogs(Sub() d.MapDataExp_btn.PerformClick(), dir & "/shape.txt")
                                                    Finally
                                                        d.btnCancel.PerformClick()
                                                    End Try
                                                End Sub, open)
                   Assert.Single(titles)
                   Dim shape = IO.File.ReadAllLines(dir & "/shape.txt")
                   ' The shape file starts with the map name line and ends with the [FloorBottom]
                   ' section header.
                   Assert.Equal("MapName = " & f.MapName, shape(0))
                   Assert.Contains("[MapData]", shape)
                   Assert.Equal("[FloorBottom]", shape.Last())
                   Ui.NewMap()
               End Sub)
    End Sub

    <Fact>
    Public Sub ExportButtonOfASelectedAreaExportsThatArea()
        Dim dir = NewFolder()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   FileTests.FillMap(f)
                   ' Mode 1 selects an area; the two clicks give the corners, cells (2, 3) and (6,
                   ' 5).
                   Ui.SelectMode(f, 1)
                   Ui.ClickMap(f, Ui.CellPoint(f, 2, 3))
                   Ui.ClickMap(f, Ui.CellPoint(f, 6, 5))
                   ' The area bounds are read through Ui.Invoke by member name and must match the
                   ' clicked cells.
                   Dim area = {"now_Start_X", "now_Start_Y", "now_End_X", "now_End_Y"}.Select(Function(n) CInt(Ui.Invoke(f, n))).ToArray()
                   Assert.Equal({2, 3, 6, 5}, area)
                   ' The area's own export button is raised, and picking index 1 of MapArea_Export
                   ' exports the selected area; the save title is still the current-floor one.
                   Assert.Equal({Lines(f.text_Savemapimagecurrentfloor)}, Export(Sub() Ui.Raise(f.ExportBtn, "Click"), ExportType.Png, False, dir & "/area.png",
                                                                                 Sub(d) Ui.Pick(d.MapArea_Export, 1)))
                   AssertPicture(dir & "/area.png", ImageFormat.Png)
                   Dim size = f.Export_MapPartsSize
                   Using img = Image.FromFile(dir & "/area.png")
                       ' Columns 2 to 6 give 5 cells and rows 3 to 5 give 3, plus a margin of 20
                       ' or 24 and 20 more; at size 16 the picture is 5 × 16 + 20 + 20 = 120 wide
                       ' and 3 × 16 + 40 = 88 high.
                       Assert.Equal(5 * size + If(size = 16, 20, 24) + 20, img.Width)
                       Assert.Equal(3 * size + If(size = 16, 20, 24) + 20, img.Height)
                   End Using
                   Ui.NewMap()
               End Sub)
    End Sub

    <Fact>
    Public Sub EveryPartsTypeAndSizeLoadsItsSheets()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   ' Saves both list positions so Finally can leave the parts selection as it was.
                   Dim keep = {f.PartsTypeList.SelectedIndex, f.PartsSizeList.SelectedIndex}
                   Try
                       Assert.True(f.PartsTypeList.Items.Count >= 6)
                       For t = 0 To f.PartsTypeList.Items.Count - 1
                           Ui.Pick(f.PartsTypeList, t)
                           ' Size list indices 0, 1 and 2 stand for 16, 24 and 32 pixels, as the
                           ' next line maps them.
                           For s = 0 To 2
                               Ui.Pick(f.PartsSizeList, s)
                               Dim size = {16, 24, 32}(s)
                               Assert.Equal({t, size}, {f.PartsType, f.MapPartsSize})
                               ' The sheets of that size are loaded: 17 wall and 16 floor cells a row.
                               Assert.Equal({17 * size, 16 * size}, {f.kabe_img.Width, f.yuka_img.Width})
                           Next
                       Next
                   Finally
                       Ui.Pick(f.PartsTypeList, keep(0))
                       Ui.Pick(f.PartsSizeList, keep(1))
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub BrowserViewsWriteTheirPagesAndPicturesIntoTemp()
        Dim temp = Path.Combine(AppDir, "temp")
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   FileTests.FillMap(f)
                   ' Old map_* files are removed first, so every page found below was written by
                   ' this run.
                   For Each old In Directory.GetFiles(temp, "map_*")
                       IO.File.Delete(old)
                   Next
                   ' Handing the page to a browser comes after the files are written; with no
                   ' browser the program says so.
                   Dim texts = Ui.AnswerBoxes(DialogResult.OK, Sub() f.全てのフロアをブラウザで表示ToolStripMenuItem.PerformClick())
                   ' Either no message box appears, or exactly one with the missing-browser text;
                   ' the joined texts become the failure message.
                   Assert.True(texts.Count = 0 OrElse texts.SequenceEqual({Lines(f.text_map_htmlmissing)}), String.Join("/", texts))
                   Dim pages = AssertLinksBeside(Path.Combine(temp, "map_html.html"))
                   ' The top page links one page per floor.
                   Assert.Equal(f.map_max_floor + 1, pages.Count)
                   For Each page In pages
                       AssertLinksBeside(Path.Combine(temp, page))
                   Next

                   texts = Ui.AnswerBoxes(DialogResult.OK, Sub() f.現在のフロアをブラウザで表示ToolStripMenuItem.PerformClick())
                   Assert.True(texts.Count = 0 OrElse texts.SequenceEqual({Lines(f.text_map_htmlmissing)}), String.Join("/", texts))
                   ' The current-floor view rewrites map_html.html, which then links only
                   ' map_html1.png for floor 0.
                   Assert.Equal({"map_html1.png"}, AssertLinksBeside(Path.Combine(temp, "map_html.html")))
                   Ui.NewMap()
               End Sub)
    End Sub
End Class
