' Decides whether the map cursor may step one cell from its current position and changes floors on
' certain cell codes; the other handlers switch that check on or off, toggle the floor offset
' display, show the version dialog near the mouse, set a floor's XY type and dispose the form's
' components. NowPos_Move_ObstacleCheck first applies the map bounds, wrapping the target to the
' opposite edge when looping is on. It then tests the wall crossed by the step and the floor,
' space and object codes of the target cell against the Traffic_YorN_* tables on the current
' floor.
Option Explicit On
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '地図表示用変数

    Private Function NowPosMove_ObstacleCheck(ByVal Direction As Integer) As Boolean

        ' Bounds are inclusive: valid cells run from 0 to map_max_x and from 0 to map_max_y.
        Dim MapEnd_X_Min As Integer = 0

        Dim MapEnd_X_Max As Integer = map_max_x

        Dim MapEnd_Y_Min As Integer = 0

        Dim MapEnd_Y_Max As Integer = map_max_y

        ' With the check switched off, every move is allowed and no floor change is made.
        If Traffic_YorN_UseSw = False Then
            Return True
        End If

        Dim Traffic_UpDownLeftRight_Select_New_Y As Integer

        Dim Traffic_YorN As Boolean = True

        Dim Main_X As Integer = NowPos_X

        Dim Main_Y As Integer = NowPos_Y

        ' Wall check points use the next index for directions 1 (X+1) and 3 (Y+1) but the current
        ' index for 0 and 2; e.g. from X=4, direction 1 reads wall column 5 while direction 2
        ' reads column 4.
        Dim Main_X_KabeCheckPoint As Integer = NowPos_X

        Dim Main_Y_KabeCheckPoint As Integer = NowPos_Y

        ' Direction 0 decreases Y, 1 increases X, 2 decreases X and 3 increases Y; any other value
        ' leaves the target equal to the current cell.
        Select Case Direction
            Case 0
                Main_Y = Main_Y - 1
            Case 1
                Main_X = Main_X + 1
                Main_X_KabeCheckPoint = Main_X_KabeCheckPoint + 1
            Case 2
                Main_X = Main_X - 1
            Case 3
                Main_Y = Main_Y + 1
                Main_Y_KabeCheckPoint = Main_Y_KabeCheckPoint + 1
        End Select

        ' Without looping, an off-map target is refused at once and all wall and cell checks are
        ' skipped. With looping it wraps instead, e.g. X=-1 becomes map_max_x, while the wall
        ' check point keeps its unwrapped value.
        If Main_X < MapEnd_X_Min Or Main_X > MapEnd_X_Max Or Main_Y < MapEnd_Y_Min Or Main_Y > MapEnd_Y_Max Then
            If map_Loop_Type = False Then
                Traffic_YorN = False
                GoTo NowPos_Move_End_Barrier
            Else
                If Main_X < MapEnd_X_Min Then Main_X = MapEnd_X_Max
                If Main_X > MapEnd_X_Max Then Main_X = MapEnd_X_Min
                If Main_Y < MapEnd_Y_Min Then Main_Y = MapEnd_Y_Max
                If Main_Y > MapEnd_Y_Max Then Main_Y = MapEnd_Y_Min
            End If
        End If

        If Traffic_YorN = True Then
            Dim WorkKabe As Integer
            Select Case Direction
                ' Directions 0 and 3 cross a wall from mapdata_kabe_yoko, 1 and 2 one from
                ' mapdata_kabe_tate; a check point beyond max+1 is treated as no wall (0).
                Case 0, 3
                    If Main_X_KabeCheckPoint > map_max_x + 1 Then
                        WorkKabe = 0
                    Else
                        WorkKabe = mapdata_kabe_yoko(NowPos_Floor, Main_Y_KabeCheckPoint, Main_X_KabeCheckPoint)
                    End If
                Case 1, 2
                    If Main_Y_KabeCheckPoint > map_max_y + 1 Then
                        WorkKabe = 0
                    Else
                        WorkKabe = mapdata_kabe_tate(NowPos_Floor, Main_Y_KabeCheckPoint, Main_X_KabeCheckPoint)
                    End If
            End Select

            Dim Traffic_YorN_Yuka_data As Integer
            Traffic_YorN_Yuka_data = mapdata_yuka(NowPos_Floor, Main_Y, Main_X)
            Dim Traffic_YorN_Space_data As Integer
            Traffic_YorN_Space_data = mapdata_Space(NowPos_Floor, Main_Y, Main_X)
            Dim Traffic_YorN_Object_data As Integer
            Traffic_YorN_Object_data = mapdata_Object(NowPos_Floor, Main_Y, Main_X)
            ' Wall codes are 1-based, with 0 meaning none, and index Traffic_YorN_Kabe at code-1;
            ' codes above 80 skip the wall test. Table value 1 blocks all directions, 2 blocks
            ' only directions 1 and 3, and 3 blocks only 0 and 2.
            If WorkKabe > 0 Then
                If WorkKabe - 1 > 79 Then GoTo Traffic_End
                Select Case Traffic_YorN_Kabe(WorkKabe - 1)
                    Case 1
                        Traffic_YorN = False
                        GoTo Traffic_End
                    Case 2
                        Select Case Direction
                            Case 1, 3
                                Traffic_YorN = False
                                GoTo Traffic_End
                        End Select
                    Case 3
                        Select Case Direction
                            Case 0, 2
                                Traffic_YorN = False
                                GoTo Traffic_End
                        End Select
                End Select
            End If
