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
        KeepOnScreen(Me, px, py, FormX, FormY)
        Return MyBase.ShowDialog(Owner)
    End Function
    ''' <summary>
    ''' Stores the requested position in FormX/FormY, kept on the primary screen; a px of -1 leaves
    ''' the placement to the system. InputMsgForm places itself the same way.
    ''' </summary>
    Friend Shared Sub KeepOnScreen(ByVal f As Form, ByVal px As Long, ByVal py As Long, ByRef FormX As Long, ByRef FormY As Long)
        FormX = px
        FormY = py
        If FormX <> -1 Then
            Dim disp As Rectangle = Screen.PrimaryScreen.Bounds
            If FormX > disp.Width - f.Width - 8 Then FormX = disp.Width - f.Width - 8
            If FormY > disp.Height - f.Height - 48 Then FormY = disp.Height - f.Height - 48
            If FormX < 0 Then FormX = 0
            If FormY < 0 Then FormY = 0
        End If
    End Sub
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
