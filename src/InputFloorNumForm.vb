' A modal dialog for entering a floor as a 1-based number in Set_Num, kept in step with a combo
' box of floor names. Choosing a name sets the number, and each number change shows the matching
' name. OK returns the number minus one through MainForm.InputNumForm_SetNum. ShowDialog sets the
' range, position and list before the base ShowDialog raises Load. Load then localizes the
' captions, places the form and gives focus according to NumOrNameSw.
Imports Microsoft.VisualBasic.FileIO
Imports System.IO 'ファイル書き込みに必要

Public Class InputFloorNumForm

    Private lng_text_max As Integer = 3
    Private lng_text(lng_text_max) As String
    Private text_Title As Integer = 0
    Private text_OK As Integer = 1
    Private text_Cancel As Integer = 2

    Private FormX As Long
    Private FormY As Long

    ''' <summary>
    ''' When True, initial focus goes to the number box; when False, the name list opens instead.
    ''' </summary>
    Private NumOrNameSw As Boolean

    Public Shadows Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal Old_Num As Integer, ByVal Num_Max As Integer, ByVal Num_Min As Integer, ByVal px As Long, ByVal py As Long, ByVal Sw As Boolean) As System.Windows.Forms.DialogResult
        '入力できる番号の幅を決定
        '現在の番号を表示

        NumOrNameSw = Sw

        ' The range is widened, never narrowed, so it always contains Old_Num; for example,
        ' Old_Num 5 with Max 3 and Min 1 gives 1..5, and Min 4 with Max 2 gives 4..4 before
        ' Old_Num widens it.
        If Num_Max < Num_Min Then
            Num_Max = Num_Min
        End If
        If Num_Max < Old_Num Then
            Num_Max = Old_Num
        End If
        If Num_Min > Old_Num Then
            Num_Min = Old_Num
        End If

        Set_Num.Maximum = Num_Max
        Set_Num.Minimum = Num_Min
        ' Value is set after the new limits, which always include Old_Num.
        Set_Num.Value = Old_Num


        FormX = px
        FormY = py
        ' This uses the same clamping as the floor-name dialog: 8 pixels of right margin and 48
        ' pixels of bottom margin.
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
        ' With DropDownList, setting Text selects the item with that exact name; here the list
        ' shows now_floor, overwriting whatever the earlier Value assignment triggered.
        Select_FloorName.DropDownStyle = ComboBoxStyle.DropDownList
        Select_FloorName.Text = MainForm.FloorName(MainForm.now_floor)

        ShowDialog = MyBase.ShowDialog(Owner)

    End Function

    '========================================================
    ' テキストファイルからテキストを読み込み
    '========================================================
    Private Function lng_text_Load() As Boolean
        Dim FileName As String
        ' Set_lng 1 loads the English captions and anything else loads the Japanese ones; a
        ' missing or short file returns False and the designer captions stay.
        Select Case MainForm.set_lng
            Case 1
                FileName = My.Application.Info.DirectoryPath & "\lng\InputFloorNumForm_e.txt"
            Case Else
                FileName = My.Application.Info.DirectoryPath & "\lng\InputFloorNumForm_j.txt"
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

        If lng_text_Load() Then
            Me.Text = lng_text(text_Title)
            btnOK.Text = lng_text(text_OK)
            btnCancel.Text = lng_text(text_Cancel)
        End If

        '====================
        '   フォーム表示場所設定
        '====================
        If FormX <> -1 Then
            Me.Location = New System.Drawing.Point(FormX, FormY)
        End If

        '===================
        ' コントロールの選択
        '===================
        If NumOrNameSw = True Then
            Set_Num.Select()
            Set_Num.Select(0, Set_Num.Text.Length)
        Else
            Select_FloorName.Select()
            Select_FloorName.DroppedDown = True 'リストを開く
        End If

    End Sub

    Private Sub Set_Num_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_Num.Enter
        ' This selects all the text whenever the number box gains focus, by click or by Tab.
        Set_Num.Select(0, Set_Num.Text.Length)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The number box is 1-based and the result is 0-based, so a Value of 3 reports index 2.
        MainForm.InputNumForm_SetNum = Set_Num.Value - 1
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Select_FloorName_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Select_FloorName.DropDownClosed
        ' Picking a name sets the number, for example index 2 to Value 3, which in turn raises
        ' ValueChanged and rewrites the combo text.
        Set_Num.Value = Select_FloorName.SelectedIndex + 1
    End Sub

    Private Sub Set_Num_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_Num.ValueChanged
        ' The current Value must be between 1 and map_max_floor+1 so that Value-1 indexes
        ' FloorName.
        Select_FloorName.Text = MainForm.FloorName(Set_Num.Value - 1)
    End Sub
End Class
