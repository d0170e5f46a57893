''' <summary>
''' Shows a modal dialog that picks two floor numbers, displayed 1-based, under a caller-supplied
''' title and with an arrow label between them, and reports the choice through MainForm fields as
''' 0-based indexes. While the dialog is open, changing either spin box sets MainForm.now_floor and
''' calls FloorChange_After, so the main window follows the number being edited. The shadowing
''' ShowDialog seeds the values and ranges, raises the MainForm.FloorReplacement_SetNumSw flag that
''' enables that live update, and clamps the saved screen position. The Load handler then applies
''' the OK and Cancel captions, places the form and focuses the second box.
''' </summary>
Public Class FloorReplacementForm
    Dim lng_text_max As Integer = 2
    Dim lng_text(lng_text_max) As String
    Dim text_OK As Integer = 0
    Dim text_Cancel As Integer = 1

    '表示位置用一時変数
    Dim FormX As Long
    Dim FormY As Long

    Public Shadows Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, _
                                          ByVal FormTitle As String, _
                                          ByVal Old_Num_1 As Integer, ByVal Old_Num_2 As Integer, _
                                          ByVal Num_Max As Integer, ByVal Num_Min As Integer, _
                                          ByVal px As Long, ByVal py As Long, ByVal ArrowMark As String) As Windows.Forms.DialogResult


        Me.Text = FormTitle
        ' Values are set after the new maximum but before the new minimum, so Old_Num_1 and
        ' Old_Num_2 must fit the range of 1 to Num_Max at this point.
        Set_Num_1.Maximum = Num_Max
        Set_Num_2.Maximum = Num_Max
        Set_Num_1.Value = Old_Num_1
        Set_Num_2.Value = Old_Num_2
        ArrowMarkLabel.Text = ArrowMark
        ' The flag is raised only after the initial values are written, so those writes move the
        ' main window's floor only if the flag was already set before this call.
        MainForm.FloorReplacement_SetNumSw = True

        ' Assigning Maximum again leaves it unchanged. If the new Minimum is above a current
        ' value, the control raises that value to the minimum, and with the flag now set, that
        ' ValueChanged does update the main window's floor.
        Set_Num_1.Maximum = Num_Max
        Set_Num_1.Minimum = Num_Min
        Set_Num_2.Maximum = Num_Max
        Set_Num_2.Minimum = Num_Min


        '表示位置用一時変数
        FormX = px
        FormY = py
        '保存されたフォームの位置がディスプレイ内であることを確認する
        If FormX <> -1 Then
            Const FORM_BORDER As Integer = 8
            Const TASK_BAR As Integer = 48

            Dim r As System.Drawing.Rectangle
            r = Screen.PrimaryScreen.Bounds
            If FormX > r.Width - Me.Width - FORM_BORDER Then
                FormX = r.Width - Me.Width - FORM_BORDER
            End If
            If FormY > r.Height - Me.Height - TASK_BAR Then
                FormY = r.Height - Me.Height - TASK_BAR
            End If
            If FormX < 0 Then FormX = 0
            If FormY < 0 Then FormY = 0
        End If
        'フォームの表示
        Return MyBase.ShowDialog(Owner)
    End Function
    Private Function lng_text_Load() As Boolean

        Dim buf As String
        Dim buf_count As Integer
        Dim file_name As String

        ' A set_lng of 1 selects the _e file, and any other value selects the _j file. Only the OK
        ' and Cancel captions come from it, since the title is passed in.
        Select Case MainForm.set_lng
            Case 1
                file_name = My.Application.Info.DirectoryPath & "\lng\FloorReplacementForm_e.txt"
            Case Else
                file_name = My.Application.Info.DirectoryPath & "\lng\FloorReplacementForm_j.txt"
        End Select

        If System.IO.File.Exists(file_name) = False Then
            lng_text_Load = False
            Exit Function
        End If

        Using MstreamReader As New System.IO.StreamReader(file_name)

            For buf_count = 0 To lng_text_max - 1
                '現在の行のフィールドを配列に格納する

                buf = MstreamReader.ReadLine
                ' Fewer than two lines fails the load and leaves the designer captions.
                If buf Is Nothing Then
                    lng_text_Load = False
                    Exit Function
                End If
                lng_text(buf_count) = buf
            Next
        End Using
        lng_text_Load = True
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' The spin boxes show 1-based numbers while MainForm stores 0-based indexes, so 3 becomes
        ' 2.
        MainForm.FloorReplacement_SetNum_1 = Set_Num_1.Value - 1
        MainForm.FloorReplacement_SetNum_2 = Set_Num_2.Value - 1
        ' Choosing the same floor twice, such as 4 and 4, returns Cancel, although both MainForm
        ' fields have already been written.
        If MainForm.FloorReplacement_SetNum_1 = MainForm.FloorReplacement_SetNum_2 Then

            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        '各情報の設定を行わず、ダイアログのみを閉じる

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ' 選択時、文字列が全選択状態になるようにする
    Private Sub Set_Num_1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_Num_1.Enter
        ' Selecting all text on entry lets typing replace the number.
        Set_Num_1.Select(0, Set_Num_1.Text.Length)
    End Sub
    Private Sub Set_Num_2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_Num_2.Enter
        Set_Num_2.Select(0, Set_Num_2.Text.Length)
    End Sub

    Private Sub FloorReplacementForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        'テキストファイルの読み込み
        If Me.lng_text_Load() Then
            Me.btnOK.Text = lng_text(text_OK)
            Me.btnCancel.Text = lng_text(text_Cancel)
        End If

        '保存した位置での表示
        If FormX <> -1 Then
            Me.Location = New System.Drawing.Point(FormX, FormY)
        End If

        ' Focus starts on the second number, with its text highlighted.
        Me.Set_Num_2.Select()
        Me.Set_Num_2.Select(0, Set_Num_2.Text.Length)
    End Sub

    Private Sub Set_Num_1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_Num_1.ValueChanged
        ' The flag gates the live preview, so value changes made while it is False do not touch
        ' MainForm.now_floor.
        If MainForm.FloorReplacement_SetNumSw = True Then
            MainForm.now_floor = Set_Num_1.Value - 1
            MainForm.FloorChange_After(False)
        End If
    End Sub

    Private Sub Set_Num_2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_Num_2.ValueChanged
        If MainForm.FloorReplacement_SetNumSw = True Then
            ' This is the same preview for the second box, so the main window shows whichever
            ' floor was changed last.
            MainForm.now_floor = Set_Num_2.Value - 1
            MainForm.FloorChange_After(False)
        End If
    End Sub
End Class
