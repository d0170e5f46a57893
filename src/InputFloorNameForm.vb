' A modal floor picker that fills a combo box with MainForm.FloorName entries and preselects
' MainForm.now_floor. On acceptance it writes the chosen 0-based index to
' MainForm.InputNumForm_SetNum. ShowDialog must run first: it clamps the requested position into
' FormX/FormY and fills the list, and then the base ShowDialog raises Load. Load applies the
' localized captions and the stored position. The caller reads the result only when OK comes back.
Imports Microsoft.VisualBasic.FileIO
Imports System.IO 'ファイル書き込みに必要

Public Class InputFloorNameForm

    ''' <summary>
    ''' lng_text_max is both the number of caption lines read and the array's upper bound, so slots
    ''' 0 to 2 are filled and slot 3 stays unused.
    ''' </summary>
    Private lng_text_max As Integer = 3
    Private lng_text(lng_text_max) As String
    Private text_Title As Integer = 0
    Private text_OK As Integer = 1
    Private text_Cancel As Integer = 2

    ''' <summary>
    ''' FormX/FormY carry the requested top-left corner from ShowDialog to the Load handler; FormX =
    ''' -1 keeps the default placement.
    ''' </summary>
    Private FormX As Long
    Private FormY As Long

    Public Shadows Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal px As Long, ByVal py As Long) As System.Windows.Forms.DialogResult


        FormX = px
        FormY = py
        ' This clamps the form onto the primary screen with margins of 8 on the right and 48 at
        ' the bottom; for example, with a 1920-wide screen and a 300-wide form, px 1800 becomes
        ' 1612.
        If FormX <> -1 Then
            Dim ScrRect As Rectangle = Screen.PrimaryScreen.Bounds
            If FormX > ScrRect.Width - Me.Width - 8 Then
                FormX = ScrRect.Width - Me.Width - 8
            End If
            If FormY > ScrRect.Height - Me.Height - 48 Then
                FormY = ScrRect.Height - Me.Height - 48
            End If
            If FormX < 0 Then
                FormX = 0
            End If
            If FormY < 0 Then
                FormY = 0
            End If
        End If

        '=================================
        ' 階層コンボボックスに名前を書き込み
        '=================================
        Select_FloorName.Items.Clear()
        Dim f As Integer
        For f = 0 To MainForm.map_max_floor
            Select_FloorName.Items.Add(MainForm.FloorName(f))
        Next f
        ' now_floor must lie within 0..map_max_floor, or setting SelectedIndex throws.
        Select_FloorName.SelectedIndex = MainForm.now_floor

        ' The base call raises Load, so the position and list must be ready before this line.
        ShowDialog = MyBase.ShowDialog(Owner)

    End Function

    '========================================================
    ' テキストファイルからテキストを読み込み
    '========================================================
    Private Function lng_text_Load() As Boolean
        ' Set_lng 1 picks the English file and any other value picks the Japanese one; the first
        ' three lines fill slots 0 to 2.
        Dim FileName As String
        Select Case MainForm.set_lng
            Case 1
                FileName = My.Application.Info.DirectoryPath & "\lng\InputFloorNameForm_e.txt"
            Case Else
                FileName = My.Application.Info.DirectoryPath & "\lng\InputFloorNameForm_j.txt"
        End Select

        If IO.File.Exists(FileName) = False Then
            lng_text_Load = False
            Exit Function
        End If

        Dim objReader As New StreamReader(FileName)
        Dim i As Integer
        Try
            For i = 0 To lng_text_max - 1
                Dim buf As String = objReader.ReadLine()
                ' When the file is too short this returns False, and Finally still disposes the
                ' reader; lines already stored stay in lng_text but are never applied.
                If buf Is Nothing Then
                    lng_text_Load = False
                    Exit Function
                End If
                lng_text(i) = buf
            Next
        Finally
            If Not objReader Is Nothing Then
                DirectCast(objReader, IDisposable).Dispose()
            End If
        End Try
        lng_text_Load = True
    End Function

    '==============================
    ' ダイアログ内テキスト書き込み
    '==============================
    Private Sub InputFloorNumForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

        ' If loading fails, the captions from the form designer remain.
        If lng_text_Load() Then
            Me.Text = lng_text(text_Title)
            btnOK.Text = lng_text(text_OK)
            btnCancel.Text = lng_text(text_Cancel)
        End If

        'フォーム表示場所設定
        If FormX <> -1 Then
            Me.Location = New System.Drawing.Point(FormX, FormY)
        End If

        '===================
        ' コントロールの選択
        '===================
        Select_FloorName.Select()

    End Sub

    ''' <summary>
    ''' This records the selection and closes with OK, just as btnOK_Click does.
    ''' </summary>
    Private Sub Select_FloorName_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        MainForm.InputNumForm_SetNum = Select_FloorName.SelectedIndex
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' SelectedIndex is the 0-based floor index matching FloorName order, or -1 if nothing is
        ' selected.
        MainForm.InputNumForm_SetNum = Select_FloorName.SelectedIndex
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' A double-click accepts the current selection without pressing OK.
    ''' </summary>
    Private Sub Select_FloorName_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Select_FloorName.DoubleClick
        MainForm.InputNumForm_SetNum = Select_FloorName.SelectedIndex
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
