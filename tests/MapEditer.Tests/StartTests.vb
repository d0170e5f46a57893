''' <summary>
''' Checks that the main window, shown on the shared UI thread, is visible and takes its File menu
''' caption from lng/MainForm_j.txt.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensWithCaptionsFromLanguageFile()
        Dim lines = File.ReadAllLines(Path.Combine(AppDir, "lng", "MainForm_j.txt"))
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   Assert.True(f.Visible)
                   ' The form's text_menu_File field is the index of the caption's line in that
                   ' file.
                   Assert.Equal(lines(f.text_menu_File), f.ファイルToolStripMenuItem.Text)
               End Sub)
    End Sub
End Class
