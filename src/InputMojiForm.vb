' Shows a modal dialog for entering at most two characters, and returns the result through
' GetValue. ShowDialog sets the caption, font and old text and stores a requested screen position,
' then calls the base ShowDialog, which raises Load. Load applies that position, the captions from
' a language file, and a layout sized from the shared font size. Every text change and the OK
' click pass the text through InputMoji_Chk, so the value read after OK has at most two characters
' and no comma, space or ideographic space.
Imports System.IO

Public Class InputMojiForm
    Dim lng_text_max As Integer = 3
    ''' <summary>
    ''' Has lng_text_max + 1 slots, but lng_text_Load fills only indexes 0 to 2, one for each text_
    ''' index below.
    ''' </summary>
    Dim lng_text(lng_text_max) As String
    Dim text_Title As Integer = 0
    Dim text_OK As Integer = 1
    Dim text_Cancel As Integer = 2
    ''' <summary>
    ''' Requested top-left corner, already clamped by ShowDialog. A FormX of -1 keeps the default
    ''' position.
    ''' </summary>
    Dim FormX As Long
    Dim FormY As Long
    Public Shadows Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal Msg As String, ByVal OldText As String, ByVal px As Long, ByVal py As Long) As System.Windows.Forms.DialogResult
        Me.Text = Msg
        Me.InputMoji.Font = New Font(MainForm.set_TextFont, MainForm.set_TextFontSize, FontStyle.Regular)
        Me.InputMoji.Text = OldText
        Me.InputMoji.MaxLength = 2
        Me.InputMoji.ImeMode = Windows.Forms.ImeMode.Off
        FormX = px
        FormY = py
        ' Clamp so the whole form stays on the primary screen, with an 8-pixel right margin and a
        ' 48-pixel bottom margin. For example, a 300-wide form on a 1920-wide screen gets an X of
        ' at most 1612. Negative results are then raised to 0.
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
    Public Function GetValue() As String
        Return Me.InputMoji.Text
    End Function
    ''' <summary>
    ''' Reads three lines (title, OK, Cancel) from a file chosen by MainForm.set_lng: 1 picks the _e
    ''' file and any other value the _j file. Returns False if the file is missing or has fewer than
    ''' three lines, and the designer captions then stay.
    ''' </summary>
    Private Function lng_text_Load() As Boolean
        Dim fname As String
        Select Case MainForm.set_lng
            Case 1
                fname = My.Application.Info.DirectoryPath & "\lng\InputMojiForm_e.txt"
            Case Else
                fname = My.Application.Info.DirectoryPath & "\lng\InputMojiForm_j.txt"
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
    Private Sub InputMsgForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        ' When the file loads, its title line replaces the caption that ShowDialog set from Msg.
        If lng_text_Load() Then
            Me.Text = lng_text(text_Title)
            btnOK.Text = lng_text(text_OK)
            btnCancel.Text = lng_text(text_Cancel)
        End If
        If FormX <> -1 Then Me.Location = New Point(FormX, FormY)
        Me.TableLayoutPanel.Location = New Point(0, 8)
        ' The height grows with the font: a font size of 10 gives 40 plus the inner panel's
        ' height. The form adds 16 to the width and 48 to the height around the panel.
        Me.TableLayoutPanel.Size = New Size(Me.TableLayoutPanel.Size.Width, MainForm.set_TextFontSize * 4 + Me.Panel.Size.Height)
        Me.Size = New Size(Me.TableLayoutPanel.Size.Width + 16, Me.TableLayoutPanel.Location.Y + Me.TableLayoutPanel.Size.Height + 40)
        set_btnPos()
        Me.InputMoji.Select()
    End Sub

    Private Sub InputMoji_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputMoji.TextChanged
        ' Setting Text raises TextChanged again, but the check returns its own output unchanged,
        ' so the second pass settles.
        Me.InputMoji.Text = InputMoji_Chk(Me.InputMoji.Text)
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.InputMoji.Text = InputMoji_Chk(Me.InputMoji.Text)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Keeps the first two characters and blanks any that is a comma, a space or U+3000. For
    ''' example, ", x" gives an empty m1 and m2, the third character is dropped, and the result is
    ''' empty.
    ''' </summary>
    Private Function InputMoji_Chk(ByVal InputStr As String) As String
        Dim m1 As String
        Dim m2 As String
        Dim len As Integer = InputStr.Length
        Dim wk As String
        If len = 0 Then
            InputStr = ""
            wk = InputStr
        Else
            If len = 1 Then
                m1 = InputStr.Substring(0, 1)
                m2 = ""
            Else
                m1 = InputStr.Substring(0, 1)
                m2 = InputStr.Substring(1, 1)
            End If
            If m1 = "," Or m1 = " " Or m1 = ChrW(&H3000) Then m1 = ""
            If m2 = "," Or m2 = " " Or m2 = ChrW(&H3000) Then m2 = ""
            InputStr = m1 & m2
            wk = InputStr
        End If
        Return wk
    End Function
    Private Sub set_btnPos()
        ' Cancel sits 12 pixels in from the panel's right edge and OK 7 pixels left of it, so
        ' Cancel must be placed first.
        btnCancel.Location = New Point(Me.TableLayoutPanel.Size.Width - btnCancel.Size.Width - 12, 3)
        btnOK.Location = New Point(btnCancel.Location.X - btnOK.Size.Width - 7, 3)
    End Sub
End Class
