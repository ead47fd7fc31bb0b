' Lays out the report pages that compare each selected rainfall-intensity formula with the hourly
' rainfall derived from probability rainfall, and the summary list of formulas per return period.
' DrawRainfallIntensityPage walks cases 1 to 25. For each case it prints a coefficient table built
' by SetFormulaHeaders and a comparison table built by SetTableHeaders, both filled into the
' shared Naiyo and CellFlags arrays and drawn with DrawTable. Vertical position is carried in the
' shared CurrentValue line counter and horizontal placement in XSTART, and each page break calls
' PRPAGE(1) before PrintNewPage. The header routines read the global IndexFour and CalcPhase, so
' they must run after those are set for the current table.
Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Draws one block per selected case in order: the heading and formula, a coefficient table per
    ''' formula type, the best-formula line, then the comparison tables, breaking pages as it goes.
    ''' </summary>
    Public Sub DrawRainfallIntensityPage(ByVal Pict As System.Windows.Forms.Control)       '降雨強度式の定数等及び確率雨量から計算した時間雨量と式による降雨強度の比較
        Dim EEE As Single
        Dim XSTART As Single
        Dim YSTART As Single
        Dim YYY As Single
        Dim IKOUS As Single
        Dim ikei As Single
        Dim DS As Single
        Dim PRPAGEs1 As Single

        If ISIKIR = 1 Then
            If CalcPhase = 1 Then
                If IyoshiTY = 1 Then
                    Mojisize = 2.7
                Else
                    Mojisize = 2.7
                End If
            Else
                If IyoshiTY = 1 Then
                    Mojisize = 2.7
                Else
                    Mojisize = 3.5
                End If
            End If
        Else
            If CalcPhase = 1 Then
                Mojisize = 3
            Else
                Mojisize = 4
            End If
        End If
        ' ScaleFactor converts CurrentValue lines into page units at 1.25 times the character
        ' size, so a size of 3.5 gives 4.375 and a size of 4 gives 5.
        ScaleFactor = Mojisize + Mojisize / 4
        ' IKOUS is the number of candidate formulas per table: 10 when ISIKIR is 1, otherwise 1.
        If ISIKIR = 1 Then
            IKOUS = 10
        Else
            IKOUS = 1
        End If
        CurrentValue = 0

        ttl = Space(0) & format2(IPG, "0") & "." & "降雨強度式の定数等及び確率雨量から計算した時間雨量と式による降雨強度の比較"
        Call PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        ' ikei is the number of probability-rainfall formula types drawn per case: 5 when
        ' CalcPhase is 1, otherwise 1.
        If CalcPhase = 1 Then
            ikei = 5
        Else
            ikei = 1
        End If
        If CInt(IKEIN * ikei) > 30 Then
            For CaseIndex = 1 To 5
                If IKEIN * CaseIndex > 30 Then
                    Dim lastFit = CaseIndex - 1
                    Exit For
                End If
            Next
        End If
        Dim I4max As Integer

        ' I4max ends as the highest case number whose ItemPositions is positive, or 0 when there
        ' is none; the end of the case loop uses it to recognise the last printed case.
        For CaseIndex = 25 To 1 Step -1
            If ItemPositions(CaseIndex) > 0 Then
                I4max = CaseIndex
                Exit For
            End If
        Next CaseIndex
        Dim CMin As Integer
        CMin = 0
        Dim w2 As Single
        w2 = 0

        ' CMin counts the selected cases seen so far. It is the 1-based ordinal shown in each
        ' heading, and its parity decides side-by-side placement and page breaks.
        For CaseIndex = 1 To 25
            If ItemPositions(CaseIndex) > 0 Then
                CMin = CMin + 1

                ' With CalcPhase 1 a case normally starts on a fresh page because of the break at
                ' the end of the previous case, so only the first case is offset below the title.
                If CalcPhase = 1 Then
                    If CMin = 1 Then
                        CurrentValue = CurrentValue + 2
                    Else
                        CurrentValue = 0
                    End If

                ElseIf ISIKIR = 1 Then

                    If CMin = 1 Then
                        DS = 2
                    Else
                        DS = 0
                    End If
                    ' Ikosu estimates the case's height in lines before drawing. With ISIKIR 1,
                    ' CalcPhase 2 and IyoshiTY 2 the size is 3.5 and ScaleFactor 4.375, so the
                    ' first case with IKEIN 10 gives CInt(2+2+25*4.375/5) = CInt(25.875) = 26. A
                    ' new page starts if that would pass Igyosu*5/ScaleFactor.
                    Ikosu = CInt(DS + 2 + (2 + IKOUS + 3 + IKEIN) * ScaleFactor / 5)

                    If CurrentValue + Ikosu > (Igyosu * 5 / ScaleFactor) Then
                        Call PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = -2
                    End If
                    CurrentValue = CurrentValue + 2
                ElseIf IyoshiTY = 1 Then
                    ' This branch is reached only with CalcPhase above 1, so the test reduces to
                    ' IKEIN being 9 or less. In that case two cases share a page, with a break
                    ' before the 3rd, 5th and later odd cases; longer tables are broken per case
                    ' further down.
                    If Not (CalcPhase > 1 And IKEIN > 9) Then
                        Select Case CMin
                            Case 3, 5, 7, 9, 11, 13, 15, 17, 19, 21, 23, 25
                                Call PRPAGE(1)

                                PrintNewPage()

                                CurrentValue = -2

                        End Select
                    End If

                    CurrentValue = CurrentValue + 2

                Else

                    Select Case CMin

                        Case 1
                            CurrentValue = CurrentValue + 2
                            YSTART = CurrentValue

                        Case 2
                            CurrentValue = YSTART
                        Case Else
                            CurrentValue = 0
                    End Select

                    If (CMin Mod 2) = 0 Then
                        w2 = 22
                    Else
                        w2 = 0
                    End If

                End If
                ttl = Space(2) & "(" & CMin & ")" & "降雨強度式" & "(" & ISIKIS & " " & "1/" & RITT(CaseIndex) & ")"
                Call PrnText(PageX1 + w2 * ScaleFactor, PageY1 + CurrentValue * ScaleFactor, 0, ttl, -1, 4, 0)

                ' The formula drawing starts just right of the heading: x advances by 2 per width
                ' unit counted by LenMbcs, plus 5.
                EEE = PageX1 + (LenMbcs(ttl) * 2) + 5 + w2 * ScaleFactor
                YYY = PageY1 + CurrentValue * ScaleFactor
                Select Case ISIKIR
                    Case 1
                        Call RitKIMILP1(Pict, EEE, YYY)
                    Case 2
                        Call RitISIGLP1(Pict, EEE, YYY)

                    Case 3
                        Call RitSHERLP1(Pict, EEE, YYY)

                    Case 4
                        Call RitTALBLP1(Pict, EEE, YYY)
                End Select

                ' After the heading the row advances by 2, then by another 3 when ISIKIR is 1 or
                ' another 2 otherwise; the nested branches give the same value for every CMin and
                ' CalcPhase.
                CurrentValue = CurrentValue + 2
                If CMin = 1 Then
                    If ISIKIR = 1 Then
                        If CalcPhase = 1 Then
                            CurrentValue = CurrentValue + 3
                        Else
                            CurrentValue = CurrentValue + 3
                        End If
                    Else
                        If CalcPhase = 1 Then
                            CurrentValue = CurrentValue + 2
                        Else
                            CurrentValue = CurrentValue + 2
                        End If
                    End If
                Else
                    If ISIKIR = 1 Then
                        If CalcPhase = 1 Then
                            CurrentValue = CurrentValue + 3
                        Else
                            CurrentValue = CurrentValue + 3
                        End If
                    Else
                        If CalcPhase = 1 Then
                            CurrentValue = CurrentValue + 2
                        Else
                            CurrentValue = CurrentValue + 2
                        End If

                    End If
                End If

                ' YYY2 keeps the row below the heading so that a second column of tables can start
                ' level with the first.
                Dim YYY2 = CurrentValue

                For IndexFour = 1 To ikei
                    If IyoshiTY <> 1 Then
                        ' When IyoshiTY is not 1, tables 4 and 5 go back to that row and are
                        ' placed one column to the right by the IndexFour >= 4 XSTART.
                        If IndexFour = 4 Then
                            CurrentValue = YYY2
                        End If
                    End If

                    ' Each table starts from a cleared grid with its two header rows. Data rows
                    ' begin at Naiyo row 3, since IPTR is 1 for the first row and the index is 1 +
                    ' IPTR + 1.
                    Call PRZERO()
                    PRPAGEs1 = 0
                    IyokoS = 1
                    IPTR = 0
                    Call SetFormulaHeaders()
                    For RowIndex = 1 To IKOUS

                        IPTR = IPTR + 1
                        ' The best formula for this case (type IndexFour, formula RowIndex) gets ◎
                        ' in its last column and a leading '&' on every cell. When ISIKIR and
                        ' CalcPhase are both above 1, the '&' is dropped but the ◎ is kept.
                        If BestRowIndex(CaseIndex) = IndexFour And BestColumnIndex(CaseIndex) = RowIndex Then
                            CCS = "◎"
                            JJ3 = "&"
                        Else
                            CCS = "　"
                            JJ3 = ""
                        End If
                        If ISIKIR > 1 And CalcPhase > 1 Then
                            JJ3 = ""
                        End If

                        ' ISIKIR 1 gives six columns (number, a, b, n, deviation, mark) and the
                        ' others give four, matching the count SetFormulaHeaders writes into
                        ' CellFlags(1, 1).
                        Select Case ISIKIR
                            Case 1
                                Naiyo(1 + IPTR + 1, 1) = JJ3 & format2(RowIndex, "#0")
                                Naiyo(1 + IPTR + 1, 2) = JJ3 & format2(ResponseScale(IndexFour, CaseIndex, RowIndex), "#####0.000")
                                Naiyo(1 + IPTR + 1, 3) = JJ3 & format2(ResponseOffset(IndexFour, CaseIndex, RowIndex), KOUUBS)
                                Naiyo(1 + IPTR + 1, 4) = JJ3 & QRYS(RowIndex)
                                Naiyo(1 + IPTR + 1, 5) = JJ3 & format2(RITSD(IndexFour, CaseIndex, RowIndex), "###0.000000")
                                Naiyo(1 + IPTR + 1, 6) = JJ3 & CCS
                            Case 2
                                Naiyo(1 + IPTR + 1, 1) = JJ3 & format2(ResponseScale(IndexFour, CaseIndex, RowIndex), "#####0.000")
                                Naiyo(1 + IPTR + 1, 2) = JJ3 & format2(ResponseOffset(IndexFour, CaseIndex, RowIndex), KOUUBS)
                                Naiyo(1 + IPTR + 1, 3) = JJ3 & format2(RITSD(IndexFour, CaseIndex, RowIndex), "###0.000000")
                                Naiyo(1 + IPTR + 1, 4) = JJ3 & CCS

                            Case 3
                                Naiyo(1 + IPTR + 1, 1) = JJ3 & format2(ResponseScale(IndexFour, CaseIndex, RowIndex), "#####0.000")
                                Naiyo(1 + IPTR + 1, 2) = JJ3 & FormulaTable(IndexFour, CaseIndex)
                                Naiyo(1 + IPTR + 1, 3) = JJ3 & format2(RITSD(IndexFour, CaseIndex, RowIndex), "###0.000000")
                                Naiyo(1 + IPTR + 1, 4) = JJ3 & CCS
                            Case 4
                                Naiyo(1 + IPTR + 1, 1) = JJ3 & format2(ResponseScale(IndexFour, CaseIndex, RowIndex), "#####0.000")
                                Naiyo(1 + IPTR + 1, 2) = JJ3 & format2(ResponseOffset(IndexFour, CaseIndex, RowIndex), KOUUBS)
                                Naiyo(1 + IPTR + 1, 3) = JJ3 & format2(RITSD(IndexFour, CaseIndex, RowIndex), "###0.000000")
                                Naiyo(1 + IPTR + 1, 4) = JJ3 & CCS
                        End Select

                        ' A block is drawn at the last row, or once the rows would reach the
                        ' page's line limit Int(Igyosu*4/Mojisize); for example, Igyosu 60 at size
                        ' 2.7 gives 88 lines.
                        If RowIndex = IKOUS Or CurrentValue + IPTR + 2 >= Int(Igyosu * 4 / Mojisize) Then

                            ' PRPAGEs1 counts the blocks placed side by side. At the second block,
                            ' IyokoS becomes how many blocks of width Xfx2 - Xfx1 plus a gap of 10
                            ' fit in Iinelong, with a minimum of 1; going past that starts a new
                            ' page back at the first column.
                            PRPAGEs1 = PRPAGEs1 + 1
                            If PRPAGEs1 = 2 Then
                                IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                                If IyokoS = 0 Then IyokoS = 1
                            End If
                            Itate = 2
                            TATEP(1) = 1
                            ' TATEP(2) receives the number of data rows in this block.
                            TATEP(2) = IPTR
                            If PRPAGEs1 > IyokoS Then

                                PRPAGEs1 = 1

                                Call PRPAGE(1)

                                PrintNewPage()

                            End If

                            ' XSTART places the block at 35, plus one table width and gap for each
                            ' column already used, plus the w2 shift for the right-hand case of a
                            ' pair.
                            If IyoshiTY = 1 Then
                                XSTART = 35 + (PRPAGEs1 - 1) * (Xfx2 - Xfx1 + 10)
                            ElseIf IndexFour >= 4 Then
                                XSTART = 35 + (w2) * ScaleFactor + 1 * (Xfx2 - Xfx1 + 10)
                            Else
                                XSTART = 35 + (w2) * ScaleFactor + (PRPAGEs1 - 1) * (Xfx2 - Xfx1 + 10)
                            End If
                            Call DrawTable(XSTART, 0, 0, Mojisize, 0.0, 1, False, Nothing)
                            ' Resetting the row pointer and rewriting the headers lets a block
                            ' that was split at the page limit continue with its own headings.
                            IPTR = 0
                            Call PRZERO()
                            Call SetFormulaHeaders()
                        End If
                    Next
                    ' Converts the Yfy1 coordinate back into a line count by inverting PageY1 +
                    ' CurrentValue*ScaleFactor, so the next table starts where this one ended.
                    CurrentValue = (Yfy1 - PageY1) / ScaleFactor
                Next
                CurrentValue = CurrentValue + 2

                ' The caption reads "formula with minimum deviation", except for ISIKIR 2 to 4
                ' with CalcPhase above 1, where it reads "adopted formula".
                Select Case ISIKIR

                    Case 1
                        ttl = Space(0) & "偏差が最小の降雨強度式"

                    Case 2, 3, 4
                        If CalcPhase = 1 Then
                            ttl = Space(0) & "偏差が最小の降雨強度式"
                        Else
                            ttl = Space(0) & "採用降雨強度式"

                        End If
                End Select
                Call PrnText(XSTART, PageY1 + CurrentValue * ScaleFactor, 0, ttl, -1, 4, 0)

                ' RADMY, RBDMY and RNDMYS are loaded with the best formula's values, taken from
                ' the same arrays the table used, before the LP2 routine for this ISIKIR is called
                ' beside the caption.
                RADMY = ResponseScale(BestRowIndex(CaseIndex), CaseIndex, BestColumnIndex(CaseIndex))

                RBDMY = ResponseOffset(BestRowIndex(CaseIndex), CaseIndex, BestColumnIndex(CaseIndex))


                RNDMYS = FormulaTable(BestRowIndex(CaseIndex), CaseIndex)

                EEE = XSTART + (LenMbcs(ttl) * 2) + 5
                YYY = PageY1 + CurrentValue * ScaleFactor
                Select Case ISIKIR
                    Case 1
                        Call RitKIMILP2(Pict, EEE, YYY)
                    Case 2
                        Call RitISIGLP2(Pict, EEE, YYY)

                    Case 3
                        Call RitSHERLP2(Pict, EEE, YYY)

                    Case 4
                        Call RitTALBLP2(Pict, EEE, YYY)
                End Select

                If CalcPhase = 1 And ISIKIR = 1 Then
                    Call PRPAGE(1)

                    PrintNewPage()

                    CurrentValue = -2
                    CurrentValue = CurrentValue + 2

                ElseIf ISIKIR = 1 Then
                    CurrentValue = CurrentValue + 3
                Else
                    CurrentValue = CurrentValue + 3
                End If
                ' yzc keeps the first row of the comparison tables so that later tables can return
                ' to it in another column.
                Dim yzc As Single = CurrentValue
                For IndexFour = 1 To ikei

                    Call PRZERO()
                    PRPAGEs1 = 0
                    IyokoS = 1
                    ' For ISIKIR 1 with CalcPhase 1 or 5, a new page starts before a table when
                    ' fewer than IKEIN + 5 lines remain. For example, with 88 lines, CurrentValue
                    ' 80 and IKEIN 10, 8 lines remain, which is under 15, so the page breaks.
                    If ISIKIR = 1 And (CalcPhase = 1 Or CalcPhase = 5) Then

                        If (Int(Igyosu * 4 / Mojisize) - CurrentValue) < IKEIN + 5 Then

                            Call PRPAGE(1)
                            PrintNewPage()

                            CurrentValue = 0
                        End If
                    End If
                    IPTR = 0
                    Call SetTableHeaders(IKOUS)
                    For RowIndex = 1 To IKEIN
                        IPTR = IPTR + 1
                        Naiyo(1 + IPTR + 1, 1) = format2(Durations(RowIndex), "###0")
                        Naiyo(1 + IPTR + 1, 2) = format2(CubeValues(IndexFour, RowIndex, CaseIndex), "###0.00")
                        For ColumnIndex = 1 To IKOUS
                            If BestRowIndex(CaseIndex) = IndexFour And BestColumnIndex(CaseIndex) = ColumnIndex Then
                                JJ3 = "&"
                            Else
                                JJ3 = ""
                            End If
                            If ISIKIR > 1 And CalcPhase > 1 Then
                                JJ3 = ""
                            End If
                            Naiyo(1 + IPTR + 1, 2 + ColumnIndex) = JJ3 & format2(EstimatedValues(IndexFour, CaseIndex, RowIndex, ColumnIndex), "###0.00")
                        Next
                        ' Unlike the coefficient table, this table is drawn only after its last
                        ' duration row and is never split at the page limit.
                        If RowIndex = IKEIN Then
                            PRPAGEs1 = PRPAGEs1 + 1
                            If PRPAGEs1 = 2 Then
                                IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 5) + 0.1)
                                If IyokoS = 0 Then IyokoS = 1
                            End If
                            Itate = 2
                            TATEP(1) = 1


                            TATEP(2) = IPTR

                            ' With IyoshiTY 1 and ISIKIR above 1, tables 4 and 5 move to column 2
                            ' starting at yzc. With another IyoshiTY and ISIKIR above 1, tables 1
                            ' and 2 stay in column 1, 3 and 4 go to column 2 (table 3 back at
                            ' yzc), and 5 goes to column 3 at yzc. With ISIKIR 1 every table stays
                            ' in column 1.
                            If IyoshiTY = 1 Then
                                If ISIKIR > 1 And IndexFour >= 4 Then
                                    If IndexFour = 4 Then
                                        CurrentValue = yzc
                                    End If
                                    PRPAGEs1 = 2
                                End If

                                XSTART = 35 + (w2) * ScaleFactor + (PRPAGEs1 - 1) * (Xfx2 - Xfx1 + 10)
                            Else
                                If ISIKIR > 1 Then
                                    Select Case IndexFour
                                        Case 3
                                            CurrentValue = yzc
                                            PRPAGEs1 = 2
                                        Case 4
                                            PRPAGEs1 = 2
                                        Case 5

                                            CurrentValue = yzc
                                            PRPAGEs1 = 3
                                    End Select

                                End If

                                XSTART = 35 + (w2) * ScaleFactor + (PRPAGEs1 - 1) * (Xfx2 - Xfx1 + 10)
                            End If
                            ' The long caption in header cell (1, 3) gets a smaller size of 2.2
                            ' than the rest of the table.
                            Dim tableData As New NaiyoData(Naiyo, New Font(NowPictureBox.Font.FontFamily, Pointfmm(Mojisize)))
                            tableData.Fonts(1, 3) = New Font(NowPictureBox.Font.FontFamily, Pointfmm(2.2))
                            Call DrawTable(XSTART, 0, 0, Mojisize, 0.0, 1, True, tableData)

                            IPTR = 0
                            Call PRZERO()
                            Call SetTableHeaders(IKOUS)
                        End If
                    Next
                    If ISIKIR = 1 Then
                        ' For ISIKIR 1 the line count is rounded up unless the fraction is under
                        ' 0.1, plus one spare line: 12.3 becomes Int(13.2) + 1 = 14, and 12.05
                        ' becomes 13.
                        CurrentValue = Int((Yfy1 - PageY1) / ScaleFactor + 0.9) + 1
                    Else

                        CurrentValue = (Yfy1 - PageY1) / ScaleFactor
                    End If

                    ' When CalcPhase is above 1 and there are more than 9 durations, each case
                    ' gets its own page, except after case 25.
                    If CalcPhase > 1 And IKEIN > 9 And CaseIndex < 25 Then
                        Call PRPAGE(1)

                        PrintNewPage()
                        CurrentValue = 0
                    End If
                Next
                ' The end-of-case break is skipped after odd-numbered cases when ISIKIR and
                ' CalcPhase are both above 1, so those pairs share a page. For the last printed
                ' case with ILASTP 7, PRPAGE(1) is called but no new page is opened.
                If Not (ISIKIR > 1 And CalcPhase > 1 And (CMin Mod 2) = 1) Then
                    If (CalcPhase = 1 Or IyoshiTY = 2) Then
                        If Not ((CaseIndex = 25 Or CaseIndex = I4max) And ILASTP = 7) Then

                            Call PRPAGE(1)

                            PrintNewPage()

                            CurrentValue = 0
                        Else

                            Call PRPAGE(1)
                        End If

                    End If
                End If

            End If
        Next CaseIndex

        ' When CalcPhase is above 1 the routine always ends by closing the page and opening a new
        ' one.
        If CalcPhase > 1 Then
            Call PRPAGE(1)

            PrintNewPage()
            CurrentValue = 0
        End If

    End Sub
    ''' <summary>
    ''' Writes the two heading rows of the coefficient table. Row 1 names the probability-rainfall
    ''' formula type from ACOM2, indexed by the global IndexFour when CalcPhase is 1 and by
    ''' CalcPhase - 1 otherwise; row 2 holds the column titles. CellFlags(1, 1) ends as the table's
    ''' column count: 6 for ISIKIR 1, 4 otherwise.
    ''' </summary>
    Public Sub SetFormulaHeaders()
        '表の見出し文字
        If CalcPhase = 1 Then
            CellFlags(1, 1) = 6
            Naiyo(1, 1) = "確率雨量公式 " & ACOM2(IndexFour)
        Else
            CellFlags(1, 1) = 6
            Naiyo(1, 1) = "確率雨量公式 " & ACOM2(CalcPhase - 1)
        End If

        Select Case ISIKIR
            Case 1

                CellFlags(1, 1) = 6
                Naiyo(2, 1) = "式番号"
                Naiyo(2, 2) = "aの値"
                Naiyo(2, 3) = "bの値"
                Naiyo(2, 4) = "nの値"
                Naiyo(2, 5) = "標準偏差(σ)"
                Naiyo(2, 6) = "採用"
            Case 2, 3, 4
                CellFlags(1, 1) = 4
                Naiyo(2, 1) = "aの値"
                Naiyo(2, 2) = "bの値"
                Naiyo(2, 3) = "標準偏差(σ)"
                Naiyo(2, 4) = "採用"
        End Select
    End Sub
    Public Sub SetTableHeaders(ByRef JSIKI As Single)
        '表の見出し文字
        CellFlags(0, 1) = JSIKI + 2
        CellFlags(1, 1) = 1
        CellFlags(1, 2) = 1
        CellFlags(1, 3) = JSIKI
        If CalcPhase = 1 Then

            Naiyo(0, 1) = "確率雨量公式 " & ACOM2(IndexFour)
        Else
            Naiyo(0, 1) = "確率雨量公式 " & ACOM2(CalcPhase - 1)

        End If

        Select Case ISIKIR
            Case 1
                Naiyo(1, 1) = "継続時間"
                Naiyo(1, 2) = "降雨強度"
                Naiyo(1, 3) = "各降雨強度式による降雨強度r(mm/hr)（I(mm/hr):確率雨量から計算した時間雨量､番号は式番号､ｱﾝﾀﾞｰﾗｲﾝは採用式による値"
                Naiyo(2, 1) = "t:(" & ITANIS & ")"
                ' The duration unit label is padded with equal spaces toward a width of 8 as
                ' counted by LenMbcs; a label 6 wide gets one space on each side.
                LineCount = (8 - LenMbcs(Naiyo(2, 1))) / 2
                Naiyo(2, 1) = Space(LineCount) & Naiyo(2, 1) & Space(LineCount)
                Naiyo(2, 2) = "I"
                Naiyo(2, 3) = "r1"
                Naiyo(2, 4) = "r2"
                Naiyo(2, 5) = "r3"
                Naiyo(2, 6) = "r4"
                Naiyo(2, 7) = "r5"
                Naiyo(2, 8) = "r6"
                Naiyo(2, 9) = "r7"
                Naiyo(2, 10) = "r8"
                Naiyo(2, 11) = "r9"
                Naiyo(2, 12) = "r10"

            Case 2, 3, 4
                Naiyo(1, 1) = "継続時間"
                Naiyo(1, 2) = "降雨強度"
                Naiyo(1, 3) = "降雨強度式による降雨強度"
                Naiyo(2, 1) = "t:(" & ITANIS & ")"

                LineCount = (8 - LenMbcs(Naiyo(2, 1))) / 2
                Naiyo(2, 1) = Space(LineCount) & Naiyo(2, 1) & Space(LineCount)
                Naiyo(2, 2) = "I(mm/hr)"
                Naiyo(2, 3) = "r(mm/hr)"

        End Select

    End Sub
    ''' <summary>
    ''' Prints the adopted formula for each return period. Selected cases are packed into
    ''' TimeRecords, RITRA, RITRB, RowNames and ACOM21 in case order, then laid out six per column,
    ''' each entry drawn as 1/T followed by a fraction of a over the formula tail. Nothing is
    ''' printed when IKAPSU is 0.
    ''' </summary>
    Public Sub DrawIntensityFormulaList(ByVal PR6 As System.Windows.Forms.Control)
        Dim ISIKITP2, IKAI2 As Integer
        Dim IPageKe As Integer
        Dim ACOM21(25) As String
        Dim Moji3 As Single
        Dim MojiY1 As Single
        Dim YSTART As Single
        If IKAPSU = 0 Then Exit Sub

        ' The column count rounds IKAPSU/6 up unless the fraction is under 0.1: 13 gives Int(3.07)
        ' = 3, and 12 gives Int(2.9) = 2.
        IPageKe = Int(IKAPSU / 6 + 0.9) '.... 確率年ごとのページ数

        ISIKITP2 = 0
        For iCase As Integer = 1 To 25
            ' Only cases whose ItemPositions equals exactly 1 are listed here.
            If ItemPositions(iCase) = 1 Then
                ISIKITP2 = ISIKITP2 + 1
                TimeRecords(ISIKITP2) = RITT(iCase) '.... 各式の確率年
                RITRA(ISIKITP2) = RSIKI(iCase) '.... a
                RITRB(ISIKITP2) = HFormulas(iCase) '.. b
                RowNames(ISIKITP2) = FormulaTable(BestRowIndex(iCase), iCase) '.. n
                If CalcPhase = 1 Then
                    ACOM21(ISIKITP2) = ACOM2(BestRowIndex(iCase)) '.... 確率雨量公式の型
                Else
                    ACOM21(ISIKITP2) = ACOM2(CalcPhase - 1) '.... 確率雨量公式の型
                End If

            End If
        Next iCase

        CurrentValue = 0
        ttl = Space(0) & format2(IPG, "0") & "." & "確率ごとの降雨強度式（" & ISIKIS & "）一覧表" & " " & "(t:" & ITANIS & ")"
        Call PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 3
        ' With IyoshiTY 1 the text size shrinks as the list grows: 25 entries use 2.8 or 2.5
        ' depending on IKOUUB, 19 to 24 entries use 3, and any other count uses 4.
        If IyoshiTY = 1 Then
            Select Case IKAPSU
                Case 25
                    If IKOUUB = 1 Then Mojisize = 2.8 Else Mojisize = 2.5

                Case 19 To 24
                    Mojisize = 3
                Case Else
                    Mojisize = 4
            End Select
        Else
            Mojisize = 4
        End If

        For RowIndex = 1 To 6
            XXX1 = PageX1
            For ColumnIndex = 1 To IPageKe
                ' Entries are taken in reverse, column by column: row r of column c shows entry
                ' IKAPSU + 1 - r - 6(c - 1). With IKAPSU 8, column 1 shows 8 down to 3 and column
                ' 2 shows 2 and 1; from row 3 on IKAI2 is 0 or below, so that row stops after
                ' column 1.
                IKAI2 = IKAPSU + 1 - RowIndex - (ColumnIndex - 1) * 6

                If IKAI2 <= 0 Then
                    Exit For
                End If

                ' The first column gets one leading space; later columns get 2 or 3 depending on
                ' IyoshiTY.
                If ColumnIndex = 1 Then
                    Moji3 = 1
                ElseIf IyoshiTY = 1 Then
                    Moji3 = 2
                Else
                    Moji3 = 3

                End If
                _formulaLabel = Space(Moji3)
                _valueLabel = "1"
                _formulaTail = format2(TimeRecords(IKAI2), "0")
                Call DrawFraction(PR6, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, Mojisize)

                _formulaLabel = Space(0)
                _valueLabel = format2(RITRA(IKAI2), "0.000")
                ' The sign of b is written as text and its magnitude formatted with KOUUBS, so a
                ' negative b prints as " -" followed by its absolute value.
                If Math.Sign(RITRB(IKAI2)) >= 0 Then FileNameKey = " +" Else FileNameKey = " -"
                RBDMY1 = Math.Abs(RITRB(IKAI2))
                ' ISIKIR selects the tail: 1 writes t^^n then the signed b, 2 writes t^^1/2 then
                ' the signed b, 3 writes t^^n alone, and 4 writes t then the signed b.
                Select Case ISIKIR
                    Case 1
                        _formulaTail = " " & "t^^" & RowNames(IKAI2) & FileNameKey & format2(RBDMY1, KOUUBS)
                    Case 2
                        _formulaTail = " " & "t^^1/2" & FileNameKey & format2(RBDMY1, KOUUBS)
                    Case 3

                        _formulaTail = " " & "t^^" & RowNames(IKAI2)

                    Case 4
                        _formulaTail = " " & "t" & FileNameKey & format2(RBDMY1, KOUUBS)
                End Select
                ' The fraction shifts right by 2*Mojisize/4 for each digit the return period is
                ' short of three, so at size 4 an entry for 5 moves 4 units and one for 100 does
                ' not move.
                YSTART = XXX1 + (3 - Len(CStr(TimeRecords(IKAI2)))) * 2 * Mojisize / 4
                Call DrawFraction(PR6, YSTART, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, Mojisize)

                If IUHYOJI = 1 Then
                    If IyoshiTY = 1 Then Moji3 = 0 : MojiY1 = Mojisize - 0.5 Else Moji3 = 1 : MojiY1 = Mojisize - 1
                    ttl = ACOM21(IKAI2)
                    ' The type label's width is estimated as LenMbcs*2*MojiY1/4, and the label is
                    ' centred on the midpoint of YSTART and XXX1.
                    YSTART = YSTART + (XXX1 - YSTART - LenMbcs(ttl) * 2 * MojiY1 / 4) / 2
                    ' A 1x1 bitmap supplies a Graphics object in millimetres only to measure the
                    ' label's height, so the label can be raised by that height above the line
                    ' before the entry.
                    Dim gr = Graphics.FromImage(New Bitmap(1, 1))
                    gr.PageUnit = GraphicsUnit.Millimeter
                    Call PrnText(YSTART, PageY1 + (CurrentValue - 1) * 5 - gr.MeasureOnPage(ttl, New Font(NowPictureBox.Font.FontFamily, MojiY1, GraphicsUnit.Millimeter)).Height, 0, ttl, 0, MojiY1, 0)
                    gr.Dispose()
                End If
            Next ColumnIndex
            ' Each list row advances 4 lines, with 5 units per line in this list.
            CurrentValue = CurrentValue + 4
        Next RowIndex

        ' When ILASTP is 8 the page is closed with PRPAGE(1) but no new page is opened.
        If ILASTP <> 8 Then
            Call PRPAGE(1)

            PrintNewPage()
            CurrentValue = 0
        Else
            Call PRPAGE(1)
        End If

    End Sub
    ''' <summary>
    ''' Fills the header rows of a table of up to five consecutive durations, starting at index
    ''' CaseIndex and clamped to IKEIN. Row 1 has one duration per column with flag 2, while rows 2
    ''' and 3 give each duration a pair of columns, date and rainfall, with (mm) under the rainfall.
    ''' With CaseIndex 8 and IKEIN 10, durations 8 to 10 fill row 1 columns 2 to 4 and rows 2 and 3
    ''' columns 2 to 7.
    ''' </summary>
    Public Sub RitPSUB1()

        Naiyo(1, 1) = "継続時間"
        JJJ = CaseIndex + 4
        If JJJ > IKEIN Then JJJ = IKEIN
        Dim ic As Single = 1
        For ISUB = CaseIndex To JJJ
            ic += 1
            Naiyo(1, ic) = format2(Durations(ISUB), "0") & ITANIS
        Next ISUB
        CellFlags(1, 1) = 1
        Dim i As Single
        For i = 2 To (JJJ - CaseIndex + 2)
            CellFlags(1, i) = 2
        Next i
        Naiyo(2, 1) = "番　号"
        ic = 1
        For ISUB = CaseIndex To JJJ
            ic += 1
            Naiyo(2, ic) = "月　日"
            ic += 1
            Naiyo(2, ic) = "雨　量"
        Next ISUB
        Naiyo(3, 1) = ""
        ic = 1
        For ISUB = CaseIndex To JJJ
            ic += 1
            Naiyo(3, ic) = ""
            ic += 1
            Naiyo(3, ic) = "(mm)"
        Next ISUB

    End Sub
End Module
End Namespace
