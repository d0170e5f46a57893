''' <summary>
''' Lets the user pick one of four export formats in a combo box, then sends the matching size and
''' 2D flags to ViewDisplayForm.ViewGrp_File_Output. The caller must open the dialog through the
''' ShowDialog overload, which clamps the requested position to the primary screen, or keeps -1 for
''' the default placement. The Load handler reads eight lines from a language file for the captions
''' and the four item names. It then preselects the item stored in MainForm.Export_ViewGrpTypeSw.
''' When the form is disposed, the current choice is written back to that field, so the next opening
''' starts from it.
''' </summary>
Public Class ViewGrpExportForm
    Private lng_text_max As Integer = 8
    Private lng_text(lng_text_max) As String
    Private text_title As Integer = 0
    Private text_Save As Integer = 1
    Private text_Close As Integer = 2
    Private text_label As Integer = 3
    Private text_menu1 As Integer = 4
    Private text_menu2 As Integer = 5
    Private text_menu3 As Integer = 6
    Private text_menu4 As Integer = 7
    Private FormX, FormY As Long
    ''' <summary>
    ''' Holds the four combo item names. Index 0 to 3 matches both the item order and the Select
    ''' Case in HDD_Save_Btn_Click.
    ''' </summary>
    Private Export_ViewGrpTypeSw_Name(3) As String
    Overloads Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal px As Long, ByVal py As Long) As System.Windows.Forms.DialogResult
        Dim rc As Rectangle
        'フォームの表示位置
        FormX = px
        FormY = py
        ' The bottom margin here is 20, not the 48 used by VersionInfoForm. For example, on a
        ' 1080-high screen with a 400-high form, the largest Y is 660.
        If FormX <> -1 Then
            rc = System.Windows.Forms.Screen.PrimaryScreen.Bounds
            If FormX > rc.Width - Me.Width - 8 Then FormX = rc.Width - Me.Width - 8
            If FormY > rc.Height - Me.Height - 20 Then FormY = rc.Height - Me.Height - 20
            If FormX < 0 Then FormX = 0
            If FormY < 0 Then FormY = 0
        End If
        Return MyBase.ShowDialog(Owner)
    End Function
    ''' <summary>
    ''' Runs on dispose rather than on close, so the saved index reflects the final selection
    ''' whichever button closed the form.
    ''' </summary>
    Private Sub ViewGrpExportForm_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        'フォームが閉じられた時、現在の設定を保存する
        MainForm.Export_ViewGrpTypeSw = WakuPrint_Export.SelectedIndex
    End Sub
    Private Function lng_text_Load() As Boolean
        Dim lng_flie As String
        Dim lng_set As Integer
        '言語
        lng_set = MainForm.set_lng
        If lng_set = 1 Then
            lng_flie = My.Application.Info.DirectoryPath & "\lng\ViewGrpExportForm_e.txt"
        Else
            lng_flie = My.Application.Info.DirectoryPath & "\lng\ViewGrpExportForm_j.txt"
        End If
        If System.IO.File.Exists(lng_flie) = False Then
            Return False
        End If
        Using lng_sr As New System.IO.StreamReader(lng_flie)
            Dim i As Integer
            Dim line As String
            ' The file must hold at least eight lines, in this order: title, save, close, label,
            ' then the four menu items. lng_text(8) is never filled.
            For i = 0 To lng_text_max - 1
                line = lng_sr.ReadLine
                If line Is Nothing Then Return False
                lng_text(i) = line
            Next
        End Using
        Return True
    End Function
    Private Sub ViewGrpExportForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        'フォームの表示位置
        If FormX <> -1 Then
            Me.Location = New Point(FormX, FormY)
        End If
        '言語ファイルの読み込み
        lng_text_Load()
        Me.Text = lng_text(text_title)
        HDD_Save_Btn.Text = lng_text(text_Save)
        btnCancel.Text = lng_text(text_Close)
        Label5.Text = lng_text(text_label)
        'WakuPrint_Export
        Export_ViewGrpTypeSw_Name(0) = lng_text(text_menu1)
        Export_ViewGrpTypeSw_Name(1) = lng_text(text_menu2)
        Export_ViewGrpTypeSw_Name(2) = lng_text(text_menu3)
        Export_ViewGrpTypeSw_Name(3) = lng_text(text_menu4)
        ' Clearing first keeps the combo at exactly four items.
        WakuPrint_Export.Items.Clear()
        Dim w As Integer
        For w = 0 To 3
            WakuPrint_Export.Items.Add(Export_ViewGrpTypeSw_Name(w) & "")
        Next
        WakuPrint_Export.DropDownStyle = ComboBoxStyle.DropDownList
        ' MainForm.Export_ViewGrpTypeSw must be 0-3. It selects the item at that index.
        WakuPrint_Export.SelectedIndex = MainForm.Export_ViewGrpTypeSw
    End Sub
    Private Sub HDD_Save_Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HDD_Save_Btn.Click
        Dim mode_2D As Boolean
        Dim mode_Size As Integer
        ' The index encodes two choices: mode_Size is index \ 2 and mode_2D is True for even
        ' indices. For example, index 3 gives size 1 and not 2D. If nothing is selected (-1),
        ' neither flag is set, so 0 and False are passed.
        Select Case WakuPrint_Export.SelectedIndex
            Case 0
                mode_Size = 0
                mode_2D = True
            Case 1
                mode_Size = 0
                mode_2D = False
            Case 2
                mode_Size = 1
                mode_2D = True
            Case 3
                mode_Size = 1
                mode_2D = False
        End Select
        'ファイルに出力
        ViewDisplayForm.ViewGrp_File_Output(mode_Size, mode_2D)
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing here does not export anything, but the Disposed handler still saves the current
        ' selection.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
