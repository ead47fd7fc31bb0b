' Prints the pond water-level and capacity section of the drainage report for the cell at
' CurrentRow/ColumnIndex2, then the basin and river-condition part, all through module-level print
' state. CurrentValue is the line cursor: text is placed at PageY1 + CurrentValue*5, and Igyosu is
' the page's line limit. Before most blocks a line estimate in Ikosu is checked against these, and
' PRPAGE(1) plus PrintNewPage start a fresh page when it does not fit. Tables are built by filling
' Naiyo row by row, setting Itate and TATEP, and calling DrawTable, with long tables cut into
' blocks of _pageRow rows that sit side by side or in bands. CurrentRow and ColumnIndex2 also
' serve as loop variables when every stage is walked, so they are saved in cc/dd and put back
' after each such walk.
Option Strict Off
Option Explicit On
Namespace Drainage
Partial Module ReportPrinter
	''' <summary>
	''' Pict is not drawn on here; it is only passed on to PGJoken22Sub1, PGJoken22Sub2 and
	''' Sub1_PGJoken22.
	''' </summary>
	Public Sub PGJoken22(ByVal Pict As System.Windows.Forms.Control)
		
		' cc has two jobs: it saves CurrentRow around the stage loops, and it counts table rows so
		' that the first data row lands at Naiyo index 3 (1 + cc after the first increment).
		Dim cc As Integer
		' Holds ColumnIndex2 while the loops reuse it, and gives it back with cc.
		Dim dd As Integer
		' Takes the kl count after the Sub2_PGJoken22 pass, and decides whether the
		' river-condition heading and the trailing blank line are printed.
		Dim bb As Integer
		' Void storage volume for one facility case, rounded to three decimals before it is
		' printed in the formula line.
		Dim KRE1 As Single
		Dim KRE2 As Single
		' Size argument for PrnTani on the void storage formula lines: 3.2 when IyoshiTY is 1,
		' otherwise 4.0.
		Dim TAB As Single
		' X1..X4 are horizontal offsets for up to four column blocks of a split table. With
		' IyoshiTY = 1, X3/X4 equal X1/X2, so blocks 3 and 4 sit below 1 and 2; otherwise three
		' blocks sit across and the fourth wraps back to the left.
		Dim X1 As Integer
		Dim X2 As Integer
		Dim X3 As Integer
		Dim X4 As Integer
		' kato and buato hold one entry per horizontal group built in the final-stage pass: kato
		' is the last running column index of the group and buato the largest HvCountSaved in it.
		' With index 0 unused, up to 50 groups fit.
		Dim kato(50) As Integer
		Dim buato(50) As Integer
		Dim k As Integer
		Dim p As Integer
		' Number of groups recorded in kato/buato; it is copied to IndexSix afterwards.
		Dim IRYUI As Integer
		' Flag array cleared for indices 1..91 before it is handed to Sub2_PGJoken22 and
		' Sub1_PGJoken22.
		Dim REC(91) As Integer
		' adcn is 1 when a side-overflow case applies to this cell and 2 otherwise; adck is the
		' orifice value used to gate almost all printing, and a zero value skips the pond section.
		Dim adck As Integer
        Dim adcn As Integer
        Dim ADCM As Integer

        ' ll, llend, sl and kl are handed to Sub2_PGJoken22 and Sub1_PGJoken22. After the Sub2
        ' pass, sl is used as a line budget and kl becomes bb.
        Dim ll As Integer
        Dim llend As Integer
        Dim sl As Integer
        Dim kl As Integer
        ' Divisor applied to every KUGEKIOLD value, both in the volume formulas and in the printed
        ' factor. With kokei = 100, a stored 40 becomes 0.400; with kokei = 1 it is used as
        ' stored.
        Dim kokei As Single
        ' Facility label placed into the computed-data title and the void storage explanation
        ' lines.
        Dim HT As String

        ' IUSUISINTO = 2 picks the infiltration-facility label and the /100 divisor; any other
        ' value picks the trench label and leaves KUGEKIOLD undivided.
        If IUSUISINTO = 2 Then
            kokei = 100
            HT = "浸透施設"
        Else
            HT = "トレンチ"
            kokei = 1
        End If

        '横越の計算をしているか
        If SideWeirCalcMode = 1 And (QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12) Then
            ' VB's And/Or do not short-circuit, so both QphTable reads run even when
            ' SideWeirCalcMode is not 1.
            adcn = 1
        Else
            adcn = 2
        End If
        '和管横越の場合は、越流先の下水管を見る
        If adcn = 1 And IORIF(CurrentRow, ColumnIndex2) = 0 Then
            ' In the side-overflow case, a zero IORIF is forced to 1 so the cell is still printed.
            ' In every other case adck is IORIF as stored, and zero suppresses the section.
            adck = 1
        Else
            adck = IORIF(CurrentRow, ColumnIndex2)
        End If


        ' Everything up to the basin/river part needs a nonzero adck; a cell with adck = 0 only
        ' reaches the basin/river checks and the closing page step.
        If adck <> 0 Then
            ' The line estimate comes from _pageRow as it stands after ComputeGridStep. When
            ' ITAISA is 1 it uses the saved level count and a 13-line allowance; otherwise it uses
            ' IHVOSU, with 6 lines for IHFV = 1 and 4 lines otherwise.
            If ITAISA(CurrentRow, ColumnIndex2) = 1 Then
                Call ComputeGridStep(HvCountSaved(CurrentRow, ColumnIndex2))
                Ikosu = 13 + _pageRow
            Else

                Call ComputeGridStep(IHVOSU(CurrentRow, ColumnIndex2))
                '静的な場合６行／条件
                If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                    Ikosu = 6 + _pageRow
                    '動的な場合４行／条件
                Else
                    Ikosu = 4 + _pageRow
                End If
            End If
            If CurrentValue + Ikosu > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            ' FileNameKey is the section number shown in the heading. With side overflow,
            ' StorageType and CalcMethod choose between (3) and (6); without it the number is
            ' always (4). The same variable is later reused for the "&" row marker.
            If adcn = 1 Then
                If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                    If CalcMethod(CurrentRow, ColumnIndex2) = 1 Then
                        FileNameKey = "(6)"

                    Else
                        FileNameKey = "(4)"

                    End If
                Else
                    If CalcMethod(CurrentRow, ColumnIndex2) = 1 Then
                        FileNameKey = "(5)"

                    Else
                        FileNameKey = "(3)"

                    End If
                End If
            Else

                FileNameKey = "(4)"
            End If
            ' Inside this block adck is nonzero, so every cell reaching here gets the heading.
            If MIKEDAN <> 1 Or adck <> 0 Then
                CurrentValue = CurrentValue + 2
                ' Two spaces, the section number, then the pond level/capacity title.
                ttl = Space(2) & FileNameKey & "池の水位・容量"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            End If
            '最終枡
            If MIKEDAN > 1 And CurrentRow = MIKEDAN Then
                CurrentValue = CurrentValue + 2
                ' Only when HydroJudgeCode is 1 are the upstream stages walked and printed. This
                ' walk moves CurrentRow/ColumnIndex2, so they are saved first.
                If HydroJudgeCode = 1 Then
                    cc = CurrentRow
                    dd = ColumnIndex2
                    ' Resets the layout counters used by the grouping pass. IyokoS starts at the
                    ' full width Iinelong and is used up by each cell's table width.
                    IyokoS = Iinelong
                    _pageRow = 0
                    IndexFour = 0
                    IndexFive = 0
                    Mojisize = 3.7!
                    IRYUI = 0
                    ColumnIndex = 0
                    RowIndex = 1
                    ' The first group's running maximum starts from the first cell's saved level
                    ' count.
                    CaseIndex = HvCountSaved(1, 1)
                    IndexFour = 0
                    IndexFive = 0
                    IyokoS = Iinelong
                    '横間隔１cmでの固形フラグ作成
                    For CurrentRow = 1 To MIKEDAN - 1
                        ' The cells of stages 1 to MIKEDAN-1 are packed into horizontal groups.
                        ' Each cell uses 83 width units for a three-column table (IHFV = 1) or 58
                        ' for a two-column one, and a group closes when the width runs out or at
                        ' the last cell.
                        For ColumnIndex2 = 1 To MikeRowCounts(CurrentRow)
                            ' adck does not change inside this loop, so either every cell is
                            ' grouped or none is.
                            If adck > 0 Then
                                ColumnIndex = ColumnIndex + 1

                                If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                                    IndexFour = 83
                                Else
                                    IndexFour = 58
                                End If

                                ' Example with Iinelong = 200 and all widths 83: 200 goes to 117,
                                ' then 34, then -49 on the third cell. The third cell closes group
                                ' 1 with kato = 2 and starts the next group at 200 - 83 = 117.
                                IyokoS = IyokoS - IndexFour
                                If IyokoS < 0 Or (CurrentRow = MIKEDAN - 1 And ColumnIndex2 = MikeRowCounts(CurrentRow)) Then
                                    IRYUI = IRYUI + 1
                                    kato(IRYUI) = ColumnIndex - 1
                                    buato(IRYUI) = CaseIndex

                                    ' When the last cell also overflows, it gets a one-cell group
                                    ' of its own, so that IRYUI rises by two on this step.
                                    If IyokoS < 0 And CurrentRow = MIKEDAN - 1 And ColumnIndex2 = MikeRowCounts(CurrentRow) Then
                                        IRYUI = IRYUI + 1
                                        kato(IRYUI) = ColumnIndex
                                        buato(IRYUI) = HvCountSaved(CurrentRow, ColumnIndex2)
                                    ElseIf CurrentRow = MIKEDAN - 1 And ColumnIndex2 = MikeRowCounts(CurrentRow) Then
                                        kato(IRYUI) = ColumnIndex
                                        If CaseIndex < HvCountSaved(CurrentRow, ColumnIndex2) Then
                                            CaseIndex = HvCountSaved(CurrentRow, ColumnIndex2)
                                        End If
                                        buato(IRYUI) = CaseIndex
                                    End If

                                    ' The cell that triggered the split opens the next group: the
                                    ' running maximum restarts from its level count, and the width
                                    ' budget restarts at Iinelong less its width.
                                    RowIndex = ColumnIndex
                                    CaseIndex = HvCountSaved(CurrentRow, ColumnIndex2)
                                    IyokoS = Iinelong - IndexFour
                                Else

                                    ' While a group is open, buato's future value is kept as the
                                    ' largest saved level count seen so far.
                                    If CaseIndex < HvCountSaved(CurrentRow, ColumnIndex2) Then
                                        CaseIndex = HvCountSaved(CurrentRow, ColumnIndex2)
                                    End If
                                End If
                            End If
                        Next
                    Next
                    ' Number of groups built by the pass above.
                    IndexSix = IRYUI
                    '印字（縦）
                    _pageRow = -1
                    IndexFour = 0
                    IndexFive = 1
                    _columnOffset = 0
                    For CurrentRow = 1 To MIKEDAN - 1
                        For ColumnIndex2 = 1 To MikeRowCounts(CurrentRow)
                            '対称としない場合固形フラグ"0"
                            If adck > 0 And HvCountSaved(CurrentRow, ColumnIndex2) > 0 Then
                                ' Only cells with at least one saved level are printed and
                                ' counted.
                                IndexFour = IndexFour + 1
                                If IyoshiTY = 1 Then
                                    Ikosu = 5
                                Else
                                    Ikosu = 5
                                End If

                                If IndexFour > 1 And CurrentValue + Ikosu >= Igyosu Then
                                    PRPAGE(1)
                                    PrintNewPage()
                                    CurrentValue = 0
                                End If

                                _columnOffset = 0
                                ' Cell title: stage number with the stage suffix, the BANGOS label
                                ' for the column, and the HydroMinMatrix value in brackets.
                                ttl = Space(4) & format2(CurrentRow, "#0") & "段目" & BANGOS(ColumnIndex2) & "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
                                If HvCountSaved(CurrentRow, ColumnIndex2) > 0 Then
                                    ' "(池無し)" is appended when the saved value at the cell's last
                                    ' level index is zero.
                                    If FlowVerticalSaved(CurrentRow, ColumnIndex2, HvCountSaved(CurrentRow, ColumnIndex2)) = 0 Then ttl = ttl & "(池無し)"
                                    PrnText(PageX1 + _columnOffset, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                                End If
                                ' ITOSHI 1 prints one table through PGJoken22Sub1 in mode 1.
                                ' ITOSHI 2 prints an inflow-tank part (mode 2) and then a
                                ' regulating-pond part (mode 1), with a page check between them.
                                ' Any other value prints only the title.
                                Select Case ITOSHI(CurrentRow, ColumnIndex2)
                                    Case 1
                                        Call PGJoken22Sub1(Pict, 1)
                                    Case 2
                                        CurrentValue = CurrentValue + 1
                                        ttl = Space(4) & "(流入槽)"
                                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                        Call PGJoken22Sub1(Pict, 2)

                                        ' Room needed for the regulating-pond part: its saved
                                        ' level count plus 3 lines.
                                        Ikosu = HvCountSaved(CurrentRow, ColumnIndex2) + 3
                                        '行数計算と次頁へ移行処理
                                        If CurrentValue + Ikosu >= Igyosu Then
                                            PRPAGE(1)
                                            PrintNewPage()
                                            CurrentValue = -1
                                        End If
                                        CurrentValue = CurrentValue + 1
                                        ttl = Space(4) & "(調節池)"
                                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                        Call PGJoken22Sub1(Pict, 1)
                                End Select
                            End If
                        Next
                    Next
                    ' Restores the cell being reported, which the listing loops overwrote.
                    CurrentRow = cc
                    ColumnIndex2 = dd
                End If

                '最終枡
                If adck > 0 Then
                    ' Line estimate for the final pond, scaled by Mojisize/4*POINTSET like the
                    ' other table heights. Example: HvCountSaved = 10 and Mojisize = 3.7 give
                    ' (4+10)*3.7/4 = 12.95 times POINTSET.
                    If ITAISA(CurrentRow, ColumnIndex2) = 1 Then
                        Ikosu = (4 + HvCountSaved(CurrentRow, ColumnIndex2)) * Mojisize / 4 * POINTSET
                    Else
                        ' A three-column cell (IHFV = 1) reserves 2 extra lines over a two-column
                        ' one, before the level count and 2 lines are added and scaled.
                        If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                            Ikosu = 2
                        Else
                            Ikosu = 0
                        End If

                        Ikosu = (Ikosu + HvCount(CurrentRow, ColumnIndex2) + 2) * Mojisize / 4 * POINTSET
                    End If

                    If CurrentValue + Ikosu >= Igyosu Then
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = 0
                    End If
                    ' The final pond's title always uses column 1 of stage MIKEDAN and is tagged
                    ' "(最終池)".
                    ttl = Space(4) & format2(MIKEDAN, "#0") & "段目" & BANGOS(1) & "(最終池)" & "(" & HydroMinMatrix(CInt(MIKEDAN), 1) & ")"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                End If
            End If
        End If
        ' Runs for every cell with nonzero adck, including the final stage after its upstream
        ' listing.
        If adck <> 0 Then
            ' For an ITOSHI 2 cell, the inflow-tank table comes first through PGJoken22Sub2. Then
            ' a regulating-pond label is printed after a fit check based on IHVOSU.
            Select Case ITOSHI(CurrentRow, ColumnIndex2)
                Case 2
                    CurrentValue = CurrentValue + 1
                    ttl = Space(4) & "(流入槽)"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    Call PGJoken22Sub2(Pict, 2)
                    Call ComputeGridStep(IHVOSU(CurrentRow, ColumnIndex2))
                    If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                        ' Three-column tables reserve 3 lines plus _pageRow, two-column tables 1
                        ' plus _pageRow.
                        Ikosu = 3 + _pageRow
                    Else
                        Ikosu = 1 + _pageRow
                    End If
                    '行数計算と次頁へ移行処理
                    If CurrentValue + Ikosu >= Igyosu Then
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = -1
                    End If
                    CurrentValue = CurrentValue + 1
                    ttl = Space(4) & "(調節池)"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    ' Undoes the label's advance, so that the unconditional +1 that follows leaves
                    ' the cursor on the label's own line.
                    CurrentValue = CurrentValue - 1
            End Select

            CurrentValue = CurrentValue + 1
            ' With sediment (ITAISA = 1), a ① table of the saved data that ignores sediment is
            ' printed first. The ② notes on the sediment figures follow, and then the main table.
            If ITAISA(CurrentRow, ColumnIndex2) = 1 Then
                CurrentValue = CurrentValue + 1
                If MIKEDAN > 1 And CurrentRow = MIKEDAN Then
                    ' BestYearText is shared state. It keeps this ① label, which the ② note
                    ' further down quotes.
                    BestYearText = "①"
                Else
                    BestYearText = "(4)-①"
                End If
                ttl = Space(4) & BestYearText & " 堆砂量を考慮しない場合の水位・容量データ"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                Call ComputeGridStep(HvCountSaved(CurrentRow, ColumnIndex2))

                ' The block is prepared with pgjoken22pr11s2 before any row is written into Naiyo.
                ' Later blocks are prepared again, after PRZERO.
                Call pgjoken22pr11s2()

                cc = 1
                For k = 1 To HvCountSaved(CurrentRow, ColumnIndex2)
                    cc = cc + 1
                    ' IHFV = 1 fills three columns from the saved arrays. Any other value fills
                    ' two columns, leaving out the FlowFrontSaved column, and uses narrower block
                    ' offsets (55 width units apart instead of 78).
                    If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                        Naiyo(1 + cc, 1) = format2(FlowHorizontalSaved(CurrentRow, ColumnIndex2, k), "###0.000")
                        Naiyo(1 + cc, 2) = format2(FlowFrontSaved(CurrentRow, ColumnIndex2, k), "#,###,##0.00")
                        Naiyo(1 + cc, 3) = format2(FlowVerticalSaved(CurrentRow, ColumnIndex2, k), "#,###,###,##0.00")

                        If IyoshiTY = 1 Then
                            X1 = 10 : X2 = 88 : X3 = 10 : X4 = 88
                        Else
                            X1 = 10 : X2 = 88 : X3 = 164 : X4 = 10
                        End If
                    Else
                        Naiyo(1 + cc, 1) = format2(FlowHorizontalSaved(CurrentRow, ColumnIndex2, k), "###0.000")
                        Naiyo(1 + cc, 2) = format2(FlowVerticalSaved(CurrentRow, ColumnIndex2, k), "#,###,###,##0.00")
                        If IyoshiTY = 1 Then
                            X1 = 10 : X2 = 65 : X3 = 10 : X4 = 65
                        Else
                            X1 = 10 : X2 = 65 : X3 = 120 : X4 = 10
                        End If
                    End If
                    ' And binds tighter than Or, so this reads k = _pageRow Or (k < _pageRow And k
                    ' = last). Block 1 is drawn when it fills or when the rows run out early.
                    ' Example: 25 rows, _pageRow = 10 and three blocks draw rows 1-10 at X1, 11-20
                    ' at X2 and 21-25 at X3.
                    If k = _pageRow Or k < _pageRow And k = HvCountSaved(CurrentRow, ColumnIndex2) Then
                        Mojisize = 3.7!
                        Itate = 2
                        TATEP(1) = 1
                        ' _columnIndex is the number of blocks. With a single block, the whole row
                        ' count goes into TATEP(2); otherwise block 1 is a full _pageRow.
                        If _columnIndex = 1 Then
                            TATEP(2) = HvCountSaved(CurrentRow, ColumnIndex2)
                        Else
                            TATEP(2) = _pageRow
                        End If
                        Call DrawTable(PageX1 + X1, 0, 0, Mojisize, 0, 1, False, Nothing)
                        If _columnIndex = 1 Then
                            ' The cursor moves down only after the last block, by the header row
                            ' plus the rows drawn, scaled by Mojisize/4*POINTSET.
                            CurrentValue = CurrentValue + (TATEP(1) + TATEP(2)) * Mojisize / 4 * POINTSET
                        End If
                        ' More blocks follow, so cc restarts and the next block refills Naiyo from
                        ' row 3.
                        If _columnIndex >= 2 Then
                            cc = 1
                            Call PRZERO()
                            Call pgjoken22pr11s2()
                        End If
                    ElseIf k = 2 * _pageRow Or (k < 2 * _pageRow And k = HvCountSaved(CurrentRow, ColumnIndex2)) Then
                        Mojisize = 3.7!
                        Itate = 2
                        TATEP(1) = 1
                        If _columnIndex = 2 Then
                            ' When block 2 is the last, it holds the remainder after one full
                            ' block; otherwise it is a full _pageRow.
                            TATEP(2) = HvCountSaved(CurrentRow, ColumnIndex2) - _pageRow
                        Else
                            TATEP(2) = _pageRow
                        End If
                        Call DrawTable(PageX1 + X2, 0, 0, Mojisize, 0, 1, False, Nothing)
                        If _columnIndex = 2 Then
                            CurrentValue = CurrentValue + (TATEP(1) + _pageRow) * Mojisize / 4 * POINTSET
                        End If
                        If _columnIndex >= 3 Then
                            ' With IyoshiTY = 1, only two blocks fit across. Before block 3 the
                            ' cursor drops by a full block height (plus one line when the page
                            ' still has room), or a new page starts at 0.
                            If IyoshiTY = 1 Then
                                CurrentValue = CurrentValue + TATEP(1) + _pageRow
                                Ikosu = _pageRow
                                If CurrentValue + Ikosu > Igyosu Then
                                    PRPAGE(1)
                                    PrintNewPage()
                                    CurrentValue = 0
                                Else
                                    CurrentValue = CurrentValue + 1
                                End If
                            End If
                            cc = 1
                            Call PRZERO()
                            Call pgjoken22pr11s2()
                        End If
                    ElseIf k = 3 * _pageRow Or (k < 3 * _pageRow And k = HvCountSaved(CurrentRow, ColumnIndex2)) Then
                        Mojisize = 3.7!
                        Itate = 2
                        TATEP(1) = 1
                        If _columnIndex = 3 Then
                            ' When block 3 is the last, it holds what is left after two full
                            ' blocks.
                            TATEP(2) = HvCountSaved(CurrentRow, ColumnIndex2) - _pageRow * 2
                        Else
                            TATEP(2) = _pageRow
                        End If
                        Call DrawTable(PageX1 + X3, 0, 0, Mojisize, 0, 1, False, Nothing)
                        ' With IyoshiTY = 1, block 3 starts a new band, so the advance uses its
                        ' own row count. Otherwise it sits beside blocks 1 and 2, so the advance
                        ' uses the full _pageRow height.
                        If IyoshiTY = 1 Then
                            If _columnIndex = 3 Then
                                CurrentValue = CurrentValue + (TATEP(1) + TATEP(2)) * Mojisize / 4 * POINTSET
                            End If
                        Else
                            If _columnIndex = 3 Then
                                CurrentValue = CurrentValue + (TATEP(1) + _pageRow) * Mojisize / 4 * POINTSET
                            End If
                        End If
                        If _columnIndex >= 4 Then
                            ' With IyoshiTY = 2, three blocks fit across and block 4 wraps below
                            ' them at X4 = 10. The band drop and page check therefore happen here
                            ' instead of before block 3.
                            If IyoshiTY = 2 Then
                                CurrentValue = CurrentValue + TATEP(1) + _pageRow
                                Ikosu = _pageRow
                                If CurrentValue + Ikosu > Igyosu Then
                                    PRPAGE(1)
                                    PrintNewPage()
                                    CurrentValue = 0
                                Else
                                    CurrentValue = CurrentValue + 1
                                End If
                            End If
                            cc = 1
                            Call PRZERO()
                            Call pgjoken22pr11s2()
                        End If
                    ElseIf k = 4 * _pageRow Or (k < 4 * _pageRow And k = HvCountSaved(CurrentRow, ColumnIndex2)) Then
                        Mojisize = 3.7!
                        Itate = 2
                        TATEP(1) = 1
                        ' Block 4 always takes the rows left after three full blocks.
                        TATEP(2) = HvCountSaved(CurrentRow, ColumnIndex2) - _pageRow * 3
                        Call DrawTable(PageX1 + X4, 0, 0, Mojisize, 0, 1, False, Nothing)
                        If _columnIndex = 4 Then
                            CurrentValue = CurrentValue + (TATEP(1) + _pageRow) * Mojisize / 4 * POINTSET
                        End If
                    End If

                Next
                ' Eight lines are reserved for the ② title and sediment notes. With IyoshiTY = 1,
                ' room for the next table is added as well, so that the later fit check can be
                ' skipped.
                Ikosu = 8

                If IyoshiTY = 1 Then
                    Call ComputeGridStep(IHVOSU(CurrentRow, ColumnIndex2))
                    If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                        Ikosu = Ikosu + 3 + _pageRow
                    Else
                        Ikosu = Ikosu + 1 + _pageRow
                    End If

                End If

                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -2
                End If
                CurrentValue = CurrentValue + 2
                If MIKEDAN > 1 And CurrentRow = MIKEDAN Then
                    JJ3 = "②"
                Else
                    JJ3 = "(4)-②"
                End If

                ttl = Space(4) & JJ3 & " ①に堆砂量を考慮した場合の水位・容量データ"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 2
                ' Sediment volume for the cell, in m3, printed with three decimals.
                ttl = Space(11) & "堆砂量=" & format2(TAISA(CurrentRow, ColumnIndex2), "#######0.000") & "(m3)"
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                ' The basin inner-area line is printed only when MASU is positive.
                If MASU(CurrentRow, ColumnIndex2) > 0 Then
                    CurrentValue = CurrentValue + 1
                    ttl = Space(11) & "ｵﾘﾌｨｽに通じる桝の内面積=" & format2(MASU(CurrentRow, ColumnIndex2), "####0.000") & "(m2)"
                    PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End If
                CurrentValue = CurrentValue + 1
                ttl = Space(11) & "堆砂上面の水位=" & format2(HKARA(CurrentRow, ColumnIndex2), "##0.000") & "(m)   "
                ' The water area at the sediment top is appended only for three-column (IHFV = 1)
                ' cells.
                If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                    ttl = ttl & "堆砂上面の水面積=" & format2(FKARA(CurrentRow, ColumnIndex2), "#,###,##0.000") & "(m2)"
                End If
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                ' Quotes the ① label set above, so the note matches whether the cell is the final
                ' stage or not.
                ttl = Space(11) & "･" & BestYearText & "の池底に堆砂量を設置したものである。"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
            End If
            ' Skipped only when both ITAISA and IyoshiTY are 1, because the allowance above
            ' already covered this table.
            If ITAISA(CurrentRow, ColumnIndex2) <> 1 Or IyoshiTY <> 1 Then
                Call ComputeGridStep(IHVOSU(CurrentRow, ColumnIndex2))
                '静的な場合６行／条件
                If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                    ' With IHFVPCH = 1, the estimate is the input level count plus 4 lines;
                    ' otherwise it is 3 lines plus _pageRow from ComputeGridStep.
                    If IHFVPCH(CurrentRow, ColumnIndex2) = 1 Then
                        Ikosu = IHVOSU(CurrentRow, ColumnIndex2) + 4
                    Else
                        Ikosu = 3 + _pageRow
                    End If

                    '動的な場合４行／条件
                Else
                    Ikosu = 1 + _pageRow
                End If
                '行数計算と次頁へ移行処理
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -1
                End If
            End If
            '表タイトルと内容
            If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                ' IHFVPCH 1 prints the capacity rule: each level's capacity is the previous
                ' capacity plus the mean of the two areas times the level step. For example, areas
                ' 100 and 120 m2, a 0.5 m step and 50 m3 before give 50 + 110*0.5 = 105 m3.
                ' IHFVPCH 2 prints a subtitle instead.
                Select Case IHFVPCH(CurrentRow, ColumnIndex2)
                    Case 1
                        JJ3 = "･湛水容量は、対象水位とその前の水位における湛水面積を加えて半分した値に水位間長を掛けた値を前の水位の容量に加えたものである。"
                        Call Multiline(JJ3, 4, 5)
                    Case 2
                        If ITAISA(CurrentRow, ColumnIndex2) = 1 Then
                            CurrentValue = CurrentValue + 1
                            ttl = Space(6) & "○堆砂量考慮データ"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        Else
                            CurrentValue = CurrentValue + 1
                            ttl = Space(6) & "○入力データ"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        End If
                End Select
            End If
            IndexMain = 1

            Call pgjoken22pr11s2()
            cc = 1
            ' A zero IHVTENBA is replaced in the shared array by IHVOSU, so later reads of this
            ' cell see the filled-in count.
            If IHVTENBA(CurrentRow, ColumnIndex2) = 0 Then
                IHVTENBA(CurrentRow, ColumnIndex2) = IHVOSU(CurrentRow, ColumnIndex2)
            End If

            ' Same block splitting as the ① table above, but fed from the input-sample arrays with
            ' IHVTENBA rows.
            For k = 1 To IHVTENBA(CurrentRow, ColumnIndex2)
                cc = cc + 1
                If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                    Naiyo(1 + cc, 1) = format2(FlowHorizontalSample(CurrentRow, ColumnIndex2, k), "###0.000")
                    Naiyo(1 + cc, 2) = format2(HFVFS(CurrentRow, ColumnIndex2, k), "#,###,##0.00")
                    Naiyo(1 + cc, 3) = format2(HFVVS(CurrentRow, ColumnIndex2, k), "#,###,###,##0.00")
                    If IyoshiTY = 1 Then
                        X1 = 10 : X2 = 88 : X3 = 10 : X4 = 88
                    Else
                        X1 = 10 : X2 = 88 : X3 = 164 : X4 = 10
                    End If
                Else
                    Naiyo(1 + cc, 1) = format2(FlowHorizontalSample(CurrentRow, ColumnIndex2, k), "###0.000")
                    Naiyo(1 + cc, 2) = format2(HFVVS(CurrentRow, ColumnIndex2, k), "#,###,###,##0.00")
                    If IyoshiTY = 1 Then
                        X1 = 10 : X2 = 65 : X3 = 10 : X4 = 65
                    Else
                        X1 = 10 : X2 = 65 : X3 = 120 : X4 = 10
                    End If
                End If
                If k = _pageRow Or k < _pageRow And k = IHVTENBA(CurrentRow, ColumnIndex2) Then
                    Mojisize = 3.7!
                    Itate = 2
                    TATEP(1) = 1
                    If _columnIndex = 1 Then
                        TATEP(2) = IHVTENBA(CurrentRow, ColumnIndex2)
                    Else
                        TATEP(2) = _pageRow
                    End If
                    Call DrawTable(PageX1 + X1, 0, 0, Mojisize, 0, 1, False, Nothing)
                    If _columnIndex = 1 Then
                        ' Unlike the ① table, a single-block input table moves the cursor down one
                        ' extra row.
                        CurrentValue = CurrentValue + (TATEP(1) + TATEP(2) + 1) * Mojisize / 4 * POINTSET
                    End If
                    If _columnIndex >= 2 Then
                        cc = 1
                        Call PRZERO()
                        Call pgjoken22pr11s2()
                    End If
                ElseIf k = 2 * _pageRow Or (k < 2 * _pageRow And k = IHVTENBA(CurrentRow, ColumnIndex2)) Then
                    Mojisize = 3.7!
                    Itate = 2
                    TATEP(1) = 1
                    If _columnIndex = 2 Then
                        TATEP(2) = IHVTENBA(CurrentRow, ColumnIndex2) - _pageRow
                    Else
                        TATEP(2) = _pageRow
                    End If
                    Call DrawTable(PageX1 + X2, 0, 0, Mojisize, 0, 1, False, Nothing)
                    If _columnIndex = 2 Then
                        CurrentValue = CurrentValue + (TATEP(1) + _pageRow) * Mojisize / 4 * POINTSET
                    End If
                    If _columnIndex >= 3 Then
                        If IyoshiTY = 1 Then
                            CurrentValue = CurrentValue + TATEP(1) + _pageRow
                            Ikosu = _pageRow
                            If CurrentValue + Ikosu > Igyosu Then
                                PRPAGE(1)
                                PrintNewPage()
                                CurrentValue = 0
                            Else
                                CurrentValue = CurrentValue + 1
                            End If
                        End If
                        cc = 1
                        Call PRZERO()
                        Call pgjoken22pr11s2()
                    End If
                ElseIf k = 3 * _pageRow Or (k < 3 * _pageRow And k = IHVTENBA(CurrentRow, ColumnIndex2)) Then
                    Mojisize = 3.7!
                    Itate = 2
                    TATEP(1) = 1
                    If _columnIndex = 3 Then
                        TATEP(2) = IHVTENBA(CurrentRow, ColumnIndex2) - _pageRow * 2
                    Else
                        TATEP(2) = _pageRow
                    End If
                    Call DrawTable(PageX1 + X3, 0, 0, Mojisize, 0, 1, False, Nothing)
                    If IyoshiTY = 1 Then
                        If _columnIndex = 3 Then
                            CurrentValue = CurrentValue + (TATEP(1) + TATEP(2)) * Mojisize / 4 * POINTSET
                        End If
                    Else
                        If _columnIndex = 3 Then
                            CurrentValue = CurrentValue + (TATEP(1) + _pageRow) * Mojisize / 4 * POINTSET
                        End If
                    End If

                    If _columnIndex >= 4 Then
                        If IyoshiTY = 2 Then
                            CurrentValue = CurrentValue + TATEP(1) + _pageRow
                            Ikosu = _pageRow
                            If CurrentValue + Ikosu > Igyosu Then
                                PRPAGE(1)
                                PrintNewPage()
                                CurrentValue = 0
                            Else
                                CurrentValue = CurrentValue + 1
                            End If
                        End If
                        cc = 1
                        Call PRZERO()
                        Call pgjoken22pr11s2()
                    End If
                ElseIf k = 4 * _pageRow Or (k < 4 * _pageRow And k = IHVTENBA(CurrentRow, ColumnIndex2)) Then
                    Mojisize = 3.7!
                    Itate = 2
                    TATEP(1) = 1
                    TATEP(2) = IHVTENBA(CurrentRow, ColumnIndex2) - _pageRow * 3
                    Call DrawTable(PageX1 + X4, 0, 0, Mojisize, 0, 1, False, Nothing)
                    If _columnIndex = 4 Then
                        CurrentValue = CurrentValue + (TATEP(1) + _pageRow) * Mojisize / 4 * POINTSET
                    End If
                End If

            Next

            ' The computed-data part is printed when void storage applies (IHVTrench nonzero), or
            ' when IHFVPCH is not 1 and IHFV is not 2. By De Morgan this is the same as the
            ' negated condition.
            If Not (IHVTrench(CurrentRow, ColumnIndex2, ICT) = 0 And (IHFVPCH(CurrentRow, ColumnIndex2) = 1 Or IHFV(CurrentRow, ColumnIndex2) = 2)) Then
                ' _columnIndex is reused here as the count of note lines for the line budget: 5
                ' for the pitch notes when IHFVPCH is 2, otherwise 0.
                If IHFVPCH(CurrentRow, ColumnIndex2) = 2 Then
                    If IyoshiTY = 1 Then
                        _columnIndex = 5
                    Else
                        _columnIndex = 5
                    End If
                Else
                    _columnIndex = 0
                End If
                _columnIndex2 = 0
                ' _columnIndex2 counts the facility cases whose type (5, 9, 10, 11 or 12) prints a
                ' formula line, so that each one is reserved in the budget.
                If IHVTrench(CurrentRow, ColumnIndex2, ICT) = 1 Then
                    For CaseIndex = 1 To IORSU(CurrentRow, ColumnIndex2)
                        Select Case IORDMNOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT)
                            Case 5, 9, 10, 11, 12
                                _columnIndex2 = _columnIndex2 + 1
                        End Select
                    Next
                End If

                ' Budget: 3 title lines, the note lines, one line per formula, and 2 more. With
                ' IyoshiTY = 1, the computed table's first block is added as well.
                Ikosu = 3 + _columnIndex + _columnIndex2 + 2

                If IyoshiTY = 1 Then
                    Call ComputeGridStep(HvCount(CurrentRow, ColumnIndex2))
                    Ikosu = Ikosu + 1 + _pageRow

                End If

                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -2
                End If

                CurrentValue = CurrentValue + 2
                ' The title depends on sediment: with ITAISA = 1 it names per-pitch computed data;
                ' otherwise it is plain computed data, with the HT label added when void storage
                ' applies.
                If ITAISA(CurrentRow, ColumnIndex2) = 1 Then
                    ttl = Space(6) & "○単位ピッチごとに計算したデータ"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                Else
                    ttl = Space(6) & "○計算データ"
                    If IHVTrench(CurrentRow, ColumnIndex2, ICT) = 1 Then
                        ttl = ttl & "(" & HT & "による空隙貯留を考慮した場合)"
                    End If
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End If
                If IHFVPCH(CurrentRow, ColumnIndex2) = 2 Then
                    ' The pitch HFVPCH is embedded with three decimals in the note on added
                    ' levels.
                    JJ3 = "･水位は、入力データ水位をそのままに最低水位から" & format2(HFVPCH(CurrentRow, ColumnIndex2), "#0.000") & "ｍピッチ毎に計算した水位を追加した。"
                    Call Multiline(JJ3, 7, 8)
                    JJ3 = "･上記追加水位における湛水面積は、入力データの水位・面積から比例按分で求めたものである。"
                    Call Multiline(JJ3, 7, 8)
                    JJ3 = "･湛水容量は､まず、入力データ水位における容量を求める。対象水位とその前の水位における湛水面積を加えて半分した値に水位間長を掛けた値を前の水位の容量に加えたものである。"
                    Call Multiline(JJ3, 7, 8)
                    JJ3 = "次に、追加水位における容量を求める。対象水位とその前の入力データ水位における湛水面積を加えて半分した値に水位間長を掛けた値を対象水位の前の入力データ水位の容量に加えたものである。"
                    Call Multiline(JJ3, 8, 9)
                End If

                If IHVTrench(CurrentRow, ColumnIndex2, ICT) = 1 Then
                    JJ3 = "･" & HT & "による空隙貯留量は" & HT & "の容積に空隙率を乗じた容量とし、この" & HT & "を敷高以深に設置する｡"
                    Call Multiline(JJ3, 7, 8)

                    ' One formula line is printed per case of the cell whose type is 5, 9, 10, 11
                    ' or 12; cases of any other type print nothing.
                    For CaseIndex = 1 To IORSU(CurrentRow, ColumnIndex2)
                        Select Case IORDMNOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT)
                            Case 5
                                ' Type 5 volume is LB × DRAINL × DL × void ratio, rounded with
                                ' Int(x*1000 + 0.5001)/1000. For example, 2.0 × 10.0 × 0.5 × 0.4 =
                                ' 4.000 m3. Because of the 0.5001, a thousandths value of .4999
                                ' already rounds up.
                                KRE1 = Int((LBOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * DRAINLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * KUGEKIOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) / kokei) * 1000 + 0.5001) / 1000
                                ' The zero check keeps the division for KRE2 from dividing by a
                                ' zero LB × DRAINL product.
                                If LBOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) <> 0 And DRAINLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) <> 0 Then
                                    KRE2 = Int(KRE1 / (LBOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * DRAINLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT)) * 1000 + 0.5001) / 1000
                                End If
                                CurrentValue = CurrentValue + 1
                                If IyoshiTY = 1 Then
                                    TAB = 3.2!
                                Else
                                    TAB = 4.0!
                                End If
                                ' The new invert is printed as HLLOLD minus DLOLD, the depth the
                                ' facility adds below it. For example, 10.500 − 0.500 = 10.000.
                                ' The formula factors are printed beside the result.
                                ttl = Space(13) & "敷高=" & format2(HLLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "##0.000") & "(新敷高=" & format2(HLLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) - DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "##0.000") & ") " _
                                & "貯留可能容量=" & format2(LBOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "###0.000") & "×" & format2(DRAINLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "####0.000") _
                                & "×" & format2(DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "#0.000") & "×" & format2(KUGEKIOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) / kokei, "0.000") _
                                & "=" & format2(KRE1, "####0.000") & " (m3)"
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, TAB, 0)

                            Case 9
                                ' Type 9 uses the mean of KEIC1 and DRAINL in place of a single
                                ' width. For example, (1.0 + 3.0)/2 × 0.5 × 0.4 = 0.400 m3.
                                KRE1 = Int(((KEIC1OLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) + DRAINLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT)) / 2 * DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * KUGEKIOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) / kokei) * 1000 + 0.5001) / 1000
                                CurrentValue = CurrentValue + 1
                                If IyoshiTY = 1 Then
                                    TAB = 3.2!
                                Else
                                    TAB = 4.0!
                                End If
                                ttl = Space(13) & "敷高=" & format2(HLLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "##0.000") & "(新敷高=" & format2(HLLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) - DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "##0.000") & ") " _
                                & "貯留可能容量=(" & format2(KEIC1OLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "######0.000") & "+" & format2(DRAINLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "######0.000") & ")/2" _
                                & "×" & format2(DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "###0.000") & "×" & format2(KUGEKIOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) / kokei, "0.000") _
                                & "=" & format2(KRE1, "####0.000") & " (m3)"
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, TAB, 0)

                            Case 10
                                ' Type 10 treats LB as a diameter: π·LB²/4 × DL × DRAINL × void
                                ' ratio, with the same three-decimal rounding.
                                KRE1 = Int((3.1415926 * LBOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * LBOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) / 4 * DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * DRAINLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * KUGEKIOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) / kokei) * 1000 + 0.5001) / 1000
                                CurrentValue = CurrentValue + 1
                                If IyoshiTY = 1 Then
                                    TAB = 3.2!
                                Else
                                    TAB = 4.0!
                                End If
                                ttl = Space(13) & "敷高=" & format2(HLLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "##0.000") & "(新敷高=" & format2(HLLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) - DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "##0.000") & ") " _
                                & "貯留可能容量=3.1415926" & _
                                "×" & format2(LBOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "###0.000") _
                                & "×" & format2(LBOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "###0.000") & "/4" _
                                & "×" & format2(DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "#0.000") & "×" & format2(DRAINLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "#####0") & "×" & format2(KUGEKIOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) / kokei, "0.000") _
                                & "=" & format2(KRE1, "####0.000") & " (m3)"
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, TAB, 0)

                            Case 11
                                ' Type 11 is the five-factor product LB × KEIC1 × DL × DRAINL ×
                                ' void ratio.
                                KRE1 = Int((LBOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * KEIC1OLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * DRAINLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * KUGEKIOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) / kokei) * 1000 + 0.5001) / 1000
                                CurrentValue = CurrentValue + 1
                                If IyoshiTY = 1 Then
                                    TAB = 3.2!
                                Else
                                    TAB = 4.0!
                                End If
                                ttl = Space(13) & "敷高=" & format2(HLLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "##0.000") & "(新敷高=" & format2(HLLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) - DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "##0.000") & ") " _
                                & "貯留可能容量=" & format2(LBOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "###0.000") & "×" & format2(KEIC1OLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "###0.000") _
                                & "×" & format2(DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "#0.000") & "×" & format2(DRAINLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "#####0") & "×" & format2(KUGEKIOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) / kokei, "0.000") _
                                & "=" & format2(KRE1, "####0.000") & " (m3)"
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, TAB, 0)

                            Case 12
                                ' Type 12 is like type 11 without the DRAINL factor.
                                KRE1 = Int((LBOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * KEIC1OLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) * KUGEKIOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) / kokei) * 1000 + 0.5001) / 1000
                                CurrentValue = CurrentValue + 1
                                If IyoshiTY = 1 Then
                                    TAB = 3.2!
                                Else
                                    TAB = 4.0!
                                End If
                                ttl = Space(13) & "敷高=" & format2(HLLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "##0.000") & "(新敷高=" & format2(HLLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) - DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "##0.000") & ") " _
                                & "貯留可能容量=" & format2(LBOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "###0.000") & "×" & format2(KEIC1OLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "###0.000") _
                                & "×" & format2(DLOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT), "#0.000") & "×" & format2(KUGEKIOLD(CurrentRow, ColumnIndex2, CaseIndex, ICT) / kokei, "0.000") _
                                & "=" & format2(KRE1, "####0.000") & " (m3)"
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, TAB, 0)
                        End Select
                    Next

                End If

                If IyoshiTY = 1 Then
                    ' With IyoshiTY = 1, a table of more than 41 levels that does not fit gets a
                    ' smaller block height: the page lines left, less 4. The block count is then
                    ' roughly the ceiling of HvCount over it. For example, 26 rows left and 50
                    ' levels give Int(1.92 + 0.99) = 2.
                    If HvCount(CurrentRow, ColumnIndex2) > 41 And CurrentValue + 1 + _pageRow > Igyosu And _columnIndex <= 4 Then
                        _pageRow = Igyosu - (CurrentValue + 4)
                        _columnIndex = Int(HvCount(CurrentRow, ColumnIndex2) / _pageRow + 0.99)
                    End If
                Else
                    ' With any other IyoshiTY value, the block height is recomputed from HvCount
                    ' and the page is broken if the table does not fit.
                    Call ComputeGridStep(HvCount(CurrentRow, ColumnIndex2))
                    Ikosu = 1 + _pageRow
                    If CurrentValue + Ikosu > Igyosu Then
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = -1
                    End If
                End If

                CurrentValue = CurrentValue + 1
                '有効水深
                Call PRZERO()
                ' From here _pageRow counts blocks across a band, and IyokoS is how many blocks
                ' fit in a band. IyokoS stays 1 until the second block sets its real value.
                IyokoS = 1
                Mojisize = 3.7!
                Call pgjoken22pr11s2()

                ' IPTR counts the rows in the current block, and p keeps the tallest block of the
                ' band for the final cursor move.
                IPTR = 0
                _pageRow = 0
                p = 0
                ' CaseIndex is set to 1 when this computed level equals any input-sample level of
                ' the cell.
                For RowIndex = 1 To SelectedHeightIndex
                    IPTR = IPTR + 1
                    CaseIndex = 0
                    For ColumnIndex = 1 To IHVOSU(CurrentRow, ColumnIndex2)
                        If FlowHorizontal(CurrentRow, ColumnIndex2, RowIndex) = FlowHorizontalSample(CurrentRow, ColumnIndex2, ColumnIndex) Then
                            CaseIndex = 1
                        End If
                    Next
                    ' Matching levels are marked with a leading "&" only when no void storage
                    ' applies.
                    If IHVTrench(CurrentRow, ColumnIndex2, ICT) = 0 And CaseIndex = 1 Then
                        FileNameKey = "&"
                        '新敷高と古い敷高が等しいときは＆を付加して印字
                    Else
                        FileNameKey = ""
                    End If
                    If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                        Naiyo(1 + IPTR + 1, 1) = FileNameKey & format2(FlowHorizontal(CurrentRow, ColumnIndex2, RowIndex), "###0.000")
                        Naiyo(1 + IPTR + 1, 2) = FileNameKey & format2(FlowFront(CurrentRow, ColumnIndex2, RowIndex), "#,###,##0.00")
                        Naiyo(1 + IPTR + 1, 3) = FileNameKey & format2(FlowVertical(CurrentRow, ColumnIndex2, RowIndex), "#,###,###,##0.00")
                    Else
                        Naiyo(1 + IPTR + 1, 1) = FileNameKey & format2(FlowHorizontal(CurrentRow, ColumnIndex2, RowIndex), "###0.000")
                        Naiyo(1 + IPTR + 1, 2) = FileNameKey & format2(FlowVertical(CurrentRow, ColumnIndex2, RowIndex), "#,###,###,##0.00")
                    End If

                    ' A block is flushed on the last level, or when its rows plus 3 would reach
                    ' the page's line limit.
                    If RowIndex = SelectedHeightIndex Or IPTR + CurrentValue + 3 >= Igyosu Then
                        _pageRow = _pageRow + 1
                        If _pageRow = 2 Then
                            ' Blocks that fit across the width: Int(Iinelong/(Xfx2 − Xfx1 + 5) +
                            ' 0.1), and never less than 1. For example, a width of 180 and a table
                            ' span of 55 give Int(3.1) = 3.
                            IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 5) + 0.1)
                            If IyokoS = 0 Then IyokoS = 1
                        End If

                        Itate = 2
                        TATEP(1) = 1
                        TATEP(2) = IPTR
                        ' Past the last slot in the band, the block moves to slot 1 on a new page,
                        ' and the tallest-block tracker restarts.
                        If _pageRow > IyokoS Then
                            _pageRow = 1
                            PRPAGE(1)
                            PrintNewPage()
                            CurrentValue = 0
                            p = 0
                        End If
                        ' The x offset grows by the table span plus 5 per slot. For example, slot
                        ' 2 with a span of 55 starts at 10 + 60 = 70.
                        _columnOffset = 10 + (_pageRow - 1) * (Xfx2 - Xfx1 + 5)
                        If p < (TATEP(1) + TATEP(2)) Then p = TATEP(1) + TATEP(2)
                        '表タイトル以外を印字
                        Call DrawTable(PageX1 + _columnOffset, 0, 0, Mojisize, 0, 1, False, Nothing)
                        IPTR = 0
                        ' When a band is full and rows remain, the cursor is zeroed so that the
                        ' next block's fit test measures against a fresh page. The next flush then
                        ' exceeds IyokoS and breaks the page.
                        If RowIndex < SelectedHeightIndex And _pageRow > 1 And (_pageRow Mod IyokoS) = 0 Then
                            CurrentValue = 0
                            p = 0
                        End If
                        Call PRZERO()
                        Call pgjoken22pr11s2()
                    End If
                Next
                ' After the last block, the cursor moves below the tallest block of the band plus
                ' 3 lines, scaled like the other table heights.
                CurrentValue = CurrentValue + (p + 3) * Mojisize / 4 * POINTSET
            End If
        End If

        '桝の状態調査と印字
        If _pageLimit = 1 Or _pageNumber = 1 Then

            '配列中の最終段へ移行
            cc = CurrentRow
            ' Starts the basin pass. It saves the reported cell, because the all-stage branch
            ' moves CurrentRow/ColumnIndex2.
            dd = ColumnIndex2
            kl = 0
            llend = 0
            sl = 0

            '開渠不計上フラグをゼロクリア
            For ColumnIndex = 1 To 91
                REC(ColumnIndex) = 0
            Next
            ll = 0
            ' Before the final stage, Sub2_PGJoken22 runs once for the current cell with ll = 1.
            ' At the final stage, ll first counts every cell whose CellKinds is 1 or 2, and then
            ' Sub2_PGJoken22 runs for every cell of every stage.
            If MIKEDAN > 1 And cc < MIKEDAN Then
                ll = 1
                Sub2_PGJoken22(kl, llend, cc, REC, sl, ll)
            Else
                For RowIndex = 1 To CInt(MIKEDAN)
                    For ColumnIndex = 1 To MikeRowCounts(RowIndex)
                        If CellKinds(RowIndex, ColumnIndex) = 1 Or CellKinds(RowIndex, ColumnIndex) = 2 Then
                            ll = ll + 1
                        End If
                    Next
                Next
                For RowIndex = 1 To CInt(MIKEDAN)
                    CurrentRow = RowIndex
                    For ColumnIndex = 1 To MikeRowCounts(RowIndex)
                        ColumnIndex2 = ColumnIndex
                        If adck > 0 Then
                            Sub2_PGJoken22(kl, llend, cc, REC, sl, ll)
                        End If
                    Next
                Next
            End If
            ' Restores the reported cell before the river part reads it.
            CurrentRow = cc
            ColumnIndex2 = dd
            bb = kl
            ' sl is the line budget left by the Sub2 pass. If it does not fit, a new page starts
            ' at 0; otherwise one blank line is added.
            If CurrentValue + sl > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = 0
            Else
                CurrentValue = CurrentValue + 1
            End If

            ' The river-condition heading is printed only when the Sub2 pass left at least one
            ' item. Both layout branches reserve 16 lines before it.
            If bb >= 1 Then

                If IyoshiTY = 1 Then
                    If ITANFUKURV(CurrentRow, ColumnIndex2, 1, 1) = 1 Then
                        Ikosu = 16
                    Else
                        Ikosu = 16
                    End If

                    If CurrentValue + Ikosu > Igyosu Then
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = -1
                    End If
                Else
                    If ITANFUKURV(CurrentRow, ColumnIndex2, 1, 1) = 1 Then
                        Ikosu = 16
                    Else
                        Ikosu = 16
                    End If

                    If CurrentValue + Ikosu > Igyosu Then
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = -1
                    End If

                End If
                ' The section number follows the pond heading's scheme: (7) or (5) with side
                ' overflow depending on CalcMethod, and always (5) without it.
                If adcn = 1 Then
                    If CalcMethod(CurrentRow, ColumnIndex2) = 1 Then
                        FileNameKey = "(7)"
                    Else
                        FileNameKey = "(5)"
                    End If
                Else
                    FileNameKey = "(5)"
                End If

                CurrentValue = CurrentValue + 1
                ttl = Space(2) & FileNameKey & "河川条件"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 2
            End If
            ' kl and the three margins are cleared so that Sub1_PGJoken22 starts its own count.
            ' The cell is saved again, because the all-stage branch below moves it.
            cc = CurrentRow : dd = ColumnIndex2
            kl = 0 : MarginOne = 0 : MarginTwo = 0 : MarginThree = 0
            ADCM = 0
            If MIKEDAN > 1 And cc < MIKEDAN Then
                ' The single-cell call starts one line higher; the all-stage branch below calls
                ' Sub1_PGJoken22 for every cell of every stage when adck is positive.
                CurrentValue = CurrentValue - 1
                Call Sub1_PGJoken22(kl, cc, ADCM, llend, Pict, bb, REC, ll)
            Else
                For RowIndex = 1 To CInt(MIKEDAN)
                    CurrentRow = RowIndex
                    For ColumnIndex = 1 To MikeRowCounts(RowIndex)
                        ColumnIndex2 = ColumnIndex
                        If adck > 0 Then
                            Call Sub1_PGJoken22(kl, cc, ADCM, llend, Pict, bb, REC, ll)
                        End If
                    Next
                Next
            End If
            CurrentValue = CurrentValue + 2
            CurrentRow = cc
            ColumnIndex2 = dd
        End If
        ' When StartIndex(3) is 1, the page is left open, and one blank line is added only when
        ' river content was printed below the top line.
        If StartIndex(3) = 1 Then
            If bb >= 1 And CurrentValue > 0 Then
                CurrentValue = CurrentValue + 1
            End If
        Else
            ' For the cell matching ICT = IORDMY, IDCNTM/IMCNTM with ILASTP = 2, only PRPAGE(1)
            ' runs. Every other cell also gets PrintNewPage, so the next section starts on a fresh
            ' page.
            If ICT = IORDMY And CurrentRow = IDCNTM And ColumnIndex2 = IMCNTM And ILASTP = 2 Then
                Call PRPAGE(1)
            Else
                Call PRPAGE(1)
                Call PrintNewPage()
            End If
        End If

	End Sub
	
End Module
End Namespace
