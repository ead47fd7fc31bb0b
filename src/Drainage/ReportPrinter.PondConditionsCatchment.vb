' Prints the per-pond sections of a drainage report: a catchment table of sub-areas and runoff
' coefficients, the rainfall-pattern and duration lines, the rainfall intensity formulas with
' their time ranges, and the header cells of a flow table. All routines work on shared module
' state. CurrentRow and ColumnIndex2 select the pond. CurrentValue is the current line, drawn at
' PageY1 + CurrentValue * 5. ttl is the text buffer, and Naiyo and TATEP feed DrawTable. Before
' each block, Ikosu is set to the number of lines the block needs and PRPAGE(1) and PrintNewPage
' are called, after which CurrentValue is set back to -1.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace Drainage
    Partial Module ReportPrinter

        ''' <summary>
        ''' Prints the catchment table for one pond when CellKinds is 1 or 2, placing tables side by
        ''' side while the width allows. It reports the next pond through INDCNT and INMCNT and
        ''' returns whether that pond's table can sit beside this one through IMORE. TATEMAX carries
        ''' the tallest table height of the current side-by-side row between calls.
        ''' </summary>
        Public Sub Sub2(ByRef TATEMAX As Integer, ByRef J As Integer, ByRef INDCNT As Integer, ByRef INMCNT As Integer, ByRef IMORE As Integer, ByRef J8 As Integer)
            PRZERO()
            If CellKinds(CurrentRow, ColumnIndex2) = 1 Or CellKinds(CurrentRow, ColumnIndex2) = 2 Then

                ' IndexFour counts the tables placed so far; the first one always starts a fresh
                ' horizontal row.
                IndexFour = IndexFour + 1
                If IndexFour > 1 Then
                    ' Xfx2 - Xfx1 + 5 is the width of one table plus a gap. While IyokoS still
                    ' holds at least that much, the next table goes to the right, and CurrentValue
                    ' is moved back up by the previous table's height (header, data, total and Tr
                    ' rows plus one).
                    If IyokoS >= Xfx2 - Xfx1 + 5.0! Then
                        _pageRow = _pageRow + 1
                        CurrentValue = CurrentValue - (TATEP(1) + TATEP(2) + TATEP(3) + TATEP(4) + 1)
                    Else
                        ' There is no room to the right, so the table starts a new row below and
                        ' every placement counter restarts as if it were the first table.
                        CurrentValue = CurrentValue + 1
                        IyokoS = CInt(Iinelong)
                        _pageRow = 0
                        _columnOffset = 0
                        IndexFour = 1
                        TATEMAX = 0
                    End If

                    If _pageRow > 0 Then
                        ' Horizontal offset in drawing units. For example, with a table width of
                        ' 60 and _pageRow = 2, the table is drawn 120 units to the right of
                        ' PageX1.
                        _columnOffset = _pageRow * (Xfx2 - Xfx1 + 5.0!)
                    Else
                        _columnOffset = 0
                    End If
                Else
                    IyokoS = CInt(Iinelong)
                    _pageRow = 0
                    _columnOffset = 0
                    TATEMAX = 0
                End If

                ' Lines this table needs: two header rows, one row per sub-area, a total row and a
                ' Tr row. With 3 sub-areas that is 7.
                Ikosu = 4 + IFCARV(CurrentRow, ColumnIndex2)

                PRPAGE(1)
                PrintNewPage()

                CurrentValue = -1
                ' The pond title appears only when there is more than one stage. "(最終池)" is added
                ' when CurrentRow equals MIKEDAN.
                If MIKEDAN > 1 Then
                    CurrentValue = CurrentValue + 1
                    ' Builds the title from the stage number followed by "段目", the pond label from
                    ' BANGOS and the HydroMinMatrix value in parentheses.
                    ttl = VB.Space(8) & Microsoft.VisualBasic.Format(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2) & "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
                    If MIKEDAN > 1 And CurrentRow = MIKEDAN Then
                        ttl = ttl & "(最終池)"
                    End If
                    ' Each line is 5 drawing units tall, so the title's line index is converted to
                    ' a y position here.
                    PrnText(PageX1 + _columnOffset, PageY1 + CurrentValue * 5, 0, ttl, 0, 3, 0)
                End If
                PRZERO()
                Naiyo(2, 1) = "    面 積    "
                Naiyo(2, 2) = " 流出係数 "
                Naiyo(3, 1) = "Ari(ha)"
                Naiyo(3, 2) = "fri"
                ' Naiyo rows 2 and 3 hold the two header lines, so data starts at row 4 (J = 3
                ' gives Naiyo(1 + J)).
                J = 2
                ' One row per sub-area, with its area in ha and its runoff coefficient. With
                ' IFCARV = 2, rows 4 and 5 get the areas, row 6 the total and row 7 the Tr time.
                For J1 As Integer = 1 To IFCARV(CurrentRow, ColumnIndex2)
                    J = J + 1
                    Naiyo(1 + J, 1) = format2(CAARV(CurrentRow, ColumnIndex2, J1), "#####0.000")
                    Naiyo(1 + J, 2) = format2(FloatCrossAreaByStep(CurrentRow, ColumnIndex2, J1), "0.000")
                Next
                J = J + 1
                Naiyo(1 + J, 1) = "計" & format2(CARV(CurrentRow, ColumnIndex2), "###0.000")
                Naiyo(1 + J, 2) = format2(FCARV(CurrentRow, ColumnIndex2), "0.000")
                J = J + 1
                Naiyo(1 + J, 1) = "Tr"
                Naiyo(1 + J, 2) = format2(TransverseValues(CurrentRow, ColumnIndex2), "##0") & "(分)"
                Mojisize = 3.8#
                Itate = 4
                ' TATEP gives DrawTable the row counts of each band: 2 header rows, IFCARV data
                ' rows, 1 total row and 1 Tr row. Their sum equals the Ikosu value computed above.
                TATEP(1) = 2
                TATEP(2) = IFCARV(CurrentRow, ColumnIndex2)
                TATEP(3) = 1
                TATEP(4) = 1
                DrawTable(PageX1 + 12 + _columnOffset, 0, 0, Mojisize, 0, 0, False, Nothing)
                ' Only the tallest table in a side-by-side row moves CurrentValue down, so tables
                ' of different heights placed next to each other do not overlap the following
                ' content.
                If TATEMAX < TATEP(1) + TATEP(2) + TATEP(3) + TATEP(4) Then
                    TATEMAX = TATEP(1) + TATEP(2) + TATEP(3) + TATEP(4)
                End If
                CurrentValue = CurrentValue + TATEMAX

                Ikosu = 3
                INDCNT = 0
                INMCNT = 0
                ' Finds the next pond. If another column exists in this stage (up to J8) it is the
                ' same stage, next column, counted only within CrossSectionCount. Otherwise it is
                ' column 1 of the next stage, if there is one. A zero in either index means there
                ' is no next pond.
                If ColumnIndex2 + 1 <= J8 Then
                    INDCNT = CurrentRow
                    If ColumnIndex2 + 1 <= CrossSectionCount Then
                        INMCNT = ColumnIndex2 + 1
                    End If
                ElseIf CurrentRow + 1 <= MIKEDAN Then
                    INDCNT = CurrentRow + 1
                    INMCNT = 1
                End If
                IMORE = 0
                If INDCNT > 0 And INMCNT > 0 Then
                    ' The next table is marked to go beside this one only if the width still fits
                    ' and its sub-area count matches, which means both tables have the same
                    ' height.
                    If IyokoS >= Xfx2 - Xfx1 + 5.0! And IFCARV(CurrentRow, ColumnIndex2) = IFCARV(INDCNT, INMCNT) Then
                        IMORE = 1
                    End If
                End If

                ' Ikosu = 3 is the minimum space kept free. When the next table will not sit
                ' alongside and fewer than 3 lines remain before Igyosu, a page break is taken.
                If CurrentValue + Ikosu > Igyosu And IMORE = 0 Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -1
                End If
            End If

        End Sub


        ''' <summary>
        ''' Appends the rainfall-shape label from HD to the text already in ttl and prints the line.
        ''' Nothing is printed when ShapeCode is 0 or negative. For shape 4, the peak position CH (0
        ''' to 1) is appended with two decimals, for example 0.5 gives "0.50".
        ''' </summary>
        Public Sub SUB5(ByRef HD() As String)
            If ShapeCode(CurrentRow, ColumnIndex2) > 0 Then
                ttl = ttl & VB.Space(7) & HD(ShapeCode(CurrentRow, ColumnIndex2))
                If ShapeCode(CurrentRow, ColumnIndex2) = 4 Then
                    ttl = ttl & "{ピークの位置(0～1)=" & format2(CH(CurrentRow, ColumnIndex2), "0.00") & "}"
                End If
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            End If
        End Sub

        ''' <summary>
        ''' Appends the rainfall duration TK, in hours and in minutes, to ttl and prints it.
        ''' </summary>
        Public Sub SUB6(ByRef IJISEKI As Integer)
            If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                ' For shape 5, the duration in minutes is the record count times RPCHMOTO. For
                ' example, 36 records at 10 gives 360 minutes, which is shown as "6(時間)[360(分)]".
                ' The value is also returned through IJISEKI.
                IJISEKI = Counts(CurrentRow, ColumnIndex2) * RPCHMOTO(CurrentRow, ColumnIndex2)
                ttl = ttl & "   TK=" & format2(IJISEKI / 60, "#0") & _
                   "(時間)" & "[" & format2(IJISEKI, "####0") & "(分)]"
            Else
                ' For every other shape, the hours come from ElapsedHours and the minutes from
                ' TimeLimit.
                ttl = ttl & "   TK=" & format2(ElapsedHours(CurrentRow, ColumnIndex2), "#0") & _
                 "(時間)" & "[" & format2(TimeLimit, "####0") & "(分)]"
            End If
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End Sub


        ''' <summary>
        ''' Prints the rainfall intensity formulas for the pond and, unless ITKL is 2, its 24-, 48-,
        ''' 72- or longer-hour rainfall totals. When ShapeCode is 5, only the "○実績降雨" heading is
        ''' printed. IDMO, TLL and R24U are passed back to the caller.
        ''' </summary>
        Public Sub SUB7(ByRef IDMO As Integer, ByRef TLL As Single, ByRef IDCNTD As Integer, ByRef Pict As PictureBox, ByRef R24U As Double)
            If ShapeCode(CurrentRow, ColumnIndex2) <> 5 Then
                If KTAN(CurrentRow, ColumnIndex2) > 0.0# Then
                    ' IDMO is the boundary between formula 1 and formula 2. It is skipped when
                    ' KTAN is zero, so the value passed in is kept. With IRT = 60 and KTAN = 1,
                    ' IDMO is 60.
                    IDMO = IRT(CurrentRow, ColumnIndex2) / KTAN(CurrentRow, ColumnIndex2)
                End If
                If ITAN(CurrentRow, ColumnIndex2) = 1 Then
                    ' When ITAN is 1, range limits are printed as whole numbers; otherwise they
                    ' get three decimals.
                    JJ3 = "###0"
                Else
                    JJ3 = "##0.000"
                End If
                For IR1 As Integer = 1 To 3
                    ' And binds tighter than Or here. Sets are skipped either when IR is 1 and IR1
                    ' is 1 or 2, so only set 3 prints, or when IR is 2, IRT is not 9999, IRG is 2
                    ' and IR1 is 3, so set 3 is dropped.
                    If IR(CurrentRow, ColumnIndex2) = 1 And IR1 < 3 Or IR(CurrentRow, ColumnIndex2) = 2 And IRT(CurrentRow, ColumnIndex2) <> 9999 And IRG(CurrentRow, ColumnIndex2) = 2 And IR1 = 3 Then
                    Else
                        ' Loads the coefficients a, b, n and m of formula set IR1 into the shared
                        ' RA, RB, RN and RM variables.
                        If IR1 = 1 Then
                            RA = RA1(CurrentRow, ColumnIndex2)
                            RB = RB1(CurrentRow, ColumnIndex2)
                            RN = RN1(CurrentRow, ColumnIndex2)
                            RM = RM1(CurrentRow, ColumnIndex2)
                        End If
                        If IR1 = 2 Then
                            RA = RA2(CurrentRow, ColumnIndex2)
                            RB = RB2(CurrentRow, ColumnIndex2)
                            RN = RN2(CurrentRow, ColumnIndex2)
                            RM = RM2(CurrentRow, ColumnIndex2)
                        End If
                        If IR1 = 3 Then
                            RA = RA3(CurrentRow, ColumnIndex2)
                            RB = RB3(CurrentRow, ColumnIndex2)
                            RN = RN3(CurrentRow, ColumnIndex2)
                            RM = RM3(CurrentRow, ColumnIndex2)
                        End If
                        ' TLL is the upper time limit of the formulas: TimeLimit / KTAN for shape
                        ' 4 or when ITKL is 2, otherwise 1440 / KTAN. For example, KTAN = 1 gives
                        ' 1440 and KTAN = 60 gives 24. When KTAN is 0, TLL keeps its incoming
                        ' value.
                        If ShapeCode(CurrentRow, ColumnIndex2) = 4 Or ITKL(CurrentRow, ColumnIndex2) = 2 Then
                            If KTAN(CurrentRow, ColumnIndex2) > 0.0# Then
                                TLL = TimeLimit / KTAN(CurrentRow, ColumnIndex2)
                            End If
                        Else
                            If KTAN(CurrentRow, ColumnIndex2) > 0.0# Then
                                TLL = 1440.0! / KTAN(CurrentRow, ColumnIndex2)
                            End If
                        End If
                        ' For a two-formula case, set 3 is preceded by text explaining how it was
                        ' derived from formulas 1 and 2. The wording depends on how IRT compares
                        ' with the rounded TLL.
                        If IR(CurrentRow, ColumnIndex2) = 2 And IR1 = 3 Then
                            If (IRT(CurrentRow, ColumnIndex2) <> 9999 And IRG(CurrentRow, ColumnIndex2) = 1 Or IRT(CurrentRow, ColumnIndex2) = 9999) Then
                                Dim IDMO_CLONE As Integer = IRT(CurrentRow, ColumnIndex2)
                                If IDMO_CLONE < CInt(TLL) Then
                                    CurrentValue = CurrentValue + 1
                                    ttl = VB.Space(11 - JJJ) & "上記二式から降雨継続時間とそれに対応する式の降雨強度の値をプロットし"
                                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                ElseIf IDMO_CLONE = CInt(TLL) Then
                                    CurrentValue = CurrentValue + 1
                                    ttl = VB.Space(11 - JJJ) & "上記二式から降雨継続時間とそれに対応する２式の降雨強度平均値をプロットし"
                                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                ElseIf IDMO_CLONE = 9999 Then
                                    CurrentValue = CurrentValue + 1
                                    ttl = VB.Space(11 - JJJ) & "tiに対応する上記２式の単純平均値を降雨強度として使用する。"
                                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                    CurrentValue = CurrentValue + 1
                                    GoTo 560
                                End If
                                CurrentValue = CurrentValue + 1
                                ttl = VB.Space(11 - JJJ) & "その関係を最小二乗法を使って君島型の降雨強度式に近似させた。"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = VB.Space(11 - JJJ) & "以降、次式を使用する。"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                ' Same spacing rule as the block below, but this one adds one line
                                ' where that block adds two, and none where it adds one.
                                If MIKEDAN > 1 And IDCNTD < MIKEDAN Or MIKEDAN = 1 Then
                                    CurrentValue = CurrentValue + 1
                                ElseIf CurrentRow <> MIKEDAN And _rowsUsed = 1 Or _rowsUsed > 1 Then
                                Else
                                    CurrentValue = CurrentValue + 1
                                End If
                            End If
                        End If
                        ' Gap before the formula. Two lines are added for a single-stage run or
                        ' when IDCNTD is below MIKEDAN. One line is added when this is not the
                        ' final stage and _rowsUsed is 1, or when _rowsUsed is above 1. Two lines
                        ' are added otherwise.
                        If MIKEDAN > 1 And IDCNTD < MIKEDAN Or MIKEDAN = 1 Then
                            CurrentValue = CurrentValue + 2
                        ElseIf CurrentRow <> MIKEDAN And _rowsUsed = 1 Or _rowsUsed > 1 Then
                            CurrentValue = CurrentValue + 1
                        Else
                            CurrentValue = CurrentValue + 2
                        End If
                        ' Formulas 1 and 2 get a numbered "○降雨強度式" heading instead of a time
                        ' range. This happens when IR is 2 and either IRT is 9999, or IRT equals
                        ' TLL with IRG equal to 1.
                        If IR(CurrentRow, ColumnIndex2) = 2 And (IRT(CurrentRow, ColumnIndex2) <> 9999 And IRG(CurrentRow, ColumnIndex2) = 1 And IRT(CurrentRow, ColumnIndex2) = TLL Or IRT(CurrentRow, ColumnIndex2) = 9999) And IR1 <> 3 Then
                            RNM = CStr(RN) & "/" & CStr(RM)
                            ' The sign of b is printed as a separate "+" or "-" followed by |b|.
                            ' For example, RB = -0.5 is printed as "- " and then 0.5 formatted
                            ' with KOUUBS. Math.Sign of 0 is 0, so zero shows "+".
                            If Math.Sign(RB) >= 0 Then
                                FileNameKey = "+"
                            Else
                                FileNameKey = "-"
                            End If
                            RBDMY = Math.Abs(RB)
                            ' IkkSikiCount selects the formula form, with the exponent n/m written
                            ' after ^^. Form 0 is a / (ti^(n/m) ± b), form 1 is a / (ti ±
                            ' b)^(n/m), and form 2 is a / (√ti ± b)^(n/m), drawn through
                            ' DrawRadicalFraction.
                            Select Case IkkSikiCount
                                Case 0
                                    _formulaLabel = VB.Space(9 - JJJ) & "○降雨強度式" & Microsoft.VisualBasic.Format(CStr(IR1), "0") & "  ri＝"
                                    _valueLabel = format2(RA, "#####0.000")
                                    _formulaTail = "ti" & "^^" & RNM & " " & FileNameKey & " " & format2(RBDMY, KOUUBS)
                                    DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                    ' YYY1 keeps the formula's y position so the return-period
                                    ' label below is printed on the same line.
                                    YYY1 = PageY1 + CurrentValue * 5
                                Case 1
                                    _formulaLabel = VB.Space(9 - JJJ) & "○降雨強度式" & Microsoft.VisualBasic.Format(CStr(IR1), "0") & "  ri＝"
                                    _valueLabel = format2(RA, "#####0.000")
                                    _formulaTail = "(" & "ti " & FileNameKey & " " & format2(RBDMY, KOUUBS) & ")" & "^^" & RNM
                                    DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                    YYY1 = PageY1 + CurrentValue * 5
                                Case 2
                                    _formulaLabel = VB.Space(9 - JJJ) & "○降雨強度式" & Microsoft.VisualBasic.Format(CStr(IR1), "0") & "  ri＝"
                                    _valueLabel = "("
                                    _formulaTail = "ti"
                                    FormulaExtra1 = ""
                                    FormulaExtra2 = ""
                                    FooterText = ""
                                    FormulaExponent = FileNameKey & " " & format2(RBDMY, KOUUBS) & ")" & "^^" & RNM
                                    FormulaCoefficient = format2(RA, "#####0.000")
                                    FormulaExtra4 = ""
                                    DrawRadicalFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                            End Select
                            ' Return period, shown as 1/IKANEN years.
                            ttl = "(確率年 1/" & format2(IKANEN(CurrentRow, ColumnIndex2), "##0)")
                            PrnText(XXX1, YYY1, 0, ttl, 0, 4, 0)
                        Else
                            _formulaLabel = VB.Space(9 - JJJ) & "○降雨継続時間 "
                            ' Time range in which this formula applies. Formula 1 covers 0 to
                            ' IDMO, formula 2 covers IDMO to TLL, and formula 3 covers 0 to TLL.
                            ' With IDMO = 60 and TLL = 1440, formula 2 reads "60＜ti(...)≦1440のとき".
                            Select Case IR1
                                Case 1
                                    _formulaLabel = _formulaLabel & " 0≦ti(" & TT(CurrentRow, ColumnIndex2) & ")≦" & format2(IDMO, JJ3) & "のとき"
                                Case 2
                                    _formulaLabel = _formulaLabel & format2(IDMO, JJ3) & "＜ti(" & TT(CurrentRow, ColumnIndex2) & ")≦" & format2(TLL, JJ3) & "のとき"
                                Case 3
                                    _formulaLabel = _formulaLabel & " 0≦ti(" & TT(CurrentRow, ColumnIndex2) & ")≦" & format2(TLL, JJ3) & "のとき"
                            End Select
                            ' When IyoshiTY is 1, the range goes on its own line. The formula is
                            ' then drawn two lines lower, indented by 26 spaces instead of
                            ' following the range text.
                            If IyoshiTY = 1 Then
                                ttl = _formulaLabel
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 2
                                _formulaLabel = VB.Space(26)
                            End If
                            RNM = CStr(RN) & "/" & CStr(RM)
                            If Math.Sign(RB) >= 0 Then
                                FileNameKey = "+"
                            Else
                                FileNameKey = "-"
                            End If

                            RBDMY = Math.Abs(RB)

                            Select Case IkkSikiCount
                                Case 0
                                    _formulaLabel = _formulaLabel & " ri＝"
                                    _valueLabel = format2(RA, "#####0.000")
                                    _formulaTail = "ti" & "^^" & RNM & " " & FileNameKey & " " & format2(RBDMY, KOUUBS)
                                    DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                    YYY1 = PageY1 + CurrentValue * 5
                                Case 1
                                    _formulaLabel = _formulaLabel & " ri＝"
                                    _valueLabel = format2(RA, "#####0.000")
                                    _formulaTail = "(" & "ti " & FileNameKey & " " & format2(RBDMY, KOUUBS) & ")" & "^^" & RNM
                                    DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                    YYY1 = PageY1 + CurrentValue * 5
                                Case 2
                                    _formulaLabel = _formulaLabel & " ri＝"
                                    _valueLabel = "("
                                    _formulaTail = "ti"
                                    FormulaExtra1 = ""
                                    FormulaExtra2 = ""
                                    FooterText = ""
                                    FormulaExponent = FileNameKey & " " & format2(RBDMY, KOUUBS) & ")" & "^^" & RNM
                                    FormulaCoefficient = format2(RA, "#####0.000")
                                    FormulaExtra4 = ""
                                    DrawRadicalFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                            End Select
                            ttl = "(確率年 1/" & format2(IKANEN(CurrentRow, ColumnIndex2), "##0)")
                            PrnText(XXX1, YYY1, 0, ttl, 0, 4, 0)
                        End If
                        ' Six lines are reserved before the next formula set.
                        Ikosu = 6
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = -1
                        ' Spacing after a page check. Every case adds one line except IR = 1 with
                        ' a non-final stage on one row or more than one row used, which adds none.
                        If MIKEDAN > 1 And IDCNTD < MIKEDAN Or MIKEDAN = 1 Then
                            CurrentValue = CurrentValue + 1
                        ElseIf IR(CurrentRow, ColumnIndex2) = 1 And (CurrentRow <> MIKEDAN And _rowsUsed = 1 Or _rowsUsed > 1) Then
                        ElseIf IR(CurrentRow, ColumnIndex2) = 2 And IR1 <> 3 And (CurrentRow <> MIKEDAN And _rowsUsed = 1 Or _rowsUsed > 1) Then
                            CurrentValue = CurrentValue + 1
                        Else
                            CurrentValue = CurrentValue + 1
                        End If
                    End If
560:
                Next
                ' Multi-day rainfall totals are printed only when ITKL is not 2. The space
                ' reserved grows with the duration: 2 lines up to 48 hours, 3 up to 72, and 4
                ' above that.
                If ITKL(CurrentRow, ColumnIndex2) <> 2 Then
                    If ElapsedHours(CurrentRow, ColumnIndex2) <= 48.0# Then
                        Ikosu = 2
                    ElseIf ElapsedHours(CurrentRow, ColumnIndex2) <= 72.0# Then
                        Ikosu = 3
                    Else
                        Ikosu = 4
                    End If
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -1
                    If ElapsedHours(CurrentRow, ColumnIndex2) >= 48.0# Then
                        Select Case IkkSikiCount
                            Case 0
                                ' R24 is the intensity from formula set 1 at ti = 1440, times 24,
                                ' rounded half up with Int(x + 0.5). In form 1 with a = 1000, b =
                                ' 20 and n/m = 1/2, √1460 ≈ 38.21, so 1000 / 38.21 ≈ 26.17, times
                                ' 24 ≈ 628.1, which gives 628.
                                R24U = Int(RA1(CurrentRow, ColumnIndex2) / (1440 ^ (RN1(CurrentRow, ColumnIndex2) / RM1(CurrentRow, ColumnIndex2)) + RB1(CurrentRow, ColumnIndex2)) * 24 + 0.5)
                            Case 1
                                R24U = Int(RA1(CurrentRow, ColumnIndex2) / (1440 + RB1(CurrentRow, ColumnIndex2)) ^ (RN1(CurrentRow, ColumnIndex2) / RM1(CurrentRow, ColumnIndex2)) * 24 + 0.5)
                            Case 2
                                R24U = Int(RA1(CurrentRow, ColumnIndex2) / (Math.Sqrt(1440) + RB1(CurrentRow, ColumnIndex2)) ^ (RN1(CurrentRow, ColumnIndex2) / RM1(CurrentRow, ColumnIndex2)) * 24 + 0.5)
                        End Select
                        CurrentValue = CurrentValue + 1
                        ttl = VB.Space(9 - JJJ) & "　◇24時間雨量　　 R24=" & format2(R24U, "###0.000") & "(mm)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = VB.Space(9 - JJJ) & "　◇48時間雨量　　 R48=" & format2(R48(CurrentRow, ColumnIndex2), "###0.000") & "(mm)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    End If
                    If ElapsedHours(CurrentRow, ColumnIndex2) >= 72.0# Then
                        CurrentValue = CurrentValue + 1
                        ttl = VB.Space(9 - JJJ) & "　◇72時間雨量　　 R72=" & format2(R72(CurrentRow, ColumnIndex2), "###0.000") & "(mm)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    End If
                    If ElapsedHours(CurrentRow, ColumnIndex2) > 72.0# Then
                        ' Str puts a leading space before a non-negative number, so Mid from
                        ' position 2 takes up to three characters. For example, 96 becomes "96"
                        ' and 120.5 becomes "120", giving labels such as "R96". FileNameKey is
                        ' reused here only as scratch text.
                        FileNameKey = Mid(Str(ElapsedHours(CurrentRow, ColumnIndex2)), 2, 3)
                        BestYearText = "R" & FileNameKey
                        CurrentValue = CurrentValue + 1
                        ttl = VB.Space(9 - JJJ) & "　◇" & FileNameKey & "時間雨量　　 " & BestYearText & "=" & format2(R72O(CurrentRow, ColumnIndex2), "###0.000") & "(mm)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    End If
                    ' Leaves a blank line after the totals block whenever one was printed.
                    If ElapsedHours(CurrentRow, ColumnIndex2) >= 48.0# Then
                        CurrentValue = CurrentValue + 1
                    End If
                End If
                ' Four lines are reserved for whatever follows the formulas.
                Ikosu = 4
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -1
            Else
                ' For shape 5, only the heading for recorded rainfall is printed, with no formulas
                ' or totals.
                CurrentValue = CurrentValue + 1
                ttl = VB.Space(9) & "○実績降雨"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            End If
        End Sub

        ''' <summary>
        ''' Fills the two header lines of the flow table in Naiyo rows 2 and 3, using the same
        ''' layout as the catchment table: No, time in minutes and outflow Qi in m3/s. Data rows are
        ''' expected from row 4.
        ''' </summary>
        Public Sub SetFlowTableHeaders()
            Naiyo(2, 1) = "  No  "
            Naiyo(2, 2) = " 時　刻 "
            Naiyo(2, 3) = "流 出 量"
            Naiyo(3, 1) = ""
            Naiyo(3, 2) = "(分)"
            Naiyo(3, 3) = "Qi(m3/s)"
        End Sub
    End Module
End Namespace
