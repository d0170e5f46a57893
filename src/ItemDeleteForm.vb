''' <summary>
''' Shows a small modal picker with up to four entries that MainForm has queued for deletion, each
''' as a 16×16 icon with a name, and reports which entry the user picks. The caller fills
''' MainForm.DeleteItemMode1..4, DeleteItemNumber1..3 and the DeleteMoji fields, then calls the
''' shadowed ShowDialog with a position and an entry count. ShowDialog sizes the form and clamps its
''' position. Load reads the caption text, places the form and paints each slot from MainForm's
''' sprite sheets. A left click on a slot writes that slot's mode and number back to
''' MainForm.DeleteItemMode and DeleteItemNumber and returns OK; a right click returns Cancel.
''' </summary>
Public Class ItemDeleteForm
    ''' <summary>
    ''' Number of lines read from the text file; declaring the array with this upper bound gives it
    ''' one more element than is ever filled.
    ''' </summary>
    Dim lng_text_max As Integer = 2
    Dim lng_text(lng_text_max) As String
    ''' <summary>
    ''' Indexes into lng_text for the window caption and the wall label.
    ''' </summary>
    Dim text_Title As Integer = 0
    Dim text_kabe As Integer = 1
    ''' <summary>
    ''' Top-left corner requested through ShowDialog, already clamped; FormX of -1 means keep the
    ''' default position.
    ''' </summary>
    Dim FormX, FormY As Long
    ''' <summary>
    ''' Entry count passed to ShowDialog; it is only used to pick the form height.
    ''' </summary>
    Dim ItemLine_Num As Integer

    ''' <summary>
    ''' Scratch column and row of the sheet cell being drawn in Load.
    ''' </summary>
    Dim mpn, mpn_page As Integer

    ''' <summary>
    ''' Height grows with the entry count: 2 gives 101 px, 3 gives 123, and anything else gives 145.
    ''' Location is applied in Load, so this overload must be the one used; through the base
    ''' ShowDialog a fresh instance keeps FormX and FormY at 0 and opens at the top-left corner.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal px As Long, ByVal py As Long, ByVal n As Integer) As System.Windows.Forms.DialogResult 'フォーム表示位置の設定
        ItemLine_Num = n
        Me.Width = 230
        Select Case ItemLine_Num
            Case 2
                Me.Height = 101
            Case 3
                Me.Height = 123
            Case Else
                Me.Height = 145
        End Select

        FormX = px
        FormY = py
        ' A px of -1 skips clamping, and Load then skips placement; py is not checked for -1.
        If FormX <> -1 Then
            Dim scRect As System.Drawing.Rectangle = Windows.Forms.Screen.PrimaryScreen.Bounds

            ' Keeps the form 8 px inside the right edge and 48 px above the bottom of the primary
            ' screen. Example: on a 1920-wide screen with width 230, px 1800 becomes 1920-230-8 =
            ' 1682.
            If FormX > scRect.Width - Me.Width - 8 Then
                FormX = scRect.Width - Me.Width - 8
            End If
            If FormY > scRect.Height - Me.Height - 48 Then
                FormY = scRect.Height - Me.Height - 48
            End If
            ' The lower bound of 0 is applied after the upper bounds, so a screen smaller than the
            ' form still ends at 0.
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
    ''' Fills the caption and wall label from a text file in the lng folder beside the executable;
    ''' set_lng 1 picks the _e file and any other value the _j file. It reads the first two lines
    ''' into lng_text slots 0 and 1. It returns False if the file is absent or ends early, and any
    ''' lines already read stay in the array.
    ''' </summary>
    Private Function lng_text_Load() As Boolean
        Dim r As System.IO.StreamReader
        Dim i As Integer
        Dim textdata, filename As String

        Select Case MainForm.set_lng
            Case 1
                filename = My.Application.Info.DirectoryPath & "\lng\ItemDeleteForm_e.txt"
            Case Else
                filename = My.Application.Info.DirectoryPath & "\lng\ItemDeleteForm_j.txt"
        End Select

        If System.IO.File.Exists(filename) = False Then
            Return False
        End If

        r = New System.IO.StreamReader(filename)

        ' Using disposes the reader even when the loop leaves through Return False.
        Using r

            For i = 0 To lng_text_max - 1
                textdata = r.ReadLine
                If textdata Is Nothing Then
                    Return False
                Else
                    lng_text(i) = textdata
                End If

            Next

        End Using

        Return True
    End Function

    ''' <summary>
    ''' Each of the four slot buttons gets a fresh bitmap, then each DeleteItemModeN paints one cell
    ''' into slot N and sets its label. Slot 1 accepts modes 1 to 4, slot 2 modes 2 to 4, slot 3
    ''' modes 3 and 4, and slot 4 only mode 4. Every block reloads mpn from its own
    ''' DeleteItemNumber, so the shared mpn and mpn_page carry nothing between blocks.
    ''' </summary>
    Private Sub ItemDeleteForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim srec As System.Drawing.Rectangle
        Dim c1, c2 As Integer

        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        List1_Btn.Image = New Bitmap(List1_Btn.Width, List1_Btn.Height)
        List2_Btn.Image = New Bitmap(List2_Btn.Width, List2_Btn.Height)
        List3_Btn.Image = New Bitmap(List3_Btn.Width, List3_Btn.Height)
        List4_Btn.Image = New Bitmap(List3_Btn.Width, List4_Btn.Height)


        Dim g1 As Graphics = Graphics.FromImage(List1_Btn.Image)
        Dim g2 As Graphics = Graphics.FromImage(List2_Btn.Image)
        Dim g3 As Graphics = Graphics.FromImage(List3_Btn.Image)
        Dim g4 As Graphics = Graphics.FromImage(List4_Btn.Image)
        Dim h_p As New Pen(Color.Black)
        h_p.Width = 2

        ' The caption changes only when the file loaded; the wall label below reads
        ' lng_text(text_kabe) either way.
        If lng_text_Load() Then
            Me.Text = lng_text(text_Title)
        End If

        If FormX <> -1 Then
            Me.Location = New Point(FormX, FormY)
        End If

        If MainForm.DeleteItemMode1 = 1 Then
            Me.mpn = MainForm.DeleteItemNumber1
            '壁の場合
            If mpn > MainForm.MapType_PlusNum Then
                srec = New Rectangle(0, 0, 16, 16)    '壁を描画
                Select Case MainForm.PartsTypeBackColor(MainForm.PartsType)
                    Case 0
                        g1.DrawImage(MainForm.DM_Kabe1_img, 0, 0, srec, GraphicsUnit.Pixel)
                    Case 1
                        g1.DrawImage(MainForm.DM_Kabe2_img, 0, 0, srec, GraphicsUnit.Pixel)
                    Case Else
                        g1.DrawImage(MainForm.DM_Kabe1_img, 0, 0, srec, GraphicsUnit.Pixel)
                End Select
                g1.DrawRectangle(h_p, 0, 0, 16, 16)
                List1_Btn.Invalidate()
                List1_Txt.Text = lng_text(text_kabe)
            Else

                ' Floor numbers are zero-based, 16 per row: row = n \ 16 and column = n Mod 16,
                ' and the cell is at (16*column, 16*row). Example: 37 gives row 2 and column 5, so
                ' the rect is (80, 32) and the name is ItemList_YukaName(2, 5).
                Me.mpn_page = mpn \ 16
                Me.mpn = mpn Mod 16

                c1 = 16 * mpn
                c2 = 16 * mpn_page

                srec = New Rectangle(c1, c2, 16, 16)
                g1.DrawImage(MainForm.yuka_img_forList, 0, 0, srec, GraphicsUnit.Pixel)
                List1_Btn.Invalidate()
                List1_Txt.Text = MainForm.ItemList_YukaName(mpn_page, mpn)
            End If
        End If

        If MainForm.DeleteItemMode1 = 2 Then
            Me.mpn = MainForm.DeleteItemNumber1
            ' Space numbers are one-based: row = (n-1) \ 16 and column = (n-1) Mod 16 + 1, which
            ' runs 1 to 16, and the source x is 16*column. Example: 17 gives row 1 and column 1,
            ' so the rect is (16, 16) and the name is ItemList_SpaceName(1, 0), whose index takes
            ' the zero-based column.
            mpn_page = (mpn - 1) \ 16
            Me.mpn = (mpn - 1) Mod 16 + 1

            c1 = 16 * mpn
            c2 = 16 * mpn_page

            srec = New Rectangle(c1, c2, 16, 16)
            g1.DrawImage(MainForm.space_img_forList, 0, 0, srec, GraphicsUnit.Pixel)
            List1_Btn.Invalidate()
            List1_Txt.Text = MainForm.ItemList_SpaceName(mpn_page, mpn - 1)
        End If

        ' Same one-based mapping for slot 2, drawn through g2.
        If MainForm.DeleteItemMode2 = 2 Then
            Me.mpn = MainForm.DeleteItemNumber2
            mpn_page = (mpn - 1) \ 16
            Me.mpn = (mpn - 1) Mod 16 + 1

            c1 = 16 * mpn
            c2 = 16 * mpn_page

            srec = New Rectangle(c1, c2, 16, 16)
            g2.DrawImage(MainForm.space_img_forList, 0, 0, srec, GraphicsUnit.Pixel)
            List2_Btn.Invalidate()
            List2_Txt.Text = MainForm.ItemList_SpaceName(mpn_page, mpn - 1)
        End If


        ' Objects use the same one-based mapping against object_img_forList and
        ' ItemList_ObjectName. Example: 16 gives row 0 and column 16, so the rect is (256, 0) and
        ' the name index is (0, 15).
        If MainForm.DeleteItemMode1 = 3 Then
            Me.mpn = MainForm.DeleteItemNumber1
            mpn_page = (mpn - 1) \ 16
            Me.mpn = (mpn - 1) Mod 16 + 1

            c1 = 16 * mpn
            c2 = 16 * mpn_page
            srec = New Rectangle(c1, c2, 16, 16)
            g1.DrawImage(MainForm.object_img_forList, 0, 0, srec, GraphicsUnit.Pixel)
            List1_Btn.Invalidate()
            List1_Txt.Text = MainForm.ItemList_ObjectName(mpn_page, mpn - 1)
        End If

        If MainForm.DeleteItemMode2 = 3 Then
            Me.mpn = MainForm.DeleteItemNumber2
            mpn_page = (mpn - 1) \ 16
            Me.mpn = (mpn - 1) Mod 16 + 1

            c1 = 16 * mpn
            c2 = 16 * mpn_page
            srec = New Rectangle(c1, c2, 16, 16)
            g2.DrawImage(MainForm.object_img_forList, 0, 0, srec, GraphicsUnit.Pixel)
            List2_Btn.Invalidate()
            List2_Txt.Text = MainForm.ItemList_ObjectName(mpn_page, mpn - 1)
        End If

        ' Slot 3 is made visible only here and in its mode-4 block, so an unused slot keeps the
        ' visibility it already had.
        If MainForm.DeleteItemMode3 = 3 Then
            Me.mpn = MainForm.DeleteItemNumber3
            mpn_page = (mpn - 1) \ 16
            Me.mpn = (mpn - 1) Mod 16 + 1

            c1 = 16 * mpn
            c2 = 16 * mpn_page
            srec = New Rectangle(c1, c2, 16, 16)
            g3.DrawImage(MainForm.object_img_forList, 0, 0, srec, GraphicsUnit.Pixel)
            List3_Btn.Invalidate()
            List3_Txt.Text = MainForm.ItemList_ObjectName(mpn_page, mpn - 1)
            List3_Btn.Visible = True
            List3_Txt.Visible = True
        End If

        ' Text entries always use the fixed cell at (128, 0) of control_menu_img, and the label
        ' shows the mapdata_moji string at DeleteMoji_Floor, Y and X. Every slot in mode 4
        ' therefore shows that same string.
        If MainForm.DeleteItemMode1 = 4 Then
            c1 = 128
            c2 = 0
            srec = New Rectangle(c1, c2, 16, 16)
            g1.DrawImage(MainForm.control_menu_img, 0, 0, srec, GraphicsUnit.Pixel)
            List1_Btn.Invalidate()
            List1_Txt.Text = MainForm.mapdata_moji(MainForm.DeleteMoji_Floor, MainForm.DeleteMoji_Y, MainForm.DeleteMoji_X)    '文字
        End If

        If MainForm.DeleteItemMode2 = 4 Then
            c1 = 128
            c2 = 0
            srec = New Rectangle(c1, c2, 16, 16)
            g2.DrawImage(MainForm.control_menu_img, 0, 0, srec, GraphicsUnit.Pixel)
            List2_Btn.Invalidate()
            List2_Txt.Text = MainForm.mapdata_moji(MainForm.DeleteMoji_Floor, MainForm.DeleteMoji_Y, MainForm.DeleteMoji_X)    '文字
        End If

        If MainForm.DeleteItemMode3 = 4 Then
            c1 = 128
            c2 = 0
            srec = New Rectangle(c1, c2, 16, 16)
            g3.DrawImage(MainForm.control_menu_img, 0, 0, srec, GraphicsUnit.Pixel)
            List3_Btn.Invalidate()
            List3_Txt.Text = MainForm.mapdata_moji(MainForm.DeleteMoji_Floor, MainForm.DeleteMoji_Y, MainForm.DeleteMoji_X)    '文字
            List3_Btn.Visible = True
            List3_Txt.Visible = True
        End If

        If MainForm.DeleteItemMode4 = 4 Then
            c1 = 128
            c2 = 0
            srec = New Rectangle(c1, c2, 16, 16)
            g4.DrawImage(MainForm.control_menu_img, 0, 0, srec, GraphicsUnit.Pixel)
            List4_Btn.Invalidate()
            List4_Txt.Text = MainForm.mapdata_moji(MainForm.DeleteMoji_Floor, MainForm.DeleteMoji_Y, MainForm.DeleteMoji_X)    '文字
            List4_Btn.Visible = True
            List4_Txt.Visible = True
        End If

        ' The drawn pixels stay in the button bitmaps after their Graphics objects and the pen are
        ' released.
        g1.Dispose()
        g2.Dispose()
        g3.Dispose()
        g4.Dispose()
        h_p.Dispose()
    End Sub

    'フォームを右クリックした場合は閉じる
    Private Sub ItemDeleteForm_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        ' A right click on the form's own surface, outside the slots, cancels the dialog.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    '床1項目を右クリックした場合は閉じる
    Private Sub YukaBtn_MouseClick(sender As Object, e As MouseEventArgs) Handles List1_Btn.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' The labels behave like the icons, so a right click on either part of a slot cancels.
    ''' </summary>
    Private Sub Yuka_Txt_MouseClick(sender As Object, e As MouseEventArgs) Handles List1_Txt.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    '床2項目を右クリックした場合は閉じる
    Private Sub SpaceBtn_MouseClick(sender As Object, e As MouseEventArgs) Handles List2_Btn.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub
    Private Sub Space_Txt_MouseClick(sender As Object, e As MouseEventArgs) Handles List2_Txt.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    '床3項目を右クリックした場合は閉じる
    Private Sub ObjectBtn_MouseClick(sender As Object, e As MouseEventArgs) Handles List3_Btn.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub
    Private Sub Object_Txt_MouseClick(sender As Object, e As MouseEventArgs) Handles List3_Txt.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    '削除対象指定
    Private Sub List1_Btn_Click(sender As Object, e As EventArgs) Handles List1_Btn.Click
        ' The choice is returned through MainForm's shared DeleteItemMode and DeleteItemNumber
        ' fields; the dialog result itself only tells OK from Cancel.
        MainForm.DeleteItemMode = MainForm.DeleteItemMode1
        MainForm.DeleteItemNumber = MainForm.DeleteItemNumber1
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub List1_Txt_Click(sender As Object, e As EventArgs) Handles List1_Txt.Click
        MainForm.DeleteItemMode = MainForm.DeleteItemMode1
        MainForm.DeleteItemNumber = MainForm.DeleteItemNumber1
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub List2_Btn_Click(sender As Object, e As EventArgs) Handles List2_Btn.Click
        MainForm.DeleteItemMode = MainForm.DeleteItemMode2
        MainForm.DeleteItemNumber = MainForm.DeleteItemNumber2
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub List2_Txt_Click(sender As Object, e As EventArgs) Handles List2_Txt.Click
        MainForm.DeleteItemMode = MainForm.DeleteItemMode2
        MainForm.DeleteItemNumber = MainForm.DeleteItemNumber2
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub List3_Btn_Click(sender As Object, e As EventArgs) Handles List3_Btn.Click
        MainForm.DeleteItemMode = MainForm.DeleteItemMode3
        MainForm.DeleteItemNumber = MainForm.DeleteItemNumber3
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub List3_Txt_Click(sender As Object, e As EventArgs) Handles List3_Txt.Click
        MainForm.DeleteItemMode = MainForm.DeleteItemMode3
        MainForm.DeleteItemNumber = MainForm.DeleteItemNumber3
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub List4_Btn_Click(sender As Object, e As EventArgs) Handles List4_Btn.Click
        MainForm.DeleteItemMode = MainForm.DeleteItemMode4
        ' Slot 4 only ever holds a text entry, which Load locates through the DeleteMoji fields
        ' rather than a number, so DeleteItemNumber is set to 0.
        MainForm.DeleteItemNumber = 0
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub List4_Txt_Click(sender As Object, e As EventArgs) Handles List4_Txt.Click
        MainForm.DeleteItemMode = MainForm.DeleteItemMode4
        MainForm.DeleteItemNumber = 0
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
