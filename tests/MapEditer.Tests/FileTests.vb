Imports System.Reflection

''' <summary>Answers Mono's file dialogs (SaveFileDialog, OpenFileDialog) as the user does.</summary>
Friend Module FileDialogs
    ''' <summary>
    ''' Looks the field up on the runtime type and then on each base type in turn, because GetField
    ''' with these flags does not return private fields declared on a base class. When no class in
    ''' the chain has the field, MissingFieldException names the runtime type, so a renamed field
    ''' fails the test loudly instead of yielding Nothing.
    ''' </summary>
    Private Function Field(target As Object, name As String) As Object
        Dim t = target.GetType()
        While t IsNot Nothing
            Dim fi = t.GetField(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            If fi IsNot Nothing Then Return fi.GetValue(target)
            t = t.BaseType
        End While
        Throw New MissingFieldException(target.GetType().Name, name)
    End Function

    ''' <summary>
    ''' While action runs, answers each file dialog that shows by typing the next of paths into its
    ''' file name box (Nothing keeps the name offered) and pressing Open/Save. Returns the dialogs'
    ''' titles, in order.
    ''' </summary>
    Public Function AnswerFileDialogs(action As Action, ParamArray paths() As String) As List(Of String)
        ' titles also counts the dialogs answered so far. Its Count picks the next entry of paths,
        ' and once it reaches paths.Length the handler stops answering, so an extra dialog is left
        ' for the caller to notice.
        Dim titles As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread. The modal loop inside ShowDialog keeps
        ' pumping messages, so the handler runs while action is still blocked in the dialog. It
        ' polls every 50 ms.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   If titles.Count >= paths.Length Then Return
                                   ' Only a visible modal form whose runtime type is named
                                   ' DialogForm is taken. The form's non-public owner field leads
                                   ' back to the FileDialog, and any other DialogForm is skipped
                                   ' by the TryCast below.
                                   Dim f = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso x.GetType().Name = "DialogForm")
                                   If f Is Nothing Then Return
                                   Dim dialog = TryCast(Field(f, "owner"), FileDialog)
                                   If dialog Is Nothing Then Return
                                   ' The title is recorded before answering, so Count - 1 is the
                                   ' index of this dialog's path. For example, the second dialog
                                   ' makes Count 2 and takes paths(1).
                                   titles.Add(f.Text)
                                   ' A Nothing entry leaves the name the dialog already offers.
                                   ' Otherwise the combo box text is replaced, as typing into it
                                   ' would do.
                                   If paths(titles.Count - 1) IsNot Nothing Then CType(Field(dialog, "fileNameComboBox"), ComboBox).Text = paths(titles.Count - 1)
                                   ' Pressing the button lets the dialog read the name and close
                                   ' itself through its own code.
                                   CType(Field(dialog, "openSaveButton"), Button).PerformClick()
                               End Sub
        ' The timer must start before action, because action does not return until every dialog it
        ' opens has closed.
        timer.Start()
        Try
            action()
        Finally
            ' Disposing the timer in Finally stops it even when action throws, so it cannot answer
            ' dialogs that a later test opens on the same thread.
            timer.Dispose()
        End Try
        ' When fewer dialogs showed than paths were given, the list is shorter. Callers compare it
        ' with the exact list of titles they expect.
        Return titles
    End Function
End Module

''' <summary>
''' Tests that write into new folders under MapData, as the user makes them in the file dialog;
''' xunit disposes each test's instance afterwards, which deletes them.
''' </summary>
Public MustInherit Class WritesFolders
    Implements IDisposable
    ''' <summary>
    ''' Folders made by this instance, and only those, are removed in Dispose.
    ''' </summary>
    Private ReadOnly Made As New List(Of String)

    Protected Function NewFolder() As String
        ' The name is "sub" followed by the first eight hex digits of a GUID in N format (32
        ' digits, no hyphens). Each call therefore gets its own folder, and tests do not share
        ' files.
        Dim dir = Path.Combine(AppDir, "MapData", "sub" & Guid.NewGuid().ToString("N").Substring(0, 8))
        ' CreateDirectory also creates MapData when it is missing.
        Directory.CreateDirectory(dir)
        Made.Add(dir)
        Return dir
    End Function

    ''' <summary>
    ''' Deletes each folder recursively, together with the maps and linked files the program saved
    ''' into it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each folder In Made
            Directory.Delete(folder, True)
        Next
    End Sub
