Partial Public Class ViewDisplayForm
    Inherits Form

    'テーブルに壁、イベント、スペースコードを設定
    Private Function Map_ViewDisplay_PrintChk(ByVal ChkSize As Integer, ByVal PosX As Integer, ByVal PosY As Integer, ByVal ChkType As Integer) As Boolean
        '表示チェック情報の初期
        Map_ViewDisplay_PrintChk = True
        ' Decides whether one view tile is drawn, marks the hidden parts of the view while it is
        ' still visible, and sets KabeAtsumi_PrintSw. The flag is reset on every call so nothing
        ' carries over from the previous tile; only the ChkType 0 branch ever sets it False.
        KabeAtsumi_PrintSw = True

        ' Runs before any check, so it is called for every tile, including tiles rejected below
        ' and ChkType values that no branch handles.
        Map_ViewDisplay_PrintChk_BackUpData_Set(ChkType, PosX)

        ' FlgWork is passed as the fourth argument of every View_PrintChk_Table_Set call in this
        ' function, so each call receives the half of the view the tile lies on. It is assigned
        ' once, before the Select Case, and nothing below changes it. Every block in one call
        ' therefore agrees on the half, even when several blocks mark the same tile.
        Dim FlgWork As Boolean

        ' PosX 3 and up counts as the right half, and each block then reads the mirrored column.
        ' Every pair here follows yoko and space column c ↔ 4 - c (0↔4, 1↔3) and tate column c ↔ 5
        ' - c (1↔4, 2↔3). For example, PosX 4 reads yoko column 4 where PosX 0 reads column 0, and
        ' tate column 4 where PosX 0 reads tate column 1.
        If PosX >= 3 Then
            ' PosX 3, 4 and 5 land here. In the five-column views that means PosX 3 and 4, which
            ' mirror 1 and 0. In ChkType 0, with six columns, PosX 4 and 5 mirror 1 and 0, and
            ' PosX 3 shares a case with 2. For example, ChkType 1 with PosX 4 reads tate column 4
            ' where PosX 0 reads tate column 1.
            FlgWork = True
        Else
            ' PosX 0, 1 and 2 land here, and so does any negative PosX. Each block then uses its
            ' column numbers as written. For example, ChkType 2 with PosX 1 reads yoko column 1
            ' and tate column 2, and with PosX 3 it reads yoko column 3 and tate column 3.
            FlgWork = False
        End If

        ' Column index chosen from FlgWork. Each block sets it right before its own lookup because
        ' the yoko, tate and space tables mirror differently. Keep that if blocks are reordered or
        ' merged.
        Dim FlgWork2 As Integer

        ' Only ChkType 0 to 5 are handled. Any other value reads no walls, keeps the result True
        ' and goes straight to the final area check.
        Select Case ChkType
            '上２つ正面図の場合
            Case 2, 3
                '表示箇所
                Select Case PosX
                    ' Outer columns. ChkSize is read only here, for ChkType 2 and 3. A size of 256
                    ' forces False whatever the walls hold, which also skips every mark below and
                    ' the final area check.
                    Case 0, 4
                        '表示中チップサイズの確認
                        If ChkSize = 256 Then
                            '90度回転の板は表示チェックが必要ない
                            Map_ViewDisplay_PrintChk = False
                        End If
                        '板チェック
                        If PosY + 4 <= 4 Then
                            ' The wall test used throughout is a nonzero part code whose type code
                            ' is 0. VB's And evaluates both sides, so both lookups always run and
                            ' the table index must be valid even when the code is 0. PosY + 4 <= 4
                            ' holds only for PosY 0 or below, so this farthest-row check applies
                            ' only there.
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                ' For PosY 0 this lookup is yoko row 4, column 2, the farthest
                                ' center wall. If it blocks, the marking block below is skipped,
                                ' so no View_PrintChk_Table_Set call is made for this tile. The
                                ' final View_PrintChk_NonPrintArea_Delete call is skipped as well,
                                ' and the function returns False.
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        ' Marks are recorded only while the tile is still visible. Once a blocking
                        ' wall is found, nothing more is marked for this tile.
                        If Map_ViewDisplay_PrintChk Then
                            '上部のマス
                            If PosY + 1 <= 4 Then
                                ' This is the outermost yoko column: 0 for PosX 0 and 4 for PosX
                                ' 4. In this block it is the only lookup that reaches that column.
                                ' Every other yoko lookup uses side column 1 or 3, or center
                                ' column 2. A blocking wall here passes the range 0 to 3.
                                If FlgWork = False Then
                                    FlgWork2 = 0
                                Else
                                    FlgWork2 = 4
                                End If
                                ' The row guards keep every row index at 4 or below. For example,
                                ' PosY 2 checks rows 3 and 4 and skips the PosY + 3 and PosY + 4
                                ' blocks.
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                    ' Throughout the function, the first two arguments satisfy
                                    ' first <= second < third, and the third is fixed per branch:
                                    ' 7 for these outer columns, 5 and 3 for narrower ones, and 2
                                    ' in ChkType 1.
                                    View_PrintChk_Table_Set(0, 3, 7, FlgWork)
                                End If
                            End If
                            '上部の斜めスペース等
                            '手前
                            If PosY + 1 <= 4 Then
                                ' Side yoko column 1 for PosX 0 and column 3 for PosX 4. The same
                                ' column is read again two and three rows ahead below. One row
                                ' ahead gives the range 4 to 6, two rows ahead gives 0 to 5, and
                                ' three rows ahead gives 0 to 1.
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                ' For example, PosX 0 with PosY 1 reads yoko row 2, column 1, and
                                ' PosX 4 with the same PosY reads yoko row 2, column 3.
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(4, 6, 7, FlgWork)
                                End If
                            End If
                            '中
                            If PosY + 2 <= 4 Then
                                ' Two rows ahead, the side yoko wall gives the widest range in
                                ' this block, 0 to 5. The center wall of the same row gives 6 to
                                ' 6. When both walls block, the two calls together cover every
                                ' index from 0 to 6.
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 5, 7, FlgWork)
                                End If
                            End If
                            '奥
                            If PosY + 2 <= 4 Then
                                ' Center column 2 has no mirror, so this lookup ignores FlgWork.
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                    View_PrintChk_Table_Set(6, 6, 7, FlgWork)
                                End If
                            End If
                            ' Three rows ahead is checked only for PosY 1 or less. Here the side
                            ' yoko wall and the inner tate wall both give 0 to 1, so either wall
                            ' produces the same call.
                            If PosY + 3 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 7, FlgWork)
                                End If
                            End If
                            '一つ下のマス 右下に表示
                            If PosY + 3 <= 4 Then
                                ' Center yoko wall three rows ahead, range 2 to 6. For PosY 0 or
                                ' below, this slot is one row nearer than the farthest center
                                ' wall, which rejects the tile instead of marking it.
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 6, 7, FlgWork)
                                End If
                            End If
                            '同マス 手前
                            If FlgWork = False Then
                                FlgWork2 = 1
                            Else
                                FlgWork2 = 4
                            End If
                            ' Current row, with no row guard, so PosY itself must be a valid tate
                            ' row. This marks the same range as the side yoko wall one row ahead,
                            ' so either wall hides that part.
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY, FlgWork2)) = 0 Then
                                View_PrintChk_Table_Set(4, 6, 7, FlgWork)
                            End If
                            '同マス 奥
                            If PosY + 1 <= 4 Then
                                ' Column 1 or 4 again, now one row ahead. With PosY 3 this is the
                                ' farthest row read, tate row 4. The range is 0 to 3.
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 4
                                End If
                                ' Same tate column as the current-row check, one row further on.
                                ' It marks the same range as the outer yoko wall of that row.
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 3, 7, FlgWork)
                                End If
                            End If
                            ' Inner tate column: 2 for PosX 0 and 3 for PosX 4. This column is
                            ' read one, two and three rows ahead, giving 6 to 6, 2 to 5 and 0 to 1
                            ' in turn. The one-row result equals the center yoko wall two rows
                            ' ahead. The three-row result equals the side yoko wall three rows
                            ' ahead.
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(6, 6, 7, FlgWork)
                                End If
                            End If
                            ' Two rows ahead, range 2 to 5. No yoko check in this block passes
                            ' this exact range, so only this tate wall produces it.
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 5, 7, FlgWork)
                                End If
                            End If
                            If PosY + 3 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 3, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 3, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 7, FlgWork)
                                End If
                            End If
                        End If
                    ' Inner columns. ChkSize plays no part here. A center yoko wall three or four
                    ' rows ahead hides the tile. For example, PosY 1 checks only row 4, because
                    ' PosY + 4 is 5.
                    Case 1, 3
                        '板チェック
                        If PosY + 4 <= 4 Then
                            ' Center wall four rows ahead, which is read only for PosY 0 or less.
                            ' For PosY 2, neither this check nor the one three rows ahead runs, so
                            ' only the marks below can apply to that tile.
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 3 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        ' All marks in this block pass 5 as the third argument.
                        If Map_ViewDisplay_PrintChk Then
                            ' Inner tate column 2 for PosX 1 and 3 for PosX 3, the middle pair of
                            ' the tate mirror. Three checks read this column, from the current row
                            ' out to two rows ahead. They give 4 to 4, 2 to 3 and 0 to 1, so the
                            ' range moves toward index 0 as the wall gets farther away.
                            If FlgWork = False Then
                                FlgWork2 = 2
                            Else
                                FlgWork2 = 3
                            End If
                            ' Current-row tate wall, with no row guard, as in the outer columns.
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY, FlgWork2)) = 0 Then
                                View_PrintChk_Table_Set(4, 4, 5, FlgWork)
                            End If
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 3, 5, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 5, FlgWork)
                                End If
                            End If
                            ' Side yoko column 1 for PosX 1 and 3 for PosX 3. One row ahead it
                            ' gives 0 to 3. Two rows ahead, read further down, it gives 0 to 1,
                            ' the same range as the tate wall two rows ahead in this column.
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 3, 5, FlgWork)
                                End If
                            End If
                            '同マス 正面
                            If PosY + 1 <= 4 Then
                                ' A center wall one row ahead marks the same range as the
                                ' current-row tate wall above.
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, 2)) = 0 Then
                                    View_PrintChk_Table_Set(4, 4, 5, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 5, FlgWork)
                                End If
                            End If
                            ' Center yoko wall two rows ahead, range 2 to 4. In these columns the
                            ' center wall is marked only one and two rows ahead. At three and four
                            ' rows ahead it rejected the tile above, so a tile that gets this far
                            ' has no blocking wall there.
                            If PosY + 2 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 4, 5, FlgWork)
                                End If
                            End If
                        End If
                    ' Center column: rejection only, no marks. Any blocking center yoko wall in
                    ' rows PosY + 1 to PosY + 4 hides the tile. PosX 5 matches no case in this
                    ' view, so it gets no wall check at all.
                    Case 2
                        '板チェック
                        If PosY + 4 <= 4 Then
                            ' Each check can only set False, so a later check can never undo an
                            ' earlier rejection and the order of the four does not matter. For
                            ' PosY 4 none of them runs, and the tile stays True and goes on to the
                            ' final area check.
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 3 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 2 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 1 <= 4 Then
                            ' Nearest center wall, row PosY + 1. For PosY 3 it is the only check
                            ' in this case that runs, and it reads yoko row 4.
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                End Select
            '下２つ平面図の場合
            Case 0
                '表示箇所
                Select Case PosX
                    ' This view has six columns, 0 to 5, so the outer pair is 0 and 5. PosX 5
                    ' takes the mirrored columns through FlgWork.
                    Case 0, 5
                        ' Side yoko column 1 for PosX 0 and 3 for PosX 5. For PosY 3 or 4, neither
                        ' this check nor the center check below runs, so such a tile always
                        ' reaches the marking block.
                        If PosY + 2 <= 4 Then
                            '手前側の表示に必要な板のチェック
                            If FlgWork = False Then
                                FlgWork2 = 1
                            Else
                                FlgWork2 = 3
                            End If
                            ' A side yoko wall two rows ahead or a center wall four rows ahead
                            ' rejects the tile before anything is marked.
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        ' Center wall four rows ahead. It is checked only for PosY 0 or less, and
                        ' at PosY 0 it reads yoko row 4.
                        If PosY + 4 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        ' In this view every mark whose first argument is 0 also sets
                        ' KabeAtsumi_PrintSw to False. Every mark whose first argument is 2 or 4
                        ' leaves it unchanged. This holds in both this block and the next-in
                        ' columns, so a mark added or changed here should follow the same pairing
                        ' to keep the flag consistent.
                        If Map_ViewDisplay_PrintChk Then
                            '板チェック
                            '手前の板チェック
                            If PosY + 1 <= 4 Then
                                ' Outermost yoko column, 0 for PosX 0 and 4 for PosX 5. At PosY 4
                                ' this mark and every other guarded mark is skipped. Only the
                                ' unguarded current-row tate check remains.
                                If FlgWork = False Then
                                    FlgWork2 = 0
                                Else
                                    FlgWork2 = 4
                                End If
                                ' This is one of the marks that also turns off wall thickness. The
                                ' center-column marks in this branch leave the flag alone.
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 3, 5, FlgWork)
                                    '手前の板が90度回転の場合 幅が変更になるためフラグを経由
                                    KabeAtsumi_PrintSw = False
                                End If
                            End If
                            ' This reads the same side column 1 or 3 as the rejection check, but
                            ' one row ahead instead of two. Its range, 4 to 4, matches the
                            ' current-row tate mark further down.
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(4, 4, 5, FlgWork)
                                End If
                            End If
                            ' Three rows ahead, reached only for PosY 1 or less. The side wall
                            ' gives 0 to 1, and the center wall below gives 2 to 4. At this
                            ' distance the center wall only marks in the outer columns, but
                            ' rejects the tile in columns 1 and 4.
                            If PosY + 3 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 5, FlgWork)
                                    ' Like the front side wall, this side wall three rows ahead
                                    ' also turns off wall thickness.
                                    KabeAtsumi_PrintSw = False
                                End If
                            End If
                            ' The center wall marks only and does not touch the thickness flag.
                            If PosY + 3 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 4, 5, FlgWork)
                                End If
                            End If
                            '同マス(90度 手前)
                            If FlgWork = False Then
                                FlgWork2 = 1
                            Else
                                FlgWork2 = 4
                            End If
                            ' Current row, with no row guard, so PosY must be a valid tate row.
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY, FlgWork2)) = 0 Then
                                View_PrintChk_Table_Set(4, 4, 5, FlgWork)
                            End If
                            '同マス(90度 奥)
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 4
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 3, 5, FlgWork)
                                    ' The tate wall one row ahead clears the thickness flag, but
                                    ' the tate wall two rows ahead does not. The one three rows
                                    ' ahead does again.
                                    KabeAtsumi_PrintSw = False
                                End If
                            End If
                            ' Inner tate column 2 for PosX 0 and 3 for PosX 5, read two and three
                            ' rows ahead. Two rows ahead gives 2 to 4, the same range as the
                            ' center yoko wall three rows ahead. Three rows ahead gives 0 to 1.
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 4, 5, FlgWork)
                                End If
                            End If
                            If PosY + 3 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 3, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 3, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 5, FlgWork)
                                    KabeAtsumi_PrintSw = False
                                End If
                            End If
                        End If
                    ' Next columns in. All marks here pass 3 as the third argument.
                    Case 1, 4
                        ' Side yoko column 1 for PosX 1 and 3 for PosX 4. A blocking wall in this
                        ' slot rejects the tile here. It therefore cannot reach the thickness
                        ' checks after the Select, which read this same slot as one of the two
                        ' side walls for PosX 1 and 4.
                        If PosY + 1 <= 4 Then
                            '手前側の表示に必要な板のチェック
                            If FlgWork = False Then
                                FlgWork2 = 1
                            Else
                                FlgWork2 = 3
                            End If
                            ' A side yoko wall one row ahead rejects the tile here, whereas the
                            ' outer columns check two rows ahead.
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        ' The center walls three and four rows ahead both reject, so in these
                        ' columns the center wall is marked only at two rows ahead. For PosY 2
                        ' neither center check runs.
                        If PosY + 3 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 4 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If Map_ViewDisplay_PrintChk Then
                            '板チェック
                            '手前の板チェック
                            If PosY + 2 <= 4 Then
                                ' This is the same side column as the rejection check, two rows
                                ' ahead instead of one. Here the wall only marks, with the range 0
                                ' to 1, and does not reject.
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 3, FlgWork)
                                    '手前の板が90度回転の場合 幅が変更になるためフラグを経由
                                    KabeAtsumi_PrintSw = False
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                    ' The center wall two rows ahead and the tate wall one row
                                    ' ahead mark the same range and leave the thickness flag
                                    ' alone.
                                    View_PrintChk_Table_Set(2, 2, 3, FlgWork)
                                End If
                            End If
                            '同マス
                            If PosY + 1 <= 4 Then
                                ' Tate column 2 for PosX 1 and 3 for PosX 4. Every check in this
                                ' block is row-guarded. A tile at PosY 4 in these columns
                                ' therefore receives no marks and can only have its thickness flag
                                ' changed by the block after the Select.
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 2, 3, FlgWork)
                                End If
                            End If
                            ' Two rows ahead in the same tate column gives 0 to 1 and clears the
                            ' flag. The side yoko wall of that row does exactly the same, so
                            ' either wall leads to the same outcome.
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 3, FlgWork)
                                    '手前の板が90度回転の場合 幅が変更になるため
                                    KabeAtsumi_PrintSw = False
                                End If
                            End If
                        End If
                    ' PosX 2 and 3 both read center column 2 only, so FlgWork being True for PosX
                    ' 3 changes nothing here. These columns get no marks, only rejection.
                    Case 2, 3
                        ' Any blocking center yoko wall from one to four rows ahead rejects the
                        ' tile. For example, PosY 2 checks rows 3 and 4. PosY 4 checks none, and
                        ' the tile stays True for the block below.
                        If PosY + 1 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 2 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 3 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 4 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                End Select

                '描画チェックがOKの場合のみ
                If Map_ViewDisplay_PrintChk Then
                    ' Runs for every visible tile of this view. It checks the edges of the tile's
                    ' own column one row ahead, and any blocking one turns off wall thickness.
                    ' PosX up to 5 indexes tate directly here, so tate needs a column 5.
                    If PosY + 1 <= 4 Then
                        ' Here tate is indexed by PosX itself, without mirroring: PosX 0 reads
                        ' tate column 0 and PosX 5 reads column 5. The marking blocks above read
                        ' only tate columns 1 to 4 through FlgWork2. Nothing in this block runs at
                        ' PosY 4.
                        If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, PosX)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, PosX)) = 0 Then
                            KabeAtsumi_PrintSw = False
                        End If
                    End If
                    ' The side walls of column PosX are yoko PosX - 1 and PosX. For example, PosX
                    ' 2 checks yoko 1 and 2.
                    Select Case PosX
                        ' Here PosX is 0, 1 or 2, so FlgWork is False. For PosX 1, a blocking wall
                        ' in yoko 1 has already rejected the tile in the Case 1, 4 block, so only
                        ' yoko 0 can clear the flag. For PosX 2, the Case 2, 3 block tests yoko 2
                        ' the same way, so only yoko 1 can clear it.
                        Case 0, 1, 2
                            ' PosX > 0 keeps the index off -1, so PosX 0 checks only yoko 0.
                            If PosX > 0 And PosY + 1 <= 4 Then
                                ' PosX 1 reads yoko 0 and PosX 2 reads yoko 1.
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, PosX - 1)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, PosX - 1)) = 0 Then
                                    KabeAtsumi_PrintSw = False
                                End If
                            End If
                            If PosY + 1 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, PosX)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, PosX)) = 0 Then
                                    KabeAtsumi_PrintSw = False
                                End If
                            End If
                        ' For PosX 3, yoko 2 was already a rejection slot. For PosX 4, yoko 3 was.
                        ' A tile that gets here has no blocking wall on that side, so only the
                        ' other side can clear the flag.
                        Case 3, 4, 5
                            ' PosX < 5 keeps the yoko index at 4 or below, so PosX 5 checks only
                            ' yoko 4. PosX 3 checks yoko 3 and 2.
                            If PosX < 5 And PosY + 1 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, PosX)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, PosX)) = 0 Then
                                    KabeAtsumi_PrintSw = False
                                End If
                            End If
                            If PosY + 1 <= 4 Then
                                ' PosX - 1 is 2, 3 or 4 here. For PosX 5 this reads yoko 4, the
                                ' slot the outer-column mark already tested. If that slot holds a
                                ' blocking wall, the flag has already been cleared.
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, PosX - 1)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, PosX - 1)) = 0 Then
                                    KabeAtsumi_PrintSw = False
                                End If
                            End If
                    End Select
                End If
            ' All marks in this view pass 2 as the third argument.
            Case 1
                '表示箇所
                Select Case PosX
                    Case 0, 4
                        '板チェック
                        If FlgWork = False Then
                            ' Tate column 1 for PosX 0 and 4 for PosX 4. At PosY 4 every guarded
                            ' check is skipped. This one lookup then decides on its own whether
                            ' walls reject the tile.
                            FlgWork2 = 1
                        Else
                            FlgWork2 = 4
                        End If
                        ' Current row, with no row guard. Here a wall in the tile's own row
                        ' rejects it, instead of only marking as in the front views.
                        If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY, FlgWork2)) = 0 Then
                            Map_ViewDisplay_PrintChk = False
                        End If
                        If PosY + 1 <= 4 Then
                            ' The side yoko column 1 or 3 rejects one row ahead. The same column
                            ' two rows ahead only marks, with the range 0 to 0.
                            If FlgWork = False Then
                                FlgWork2 = 1
                            Else
                                FlgWork2 = 3
                            End If
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        ' The center walls three and four rows ahead reject. The center wall two
                        ' rows ahead marks 1 to 1 instead. The center wall one row ahead is never
                        ' read in these columns.
                        If PosY + 3 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 4 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If Map_ViewDisplay_PrintChk Then
                            ' Marks are made only if none of the four rejection checks above
                            ' fired.
                            If PosY + 1 <= 4 Then
                                ' Inner tate column 2 or 3, read one and two rows ahead. With a
                                ' third argument of 2, each mark here names a single index. The
                                ' nearer tate wall gives 1, like the center yoko wall two rows
                                ' ahead. The farther one gives 0, like the side yoko wall two rows
                                ' ahead.
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(1, 1, 2, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 0, 2, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 0, 2, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                    View_PrintChk_Table_Set(1, 1, 2, FlgWork)
                                End If
                            End If
                        End If
                    ' A center wall two to four rows ahead rejects the tile. The one-row-ahead
                    ' center wall only marks.
                    Case 1, 3
                        ' For PosY 3 or 4 none of these three rejections runs, so the tile always
                        ' reaches the marks.
                        If PosY + 2 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 3 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 4 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If Map_ViewDisplay_PrintChk Then
                            ' Tate column 2 for PosX 1 and 3 for PosX 3. The current-row tate wall
                            ' and the center yoko wall one row ahead both give index 1. The side
                            ' yoko wall and the tate wall one row ahead both give index 0. At PosY
                            ' 4 only this first check runs.
                            If FlgWork = False Then
                                FlgWork2 = 2
                            Else
                                FlgWork2 = 3
                            End If
                            ' Current-row tate wall, with no row guard.
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY, FlgWork2)) = 0 Then
                                View_PrintChk_Table_Set(1, 1, 2, FlgWork)
                            End If
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 0, 2, FlgWork)
                                End If
                            End If
                            If PosY + 1 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, 2)) = 0 Then
                                    View_PrintChk_Table_Set(1, 1, 2, FlgWork)
                                End If
                            End If
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 0, 2, FlgWork)
                                End If
                            End If
                        End If
                    ' Center column: rejection only, from any center yoko wall in the four rows
                    ' ahead.
                    Case 2
                        ' For PosY 4 none of the four checks runs and the tile stays True. For
                        ' PosY 0 all four run, covering yoko rows 1 to 4 of column 2.
                        If PosY + 1 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 2 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 3 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 4 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                End Select
            '左右側面図の場合
            Case 5
                '表示箇所
                Select Case PosX
                    ' This view reads both walls and space parts. Space parts block or mark just
                    ' as walls do.
                    Case 0, 4
                        '板チェック
                        '右側の板チェック
                        If PosY + 4 <= 4 Then
                            ' All rejection checks in this block come before any mark. They are
                            ' the center wall four rows ahead, the side space one row ahead, and
                            ' the center spaces three and four rows ahead. At PosY 4 none of them
                            ' runs.
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 1 <= 4 Then
                            ' Side space column 1 for PosX 0 and 3 for PosX 4, since space columns
                            ' mirror the same way as yoko. One row ahead, the side space rejects
                            ' the tile. The outermost space column 0 or 4 at that row only marks,
                            ' further down.
                            If FlgWork = False Then
                                FlgWork2 = 1
                            Else
                                FlgWork2 = 3
                            End If
                            ' A space slot of 0 counts as empty and is never looked up in
                            ' ViewParts_Space_Code. A nonzero slot blocks only when its part code
                            ' is also nonzero.
                            If View_mapdata_Space(PosY + 1, FlgWork2) <> 0 Then
                                If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 1, FlgWork2)) <> 0 Then
                                    Map_ViewDisplay_PrintChk = False
                                End If
                            End If
                        End If
                        If PosY + 4 <= 4 Then
                            ' The center-column space four rows ahead rejects the tile just like
                            ' the center wall four rows ahead.
                            If View_mapdata_Space(PosY + 4, 2) <> 0 Then
                                If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 4, 2)) <> 0 Then
                                    Map_ViewDisplay_PrintChk = False
                                End If
                            End If
                        End If
                        ' Center space three rows ahead, checked only for PosY 1 or less. At the
                        ' same distance the center yoko wall only marks, with 2 to 6, while this
                        ' space part rejects the tile.
                        If PosY + 3 <= 4 Then
                            If View_mapdata_Space(PosY + 3, 2) <> 0 Then
                                If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 3, 2)) <> 0 Then
                                    Map_ViewDisplay_PrintChk = False
                                End If
                            End If
                        End If
                        If Map_ViewDisplay_PrintChk Then
                            '中間の板描画用
                            If PosY + 3 <= 4 Then
                                ' The side space three rows ahead marks 0 to 1. For PosY 2 or more
                                ' this guard fails.
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                ' Space marks come first, then the wall marks below. Both pass 7
                                ' as the third argument.
                                If View_mapdata_Space(PosY + 3, FlgWork2) <> 0 Then
                                    If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 3, FlgWork2)) <> 0 Then
                                        View_PrintChk_Table_Set(0, 1, 7, FlgWork)
                                    End If
                                End If
                            End If
                            '正面マス 手前
                            If FlgWork = False Then
                                FlgWork2 = 1
                            Else
                                FlgWork2 = 3
                            End If
                            ' Current row, with no row guard, so PosY must be a valid space row.
                            If View_mapdata_Space(PosY, FlgWork2) <> 0 Then
                                If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY, FlgWork2)) <> 0 Then
                                    View_PrintChk_Table_Set(4, 6, 7, FlgWork)
                                End If
                            End If
                            '奥
                            If PosY + 1 <= 4 Then
                                ' Outermost space column, 0 for PosX 0 and 4 for PosX 4, one row
                                ' ahead. Its range, 0 to 3, equals that of the outermost yoko wall
                                ' at the same row.
                                If FlgWork = False Then
                                    FlgWork2 = 0
                                Else
                                    FlgWork2 = 4
                                End If
                                If View_mapdata_Space(PosY + 1, FlgWork2) <> 0 Then
                                    If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 1, FlgWork2)) <> 0 Then
                                        View_PrintChk_Table_Set(0, 3, 7, FlgWork)
                                    End If
                                End If
                            End If
                            ' Along the center space column, one row ahead gives 6 to 6 and two
                            ' rows ahead gives 2 to 6. Three and four rows ahead reject the tile,
                            ' as checked above.
                            If PosY + 1 <= 4 Then
                                If View_mapdata_Space(PosY + 1, 2) <> 0 Then
                                    If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 1, 2)) <> 0 Then
                                        View_PrintChk_Table_Set(6, 6, 7, FlgWork)
                                    End If
                                End If
                            End If
                            ' The side space two rows ahead gives 0 to 5. The center space of the
                            ' same row gives 2 to 6. When both are present, the two calls together
                            ' cover every index from 0 to 6.
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If View_mapdata_Space(PosY + 2, FlgWork2) <> 0 Then
                                    If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 2, FlgWork2)) <> 0 Then
                                        View_PrintChk_Table_Set(0, 5, 7, FlgWork)
                                    End If
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If View_mapdata_Space(PosY + 2, 2) <> 0 Then
                                    If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 2, 2)) <> 0 Then
                                        View_PrintChk_Table_Set(2, 6, 7, FlgWork)
                                    End If
                                End If
                            End If
                            ' The wall marks repeat the front-view pattern for outer columns.
                            If FlgWork = False Then
                                FlgWork2 = 1
                            Else
                                FlgWork2 = 4
                            End If
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY, FlgWork2)) = 0 Then
                                View_PrintChk_Table_Set(4, 6, 7, FlgWork)
                            End If
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 0
                                Else
                                    FlgWork2 = 4
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 3, 7, FlgWork)
                                End If
                            End If
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(4, 6, 7, FlgWork)
                                End If
                            End If
                            '同マス
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 4
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 3, 7, FlgWork)
                                End If
                            End If
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(6, 6, 7, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 5, 7, FlgWork)
                                End If
                            End If
                            ' The center yoko wall two rows ahead gives 6 to 6 here. The center
                            ' space at the same row gave the wider 2 to 6 above.
                            If PosY + 2 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                    View_PrintChk_Table_Set(6, 6, 7, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 5, 7, FlgWork)
                                End If
                            End If
                            If PosY + 3 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 7, FlgWork)
                                End If
                            End If
                            ' The center yoko wall three rows ahead marks 2 to 6. If the center
                            ' space at that row is also nonzero with a nonzero part code, the tile
                            ' has already been rejected and this mark is never reached.
                            If PosY + 3 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 6, 7, FlgWork)
                                End If
                            End If
                            If PosY + 3 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 3, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 3, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 7, FlgWork)
                                End If
                            End If
                        End If
                    ' Walls and center spaces three or four rows ahead reject the tile. A center
                    ' space two rows ahead also rejects it.
                    Case 1, 3
                        ' The center yoko walls at rows PosY + 3 and PosY + 4, and the center
                        ' spaces at PosY + 2, + 3 and + 4, all reject. For PosY 2 only the center
                        ' space at row 4 is checked. For PosY 3 none of these five runs.
                        If PosY + 4 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 3 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 4 <= 4 Then
                            If View_mapdata_Space(PosY + 4, 2) <> 0 Then
                                If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 4, 2)) <> 0 Then
                                    Map_ViewDisplay_PrintChk = False
                                End If
                            End If
                        End If
                        If PosY + 3 <= 4 Then
                            If View_mapdata_Space(PosY + 3, 2) <> 0 Then
                                If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 3, 2)) <> 0 Then
                                    Map_ViewDisplay_PrintChk = False
                                End If
                            End If
                        End If
                        If PosY + 2 <= 4 Then
                            If View_mapdata_Space(PosY + 2, 2) <> 0 Then
                                If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 2, 2)) <> 0 Then
                                    Map_ViewDisplay_PrintChk = False
                                End If
                            End If
                        End If
                        ' The current-row space and tate wall reject only when PosY is 4. For
                        ' smaller PosY, the same two values only mark below.
                        If PosY = 4 Then
                            ' Only PosY 4 gets here, so these reads are space row 4, column 2, and
                            ' tate row 4, column 2 or 3. The two unguarded marks below test the
                            ' same slots under the same conditions. At PosY 4, then, either the
                            ' tile is rejected here or those marks do not fire, and since all
                            ' other marks need PosY + 1 to be 4 or less, such a tile receives no
                            ' marks.
                            If View_mapdata_Space(PosY, 2) <> 0 Then
                                If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY, 2)) <> 0 Then
                                    Map_ViewDisplay_PrintChk = False
                                End If
                            End If
                            If FlgWork = False Then
                                FlgWork2 = 2
                            Else
                                FlgWork2 = 3
                            End If
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY, FlgWork2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If Map_ViewDisplay_PrintChk Then
                            '中間の板描画用
                            If View_mapdata_Space(PosY, 2) <> 0 Then
                                If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY, 2)) <> 0 Then
                                    View_PrintChk_Table_Set(4, 4, 5, FlgWork)
                                End If
                            End If
                            '正面マス 手前
                            If PosY + 1 <= 4 Then
                                ' Side space column 1 or 3. One row ahead it gives 0 to 3. The
                                ' center space at that row, read next, gives 2 to 4.
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If View_mapdata_Space(PosY + 1, FlgWork2) <> 0 Then
                                    If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 1, FlgWork2)) <> 0 Then
                                        View_PrintChk_Table_Set(0, 3, 5, FlgWork)
                                    End If
                                End If
                            End If
                            If PosY + 1 <= 4 Then
                                If View_mapdata_Space(PosY + 1, 2) <> 0 Then
                                    If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 1, 2)) <> 0 Then
                                        View_PrintChk_Table_Set(2, 4, 5, FlgWork)
                                    End If
                                End If
                            End If
                            ' Set outside the row guard. Its value is used only inside the guard
                            ' that follows.
                            If FlgWork = False Then
                                FlgWork2 = 1
                            Else
                                FlgWork2 = 3
                            End If
                            ' This guard fails for PosY 3 or 4. For PosY 2 it reads space row 4.
                            ' The range, 0 to 1, equals that of the side yoko wall and the inner
                            ' tate wall two rows ahead.
                            If PosY + 2 <= 4 Then
                                If View_mapdata_Space(PosY + 2, FlgWork2) <> 0 Then
                                    If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 2, FlgWork2)) <> 0 Then
                                        View_PrintChk_Table_Set(0, 1, 5, FlgWork)
                                    End If
                                End If
                            End If
                            ' From here to the end of this block, the seven wall checks read the
                            ' same rows and columns and pass the same ranges as the ChkType 4
                            ' inner block. The two blocks stay alike only if both are edited
                            ' together.
                            If FlgWork = False Then
                                FlgWork2 = 2
                            Else
                                FlgWork2 = 3
                            End If
                            ' As with the space mark above, at PosY 4 a blocking wall here has
                            ' already rejected the tile, so this mark fires only for PosY below 4.
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY, FlgWork2)) = 0 Then
                                View_PrintChk_Table_Set(4, 4, 5, FlgWork)
                            End If
                            'マス 手前
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                ' Side yoko column 1 for PosX 1 and 3 for PosX 3, one row ahead,
                                ' range 0 to 3. The side space at the same row gave the same range
                                ' above.
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 3, 5, FlgWork)
                                End If
                            End If
                            If PosY + 1 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, 2)) = 0 Then
                                    View_PrintChk_Table_Set(4, 4, 5, FlgWork)
                                End If
                            End If
                            '同マス
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 3, 5, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 5, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 4, 5, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 5, FlgWork)
                                End If
                            End If
                        End If
                    ' Center column: rejection only. Any nonzero center space part or blocking
                    ' center yoko wall in the four rows ahead hides the tile.
                    Case 2
                        ' Spaces are checked before walls here, but the order has no effect
                        ' because every check can only set False. PosY 4 runs nothing. PosY 0 runs
                        ' all eight checks, covering spaces and walls in rows 1 to 4 of column 2.
                        If PosY + 4 <= 4 Then
                            If View_mapdata_Space(PosY + 4, 2) <> 0 Then
                                If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 4, 2)) <> 0 Then
                                    Map_ViewDisplay_PrintChk = False
                                End If
                            End If
                        End If
                        If PosY + 3 <= 4 Then
                            If View_mapdata_Space(PosY + 3, 2) <> 0 Then
                                If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 3, 2)) <> 0 Then
                                    Map_ViewDisplay_PrintChk = False
                                End If
                            End If
                        End If
                        If PosY + 2 <= 4 Then
                            If View_mapdata_Space(PosY + 2, 2) <> 0 Then
                                If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 2, 2)) <> 0 Then
                                    Map_ViewDisplay_PrintChk = False
                                End If
                            End If
                        End If
                        If PosY + 1 <= 4 Then
                            If View_mapdata_Space(PosY + 1, 2) <> 0 Then
                                If MainForm.ViewParts_Space_Code(View_mapdata_Space(PosY + 1, 2)) <> 0 Then
                                    Map_ViewDisplay_PrintChk = False
                                End If
                            End If
                        End If
                        If PosY + 4 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 3 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 2 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 1 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                End Select
            '対角線右側面図の場合
            Case 4
                '表示箇所
                Select Case PosX
                    ' This view reads no space parts and, unlike ChkType 2 and 3, ignores ChkSize.
                    ' Only the center wall four rows ahead rejects the tile, which can happen only
                    ' at PosY 0 or below.
                    Case 0, 4
                        ' Only this check can reject in the outer columns, so any PosY from 1 to 4
                        ' always reaches the marking block.
                        If PosY + 4 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        ' Same marks and ranges as the outer columns of ChkType 2 and 3.
                        If Map_ViewDisplay_PrintChk Then
                            ' The eleven marks here come in a different order from ChkType 2 and
                            ' 3, with tate and yoko checks mixed row by row, nearest first.
                            ' ChkType 2 and 3 make every yoko check before any tate check.
                            If FlgWork = False Then
                                FlgWork2 = 1
                            Else
                                FlgWork2 = 4
                            End If
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY, FlgWork2)) = 0 Then
                                View_PrintChk_Table_Set(4, 6, 7, FlgWork)
                            End If
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 0
                                Else
                                    FlgWork2 = 4
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 3, 7, FlgWork)
                                End If
                            End If
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(4, 6, 7, FlgWork)
                                End If
                            End If
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 4
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 3, 7, FlgWork)
                                End If
                            End If
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                ' Inner tate column 2 or 3, one row ahead, range 6 to 6. The
                                ' center yoko wall two rows ahead, read next, gives the same
                                ' range.
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(6, 6, 7, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 5, 7, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                    View_PrintChk_Table_Set(6, 6, 7, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 5, 7, FlgWork)
                                End If
                            End If
                            If PosY + 3 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 7, FlgWork)
                                End If
                            End If
                            If PosY + 3 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 6, 7, FlgWork)
                                End If
                            End If
                            If PosY + 3 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 3, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 3, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 7, FlgWork)
                                End If
                            End If
                        End If
                    Case 1, 3
                        ' Rejection here comes from the center walls three and four rows ahead,
                        ' plus the current-row tate wall at PosY 4. For PosY 2 and 3 none of these
                        ' runs, so those tiles always reach the marks.
                        If PosY + 4 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 3 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        ' The current-row tate wall rejects only at PosY 4, as in the side view.
                        If PosY = 4 Then
                            If FlgWork = False Then
                                FlgWork2 = 2
                            Else
                                FlgWork2 = 3
                            End If
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY, FlgWork2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If Map_ViewDisplay_PrintChk Then
                            If FlgWork = False Then
                                FlgWork2 = 2
                            Else
                                FlgWork2 = 3
                            End If
                            ' At PosY 4 this wall has already rejected the tile, so this mark is
                            ' reached only for PosY below 4.
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY, FlgWork2)) = 0 Then
                                View_PrintChk_Table_Set(4, 4, 5, FlgWork)
                            End If
                            ' Side yoko column 1 for PosX 1 and 3 for PosX 3. One row ahead it
                            ' gives 0 to 3, and two rows ahead, further down, it gives 0 to 1.
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 3, 5, FlgWork)
                                End If
                            End If
                            If PosY + 1 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, 2)) = 0 Then
                                    View_PrintChk_Table_Set(4, 4, 5, FlgWork)
                                End If
                            End If
                            If PosY + 1 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 1, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 3, 5, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 1
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 5, FlgWork)
                                End If
                            End If
                            ' The center yoko wall two rows ahead gives 2 to 4. The center walls
                            ' three and four rows ahead rejected the tile above, so those rows are
                            ' never marked here.
                            If PosY + 2 <= 4 Then
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                    View_PrintChk_Table_Set(2, 4, 5, FlgWork)
                                End If
                            End If
                            If PosY + 2 <= 4 Then
                                If FlgWork = False Then
                                    FlgWork2 = 2
                                Else
                                    FlgWork2 = 3
                                End If
                                If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_tate(PosY + 2, FlgWork2)) = 0 Then
                                    View_PrintChk_Table_Set(0, 1, 5, FlgWork)
                                End If
                            End If
                        End If
                    ' Center column: rejection only, from any blocking center yoko wall in the
                    ' four rows ahead.
                    Case 2
                        ' PosY 4 reaches no check and stays True. For PosY 0 all four checks run,
                        ' reading yoko rows 1 to 4 of column 2.
                        If PosY + 4 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 4, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 4, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 3 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 3, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 3, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 2 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 2, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 2, 2)) = 0 Then
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                        If PosY + 1 <= 4 Then
                            If MainForm.ViewParts_Kabe_Code(View_mapdata_kabe_yoko(PosY + 1, 2)) <> 0 And MainForm.ViewParts_Kabe_TypeCode(View_mapdata_kabe_yoko(PosY + 1, 2)) = 0 Then
                                ' For PosY 3 this nearest check, yoko row 4, is the only one that
                                ' runs.
                                Map_ViewDisplay_PrintChk = False
                            End If
                        End If
                End Select
        End Select

        '描画チェックがOKの場合のみ
        If Map_ViewDisplay_PrintChk Then
            ' Runs only for a tile still visible after the wall checks, and the result becomes its
            ' return value. A tile that passed every wall check can still end up False here, while
            ' a False from the checks is never overwritten.
            Map_ViewDisplay_PrintChk = View_PrintChk_NonPrintArea_Delete(View_PartsSize_X)
        End If
    End Function

End Class
