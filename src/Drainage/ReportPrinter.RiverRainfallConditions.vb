' Prints the river-use rainfall conditions part of a drainage report. It prints four headed items:
' the rainfall waveform, the rainfall duration, the rainfall intensity formulas and a fixed
' inflow-formula line. SHIKIKASENSUB prints the headings and, for each cell it reports, points the
' shared CurrentRow/ColumnIndex2 globals at that cell before calling Sub1_, Sub2_ or
' Sub3_SHIKIKASENSUB, which read that cell's arrays. All output advances the shared line counter
' CurrentValue and draws at PageY1 + CurrentValue * 5. A page break (PRPAGE(1), PrintNewPage,
' counter reset) is forced whenever the lines a block needs would pass Igyosu. Sub1 and Sub2
' append to the line already started in ttl, so the caller must build that prefix first.
Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Prints items ① to ④ for the river case. With one stage, or when the current cell is not in
    ''' the last stage, only the current cell is reported. Otherwise every cell whose CellKinds is
    ''' at most 2, across all stages, is listed with its stage number and BANGOS suffix. CurrentRow
    ''' and ColumnIndex2 are saved in IDCNTD/IMCNTD before each item and restored after it, because
    ''' the listing loops overwrite them.
    ''' </summary>
    Public Sub SHIKIKASENSUB(ByVal Pict1 As System.Windows.Forms.Control)
        ' Waveform labels indexed by HakeiIndex: 1 front-loaded, 2 centre-loaded, 3 back-loaded, 5
        ' recorded rainfall, 12 centre-loaded with the secondary peak on the left; index 4 is the
        ' one that also prints a peak position.
        Dim HD(12) As String
        Dim IDMO, JU, KD As Integer
        Dim TLL As Single
        Dim IDCNTD As Integer
        Dim IBANGO As Integer
        Dim IMCNTD As Integer
        Dim IKOS As Integer
        Dim R24U As Double
        Dim ISUM As Integer
        HD(1) = "前方集中型"
        HD(2) = "中央集中型"
        HD(3) = "後方集中型"
        HD(4) = "石黒型"
        HD(5) = "実績降雨"
        HD(12) = "中央集中型（次点ピークは左側）"
        ' Total cells over all stages. Example: MikeRowCounts of 2 and 3 give ISUM = 5, so item ①
        ' reserves 5 + 2 = 7 lines.
        ISUM = 0
        For RowIndex = 1 To MIKEDAN
            IKOS = MikeRowCounts(RowIndex)
            For ColumnIndex = 1 To IKOS
                ISUM = ISUM + 1
            Next ColumnIndex
        Next RowIndex
        Ikosu = ISUM + 2
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ' Section title "(for rivers)".
        ttl = Space(4) & "(河川用)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
        CurrentValue = CurrentValue + 1
        ttl = Space(6) & "①降雨波形"
        IDCNTD = CurrentRow
        IMCNTD = ColumnIndex2
        ' And binds tighter than Or, so this is (MIKEDAN > 1 And CurrentRow < MIKEDAN) Or MIKEDAN
        ' = 1. Example: with MIKEDAN = 3, CurrentRow = 2 reports one cell, while CurrentRow = 3
        ' lists every stage.
        If MIKEDAN > 1 And CurrentRow < MIKEDAN Or MIKEDAN = 1 Then
            JU = 5
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
            Sub1_SHIKIKASENSUB(HD)
        Else
            JU = 0
            IBANGO = 0
            ' IDCNTD equals MIKEDAN in this branch. Each qualifying cell is made current so that
            ' Sub1 reads it.
            For RowIndex = 1 To IDCNTD
                IKOS = MikeRowCounts(RowIndex)
                For ColumnIndex = 1 To IKOS
                    CurrentRow = RowIndex
                    ColumnIndex2 = ColumnIndex
                    If CellKinds(CurrentRow, ColumnIndex2) <= 2 Then
                        IBANGO = IBANGO + 1
                        ' The first listed cell shares the heading line; each later cell starts a
                        ' new line indented 23 spaces.
                        If IBANGO = 1 Then
                            ttl = ttl & Space(7)
                        Else
                            If IBANGO > 1 Then
                                CurrentValue = CurrentValue + 1
                                ttl = Space(23)
                            End If
                        End If
                        ' Label "N段目" plus the BANGOS suffix; last-stage cells are tagged "(最終池)",
                        ' and others get padding so the following text lines up.
                        ttl = ttl & Format$(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2)
                        If MIKEDAN > 1 And RowIndex = MIKEDAN Then
                            ttl = ttl & "(最終池)"
                        Else
                            ttl = ttl & " 　　　 "
                        End If
                        Sub1_SHIKIKASENSUB(HD)
                    End If
                Next ColumnIndex
            Next RowIndex
        End If
        ' Restore the current cell saved before the listing changed it.
        CurrentRow = IDCNTD
        ColumnIndex2 = IMCNTD
        Ikosu = ISUM + 1
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -1
        End If
        CurrentValue = CurrentValue + 1
        ttl = Space(6) & "②降雨継続時間"
        IDCNTD = CurrentRow
        IMCNTD = ColumnIndex2
        If MIKEDAN > 1 And CurrentRow < MIKEDAN Or MIKEDAN = 1 Then
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
            Sub2_SHIKIKASENSUB(KD)
        Else
            IBANGO = 0
            For RowIndex = 1 To IDCNTD
                IKOS = MikeRowCounts(RowIndex)
                For ColumnIndex = 1 To IKOS
                    CurrentRow = RowIndex
                    ColumnIndex2 = ColumnIndex
                    If CellKinds(CurrentRow, ColumnIndex2) <= 2 Then
                        IBANGO = IBANGO + 1
                        ' The first cell shares the heading line; later cells start new lines
                        ' indented 23 spaces.
                        If IBANGO = 1 Then
                            ttl = ttl & "   "
                        Else
                            CurrentValue = CurrentValue + 1
                            ttl = Space(23)
                        End If
                        ttl = ttl & Format$(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2)
                        If MIKEDAN > 1 And RowIndex = MIKEDAN Then
                            ttl = ttl & "(最終池)"
                        Else
                            ttl = ttl & " 　　　 "
                        End If
                        Sub2_SHIKIKASENSUB(KD)
                    End If
                Next ColumnIndex
            Next RowIndex
        End If
        CurrentRow = IDCNTD
        ColumnIndex2 = IMCNTD
        ' Item ③ reserves three lines per cell plus its heading.
        Ikosu = ISUM * 3 + 1
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -1
        End If
        CurrentValue = CurrentValue + 1
        ttl = Space(6) & "③降雨強度式"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
        IDCNTD = CurrentRow
        IMCNTD = ColumnIndex2
        If MIKEDAN > 1 And CurrentRow < MIKEDAN Or MIKEDAN = 1 Then
            ' IDCNTD lets Sub3 repeat this same layout test when it chooses line gaps.
            Sub3_SHIKIKASENSUB(IDMO, TLL, IDCNTD, Pict1, R24U)
        Else
            For RowIndex = 1 To IDCNTD
                IKOS = MikeRowCounts(RowIndex)
                For ColumnIndex = 1 To IKOS
                    CurrentRow = RowIndex
                    ColumnIndex2 = ColumnIndex
                    If CellKinds(CurrentRow, ColumnIndex2) <= 2 Then
                        ' In the listing, a cell is printed only if one of its third-formula
                        ' coefficients differs from those of the first cell in the last stage, or
                        ' if it is in the last stage itself, so repeats of that formula are not
                        ' printed again.
                        If AreaValueC(CurrentRow, ColumnIndex2) <> AreaValueC(MIKEDAN, 1) Or BasinValueC(CurrentRow, ColumnIndex2) <> BasinValueC(MIKEDAN, 1) Or RainValueC(CurrentRow, ColumnIndex2) <> RainValueC(MIKEDAN, 1) Or MoistureValueC(CurrentRow, ColumnIndex2) <> MoistureValueC(MIKEDAN, 1) Or CurrentRow = MIKEDAN Then
                            CurrentValue = CurrentValue + 1
                            ttl = Space(8) & Format$(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2)
                            If MIKEDAN > 1 And RowIndex = MIKEDAN Then
                                ttl = ttl & "(最終池)"
                            End If
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
                            Sub3_SHIKIKASENSUB(IDMO, TLL, IDCNTD, Pict1, R24U)
                        End If
                    End If
                Next ColumnIndex
            Next RowIndex
        End If
        CurrentRow = IDCNTD
        ColumnIndex2 = IMCNTD
        CurrentValue = CurrentValue + 1
        ' Fixed line stating that the inflow formula is the same as for ponds.
        ttl = Space(6) & "④流入公式　　池用と同じ"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
    End Sub
    ''' <summary>
    ''' Appends the current cell's waveform name to the line begun in ttl and prints it. CellKinds 1
    ''' means the cell has its own setting; any other kind prints "same as for ponds". HakeiIndex
    ''' must stay within HD's bounds of 0 to 12.
    ''' </summary>
    Public Sub Sub1_SHIKIKASENSUB(ByRef HD() As String)
        If CellKinds(CurrentRow, ColumnIndex2) = 1 Then
            ttl = ttl & Space(2 + JJJ) & HD(HakeiIndex(CurrentRow, ColumnIndex2))
            ' Waveform 4 also prints its peak position, a 0 to 1 fraction, to two decimals.
            If HakeiIndex(CurrentRow, ColumnIndex2) = 4 Then
                ttl = ttl & "{ピークの位置(0～1)=" & format2(ChValues(CurrentRow, ColumnIndex2), "0.00") & "}"
            End If
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
        Else
            ttl = ttl & Space(2 + JJJ) & "池用と同じ"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
        End If
    End Sub
    ''' <summary>
    ''' Appends the duration TK in hours and in minutes. For recorded rainfall (HakeiIndex 5) the
    ''' minutes are CalcCounts × RPCHKSN and are written back through ByRef IJISEKI into the
    ''' caller's KD; e.g. 144 × 10 = 1440 prints TK=24 hours [1440 minutes]. Other waveforms take
    ''' hours from TkValues and multiply them by 60.
    ''' </summary>
    Public Sub Sub2_SHIKIKASENSUB(ByRef IJISEKI As Integer)
        If CellKinds(CurrentRow, ColumnIndex2) = 1 Then
            If HakeiIndex(CurrentRow, ColumnIndex2) = 5 Then
                IJISEKI = CalcCounts(CurrentRow, ColumnIndex2) * RPCHKSN(CurrentRow, ColumnIndex2)
                ttl = ttl & Space(2 + JJJ) & "TK=" & format2(IJISEKI / 60, "#0") & "(時間)" & "[" & format2(IJISEKI, "####0") & "(分)]"
            Else
                ttl = ttl & Space(2 + JJJ) & "TK=" & format2(TkValues(CurrentRow, ColumnIndex2), "#0") & "(時間)" & "[" & format2(TkValues(CurrentRow, ColumnIndex2) * 60, "####0") & "(分)]"
            End If
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
        Else
            ttl = ttl & Space(2 + JJJ) & "池用と同じ"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
        End If
    End Sub
    ''' <summary>
    ''' Prints the intensity formulas of the current cell. Up to three coefficient sets, from the A,
    ''' B and C arrays and loaded into RA, RB, RN and RM, appear as formulas 1 to 3. Each comes with
    ''' its duration range and probability year. For reservoir kinds other than 2, 24-, 48-, 72-hour
    ''' and longer totals follow. IDMO, TLL and R24U are ByRef, so the caller keeps the last values
    ''' computed.
    ''' </summary>
    Public Sub Sub3_SHIKIKASENSUB(ByRef IDMO As Integer, ByRef TLL As Single, ByRef IDCNTD As Integer, ByRef Pict1 As PictureBox, ByRef R24U As Double)
        Dim j As Integer
        If CellKinds(CurrentRow, ColumnIndex2) = 1 Then
            If HakeiIndex(CurrentRow, ColumnIndex2) <> 5 Then
                If KTANKSN(CurrentRow, ColumnIndex2) > 0 Then
                    ' IDMO is the boundary between formulas 1 and 2: RainTimeIndex divided by
                    ' KTANKSN, rounded into an Integer. If KTANKSN is 0 or less, IDMO keeps its
                    ' previous value.
                    IDMO = RainTimeIndex(CurrentRow, ColumnIndex2) / KTANKSN(CurrentRow, ColumnIndex2)
                End If
                ' Range endpoints print as whole numbers when ITANKSN is 1, and with three
                ' decimals otherwise.
                If ITANKSN(CurrentRow, ColumnIndex2) = 1 Then
                    JJ3 = "###0"
                Else
                    JJ3 = "##0.000"
                End If
                For j = 1 To 3
                    ' Precedence makes the skip test (RainIndex = 1 And j < 3) Or (RainIndex = 2
                    ' And RainTimeIndex <> 9999 And RainGroupIndex = 2 And j = 3). So RainIndex 1
                    ' shows only formula 3, that RainIndex 2 case shows formulas 1 and 2, and
                    ' every other case shows all three.
                    If Not (RainIndex(CurrentRow, ColumnIndex2) = 1 And j < 3 Or RainIndex(CurrentRow, ColumnIndex2) = 2 And RainTimeIndex(CurrentRow, ColumnIndex2) <> 9999 And RainGroupIndex(CurrentRow, ColumnIndex2) = 2 And j = 3) Then
                        If j = 1 Then
                            RA = AreaValueA(CurrentRow, ColumnIndex2)
                            RB = BasinValueA(CurrentRow, ColumnIndex2)
                            RN = RainValueA(CurrentRow, ColumnIndex2)
                            RM = MoistureValueA(CurrentRow, ColumnIndex2)
                        End If
                        If j = 2 Then
                            RA = AreaValueB(CurrentRow, ColumnIndex2)
                            RB = BasinValueB(CurrentRow, ColumnIndex2)
                            RN = RainValueB(CurrentRow, ColumnIndex2)
                            RM = MoistureValueB(CurrentRow, ColumnIndex2)
                        End If
                        If j = 3 Then
                            RA = AreaValueC(CurrentRow, ColumnIndex2)
                            RB = BasinValueC(CurrentRow, ColumnIndex2)
                            RN = RainValueC(CurrentRow, ColumnIndex2)
                            RM = MoistureValueC(CurrentRow, ColumnIndex2)
                        End If
                        ' TLL is the upper duration limit: TimeLimit for waveform 4 or reservoir
                        ' kind 2, otherwise 1440 (24 hours in minutes), divided by KTANKSN; e.g.
                        ' KTANKSN 60 gives 24. If KTANKSN is 0, TLL keeps its earlier value.
                        If HakeiIndex(CurrentRow, ColumnIndex2) = 4 Or ReservoirIndex(CurrentRow, ColumnIndex2) = 2 Then
                            If KTANKSN(CurrentRow, ColumnIndex2) <> 0 Then
                                TLL = TimeLimit / KTANKSN(CurrentRow, ColumnIndex2)
                            End If
                        Else
                            If KTANKSN(CurrentRow, ColumnIndex2) <> 0 Then
                                TLL = 60 * 24 / KTANKSN(CurrentRow, ColumnIndex2)
                            End If
                        End If
                        ' Before formula 3 of a RainIndex 2 cell, explanatory text states how
                        ' formula 3 was obtained from the two formulas above.
                        If RainIndex(CurrentRow, ColumnIndex2) = 2 And j = 3 And (RainTimeIndex(CurrentRow, ColumnIndex2) <> 9999 And RainGroupIndex(CurrentRow, ColumnIndex2) = 1 Or RainTimeIndex(CurrentRow, ColumnIndex2) = 9999) Then
                            ' Cases are tested in order. Below TLL, each duration is plotted with
                            ' its own formula. Equal to TLL, the average of both formulas is
                            ' plotted. At 9999 the plain average is used, so L4 skips the fitting
                            ' text and formula 3 itself. A value above TLL other than 9999 matches
                            ' no case but still prints the lines that follow.
                            Select Case RainTimeIndex(CurrentRow, ColumnIndex2)
                                Case Is < TLL
                                    CurrentValue = CurrentValue + 1
                                    ttl = Space(11) & "上記二式から降雨継続時間とそれに対応する式の降雨強度の値をプロットし"
                                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
                                Case Is = TLL
                                    CurrentValue = CurrentValue + 1
                                    ttl = Space(11) & "上記二式から降雨継続時間とそれに対応する２式の降雨強度平均値をプロットし"
                                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
                                Case Is = 9999
                                    CurrentValue = CurrentValue + 1
                                    ttl = Space(11) & "tiに対応する上記２式の単純平均値を降雨強度として使用する。"
                                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
                                    CurrentValue = CurrentValue + 1
                                    GoTo L4
                            End Select
                            CurrentValue = CurrentValue + 1
                            ' Shared follow-up lines: the plotted relation was fitted by least
                            ' squares to an intensity formula, and the formula below is used from
                            ' then on.
                            ttl = Space(11) & "その関係を最小二乗法を使って君島型の降雨強度式に近似させた。"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(11) & "以降、次式を使用する。"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
                            If MIKEDAN > 1 And IDCNTD < MIKEDAN Or MIKEDAN = 1 Then
                                CurrentValue = CurrentValue + 1
                            Else
                                If CurrentRow <> MIKEDAN And _rowsUsed = 1 Or _rowsUsed > 1 Then
                                Else
                                    CurrentValue = CurrentValue + 1
                                End If
                            End If
                        End If
                        ' Gap before the formula. The single-cell layout gets two lines. The
                        ' listing gets one line when _rowsUsed exceeds 1, or equals 1 for a cell
                        ' not in the last stage, and two lines otherwise.
                        If MIKEDAN > 1 And IDCNTD < MIKEDAN Or MIKEDAN = 1 Then
                            CurrentValue = CurrentValue + 2
                        Else
                            If CurrentRow <> MIKEDAN And _rowsUsed = 1 Or _rowsUsed > 1 Then
                                CurrentValue = CurrentValue + 1
                                GoTo L2
                            End If
                            CurrentValue = CurrentValue + 2
                        End If
L2:
                        ' Formulas 1 and 2 that are averaged (RainTimeIndex equal to TLL in group
                        ' 1, or 9999) are titled "intensity formula j" instead of a duration
                        ' range, because they apply jointly.
                        If RainIndex(CurrentRow, ColumnIndex2) = 2 And ((RainTimeIndex(CurrentRow, ColumnIndex2) <> 9999 And RainGroupIndex(CurrentRow, ColumnIndex2) = 1 And RainTimeIndex(CurrentRow, ColumnIndex2) = TLL) Or RainTimeIndex(CurrentRow, ColumnIndex2) = 9999) And j <> 3 Then
                            ' RNM is the exponent n/m as text. The constant prints as a sign plus
                            ' |RB|, so a negative RB appears as " - b".
                            RNM = RN & "/" & RM
                            If Math.Sign(RB) >= 0 Then
                                FileNameKey = "+"
                            Else
                                FileNameKey = "-"
                            End If
                            RBDMY = Math.Abs(RB)
                            ' IkkSikiCount picks the layout. 0 gives ri = RA / (ti^(n/m) ± b), 1
                            ' gives RA / (ti ± b)^(n/m), and 2 is drawn by DrawRadicalFraction in
                            ' the form R24 evaluates below with √1440. The text after "^^" is the
                            ' exponent.
                            Select Case IkkSikiCount
                                Case 0, 1
                                    _formulaLabel = Space(9) & "○降雨強度式" & Format$(CStr(j), "0") & "  ri＝"
                                    _valueLabel = format2(RA, "#####0.000")
                                    If IkkSikiCount = 1 Then
                                        _formulaTail = "(ti " & FileNameKey & " " & format2(RBDMY, KOUUBS) & ")^^" & RNM
                                    Else
                                        _formulaTail = "ti^^" & RNM & " " & FileNameKey & " " & format2(RBDMY, KOUUBS)
                                    End If
                                    DrawFraction(Pict1, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                    ' YYY1 keeps this row so the probability-year note is drawn
                                    ' level with the formula.
                                    YYY1 = PageY1 + CurrentValue * 5
                                Case 2
                                    _formulaLabel = Space(9) & "○降雨強度式" & Format$(CStr(j), "0") & "  ri＝"
                                    _valueLabel = "("
                                    _formulaTail = "ti"
                                    FormulaExtra1 = ""
                                    FormulaExtra2 = ""
                                    FooterText = ""
                                    FormulaExponent = FileNameKey & " " & format2(RBDMY, KOUUBS) & ")^^" & RNM
                                    FormulaCoefficient = format2(RA, "#####0.000")
                                    FormulaExtra4 = ""
                                    DrawRadicalFraction(Pict1, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                            End Select
                            ' Probability-year note "1/N" from IKANENKSN; the closing parenthesis
                            ' is part of the format string.
                            ttl = "(確率年 1/" & format2(IKANENKSN(CurrentRow, ColumnIndex2), "##0)")
                            PrnText(XXX1, YYY1, 0, ttl, , 4)
                        Else
                            ' Otherwise the title states the range each formula covers: 1 covers 0
                            ' to IDMO, 2 covers IDMO to TLL, 3 covers 0 to TLL. Example:
                            ' RainTimeIndex 60 and KTANKSN 1 give IDMO 60 and TLL 1440, so the
                            ' ranges print as 0≦ti≦60 and 60＜ti≦1440. TimeTableNames is printed in
                            ' the parentheses after ti.
                            _formulaLabel = Space(9) & "○降雨継続時間 "
                            Select Case j
                                Case 1
                                    _formulaLabel = _formulaLabel & "   0≦ti(" & TimeTableNames(CurrentRow, ColumnIndex2) & ")≦" & format2(IDMO, JJ3) & "のとき"
                                Case 2
                                    _formulaLabel = _formulaLabel & format2(IDMO, JJ3) & "＜ti(" & TimeTableNames(CurrentRow, ColumnIndex2) & ")≦" & format2(TLL, JJ3) & "のとき"
                                Case 3
                                    _formulaLabel = _formulaLabel & "   0≦ti(" & TimeTableNames(CurrentRow, ColumnIndex2) & ")≦" & format2(TLL, JJ3) & "のとき"
                            End Select
                            ' With IyoshiTY 1 the range prints on its own line, and the formula
                            ' moves to the next line, indented 28 spaces.
                            If IyoshiTY = 1 Then
                                ttl = _formulaLabel
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
                                CurrentValue = CurrentValue + 1
                                _formulaLabel = Space(28)
                            End If
                            RNM = RN & "/" & RM
                            If Math.Sign(RB) >= 0 Then
                                FileNameKey = "+"
                            Else
                                FileNameKey = "-"
                            End If
                            RBDMY = Math.Abs(RB)
                            ' Same three layouts as above, drawn after the range text.
                            Select Case IkkSikiCount
                                Case 0, 1
                                    _formulaLabel = _formulaLabel & " ri＝"
                                    _valueLabel = format2(RA, "#####0.000")
                                    If IkkSikiCount = 1 Then
                                        _formulaTail = "(ti " & FileNameKey & " " & format2(RBDMY, KOUUBS) & ")^^" & RNM
                                    Else
                                        _formulaTail = "ti^^" & RNM & " " & FileNameKey & " " & format2(RBDMY, KOUUBS)
                                    End If
                                    DrawFraction(Pict1, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                    YYY1 = PageY1 + CurrentValue * 5
                                Case 2
                                    _formulaLabel = _formulaLabel & " ri＝"
                                    _valueLabel = "("
                                    _formulaTail = "ti"
                                    FormulaExtra1 = ""
                                    FormulaExtra2 = ""
                                    FooterText = ""
                                    FormulaExponent = FileNameKey & " " & format2(RBDMY, KOUUBS) & ")^^" & RNM
                                    FormulaCoefficient = format2(RA, "#####0.000")
                                    FormulaExtra4 = ""
                                    DrawRadicalFraction(Pict1, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                            End Select
                            ttl = "(確率年 1/" & format2(IKANENKSN(CurrentRow, ColumnIndex2), "##0)")
                            PrnText(XXX1, YYY1, 0, ttl, , 4)
                        End If
                        ' Reserve six lines before the next formula.
                        Ikosu = 6
                        If CurrentValue + Ikosu > Igyosu Then
                            PRPAGE(1)
                            PrintNewPage()
                            CurrentValue = -1
                        End If
                        ' Gap after each formula. It is one line in most cases. For RainIndex 1 in
                        ' the listing, no line is added when _rowsUsed exceeds 1, or when it
                        ' equals 1 for a cell not in the last stage.
                        If MIKEDAN > 1 And IDCNTD < MIKEDAN Or MIKEDAN = 1 Then
                            CurrentValue = CurrentValue + 1
                        Else
                            If RainIndex(CurrentRow, ColumnIndex2) = 1 Then
                                If CurrentRow <> MIKEDAN And _rowsUsed = 1 Or _rowsUsed > 1 Then
                                Else
                                    CurrentValue = CurrentValue + 1
                                End If
                            Else
                                If RainIndex(CurrentRow, ColumnIndex2) = 2 And j <> 3 Then
                                    If CurrentRow <> MIKEDAN And _rowsUsed = 1 Or _rowsUsed > 1 Then
                                        CurrentValue = CurrentValue + 1
                                    Else
                                        CurrentValue = CurrentValue + 1
                                    End If
                                Else
                                    CurrentValue = CurrentValue + 1
                                End If
                            End If
                        End If
                    End If
' Target of the 9999 case, which skips formula 3's output and spacing.
L4:
                Next j
                ' Totals apply only to reservoir kinds other than 2. The lines reserved grow with
                ' TkValues: 2 up to 48, 3 up to 72, otherwise 4.
                If ReservoirIndex(CurrentRow, ColumnIndex2) <> 2 Then
                    If TkValues(CurrentRow, ColumnIndex2) <= 48 Then
                        Ikosu = 2
                    ElseIf TkValues(CurrentRow, ColumnIndex2) <= 72 Then
                        Ikosu = 3
                    Else
                        Ikosu = 4
                    End If
                    If CurrentValue + Ikosu > Igyosu Then
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = -1
                    End If
                    If TkValues(CurrentRow, ColumnIndex2) >= 48 Then
                        Select Case IkkSikiCount
                            Case 0
                                ' R24 evaluates formula 1 at ti = 1440, multiplies by 24 and
                                ' rounds with Int(x + 0.5). Example, IkkSikiCount 0, RA 1000, n/m
                                ' 1/2, RB 0: 1440^0.5 ≈ 37.947, 1000 / 37.947 ≈ 26.352, × 24 ≈
                                ' 632.456, and adding 0.5 then taking Int gives 632.
                                R24U = Int(AreaValueA(CurrentRow, ColumnIndex2) / (1440 ^ (RainValueA(CurrentRow, ColumnIndex2) / MoistureValueA(CurrentRow, ColumnIndex2)) + BasinValueA(CurrentRow, ColumnIndex2)) * 24 + 0.5)
                            Case 1
                                R24U = Int(AreaValueA(CurrentRow, ColumnIndex2) / ((1440 + (BasinValueA(CurrentRow, ColumnIndex2))) ^ (RainValueA(CurrentRow, ColumnIndex2) / MoistureValueA(CurrentRow, ColumnIndex2))) * 24 + 0.5)
                            Case 2
                                R24U = Int(AreaValueA(CurrentRow, ColumnIndex2) / (Math.Sqrt(1440) + (BasinValueA(CurrentRow, ColumnIndex2))) ^ (RainValueA(CurrentRow, ColumnIndex2) / MoistureValueA(CurrentRow, ColumnIndex2)) * 24 + 0.5)
                        End Select
                        CurrentValue = CurrentValue + 1
                        ttl = Space(9) & "　◇24時間雨量　　 R24=" & format2(R24U, "###0.000") & "(mm)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(9) & "　◇48時間雨量　　 R48=" & format2(Rain48Values(CurrentRow, ColumnIndex2), "###0.000") & "(mm)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
                    End If
                    If TkValues(CurrentRow, ColumnIndex2) >= 72 Then
                        CurrentValue = CurrentValue + 1
                        ttl = Space(9) & "　◇72時間雨量　　 R72=" & format2(Rain72Values(CurrentRow, ColumnIndex2), "###0.000") & "(mm)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
                    End If
                    If TkValues(CurrentRow, ColumnIndex2) > 72 Then
                        ' Str puts a leading space before a positive number, so Mid from position
                        ' 2 takes up to three digits. TkValues 96 gives " 96", then "96", then the
                        ' label R96; the amount printed comes from Rain72OldValues.
                        FileNameKey = Mid(Str(TkValues(CurrentRow, ColumnIndex2)), 2, 3)
                        BestYearText = "R" & FileNameKey
                        CurrentValue = CurrentValue + 1
                        ttl = Space(9) & "　◇" & FileNameKey & "時間雨量　　 " & BestYearText & "=" & format2(Rain72OldValues(CurrentRow, ColumnIndex2), "###0.000") & "(mm)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
                    End If
                    ' One extra line after the totals block whenever one was printed.
                    If TkValues(CurrentRow, ColumnIndex2) >= 48 Then CurrentValue = CurrentValue + 1
                End If
                ' Leave room for four lines before the caller's next output.
                Ikosu = 4
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -1
                End If
            Else
                ' Recorded rainfall (HakeiIndex 5) prints only its label and no formulas.
                CurrentValue = CurrentValue + 1
                ttl = Space(9) & "○実績降雨"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
            End If
        Else
            ' A cell without its own setting prints "same as for ponds".
            CurrentValue = CurrentValue + 1
            ttl = Space(9) & "○池用と同じ"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
        End If
    End Sub
End Module
End Namespace
