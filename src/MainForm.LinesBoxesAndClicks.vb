' Turns pairs of clicks on the map screen into map edits: a first left click records a start cell,
' a second records an end cell, and then a straight line or a rectangle of the current item is
' written into the per-floor map arrays, indexed (floor, row, column). The fields
' now_StartOrEnd_State, now_Start_X/Y, now_StartOrEnd_ItemMode and now_StartOrEnd_KabeType carry
' the pick from one click to the next, and SelectRetry_X/Y keep the start for Select_Retry.
' MapScreen_MouseClick and MapScreen_MouseDoubleClick first send each button to whichever special
' mode is on (parts shift, map move, centre or base position), and only then to the current
' control mode. A finished line or box resets the state to 0, restores the start prompt, repaints
' and then calls Undo_input. Walls go into two arrays, mapdata_kabe_tate for vertical and
' mapdata_kabe_yoko for horizontal, and each wall write is followed by
' MapData_Put_KabeLoopCorrection on the same cell.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two-click line tool. In state 0 the click only records the start. In state 1 the click picks
    ''' the end and draws from start to end, stepping one cell at a time along the longer axis. For
    ''' walls it also adds the joining segments that make the staircase connected.
    ''' </summary>
    Private Sub MapData_Put_Line(ByVal Map_X As Integer, ByVal Map_Y As Integer)

        Dim X1 As Integer
        Dim Y1 As Integer
        Dim X2 As Integer
        Dim Y2 As Integer

        ' State 0 means no start has been picked yet, and state 1 means a start is held. Any other
        ' state value makes a click here do nothing.
        Select Case now_StartOrEnd_State
            Case 0                      'Goal設定
                StartOrEnd_State_StartSet(Map_X, Map_Y)

            Case 1                      'Goal設定(今は開始座標)
                ' When Get_MapScreen_XY_Pos returns True, MPosX, MPosY and KabeTypeChk are read as
                ' the picked cell and its wall type. When it returns False the click is ignored
                ' and the start stays held.
                If Get_MapScreen_XY_Pos(Map_X, Map_Y, now_ItemMode, 0) Then
                    now_End_X = MPosX
                    now_End_Y = MPosY
                    ' The wall type at the end can differ from the one at the start, so both are
                    ' kept. Type 1 selects the vertical wall array and type 2 the horizontal one.
                    now_StartOrEnd_KabeType_End = KabeTypeChk
                    X1 = now_Start_X
                    Y1 = now_Start_Y
                    X2 = now_End_X
                    Y2 = now_End_Y

                    ' Position records the direction from start to end. 0 to 3 are the diagonal
                    ' quadrants and 4 to 7 the straight cases, and Position stays 255 only when
                    ' both points are the same cell. For example, start (1,5) and end (4,2) give
                    ' X1<X2 and Y1>Y2, so Position is 1.
                    Dim Position As Integer = 255
                    If X1 < X2 And Y1 < Y2 Then
                        Position = 0 '斜め：左上
                    ElseIf X1 < X2 And Y1 > Y2 Then
                        Position = 1 '斜め：左下
                    ElseIf X1 > X2 And Y1 < Y2 Then
                        Position = 2 '斜め：右上
                    ElseIf X1 > X2 And Y1 > Y2 Then
                        Position = 3 '斜め：右下
                    End If
                    ' These tests need one equal coordinate and the diagonal tests above need two
                    ' strict inequalities, so at most one of the two If chains ever matches.
                    If X1 < X2 And Y1 = Y2 Then
                        Position = 4 '横：左
                    ElseIf X1 > X2 And Y1 = Y2 Then
                        Position = 5 '横：右
                    ElseIf X1 = X2 And Y1 > Y2 Then
                        Position = 6 '横：上
                    ElseIf X1 = X2 And Y1 < Y2 Then
                        Position = 7 '横：下
                    End If

                    '指定端部ループ補正
                    Select Case now_StartOrEnd_ItemMode
                        ' In wall mode the start and end walls are written before the line loop,
                        ' each into the array chosen by its own wall type. The loop below
                        ' therefore never writes a vertical wall at the start or end cell itself.
                        Case 0
                            Select Case now_StartOrEnd_KabeType
                                Case 1
                                    mapdata_kabe_tate(now_floor, Y1, X1) = CType(now_ItemNumber, Byte)
                                    MapData_Put_KabeLoopCorrection(True, Y1, X1, now_ItemNumber)
                                Case 2
                                    mapdata_kabe_yoko(now_floor, Y1, X1) = CType(now_ItemNumber, Byte)
                                    MapData_Put_KabeLoopCorrection(False, Y1, X1, now_ItemNumber)
                            End Select

                            ' The end wall is written even when it is the same cell as the start,
                            ' so a single-cell pick still leaves that one wall.
                            Select Case now_StartOrEnd_KabeType_End
                                Case 1
                                    mapdata_kabe_tate(now_floor, Y2, X2) = CType(now_ItemNumber, Byte)
                                    MapData_Put_KabeLoopCorrection(True, Y2, X2, now_ItemNumber)
                                Case 2
                                    mapdata_kabe_yoko(now_floor, Y2, X2) = CType(now_ItemNumber, Byte)
                                    MapData_Put_KabeLoopCorrection(False, Y2, X2, now_ItemNumber)
                            End Select
                    End Select
                    ' The item mode captured at the start click decides the shape rules, not the
                    ' mode current at the end click.
                    Select Case now_StartOrEnd_ItemMode
                        Case 0 'CASE 壁(その2)
                            'Y軸の差　≦　X軸の差
                            Try
                                Dim sw As Boolean
                                Dim sw2 As Boolean
                                ' 9999 marks the previous cell as unknown, so the first pass
                                ' copies the current cell into it and no step is seen there.
                                Dim DX_old As Integer = 9999
                                Dim DY_old As Integer = 9999
                                Dim DX_Chk As Integer
                                Dim DY As Integer
                                ' Integer operands of / are divided as Double. A vertical line
                                ' gives an infinite quotient and takes the row-stepping branch.
                                ' Identical points give NaN, which fails the test and falls to the
                                ' column-stepping branch.
                                If Math.Abs((Y2 - Y1) / (X2 - X1)) > 1 Then
                                    ' When stepping by rows from a horizontal start wall with
                                    ' Position 0 or 1, sw makes the first column change be
                                    ' skipped. Once sw is set, ordinary vertical walls are shifted
                                    ' one column right.
                                    If Position = 1 And now_StartOrEnd_KabeType = 2 Then
                                        sw = True
                                    ElseIf Position = 0 And now_StartOrEnd_KabeType = 2 Then
                                        sw = True
                                    Else
                                        sw = False
                                    End If

                                    ' sw2 turns on later, when the line reaches the end column
                                    ' toward a horizontal end wall, and from then on it behaves
                                    ' like sw.
                                    sw2 = False
                                    ' The loop walks rows from Y1 to Y2 inclusive and rounds X
                                    ' onto the line with CInt, which rounds halves to even. For
                                    ' example, (0,0) to (2,5) visits columns 0,0,1,1,2,2 for rows
                                    ' 0 to 5.
                                    For DY = Y1 To Y2 Step Math.Sign(Y2 - Y1)
                                        '①I・・・ X軸座標(Step K Y軸座標)を求める
                                        DX_Chk = CInt((X2 - X1) * (DY - Y1) / (Y2 - Y1) + X1)
                                        ' Happens only on the first pass, because DX_old is
                                        ' overwritten at the end of every pass.
                                        If DX_old = 9999 Then
                                            DX_old = DX_Chk
                                            DY_old = DY
                                        End If

                                        '次行計算
                                        Dim DY_net As Integer = DY + Math.Sign(Y2 - Y1)
                                        ' DX_net and DY_net are the cell of the next pass. They
                                        ' are used only at the start cell, to decide whether a
                                        ' joining vertical wall is needed there.
                                        Dim DX_net As Integer = CInt((X2 - X1) * (DY_net - Y1) / (Y2 - Y1) + X1)
                                        ' sw2 is set only for Position 2 or 3 with a horizontal
                                        ' end wall, once the rounded column has reached X2. It is
                                        ' never cleared within the loop.
                                        If DX_Chk = X2 And Position = 2 And Me.now_StartOrEnd_KabeType_End = 2 Then
                                            sw2 = True
                                        ElseIf DX_Chk = X2 And Position = 3 And Me.now_StartOrEnd_KabeType_End = 2 Then
                                            sw2 = True
                                        End If

                                        '②・・・ 配列書き込み。(Step K ループ)
                                        If DX_old < DX_Chk Then      'X軸プラス方向
                                            '④..書き込みNG
                                            If sw = True Then
                                                ' The first column change after a horizontal start
                                                ' is consumed here without writing, and sw is
                                                ' cleared so that later changes do write.
                                                sw = False
                                            Else
                                                ' While sw2 is on, column changes write no
                                                ' horizontal joint.
                                                If sw2 Then
                                                Else
                                                    '⑥
                                                    If DY_old < DY Then    'Y軸プラス方向
                                                        ' Rows increasing and columns increasing: the joint
                                                        ' goes on this row, in the column just left of the
                                                        ' new one. For example, stepping from (0,1) to (1,2)
                                                        ' writes horizontal (row 2, column 0).
                                                        mapdata_kabe_yoko(now_floor, DY, DX_Chk - 1) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(False, DY, DX_Chk - 1, now_ItemNumber)
                                                    Else
                                                        ' Rows decreasing: the joint goes one row further
                                                        ' down, at DY+1, in the same column as the
                                                        ' increasing-row case.
                                                        mapdata_kabe_yoko(now_floor, DY + 1, DX_Chk - 1) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(False, DY + 1, DX_Chk - 1, now_ItemNumber)
                                                    End If
                                                End If
                                            End If
                                        ElseIf DX_old > DX_Chk Then  'X軸マイナス方向
                                            '④..書き込みNG
                                            If sw = True Then
                                                ' Same one-time skip as above, for a column moving
                                                ' left.
                                                sw = False
                                            Else
                                                ' While sw2 is on, nothing is written for this
                                                ' column change.
                                                If sw2 Then
                                                Else
                                                    '⑤
                                                    If DY_old < DY Then
                                                        ' Column moving left and rows increasing: the joint
                                                        ' is written at the new column itself, not one to
                                                        ' the left.
                                                        mapdata_kabe_yoko(now_floor, DY, DX_Chk) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(False, DY, DX_Chk, now_ItemNumber)
                                                    Else
                                                        ' Column moving left and rows decreasing: the joint
                                                        ' is written one row down, at DY+1, in the new
                                                        ' column.
                                                        mapdata_kabe_yoko(now_floor, DY + 1, DX_Chk) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(False, DY + 1, DX_Chk, now_ItemNumber)
                                                    End If
                                                End If
                                            End If
                                        End If

                                        '終端部
                                        If DX_Chk = X2 And DY = Y2 Then
                                            ' This branch runs only on the last pass. A vertical
                                            ' end wall needs nothing here, because it was written
                                            ' before the loop.
                                            If Me.now_StartOrEnd_KabeType_End = 1 Then
                                                '終端部 縦
                                            ElseIf Me.now_StartOrEnd_KabeType_End = 2 Then

                                                ' sh moves the closing vertical wall one column
                                                ' right when sw2 was on while approaching the end.
                                                Dim sh As Integer
                                                If sw2 Then
                                                    sh = 1
                                                Else
                                                    sh = 0
                                                End If

                                                '終端部 横　＊
                                                If DX_old = X2 And DY_old = DY + 1 Then
                                                    ' The previous cell was one row below in the same
                                                    ' column, so the closing wall goes on the end row.
                                                    mapdata_kabe_tate(now_floor, DY, DX_Chk + sh) = CType(now_ItemNumber, Byte)
                                                    '指定壁ループ補正
                                                    MapData_Put_KabeLoopCorrection(True, DY, DX_Chk + sh, now_ItemNumber)
                                                End If
                                                ' Previous cell one row below and one column left:
                                                ' the same closing wall is written.
                                                If DX_old = X2 - 1 And DY_old = DY + 1 Then
                                                    mapdata_kabe_tate(now_floor, DY, DX_Chk + sh) = CType(now_ItemNumber, Byte)
                                                    '指定壁ループ補正
                                                    MapData_Put_KabeLoopCorrection(True, DY, DX_Chk + sh, now_ItemNumber)
                                                End If
                                                ' Previous cell one row below and one column right:
                                                ' the same closing wall again. When rows were
                                                ' increasing none of these three tests match.
                                                If DX_old = X2 + 1 And DY_old = DY + 1 Then
                                                    mapdata_kabe_tate(now_floor, DY, DX_Chk + sh) = CType(now_ItemNumber, Byte)
                                                    '指定壁ループ補正
                                                    MapData_Put_KabeLoopCorrection(True, DY, DX_Chk + sh, now_ItemNumber)
                                                End If
                                            End If

                                        Else
                                            '始端部 横　＊
                                            If DX_Chk = X1 And DY = Y1 Then
                                                ' Only a horizontal start wall gets an extra
                                                ' vertical joint here. A vertical start wall was
                                                ' already written before the loop.
                                                If Me.now_StartOrEnd_KabeType = 2 Then
                                                    Dim sh As Integer
                                                    If sw Then
                                                        sh = 1
                                                    Else
                                                        sh = 0
                                                    End If
                                                    ' The next cell is one row down in the same column,
                                                    ' so the joint goes on the start row, shifted right
                                                    ' by sh when sw is on.
                                                    If DX_net = DX_Chk And DY_net = DY + 1 Then
                                                        mapdata_kabe_tate(now_floor, DY, DX_Chk + sh) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(True, DY, DX_Chk + sh, now_ItemNumber)
                                                    End If
                                                    ' The next cell is one row down and one column left,
                                                    ' and the same joint is written.
                                                    If DX_net = DX_Chk - 1 And DY_net = DY + 1 Then
                                                        mapdata_kabe_tate(now_floor, DY, DX_Chk + sh) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(True, DY, DX_Chk + sh, now_ItemNumber)
                                                    End If
                                                    ' The next cell is one row down and one column
                                                    ' right, and the same joint is written. If the line
                                                    ' runs upward, none of the three tests match.
                                                    If DX_net = DX_Chk + 1 And DY_net = DY + 1 Then
                                                        mapdata_kabe_tate(now_floor, DY, DX_Chk + sh) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(True, DY, DX_Chk + sh, now_ItemNumber)
                                                    End If
                                                End If
                                            Else
                                                '通常部 縦
                                                If sw = True Or sw2 = True Then
                                                    ' Every middle cell gets a vertical wall. It goes
                                                    ' one column right of the rounded column while sw or
                                                    ' sw2 is on, and at the rounded column otherwise.
                                                    mapdata_kabe_tate(now_floor, DY, DX_Chk + 1) = CType(now_ItemNumber, Byte)
                                                    '指定壁ループ補正
                                                    MapData_Put_KabeLoopCorrection(True, DY, DX_Chk + 1, now_ItemNumber)

                                                Else
                                                    '通常の壁設置
                                                    mapdata_kabe_tate(now_floor, DY, DX_Chk) = CType(now_ItemNumber, Byte)
                                                    '指定壁ループ補正
                                                    MapData_Put_KabeLoopCorrection(True, DY, DX_Chk, now_ItemNumber)

                                                End If
                                            End If
                                        End If

                                        ' The current cell becomes the previous cell for the next
                                        ' pass's column-change test.
                                        DX_old = DX_Chk
                                        DY_old = DY
                                    Next
                                Else
                                    'Y軸の差　＞　X軸の差
                                    If Position = 0 And now_StartOrEnd_KabeType = 1 Then
                                        ' The column-stepping mirror of sw: it is set for a
                                        ' vertical start wall with Position 0 or 2.
                                        sw = True
                                    ElseIf Position = 2 And now_StartOrEnd_KabeType = 1 Then
                                        sw = True
                                    Else
                                        sw = False
                                    End If

                                    ' sw2 turns on here once the line reaches the end row toward a
                                    ' vertical end wall.
                                    sw2 = False
                                    Dim DX As Integer
                                    ' The loop walks columns from X1 to X2 inclusive and computes
                                    ' the row by CInt rounding. For example, (0,0) to (5,2) visits
                                    ' rows 0,0,1,1,2,2.
                                    For DX = X1 To X2 Step Math.Sign(X2 - X1)
                                        '①I・・・ X軸座標(Step K Y軸座標)を求める
                                        DY = CInt((Y2 - Y1) * (DX - X1) / (X2 - X1) + Y1)
                                        If DX_old = 9999 Then
                                            DX_old = DX
                                            DY_old = DY
                                        End If

                                        '次行計算
                                        Dim DX_net As Integer = DX + Math.Sign(X2 - X1)
                                        ' The next pass's row is used only at the start cell to
                                        ' pick the joining horizontal wall.
                                        Dim DY_net As Integer = CInt((Y2 - Y1) * (DX_net - X1) / (X2 - X1) + Y1)

                                        ' sw2 is set for Position 1 or 3 with a vertical end wall,
                                        ' once the rounded row reaches Y2.
                                        If DY = Y2 And Position = 3 And Me.now_StartOrEnd_KabeType_End = 1 Then
                                            sw2 = True
                                        ElseIf DY = Y2 And Position = 1 And Me.now_StartOrEnd_KabeType_End = 1 Then
                                            sw2 = True
                                        End If

                                        ' A row change between consecutive columns needs a
                                        ' vertical joint, unless the one-time sw skip or the sw2
                                        ' suppression applies.
                                        If DY_old < DY Then
                                            If sw = True Then
                                                sw = False
                                            Else
                                                If sw2 Then
                                                Else
                                                    '②・・・ 配列書き込み。(Step K ループ)
                                                    If DX_old < DX Then
                                                        ' Rows increasing and columns increasing: the joint
                                                        ' goes on the row above the new one, at the new
                                                        ' column.
                                                        mapdata_kabe_tate(now_floor, DY - 1, DX) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(True, DY - 1, DX, now_ItemNumber)
                                                    Else
                                                        ' Rows increasing but columns decreasing: the joint
                                                        ' moves one column right, to DX+1.
                                                        mapdata_kabe_tate(now_floor, DY - 1, DX + 1) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(True, DY - 1, DX + 1, now_ItemNumber)
                                                    End If
                                                End If
                                            End If
                                        ElseIf DY_old > DY Then
                                            If sw = True Then
                                                sw = False
                                            Else
                                                If sw2 Then
                                                Else
                                                    '②・・・ 配列書き込み。(Step K ループ)
                                                    If DX_old < DX Then
                                                        ' Rows decreasing and columns increasing: the joint
                                                        ' goes on the new row itself.
                                                        mapdata_kabe_tate(now_floor, DY, DX) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(True, DY, DX, now_ItemNumber)
                                                    Else
                                                        ' Rows decreasing and columns decreasing: the joint
                                                        ' goes on the new row, one column right.
                                                        mapdata_kabe_tate(now_floor, DY, DX + 1) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(True, DY, DX + 1, now_ItemNumber)
                                                    End If
                                                End If
                                            End If
                                        End If

                                        '終端部
                                        If DX = X2 And DY = Y2 Then
                                            ' This branch runs only on the last pass. A horizontal
                                            ' end wall was already written before the loop.
                                            If Me.now_StartOrEnd_KabeType_End = 2 Then
                                                '終端部 横
                                            ElseIf Me.now_StartOrEnd_KabeType_End = 1 Then '終端部　縦
                                                Dim sh As Integer
                                                If sw2 Then
                                                    sh = 1
                                                Else
                                                    sh = 0
                                                End If

                                                ' Each of these three tests needs the previous
                                                ' column to be X2+1, so they match only when the
                                                ' columns were decreasing. The row may be above,
                                                ' level with or below the end row. sh moves the
                                                ' closing wall one row down when sw2 is on.
                                                If DX_old = X2 + 1 And DY_old = Y2 - 1 Then
                                                    mapdata_kabe_yoko(now_floor, DY + sh, DX) = CType(now_ItemNumber, Byte)
                                                    '指定壁ループ補正
                                                    MapData_Put_KabeLoopCorrection(False, DY + sh, DX, now_ItemNumber)
                                                End If
                                                ' The previous cell was on the same row, one column
                                                ' right.
                                                If DX_old = X2 + 1 And DY_old = Y2 Then
                                                    mapdata_kabe_yoko(now_floor, DY + sh, DX) = CType(now_ItemNumber, Byte)
                                                    '指定壁ループ補正
                                                    MapData_Put_KabeLoopCorrection(False, DY + sh, DX, now_ItemNumber)
                                                End If
                                                ' The previous cell was one row below and one column
                                                ' right.
                                                If DX_old = X2 + 1 And DY_old = Y2 + 1 Then
                                                    mapdata_kabe_yoko(now_floor, DY + sh, DX) = CType(now_ItemNumber, Byte)
                                                    '指定壁ループ補正
                                                    MapData_Put_KabeLoopCorrection(False, DY + sh, DX, now_ItemNumber)
                                                End If
                                            End If

                                        Else
                                            '始端部 縦　＊
                                            If DX = X1 And DY = Y1 Then
                                                ' Only a vertical start wall gets an extra
                                                ' horizontal joint here. The three tests need the
                                                ' next column to be DX+1, so they match only when
                                                ' the columns are increasing.
                                                If Me.now_StartOrEnd_KabeType = 1 Then
                                                    Dim sh As Integer
                                                    If sw Then
                                                        sh = 1
                                                    Else
                                                        sh = 0
                                                    End If

                                                    ' The next cell is on the same row. The joint goes
                                                    ' on the start row, or one row lower when sw is on.
                                                    If DX_net = DX + 1 And DY_net = DY Then
                                                        mapdata_kabe_yoko(now_floor, DY + sh, DX) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(False, DY + sh, DX, now_ItemNumber)
                                                    End If
                                                    If DX_net = DX + 1 And DY_net = DY - 1 Then
                                                        mapdata_kabe_yoko(now_floor, DY + sh, DX) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(False, DY + sh, DX, now_ItemNumber)
                                                    End If
                                                    If DX_net = DX + 1 And DY_net = DY + 1 Then
                                                        mapdata_kabe_yoko(now_floor, DY + sh, DX) = CType(now_ItemNumber, Byte)
                                                        '指定壁ループ補正
                                                        MapData_Put_KabeLoopCorrection(False, DY + sh, DX, now_ItemNumber)
                                                    End If
                                                End If
                                            Else
                                                '通常部 横
                                                If sw = True Or sw2 = True Then
                                                    ' Every middle cell gets a horizontal wall. It goes
                                                    ' one row lower while sw or sw2 is on, and on the
                                                    ' rounded row otherwise.
                                                    mapdata_kabe_yoko(now_floor, DY + 1, DX) = CType(now_ItemNumber, Byte)
                                                    '指定壁ループ補正
                                                    MapData_Put_KabeLoopCorrection(False, DY + 1, DX, now_ItemNumber)
                                                Else
                                                    '通常の壁設置
                                                    mapdata_kabe_yoko(now_floor, DY, DX) = CType(now_ItemNumber, Byte)
                                                    '指定壁ループ補正
                                                    MapData_Put_KabeLoopCorrection(False, DY, DX, now_ItemNumber)
                                                End If
                                            End If
                                        End If

                                        ' The current cell becomes the previous cell for the next
                                        ' pass's row-change test.
                                        DX_old = DX
                                        DY_old = DY
                                    Next
                                End If

                            Catch
                            End Try

                        ' Floor, space and object modes (1, 2 and 3) write one value per visited
                        ' cell and add no joints. Other mode values write nothing. These loops are
                        ' not inside the Try.
                        Case Else

                            ' A single-cell pick is handled apart from the loops. The loops would
                            ' divide 0 by 0, and a zero Step would leave the For loop with no
                            ' direction to move in.
                            If X1 = X2 And Y1 = Y2 Then
                                Select Case Me.now_StartOrEnd_ItemMode
                                    Case 1
                                        mapdata_yuka(now_floor, Y1, X1) = CType(now_ItemNumber, Byte)
                                    Case 2
                                        mapdata_Space(now_floor, Y1, X1) = CType(now_ItemNumber, Byte)
                                    Case 3
                                        mapdata_Object(now_floor, Y1, X1) = CType(now_ItemNumber, Byte)
                                End Select
                            ElseIf Math.Abs((Y2 - Y1) / (X2 - X1)) > 1 Then
                                Dim DX As Integer
                                Dim DY As Integer
                                ' Steep case, including vertical lines: one cell per row. For
                                ' example, (0,0) to (1,2) visits (0,0),(0,1),(1,2), because
                                ' CInt(0.5) rounds to 0.
                                For DY = Y1 To Y2 Step Math.Sign(Y2 - Y1)
                                    '①I・・・ X軸座標(Step K Y軸座標)を求める
                                    DX = CInt((X2 - X1) * (DY - Y1) / (Y2 - Y1) + X1)

                                    Select Case Me.now_StartOrEnd_ItemMode
                                        Case 1
                                            mapdata_yuka(now_floor, DY, DX) = CType(now_ItemNumber, Byte)
                                        Case 2
                                            mapdata_Space(now_floor, DY, DX) = CType(now_ItemNumber, Byte)
                                        Case 3
                                            mapdata_Object(now_floor, DY, DX) = CType(now_ItemNumber, Byte)
                                    End Select
                                Next
                            Else

                                Dim DX As Integer
                                Dim DY As Integer
                                ' Shallow case, including horizontal lines: one cell per column,
                                ' with the row rounded by CInt.
                                For DX = X1 To X2 Step Math.Sign(X2 - X1)
                                    '①I・・・ X軸座標(Step K Y軸座標)を求める
                                    DY = CInt((Y2 - Y1) * (DX - X1) / (X2 - X1) + Y1)

                                    Select Case Me.now_StartOrEnd_ItemMode
                                        Case 1
                                            mapdata_yuka(now_floor, DY, DX) = CType(now_ItemNumber, Byte)
                                        Case 2
                                            mapdata_Space(now_floor, DY, DX) = CType(now_ItemNumber, Byte)
                                        Case 3
                                            mapdata_Object(now_floor, DY, DX) = CType(now_ItemNumber, Byte)
                                    End Select
                                Next
                            End If


                    End Select

                    ' The pick is finished, so the next click starts a new line. The message, the
                    ' repaint and the Undo_input call follow the edit.
                    now_StartOrEnd_State = 0
                    MessageBoard.Text = StartOrEnd_StartMessage
                    ' The repaint comes after the state reset, so the held start mark is not drawn
                    ' again.
                    MapScreen_Print(-255, -1, -1, -1, 0)
                    '----------------------------------------------------------------------------
                    Undo_input()
                    '----------------------------------------------------------------------------

                End If
        End Select

    End Sub


    ''' <summary>
    ''' Records the first click of any two-click tool. The item mode and wall type are captured now,
    ''' so the end click draws with the settings chosen at the start, while now_ItemNumber is still
    ''' read at the end click.
    ''' </summary>
    Private Sub StartOrEnd_State_StartSet(ByVal Map_X As Integer, ByVal Map_Y As Integer)

        If Get_MapScreen_XY_Pos(Map_X, Map_Y, now_ItemMode, 0) Then
            now_Start_X = MPosX
            now_Start_Y = MPosY
            now_StartOrEnd_ItemMode = now_ItemMode
            now_StartOrEnd_KabeType = KabeTypeChk
            'Retry用序数を記憶
            SelectRetry_X = now_Start_X
            ' The start is copied to the retry fields so that Select_Retry can put it back after
            ' state 2.
            SelectRetry_Y = now_Start_Y
            ' From state 1 onward, the next left click in the same tool is treated as the end
            ' point.
            now_StartOrEnd_State = 1
            MapScreen_Print(-255, -1, -1, -1, 0)
            MessageBoard.Text = StartOrEnd_EndMessage
        End If

    End Sub

    ''' <summary>
    ''' Two-click rectangle tool. sw asks for a filled box. For walls it draws a closed outline of
    ''' horizontal and vertical walls, and for other items it writes either the border cells or
    ''' every cell.
    ''' </summary>
    Private Sub MapData_Put_Quadrangle(ByVal Map_X As Integer, ByVal Map_Y As Integer, ByVal sw As Boolean)

        ' Wall boxes are always outlines. The test reads the current item mode, not the mode saved
        ' at the start click.
        If Me.now_ItemMode = 0 Then sw = False

        Dim DX As Integer
        Dim DY As Integer
        Dim X1 As Integer
        Dim Y1 As Integer
        Dim X2 As Integer
        Dim Y2 As Integer

        Select Case Me.now_StartOrEnd_State
            Case 0              'Goal設定
                StartOrEnd_State_StartSet(Map_X, Map_Y)

            Case 1              'Goal設定(今は開始座標)
                If Get_MapScreen_XY_Pos(Map_X, Map_Y, now_ItemMode, 0) Then
                    now_End_X = MPosX
                    now_End_Y = MPosY
                    now_StartOrEnd_KabeType_End = KabeTypeChk
                    X1 = now_Start_X
                    Y1 = now_Start_Y
                    X2 = now_End_X
                    Y2 = now_End_Y

                    Dim axis_x As Integer
                    Dim axis_y As Integer
                    ' axis_x and axis_y are the loop steps from start to end. An equal coordinate
                    ' counts as +1, so a zero-width box still loops once.
                    If X1 <= X2 Then
                        axis_x = +1
                    Else
                        axis_x = -1
                    End If
                    If Y1 <= Y2 Then
                        axis_y = +1
                    Else
                        axis_y = -1
                    End If

                    Select Case Me.now_StartOrEnd_ItemMode
                        ' With both picks on horizontal walls and going right and down, there is
                        ' no adjustment. For example, (2,3) to (5,6) writes horizontal walls in
                        ' rows 3 and 6 for columns 2 to 5, and vertical walls in columns 2 and 6
                        ' for rows 3 to 5.
                        Case 0      'kabe山
                            '向き修正
                            If Me.now_StartOrEnd_KabeType = 1 And axis_x = 1 And axis_y = 1 Then '縦↓
                                X1 = X1
                                Y1 = Y1
                            End If
                            ' A vertical start wall shifts the start corner. Going up adds one
                            ' row, and going left takes one column, so the outline is built from
                            ' the wall actually picked. The assignments that keep a value change
                            ' nothing.
                            If Me.now_StartOrEnd_KabeType = 1 And axis_x = 1 And axis_y = -1 Then '縦↑
                                X1 = X1
                                Y1 = Y1 + 1
                            End If
                            If Me.now_StartOrEnd_KabeType = 1 And axis_x = -1 And axis_y = 1 Then '縦↓
                                X1 = X1 - 1
                                Y1 = Y1
                            End If
                            If Me.now_StartOrEnd_KabeType = 1 And axis_x = -1 And axis_y = -1 Then '縦↑
                                X1 = X1 - 1
                                Y1 = Y1 + 1
                            End If

                            If Me.now_StartOrEnd_KabeType_End = 1 And axis_x = -1 And axis_y = -1 Then '縦↑
                                X2 = X2
                                Y2 = Y2
                            End If
                            ' A vertical end wall shifts the end corner the other way. Going down
                            ' adds one row, and going right takes one column.
                            If Me.now_StartOrEnd_KabeType_End = 1 And axis_x = -1 And axis_y = 1 Then '縦↓
                                X2 = X2
                                Y2 = Y2 + 1
                            End If
                            If Me.now_StartOrEnd_KabeType_End = 1 And axis_x = 1 And axis_y = 1 Then '縦↓
                                X2 = X2 - 1
                                Y2 = Y2 + 1
                            End If
                            If Me.now_StartOrEnd_KabeType_End = 1 And axis_x = 1 And axis_y = -1 Then '縦↑
                                X2 = X2 - 1
                                Y2 = Y2
                            End If


                            '上下
                            For DX = X1 To X2 Step axis_x
                                ' Top and bottom edges: both rows are written across every column
                                ' from X1 to X2. When Y1 equals Y2 the same row is written twice.
                                Mapdata_kabe_yoko(now_floor, Y1, DX) = now_ItemNumber
                                '指定壁ループ補正
                                MapData_Put_KabeLoopCorrection(False, Y1, DX, now_ItemNumber)
                                Mapdata_kabe_yoko(now_floor, Y2, DX) = now_ItemNumber
                                '指定壁ループ補正
                                MapData_Put_KabeLoopCorrection(False, Y2, DX, now_ItemNumber)
                            Next

                            '左右
                            If axis_x = -1 Then
                                ' The corners are put in order so that the side loop can run
                                ' upward with a fixed step.
                                Dim swp As Integer
                                swp = X1
                                X1 = X2
                                X2 = swp
                            End If
                            If Y1 > Y2 Then
                                Dim swp As Integer
                                swp = Y1
                                Y1 = Y2
                                Y2 = swp
                            End If
                            ' Side walls go in column X1 and column X2+1 for rows Y1 to Y2-1. A
                            ' box of one row height gets no side walls.
                            For DY = Y1 To Y2 - 1
                                Mapdata_kabe_tate(now_floor, DY, X1) = now_ItemNumber
                                '指定壁ループ補正
                                MapData_Put_KabeLoopCorrection(True, DY, X1, now_ItemNumber)
                                Mapdata_kabe_tate(now_floor, DY, X2 + 1) = now_ItemNumber
                                '指定壁ループ補正
                                MapData_Put_KabeLoopCorrection(True, DY, X2 + 1, now_ItemNumber)
                            Next
                        ' Modes 1 to 3 write the chosen item into floor, space or object cells.
                        ' Any other mode writes nothing.
                        Case Else   'kabe山以外

                            If sw = True Then
                                ' Filled box: every cell from corner to corner, both corners
                                ' included.
                                For DY = Y1 To Y2 Step axis_y
                                    For DX = X1 To X2 Step axis_x
                                        Select Case Me.now_StartOrEnd_ItemMode
                                            Case 1
                                                mapdata_yuka(now_floor, DY, DX) = CType(now_ItemNumber, Byte)
                                            Case 2
                                                mapdata_Space(now_floor, DY, DX) = CType(now_ItemNumber, Byte)
                                            Case 3
                                                mapdata_Object(now_floor, DY, DX) = CType(now_ItemNumber, Byte)
                                        End Select
                                    Next
                                Next
                            Else
                                ' Outline: rows Y1 and Y2, then columns X1 and X2. Corner cells
                                ' are written twice with the same value.
                                For DX = X1 To X2 Step axis_x
                                    Select Case Me.now_StartOrEnd_ItemMode
                                        Case 1
                                            mapdata_yuka(now_floor, Y1, DX) = CType(now_ItemNumber, Byte)
                                            mapdata_yuka(now_floor, Y2, DX) = CType(now_ItemNumber, Byte)
                                        Case 2
                                            mapdata_Space(now_floor, Y1, DX) = CType(now_ItemNumber, Byte)
                                            mapdata_Space(now_floor, Y2, DX) = CType(now_ItemNumber, Byte)
                                        Case 3
                                            mapdata_Object(now_floor, Y1, DX) = CType(now_ItemNumber, Byte)
                                            mapdata_Object(now_floor, Y2, DX) = CType(now_ItemNumber, Byte)
                                    End Select
                                Next
                                For DY = Y1 To Y2 Step axis_y
                                    Select Case Me.now_StartOrEnd_ItemMode
                                        Case 1
                                            mapdata_yuka(now_floor, DY, X1) = CType(now_ItemNumber, Byte)
                                            mapdata_yuka(now_floor, DY, X2) = CType(now_ItemNumber, Byte)
                                        Case 2
                                            mapdata_Space(now_floor, DY, X1) = CType(now_ItemNumber, Byte)
                                            mapdata_Space(now_floor, DY, X2) = CType(now_ItemNumber, Byte)
                                        Case 3
                                            mapdata_Object(now_floor, DY, X1) = CType(now_ItemNumber, Byte)
                                            mapdata_Object(now_floor, DY, X2) = CType(now_ItemNumber, Byte)
                                    End Select
                                Next
                            End If

                    End Select

                    ' Same finishing order as the line tool: reset the state, show the start
                    ' prompt, repaint, then call Undo_input.
                    now_StartOrEnd_State = 0
                    MessageBoard.Text = StartOrEnd_StartMessage
                    MapScreen_Print(-255, -1, -1, -1, 0)
                    '----------------------------------------------------------------------------
                    Undo_input()
                    '----------------------------------------------------------------------------

                End If
        End Select

    End Sub

    ''' <summary>
    ''' Right click for the two-click tools. It steps back one stage: with nothing picked it calls
    ''' ControlMode_PutSet, a held start is dropped, and state 2 is handed to Select_Retry.
    ''' </summary>
    Private Sub StartOrEnd_State_RightClick()
        If now_StartOrEnd_State = 0 Then
            ControlMode_PutSet()
            Exit Sub
        End If

        If now_StartOrEnd_State = 1 Then
            '開始座標選択状態中なら
            now_StartOrEnd_State = 0
            ' 9999 marks no start cell, the same sentinel the line tool uses for an unknown
            ' previous cell.
            now_Start_X = 9999
            now_Start_Y = 9999
            '画面更新
            MapScreen_Print(-255, -1, -1, -1, 0)
            MessageBoard.Text = StartOrEnd_StartMessage
            Exit Sub
        End If

        ' This file never sets state 2. Here it only routes to Select_Retry.
        If now_StartOrEnd_State = 2 Then
            Select_Retry()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Returns from state 2 to state 1 with the start saved by StartOrEnd_State_StartSet, so the
    ''' next left click picks a new end for the same start.
    ''' </summary>
    Private Sub Select_Retry()
        '●範囲選択状態をクリア後、開始選択設定状態にしてカーソル座標に印(今は範囲終点 Operator)

        now_Start_X = SelectRetry_X
        now_Start_Y = SelectRetry_Y
        now_StartOrEnd_State = 1

        ' The item panel comes back and the cut/copy panel is hidden while a new end is being
        ' picked.
        ItemPanel.Visible = True
        CutOrCopyPanel.Visible = False

        MessageBoard.Text = StartOrEnd_EndMessage
        MapScreen_Print(-255, -1, -1, -1, 0)

    End Sub


    ''' <summary>
    ''' Dispatches one click. For right and left buttons, the modes are checked in a fixed order:
    ''' parts shift, map move, centre position, base position, and only then the control mode. The
    ''' first active mode takes the click and returns.
    ''' </summary>
    Private Sub MapScreen_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MapScreen.MouseClick
        If e.Button = MouseButtons.Right Then
            '部品移動モード中なら
            If PartsShiftMode_sw Then
                MapData_Put_Shift(e.X, e.Y, 2)
                Exit Sub
            End If

            'マップ移動モード中なら
            If MapMove_Sw Then
                MapMove_Cancel()
                Exit Sub
            End If

            '中心位置変更モード中なら
            If NowPos_SelectMode Then
                NowPos_End()
                Exit Sub
            End If

            If BasePos_SelectMode Then
                BasePos_End()
                Exit Sub
            End If

            Select Case now_ControlMode
                Case ControlMode_Put

                    ' In put mode the first right click only sets ItemKabeSet_Sw. Later right
                    ' clicks switch the selection to the first wall entry, redraw the list
                    ' highlight and the cursor box, unless wall item number 1 is already current.
                    If ItemKabeSet_Sw Then
                        If now_ItemMode <> 0 Or (now_ItemMode = 0 And now_ItemNumber <> 1) Then
                            ItemList_SelectBox_Draw(False)
                            now_ItemMode = 0
                            now_ItemNumber = Print_ItemList_Kabe(0)
                            ItemList_SelectPartsPrintPos = 0
                            ItemList_SelectBox_Draw(True)
                            SelectPartsChangeAfter()

                            ' The cursor box is cleared and redrawn at the mouse position so that
                            ' it shows the newly selected wall item.
                            MapScreen_Box_Erases(False)
                            MapScreen_Box_Erases(True)
                            MapScreen_Box_MouseMove(e.X, e.Y)
                        End If
                    Else
                        ItemKabeSet_Sw = True
                    End If

                ' Every two-click tool, and paste, share the step-back behaviour of
                ' StartOrEnd_State_RightClick.
                Case ControlMode_Select, ControlMode_Paste, ControlMode_Line, ControlMode_Box, ControlMode_BoxFull
                    StartOrEnd_State_RightClick()

                ' Shift, message and text modes are left by a right click. It returns to put mode,
                ' clears the message, direction and shift flag, and restores the arrow cursor.
                Case ControlMode_Shift, ControlMode_Message, ControlMode_Moji
                    ControlSelectList_Draw(False)
                    now_ControlMode = ControlMode_Put
                    ControlSelectList_Draw(True)
                    MessageBoard.Text = ""
                    ControlMode_Default()
                    PartsShiftMode_sw = False
                    MapScreenNEWS = 0
                    Me.Cursor = Cursors.Arrow
            End Select
        ElseIf e.Button = MouseButtons.Middle Then

            ' The middle button toggles parts shift mode. Turning it on first ends map move and
            ' both position modes and clears any two-click pick.
            If PartsShiftMode_sw Then
                PartsShiftMode_Cancel()
            Else
                If MapMove_Sw Then
                    MapMove_Cancel()
                End If
                If NowPos_SelectMode = True Then
                    NowPos_End()
                End If
                If BasePos_SelectMode = True Then
                    BasePos_End()
                End If
                StartOrEnd_Clear()
                PartsShiftMode_sw = True
                MapScreen_Box_Erases(True)
                MessageBoard.Text = lng_text(text_PartsShiftMode)
                ControlSelectList_Draw(False)
                If now_ControlMode = ControlMode_Shift Then
                    Me.Cursor = Cursors.Arrow
                End If
            End If

            ' Runs on both paths, so a middle click always drops a held start or end pick.
            StartOrEnd_Clear()

        ElseIf e.Button = MouseButtons.Left Then

            '部品移動モード中なら
            If PartsShiftMode_sw Then
                ' Left clicks follow the same mode priority as right clicks before falling through
                ' to the control mode.
                MapData_Put_Shift(e.X, e.Y, 1)
                Exit Sub
            End If

            'マップ移動モード中なら
            If MapMove_Sw Then
                MapMoveMode_Run(e.X, e.Y)
                Exit Sub
            End If

            '中心位置変更モード中なら
            If NowPos_SelectMode Then
                NowPos_Set(e.X, e.Y)
                Exit Sub
            End If

            If BasePos_SelectMode Then
                BasePos_Set(e.X, e.Y)
                Exit Sub
            End If


            ' Line and box tools call the same method for both picks. Which pick this click is
            ' depends on now_StartOrEnd_State.
            Select Case now_ControlMode
                Case ControlMode_Select
                    AreaSelect(e.X, e.Y)
                Case ControlMode_Paste
                    CopyData_Paste(e.X, e.Y)
                Case ControlMode_Line
                    MapData_Put_Line(e.X, e.Y)
                Case ControlMode_Box
                    MapData_Put_Quadrangle(e.X, e.Y, False)
                Case ControlMode_BoxFull
                    MapData_Put_Quadrangle(e.X, e.Y, True)
                Case ControlMode_Shift
                    MapData_SHIFT(Me.MapScreenNEWS, e.X, e.Y)
                Case ControlMode_Message
                    Message_Chk(e.X, e.Y)
                Case ControlMode_Moji
                    Moji_Chk(e.X, e.Y)
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Leaves parts shift mode and restores the prompt that matches the current control mode. The
    ''' two-click tools get the start prompt.
    ''' </summary>
    Private Sub PartsShiftMode_Cancel()
        PartsShiftMode_sw = False
        ControlSelectList_Draw(True)
        MapScreen_Box_Erases(False)

        Select Case now_ControlMode
            Case ControlMode_Paste
                MessageBoard.Text = Paste_Message
            Case ControlMode_Select, ControlMode_Line, ControlMode_Box, ControlMode_BoxFull
                MessageBoard.Text = StartOrEnd_StartMessage
            Case Else
                MessageBoard.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' Repeats the click dispatch for a quick second click, so a fast pair still completes or steps
    ''' back a two-click pick. Paste, message and text modes are not repeated here.
    ''' </summary>
    Private Sub MapScreen_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MapScreen.MouseDoubleClick
        ' None of the special modes react to a double click.
        If PartsShiftMode_sw Then Exit Sub
        If NowPos_SelectMode Or BasePos_SelectMode Then Exit Sub
        If MapMove_Sw Then Exit Sub


        If e.Button = MouseButtons.Right Then
            If PartsShiftMode_sw Then
                MapData_Put_Shift(e.X, e.Y, 2)
                Exit Sub
            End If
            Select Case now_ControlMode
                Case ControlMode_Select, ControlMode_Line, ControlMode_Box, ControlMode_BoxFull
                    StartOrEnd_State_RightClick()
            End Select
        ElseIf e.Button = MouseButtons.Left Then
            If PartsShiftMode_sw Then
                MapData_Put_Shift(e.X, e.Y, 1)
                Exit Sub
            End If

            ' A double left click can end a line or box, and in shift mode it runs MapData_SHIFT
            ' once more.
            Select Case now_ControlMode
                Case ControlMode_Select
                    AreaSelect(e.X, e.Y)
                Case ControlMode_Line
                    MapData_Put_Line(e.X, e.Y)
                Case ControlMode_Box
                    MapData_Put_Quadrangle(e.X, e.Y, False)
                Case ControlMode_BoxFull
                    MapData_Put_Quadrangle(e.X, e.Y, True)
                Case ControlMode_Shift
                    MapData_SHIFT(Me.MapScreenNEWS, e.X, e.Y)
            End Select
        End If

    End Sub

End Class