End Class

''' <summary>File menu: New, Open, Save, Save as, damaged and missing maps, and the settings written at exit.</summary>
Public Class FileTests
    Inherits WritesFolders
    ''' <summary>
    ''' Loaded once, when the class is first used. The form's text_... fields are indexes into these
    ''' lines, so an expected message is built as Lines(f.text_x) and stays right whatever the
    ''' wording is.
    ''' </summary>
    Private Shared ReadOnly Lines As String() = IO.File.ReadAllLines(Path.Combine(AppDir, "lng", "MainForm_j.txt"))

    ''' <summary>Walls, floors, spaces, objects, texts and messages on three floors, and the map and floor names.</summary>
    Friend Shared Sub FillMap(f As MainForm)
        ' Every value written here differs from a new map's, so MapState changes. The same loop
        ' covers floors 0, 1 and the last floor.
        f.MapName = "試しの迷宮"
        ' When map_max_floor is 1, floor 1 is visited twice and simply gets the same values again.
        For Each fl In {0, 1, f.map_max_floor}
            f.FloorName(fl) = "B" & (fl + 1) & "F"
            ' The value depends on fl, so a load that mixed up floors would change MapState. For
            ' the last floor, 1 + map_max_floor must still fit in a Byte.
            f.mapdata_kabe_tate(fl, 2, 3) = CByte(1 + fl)
            f.mapdata_kabe_tate(fl, f.map_max_y, f.map_max_x) = 2 ' edge rows and columns repeat on loop maps: not used
            f.mapdata_kabe_yoko(fl, 4, 5) = CByte(2 + fl)
            f.mapdata_kabe_yoko(fl, f.map_max_y, 0) = 1
            f.mapdata_yuka(fl, 1, 1) = CByte(3 + fl)
            f.mapdata_Space(fl, 6, 2) = 1
            ' Mod binds tighter than +, so the value is 1 on even floors and 2 on odd ones.
            f.mapdata_Object(fl, 7, 8) = CByte(1 + fl Mod 2)
            f.mapdata_moji(fl, 3, 3) = "宝" & fl
            ' The text of slot 0 holds a CRLF, so a save and load must carry a line break inside a
            ' message.
            f.MessageDataXY(fl, 0, 0) = 3 : f.MessageDataXY(fl, 0, 1) = 4 : f.MessageData(fl, 0) = "扉がある" & vbCrLf & "階" & fl
            ' Slot 1 sits at x 9, y 0, a cell on the top row.
            f.MessageDataXY(fl, 1, 0) = 9 : f.MessageDataXY(fl, 1, 1) = 0 : f.MessageData(fl, 1) = "罠"
        Next
        ' With DataChange_chk set, New and Exit treat the map as changed and ask before discarding
        ' it.
        f.DataChange_chk = True
        f.new_map_chk = False
    End Sub

    ''' <summary>Everything a .map file holds, as text, to compare two maps.</summary>
    Friend Shared Function MapState(f As MainForm) As String
        ' MapState captures everything compared after a save, load or clear as one string. A
        ' single Assert.Equal then covers every array, and xunit shows where two maps differ.
        Dim sb As New Text.StringBuilder
        sb.AppendLine($"{f.MapName}|{f.map_max_floor}|{f.map_max_x}|{f.map_max_y}")
        ' The map's linked file name is a non-public field, so it is read through Ui.Invoke. Only
        ' floors up to map_max_floor are joined, so unused slots of Floor_OutsideFile_Name never
        ' affect the result.
        sb.AppendLine($"linked {Ui.Invoke(f, "Map_OutsideFile_Name")}|{String.Join("|", f.Floor_OutsideFile_Name.Take(f.map_max_floor + 1))}")
        For fl = 0 To f.map_max_floor
            sb.AppendLine("floor " & fl & " " & f.FloorName(fl))
            ' Wall arrays have one more row or column than the cells, so both loops run to max +
            ' 1. Vertical walls (tate) are written for y up to map_max_y, horizontal walls (yoko)
            ' for x up to map_max_x, and cell layers only inside both maxima. The extra row y =
            ' map_max_y + 1, for example, adds yoko values only.
            For y = 0 To f.map_max_y + 1
                For x = 0 To f.map_max_x + 1
                    If y <= f.map_max_y Then sb.Append(f.mapdata_kabe_tate(fl, y, x)).Append(","c)
                    If x <= f.map_max_x Then sb.Append(f.mapdata_kabe_yoko(fl, y, x)).Append(","c)
                    If y <= f.map_max_y AndAlso x <= f.map_max_x Then
                        sb.Append($"{f.mapdata_yuka(fl, y, x)},{f.mapdata_Space(fl, y, x)},{f.mapdata_Object(fl, y, x)},{f.mapdata_moji(fl, y, x)};")
                    End If
                Next
                ' Each y becomes one text line, so a difference points to the row it is in.
                sb.AppendLine()
            Next
            For i = 0 To f.MessageDataMax
                ' 9999 in the x coordinate marks a free slot. Only used slots enter the snapshot,
                ' with their slot number, position and text.
                If f.MessageDataXY(fl, i, 0) <> 9999 Then sb.AppendLine($"msg {i} {f.MessageDataXY(fl, i, 0)},{f.MessageDataXY(fl, i, 1)} {f.MessageData(fl, i)}")
            Next
        Next
        Return sb.ToString()
    End Function

    Private Shared Function FileName(f As MainForm) As String
        ' now_FileName is not public, so it is read through Ui.Invoke.
        Return CStr(Ui.Invoke(f, "now_FileName"))
    End Function

    <Fact>
    Public Sub NewClearsTheMap()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   ' The blank snapshot is taken right after NewMap. FillMap must then change it,
                   ' or the final comparison would prove nothing.
                   Dim blank = MapState(f)
                   FillMap(f)
                   Assert.NotEqual(blank, MapState(f))
                   ' The Yes answer goes to the one box that New shows while DataChange_chk is
                   ' set. Its text is two lines of the language file joined by a blank line.
                   Dim texts = Ui.AnswerBoxes(DialogResult.Yes, Sub() f.新規作成ToolStripMenuItem.PerformClick())
                   Assert.Equal({Lines(f.text_map_data_changed) & vbCrLf & vbCrLf & Lines(f.text_discard_current_data)}, texts)
                   Assert.Equal(blank, MapState(f))
                   Assert.False(f.DataChange_chk)
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveAsAndOpenRoundTripAtSlashPath()
        ' The path is joined with "/" and not with Path.Combine, so saving and opening are
        ' exercised on a forward-slash path.
        Dim file = NewFolder() & "/x.map"
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Try
                       FillMap(f)
                       ' Linked files in the program's folder are kept relative to it.
                       Dim notes = Path.GetDirectoryName(file) & "/notes.txt"
                       ' The linked file must exist in the same folder as the map. The folder is
                       ' deleted in Dispose together with the map.
                       IO.File.WriteAllText(notes, "memo")
                       ' Map_OutsideFile_Name is not public, so it is set by reflection. The floor
                       ' link is a public array and is set directly.
                       GetType(MainForm).GetField("Map_OutsideFile_Name", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, notes)
                       f.Floor_OutsideFile_Name(1) = notes
                       ' The snapshot includes the linked names. The reopened map must therefore
                       ' give the same absolute paths back, whatever form the file stores them in.
                       Dim saved = MapState(f)
                       ' Exactly one file dialog is expected, answered with the new path.
                       Dim titles = FileDialogs.AnswerFileDialogs(Sub() f.名前を付けて保存AToolStripMenuItem.PerformClick(), file)
                       Assert.Equal({Lines(f.text_Save_mapdata)}, titles)
                       Assert.True(IO.File.Exists(file))
                       Assert.Equal(file, FileName(f))
                       ' After saving, the window title ends with the file name alone in brackets.
                       Assert.Equal(Lines(f.text_Title) & " - [x.map]", f.Text)
                       Assert.False(f.DataChange_chk)

                       ' The result of NewMap is not kept. f is the same form, now cleared, and
                       ' that is why the next assertion can see the difference.
                       Ui.NewMap()
                       Assert.NotEqual(saved, MapState(f))
                       ' Opening goes through the menu item and its file dialog, answered with the
                       ' file just saved.
                       titles = FileDialogs.AnswerFileDialogs(Sub() f.マップデータを開くToolStripMenuItem.PerformClick(), file)
                       Assert.Equal({Lines(f.text_Open_mapdata)}, titles)
                       Assert.Equal(saved, MapState(f))
                       Assert.Equal(file, FileName(f))
                       Assert.Equal(Lines(f.text_Title) & " - [x.map]", f.Text)
                   Finally
                       Ui.NewMap() ' no file name is left for paper.ini at exit
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesTheKnownFileWithoutDialogAndOtherwiseAsksForOne()
        Dim dir = NewFolder()
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Try
                       FillMap(f)
                       ' No file yet: Save asks like Save as.
                       Dim titles = FileDialogs.AnswerFileDialogs(Sub() f.マップデータを保存SToolStripMenuItem.PerformClick(), dir & "/first.map")
                       Assert.Equal({Lines(f.text_Save_mapdata)}, titles)
                       Assert.Equal(dir & "/first.map", FileName(f))

                       ' A known file: Save overwrites it and shows no dialog.
                       f.mapdata_yuka(1, 5, 5) = 4
                       f.DataChange_chk = True
                       ' other.map is offered in case a dialog shows. The empty title list and the
                       ' absent file both prove that Save wrote first.map without asking.
                       titles = FileDialogs.AnswerFileDialogs(Sub() f.マップデータを保存SToolStripMenuItem.PerformClick(), dir & "/other.map")
                       Assert.Empty(titles)
                       Assert.False(IO.File.Exists(dir & "/other.map"))
                       Assert.False(f.DataChange_chk)
                       ' The snapshot is taken after Save. Reloading first.map must reproduce it,
                       ' including the floor value written just before Save.
                       Dim saved = MapState(f)
                       Ui.NewMap()
                       ' MapData_Load returns True when the file was read as a map.
                       Assert.True(f.MapData_Load(dir & "/first.map"))
                       Assert.Equal(4, f.mapdata_yuka(1, 5, 5))
                       Assert.Equal(saved, MapState(f))
                   Finally
                       Ui.NewMap()
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub DamagedOrMissingMapShowsMessageAndKeepsTheMap()
        Dim dir = NewFolder()
        Dim good = dir & "/good.map"
        Ui.Run(Sub()
                   Dim f = Ui.NewMap()
                   Try
                       FillMap(f)
                       ' MapData_Save writes the map directly, without any dialog. Its lines
                       ' become the material for the damaged copies.
                       Assert.True(f.MapData_Save(good))
                       Dim rows = IO.File.ReadAllLines(good)
                       ' The garbage file holds a NUL and a 255 character between text lines, so
                       ' it is not a map in any section.
                       IO.File.WriteAllText(dir & "/garbage.map", "PNG" & vbCrLf & Chr(0) & Chr(255) & "not a map" & vbCrLf)
                       ' Cut inside the wall rows.
                       IO.File.WriteAllLines(dir & "/cut.map", rows.Take(rows.ToList().IndexOf("[MapData]") + 5))
                       ' An older file with no text rows, cut off after its MapOutsideFile line.
                       Dim textStart = rows.ToList().FindIndex(Function(r) r.EndsWith(","))
                       IO.File.WriteAllLines(dir & "/old-cut.map", rows.Take(textStart).Concat({"MapOutsideFile = Non"}))

                       ' Opening the good file first sets the file name, the window title and the
                       ' map that each failed open must leave alone.
                       Assert.True(FileDialogs.AnswerFileDialogs(Sub() f.マップデータを開くToolStripMenuItem.PerformClick(), good).Count = 1)
                       Dim before = MapState(f)
                       Dim title = f.Text
                       For Each bad In {"garbage.map", "cut.map", "old-cut.map"}
                           ' AnswerBoxes wraps the file dialog answer, so the box that appears
                           ' after the dialog closes is collected. Exactly one box is expected,
                           ' with the damaged-map text.
                           Dim texts = Ui.AnswerBoxes(DialogResult.OK,
                               Sub() FileDialogs.AnswerFileDialogs(Sub() f.マップデータを開くToolStripMenuItem.PerformClick(), dir & "/" & bad))
                           Assert.Equal({Lines(f.text_mapdata_corrupted)}, texts)
                           Assert.Equal(before, MapState(f))
                           Assert.Equal(good, FileName(f))
                           Assert.Equal(title, f.Text)
                       Next

                       ' A missing map: the one remembered from the last session, loaded at start.
                       Dim missing = dir & "/gone.map"
                       ' The start-up switches and path are saved, so the Finally below restores
                       ' them even if an assertion fails.
                       Dim keep = {f.EditerStart_MapLoadSw, f.EditerStart_MapLoadSw2}
                       Dim keepPath = f.EditerStart_MapPath
                       Try
                           ' These settings make AutoMapLoad try to load the missing path, as it
                           ' would for the map remembered at start.
                           f.EditerStart_MapLoadSw = True : f.EditerStart_MapLoadSw2 = False : f.EditerStart_MapPath = missing
                           ' AutoMapLoad is not public and is called through Ui.Invoke. Its one
                           ' box is answered OK.
                           Dim texts = Ui.AnswerBoxes(DialogResult.OK, Sub() Ui.Invoke(f, "AutoMapLoad"))
                           ' The message puts the path between " [" and a CRLF, then "] ", and
                           ' then the second text.
                           Assert.Equal({Lines(f.text_file) & " [" & missing & vbCrLf & "] " & Lines(f.text_is_none)}, texts)
                       Finally
                           f.EditerStart_MapLoadSw = keep(0) : f.EditerStart_MapLoadSw2 = keep(1) : f.EditerStart_MapPath = keepPath
                       End Try
                       ' The failed start-up load leaves the map and the file name as the good
                       ' file set them.
                       Assert.Equal(before, MapState(f))
                       Assert.Equal(good, FileName(f))
                   Finally
                       Ui.NewMap()
                   End Try
               End Sub)
    End Sub

    ''' <summary>Keeps a file of the program's folder as it was (or absent) across action.</summary>
    Friend Shared Sub KeepFile(file As String, action As Action)
        ' The file's bytes are read before action. Afterwards they are written back, or the file
        ' is deleted when it did not exist, so whatever action saves never outlives the test.
        Dim had = IO.File.Exists(file)
        Dim bytes = If(had, IO.File.ReadAllBytes(file), Nothing)
        Try
            action()
        Finally
            If had Then IO.File.WriteAllBytes(file, bytes) Else IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub SettingsWrittenAtExitAreReadAtNextStart()
        ' paper.ini and prof.txt are both wrapped in KeepFile, so the settings written here
        ' replace neither file for good.
        Dim ini = Path.Combine(AppDir, "paper.ini")
        Dim prof = Path.Combine(AppDir, "lng", "prof.txt")
        Dim map = NewFolder() & "/last.map"
        KeepFile(ini, Sub() KeepFile(prof, Sub() Ui.Run(
            Sub()
                Dim f = Ui.NewMap()
                ' picked holds the current index of each of the four combo boxes. It is used both
                ' to choose a different entry and to restore the original one.
                Dim combos = {f.PartsSizeList, f.PartsTypeList, f.MessagePopUp_Sw, f.KeyPanel_Sw}
                Dim picked = combos.Select(Function(c) c.SelectedIndex).ToArray()
                ' MessagePopUpSw is not public and is read through Ui.Invoke. The fifth item, the
                ' start path, is checked again after the Finally.
                Dim before = (f.MapPartsSize, f.PartsType, Ui.Invoke(f, "MessagePopUpSw"), f.Key_Panel_Sw, f.EditerStart_MapPath)
                Try
                    ' Another entry of each list: parts size, parts type, message pop-up, key panel.
                    Dim other = picked.Select(Function(i) If(i = 1, 0, 1)).ToArray()
                    For i = 0 To combos.Length - 1
                        Ui.Pick(combos(i), other(i))
                    Next
                    ' chosen is read from the form's fields after Ui.Pick, so it holds what the
                    ' handlers stored and not just the combo indexes.
                    Dim chosen = (f.MapPartsSize, f.PartsType, Ui.Invoke(f, "MessagePopUpSw"), f.Key_Panel_Sw)
                    Assert.NotEqual((before.Item1, before.Item2, before.Item3, before.Item4), chosen)
                    ' Save as sets the file name, and Inifile_Save is expected to record it as the
                    ' map to load at start.
                    FileDialogs.AnswerFileDialogs(Sub() f.名前を付けて保存AToolStripMenuItem.PerformClick(), map)
                    Assert.Equal(map, FileName(f))
                    ' set_lng is expected to go into prof.txt through prof_Save and to come back
                    ' through prof_Load.
                    f.set_lng = 1

                    ' What the program does when its window is disposed at exit.
                    Assert.True(f.prof_Save())
                    Assert.True(f.Inifile_Save())

                    ' The settings are put back to their old values in memory. The loads below can
                    ' then prove they read the files and did not just keep what was there.
                    f.set_lng = 0
                    Ui.NewMap()
                    For i = 0 To combos.Length - 1
                        Ui.Pick(combos(i), picked(i))
                    Next
                    ' This confirms the reset took effect, so the later equality with chosen
                    ' really comes from Inifile_Load.
                    Assert.Equal(before.Item1, f.MapPartsSize)

                    ' What the next start reads.
                    Assert.True(f.prof_Load())
                    Assert.Equal(1, f.set_lng)
                    ' set_lng is reset between the two loads, so Inifile_Load cannot depend on the
                    ' value prof_Load just gave.
                    f.set_lng = 0
                    Assert.True(f.Inifile_Load())
                    Assert.Equal(chosen, (f.MapPartsSize, f.PartsType, Ui.Invoke(f, "MessagePopUpSw"), f.Key_Panel_Sw))
                    Assert.Equal(map, f.EditerStart_MapPath)
                Finally
                    ' The Finally restores the language, combos, start path and map even after a
                    ' failed assertion. The check after it confirms that the whole tuple is back.
                    f.set_lng = 0
                    For i = 0 To combos.Length - 1
                        Ui.Pick(combos(i), picked(i))
                    Next
                    f.EditerStart_MapPath = before.Item5
                    Ui.NewMap()
                End Try
                Assert.Equal(before, (f.MapPartsSize, f.PartsType, Ui.Invoke(f, "MessagePopUpSw"), f.Key_Panel_Sw, f.EditerStart_MapPath))
            End Sub)))
    End Sub

    <Fact>
    Public Sub ExitWithUnsavedChangesAsksAndNoKeepsTheEditorOpen()
        Dim ini = Path.Combine(AppDir, "paper.ini")
        KeepFile(ini, Sub() Ui.Run(
            Sub()
                Dim f = Ui.NewMap()
                ' The ini file is deleted first, so its absence afterwards proves that the
                ' settings written at exit were not written.
                IO.File.Delete(ini)
                FillMap(f)
                ' Answering No to the one box keeps the editor open and the window undisposed.
                Dim texts = Ui.AnswerBoxes(DialogResult.No, Sub() f.終了XToolStripMenuItem.PerformClick())
                Assert.Equal({Lines(f.text_map_data_changed) & vbCrLf & vbCrLf & Lines(f.text_without_saving)}, texts)
                Assert.True(f.Visible)
                Assert.False(f.IsDisposed)
                Assert.False(IO.File.Exists(ini))
                ' The map is cleared, so its pending change does not make a later test's exit ask
                ' again.
                Ui.NewMap()
            End Sub))
    End Sub

    <Fact>
    Public Sub FileNameHelpersCutAtEitherSeparator()
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' The directory part keeps its trailing separator, for either "/" or "\".
                   Assert.Equal("/home/u/maps/", f.FileName_Directory_clip("/home/u/maps/a.map"))
                   Assert.Equal("a.map", f.FileName_Filename_clip("/home/u/maps/a.map"))
                   Assert.Equal("C:\Maps\", f.FileName_Directory_clip("C:\Maps\a.map"))
                   Assert.Equal("a.map", f.FileName_Filename_clip("C:\Maps\a.map"))
                   ' With mixed separators, the cut is made at the last one of either kind.
                   Assert.Equal("b.map", f.FileName_Filename_clip("C:\Maps/sub\b.map"))
                   ' A name without any separator has no directory part, and Nothing is returned.
                   Assert.Null(f.FileName_Directory_clip("a.map"))
               End Sub)
    End Sub
End Class
