' A modal dialog that edits three Boolean flags held on MainForm. ShowDialog stores a requested
' position, clamped to the primary screen, and the Load handler applies that position. Load also
' fills the captions from a language file and copies MainForm's flags into the check boxes. OK
' writes the boxes back to MainForm, while Cancel closes without writing. The second box is
' enabled only while the first is checked.
Option Explicit On

Public Class EditSettingForm
    '言語設定
    Dim lng_text_max As Integer = 6
    ''' <summary>
    ''' Holds the captions, indexed by the text_ constants below. lng_text_Load fills indices 0 to 5
    ''' from consecutive lines of the file.
    ''' </summary>
    Dim lng_text(lng_text_max) As String
    Dim text_Title As Integer = 0
    Dim text_openfile As Integer = 1
    Dim text_dialog As Integer = 2
    Dim text_Floor As Integer = 3
    Dim text_OK As Integer = 4
    Dim text_Cancel As Integer = 5

    Private FormX As Long
    Private FormY As Long
    Public Shadows Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, _
                                        ByVal px As Long, ByVal py As Long) As DialogResult
        FormX = px
        FormY = py

        ' A px of -1 keeps the default position, and Load then skips setting Location. For
        ' example, on a 1920-wide screen a 300-wide form clamps X to 1920-300-8 = 1612. The zero
        ' checks run last, so a form wider than the screen ends at 0.
        If FormX <> -1 Then
            'フォームがスクリーン外加減算
            Dim rect As Rectangle
            rect = Screen.PrimaryScreen.Bounds
            If FormX > rect.Width - Me.Width - 8 Then FormX = rect.Width - Me.Width - 8
            If FormY > rect.Height - Me.Height - 20 Then FormY = rect.Height - Me.Height - 20
            If FormX < 0 Then FormX = 0
            If FormY < 0 Then FormY = 0
        End If

        Return MyBase.ShowDialog(Owner)
    End Function

    Private Sub EditSettingForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle

        ' The Boolean result is ignored. If the file is missing or short, the captions for the
        ' lines not read stay unset.
        lng_text_Load()
        Me.Text = lng_text(text_Title)
        Chk_AutoMapLoad.Text = lng_text(text_openfile)
        Chk_AutoMapLoad_Dialog.Text = lng_text(text_dialog)
        Chk_MapLoad_FloorMove.Text = lng_text(text_Floor)
        btnOK.Text = lng_text(text_OK)
        btnCancel.Text = lng_text(text_Cancel)

        Dim ScreenHeight As Long = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        Dim ScreenWidth As Long = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width

        'フォーム位置
        If FormX <> -1 Then
            Me.Location = New Point(CInt(FormX), CInt(FormY))
        End If

        If MainForm.EditerStart_MapLoadSw = True Then
            Chk_AutoMapLoad.Checked = True
        Else
            Chk_AutoMapLoad.Checked = False
        End If

        If MainForm.EditerStart_MapLoadSw2 = True Then
            Chk_AutoMapLoad_Dialog.Checked = True
        Else
            Chk_AutoMapLoad_Dialog.Checked = False
        End If

        ' Mirrors Chk_AutoMapLoad_CheckedChanged, so the second box starts in the same enabled
        ' state the handler would give it.
        If MainForm.EditerStart_MapLoadSw = True Then
            Chk_AutoMapLoad_Dialog.Enabled = True
        Else
            Chk_AutoMapLoad_Dialog.Enabled = False
        End If

        If MainForm.MapLoad_SetFloorSw = True Then
            Chk_MapLoad_FloorMove.Checked = True
        Else
            Chk_MapLoad_FloorMove.Checked = False
        End If
        ' Initial focus goes to Cancel.
        btnCancel.Select()


    End Sub

    Private Function lng_text_Load() As Boolean
        Dim i As Integer
        Dim StreamReader As System.IO.StreamReader
        Dim fnam As String
        Dim databuf As String

        ' A set_lng of 1 selects the _e file, and any other value selects the _j file.
        Select Case MainForm.set_lng
            Case 1
                fnam = My.Application.Info.DirectoryPath & "\lng\EditSettingForm_e.txt"
            Case Else
                fnam = My.Application.Info.DirectoryPath & "\lng\EditSettingForm_j.txt"
        End Select

        If System.IO.File.Exists(fnam) = False Then
            Return False
        End If

        StreamReader = New System.IO.StreamReader(fnam)

        Using StreamReader
            For i = 0 To lng_text_max - 1
                databuf = StreamReader.ReadLine()
                ' If the file ends early, the jump leaves the Using block, which disposes the
                ' reader, and the function returns False.
                If databuf Is Nothing Then GoTo lng_text_Load
                lng_text(i) = databuf
            Next i
        End Using

        Return True


lng_text_Load:
        Return (False)
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' MainForm is changed only here. The dialog flag is saved from its box even when that box
        ' is disabled.
        If Chk_AutoMapLoad.Checked = True Then
            MainForm.EditerStart_MapLoadSw = True
        Else
            MainForm.EditerStart_MapLoadSw = False
        End If

        If Chk_AutoMapLoad_Dialog.Checked = True Then
            MainForm.EditerStart_MapLoadSw2 = True
        Else
            MainForm.EditerStart_MapLoadSw2 = False
        End If

        If Chk_MapLoad_FloorMove.Checked = True Then
            MainForm.MapLoad_SetFloorSw = True
        Else
            MainForm.MapLoad_SetFloorSw = False
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only Enabled changes, so the second box keeps its checked state while disabled.
    ''' </summary>
    Private Sub Chk_AutoMapLoad_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_AutoMapLoad.CheckedChanged
        If Chk_AutoMapLoad.Checked = True Then
            Chk_AutoMapLoad_Dialog.Enabled = True
        Else
            Chk_AutoMapLoad_Dialog.Enabled = False
        End If
    End Sub
End Class
