''' <summary>
''' Shows a fixed-size version dialog whose title comes from a one-line language file and whose
''' version text comes from the running assembly. The caller must use the ShowDialog overload,
''' because it stores the requested position and sets the title before the base dialog opens. During
''' the base ShowDialog the Load handler reads the language file, rebuilds the title and moves the
''' form to the stored position. A position of -1 leaves the default placement.
''' </summary>
Public Class VersionInfoForm
    Private lng_text_max As Integer = 1
    Private lng_text(lng_text_max) As String
    Private text_Title As Integer = 0
    Private FormX, FormY As Long
    Overloads Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal px As Long, ByVal py As Long) As System.Windows.Forms.DialogResult
        Dim rc As Rectangle
        ' When MainForm.MapXY_Max is above 200 the title gets the " for Wiz#5" suffix and the
        ' label starts further left, at 80 rather than 113, to make room.
        If MainForm.MapXY_Max > 200 Then
            TitleLabel.Text = lng_text(text_Title) & " for Wiz#5"
            TitleLabel.Location = New Point(80, 29)
        Else
            TitleLabel.Text = lng_text(text_Title)
            TitleLabel.Location = New Point(113, 29)
        End If
        VerText.Text = "Ver. " & My.Application.Info.Version.ToString
        'フォームの表示位置
        FormX = px
        FormY = py
        ' The position is clamped to the primary screen. For example, on a 1920-wide screen with a
        ' 300-wide form, the largest X is 1920 - 300 - 8 = 1612, so a px of 1800 becomes 1612;
        ' negative results become 0.
        If FormX <> -1 Then
            rc = System.Windows.Forms.Screen.PrimaryScreen.Bounds
            If FormX > rc.Width - Me.Width - 8 Then FormX = rc.Width - Me.Width - 8
            If FormY > rc.Height - Me.Height - 48 Then FormY = rc.Height - Me.Height - 48
            If FormX < 0 Then FormX = 0
            If FormY < 0 Then FormY = 0
        End If
        Return MyBase.ShowDialog(Owner)
    End Function
    Private Function lng_text_Load() As Boolean
        Dim lng_flie As String
        Dim lng_set As Integer
        '言語
        lng_set = MainForm.set_lng
        If lng_set = 1 Then
            lng_flie = My.Application.Info.DirectoryPath & "\lng\VersionInfo_e.txt"
        Else
            lng_flie = My.Application.Info.DirectoryPath & "\lng\VersionInfo_j.txt"
        End If
        If System.IO.File.Exists(lng_flie) = False Then
            Return False
        End If
        Using lng_sr As New System.IO.StreamReader(lng_flie)
            Dim i As Integer
            Dim line As String
            ' Reads only the first lng_text_max lines. A missing file or a short file returns
            ' False, and any entries not read keep their earlier values.
            For i = 0 To lng_text_max - 1
                line = lng_sr.ReadLine
                If line Is Nothing Then Return False
                lng_text(i) = line
            Next
        End Using
        Return True
    End Function
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Closing through OK makes ShowDialog return Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub VersionInfoForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        '言語ファイルの読み込み
        lng_text_Load()
        ' The title is built again here because lng_text is filled only now, after ShowDialog has
        ' already set the label once.
        Me.TitleLabel.Text = lng_text(text_Title) & If(MainForm.MapXY_Max > 200, " for Wiz#5", "")
        If FormX <> -1 Then
            Me.Location = New Point(FormX, FormY)
        End If
        btnOK.Select()
    End Sub
End Class
