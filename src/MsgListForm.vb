''' <summary>
''' Shows, as a modal dialog, the messages stored at one map cell on MainForm's current floor, and
''' lets the user open one, delete one or ask to add another. ShowDialog records the cell and the
''' clamped window position. The Load event reads captions from a language file and builds the list
''' through MessageList_set. That method keeps two parallel arrays mapping each list row to its
''' message slot. The result tells the caller what was chosen: Yes with OLD_Message_Index and
''' OLD_Message set, OK for a new message, or Cancel. The window size is read from MainForm on show
''' and written back on close.
''' </summary>
Public Class MsgListForm
    '// 文字列定義
    Dim lng_text_max As Integer = 9
    Dim lng_text(lng_text_max) As String

    ''' <summary>
    ''' Each text_ value is the zero-based line number of its caption in the language file.
    ''' </summary>
    Dim text_msg_value As Integer = 0
    Dim text_delete As Integer = 1
    Dim text_new As Integer = 2
    Dim text_open As Integer = 3
    Dim text_close As Integer = 4

    Dim text_no_add As Integer = 5
    Dim text_kakunin As Integer = 6
    Dim text_delete_q As Integer = 7
    Dim text_sakujo As Integer = 8

    ''' <summary>
    ''' FormX of -1 leaves the form's location unchanged.
    ''' </summary>
    Dim FormX As Long, FormY As Long
    Dim MapX As Long
    Dim MapY As Long

    ''' <summary>
    ''' Row k of MsgListBox maps to slot List_MessageData_Index(k) with text List_MessageData(k);
    ''' unused rows hold -1 and "".
    ''' </summary>
    Dim List_MessageData_Index(MainForm.MessageDataMax) As Integer
    Dim List_MessageData(MainForm.MessageDataMax) As String

    Public Overloads Function ShowDialog(ByVal Owner As IWin32Window, ByVal Msg As String, ByVal px As Long, ByVal py As Long, ByVal PosX As Long, ByVal PosY As Long) As DialogResult
        Me.Text = Msg

        MapX = PosX
        MapY = PosY

        ' The size is set before clamping, so Me.Width and Me.Height below use the final size.
        Me.Size = New Size(MainForm.InputMsgListForm_size_w, MainForm.InputMsgListForm_size_h)

        If MainForm.SetFontSw > 0 Then
            Me.MsgListBox.Font = New System.Drawing.Font(MainForm.set_MsgFont, MainForm.set_MsgFontSize, FontStyle.Regular)
        End If
        FormX = px
        FormY = py
        If FormX <> -1 Then
            Dim RectDeskTop As Rectangle = Screen.PrimaryScreen.Bounds
            ' With a 1920-wide screen, a 400-wide form and px 1700, FormX becomes 1920 - 400 - 8 =
            ' 1512; the vertical margin is 48.
            If FormX > RectDeskTop.Width - Me.Width - 8 Then FormX = RectDeskTop.Width - Me.Width - 8
            If FormY > RectDeskTop.Height - Me.Height - 16 * 3 Then FormY = RectDeskTop.Height - Me.Height - 16 * 3
            If FormX < 0 Then FormX = 0
            If FormY < 0 Then FormY = 0
        End If
        ' Load runs inside this call, so every field it reads must already be set.
        Return MyBase.ShowDialog(Owner)
    End Function

    Private Function lng_text_Load() As Boolean
        Dim fn As String
        Dim na As Integer

        ' set_lng 1 picks the _e file; any other value picks the _j file.
        Select Case MainForm.set_lng
            Case 1
                fn = My.Application.Info.DirectoryPath & "\lng\MsgListForm_e.txt"
            Case Else
                fn = My.Application.Info.DirectoryPath & "\lng\MsgListForm_j.txt"
        End Select
        ' The result is False for a missing file or fewer than 9 lines, but Load ignores it, so
        ' captions that were not read stay unset.
        If IO.File.Exists(fn) = False Then
            Return False
        Else
            Using fs As New System.IO.StreamReader(fn)
                For na = 0 To lng_text_max - 1
                    'ファイルを一行ずつ読み込む
                    Dim line As String = fs.ReadLine
                    If line Is Nothing Then
                        Return False
                    End If
                    lng_text(na) = line
                Next na
            End Using
        End If
        Return True
    End Function

    Private Sub MsgListForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call lng_text_Load()

        Label1.Text = lng_text(text_msg_value)

        btnDelete.Text = lng_text(text_delete)
        btnOK.Text = lng_text(text_new)
        btnOpen.Text = lng_text(text_open)
        btnCancel.Text = lng_text(text_close)

        ' The location is applied in Load, using the coordinates already clamped in ShowDialog.
        If FormX <> -1 Then Me.Location = New Point(FormX, FormY)
        Call set_btnPos()

        Call MessageList_set()
    End Sub

    Private Sub MessageList_set()
        Dim na As Integer, total As Integer, tx As String, sw As Integer
        Dim msgCnt As Integer

        msgCnt = MainForm.MessageDataMax

        MsgListBox.Items.Clear()
        total = MsgListBox.Items.Count()

        ' Both arrays are reset over all MessageDataMax + 1 slots, so rows from an earlier build,
        ' such as before a delete, do not linger.
        For na = 0 To msgCnt
            List_MessageData_Index(na) = -1 : List_MessageData(na) = ""
        Next na

        sw = 0
        ' Matching slots are packed into rows in slot order. sw is incremented before the label is
        ' built, so the third match is row 2 but is shown as "(3) text".
        For na = 0 To msgCnt
            If MainForm.MessageDataXY(MainForm.now_floor, na, 0) = MapX And MainForm.MessageDataXY(MainForm.now_floor, na, 1) = MapY Then
                List_MessageData_Index(sw) = na
                List_MessageData(sw) = MainForm.MessageData(MainForm.now_floor, na)

                sw = sw + 1
                tx = "(" & sw & ") " & MainForm.MessageData(MainForm.now_floor, na)

                MsgListBox.Items.Add(tx)
            End If
        Next na

        total = MsgListBox.Items.Count()
        MsgCntTxt.Text = total

        ' MessageIndex_Set runs only when the stored per-cell count differs from the number of
        ' matches found.
        If total <> MainForm.MessageIndex(MainForm.now_floor, MapY, MapX) Then
            Call MainForm.MessageIndex_Set()
        End If

    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If MsgListBox.SelectedIndex < 0 Then Exit Sub
        ' The confirmation defaults to No (Button2).
        Select Case MessageBox.Show(lng_text(text_delete_q), lng_text(text_sakujo), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Case Windows.Forms.DialogResult.Yes
            Case Else
                Exit Sub
        End Select

        Dim na As Integer = List_MessageData_Index(MsgListBox.SelectedIndex)

        ' The slot is emptied and moved to 9999,9999, so it no longer matches this cell in the
        ' rebuild scan. The cell count is lowered but never below zero.
        MainForm.MessageData(MainForm.now_floor, na) = ""
        MainForm.MessageDataXY(MainForm.now_floor, na, 0) = 9999
        MainForm.MessageDataXY(MainForm.now_floor, na, 1) = 9999

        If MainForm.MessageIndex(MainForm.now_floor, MapY, MapX) > 0 Then MainForm.MessageIndex(MainForm.now_floor, MapY, MapX) -= 1

        Call MainForm.Undo_input()

        Call MainForm.MessageTsume()

        ' After Undo_input and MessageTsume, the list is rebuilt from MainForm's tables.
        Call MessageList_set()

        ' Once the cell has no messages left, the dialog closes with Cancel.
        If MsgListBox.Items.Count <= 0 Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If

    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        If MsgListBox.SelectedIndex < 0 Then Exit Sub

        ' Open and a double-click both hand the selected slot number and its text to MainForm and
        ' return Yes.
        MainForm.OLD_Message_Index = List_MessageData_Index(MsgListBox.SelectedIndex)
        MainForm.OLD_Message = List_MessageData(MsgListBox.SelectedIndex)

        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Message_VacantChk takes Y before X; a result of 0 blocks adding and shows a notice
        ' instead of returning OK.
        If MainForm.Message_VacantChk(MapY, MapX) = 0 Then
            MessageBox.Show(lng_text(text_no_add), lng_text(text_kakunin), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub TableLayoutPanel_Resize(sender As Object, e As EventArgs) Handles TableLayoutPanel.Resize
        Call set_btnPos()
    End Sub

    Private Sub MsgListForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The saved size is applied by the next ShowDialog.
        MainForm.InputMsgListForm_size_w = Me.Size.Width : MainForm.InputMsgListForm_size_h = Me.Size.Height
    End Sub

    Private Sub MsgListBox_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles MsgListBox.MouseDoubleClick
        If MsgListBox.SelectedIndex < 0 Then Exit Sub

        MainForm.OLD_Message_Index = List_MessageData_Index(MsgListBox.SelectedIndex)
        MainForm.OLD_Message = List_MessageData(MsgListBox.SelectedIndex)

        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub set_btnPos()
        ' Delete is pinned left, Cancel sits 12 px from the right edge, and Open and OK chain
        ' leftwards with 7 px gaps. With a 500-wide panel and 75-wide buttons, Cancel is at 413,
        ' Open at 331 and OK at 249.
        btnDelete.Location = New Point(12, 3)
        btnCancel.Location = New Point(TableLayoutPanel.Size.Width - btnCancel.Size.Width - 12, 3)
        btnOpen.Location = New Point(btnCancel.Location.X - btnOpen.Size.Width - 7, 3)
        btnOK.Location = New Point(btnOpen.Location.X - btnOK.Size.Width - 7, 3)
    End Sub

End Class