Traffic_End:
            ' Floor codes index Traffic_YorN_Yuka directly, while space and object codes are
            ' 1-based like walls. Codes past the 80-entry range are ignored, and a value of 1 in
            ' any table blocks the move even when the wall allowed it.
            If Traffic_YorN_Yuka_data <= 79 Then
                If Traffic_YorN_Yuka(Traffic_YorN_Yuka_data) = 1 Then
                    Traffic_YorN = False
                End If
            End If

            If Traffic_YorN_Space_data > 0 And Traffic_YorN_Space_data - 1 <= 79 Then
                If Traffic_YorN_Space(Traffic_YorN_Space_data - 1) = 1 Then
                    Traffic_YorN = False
                End If
            End If

            If Traffic_YorN_Object_data > 0 And Traffic_YorN_Object_data - 1 <= 79 Then
                If Traffic_YorN_Object(Traffic_YorN_Object_data - 1) = 1 Then
                    Traffic_YorN = False
                End If
            End If

            ' -1 means no floor change. A value of 4 in any table selects 0 (down a floor) and 5
            ' selects 1 (up); the 5 checks run last, so 5 wins when both appear. This is decided
            ' only for passable moves.
            Traffic_UpDownLeftRight_Select_New_Y = -1
            If Traffic_YorN = True Then
                If Traffic_YorN_Yuka_data <= 79 Then
                    If Traffic_YorN_Yuka(Traffic_YorN_Yuka_data) = 4 Then Traffic_UpDownLeftRight_Select_New_Y = 0
                End If

                If Traffic_YorN_Space_data > 0 And Traffic_YorN_Space_data - 1 <= 79 Then
                    If Traffic_YorN_Space(Traffic_YorN_Space_data - 1) = 4 Then Traffic_UpDownLeftRight_Select_New_Y = 0
                End If

                If Traffic_YorN_Object_data > 0 And Traffic_YorN_Object_data - 1 <= 79 Then
                    If Traffic_YorN_Object(Traffic_YorN_Object_data - 1) = 4 Then Traffic_UpDownLeftRight_Select_New_Y = 0
                End If

                If Traffic_YorN_Yuka_data <= 79 Then
                    If Traffic_YorN_Yuka(Traffic_YorN_Yuka_data) = 5 Then Traffic_UpDownLeftRight_Select_New_Y = 1
                End If

                If Traffic_YorN_Space_data > 0 And Traffic_YorN_Space_data - 1 <= 79 Then
                    If Traffic_YorN_Space(Traffic_YorN_Space_data - 1) = 5 Then Traffic_UpDownLeftRight_Select_New_Y = 1
                End If

                If Traffic_YorN_Object_data > 0 And Traffic_YorN_Object_data - 1 <= 79 Then
                    If Traffic_YorN_Object(Traffic_YorN_Object_data - 1) = 5 Then Traffic_UpDownLeftRight_Select_New_Y = 1
                End If
            End If

            ' Floor changes stop at 0 and map_max_floor. NowPos_Floor is updated before FloorMinus
            ' or Floor_Plus is called.
            If Traffic_UpDownLeftRight_Select_New_Y = 0 And NowPos_Floor > 0 Then
                NowPos_Floor = NowPos_Floor - 1
                FloorMinus()
            ElseIf Traffic_UpDownLeftRight_Select_New_Y = 1 And NowPos_Floor < map_max_floor Then
                NowPos_Floor = NowPos_Floor + 1
                Floor_Plus()
            End If
        End If
