''' <summary>
''' Shows a modal dialog for editing an X and Y floor offset, each from 0 to 10000, and passes the
''' result back through shared fields on MainForm. The caller invokes the shadowing ShowDialog,
''' which seeds both spin boxes and the MainForm fields with the old values and clamps a saved
''' screen position. The Load handler then applies language captions, moves the form to that
''' position and focuses one box. Only the OK handler copies the edited values to MainForm, so after
''' Cancel those fields still hold the values passed in.
''' </summary>
Public Class FloorOffsetSetForm
    Dim lng_text_max As Integer = 5
    ''' <summary>
    ''' Holds one caption per language-file line, indexed by the text_ fields below.
    ''' </summary>
    Dim lng_text(lng_text_max) As String
    Dim text_Title As Integer = 0
    Dim text_openfile As Integer = 1
    Dim text_dialog As Integer = 2
    Dim text_OK As Integer = 3
    Dim text_Cancel As Integer = 4

    '表示位置用一時変数
    Dim FormX As Long
    Dim FormY As Long

    ''' <summary>
    ''' True gives initial focus to the X box on load, and False gives it to the Y box.
    ''' </summary>
    Dim XY_sw As Boolean

    Public Shadows Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, _
                                       ByVal Old_X As Integer, ByVal Old_Y As Integer, _
                                       ByVal px As Long, ByVal py As Long, ByVal sw As Boolean) As Windows.Forms.DialogResult
        XY_sw = sw

        Set_X.Maximum = 10000
        Set_X.Minimum = 0

        Set_Y.Maximum = 10000
        Set_Y.Minimum = 0


        ' The ranges are set first because assigning a Value outside Minimum to Maximum throws, so
        ' Old_X and Old_Y must lie within 0 to 10000.
        Set_X.Value = Old_X
        Set_Y.Value = Old_Y

        ' Seeding MainForm here means a cancelled dialog leaves the old offsets in place;
        ' btnOK_Click overwrites them.
        MainForm.FloorOffset_Set_X = Old_X
        MainForm.FloorOffset_Set_Y = Old_Y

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
            ' These run after the upper clamps, so a form larger than the screen ends at 0 rather
            ' than at a negative coordinate.
            If FormX < 0 Then FormX = 0
            If FormY < 0 Then FormY = 0
        End If


        Return MyBase.ShowDialog(Owner)
    End Function

    Private Sub Set_X_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_X.Enter
        ' Selecting all text on entry lets a typed number replace the old one.
        Set_X.Select(0, Set_X.Text.Length)
    End Sub
    Private Sub Set_Y_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_Y.Enter
        Set_Y.Select(0, Set_Y.Text.Length)
    End Sub

    Private Function lng_text_Load() As Boolean

        Dim buf As String
        Dim buf_count As Integer
        Dim file_name As String
        ' A set_lng of 1 picks the _e file, and any other value falls back to the _j file.
        Select Case MainForm.set_lng
            Case 1
                file_name = My.Application.Info.DirectoryPath & "\lng\FloorOffsetSetForm_e.txt"
            Case Else
                file_name = My.Application.Info.DirectoryPath & "\lng\FloorOffsetSetForm_j.txt"
        End Select
        ' On False the Load handler keeps the designer captions.
        If System.IO.File.Exists(file_name) = False Then
            lng_text_Load = False
            Exit Function
        End If

        Using MstreamReader As New System.IO.StreamReader(file_name)

            For buf_count = 0 To lng_text_max - 1
                '現在の行のフィールドを配列に格納する

                buf = MstreamReader.ReadLine
                ' A file shorter than the needed line count fails the whole load, even though
                ' earlier lines were already stored; leaving through Exit Function still disposes
                ' the reader.
                If buf Is Nothing Then
                    lng_text_Load = False
                    Exit Function
                End If
                lng_text(buf_count) = buf
            Next
        End Using
        lng_text_Load = True
    End Function


    Private Sub CenterCorrectionSetForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        'テキストファイルの読み込み
        ' Captions follow the file's line order: title, Label5, Label6, OK, Cancel.
        If Me.lng_text_Load() Then
            Me.Text = lng_text(text_Title)
            Me.Label5.Text = lng_text(text_openfile)
            Me.Label6.Text = lng_text(text_dialog)
            Me.btnOK.Text = lng_text(text_OK)
            Me.btnCancel.Text = lng_text(text_Cancel)
        End If


        '保存した位置での表示
        If FormX <> -1 Then
            Me.Location = New System.Drawing.Point(FormX, FormY)
        End If
        ' Select() moves focus, and the ranged Select then highlights the current text.
        If XY_sw = True Then
            Me.Set_X.Select()
            Me.Set_X.Select(0, Me.Set_X.Text.Length)
        Else
            Me.Set_Y.Select()
            Me.Set_Y.Select(0, Me.Set_Y.Text.Length)
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        MainForm.FloorOffset_Set_X = Set_X.Value
        MainForm.FloorOffset_Set_Y = Set_Y.Value
        ' Setting DialogResult is what makes the shadowing ShowDialog return OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
