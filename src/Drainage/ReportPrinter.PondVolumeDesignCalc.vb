Option Strict Off
Option Explicit On

Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Pict is passed only to DrawFraction, DrawRadicalFraction and PKANBNSUBA; PrnText, PrnTani
    ''' and DrawTable are not given it. The routine either returns early after printing a
    ''' zero-volume result, or ends with the page flushed by PRPAGE(1) and, depending on SICSIN and
    ''' SITV, a new page started before PKANBNSUBA runs.
    ''' </summary>
    Public Sub PKchotandoku2(ByVal Pict As Control)
        '------------------------------------------------------------------------------------

        Dim rcMode As Integer
        ' KK is reused: first for each facility's rounded rc·Ai, later for the absolute value of
        ' RbBase, so that the sign of b can be printed as its own " +" or " -" text.
        Dim KK As Double
        ' AR1 holds a·f1 (RaBase·FcaFirst) for the derivative line under KanShizuokaCount 1; AR3
        ' holds -SA2, the negated linear coefficient used at the front of the quadratic-formula
        ' numerator.
        Dim AR1, AR3 As Double
        ' Time printed as the solved t: X4DDDMY when SIMMT is 1, otherwise
        ' SectionX44Values(SIMAX).
        Dim adoptTime As Double
        ' Character size for the substituted Vi lines under KanShizuokaCount 1: 3.6 when IyoshiTY
        ' is 1, otherwise 4.
        Dim SWID As Single
        ' Layout mode used throughout in place of SICSIN; it equals SICSIN except for the two
        ' remapped cases tested next.
        Dim ISICSIN As Integer
        Dim I As Integer

        ' VB's And binds tighter than Or, so this reads (SICSIN 5 with SMENSEKI 0) or (SICSIN 4
        ' with SVC1 and SQCSS both 0). Either case is printed as mode 1, so no infiltration
        ' section is drawn; for example SICSIN 4 with SVC1 = 0 and SQCSS = 0 gets the mode 1
        ' heading and skips the mode 4 heading. As a result, mode 5 is only reached with a nonzero
        ' SMENSEKI.
        If SICSIN = 5 And SMENSEKI = 0 Or SICSIN = 4 And SVC1 = 0 And SQCSS = 0 Then
            ISICSIN = 1
        Else
            ISICSIN = SICSIN
        End If

        ' IPG is the section number printed in front of each heading; it starts at 1 and goes up
        ' after each section that ends its page.
        IPG = 0
        IPG = IPG + 1
        CurrentValue = 0
        ' PRZERO is called before Naiyo is filled, here and again between the two tables of the
        ' IyoshiTY 1 layout.
        Call PRZERO()

        ' Mode 5 section: one facility table with rc per facility and rc·Ai, then rcc =
        ' Σ(rc·Ai)/Σ(Ai) and Fc = rcc·Σ(Ai)/A with numbers, a symbol legend, and a page break.
        If ISICSIN = 5 Then
            ttl = format2(IPG, "0") & ". 併用浸透施設の諸元"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1

            ' Naiyo rows 2 and 3 are the two header rows; column 5 holds rc = fc·L/10^4/Ai and
            ' column 6 its product with Ai.
            Naiyo(2, 1) = "    浸透施設名    "
            Naiyo(2, 2) = "  集水面積 "
            Naiyo(2, 3) = " 単位設計浸透量 "
            Naiyo(2, 4) = "  設置量  "
            Naiyo(2, 5) = "rc=fc･L/10**4/Ai"
            Naiyo(2, 6) = "   rc･Ai   "

            Naiyo(3, 2) = "Ai(ha)"
            Naiyo(3, 3) = "fc(ι/hr･m)"
            Naiyo(3, 4) = "L(m)"
            Naiyo(3, 5) = "(mm/hr)"

            IPTR = 0

            For I = 1 To SIKESU
                ' rc·Ai rounded half up to three decimals for non-negative values: EntryRcc 2.5
                ' and SMENSEKIS 0.1234 give 0.3085, ×1000 + 0.5 = 309, Int then /1000 = 0.309. Int
                ' floors, so negative products round differently.
                KK = Int(EntryRcc(I) * SMENSEKIS(I) * 1000# + 0.5) / 1000
                Naiyo(1 + I + 2, 1) = SIKEMEI(I)
                Naiyo(1 + I + 2, 2) = format2(SMENSEKIS(I), "####0.000")
                Naiyo(1 + I + 2, 3) = format2(EntryVcc(I), "##########0.000")
                Naiyo(1 + I + 2, 4) = format2(DischargeCoefficients(I), "####0.000")
                Naiyo(1 + I + 2, 5) = format2(EntryRcc(I), "####0.000")
                Naiyo(1 + I + 2, 6) = format2(KK, "####0.000")
                ' IPTR counts the facility rows written; it is not read in this routine.
                IPTR = IPTR + 1
            Next I

            ' The totals row sits directly under the last facility (row SIKESU + 4). Its figures
            ' are SMENSEKI, SQCSS and SVC1 as held, not sums of the rounded cells above, so a
            ' column can differ from its total in the last digit.
            Naiyo(1 + SIKESU + 3, 1) = "計"
            Naiyo(1 + SIKESU + 3, 2) = "Σ(Ai)=" & format2(SMENSEKI, "####0.000")
            Naiyo(1 + SIKESU + 3, 4) = "Σ(L)=" & format2(SQCSS, "####0.000")
            Naiyo(1 + SIKESU + 3, 6) = "Σ(rc･Ai)=" & format2(SVC1, "####0.000")

            ' DrawTable receives no table data as arguments; it depends on Naiyo, Mojisize, Itate
            ' and TATEP being set before the call.
            Mojisize = 4
            Itate = 2
            ' TATEP lists the row count of each band and Itate how many bands are used: two header
            ' rows, then SIKESU facility rows and the total row here.
            TATEP(1) = 2
            ' With SIKESU 3 the second band is 4 rows: three facilities plus the totals row.
            TATEP(2) = SIKESU + 1

            ' The table is drawn 4 units right of the page margin. Its vertical position is not
            ' passed here, so the CurrentValue advance after it is what keeps later text clear of
            ' it.
            Call DrawTable(PageX1 + 4, 0, 0, Mojisize, 0, 0, False, Nothing)
            ' Skips the rows the table used, for example 2 + (3 + 1) = 6 rows for three
            ' facilities.
            CurrentValue = CurrentValue + TATEP(1) + TATEP(2)

            ' SVVV is rcc rounded half up to three decimals, e.g. SVC1 1.5 over SMENSEKI 0.7 =
            ' 2.142857 → 2142.857 + 0.5 → 2143 → 2.143. When SMENSEKI is not positive the previous
            ' SVVV is printed unchanged and no division by zero happens.
            If SMENSEKI > 0 Then
                SVVV = Int(SVC1 / SMENSEKI * 1000# + 0.5) / 1000
            End If
            CurrentValue = CurrentValue + 2
            ' Symbolic fraction rcc = Σ(rc·Ai)/Σ(Ai), drawn at PageX1; the numeric fraction and
            ' the result are then placed at XXX1, which each call reads after the previous draw,
            ' so the three pieces share one row.
            _formulaLabel = Space(3) + "rcc="
            _valueLabel = "Σ(rc･Ai)"
            _formulaTail = "Σ(Ai)"
            Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
            _formulaLabel = " = "
            _valueLabel = format2(SVC1, "####0.000")
            _formulaTail = format2(SMENSEKI, "####0.000")
            Call DrawFraction(Pict, XXX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

            ' The result shown is the rounded SVVV, so it can differ in the last digit from
            ' SVC1/SMENSEKI worked out from the figures printed on the left.
            ttl = " = " & format2(SVVV, "####0.000") & " (mm/hr)"
            Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 2

            ttl = Space(2) & "従って、池の流域面積に対する平均浸透強度Fc(mm/hr)は、"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 2
            _formulaLabel = Space(3) + "Fc=rcc･"
            _valueLabel = "Σ(Ai)"
            _formulaTail = "A"
            Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

            ' Fc numeric line: SVVV × SMENSEKI / ScaBase, followed by SFC as already held; SFC is
            ' not recomputed here.
            _formulaLabel = " = " & format2(SVVV, "####0.000") & "×"
            _valueLabel = format2(SMENSEKI, "####0.000")
            _formulaTail = format2(ScaBase, "####0.000")
            Call DrawFraction(Pict, XXX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
            ttl = " = " & format2(SFC, "####0.000") & " (mm/hr)"
            Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 2

            ' Symbol legend, one row per entry, indented by ten spaces under the formulas.
            ttl = Space(10) & "Ai :個々の浸透施設の集水面積(ha)"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(10) & "fc :Ai内の浸透施設の単位設計浸透量(ι/hr･m)"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(10) & "L  :Aiに対する浸透施設の設置量(m)"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(10) & "rc :Ai内の浸透施設の単位面積当り計画浸透強度(mm/hr)"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(10) & "rcc:浸透施設への総集水面積に対する平均浸透強度(mm/hr)"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(10) & "Fc :池の流域面積に対する平均浸透強度(mm/hr)"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

            ' Ends the mode 5 page. The reset to -1 makes the one-row advance in the mode 5
            ' heading case land the next heading on row 0 of the new page.
            Call PRPAGE(1)
            PrintNewPage()

            CurrentValue = -1
            IPG = IPG + 1
        End If

        '要約表作成に必要なFC等計算結果はすべて計算済みなので
        '次ページの処理に入ります
        '-------------------------------------------

        If ISICSIN = 3 And SICSIN2 = 1 Then
            ' Mode 3 with SICSIN2 1: facility table with unit rates Qi and counts Ni for basins,
            ' trenches and pavements, their design volumes Qi×Ni, then rcc and Fc. The heading
            ' prints at the current row, which is 0 when mode 5 did not run first.
            ttl = format2(IPG, "0") & ". 併用浸透施設の諸元"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 2

            ttl = "(1) 浸透処理区域の諸元"
            Call PrnText((PageX1 + 4), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1

            ' IyoshiTY 1 splits the facility data into two narrower tables (rates and counts, then
            ' Qi×Ni); otherwise a single four-column table holds both.
            If IyoshiTY = 1 Then
                Naiyo(2, 1) = "    浸透施設名    "
                Naiyo(2, 2) = "  面積  "
                Naiyo(2, 3) = "         単位設計浸透量(Qi)と設置数量(Ni)         "

                Naiyo(3, 2) = "Ai(m2)"
                ' Row 4 carries the unit line under the three kind names, so there are three
                ' header rows in this layout, as opposed to two in mode 5.
                Naiyo(3, 3) = "浸透ます     浸透ﾄﾚﾝﾁ等     浸透舗装等"

                Naiyo(4, 3) = "  (m3/hr･個)  (個) (m3/hr･m)   (m) (m3/hr･m2)   (m2)"
                For I = 1 To SIKESU
                    ' A facility with zero area, or with zero rate for all three kinds, is not
                    ' written by this loop. TATEP(2) still reserves SIKESU rows, so its row I + 4
                    ' stays as Naiyo held it.
                    If (SMENSEKIS(I) = 0) Or (EntryVcc1(I) = 0 And EntryVcc2(I) = 0 And VelocityCoefficients3(I) = 0) Then
                    Else
                        Naiyo(1 + I + 3, 1) = SIKEMEI(I)
                        Naiyo(1 + I + 3, 2) = format2(SMENSEKIS(I), "#######0")
                        ' One cell holds six figures: each kind's unit rate (three decimals)
                        ' followed by its count (integer). The trailing spaces in the format
                        ' strings separate the figures so they fall under the row 3 and row 4
                        ' headers.
                        Naiyo(1 + I + 3, 3) = format2(EntryVcc1(I), "###0.000 ") & format2(DischargeCoefficients1(I), "####0 ") & format2(EntryVcc2(I), "###0.000 ") & format2(DischargeCoefficients2(I), "####0 ") & format2(VelocityCoefficients3(I), "###0.000 ") & format2(DischargeCoefficients3(I), "####0 ")
                    End If
                Next I
                Naiyo(1 + SIKESU + 4, 1) = "計"
                ' Totals row SIKESU + 5 shows SMENSEKI1 as whole square metres; TATEP(3) = 1 is
                ' this row.
                Naiyo(1 + SIKESU + 4, 2) = format2(SMENSEKI1, "#######0")
                Mojisize = 4
                Itate = 3
                ' Three bands: header rows 2 to 4, SIKESU facility rows, then the totals row.
                TATEP(1) = 3
                TATEP(2) = SIKESU
                TATEP(3) = 1
                Call DrawTable(PageX1 + 6, 0, 0, Mojisize, 0, 0, False, Nothing)
                ' PRZERO is called after the first table is drawn and before the Qi×Ni table is
                ' filled into the same Naiyo rows.
                Call PRZERO()
                CurrentValue = CurrentValue + TATEP(1) + TATEP(2) + TATEP(3)
                ' One blank row separates the two tables.
                CurrentValue = CurrentValue + 1

                Naiyo(2, 1) = "    　　　　　    "
                Naiyo(2, 2) = "              設計浸透量(Qi×Ni)             "

                Naiyo(3, 1) = "浸透施設名"
                Naiyo(3, 2) = "浸透ます  浸透ﾄﾚﾝﾁ等 浸透舗装等　　 計"
                Naiyo(4, 2) = "  (m3/hr)    (m3/hr)     (m3/hr)    (m3/hr)"

                For I = 1 To SIKESU
                    ' Unlike the first table, every facility row 1 to SIKESU is filled here,
                    ' including facilities skipped above. Each cell holds Qi×Ni for the three
                    ' kinds followed by the value printed under the total heading.
                    Naiyo(1 + I + 3, 2) = format2(ResistanceCoefficients1(I), "#####0.000 ") & format2(ResistanceCoefficients2(I), "#####0.000 ") & format2(ResistanceCoefficients3(I), "#####0.000 ") & format2(ResistanceCoefficients4(I), "#####0.000")
                Next I

                Naiyo(1 + SIKESU + 4, 1) = "計"
                ' Column totals SRCCS1 to SRCCS3 and the overall SRCCS as held, not summed here.
                Naiyo(1 + SIKESU + 4, 2) = format2(SRCCS1, "#####0.000 ") & format2(SRCCS2, "#####0.000 ") & format2(SRCCS3, "#####0.000 ") & format2(SRCCS, "#####0.000")

                Mojisize = 4
                Itate = 3
                TATEP(1) = 3
                TATEP(2) = SIKESU
                TATEP(3) = 1
                Call DrawTable(PageX1 + 6, 0, 0, Mojisize, 0, 0, False, Nothing)
                CurrentValue = CurrentValue + TATEP(1) + TATEP(2) + TATEP(3)
            Else
                ' Single-table layout: areas, rates and counts in column 3, and Qi×Ni in column 4
                ' on the same row.
                Naiyo(2, 1) = "    浸透施設名    "
                Naiyo(2, 2) = "  面積  "
                Naiyo(2, 3) = "         単位設計浸透量(Qi)と設置数量(Ni)         "
                Naiyo(2, 4) = "              設計浸透量(Qi×Ni)             "

                Naiyo(3, 2) = "Ai(m2)"
                Naiyo(3, 3) = "浸透ます     浸透ﾄﾚﾝﾁ等     浸透舗装等"
                Naiyo(3, 4) = "浸透ます  浸透ﾄﾚﾝﾁ等 浸透舗装等　　 計"

                Naiyo(4, 3) = "  (m3/hr･個)  (個) (m3/hr･m)   (m) (m3/hr･m2)   (m2)"
                Naiyo(4, 4) = "  (m3/hr)    (m3/hr)     (m3/hr)    (m3/hr)"

                For I = 1 To SIKESU
                    ' Same skip rule as the two-table layout: a facility with zero area or no rate
                    ' of any kind gets neither its specification cells nor its Qi×Ni cell.
                    If (SMENSEKIS(I) = 0) Or (EntryVcc1(I) = 0 And EntryVcc2(I) = 0 And VelocityCoefficients3(I) = 0) Then
                    Else

                        Naiyo(1 + I + 3, 1) = SIKEMEI(I)
                        Naiyo(1 + I + 3, 2) = format2(SMENSEKIS(I), "#######0")
                        Naiyo(1 + I + 3, 3) = format2(EntryVcc1(I), "###0.000 ") & format2(DischargeCoefficients1(I), "####0 ") & format2(EntryVcc2(I), "###0.000 ") & format2(DischargeCoefficients2(I), "####0 ") & format2(VelocityCoefficients3(I), "###0.000 ") & format2(DischargeCoefficients3(I), "####0 ")
                        Naiyo(1 + I + 3, 4) = format2(ResistanceCoefficients1(I), "#####0.000 ") & format2(ResistanceCoefficients2(I), "#####0.000 ") & format2(ResistanceCoefficients3(I), "#####0.000 ") & format2(ResistanceCoefficients4(I), "#####0.000")
                    End If
                Next I
                Naiyo(1 + SIKESU + 4, 1) = "計"
                Naiyo(1 + SIKESU + 4, 2) = format2(SMENSEKI1, "#######0")
                ' Totals row: area total in column 2 and the four volume totals in column 4.
                Naiyo(1 + SIKESU + 4, 4) = format2(SRCCS1, "#####0.000 ") & format2(SRCCS2, "#####0.000 ") & format2(SRCCS3, "#####0.000 ") & format2(SRCCS, "#####0.000")

                Mojisize = 4
                Itate = 3
                TATEP(1) = 3
                TATEP(2) = SIKESU
                TATEP(3) = 1
                Call DrawTable(PageX1 + 6, 0, 0, Mojisize, 0, 0, False, Nothing)
                CurrentValue = CurrentValue + TATEP(1) + TATEP(2) + TATEP(3)
            End If
            '---------

            CurrentValue = CurrentValue + 2
            ' rcc here is Σ(Qi·Ni)×1000 over the area; m3/hr × 1000 / m2 gives mm/hr, e.g. 2 m3/hr
            ' over 1000 m2 = 2 mm/hr.
            _formulaLabel = Space(3) + "rcc= "
            _valueLabel = "Σ(Qi･Ni)×1000"
            ' FcCalcMethod 0 divides by Σ(Ai); FcCalcMethod 1 by ft·Σ(Ai).
            Select Case FcCalcMethod
                Case 0
                    _formulaTail = "Σ(Ai)"
                Case 1 '流出係数法、流出率法の場合
                    _formulaTail = "ft･Σ(Ai)"
            End Select

            Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
            _formulaLabel = " = "
            ' Numeric form: SVC1 ×1000 over SMENSEKI (whole m2) or over FcaValue × SMENSEKI (one
            ' decimal). The result printed is SVVV as held; this branch does not recompute it.
            _valueLabel = format2(SVC1, "#####0.000") & "×1000"

            Select Case FcCalcMethod
                Case 0
                    _formulaTail = format2(SMENSEKI, "#######0")
                Case 1 '流出係数法、流出率法の場合
                    _formulaTail = format2(FcaValue * SMENSEKI, "#######0.0")
            End Select
            Call DrawFraction(Pict, XXX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

            ttl = " = " & format2(SVVV, "####0.000") & " (mm/hr)"
            Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 2

            ttl = Space(2) & "従って、池の流域面積に対する平均浸透強度Fc(mm/hr)は、"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 2
            _formulaLabel = Space(4) + "Fc= rcc× "
            _valueLabel = "Σ(Ai)"
            _formulaTail = "A"

            Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
            _formulaLabel = " = " & format2(SVVV, "#####0.000") & "×"
            ' SMENSEKI is in m2 in this mode (it is printed as Ai(m2) in the table), so it is
            ' divided by 10000 to give hectares for Fc: 25000 becomes 2.5000.
            _valueLabel = format2(SMENSEKI / 10000, "####0.0000")
            _formulaTail = format2(ScaBase, "####0.000")
            Call DrawFraction(Pict, XXX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
            ' SFC is printed as held; the product on the left is not recalculated.
            ttl = " = " & format2(SFC, "#####0.000") & " (mm/hr)"
            Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 2

            ttl = Space(10) & "Ai :個々の浸透施設の集水面積(ha)"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1

            ttl = Space(10) & "Qi :Ai内の浸透施設の単位設計浸透量(m3/hr･個,m3/hr･ｍ,m3/hr･㎡)"
            Call PrnTani((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(10) & "Ni :Aiに対する浸透施設の設置量"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(10) & "rcc:浸透施設への総集水面積に対する平均浸透強度(mm/hr)"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(10) & "Fc :池の流域面積に対する平均浸透強度(mm/hr)"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1

            ttl = Space(10) & "A  :流域面積(ha)"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            '流出係数法、流出率法の場合
            If FcCalcMethod = 1 Then
                CurrentValue = CurrentValue + 1
                ttl = Space(10) & "ft :流出率（暫定基準：流出係数）ft=" & format2(FcaValue, "0.000")
                Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                Call PRPAGE(1)
                PrintNewPage()

                CurrentValue = -1
            Else
                Call PRPAGE(1)
                PrintNewPage()

                CurrentValue = -1
            End If

            ' The combination table page is finished, so the next heading is numbered one higher.
            IPG = IPG + 1
        End If

        ' RNM is the exponent text n/m and RMN its reciprocal m/n, used later to raise X back to
        ' t. For example, RnBase 3 and RmBase 4 give "3/4" and "4/3".
        RNM = CStr(RnBase) & "/" & CStr(RmBase)
        IRNM = LenMbcs(RNM)
        RMN = CStr(RmBase) & "/" & CStr(RnBase)

        ' The heading depends on the mode. Mode 3 without SICSIN2 1 prints no heading and keeps
        ' the same row. Modes 3 and 5 drop one row first so the heading sits below the previous
        ' page top.
        Select Case ISICSIN
            Case 1
                ttl = format2(IPG, "0") & ". 調節池の必要調節容量の計算"
                Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

            Case 4
                ttl = format2(IPG, "0") & ". 調節池単独での必要調節容量の計算"
                Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

            Case 3
                If SICSIN2 = 1 Then
                    CurrentValue = CurrentValue + 1
                    ttl = format2(IPG, "0") & ". 貯留・浸透施設との併用計算(浸透施設を併用)"
                    Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                End If

            Case 5
                CurrentValue = CurrentValue + 1
                ttl = format2(IPG, "0") & ". 貯留・浸透施設との併用計算(浸透施設を併用)"
                Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

        End Select
        CurrentValue = CurrentValue + 1

        ' FileNameKey and _columnIndex are used here as scratch. "-Fc" is inserted after rc/Z in
        ' formula (1) for infiltration modes. _columnIndex, which is handed to format2 together
        ' with the dotted leader, is 3 exactly when those three characters are absent. Both names
        ' are reused later for the legend column and the split legend text.
        If (ISICSIN = 3 And SICSIN2 = 1) Or ISICSIN = 5 Then
            FileNameKey = "-Fc"
            _columnIndex = 0
        Else
            FileNameKey = ""
            _columnIndex = 3
        End If

        '流下能力による決定
        Select Case KanShizuokaCount
            Case 0
                Select Case SITAN
                    Case 1
                        CurrentValue = CurrentValue + 1
                        ttl = Space(2) & "Vi=(ri-rc/Z" & FileNameKey & ")･60･ti･ft･A/360" & Space(2) & format2(_columnIndex, "･") & "･･････(1)"
                        Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                    Case 2
                        CurrentValue = CurrentValue + 1
                        ttl = Space(2) & "Vi=(ri-rc/Z" & FileNameKey & ")･60･ti･ft･A/360･60 " & format2(_columnIndex, "･") & "････(1)"
                        Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                End Select
            Case 1
                Select Case SITAN
                    Case 1
                        CurrentValue = CurrentValue + 1
                        ttl = Space(2) & "Vi=(ri･f1-rc･f2/Z" & FileNameKey & ")･2･ti･60･A/360 " & format2(_columnIndex, "･") & "･･(1)"
                        Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                    Case 2
                        CurrentValue = CurrentValue + 1
                        ttl = Space(2) & "Vi=(ri･f1-rc･f2/Z" & FileNameKey & ")･2･ti･60･A/360･60" & format2(_columnIndex, "･") & "(1)"
                        Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                End Select
        End Select

        '------------------------------------------
        CurrentValue = CurrentValue + 2
        ' Formula (2) for ri. ExtraCountA 0 gives a/(ti^(n/m) + b). ExtraCountA 1 under
        ' KanShizuokaCount 0 gives a/(ti + b)^(n/m); under KanShizuokaCount 1 it falls back to the
        ' first form. ExtraCountA 2 uses the radical drawing.
        Select Case ExtraCountA
            Case 0, 1
                _formulaLabel = Space(3) + "ri= "
                _valueLabel = "a"
                If KanShizuokaCount = 0 And ExtraCountA = 1 Then
                    _formulaTail = "(ti + b)**n/m"
                Else
                    _formulaTail = "ti**n/m + b"

                End If

                Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

                If KanShizuokaCount = 0 And ExtraCountA = 1 Then
                    ttl = "  ･･････････････････(2)"
                Else
                    ttl = "  ････････････････････(2)"
                End If
                Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

            Case 2
                _formulaLabel = Space(3) + "ri= "
                _valueLabel = "("
                _formulaTail = "ti"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = "+ b)**n/m"
                FormulaCoefficient = "a"
                FormulaExtra4 = ""
                ' The radical form is placed from PageX1. The "(2)" leader that follows uses XXX1
                ' and YYY1 as this call leaves them, and the form takes one extra row.
                Call DrawRadicalFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)

                ttl = "  ･･･････････････(2)"
                Call PrnText(XXX1, YYY1, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
        End Select

        CurrentValue = CurrentValue + 1

        ' Formula (3), rc = 360·Qc/(ft·A), is shown only when rcMode is 0; in the other case rc
        ' later appears as a plain value.
        If rcMode = 0 Then
            CurrentValue = CurrentValue + 1
            _formulaLabel = Space(3) + "rc= "
            _valueLabel = "360･Qc"
            _formulaTail = "ft･A"
            Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
            ttl = "  ･･･････････････････････(3)"
            Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
        End If
        ' Legend column: _columnIndex now counts its rows from PageY1 at x = PageX1 + 90 in size
        ' 3.5. This count is separate from CurrentValue, so the legend runs beside the formulas
        ' rather than below them.
        _columnIndex = 0

        _columnIndex = _columnIndex + 1
        ttl = "Vi :容量 (m3)"
        Call PrnTani((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)
        _columnIndex = _columnIndex + 1
        ttl = "ri :任意降雨継続時間tiの降雨強度 (mm/hr)"
        Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)

        '流下能力によって追加表記
        If KanShizuokaCount = 1 Then
            _columnIndex = _columnIndex + 1
            ttl = "rc :下流無害流量に対する降雨強度 (mm/hr)"
            Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)
        Else
            _columnIndex = _columnIndex + 1
            ttl = "rc :下流許容放流量相当降雨強度 (mm/hr)"
            Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)
        End If

        _columnIndex = _columnIndex + 1
        ttl = "ti :任意の降雨継続時間 (" & SST & ")"
        Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)
        ' KanShizuokaCount 0 lists ft with FcaValue; KanShizuokaCount 1 lists f1 (FcaFirst) and f2
        ' (FcaSecond) instead.
        Select Case KanShizuokaCount
            Case 0
                _columnIndex = _columnIndex + 1
                ttl = "ft :流出率（暫定基準:流出係数） ft=" & format2(FcaValue, "0.000")
                Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)

            Case 1
                _columnIndex = _columnIndex + 1
                ttl = "f1 :施行後の流出係数 f1=" & format2(FcaFirst, "0.000")
                Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)

                _columnIndex = _columnIndex + 1
                ttl = "f2 :施行前の流出係数 f2=" & format2(FcaSecond, "0.000")
                Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)
        End Select

        _columnIndex = _columnIndex + 1
        ttl = "A  :流域面積 (ha)  A=" & format2(ScaBase, "###0.000")
        Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)

        _columnIndex = _columnIndex + 1

        ttl = "    a,b,n,m :降雨強度曲線式の定数"
        Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)

        _columnIndex = _columnIndex + 1
        ' Z is printed from DrainageState.Size, the same value later substituted under rc in
        ' formula (4).
        ttl = "Z  :定数  Z=" & format2(DrainageState.Size, "0.000")
        Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)

        If rcMode = 0 Then
            _columnIndex = _columnIndex + 1
            ttl = "Qc :下流許容放流量 (m3/s)  Qc=" & format2(QcValue, "##0.000")
            Call PrnTani((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)
        End If
        ' Extra legend for infiltration modes. Each entry is built as two halves, FileNameKey and
        ' BestYearText. With IyoshiTY 1 the halves go on two rows, the second indented by
        ' _columnIndex2 = 7; otherwise they are joined on one row with no indent.
        If (ISICSIN = 3 And SICSIN2 = 1) Or ISICSIN = 5 Then
            '浸透併用の場合
            _columnIndex = _columnIndex + 1
            FileNameKey = "Ai :個々の浸透施設の集水面積(ha)  "
            BestYearText = "Ai=" & format2(SMENSEKI, "##0.000")
            If IyoshiTY = 1 Then
                _columnIndex2 = 7
            Else
                _columnIndex2 = 0
            End If
            If IyoshiTY = 1 Then
                ttl = FileNameKey
                Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)
                _columnIndex = _columnIndex + 1
                ttl = BestYearText
            Else
                ttl = FileNameKey + BestYearText
            End If
            Call PrnText((PageX1 + 90 + _columnIndex2), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)

            _columnIndex = _columnIndex + 1
            FileNameKey = "Fc :池の流域面積に対する平均浸透"
            BestYearText = "強度(mm/hr)  Fc=rcc･Σ(Ai)／A"
            If IyoshiTY = 1 Then
                ttl = FileNameKey
                Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)
                _columnIndex = _columnIndex + 1
                ttl = BestYearText
            Else
                ttl = FileNameKey + BestYearText
            End If
            Call PrnText((PageX1 + 90 + _columnIndex2), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)

            _columnIndex = _columnIndex + 1
            FileNameKey = "rcc:浸透施設への総集水面積に対する平均"
            BestYearText = "浸透強度(mm/hr)  rcc=Σ(rc･Ai)／Σ(Ai)"
            If IyoshiTY = 1 Then
                ttl = FileNameKey
                Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)
                _columnIndex = _columnIndex + 1
                ttl = BestYearText
            Else
                ttl = FileNameKey + BestYearText
            End If

            Call PrnText((PageX1 + 90 + _columnIndex2), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)

            _columnIndex = _columnIndex + 1
            FileNameKey = "rc :Ai内の浸透施設の単位面積当り計画浸"
            BestYearText = "透強度(mm/hr)  rc=fc･L／10000／Ai"
            If IyoshiTY = 1 Then
                ttl = FileNameKey
                Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)
                _columnIndex = _columnIndex + 1
                ttl = BestYearText
            Else
                ttl = FileNameKey + BestYearText
            End If
            Call PrnText((PageX1 + 90 + _columnIndex2), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)

            _columnIndex = _columnIndex + 1
            FileNameKey = "fc :Ai内の浸透施設の単位設計浸透量"
            BestYearText = "(ι/hr･m)"
            If IyoshiTY = 1 Then
                ttl = FileNameKey
                Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)
                _columnIndex = _columnIndex + 1
                ttl = BestYearText
            Else
                ttl = FileNameKey + BestYearText
            End If

            Call PrnText((PageX1 + 90 + _columnIndex2), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)

            _columnIndex = _columnIndex + 1
            ttl = "L  :Aiに対する浸透施設の設置量(m)"
            Call PrnText((PageX1 + 90), (PageY1 + _columnIndex * 5), 0, ttl, 0, 3.5, 0)

        End If
        ' Text continues below whichever column ended lower. For example, formulas ending on row 9
        ' and a legend ending on row 14 put CurrentValue at 14.
        If _columnIndex > CurrentValue Then
            CurrentValue = _columnIndex
        End If

        CurrentValue = CurrentValue + 2
        ' Explains that Vi is evaluated over ti and that the largest value is taken as the
        ' required volume; the next row says how that maximum is found.
        ttl = Space(2) & "本計算は任意tiに対するViを求め、最大となる値をもって必要調節容量とするもので"
        Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 1
        ' For KanShizuokaCount 0 with ExtraCountA 1, and for ExtraCountA 2, the text says ti is
        ' tried numerically; otherwise it says ti comes from dV/dt = 0.
        Select Case ExtraCountA
            Case 0, 1
                If KanShizuokaCount = 0 And ExtraCountA = 1 Then '流下能力による決定 And 0分解法
                    ttl = Space(2) & "あり、(1)式に(2)及び(3)式を代入した(4)式のtiに任意の数値を入力し最大のViを求める。"
                Else
                    ttl = Space(2) & "あり、(1)式に(2)及び(3)式を代入した(4)式をdV/dt=0となるtiによって与えられる。"
                End If
            Case 2
                ttl = Space(2) & "あり、(1)式に(2)及び(3)式を代入した(4)式のtiに任意の数値を入力し最大のViを求める。"

        End Select
        Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 1
        ' Formula (4) in symbols: (2) and (3) substituted into (1). IndexMain is set in each
        ' branch but not read in this routine.
        Select Case KanShizuokaCount
            Case 0
                '流下能力による検討の場合
                If (ISICSIN = 3 And SICSIN2 = 1) Or ISICSIN = 5 Then
                    IndexMain = 5
                    FileNameKey = " - Fc"
                Else
                    IndexMain = 0
                    FileNameKey = ""
                End If
                CurrentValue = CurrentValue + 1
                Select Case ExtraCountA
                    Case 0, 1
                        ' The bracket is full-width; formula pieces are drawn left to right, the
                        ' ri fraction first.
                        _formulaLabel = Space(2) + "Vi=（"
                        _valueLabel = "a"
                        If ExtraCountA = 1 Then
                            _formulaTail = "(ti + b)^^" & RNM
                        Else
                            _formulaTail = "ti^^" & RNM & " + b"
                        End If
                        Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
                        ' YYY1 is captured only for the plain fraction. In the radical branch YYY1
                        ' is not assigned here, so the pieces after it use the value
                        ' DrawRadicalFraction leaves.
                        YYY1 = (PageY1 + CurrentValue * 5)
                    Case 2
                        _formulaLabel = Space(2) + "Vi=（"
                        _valueLabel = "("
                        _formulaTail = "ti"
                        FormulaExtra1 = ""
                        FormulaExtra2 = ""
                        FooterText = ""
                        FormulaExponent = "+ b)^^" & RNM
                        FormulaCoefficient = "a"
                        FormulaExtra4 = ""
                        Call DrawRadicalFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                End Select
                ' Next come rc/Z, then the closing part with "-Fc" when infiltration applies, then
                ' ·1/360, an optional ·60 for SITAN 2, and the "(4)" leader, all on row YYY1.
                _formulaLabel = " - "
                _valueLabel = "rc"
                _formulaTail = "Z"
                Call DrawFraction(Pict, XXX1, YYY1, _formulaLabel, _valueLabel, _formulaTail, 4)
                _formulaLabel = FileNameKey & " ）･60･ti･ft･A･"
                _valueLabel = "1"
                _formulaTail = "360"
                Call DrawFraction(Pict, XXX1, YYY1, _formulaLabel, _valueLabel, _formulaTail, 4)

                If SITAN = 2 Then
                    ttl = "･60"
                Else
                    ttl = ""
                End If

                ttl = ttl + " ･････････(4)"

                Call PrnText(XXX1, YYY1, 0, ttl, 0, 4, 0)
                ' The radical form is taller than a plain fraction, so one extra row is skipped.
                If ExtraCountA = 2 Then
                    CurrentValue = CurrentValue + 1
                End If

            Case 1
                If (ISICSIN = 3 And SICSIN2 = 1) Or ISICSIN = 5 Then
                    IndexMain = 8
                    FileNameKey = " - Fc･f2"
                Else
                    IndexMain = 0
                    FileNameKey = ""
                End If
                CurrentValue = CurrentValue + 1
                Select Case ExtraCountA
                    Case 0, 1
                        _formulaLabel = Space(2) + "Vi=（"
                        _valueLabel = "a"
                        ' Under KanShizuokaCount 1 this test is false, so the ti^^n/m + b
                        ' denominator is printed here.
                        If KanShizuokaCount = 0 And ExtraCountA = 1 Then
                            _formulaTail = "(ti + b)^^" & RNM
                        Else
                            _formulaTail = "ti^^" & RNM & " + b"
                        End If
                        Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
                        YYY1 = (PageY1 + CurrentValue * 5)
                    Case 2
                        _formulaLabel = Space(2) + "Vi=（"
                        _valueLabel = "("
                        _formulaTail = "ti"
                        FormulaExtra1 = ""
                        FormulaExtra2 = ""
                        FooterText = ""
                        FormulaExponent = "+ b)^^" & RNM
                        FormulaCoefficient = "a"
                        FormulaExtra4 = ""
                        Call DrawRadicalFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)

                End Select

                _formulaLabel = "･f1 - "
                _valueLabel = "rc"
                _formulaTail = "Z"
                Call DrawFraction(Pict, XXX1, YYY1, _formulaLabel, _valueLabel, _formulaTail, 4)

                ' Infiltration adds "- Fc·f2" inside the bracket after rc·f2/Z.
                _formulaLabel = "･f2" + FileNameKey + "）･2･ti･60･A･"
                _valueLabel = "1"
                _formulaTail = "360"
                Call DrawFraction(Pict, XXX1, YYY1, _formulaLabel, _valueLabel, _formulaTail, 4)
                If SITAN = 2 Then
                    ttl = "･60"
                Else
                    ttl = ""
                End If

                ttl = ttl + " ･････････(4)"
                Call PrnText(XXX1, YYY1, 0, ttl, 0, 4, 0)
                If ExtraCountA = 2 Then
                    CurrentValue = CurrentValue + 1
                End If

        End Select

        CurrentValue = CurrentValue + 2
        ' b is printed as its own sign plus its absolute value so that a negative RbBase shows as
        ' " -" with the number rather than "+ -"; e.g. RbBase -12 gives " -" followed by 12
        ' formatted with KOUUBS.
        If Math.Sign(RbBase) = -1 Then
            BestYearText = " -"
        Else
            BestYearText = " +"
        End If
        KK = Math.Abs(RbBase)

        Select Case ExtraCountA
            Case 0, 1
                _formulaLabel = Space(2) + "ri= "
                ' Formula (2) with a = RaBase substituted; the denominator shape follows the same
                ' ExtraCountA and KanShizuokaCount rules as the symbolic form.
                _valueLabel = format2(RaBase, "#####0.000")
                If KanShizuokaCount = 0 And ExtraCountA = 1 Then
                    _formulaTail = "(ti" & BestYearText & format2(KK, KOUUBS) & ")^^" & RNM
                Else
                    _formulaTail = "ti^^" & RNM & BestYearText & format2(KK, KOUUBS)
                End If

                Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
            Case 2
                _formulaLabel = Space(2) + "ri= "
                _valueLabel = "("
                _formulaTail = "ti"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = BestYearText & format2(KK, KOUUBS) & ")^^" & RNM
                FormulaCoefficient = format2(RaBase, "#####0.000")
                FormulaExtra4 = ""
                Call DrawRadicalFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)

                CurrentValue = CurrentValue + 1
        End Select

        CurrentValue = CurrentValue + 1

        ' With rcMode 0, rc is shown as 360×Qc/(ft×A) with numbers and then Src; e.g. Qc 0.5, ft
        ' 0.9, A 10 would give 360×0.5/9 = 20. Src is printed as held, not computed from those
        ' figures.
        If rcMode = 0 Then
            CurrentValue = CurrentValue + 1

            _formulaLabel = Space(2) + "rc= "
            _valueLabel = "360×Qc"
            _formulaTail = "ft×A"
            Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
            _formulaLabel = " = "
            _valueLabel = "360×" & format2(QcValue, "##0.000")
            _formulaTail = format2(FcaValue, "0.000") & "×" & format2(ScaBase, "###0.000")
            Call DrawFraction(Pict, XXX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
            ttl = " = " & format2(Src, "##0.000") & " (mm/hr)"
            Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
        Else
            CurrentValue = CurrentValue + 1
            ttl = Space(2) & "rc= " & format2(Src, "##0.000") & " (mm/hr)"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
        End If

        ' Page-fit check: 11 rows are needed for the substituted formula block. With Igyosu 50 and
        ' CurrentValue 42, 42 + 11 = 53 > 50, so the page is ended.
        Ikosu = 11
        If CurrentValue + Ikosu > Igyosu Then
            Call PRPAGE(1)
            PrintNewPage()

            ' Reset to -2 so that the two-row advance that follows starts the block on row 0.
            CurrentValue = -2
        End If

        CurrentValue = CurrentValue + 2
        ttl = Space(2) & "riとrcを(4)式に代入する。"

        Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ' Formula (4) with ri and rc substituted: first the full form, then a simplified form
        ' using SRC1 and SRC2, each with its own page-fit check.
        Select Case KanShizuokaCount
            Case 0
                '流下能力による

                If (ISICSIN = 3 And SICSIN2 = 1) Or ISICSIN = 5 Then
                    IndexMain = 12
                Else
                    IndexMain = 0
                End If
                CurrentValue = CurrentValue + 1
                If Math.Sign(RbBase) = -1 Then
                    BestYearText = " -"
                Else
                    BestYearText = " +"
                End If
                KK = Math.Abs(RbBase)
                Select Case ExtraCountA
                    Case 0, 1
                        _formulaLabel = Space(2) + "Vi=("
                        _valueLabel = format2(RaBase, "#####0.000")
                        If KanShizuokaCount = 0 And ExtraCountA = 1 Then
                            _formulaTail = "(ti" & BestYearText & format2(KK, KOUUBS) & ")^^" & RNM
                        Else
                            _formulaTail = "ti^^" & RNM & BestYearText & format2(KK, KOUUBS)
                        End If
                        Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
                        YYY1 = (PageY1 + CurrentValue * 5)
                    Case 2
                        _formulaLabel = Space(2) + "Vi=("
                        _valueLabel = "("
                        _formulaTail = "ti"
                        FormulaExtra1 = ""
                        FormulaExtra2 = ""
                        FooterText = ""
                        FormulaExponent = BestYearText & format2(KK, KOUUBS) & ")^^" & RNM
                        FormulaCoefficient = format2(RaBase, "#####0.000")
                        FormulaExtra4 = ""
                        Call DrawRadicalFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)

                End Select
                _formulaLabel = " - "
                _valueLabel = format2(Src, "##0.000")
                _formulaTail = format2(DrainageState.Size, "0.000")
                Call DrawFraction(Pict, XXX1, YYY1, _formulaLabel, _valueLabel, _formulaTail, 4)

                If (ISICSIN = 3 And SICSIN2 = 1) Or ISICSIN = 5 Then
                    ' Infiltration modes insert "- SFC" before the closing bracket; the constant
                    ' tail ×60×ti×ft×A×1/360 is the same in both cases.
                    _formulaLabel = " - " & format2(SFC, "####0.000") & ")×60×ti×" + format2(FcaValue, "0.000") & "×" & format2(ScaBase, "###0.000") & "×"
                Else
                    _formulaLabel = ")×60×ti×" & format2(FcaValue, "0.000") & "×" & format2(ScaBase, "###0.000") & "×"
                End If
                _valueLabel = "1"
                _formulaTail = "360"
                Call DrawFraction(Pict, XXX1, YYY1, _formulaLabel, _valueLabel, _formulaTail, 4)
                If SITAN = 2 Then
                    ttl = "× 60"
                    Call PrnText(XXX1, YYY1, 0, ttl, 0, 4, 0)
                End If

                If ExtraCountA = 2 Then
                    CurrentValue = CurrentValue + 1
                End If

                ' Four rows for the simplified form.
                Ikosu = 4

                If CurrentValue + Ikosu > Igyosu Then
                    Call PRPAGE(1)
                    PrintNewPage()

                    CurrentValue = -2
                End If
                CurrentValue = CurrentValue + 2

                If Math.Sign(RbBase) = -1 Then
                    BestYearText = " -"
                Else
                    BestYearText = " +"
                End If
                KK = Math.Abs(RbBase)
                Select Case ExtraCountA
                    Case 0, 1
                        _formulaLabel = Space(4) + "=("
                        _valueLabel = format2(RaBase, "#####0.000")
                        If KanShizuokaCount = 0 And ExtraCountA = 1 Then
                            _formulaTail = "(ti" & BestYearText & format2(KK, KOUUBS) & ")^^" & RNM
                        Else
                            _formulaTail = "ti^^" & RNM & BestYearText & format2(KK, KOUUBS)
                        End If
                        Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
                        YYY1 = (PageY1 + CurrentValue * 5)
                    Case 2
                        _formulaLabel = Space(4) + "=("
                        _valueLabel = "("
                        _formulaTail = "ti"
                        FormulaExtra1 = ""
                        FormulaExtra2 = ""
                        FooterText = ""
                        FormulaExponent = BestYearText & format2(KK, KOUUBS) & ")^^" & RNM
                        FormulaCoefficient = format2(RaBase, "#####0.000")
                        FormulaExtra4 = ""
                        Call DrawRadicalFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                End Select
                ' Simplified form: (a/(…) - SRC1)×SRC2×ti, with ×60 for SITAN 2. SRC1 is printed
                ' where the subtracted terms stood and SRC2 where the constant factors stood; both
                ' are used as held.
                ttl = " -" + format2(SRC1, "##0.000") + ")×" + format2(SRC2, "##0.000") & "×ti"
                If SITAN = 2 Then
                    ttl = ttl + "× 60"
                End If

                Call PrnText(XXX1, YYY1, 0, ttl, 0, 4, 0)
                If ExtraCountA = 2 Then
                    CurrentValue = CurrentValue + 1
                End If

            Case 1
                '流下能力による
                If (ISICSIN = 3 And SICSIN2 = 1) Or ISICSIN = 5 Then
                    IndexMain = 20
                Else
                    IndexMain = 0
                End If
                CurrentValue = CurrentValue + 1

                ' The KanShizuokaCount 1 lines are longer, with f1, f2 and Fc·f2 inline, so
                ' IyoshiTY 1 draws them at size 3.6. The radical form still passes size 4.
                If IyoshiTY = 1 Then
                    SWID = 3.6
                Else
                    SWID = 4
                End If

                If Math.Sign(RbBase) = -1 Then
                    BestYearText = " -"
                Else
                    BestYearText = " +"
                End If
                KK = Math.Abs(RbBase)
                Select Case ExtraCountA
                    Case 0, 1
                        _formulaLabel = Space(2) + "Vi=("
                        _valueLabel = format2(RaBase, "#####0.000")
                        If KanShizuokaCount = 0 And ExtraCountA = 1 Then
                            _formulaTail = "(ti" & BestYearText & format2(KK, KOUUBS) & ")^^" & RNM
                        Else
                            _formulaTail = "ti^^" & RNM & BestYearText & format2(KK, KOUUBS)
                        End If
                        Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, SWID)
                        YYY1 = (PageY1 + CurrentValue * 5)
                    Case 2
                        _formulaLabel = Space(2) + "Vi=("
                        _valueLabel = "("
                        _formulaTail = "ti"
                        FormulaExtra1 = ""
                        FormulaExtra2 = ""
                        FooterText = ""
                        FormulaExponent = BestYearText & format2(KK, KOUUBS) & ")^^" & RNM
                        FormulaCoefficient = format2(RaBase, "#####0.000")
                        FormulaExtra4 = ""
                        Call DrawRadicalFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                End Select
                ' Under KanShizuokaCount 1 the ri fraction is multiplied by f1 before rc/Z is
                ' subtracted.
                _formulaLabel = "×" & format2(FcaFirst, "0.000") & "-"
                _valueLabel = format2(Src, "##0.000")
                _formulaTail = format2(DrainageState.Size, "0.000")
                Call DrawFraction(Pict, XXX1, YYY1, _formulaLabel, _valueLabel, _formulaTail, SWID)

                If (ISICSIN = 3 And SICSIN2 = 1) Or ISICSIN = 5 Then
                    ' Infiltration modes append "-SFC×f2" after rc/Z×f2; then come ×2×ti×60×A and
                    ' the 1/360 fraction.
                    _formulaLabel = "×" & format2(FcaSecond, "0.000") & "-" & format2(SFC, "####0.000") & "×" & format2(FcaSecond, "0.000") & ")×2×ti×60×" & format2(ScaBase, "###0.000") & "×"
                Else
                    _formulaLabel = "×" & format2(FcaSecond, "0.000") & ")×2×ti×60×" & format2(ScaBase, "###0.000") & "×"
                End If

                If SITAN = 2 Then
                    BestYearText = "1"
                Else
                    BestYearText = "1"
                End If

                _valueLabel = BestYearText
                _formulaTail = "360"
                Call DrawFraction(Pict, XXX1, YYY1, _formulaLabel, _valueLabel, _formulaTail, SWID)

                If SITAN = 2 Then
                    ttl = "× 60"
                    Call PrnText(XXX1, YYY1, 0, ttl, 0, SWID, 0)
                End If
                If ExtraCountA = 2 Then
                    CurrentValue = CurrentValue + 1
                End If

                Ikosu = 4
                If CurrentValue + Ikosu > Igyosu Then
                    Call PRPAGE(1)
                    PrintNewPage()

                    CurrentValue = -2
                End If

                CurrentValue = CurrentValue + 2

                If Math.Sign(RbBase) = -1 Then
                    BestYearText = " -"
                Else
                    BestYearText = " +"
                End If
                KK = Math.Abs(RbBase)
                Select Case ExtraCountA
                    Case 0, 1
                        _formulaLabel = Space(4) + "=("
                        _valueLabel = format2(RaBase, "#####0.000")
                        If KanShizuokaCount = 0 And ExtraCountA = 1 Then
                            _formulaTail = "(ti" & BestYearText & format2(KK, KOUUBS) & ")^^" & RNM
                        Else
                            _formulaTail = "ti^^" & RNM & BestYearText & format2(KK, KOUUBS)
                        End If
                        Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, SWID)
                        YYY1 = (PageY1 + CurrentValue * 5)
                    Case 2
                        _formulaLabel = Space(4) + "=("
                        _valueLabel = "("
                        _formulaTail = "ti"
                        FormulaExtra1 = ""
                        FormulaExtra2 = ""
                        FooterText = ""
                        FormulaExponent = BestYearText & format2(KK, KOUUBS) & ")^^" & RNM
                        FormulaCoefficient = format2(RaBase, "#####0.000")
                        FormulaExtra4 = ""
                        Call DrawRadicalFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                End Select

                ' Simplified KanShizuokaCount 1 form: (a/(…)×f1 - SRC1)×SRC2×ti.
                ttl = "×" + format2(FcaFirst, "0.000") & " -" + format2(SRC1, "##0.000") & ")×" + format2(SRC2, "##0.000") & "×ti"
                If SITAN = 2 Then
                    ttl = ttl + "× 60"
                End If
                Call PrnText(XXX1, YYY1, 0, ttl, 0, SWID, 0)

                If ExtraCountA = 2 Then
                    CurrentValue = CurrentValue + 1
                End If
        End Select
        Select Case KanShizuokaCount
            Case 0
                ' For ExtraCountA 1 or 2 under KanShizuokaCount 0, no derivative is printed; only
                ' the sentence saying ti was stepped by 0.1 minutes up to 5760 minutes.
                If ExtraCountA >= 1 Then
                    Ikosu = 6
                    If CurrentValue + Ikosu > Igyosu Then
                        Call PRPAGE(1)
                        PrintNewPage()

                        CurrentValue = -2
                    End If
                    CurrentValue = CurrentValue + 2
                    ttl = Space(2) & "tiを0.1分から5760分(96時間)まで、0.1分刻みで変化させ、Viを求めた結果、"
                    Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                Else
                    Ikosu = 12
                    If CurrentValue + Ikosu > Igyosu Then
                        Call PRPAGE(1)
                        PrintNewPage()

                        CurrentValue = -2
                    End If
                    CurrentValue = CurrentValue + 2
                    ' y is the bracket of (4) times ti, with the constant factor dropped.
                    ' Differentiating a·ti/(ti^p + b) gives a·{(ti^p + b) - p·ti^p}/(ti^p + b)^2,
                    ' which is the printed numerator with p = n/m, less SRC1.
                    _formulaLabel = Space(2) + "y =（"
                    _valueLabel = format2(RaBase, "#####0.000")
                    '符号取得
                    If Math.Sign(RbBase) = -1 Then
                        BestYearText = " -"
                    Else
                        BestYearText = " +"
                    End If
                    KK = Math.Abs(RbBase)

                    _formulaTail = "ti^^" & RNM & BestYearText & format2(KK, KOUUBS)
                    Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

                    _formulaLabel = " -" + format2(SRC1, "##0.000") + "）×ti とおき、"
                    _valueLabel = "dy"
                    _formulaTail = "dti"
                    Call DrawFraction(Pict, XXX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
                    ttl = " = 0 として微分すると、"
                    Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                    CurrentValue = CurrentValue + 2
                    _formulaLabel = ""
                    _valueLabel = "dy"
                    _formulaTail = "dti"
                    Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
                    _formulaLabel = " = "
                    _valueLabel = format2(RaBase, "#####0.000") & "×｛(ti^^" & RNM & BestYearText & format2(KK, KOUUBS) & ")-(" & RNM & ")×ti　^^" & RNM & " ｝"

                    '符号取得
                    If Math.Sign(RbBase) = -1 Then
                        BestYearText = " -"
                    Else
                        BestYearText = " +"
                    End If
                    KK = Math.Abs(RbBase)

                    _formulaTail = "(ti^^" & RNM & BestYearText & format2(KK, KOUUBS) & ")  **2 "
                    Call DrawFraction(Pict, XXX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
                    ' The derivative is set to zero; the quadratic in X printed next comes from
                    ' this equation.
                    ttl = " -" + format2(SRC1, "##0.000") & " = 0"
                    Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                End If

            Case 1
                ' KanShizuokaCount 1 always prints the derivative, whatever ExtraCountA is; 12
                ' rows are reserved for it.
                Ikosu = 12
                If CurrentValue + Ikosu > Igyosu Then
                    Call PRPAGE(1)
                    PrintNewPage()

                    CurrentValue = -2
                End If
                CurrentValue = CurrentValue + 2
                _formulaLabel = Space(2) + "y =("
                _valueLabel = format2(RaBase, "#####0.000")
                '符号取得
                If Math.Sign(RbBase) = -1 Then
                    BestYearText = " -"
                Else
                    BestYearText = " +"
                End If
                KK = Math.Abs(RbBase)

                _formulaTail = "ti^^" & RNM & BestYearText & format2(KK, KOUUBS)

                Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

                _formulaLabel = "×" & format2(FcaFirst, "0.000") & " -" + format2(SRC1, "##0.000") & ")×ti とおき､"
                _valueLabel = "dy"
                _formulaTail = "dti"
                Call DrawFraction(Pict, XXX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
                ttl = " = 0 として微分すると"
                Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                ' The f1 factor is folded into the coefficient; e.g. a 500 and f1 0.9 print
                ' 450.000 in front of the brace.
                AR1 = RaBase * FcaFirst
                CurrentValue = CurrentValue + 2
                _formulaLabel = ""
                _valueLabel = "dy"
                _formulaTail = "dti"
                Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
                _formulaLabel = " = "
                _valueLabel = format2(AR1, "#####0.000") & "×｛(ti^^" & RNM & BestYearText & format2(KK, KOUUBS) & ")-(" & RNM & ")×ti^^" & RNM & " ｝"

                '符号取得
                If Math.Sign(RbBase) = -1 Then
                    BestYearText = " -"
                Else
                    BestYearText = " +"
                End If
                KK = Math.Abs(RbBase)
                _formulaTail = "(ti^^" & RNM & BestYearText & format2(KK, KOUUBS) & ")**2 "
                Call DrawFraction(Pict, XXX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
                ttl = " -" + format2(SRC1, "##0.000") & " = 0"
                Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
        End Select

        ' Rows needed for the result block. There are 3 when the result is a single sentence. With
        ' both roots zero, 5 or 6 are needed, the extra row being for the split sentence under
        ' IyoshiTY 1. With one root zero, 5 are needed; with two valid roots, 6 or 7.
        If (KanShizuokaCount = 0 And ExtraCountA = 1) Or ExtraCountA = 2 Then
            Ikosu = 3
        ElseIf (SX1 = 0 And SX2 = 0) Then

            If IyoshiTY = 1 Then
                Ikosu = 6
            Else
                Ikosu = 5
            End If

        ElseIf (SX1 = 0 Or SX2 = 0) Then
            Ikosu = 5
        ElseIf IyoshiTY = 1 Then
            Ikosu = 7
        Else
            Ikosu = 6
        End If

        If CurrentValue + Ikosu > Igyosu Then
            Call PRPAGE(1)
            PrintNewPage()

            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2

        ' KanShizuokaCount 1 with ExtraCountA 1 is treated as 0, so its derivative leads to the
        ' quadratic solution rather than the single-sentence result.
        Select Case If(KanShizuokaCount = 1 And ExtraCountA = 1, 0, ExtraCountA)
            Case 0
                ttl = Space(2) & "となり、ti^^" & RNM & " = X とおいて上式を整理すると"
                Call PrnTani(PageX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                ' BestYearText and JJ3 are left empty for negative coefficients, so only
                ' non-negative ones get an explicit "+" before them.
                If Math.Sign(SA2) = -1 Then
                    BestYearText = ""
                Else
                    BestYearText = "+"
                End If
                If Math.Sign(SA3) = -1 Then
                    JJ3 = ""
                Else
                    JJ3 = "+"
                End If
                CurrentValue = CurrentValue + 2
                ttl = Space(2) & format2(SA1, "###0.000 ") & "X**2 " & BestYearText & format2(SA2, "####0.000 ") & "X" & JJ3 & format2(SA3, "#,###,##0.000") & " = 0"
                Call PrnTani(PageX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                ' AR3 is the leading -SA2 term of the quadratic formula (-SA2 ± √(SA2² -
                ' 4·SA1·SA3))/(2·SA1).
                AR3 = SA2 * -1
                CurrentValue = CurrentValue + 2
                FileNameKey = Space(2) & "２次方程式より、Viが最大となるtの値は、"
                ' Both SX1 and SX2 zero means neither root is accepted. The zero-volume sentence
                ' is printed, the page is ended and the routine returns, so the volume, drain time
                ' and PKANBNSUBA blocks are not reached on this call.
                If SX1 = 0 And SX2 = 0 Then
                    BestYearText = "(Xの２値のうち、２つとも不適)、必要調節容量は０です。"
                    If IyoshiTY = 1 Then
                        ttl = FileNameKey
                        Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = BestYearText
                        Call PrnText((PageX1 + 4), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                    Else
                        ttl = FileNameKey + BestYearText
                        Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                    End If
                    Call PRPAGE(1)
                    PrintNewPage()

                    CurrentValue = -1
                    Return
                ElseIf SX1 = 0 Or SX2 = 0 Then
                    BestYearText = "(Xの２値のうち１つは負の値で不適)"
                    ttl = FileNameKey + BestYearText
                    Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                Else
                    ' Two valid roots: both LogSamples(1) and LogSamples(2) are listed, and
                    ' LogSamples(SIMAX) is the one adopted.
                    BestYearText = "２値存在(X=" & format2(LogSamples(1), "####0.000") & "､" & format2(LogSamples(2), "####0.000") & ")するため、"
                    JJ3 = "X=" & format2(LogSamples(SIMAX), "####0.000") & "を採用"
                    If IyoshiTY = 1 Then
                        ttl = FileNameKey
                        Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = BestYearText
                        Call PrnText((PageX1 + 4), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = JJ3
                        Call PrnText((PageX1 + 4), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                    Else
                        ttl = FileNameKey + BestYearText
                        Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = JJ3
                        Call PrnText((PageX1 + 4), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                    End If
                End If

                ' Seven rows for t and its value, plus two for the duration comparison when SIMMT
                ' is 1.
                Ikosu = 7
                If SIMMT = 1 Then
                    Ikosu = Ikosu + 2
                End If
                If CurrentValue + Ikosu > Igyosu Then
                    Call PRPAGE(1)
                    PrintNewPage()

                    CurrentValue = -2
                End If
                CurrentValue = CurrentValue + 2

                _formulaLabel = Space(2) + "t =｛"
                ' Quadratic-formula numerator AR3 followed by SectionX(SIMAX), with the radicand
                ' (SA2)² - 4×SA1×SA3 and the denominator 2×SA1.
                _valueLabel = format2(AR3, "######0.000") & SectionX(SIMAX)

                _formulaTail = "(" & format2(SA2, "####0.000") & ")**2 -4×(" & format2(SA1, "###0.000") & ")×(" & format2(SA3, "########0.000") & ")"

                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = ""
                FormulaCoefficient = "2×" & format2(SA1, "###0.000")
                FormulaExtra4 = ""
                Call DrawRadicalFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 1)

                ' Because X = ti^(n/m), t is the brace raised to m/n; e.g. RNM "1/2" and X = 3
                ' give t = 3^2 = 9. The text is placed 2.5 units (half a row) below YYY1.
                ttl = " ｝^^" + RMN + " "
                Call PrnTani(XXX1, YYY1 + 2.5, 0, ttl, 0, 4, 0)

                ' The chosen X raised to m/n is shown equal to adoptTime, with SST as the unit
                ' text.
                If SIMMT = 1 Then
                    adoptTime = X4DDDMY
                Else
                    adoptTime = SectionX44Values(SIMAX)
                End If

                CurrentValue = CurrentValue + 3
                ttl = Space(4) + "= " & format2(LogSamples(SIMAX), "####0.000") & "^^" & RMN & " = " & format2(adoptTime, "##,##0.000 ") & SST
                Call PrnTani(PageX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 1

                If SIMMT = 1 Then
                    ' SIMMT 1 compares STKJ with SectionX44Values(SIMAX). If STKJ is smaller, the
                    ' text says t = STKJ is adopted. Otherwise it says SectionX44Values(SIMAX) is
                    ' used.
                    If STKJ < SectionX44Values(SIMAX) Then
                        CurrentValue = CurrentValue + 1
                        ttl = Space(2) & format2(STKJ, "####,##0.000") & SST & "(降雨継続時間)<" & format2(SectionX44Values(SIMAX), "##,###,##0.000") & SST & "より、t=" & format2(STKJ, "####,##0.000") & SST & "を採用する。"
                        Call PrnText(PageX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                    Else
                        CurrentValue = CurrentValue + 1
                        ttl = Space(2) & "t=" & format2(adoptTime, "##,###,##0.000") & SST + "であるが､降雨継続時間" & format2(SectionX44Values(SIMAX), "####,##0.000") & SST & "を使用する。"
                        Call PrnText(PageX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                    End If
                End If

                ' This check resets to -1 rather than -2, because the block that follows advances
                ' only one row before its first line.
                Ikosu = 8
                If CurrentValue + Ikosu > Igyosu Then
                    Call PRPAGE(1)
                    PrintNewPage()

                    CurrentValue = -1
                End If

                ' Mode 4 labels the result Vi (pond alone); modes 1, 3 and 5 label it V.
                Select Case ISICSIN
                    Case 1, 3, 5
                        CurrentValue = CurrentValue + 1
                        ttl = Space(2) + "この時の必要調節容量(V)は、"
                        Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                    Case 4
                        CurrentValue = CurrentValue + 1
                        ttl = Space(2) + "調節池単独の場合の必要調節容量(Vi)は、"
                        Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                End Select

                CurrentValue = CurrentValue + 2
                ' X4DMY takes SectionX44Values(SIMAX) and is substituted for ti. The volume
                ' printed afterwards is VelocityValues(SIMAX) as held, not evaluated from this
                ' expression.
                X4DMY = SectionX44Values(SIMAX)
                Select Case KanShizuokaCount
                    Case 0
                        Select Case ISICSIN
                            Case 1, 3, 5
                                _formulaLabel = Space(2) + "V = ("
                                _valueLabel = format2(RaBase, "####0.000")
                                '符号取得
                                If Math.Sign(RbBase) = -1 Then
                                    BestYearText = " -"
                                Else
                                    BestYearText = " +"
                                End If
                                KK = Math.Abs(RbBase)

                                _formulaTail = format2(X4DMY, "######0.000") & "^^" & RNM & BestYearText & format2(KK, KOUUBS)
                                Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

                                ' Same simplified form as (4) with ti replaced by X4DMY; ×60 is
                                ' appended for SITAN 2.
                                ttl = " -" + format2(SRC1, "##0.000") & "）×" & format2(SRC2, "##0.000") & "×" & format2(X4DMY, "######0.000")
                                If SITAN = 2 Then
                                    ttl = ttl & "× 60"
                                End If
                                Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                            Case 4
                                _formulaLabel = Space(2) + "Vi=（"
                                _valueLabel = format2(RaBase, "####0.000")
                                '符号取得
                                If Math.Sign(RbBase) = -1 Then
                                    BestYearText = " -"
                                Else
                                    BestYearText = " +"
                                End If
                                KK = Math.Abs(RbBase)

                                _formulaTail = format2(X4DMY, "######0.000") & "^^" & RNM & BestYearText & format2(KK, KOUUBS)
                                Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

                                ttl = " -" + format2(SRC1, "##0.000") & "）×" & format2(SRC2, "##0.000") & "×" & format2(X4DMY, "######0.000")
                                If SITAN = 2 Then
                                    ttl = ttl & "× 60"
                                End If
                                Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        End Select
                    Case 1
                        Select Case ISICSIN
                            Case 1, 3, 5
                                _formulaLabel = Space(2) + "V = ("
                                _valueLabel = format2(RaBase, "####0.000")
                                If Math.Sign(RbBase) = -1 Then
                                    BestYearText = " -"
                                Else
                                    BestYearText = " +"
                                End If
                                KK = Math.Abs(RbBase)

                                _formulaTail = format2(X4DMY, "######0.000") & "^^" & RNM & BestYearText & format2(KK, KOUUBS)
                                Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
                                ' The KanShizuokaCount 1 form carries the ×f1 factor before SRC1
                                ' is subtracted.
                                ttl = "×" & format2(FcaFirst, "0.000") & " -" & format2(SRC1, "##0.000") & "）×" & format2(SRC2, "##0.000") & "×" & format2(X4DMY, "######0.000")
                                If SITAN = 2 Then
                                    ttl = ttl & "× 60"
                                End If
                                Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                            Case 4
                                _formulaLabel = Space(2) + "Vi=（"
                                _valueLabel = format2(RaBase, "####0.000")
                                If Math.Sign(RbBase) = -1 Then
                                    BestYearText = " -"
                                Else
                                    BestYearText = " +"
                                End If
                                KK = Math.Abs(RbBase)

                                _formulaTail = format2(X4DMY, "######0.000") & "^^" & RNM & BestYearText & format2(KK, KOUUBS)
                                Call DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

                                ttl = "×" & format2(FcaFirst, "0.000") & " -" & format2(SRC1, "##0.000") & "）×" & format2(SRC2, "##0.000") & "×" & format2(X4DMY, "######0.000")
                                If SITAN = 2 Then
                                    ttl = ttl & "× 60"
                                End If
                                Call PrnText(XXX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        End Select
                End Select
                CurrentValue = CurrentValue + 2
                ttl = Space(4) + "= " & format2(VelocityValues(SIMAX), "##,###,##0.000") & " (m3)"

                Call PrnTani(PageX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                ' Mode 1 volumes of 10000 m3 or more get a second line with MaxVelocities(SIMAX)
                ' as an integer, labelled as rounded to the nearest hundred.
                If ISICSIN = 1 And VelocityValues(SIMAX) >= 10000 Then
                    CurrentValue = CurrentValue + 2
                    ttl = Space(14) + format2(MaxVelocities(SIMAX), "##,###,##0") & " (m3) (１００未満四捨五入)"
                    Call PrnTani(PageX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1
                End If

            ' For ExtraCountA 1 the result sentence prints only under KanShizuokaCount 0; under
            ' KanShizuokaCount 1 the Case 0 solution is printed instead.
            Case 1
                '流下能力による検討の中の微分
                If KanShizuokaCount = 0 Then
                    ' The result sentence uses SX4 (one decimal) for ti and SVMAX for the volume,
                    ' with SST trimmed as the time unit.
                    ttl = Space(2) + "Viが最大となるtiとViの値は､ti=" & format2(SX4, "####,##0.0 ") & Trim(SST) & "､必要調節容量 Vi=" & format2(SVMAX, "##,###,##0.000") & " (m3)である。"
                    Call PrnTani(PageX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                End If
            Case 2
                ' ExtraCountA 2 always ends with this sentence, under either KanShizuokaCount,
                ' since its maximum comes from the numeric scan rather than the quadratic.
                ttl = Space(2) + "Viが最大となるtiとViの値は､ti=" & format2(SX4, "####,##0.0 ") & Trim(SST) & "､必要調節容量 Vi=" & format2(SVMAX, "##,###,##0.000") & " (m3)である。"
                Call PrnTani(PageX1, (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
        End Select

        '併用時(浸透施設)で、池扱いの場合、湛水時間を出力
        If (ISICSIN = 1 Or ISICSIN = 3) And SICSIN2 = 1 Then

            ' Drain-time block for modes 1 and 3 with SICSIN2 1; 20 rows are reserved so the whole
            ' block stays on one page.
            Ikosu = 20

            If CurrentValue + Ikosu > Igyosu Then
                Call PRPAGE(1)
                PrintNewPage()

                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2

            ttl = Space(2) + "また、湛水時間Ｔ(分)は、"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 2
            ' Orifice drain time T = 2A/(C·a·√(2g))·(H1^0.5 - H2^0.5). A is the storage area
            ' SSOKOM, C is SKEIC, a is SORDMN, and H1 and H2 are HhwlValue2 and HwlValue2.
            _formulaLabel = Space(2) + "Ｔ = "
            _valueLabel = "Ｃ×ａ"
            _formulaTail = "2ｇ"
            FormulaExtra1 = ""
            FormulaExtra2 = ""
            FooterText = ""
            FormulaExponent = ""
            FormulaCoefficient = "2×Ａ"
            FormulaExtra4 = ""
            Call DrawRadicalFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
            ' The square-root tail is drawn at XXX1 and YYY1 as left by the radical drawing, on
            ' the same row.
            ttl = "×(Ｈ1^^0.5 - Ｈ2^^0.5 )"
            Call PrnTani(XXX1, YYY1, 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 3

            _formulaLabel = Space(5) + "="
            _valueLabel = format2(SKEIC, "0.0") & "×" & format2(SORDMN, "#0.000")
            _formulaTail = "2×9.8"
            FormulaExtra1 = ""
            FormulaExtra2 = ""
            FooterText = ""
            FormulaExponent = ""
            FormulaCoefficient = "2×" & format2(SSOKOM, "###0.000")
            FormulaExtra4 = ""
            Call DrawRadicalFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
            ttl = "×(" + format2(HhwlValue2, "##0.000") + "^^0.5 - " & format2(HwlValue2, "##0.000") & "^^0.5 )"
            Call PrnTani(XXX1, YYY1, 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 3

            ' SHAISUIT is in minutes and is shown in seconds as well; e.g. 12.5 minutes prints 750
            ' seconds.
            ttl = Space(5) + "=" & format2(SHAISUIT * 60, "#######0") & "(秒) = " + format2(SHAISUIT, "###0.00") & "(分)"

            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 2
            ' Legend for the drain-time symbols, each with its substituted value, indented 13
            ' spaces.
            ttl = Space(13) + "Ａ  :貯留面積(m2)  Ａ=" + format2(SSOKOM, "###0.000")

            Call PrnTani((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 1
            ttl = Space(13) + "Ｃ  :放流孔(オリフィス)の流量係数  Ｃ=" & format2(SKEIC, "0.0")
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 1
            ttl = Space(13) + "ａ  :放流孔の断面積(m2)  ａ=" + format2(SORDMN, "#0.000")

            Call PrnTani((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 1
            ttl = Space(13) + "ｇ  :重力加速度(m/s2)  ｇ=9.8"

            Call PrnTani((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 1
            ttl = Space(13) + "Ｈ1､Ｈ2 :放流孔の中心から貯留水位までの水深と利用面までの水深(m)"

            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(22) + "Ｈ1=" & format2(HhwlValue2, "##0.000") + "  Ｈ2=" & format2(HwlValue2, "##0.000")

            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(13) + "Ｔ  :Ｈ1からＨ2に低下するのに要する時間(秒)"
            Call PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

        End If
        '浸透施設を併用しない場合、連続用の部羽がなければ改ページ
        If Not (SICSIN = 1 Or SICSIN = 3 And SICSIN2 = 1 Or SICSIN = 4 And SVC1 = 0 And SQCSS = 0 Or SICSIN = 5) Or SITV = 1 Then
            Call PRPAGE(1)
            PrintNewPage()

        Else
            Call PRPAGE(1)
        End If

        If SITV = 1 Then '選択ON
            ' With SITV 1 the test above always starts a new page, so PKANBNSUBA begins on a fresh
            ' page with the same Pict.
            Call PKANBNSUBA(Pict)
        End If
    End Sub

End Module
End Namespace
