' A modal dialog edits an X/Y center-correction pair, each limited to -500 to 500. The caller uses
' the ShowDialog overload, which loads the old pair into both spin boxes and into MainForm, clamps
' the requested screen position, and then opens the form. Load applies language text and the
' position, and focuses one box. OK copies the spin values to MainForm; Cancel keeps the old pair
' written before showing.
Option Strict On
Public Class CenterCorrectionSetForm

    Dim lng_text_max As Integer = 5
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds six slots (0 to 5), but the loader fills only 0
    ''' to 4.
    ''' </summary>
    Private lng_text(lng_text_max) As String
    Dim text_Title As Integer = 0
    Dim text_x As Integer = 1
    Dim text_y As Integer = 2
    Dim text_OK As Integer = 3
    Dim text_Cancel As Integer = 4

    Dim FormX As Long '表示位置設定
    Dim FormY As Long
    Dim XY_sw As Boolean
    Public Overloads Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal Old_X As Integer, ByVal Old_Y As Integer, ByVal px As Long, ByVal py As Long, ByVal sw As Boolean) As System.Windows.Forms.DialogResult
        XY_sw = sw
        Set_X.Maximum = 500
        Set_X.Minimum = -500
        Set_Y.Maximum = 500
        Set_Y.Minimum = -500
        Set_X.Value = Old_X
        Set_Y.Value = Old_Y
        ' Writing the old pair here means MainForm still holds it when the dialog is cancelled.
        MainForm.CenterCorrection_Set_X = Old_X
        MainForm.CenterCorrection_Set_Y = Old_Y


        FormX = px '表示位置設定
        FormY = py
        ' A px of -1 keeps the default location. Otherwise the form stays on the primary screen:
        ' with a width of 1920 and a form 300 wide, any px above 1612 becomes 1612.
        If Not FormX = -1 Then
            With System.Windows.Forms.Screen.PrimaryScreen.Bounds
                If FormX > .Width - Me.Width - 8 Then FormX = .Width - Me.Width - 8
                If FormY > .Height - Me.Height - 48 Then FormY = .Height - Me.Height - 48
                If FormX < 0 Then FormX = 0
                If FormY < 0 Then FormY = 0
            End With
        End If

        Return Me.ShowDialog(Owner)
    End Function
    Private Function lng_text_Load() As Boolean

        Dim i As Integer
        Dim lng_file_path As String

        Select Case MainForm.set_lng
            Case 1
                lng_file_path = My.Application.Info.DirectoryPath & "\lng\" & "CenterCorrectionSetForm_e.txt"
            Case Else
                lng_file_path = My.Application.Info.DirectoryPath & "\lng\" & "CenterCorrectionSetForm_j.txt"
        End Select
        ' If the file is missing or too short, the function returns False and Load keeps the
        ' designer captions.
        If System.IO.File.Exists(lng_file_path) = False Then '言語設定ファイルチェック
            Return False
        End If
        Using sr As New System.IO.StreamReader(lng_file_path)
            Dim textline As String = ""

            ' Exactly five lines are read, one per caption index, and any extra lines are ignored.
            For i = 0 To lng_text_max - 1 '言語用テキスト自動読込
                textline = sr.ReadLine
                If textline Is Nothing Then
                    Return False
                End If
                lng_text(i) = textline
            Next

        End Using
        Return True

    End Function
    Private Sub Set_X_Enter(sender As Object, e As EventArgs) Handles Set_X.Enter

        Set_X.Select(0, Set_X.Text.Length)
    End Sub

    Private Sub Set_Y_Enter(sender As Object, e As EventArgs) Handles Set_Y.Enter

        Set_Y.Select(0, Set_Y.Text.Length)
    End Sub

    Private Sub CenterCorrectionSetForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        If lng_text_Load() Then
            Me.Text = lng_text(text_Title)
            Label5.Text = lng_text(text_x)
            Label6.Text = lng_text(text_y)
            btnOK.Text = lng_text(text_OK)
            btnCancel.Text = lng_text(text_Cancel)
        End If
        If Not FormX = -1 Then
            Me.Location = New System.Drawing.Point(CInt(FormX), CInt(FormY))
        End If
        ' The sw flag picks which box gets focus, with its text fully selected so typing replaces
        ' it.
        If XY_sw = True Then
            Set_X.Select()
            Set_X.Select(0, Set_X.Text.Length)
        Else
            Set_Y.Select()
            Set_Y.Select(0, Set_Y.Text.Length)
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        MainForm.CenterCorrection_Set_X = Convert.ToInt32(Set_X.Value)
        MainForm.CenterCorrection_Set_Y = Convert.ToInt32(Set_Y.Value)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
