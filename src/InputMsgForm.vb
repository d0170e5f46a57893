''' <summary>
''' Multi-line message input dialog; the caller reads the result through GetValue after it closes.
''' Its size comes from MainForm.InputMsgForm_size_w/_h and goes back there when it closes.
''' </summary>
Public Class InputMsgForm
    ''' <summary>
    ''' FormX and FormY receive the clamped position from KeepOnScreen during ShowDialog, and the
    ''' Load handler reads them, so ShowDialog must run first; a FormX of -1 means no position was
    ''' requested.
    ''' </summary>
    Dim FormX As Long
    Dim FormY As Long
    Public Shadows Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal Msg As String, ByVal Length As Integer, ByVal OldText As String, ByVal px As Long, ByVal py As Long) As System.Windows.Forms.DialogResult
        Me.Text = Msg
        ' The size is applied before KeepOnScreen runs, because that clamp measures the form's
        ' current width and height.
        Me.Size = New Size(MainForm.InputMsgForm_size_w, MainForm.InputMsgForm_size_h)
        If MainForm.SetFontSw > 0 Then
            Me.InputMsg.Font = New System.Drawing.Font(MainForm.set_MsgFont, MainForm.set_MsgFontSize, FontStyle.Regular)
        End If
        ' Length 0 means no limit.
        If Length > 0 Then Me.InputMsg.MaxLength = Length
        Me.InputMsg.Text = OldText
        InputStrForm.KeepOnScreen(Me, px, py, FormX, FormY)
        Return MyBase.ShowDialog(Owner)
    End Function
    Public Function GetValue() As String
        Return Me.InputMsg.Text
    End Function
    Private Sub InputMsgForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With FormX at -1 the Location set by the system is left as it is.
        If FormX <> -1 Then Me.Location = New Point(FormX, FormY)
        Me.InputMsg.Select()
    End Sub
    Private Sub InputMsgForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' FormClosed runs after both the OK and the Cancel button, so the size is saved either
        ' way.
        MainForm.InputMsgForm_size_w = Me.Size.Width : MainForm.InputMsgForm_size_h = Me.Size.Height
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
