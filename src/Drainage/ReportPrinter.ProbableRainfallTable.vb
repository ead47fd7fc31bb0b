' Prints the probable-rainfall section of the report. For each group of durations it lays out a
' 25-row table per duration, then the fitted formulas and a legend, then optionally one graph page
' per duration. When CalcPhase is 1, every method is shown side by side; phases 2 to 6 show a
' single method column. DrawProbabilityTable drives the layout and calls FillTableHeaders whenever
' the grid is reset. The two routines share module-level state, chiefly RowIndex, I0, IPTR,
' CurrentValue and the Naiyo and CellFlags grids, and FillTableHeaders reads RowIndex and I0, so
' it must run after those loop variables are set.
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' Loops over durations 1..IKEIN in groups of SENK and calls DrawTable for each finished table
    ''' chunk. It then positions the formula lines below the tables with PrnText and ends each group
    ''' with PRPAGE, opening a new page except after the final group.
    ''' </summary>
    Public Sub DrawProbabilityTable(ByVal PR4 As PictureBox)
        Dim Wx, Xx1, Xx2, x0, x1, ttl2 As Single, ppp As Single
        Dim dblank As Single, maep As Single
        Dim SENK As Integer

        ' SENK is how many durations share one page: 1 or 2 for the wide all-method table in phase
        ' 1, and 3 or 4 for the narrow single-method table otherwise; IyoshiTY picks the larger
        ' count.
        If CalcPhase = 1 Then
            If IyoshiTY = 1 Then
                SENK = 1
            Else
                SENK = 2
            End If
        Else
            If IyoshiTY = 1 Then
                SENK = 3
            Else
                SENK = 4
            End If
            ' Only the single-method counts are capped, so with IKEIN = 2 a request for 4 becomes
            ' 2. In phase 1 an overshoot is left to the per-slot bound checks below.
            If SENK > IKEIN Then SENK = IKEIN
        End If
        ' The section title is printed once, on the first line of the first page; later pages
        ' reuse the loop's page-break handling.
        If ISTR(5) = 1 Then
            CurrentValue = 0
            ttl = Space(0) + format2(IPG, "0") + ".確率雨量計算結果"
            ' Phases other than 1 append their method name from ACOM, so the reader can tell which
            ' single method the table holds.
            If CalcPhase <> 1 Then ttl = ttl & "(" & ACOM(CalcPhase) & ")"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
        End If
        ' RowIndex is the first duration of the current group; the inner slot loops add 0..SENK-1
        ' to it.
        For RowIndex = 1 To IKEIN Step SENK
            If ISTR(5) = 1 Then
                _pageRow = 0 : IyokoS = 1
                ' Smaller text in the alternative layout lets more rows fit per page, through the
                ' Int(Igyosu * 4 / Mojisize) limit used below.
                If IyoshiTY = 1 Then
                    Mojisize = 4
                Else
                    Mojisize = 3.1
                End If
                ' I0 picks the slot within the group. The test against IKEIN skips slots past the
                ' last duration when IKEIN is not a multiple of SENK.
                For I0 = 1 To SENK
                    If RowIndex + I0 - 1 <= IKEIN Then
                        If I0 > 1 Then CurrentValue = CurrentValue - 1
                        ' Each duration starts from a cleared grid with fresh headers. IPTR counts
                        ' the data rows placed since the last DrawTable call.
                        PRZERO() : IPTR = 0 : FillTableHeaders()
                        ' Each of the 25 rows pairs a return period from RITT with the estimate
                        ' for this duration from the tables.
                        For ColumnIndex = 1 To 25
                            IPTR = IPTR + 1 : ppp = 0
                            Select Case CalcPhase
                                Case 1
                                    ' Data rows begin at grid row 3 because rows 1 and 2 hold the
                                    ' headers written by FillTableHeaders. For example, IPTR = 1
                                    ' writes row 3.
                                    Naiyo(1 + IPTR + 1, 1) = format2(RITT(ColumnIndex), " ##0 ")
                                    Naiyo(1 + IPTR + 1, 2) = format2(EstimateTable1(RowIndex + I0 - 1, ColumnIndex), " ###0.000 ")
                                    Naiyo(1 + IPTR + 1, 3) = format2(EstimateTable2(RowIndex + I0 - 1, ColumnIndex), " ###0.000 ")
                                    Naiyo(1 + IPTR + 1, 4) = format2(EstimateTable3(RowIndex + I0 - 1, ColumnIndex), " ###0.000 ")
                                    Naiyo(1 + IPTR + 1, 5) = format2(EstimateTable4(RowIndex + I0 - 1, ColumnIndex), " ###0.000 ")
                                    Naiyo(1 + IPTR + 1, 6) = format2(EstimateTable5(RowIndex + I0 - 1, ColumnIndex), " ###0.000 ")
                                ' In a single-method phase, only the table matching CalcPhase is
                                ' shown, in column 2. Phase 2 reads EstimateTable1 and phase 6
                                ' reads EstimateTable5.
                                Case 2 To 6
                                    Select Case CalcPhase
                                        Case 2
                                            ppp = EstimateTable1(RowIndex + I0 - 1, ColumnIndex)
                                        Case 3
                                            ppp = EstimateTable2(RowIndex + I0 - 1, ColumnIndex)
                                        Case 4
                                            ppp = EstimateTable3(RowIndex + I0 - 1, ColumnIndex)
                                        Case 5
                                            ppp = EstimateTable4(RowIndex + I0 - 1, ColumnIndex)
                                        Case 6
                                            ppp = EstimateTable5(RowIndex + I0 - 1, ColumnIndex)
                                    End Select
                                    Naiyo(1 + IPTR + 1, 1) = format2(RITT(ColumnIndex), " ##0 ")
                                    Naiyo(1 + IPTR + 1, 2) = format2(ppp, " ###0.000 ")
                            End Select
                            ' A chunk is flushed after row 25, or earlier once the next rows would
                            ' pass the page limit. For example, Igyosu = 60 gives a limit of 60
                            ' rows at Mojisize 4 and Int(77.4) = 77 rows at Mojisize 3.1; the 5
                            ' leaves room for headers.
                            If (ColumnIndex = 25) Or (CurrentValue + IPTR + 5 >= Int(Igyosu * 4 / Mojisize)) Then
                                _pageRow = _pageRow + 1
                                ' The number of chunks that fit across the page is worked out at
                                ' the second chunk and stays in force for the rest of this group.
                                ' For example, Iinelong = 270 with a table width of 80 gives
                                ' Int(270 / 85 + 0.1) = 3. It is floored at 1, so a too-wide table
                                ' still prints one per page.
                                If _pageRow = 2 Then
                                    IyokoS = Int(Iinelong / ((Xfx2 - Xfx1) + 5) + 0.1)
                                    If IyokoS = 0 Then IyokoS = 1
                                End If
                                ' Rows 1 and IPTR are recorded in TATEP with Itate = 2 just before
                                ' DrawTable is called.
                                Itate = 2 : TATEP(1) = 1 : TATEP(2) = IPTR
                                ' When a chunk would exceed the per-page count, the page is
                                ' flushed, a new one is opened and the chunk goes back to the
                                ' leftmost position.
                                If _pageRow > IyokoS Then
                                    _pageRow = 1 : PRPAGE(1) : PrintNewPage() : CurrentValue = 0
                                End If
                                ' Chunks step right by the table width plus 10 from a left margin
                                ' of 30. With a width of 80, positions 1, 2 and 3 start at 30, 120
                                ' and 210.
                                Wx = 30 + (_pageRow - 1) * ((Xfx2 - Xfx1) + 10)
                                ' The left edges of the first four positions are kept so the
                                ' formula lines below can align under their duration's table. This
                                ' holds when each duration's 25 rows fit in a single chunk.
                                Select Case _pageRow
                                    Case 1
                                        Xx1 = Wx
                                    Case 2
                                        Xx2 = Wx
                                    Case 3
                                        x0 = Wx
                                    Case 4
                                        x1 = Wx
                                End Select
                                DrawTable(Wx, 0, 0, Mojisize, 0, 1, False, Nothing)
                                ' After drawing, the row count and grid are reset so any following
                                ' chunk or duration starts at grid row 3 with headers restored.
                                IPTR = 0
                                ' When _pageRow reaches a multiple of IyokoS, the horizontal row
                                ' of chunks is full and CurrentValue restarts at 0.
                                If ((_pageRow > 1) And (_pageRow Mod IyokoS = 0)) Then CurrentValue = 0
                                PRZERO() : FillTableHeaders()
                            End If

                        Next

                    End If
                Next
                ' Line pitch is 1.25 times the text size: 5 at Mojisize 4, or 3.875 at Mojisize
                ' 3.1.
                maep = Mojisize + Mojisize / 4
                ScaleFactor = maep
                CurrentValue = (Yfy1 - PageY1) / maep + 1
                ' Jumps to the block for the single method of phases 2 to 6. CalcPhase 1 gives 0,
                ' which matches no case, so it falls into S01 and prints every block in turn.
                Select Case CalcPhase - 1
                    Case 1
                        GoTo S01
                    Case 2
                        GoTo S02
                    Case 3
                        GoTo S03
                    Case 4
                        GoTo S04
                    Case 5
                        GoTo S05
                End Select
S01:
                ' Each block prints one line per duration slot at the saved left edge for that
                ' slot. Slots past IKEIN print nothing.
                For ColumnIndex = 1 To SENK

                    If RowIndex + ColumnIndex - 1 <= IKEIN Then
                        ' Only the all-method layout prefixes a heading; in a single-method phase
                        ' the column header already names the method.
                        If CalcPhase = 1 Then
                            If ITOMASHAZEN = 1 Then
                                ttl = "○トーマス法による対数確率紙上の直線式"
                            Else
                                ttl = "○ヘイズン法による対数確率紙上の直線式"
                            End If
                        Else
                            ttl = ""

                        End If
                        Select Case ColumnIndex
                            Case 1
                                dblank = Xx1
                            Case 2
                                dblank = Xx2
                            Case 3
                                dblank = x0
                            Case 4
                                dblank = x1
                        End Select
                        ' The sign is taken apart from the magnitude so the line reads as an
                        ' equation. For example, slope 2.5 and intercept -1.2 print "
                        ' U=2.500･LOG(X)-1.200", and zero prints with "+".
                        If Math.Sign(InterceptValues(RowIndex + ColumnIndex - 1)) >= 0 Then
                            FileNameKey = "+"
                        Else
                            FileNameKey = "-"
                        End If
                        RBDMY1 = Math.Abs(InterceptValues(RowIndex + ColumnIndex - 1))
                        ttl = ttl & " U=" & format2(SlopeValues(RowIndex + ColumnIndex - 1), "0.000") & "･LOG(X)" & FileNameKey & format2(RBDMY1, "0.000")
                        PrnText(dblank, PageY1 + CurrentValue * ScaleFactor, 0, ttl, 0, Mojisize, 0)
                    End If
                Next

                ' Phase 2 stops after this formula and goes straight to the legend; only phase 1
                ' continues to the next method.
                If CalcPhase <> 1 Then GoTo S07
                CurrentValue = CurrentValue + 1
S02:
                For ColumnIndex = 1 To SENK
                    If RowIndex + ColumnIndex - 1 <= IKEIN Then
                        If CalcPhase = 1 Then
                            ttl = "○ガンベルの基本推定式"
                        Else
                            ttl = ""
                        End If
                        Select Case ColumnIndex
                            Case 1
                                dblank = Xx1
                            Case 2
                                dblank = Xx2
                            Case 3
                                dblank = x0
                            Case 4
                                dblank = x1
                        End Select
                        ' Same sign split as above. BaseValues 80 with Angles -25 prints "
                        ' X=80.000-25.000･Y".
                        If Math.Sign(Angles(RowIndex + ColumnIndex - 1)) >= 0 Then
                            FileNameKey = "+"
                        Else
                            FileNameKey = "-"
                        End If
                        RBDMY1 = Math.Abs(Angles(RowIndex + ColumnIndex - 1))
                        ttl = ttl & " X=" & format2(BaseValues(RowIndex + ColumnIndex - 1), "0.000") & FileNameKey & format2(RBDMY1, "0.000") & "･Y"
                        PrnText(dblank, PageY1 + CurrentValue * ScaleFactor, 0, ttl, 0, Mojisize, 0)
                    End If
                Next
                ' Phase 3 ends here.
                If CalcPhase <> 1 Then GoTo S07
                CurrentValue = CurrentValue + 1
S03:
                For ColumnIndex = 1 To SENK
                    If RowIndex + ColumnIndex - 1 <= IKEIN Then
                        If CalcPhase = 1 Then
                            ttl = "○対数正規分布の基本推定式"
                        Else
                            ttl = ""
                        End If
                        Select Case ColumnIndex
                            Case 1
                                dblank = Xx1
                            Case 2
                                dblank = Xx2
                            Case 3
                                dblank = x0
                            Case 4
                                dblank = x1
                        End Select

                        If Math.Sign(MeanLogValues(RowIndex + ColumnIndex - 1)) >= 0 Then
                            FileNameKey = "+"
                        Else
                            FileNameKey = "-"
                        End If
                        RBDMY1 = Math.Abs(MeanLogValues(RowIndex + ColumnIndex - 1))
                        ' ErrorSpread3 is printed as the ξ coefficient and MeanLogValues as the
                        ' signed constant term.
                        ttl = ttl & " LOG(X)=" & format2(ErrorSpread3(RowIndex + ColumnIndex - 1), "0.000") & "ξ" & FileNameKey & format2(RBDMY1, "0.000")
                        PrnText(dblank, PageY1 + CurrentValue * ScaleFactor, 0, ttl, 0, Mojisize, 0)
                    End If
                Next
                ' Phase 4 ends here.
                If CalcPhase <> 1 Then GoTo S07
                CurrentValue = CurrentValue + 1
                ' This heading is printed only in phase 1, where SENK is at most 2, so the Xx1 and
                ' Xx2 edges cover both slots.
                For ColumnIndex = 1 To SENK
                    If RowIndex + ColumnIndex - 1 <= IKEIN Then
                        If CalcPhase = 1 Then
                            If ColumnIndex = 1 Then
                                dblank = Xx1
                            Else
                                dblank = Xx2
                            End If
                            ttl = "○岩井法（片側）"
                            PrnText(dblank, PageY1 + CurrentValue * ScaleFactor, 0, ttl, 0, Mojisize, 0)
                        End If
                    End If
                Next
                CurrentValue = CurrentValue + 1
S04:
                For ColumnIndex = 1 To SENK
                    If RowIndex + ColumnIndex - 1 <= IKEIN Then
                        ' Phase 1 indents the formula by 5 under the Iwai heading; phase 5 prints
                        ' it flush with no prefix.
                        If CalcPhase = 1 Then
                            ttl = "基本推定式 "
                            ttl2 = 5
                        Else
                            ttl = ""
                            ttl2 = 0
                        End If
                        Select Case ColumnIndex
                            Case 1
                                dblank = Xx1
                            Case 2
                                dblank = Xx2
                            Case 3
                                dblank = x0
                            Case 4
                                dblank = x1
                        End Select
                        If Math.Sign(ErrorSpread1(RowIndex + ColumnIndex - 1)) >= 0 Then
                            FileNameKey = "+"
                        Else
                            FileNameKey = "-"
                        End If
                        RBDMY1 = Math.Abs(ErrorSpread1(RowIndex + ColumnIndex - 1))
                        ' BoundsTwo is shown inside the logarithm with its own sign at two
                        ' decimals. For example, -12.3 prints "LOG(X-12.30)".
                        If Math.Sign(BoundsTwo(RowIndex + ColumnIndex - 1)) >= 0 Then
                            BestYearText = "+"
                        Else
                            BestYearText = "-"
                        End If
                        RBDMY2 = Math.Abs(BoundsTwo(RowIndex + ColumnIndex - 1))
                        ttl = ttl & "LOG(X" & BestYearText & format2(RBDMY2, "0.00") & ")=" &
                               format2(MeanOfLogs(RowIndex + ColumnIndex - 1), "0.000") & FileNameKey & format2(RBDMY1, "0.000") & "ξ"
                        PrnText(dblank + ttl2, PageY1 + CurrentValue * ScaleFactor, 0, ttl, 0, Mojisize, 0)
                    End If
                Next
                CurrentValue = CurrentValue + 1
                ' The lower bound follows in every phase that reaches here (1 and 5), indented 5,
                ' with three decimals: "下限値 B=-12.300".
                For ColumnIndex = 1 To SENK
                    If RowIndex + ColumnIndex - 1 <= IKEIN Then
                        Select Case CalcPhase
                            Case Else
                                Select Case ColumnIndex
                                    Case 1
                                        dblank = Xx1
                                    Case 2
                                        dblank = Xx2
                                    Case 3
                                        dblank = x0
                                    Case 4
                                        dblank = x1
                                End Select
                                ttl = "下限値 B=" & format2(BoundsTwo(RowIndex + ColumnIndex - 1), "0.000")
                                PrnText(dblank + 5, PageY1 + CurrentValue * ScaleFactor, 0, ttl, 0, Mojisize, 0)
                        End Select
                    End If
                Next
                ' Phase 5 ends after its lower bound.
                If CalcPhase <> 1 Then GoTo S07
                CurrentValue = CurrentValue + 1
                ' The two-sided heading and the one-line formula below are reached only in phase
                ' 1, which is why they choose between Xx1 and Xx2 alone.
                For ColumnIndex = 1 To SENK
                    If RowIndex + ColumnIndex - 1 <= IKEIN Then
                        If CalcPhase = 1 Then
                            If ColumnIndex = 1 Then
                                dblank = Xx1
                            Else
                                dblank = Xx2
                            End If
                            ttl = "○岩井法（両側）"
                            PrnText(dblank, PageY1 + CurrentValue * ScaleFactor, 0, ttl, 0, Mojisize, 0)
                        End If
                    End If
                Next
                CurrentValue = CurrentValue + 1
                For ColumnIndex = 1 To SENK
                    If RowIndex + ColumnIndex - 1 <= IKEIN Then
                        If ColumnIndex = 1 Then
                            dblank = Xx1
                        Else
                            dblank = Xx2
                        End If
                        ' In phase 1 the two-sided formula fits on one line. Phase 6 prints the
                        ' same text split across two lines at S05.
                        ttl = "基本推定式 " & "ξ=" & format2(ErrorSpread2(RowIndex + ColumnIndex - 1), "0.000") &
                        "･LOG[X/{" & format2(SecondMeanOfLogs(RowIndex + ColumnIndex - 1), "0.000") & "･(" &
                        format2(BoundsThree(RowIndex + ColumnIndex - 1), "0.000") & "-X)}]"
                        PrnText(dblank + 5, PageY1 + CurrentValue * ScaleFactor, 0, ttl, 0, Mojisize, 0)
                    End If
                Next
                ' Phase 1 skips the split version and goes straight to the upper bound.
                If CalcPhase = 1 Then GoTo S06
                CurrentValue = CurrentValue + 1
S05:
                ' The indent is 5 only when phase 1 reaches here; phase 6 arrives by the jump and
                ' prints flush.
                If CalcPhase = 1 Then
                    ttl2 = 5
                Else
                    ttl2 = 0
                End If
                For ColumnIndex = 1 To SENK
                    If RowIndex + ColumnIndex - 1 <= IKEIN Then
                        Select Case ColumnIndex
                            Case 1
                                dblank = Xx1
                            Case 2
                                dblank = Xx2
                            Case 3
                                dblank = x0
                            Case 4
                                dblank = x1
                        End Select
                        ' First half of the two-sided formula. The continuation line below
                        ' completes the bracket, indented 7 to sit under it.
                        ttl = "ξ=" & format2(ErrorSpread2(RowIndex + ColumnIndex - 1), "0.000") &
                        "･LOG[X/{" & format2(SecondMeanOfLogs(RowIndex + ColumnIndex - 1), "0.000")
                        PrnText(dblank + ttl2, PageY1 + CurrentValue * ScaleFactor, 0, ttl, 0, Mojisize, 0)
                    End If
                Next
                CurrentValue = CurrentValue + 1
                For ColumnIndex = 1 To SENK
                    If RowIndex + ColumnIndex - 1 <= IKEIN Then
                        Select Case ColumnIndex
                            Case 1
                                dblank = Xx1
                            Case 2
                                dblank = Xx2
                            Case 3
                                dblank = x0
                            Case 4
                                dblank = x1
                        End Select
                        ttl = "･(" & format2(BoundsThree(RowIndex + ColumnIndex - 1), "0.000") & "-X)}]"
                        PrnText(dblank + 7, PageY1 + CurrentValue * ScaleFactor, 0, ttl, 0, Mojisize, 0)
                    End If
                Next
' Both phase 1 and phase 6 reach the upper bound, printed indented 5 with three decimals.
S06:
                CurrentValue = CurrentValue + 1
                For ColumnIndex = 1 To SENK
                    If RowIndex + ColumnIndex - 1 <= IKEIN Then
                        Select Case CalcPhase
                            Case Else
                                Select Case ColumnIndex
                                    Case 1
                                        dblank = Xx1
                                    Case 2
                                        dblank = Xx2
                                    Case 3
                                        dblank = x0
                                    Case 4
                                        dblank = x1
                                End Select
                                ttl = "上限値 Go=" & format2(BoundsThree(RowIndex + ColumnIndex - 1), "0.000")
                                PrnText(dblank + 5, PageY1 + CurrentValue * ScaleFactor, 0, ttl, 0, Mojisize, 0)
                        End Select
                    End If
                Next

' The legend lists only the symbols that appear in the formulas just printed. Phase 2 uses U,
' phase 3 uses Y, and phases 4 to 6 use ξ; phase 1 lists them all.
S07:
                CurrentValue = CurrentValue + 1
                If CalcPhase = 1 Then
                    ttl = "注）X:確率雨量(mm) U:規準正規変数 ξ:正規変数" & _
                           " Y:極値変数 LOG(X):常用対数"
                Else
                    Select Case CalcPhase
                        Case 2
                            ttl = "注）X:確率雨量(mm) U:規準正規変数 LOG(X):常用対数"
                        Case 3
                            ttl = "注）X:確率雨量(mm) Y:極値変数"
                        Case Else
                            ttl = "注）X:確率雨量(mm) ξ:正規変数 LOG(X):常用対数"
                    End Select
                End If
                ' The legend is printed once, at the first slot, and then the page ends, so each
                ' group of durations ends on its own page. After the last group, when ILASTP is 5,
                ' no new page is opened.
                PrnText(Xx1, PageY1 + CurrentValue * ScaleFactor, 0, ttl, 0, Mojisize, 0)
                If RowIndex + SENK > IKEIN And ILASTP = 5 Then
                    PRPAGE(1)
                Else
                    PRPAGE(1) : PrintNewPage() : CurrentValue = 0
                End If

            End If
            ' Graph pages are made separately, one duration per page. Both CurrentValue and IJKN
            ' are set to the duration index before RitKakuritugraph is called, and the loop stops
            ' at IKEIN when the last group is short.
            If ISTR(6) = 1 Then
                For ColumnIndex = RowIndex To RowIndex + SENK - 1
                    If ColumnIndex > IKEIN Then Exit For
                    CurrentValue = ColumnIndex : IJKN = ColumnIndex
                    RitKakuritugraph(PR4, PR4, PR4, PR4)
                    ' When ColumnIndex is the last duration and ILASTP is 6, the page is flushed
                    ' with no new page opened after it.
                    If (ColumnIndex = IKEIN) And (ILASTP = 6) Then
                        PRPAGE(1)
                    Else
                        PRPAGE(1) : PrintNewPage() : CurrentValue = 0
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes the two header rows of the grid for the duration in the current slot, RowIndex + I0 -
    ''' 1. It must be called after those module-level indices are set and after PRZERO clears the
    ''' grid.
    ''' </summary>
    Public Sub FillTableHeaders()
        ' The title cell shows the duration number in parentheses, then its value from Durations
        ' with the unit text ITANIS. For example, slot 2 with a duration of 60 gives "(2) 60"
        ' followed by the unit.
        Naiyo(1, 1) = "(" & format2(RowIndex + I0 - 1, "0") & ") " &
        format2(Durations(RowIndex + I0 - 1), "0") & ITANIS & "確率雨量"
        ' Phase 1 appends the unit label and sets cell flag 6; other phases set flag 2.
        If CalcPhase = 1 Then
            Naiyo(1, 1) = Naiyo(1, 1) + "R(mm)" : CellFlags(1, 1) = 6
        Else
            CellFlags(1, 1) = 2
        End If
        ' Column headers match the data columns filled in DrawProbabilityTable: six in phase 1,
        ' where the plotting label follows ITOMASHAZEN as in the formula heading, and two
        ' otherwise.
        If CalcPhase = 1 Then
            Naiyo(2, 1) = " 確率年 "
            If ITOMASHAZEN = 1 Then
                Naiyo(2, 2) = " ﾄｰﾏｽﾌﾟﾛｯﾄ法 "
            Else
                Naiyo(2, 2) = " ﾍｲｽﾞﾝﾌﾟﾛｯﾄ法"
            End If
            Naiyo(2, 3) = " ｶﾞﾝﾍﾞﾙ法 "
            Naiyo(2, 4) = " 対数正規法 "
            Naiyo(2, 5) = " 岩井法(片側) "
            Naiyo(2, 6) = " 岩井法(両側) "
        Else
            Naiyo(2, 1) = " 確率年 "
            Naiyo(2, 2) = " 確率雨量R(mm) "
        End If
    End Sub
End Module
End Namespace
