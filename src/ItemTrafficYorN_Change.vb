''' <summary>
''' A modal dialog that lets the user pick a map item's traffic setting, and optionally a one-side
''' display option, from two drop-down lists. ShowDialog stores the caller's current values and a
''' requested position, clamped to the primary screen, and then shows the form. Load fires inside
''' that call: it reads the label strings from a text file, fills both lists and selects the current
''' values. OK writes the choices into two shared fields on MapSettingForm before closing, and
''' Cancel writes nothing.
''' </summary>
Public Class ItemTrafficYorN_Change


    ''' <summary>
    ''' Upper bound of the string array, so it has slots 0 to 14. The loader fills 0 to 13, one for
    ''' each text_ index below.
    ''' </summary>
    Private lng_text_max As Integer = 14
    Private lng_text(lng_text_max) As String

    ''' <summary>
    ''' Each text_ index is the zero-based line number of that string in the language file.
    ''' </summary>
    Private text_Title As Integer = 0
    Private text_OK As Integer = 1
    Private text_Cancel As Integer = 2
    Private text_LABEL1 As Integer = 3
    Private text_LABEL2 As Integer = 4
    Private text_nomal As Integer = 5
    Private text_right As Integer = 6
    Private text_left As Integer = 7
    Private text_Passable As Integer = 8
    Private text_Impassable As Integer = 9
    Private text_oneway1 As Integer = 10
    Private text_oneway2 As Integer = 11
    Private text_up As Integer = 12
    Private text_down As Integer = 13

    ''' <summary>
    ''' Requested dialog position. A FormX of -1 leaves the form at its default location.
    ''' </summary>
    Private FormX As Long
    Private FormY As Long


    ''' <summary>
    ''' Zero makes the type list offer the two oneway titles. Any other value offers the up and down
    ''' titles.
    ''' </summary>
    Private NowSelectItemType As Integer

    ''' <summary>
    ''' Index into the six-entry Set_Type_Title table, used as the initial selection.
    ''' </summary>
    Private NewSelectNum As Integer
    Private NewSelectFeatureOnlyOfOneSide As Integer

    Dim Set_Type_Title(5) As String
    ''' <summary>
    ''' Maps each Set_Type list position to the value returned to the caller. For example, with a
    ''' nonzero item type, position 2 maps to 4.
    ''' </summary>
    Dim Set_Type_UseNum(3) As Integer

    Dim Set_FeatureOnlyOfOneSide_Title(2) As String

    Public Shadows Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal FormTitle As String, ByVal NowSelectType As Integer, ByVal NowSelectNum As Integer, ByVal NowSelectFeatureOnlyOfOneSide As Integer, ByVal px As Long, ByVal py As Long) As System.Windows.Forms.DialogResult


        NowSelectItemType = NowSelectType

        NewSelectNum = NowSelectNum

        '看板などのたて表示設定
        If NowSelectFeatureOnlyOfOneSide <> -1 Then
            ' A caller value of -1 hides the one-side selector. It falls back to 0 so that Load
            ' can still index the title array.
            NewSelectFeatureOnlyOfOneSide = NowSelectFeatureOnlyOfOneSide
            Me.Label_FeatureOnlyOfOneSide.Visible = True
            Me.Set_FeatureOnlyOfOneSide.Visible = True
        Else
            NewSelectFeatureOnlyOfOneSide = 0
            Me.Label_FeatureOnlyOfOneSide.Visible = False
            Me.Set_FeatureOnlyOfOneSide.Visible = False
        End If

        Me.Text = FormTitle

        FormX = px
        FormY = py

        ' Keeps the form on the primary screen. For example, with a 1920-pixel screen and a
        ' 300-pixel form, any X above 1612 becomes 1612. Negative values become 0.
        If FormX <> -1 Then

            Dim s As Rectangle = Screen.PrimaryScreen.Bounds
            If FormX > s.Width - Me.Width - 8 Then FormX = s.Width - Me.Width - 8
            If FormY > s.Height - Me.Height - 48 Then FormY = s.Height - Me.Height - 48

            If FormX < 0 Then FormX = 0
            If FormY < 0 Then FormY = 0
        End If

        Return MyBase.ShowDialog(Owner)

    End Function

    Private Function lng_text_Load() As Boolean
        Dim i As Integer
        Dim LText As String

        Dim file_path_ As String

        ' A value of 1 picks the _e file. Any other value picks the _j file.
        Dim f As Integer = MainForm.set_lng

        If f = 1 Then
            file_path_ = My.Application.Info.DirectoryPath & "\lng\ItemTrafficChangeForm_e.txt"
        Else
            file_path_ = My.Application.Info.DirectoryPath & "\lng\ItemTrafficChangeForm_j.txt"
        End If

        ' Returns False when the file is missing or runs short. Slots not yet read keep whatever
        ' they held before.
        If System.IO.File.Exists(file_path_) = False Then
            'ファイルがない
            Return False
        End If

        Using sr As New System.IO.StreamReader(file_path_)

            ' Reads exactly lng_text_max lines. Any later lines are ignored.
            For i = 0 To lng_text_max - 1
                LText = sr.ReadLine()
                If LText Is Nothing Then
                    Return False
                End If

                lng_text(i) = LText
            Next i

        End Using

        Return True

    End Function

    Private Sub ItemTrafficYorN_Change_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = FormBorderStyle.FixedSingle


        ' The result is not checked, so the controls get whatever strings were loaded.
        lng_text_Load()

        Me.Text = lng_text(Me.text_Title)
        Me.btnOK.Text = lng_text(Me.text_OK)
        Me.btnCancel.Text = lng_text(Me.text_Cancel)
        Me.Label1.Text = lng_text(Me.text_LABEL1)
        Me.Label_FeatureOnlyOfOneSide.Text = lng_text(Me.text_LABEL2)

        ' Applies the position clamped in ShowDialog.
        If FormX <> -1 Then
            Me.Location = New Point(CInt(FormX), CInt(FormY))
        End If

        Set_FeatureOnlyOfOneSide_Title(0) = lng_text(text_nomal)
        Set_FeatureOnlyOfOneSide_Title(1) = lng_text(text_right)
        Set_FeatureOnlyOfOneSide_Title(2) = lng_text(text_left)

        Set_FeatureOnlyOfOneSide.Items.Clear()
        Set_FeatureOnlyOfOneSide.Items.Add(Set_FeatureOnlyOfOneSide_Title(0))
        Set_FeatureOnlyOfOneSide.Items.Add(Set_FeatureOnlyOfOneSide_Title(1))
        Set_FeatureOnlyOfOneSide.Items.Add(Set_FeatureOnlyOfOneSide_Title(2))

        Set_FeatureOnlyOfOneSide.DropDownStyle = ComboBoxStyle.DropDownList

        ' On a DropDownList combo, setting Text selects the matching item.
        ' NewSelectFeatureOnlyOfOneSide must be 0 to 2 to index the title array.
        Set_FeatureOnlyOfOneSide.Text = Set_FeatureOnlyOfOneSide_Title(NewSelectFeatureOnlyOfOneSide)

        ' Shows the Type picture that matches the one-side option. Any value above 1 shows Type2.
        Select Case NewSelectFeatureOnlyOfOneSide
            Case 0
                Type0.Visible = True
                Type1.Visible = False
                Type2.Visible = False
            Case 1
                Type0.Visible = False
                Type1.Visible = True
                Type2.Visible = False
            Case Else
                Type0.Visible = False
                Type1.Visible = False
                Type2.Visible = True
        End Select

        Set_Type_Title(0) = lng_text(Me.text_Passable)
        Set_Type_Title(1) = lng_text(Me.text_Impassable)
        Set_Type_Title(2) = lng_text(Me.text_oneway1)
        Set_Type_Title(3) = lng_text(Me.text_oneway2)
        Set_Type_Title(4) = lng_text(Me.text_up)
        Set_Type_Title(5) = lng_text(Me.text_down)

        Dim i As Integer

        ' Resets every mapping slot before the four list entries are assigned.
        For i = 0 To 3
            Set_Type_UseNum(i) = -1
        Next i

        Set_Type.Items.Clear()

        Set_Type.Items.Add(Set_Type_Title(0))
        Set_Type.Items.Add(Set_Type_Title(1))

        Set_Type_UseNum(0) = 0
        Set_Type_UseNum(1) = 1

        ' Example: an item type of 3 gives the list Passable, Impassable, up, down, with UseNum
        ' {0,1,4,5}.
        If NowSelectItemType = 0 Then
            Set_Type.Items.Add(Set_Type_Title(2))
            Set_Type.Items.Add(Set_Type_Title(3))

            Set_Type_UseNum(2) = 2
            Set_Type_UseNum(3) = 3
        Else
            Set_Type.Items.Add(Set_Type_Title(4))
            Set_Type.Items.Add(Set_Type_Title(5))

            Set_Type_UseNum(2) = 4
            Set_Type_UseNum(3) = 5
        End If


        Set_Type.DropDownStyle = ComboBoxStyle.DropDownList
        ' The selection matches only when NewSelectNum names one of the four titles added above,
        ' such as 0 to 3 for item type 0.
        Set_Type.Text = Set_Type_Title(NewSelectNum)

        btnOK.Select()
    End Sub
    ''' <summary>
    ''' Repeats Load's visibility rule when the user closes the list. A SelectedIndex of -1 falls to
    ''' Case Else.
    ''' </summary>
    Private Sub Set_FeatureOnlyOfOneSide_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Set_FeatureOnlyOfOneSide.DropDownClosed
        Select Case Set_FeatureOnlyOfOneSide.SelectedIndex
            Case 0
                Type0.Visible = True
                Type1.Visible = False
                Type2.Visible = False
            Case 1
                Type0.Visible = False
                Type1.Visible = True
                Type2.Visible = False
            Case Else
                Type0.Visible = False
                Type1.Visible = False
                Type2.Visible = True
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Translates the list position back through Set_Type_UseNum. For example, position 3 with
        ' a nonzero item type stores 5. The one-side value is stored as the raw list index.
        ' Callers read these shared fields after DialogResult.OK.
        MapSettingForm.InputNumForm_SetNum = Set_Type_UseNum(Set_Type.SelectedIndex)
        MapSettingForm.InputNumForm_SetNum2 = Set_FeatureOnlyOfOneSide.SelectedIndex
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The MapSettingForm fields are left untouched.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

End Class
