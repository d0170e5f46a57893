''' <summary>
''' One-line text input dialog (map, floor and part names); the caller reads the result through
''' GetValue after it closes.
''' </summary>
Public Class InputStrForm
    Dim FormX As Long
    Dim FormY As Long
    Public Shadows Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal Msg As String, ByVal Length As Integer, ByVal OldText As String, ByVal px As Long, ByVal py As Long) As System.Windows.Forms.DialogResult
        Me.Text = Msg
        ' Length 0 means no limit.
        If Length > 0 Then Me.InputStr.MaxLength = Length
        Me.InputStr.Text = OldText
        FormX = px
        FormY = py
        ' A px of -1 leaves placement to the system; any other point is kept on the screen.
        If FormX <> -1 Then
            Dim disp As Rectangle = Screen.PrimaryScreen.Bounds
            If FormX > disp.Width - Me.Width - 8 Then FormX = disp.Width - Me.Width - 8
            If FormY > disp.Height - Me.Height - 48 Then FormY = disp.Height - Me.Height - 48
            If FormX < 0 Then FormX = 0
            If FormY < 0 Then FormY = 0
        End If
        Return MyBase.ShowDialog(Owner)
    End Function
    Public Function GetValue() As String
        Return Me.InputStr.Text
    End Function
    Private Sub InputStrForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If FormX <> -1 Then Me.Location = New Point(FormX, FormY)
        Me.InputStr.SelectAll()
        Me.InputStr.Select()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
