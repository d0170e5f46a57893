' Shows a modal dialog for picking a number within a range, using the same clamped screen position
' and language-file captions as InputMojiForm. ShowDialog fixes the range and the old value, then
' the base ShowDialog raises Load, which applies the captions and position and selects the
' number's text. OK writes the chosen value to MainForm.InputNumForm_SetNum, where the caller
' reads it. Cancel leaves that field unchanged.
Imports System.IO

Public Class InputNumForm
    Dim lng_text_max As Integer = 3
    Dim lng_text(lng_text_max) As String
    Dim text_Title As Integer = 0
    Dim text_OK As Integer = 1
    Dim text_Cancel As Integer = 2
    Dim FormX As Long
    Dim FormY As Long
    Public Shadows Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal FormTitle As String, ByVal Old_Num As Integer, ByVal Num_Max As Integer, ByVal Num_Min As Integer, ByVal px As Long, ByVal py As Long) As System.Windows.Forms.DialogResult
        Me.Text = FormTitle
        ' Widen the range so Old_Num fits, because assigning a Value outside Minimum to Maximum
        ' throws. For example, max 10, min 1 and old 15 give max 15, and max 0, min 5 and old 3
        ' give max 5 and min 3.
        If Num_Max < Num_Min Then Num_Max = Num_Min
        If Num_Max < Old_Num Then Num_Max = Old_Num
        If Num_Min > Old_Num Then Num_Min = Old_Num
        Me.Set_Num.Maximum = Num_Max
        Me.Set_Num.Minimum = Num_Min
        Me.Set_Num.Value = Old_Num
        FormX = px
        FormY = py
        ' Same on-screen clamping as InputMojiForm.ShowDialog. A px of -1 skips it and keeps the
        ' default position.
        If FormX <> -1 Then
            Dim disp As Rectangle = Screen.PrimaryScreen.Bounds
            If FormX > disp.Width - Me.Width - 8 Then
                FormX = disp.Width - Me.Width - 8
            End If
            If FormY > disp.Height - Me.Height - 48 Then
                FormY = disp.Height - Me.Height - 48
            End If
            If FormX < 0 Then
                FormX = 0
            End If
            If FormY < 0 Then
                FormY = 0
            End If
        End If
        Return MyBase.ShowDialog(Owner)
    End Function
    ''' <summary>
    ''' Returns False, leaving the designer captions, when the file is missing or has fewer than
    ''' three lines.
    ''' </summary>
    Private Function lng_text_Load() As Boolean
        Dim fname As String
        Select Case MainForm.set_lng
            Case 1
                fname = My.Application.Info.DirectoryPath & "\lng\InputNumForm_e.txt"
            Case Else
                fname = My.Application.Info.DirectoryPath & "\lng\InputNumForm_j.txt"
        End Select
        If Not IO.File.Exists(fname) Then Return False
        Using sr As StreamReader = New StreamReader(fname)
            For i As Integer = 0 To lng_text_max - 1
                Dim s As String = sr.ReadLine()
                If s Is Nothing Then Return False
                lng_text(i) = s
            Next i
        End Using
        Return True
    End Function
    Private Sub InputNumForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        If lng_text_Load() Then
            ' The file's title is used only when the caller passed an empty FormTitle.
            If Me.Text = "" Then Me.Text = lng_text(text_Title)
            btnOK.Text = lng_text(text_OK)
            btnCancel.Text = lng_text(text_Cancel)
        End If
        If FormX <> -1 Then Me.Location = New Point(FormX, FormY)
        Me.Set_Num.Select()
        ' Selecting the whole number lets typing replace it, and Set_Num_Enter repeats this each
        ' time the control gets focus.
        Me.Set_Num.Select(0, Me.Set_Num.Text.Length)
    End Sub
    Private Sub Set_Num_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Set_Num.Enter
        Me.Set_Num.Select(0, Me.Set_Num.Text.Length)
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        MainForm.InputNumForm_SetNum = Me.Set_Num.Value
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