' Both the early refusal and the normal path end here; True means the move is allowed.
NowPos_Move_End_Barrier:
        Return Traffic_YorN

    End Function

    ''' <summary>
    ''' Index 0 turns the check on and index 1 turns it off; any other selection leaves it
    ''' unchanged.
    ''' </summary>
    Private Sub Traffic_YorN_Use_Sw_DropDownClosed(sender As Object, e As EventArgs) Handles Traffic_YorN_Use_Sw.DropDownClosed

        If Traffic_YorN_Use_Sw.SelectedIndex = 0 Then
            Traffic_YorN_UseSw = True
        ElseIf Traffic_YorN_Use_Sw.SelectedIndex = 1 Then
            Traffic_YorN_UseSw = False
        End If
    End Sub

    Private Sub OffsetChangeBtn_Click(sender As Object, e As EventArgs) Handles OffsetChangeBtn.Click
        FloorOffset_Set(True)
    End Sub

    ''' <summary>
    ''' After flipping offset mode, the message, the axis display and, if the view form is shown,
    ''' its position display are refreshed.
    ''' </summary>
    Private Sub MousePoint_XY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MousePoint_XY.Click

        If FloorOffSet_OnOff = True Then
            FloorOffSet_OnOff = False
        Else
            FloorOffSet_OnOff = True
        End If

        MousePoint_XY_FloorOffSet_MsgPrint()

        MapAxis_Print(-255, 0, 0, 0) 'X,Y座標表示

        If ViewDisplayForm_Sw = True Then Call ViewDisplayForm.ViewDisplay_NowPosPrint()

    End Sub

    Private Sub バージョンToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles バージョンToolStripMenuItem.Click

        ' The dialog is placed 120 px left of and 16 px above the cursor, clamped to no less than
        ' 8 on each axis. It is disposed after the modal call returns.
        Dim mlocx As Long = Cursor.Position.X
        Dim mlocy As Long = Cursor.Position.Y
        mlocx = mlocx - 120
        mlocy = mlocy - 16

        If mlocx < 8 Then mlocx = 8
        If mlocy < 8 Then mlocy = 8

        VersionInfoForm.ShowDialog(Me, mlocx, mlocy)
        VersionInfoForm.Dispose()

    End Sub

    ''' <summary>
    ''' The selected index is stored as the current floor's type, the form is set up again and focus
    ''' returns to the map.
    ''' </summary>
    Private Sub Floor_XY_Type_Set_DropDownClosed(sender As Object, e As EventArgs) Handles Floor_XY_Type_Set.DropDownClosed
        Floor_XY_Type(now_floor) = Floor_XY_Type_Set.SelectedIndex
        MainForm_set()
        MapScreen.Focus()
    End Sub

#Region "フォーム関連"

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Base disposal sits in Finally so it still runs if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

End Class
