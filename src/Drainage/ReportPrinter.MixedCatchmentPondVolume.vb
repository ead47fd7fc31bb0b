Imports System.Math

Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' Prints the mixed-catchment pond report from values already held in DrainageState. The only
    ''' arithmetic is for display: m² to ha, minutes to hours, the signs of b and the coefficients,
    ''' and one rounded coefficient at 1077. Pict must be a PictureBox, because every drawing call
    ''' casts it with CType, which throws for any other control.
    ''' </summary>
    Public Sub PKtotal5(ByVal Pict As Control)
        '浸透処理区域と直接流出域が混在する場合の簡易式による必要調節容量を計算する。
        Dim negatedA As Double
        ' absRb is used only for display. It is recomputed from RbBase before each substituted
        ' rainfall formula, so every printed formula shows b from the same source.
        Dim absRb As Double
        Dim suffix As String
        ' signText does three jobs in turn: the sign placed before b, the sign before the
        ' quadratic's X coefficient, and the ＞ or ≦ text of the end-of-district comparison. Each
        ' use assigns it before reading it, so an earlier value never reaches a later line.
        Dim signText As String
        ' extraText holds " -Fc" or an empty string in the volume loop. Inside the derivation it
        ' holds "+" or an empty string for the sign of AreaM3.
        Dim extraText As String
        ' lineText and equationText hold the two halves of a long result line. The narrow layout
        ' prints them on separate lines, and any other layout joins them on one line.
        Dim lineText As String
        Dim equationText As String
        ' numberFormat is assigned and read only inside the reference-case block, by the Select on
        ' ExtraCountA that chooses how t is shown.
        Dim numberFormat As String
        ' IPG numbers the three main headings 1., 2. and 3. It is increased before each one, so
        ' the first heading is 1.
        DrainageState.IPG = 0
        DrainageState.IPG = DrainageState.IPG + 1
        ' RNM is the exponent text n/m used in every rainfall-intensity formula. RMN is its
        ' reciprocal m/n, used at 931 to turn X = t^(n/m) back into t. With RnBase 3 and RmBase 4
        ' they read "3/4" and "4/3".
        DrainageState.RNM = DrainageState.RnBase & "/" & DrainageState.RmBase
        ' IRNM is recomputed from RNM on every call, so it matches the exponent text built for
        ' this report.
        DrainageState.IRNM = LenMbcs(DrainageState.RNM)
        DrainageState.RMN = DrainageState.RmBase & "/" & DrainageState.RnBase

        ' CurrentValue is the line cursor. Every item is drawn at PageY1 + CurrentValue × 5, so
        ' one line is 5 units and an advance of 2 leaves one blank line.
        DrainageState.CurrentValue = 0
        ' Each introduction sentence is drawn at PageX1 with text size 4, the size argument used
        ' for every piece of text in this routine. The cursor advances one line between sentences
        ' and two after the last one, which leaves a blank line before heading 1.
        DrainageState.ttl = "浸透処理区域と直接流出域が混在する場合の簡易式による必要調節容量を計算する。"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "まず、浸透施設の設計浸透量、浸透降雨強度等及び与えられた条件の整理を行い、"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "下流許容放流量の値まで浸透処理できるか、つまり、調整池が必要性を確認し、"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "もし、調整池が必要であれば、必要調節容量計算を行う。"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' format2 with the pattern "0" prints IPG as a plain integer, so the heading reads "1.
        ' 設計条件". The later two headings build their number the same way after IPG is incremented.
        DrainageState.ttl = format2(DrainageState.IPG, "0") & ". 設計条件"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' The cursor advances only one line after subheading (1), so the input table starts
        ' directly below it.
        DrainageState.ttl = "(1) 浸透処理区域及び直接流出域の諸元"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1


        ' PRZERO is called each time before the Naiyo cells are refilled for a new table. In the
        ' narrow layout it runs again between the two input tables, and in every layout it runs
        ' before the summary table of section 3.
        PRZERO()
        ' IyoshiTY 1 gives the narrow layout. The input data goes into two tables, facility rates
        ' and quantities first and then the resulting infiltration volumes, and long result lines
        ' break onto a second line. Any other value gives one six-column table. Later tests
        ' compare IyoshiTY with 1 in some places and with 2 in others.
        If DrainageState.IyoshiTY = 1 Then
            ' Header text goes into Naiyo rows 2 to 4. Column 5 carries a wide composite heading
            ' whose inner spacing is padded by hand to sit above the packed values written into
            ' the same column below.
            DrainageState.Naiyo(2, 1) = "流域 "
            DrainageState.Naiyo(2, 2) = " 土地利用 "
            DrainageState.Naiyo(2, 3) = "  面積   "
            DrainageState.Naiyo(2, 4) = "流出係数"
            DrainageState.Naiyo(2, 5) = "          単位設計浸透量(Q)と設置数量(N)         "
            DrainageState.Naiyo(3, 3) = "Ai(m2)"
            DrainageState.Naiyo(3, 4) = "fi"
            DrainageState.Naiyo(3, 5) = "浸透ます     浸透ﾄﾚﾝﾁ等     浸透舗装等"
            DrainageState.Naiyo(4, 5) = "  (m3/hr･個)  (個) (m3/hr･m)   (m) (m3/hr･m2)  (m2) "

            ' Data rows start at Naiyo row i + 4, below header rows 2 to 4. A row is filled only
            ' when EntryRyu is 1 (infiltration) or 2 (direct) and both the area and the runoff
            ' coefficient are positive. TATEP(2) = SIKESU still reserves a row for every entry, so
            ' an excluded entry leaves an empty row.
            For i = 1 To DrainageState.SIKESU
                ' Or and And in Visual Basic evaluate every operand, so SMENSEKIS(i) and SFCAS(i)
                ' are read for every i from 1 to SIKESU, even when EntryRyu(i) is neither 1 nor 2.
                ' An infiltration entry with 500 m² and a coefficient of 0 therefore fails the
                ' test and writes nothing.
                If (DrainageState.EntryRyu(i) = 1 Or DrainageState.EntryRyu(i) = 2) And DrainageState.SMENSEKIS(i) > 0 And DrainageState.SFCAS(i) > 0 Then
                    If DrainageState.EntryRyu(i) = 2 Then
                        ' The label depends only on EntryRyu: 2 writes 直接 and 1 writes 浸透, the two
                        ' values the filter accepts.
                        DrainageState.Naiyo(1 + i + 3, 1) = "直接"
                    Else
                        DrainageState.Naiyo(1 + i + 3, 1) = "浸透"
                    End If
                    DrainageState.Naiyo(1 + i + 3, 2) = DrainageState.SIKEMEI(i)
                    ' The area is printed as whole square metres with the pattern "#######0", and
                    ' the runoff coefficient with three decimals, so 0.85 appears as 0.850.
                    DrainageState.Naiyo(1 + i + 3, 3) = format2(DrainageState.SMENSEKIS(i), "#######0")
                    DrainageState.Naiyo(1 + i + 3, 4) = format2(DrainageState.SFCAS(i), "0.000")

                    ' Only infiltration entries get facility rates and quantities. The empty Case
                    ' 2 leaves those columns blank for direct-runoff entries.
                    Select Case DrainageState.EntryRyu(i)
                        Case 1
                            ' Six values share one cell. For each of the three facility kinds the
                            ' cell holds the unit rate with three decimals, then the count or
                            ' length as a whole number. Each pattern ends in a space, and that
                            ' space separates the numbers, so the unit header above lines up only
                            ' while these pattern widths stay as they are.
                            DrainageState.Naiyo(1 + i + 3, 5) = format2(DrainageState.EntryVcc1(i), "###0.000 ") & format2(DrainageState.DischargeCoefficients1(i), "####0 ") & format2(DrainageState.EntryVcc2(i), "###0.000 ") & format2(DrainageState.DischargeCoefficients2(i), "####0 ") & format2(DrainageState.VelocityCoefficients3(i), "###0.000 ") & format2(DrainageState.DischargeCoefficients3(i), "####0 ")
                        Case 2
                    End Select
                End If
            Next i
            ' The footer rows follow the last possible data row, at SIKESU + 5, + 6 and + 7. They
            ' hold the infiltration subtotal, the direct subtotal and the grand total, matching
            ' TATEP(3) = 3.
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 4, 2) = "浸透処理区域計"
            ' The subtotal and total rows print SMENSEKI1, SMENSEKI2, SMENSEKI and the matching
            ' coefficients as held in state. They are not summed from the data rows above, so an
            ' entry dropped by the filter leaves these figures unchanged.
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 4, 3) = format2(DrainageState.SMENSEKI1, "#######0")
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 4, 4) = format2(DrainageState.SFCAS1, "0.000")
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 5, 2) = " 直接流出域計 "
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 5, 3) = format2(DrainageState.SMENSEKI2, "#######0")
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 5, 4) = format2(DrainageState.SFCAS2, "0.000")
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 6, 2) = "      計     "
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 6, 3) = format2(DrainageState.SMENSEKI, "#######0")
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 6, 4) = format2(DrainageState.SFCASM, "0.000")
            ' TATEP gives DrawTable the header, body and footer row counts. The cursor is then
            ' moved by the same total.
            DrainageState.Mojisize = 4
            ' Itate and TATEP are not passed to DrawTable. They are set in DrainageState
            ' immediately before each DrawTable call, and every table in this routine follows that
            ' order. Mojisize is set to 4 and also passed as the size argument.
            DrainageState.Itate = 3
            DrainageState.TATEP(1) = 3
            DrainageState.TATEP(2) = DrainageState.SIKESU
            DrainageState.TATEP(3) = 3
            DrawTable(PageX1 + 5, 0, 0, DrainageState.Mojisize, 0, 0, False, Nothing)
            ' PRZERO runs right after the first narrow table, before Naiyo is refilled for the
            ' second one. The second table reuses header rows 2 to 4 and the same i + 4 data rows.
            PRZERO()
            DrainageState.CurrentValue = DrainageState.CurrentValue + DrainageState.TATEP(1) + DrainageState.TATEP(2) + DrainageState.TATEP(3)

            ' One extra line separates the two narrow tables.
            DrainageState.CurrentValue = DrainageState.CurrentValue + 1
            DrainageState.Naiyo(2, 1) = "流域 "
            DrainageState.Naiyo(2, 2) = " 土地利用 "
            ' The second narrow table has three columns. All four volumes of an entry are packed
            ' into column 3, using the same space-separated pattern method as the rate column.
            DrainageState.Naiyo(2, 3) = "               設計浸透量(Q×N)              "
            DrainageState.Naiyo(3, 3) = "浸透ます  浸透ﾄﾚﾝﾁ等 浸透舗装等　　 計"
            DrainageState.Naiyo(4, 3) = "  (m3/hr)    (m3/hr)     (m3/hr)    (m3/hr)"
            For i = 1 To DrainageState.SIKESU
                If (DrainageState.EntryRyu(i) = 1 Or DrainageState.EntryRyu(i) = 2) And DrainageState.SMENSEKIS(i) > 0 And DrainageState.SFCAS(i) > 0 Then
                    If DrainageState.EntryRyu(i) = 2 Then
                        DrainageState.Naiyo(1 + i + 3, 1) = "直接"
                    Else
                        DrainageState.Naiyo(1 + i + 3, 1) = "浸透"
                    End If
                    DrainageState.Naiyo(1 + i + 3, 2) = DrainageState.SIKEMEI(i)
                    Select Case DrainageState.EntryRyu(i)
                        Case 1
                            ' Four volumes in m³/hr: one for each facility kind from
                            ' ResistanceCoefficients1 to 3, then ResistanceCoefficients4 under the
                            ' 計 heading. Each has three decimals and a trailing space as
                            ' separator.
                            DrainageState.Naiyo(1 + i + 3, 3) = format2(DrainageState.ResistanceCoefficients1(i), "#####0.000 ") & format2(DrainageState.ResistanceCoefficients2(i), "#####0.000 ") & format2(DrainageState.ResistanceCoefficients3(i), "#####0.000 ") & format2(DrainageState.ResistanceCoefficients4(i), "#####0.000")
                        Case 2
                    End Select
                End If
            Next i
            ' Only the infiltration subtotal carries volumes. The direct-runoff area has no
            ' infiltration facilities, so its row holds just the label.
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 4, 2) = "浸透処理区域計"
            ' SRCCS, the last of the four subtotal values, is also the numerator of the Fc
            ' fraction below, so the table and the Fc line print the same total.
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 4, 3) = format2(DrainageState.SRCCS1, "#####0.000 ") & format2(DrainageState.SRCCS2, "#####0.000 ") & format2(DrainageState.SRCCS3, "#####0.000 ") & format2(DrainageState.SRCCS, "#####0.000")
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 5, 2) = " 直接流出域計 "
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 6, 2) = "     計      "
            DrainageState.Mojisize = 4
            DrainageState.Itate = 3
            DrainageState.TATEP(1) = 3
            DrainageState.TATEP(2) = DrainageState.SIKESU
            DrainageState.TATEP(3) = 3
            ' The second narrow table is drawn at the same x as the first, PageX1 + 5, and with
            ' the same row counts, so each of the two tables takes SIKESU + 6 lines.
            DrawTable(PageX1 + 5, 0, 0, DrainageState.Mojisize, 0, 0, False, Nothing)

            DrainageState.CurrentValue = DrainageState.CurrentValue + DrainageState.TATEP(1) + DrainageState.TATEP(2) + DrainageState.TATEP(3)

        Else


            ' The wide layout puts both facility columns in one table: column 5 holds unit rates
            ' and quantities, and column 6 holds the resulting volumes.
            DrainageState.Naiyo(2, 1) = "流域 "
            DrainageState.Naiyo(2, 2) = " 土地利用 "
            DrainageState.Naiyo(2, 3) = "  面積   "
            DrainageState.Naiyo(2, 4) = "流出係数"
            DrainageState.Naiyo(2, 5) = "         単位設計浸透量(Qi)と設置数量(Ni)        "
            DrainageState.Naiyo(2, 6) = "             設計浸透量(Qi×Ni)           "
            DrainageState.Naiyo(3, 3) = "Ai(m2)"
            DrainageState.Naiyo(3, 4) = "fi"
            DrainageState.Naiyo(3, 5) = "浸透ます     浸透ﾄﾚﾝﾁ等     浸透舗装等"
            DrainageState.Naiyo(3, 6) = "浸透ます  浸透ﾄﾚﾝﾁ等 浸透舗装等　　 計"
            DrainageState.Naiyo(4, 5) = "  (m3/hr･個)  (個) (m3/hr･m)   (m) (m3/hr･m2)   (m2)"
            DrainageState.Naiyo(4, 6) = "  (m3/hr)    (m3/hr)     (m3/hr)    (m3/hr)"

            For i = 1 To DrainageState.SIKESU
                If (DrainageState.EntryRyu(i) = 1 Or DrainageState.EntryRyu(i) = 2) And DrainageState.SMENSEKIS(i) > 0 And DrainageState.SFCAS(i) > 0 Then
                    If DrainageState.EntryRyu(i) = 2 Then
                        DrainageState.Naiyo(1 + i + 3, 1) = "直接"
                    Else
                        DrainageState.Naiyo(1 + i + 3, 1) = "浸透"
                    End If

                    DrainageState.Naiyo(1 + i + 3, 2) = DrainageState.SIKEMEI(i)
                    DrainageState.Naiyo(1 + i + 3, 3) = format2(DrainageState.SMENSEKIS(i), "#######0")
                    DrainageState.Naiyo(1 + i + 3, 4) = format2(DrainageState.SFCAS(i), "0.000")

                    Select Case DrainageState.EntryRyu(i)
                        Case 1
                            DrainageState.Naiyo(1 + i + 3, 5) = format2(DrainageState.EntryVcc1(i), "###0.000 ") & format2(DrainageState.DischargeCoefficients1(i), "####0 ") & format2(DrainageState.EntryVcc2(i), "###0.000 ") & format2(DrainageState.DischargeCoefficients2(i), "####0 ") & format2(DrainageState.VelocityCoefficients3(i), "###0.000 ") & format2(DrainageState.DischargeCoefficients3(i), "####0 ")
                            ' Column 6 receives the same four volumes that the narrow layout
                            ' prints in its second table.
                            DrainageState.Naiyo(1 + i + 3, 6) = format2(DrainageState.ResistanceCoefficients1(i), "#####0.000 ") & format2(DrainageState.ResistanceCoefficients2(i), "#####0.000 ") & format2(DrainageState.ResistanceCoefficients3(i), "#####0.000 ") & format2(DrainageState.ResistanceCoefficients4(i), "#####0.000")
                        Case 2
                    End Select
                End If
            Next i
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 4, 2) = "浸透処理区域計"
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 4, 3) = format2(DrainageState.SMENSEKI1, "#######0")
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 4, 4) = format2(DrainageState.SFCAS1, "0.000")
            ' Only the infiltration subtotal row carries volumes in column 6. The direct-runoff
            ' and total rows leave that column empty.
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 4, 6) = format2(DrainageState.SRCCS1, "#####0.000 ") & format2(DrainageState.SRCCS2, "#####0.000 ") & format2(DrainageState.SRCCS3, "#####0.000 ") & format2(DrainageState.SRCCS, "#####0.000")
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 5, 2) = " 直接流出域計 "
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 5, 3) = format2(DrainageState.SMENSEKI2, "#######0")
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 5, 4) = format2(DrainageState.SFCAS2, "0.000")

            DrainageState.Naiyo(1 + DrainageState.SIKESU + 6, 2) = "      計     "
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 6, 3) = format2(DrainageState.SMENSEKI, "#######0")
            DrainageState.Naiyo(1 + DrainageState.SIKESU + 6, 4) = format2(DrainageState.SFCASM, "0.000")
            DrainageState.Mojisize = 4
            DrainageState.Itate = 3
            DrainageState.TATEP(1) = 3
            DrainageState.TATEP(2) = DrainageState.SIKESU
            DrainageState.TATEP(3) = 3
            ' The wide table starts one unit further left than the narrow ones, at PageX1 + 4.
            DrawTable(PageX1 + 4, 0, 0, DrainageState.Mojisize, 0, 0, False, Nothing)
            DrainageState.CurrentValue = DrainageState.CurrentValue + DrainageState.TATEP(1) + DrainageState.TATEP(2) + DrainageState.TATEP(3)

        End If
        ' Two lines of space follow whichever input table was drawn last, before the Fc fraction.
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' Fc = total infiltration (m³/hr) × 1000 / area (m²) gives mm/hr. With SRCCS = 30 and A1 =
        ' 10000 m², method 0 gives 30 × 1000 / 10000 = 3.000 mm/hr. Method 1 with f1 = 0.9 gives
        ' 30000 / 9000 = 3.333.
        _formulaLabel = Space(3) & "浸透降雨強度　Fc(mm/hr)="
        _valueLabel = "総浸透量(m3/hr)×1000"
        ' _formulaLabel, _valueLabel and _formulaTail are shared fields that every DrawFraction
        ' call in this routine reads. Each call's text is assigned immediately before the call,
        ' because nothing clears them between calls.
        _formulaTail = "f1×集水面積(m2)"
        ' DrawFraction takes a leading label, then the numerator, then the denominator.
        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        _formulaLabel = " = "
        _valueLabel = format2(DrainageState.SRCCS, "#####0.000  ") & "×1000"
        ' The substituted denominator follows FcCalcMethod: A1 alone for 0, and f1 × A1 for 1. Any
        ' other value keeps the symbolic denominator set at 187. SFC is only printed, so its value
        ' must come from the same method.
        Select Case DrainageState.FcCalcMethod
            Case 0
                _formulaTail = format2(DrainageState.SMENSEKI1, "#######0")
            Case 1
                _formulaTail = format2(DrainageState.SFCAS1, "0.000") & "×" & format2(DrainageState.SMENSEKI1, "#######0")
        End Select
        ' The substituted fraction is drawn at XXX1, the x position used for every continuation
        ' piece on a line. This routine never assigns XXX1; each chain of pieces starts with one
        ' drawn at PageX1.
        DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)

        ' With IyoshiTY 2 the result goes on the same line, after the substituted fraction.
        ' Otherwise it moves two lines down, indented 26 spaces.
        If DrainageState.IyoshiTY = 2 Then
            DrainageState.ttl = " = " & format2(DrainageState.SFC, "####0.000") & " (mm/hr)"
            PrnText(XXX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        Else
            DrainageState.CurrentValue = DrainageState.CurrentValue + 2
            DrainageState.ttl = Space(26) & "= " & format2(DrainageState.SFC, "####0.000") & " (mm/hr)"
            PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
            DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        End If
        DrainageState.Ikosu = 6
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' Subsection (2) lists the hydrological conditions: the volume formulas, the rainfall
        ' curve, the two times and the allowed discharge, with a legend beside them or below them.
        DrainageState.ttl = "(2) 水文水理等の条件"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "1) 必要調節容量算定式"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' V = V1 + V2 is only a heading line here. The two volumes are derived separately in
        ' section 3, and their sum is printed there from stored values.
        DrainageState.ttl = Space(4) & "V = V1 + V2   "
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.Ikosu = 6
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(4) & "○浸透施設と貯留施設を併用した場合"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' The V1 formula is drawn as two fractions on one line. The first is (ri - rc over Size;
        ' the second continues with -Fc)×60×t1×f1×A1×1/360.
        _formulaLabel = Space(5) & "V1=(ri-"
        _valueLabel = "rc"
        ' The divisor under rc is printed as the numeric Size with two decimals. Section 3 writes
        ' the symbol Z in the same place and states Z = Size in its closing legend.
        _formulaTail = format2(DrainageState.Size, "0.00")
        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        _formulaLabel = " -Fc)×60×t1×f1×A1×"
        _valueLabel = "1"
        ' The 1/360 factor turns mm/hr over hectares into m³/s, as in the rational formula. The
        ' factor 60 × t then multiplies that rate by a duration.
        _formulaTail = "360"
        DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)

        DrainageState.Ikosu = 6
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(4) & "○貯留施設のみの場合"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' V2 is the same formula without the -Fc term, because the direct-runoff area has no
        ' infiltration.
        _formulaLabel = Space(5) & "V2=(ri-"
        _valueLabel = "rc"
        _formulaTail = format2(DrainageState.Size, "0.00")
        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        _formulaLabel = ")×60×t2×f2×A2×"
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)

        DrainageState.Ikosu = 6
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' Item 2) shows the rainfall curve in symbolic form, then with a, b and the n/m text
        ' substituted on the same line.
        DrainageState.ttl = Space(2) & "2) 降雨強度式"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' ExtraCountA picks the rainfall-intensity form. 0 and 1 draw a / (t^(n/m) + b), except
        ' that ExtraCountA 1 with KanShizuokaCount 0 draws a / (t + b)^(n/m). 2 draws the (t +
        ' b)^(n/m) form through DrawRadicalFraction. Every later formula repeats this choice in
        ' its own Select, so a new form has to be added to each of them.
        Select Case DrainageState.ExtraCountA
            Case 0, 1
                _formulaLabel = Space(5) & "ri= "
                _valueLabel = "a"
                If DrainageState.KanShizuokaCount = 0 And DrainageState.ExtraCountA = 1 Then
                    ' The symbolic forms write the power as "**n/m", while the substituted forms
                    ' write "^^" followed by the RNM text. Both are passed to the drawing routines
                    ' as literal text.
                    _formulaTail = "(ti + b)**n/m"
                Else
                    _formulaTail = "ti**n/m + b"
                End If
                DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                ' YYY1 records the y position of the symbolic formula, so the substituted formula
                ' at 296 lines up with it. In the radical case the extra line is added only after
                ' both have been drawn.
                DrainageState.YYY1 = PageY1 + DrainageState.CurrentValue * 5
            Case 2
                _formulaLabel = Space(5) & "ri= "
                _valueLabel = "("
                _formulaTail = "ti"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = "+ b)**n/m"
                FormulaCoefficient = "a"
                FormulaExtra4 = ""
                ' FormulaExtra1, FormulaExtra2, FooterText and FormulaExtra4 are not declared in
                ' this routine and are emptied before every radical call. The trailing 4, 1, 2 are
                ' the same for every rainfall-curve radical; only the quadratic-root call ends
                ' with 1.
                DrawRadicalFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                DrainageState.YYY1 = PageY1 + DrainageState.CurrentValue * 5
        End Select

        ' The sign and the magnitude of b are printed separately, so a negative b reads "ti - 5"
        ' and not "ti + -5". KOUUBS is the display format for b.
        If Sign(DrainageState.RbBase) = -1 Then
            signText = " -"
        Else
            signText = " +"
        End If
        ' absRb is taken after the sign has been read, so format2 with KOUUBS always receives zero
        ' or a positive number.
        absRb = Abs(DrainageState.RbBase)
        Select Case DrainageState.ExtraCountA
            Case 0, 1
                _formulaLabel = " = "
                _valueLabel = format2(DrainageState.RaBase, "#####0.000")
                If DrainageState.KanShizuokaCount = 0 And DrainageState.ExtraCountA = 1 Then
                    ' With b = -5 and RNM "3/4", the denominator reads "(ti", then " -", then the
                    ' magnitude 5 formatted by KOUUBS, then ")^^3/4". A positive b gives " +"
                    ' instead.
                    _formulaTail = "(ti " & signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                Else
                    ' In the plain form the sign and b come after the exponent: "ti^^3/4", a
                    ' space, " -", and the magnitude when b = -5.
                    _formulaTail = "ti^^" & DrainageState.RNM & " " & signText & format2(absRb, DrainageState.KOUUBS)
                End If
                DrawFraction(CType(Pict, PictureBox), XXX1, DrainageState.YYY1, _formulaLabel, _valueLabel, _formulaTail, 4)
            Case 2
                _formulaLabel = " = "
                _valueLabel = "("
                _formulaTail = "ti"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                FormulaCoefficient = format2(DrainageState.RaBase, "#####0.000")
                FormulaExtra4 = ""
                DrawRadicalFraction(CType(Pict, PictureBox), XXX1, DrainageState.YYY1, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        End Select

        DrainageState.Ikosu = 6
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' TkValue is printed as whole minutes and is only displayed. The duration compared with
        ' the optimal time in section 3 is STKJ.
        DrainageState.ttl = Space(2) & "3) 降雨継続時間" & format2(DrainageState.TkValue, "####0") & "分"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' Pitch is the concentration time tc in minutes. It is printed without decimals here and
        ' is substituted as t in the r formula of section 2.
        DrainageState.ttl = Space(2) & "4) 洪水到達時間 tc=" & format2(DrainageState.Pitch, "##0") & "分"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        ' Qc appears with four decimals here, in section 3 and in the closing legend, and with
        ' three in the Qo comparison line.
        DrainageState.ttl = Space(2) & "5) 下流許容放流量 Qc=" & format2(DrainageState.QcValue, "##0.0000") & " (m3/s)"
        PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        If DrainageState.IyoshiTY = 1 Then
            DrainageState.Ikosu = 12
            If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -1
            _columnIndex = DrainageState.CurrentValue + 1
            _columnIndex2 = 10
        Else
            _columnIndex = 0
            _columnIndex2 = 100
        End If

        ' _columnIndex is a separate line counter for the legend. In the wide layout the formulas'
        ' cursor therefore stays where it is while the legend fills the right-hand column.
        _columnIndex = _columnIndex + 1
        DrainageState.ttl = "V :必要調節容量 (m3)"
        PrnTani(PageX1 + _columnIndex2, PageY1 + _columnIndex * 5, 0, DrainageState.ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        DrainageState.ttl = "V1,V2 :浸透処理区域及び直接流出域からの流入に対応する必要調節容量 (m3)"
        PrnTani(PageX1 + _columnIndex2, PageY1 + _columnIndex * 5, 0, DrainageState.ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        DrainageState.ttl = "f1 :浸透処理区域の流出係数"
        PrnText(PageX1 + _columnIndex2, PageY1 + _columnIndex * 5, 0, DrainageState.ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        DrainageState.ttl = "f2 :直接流出域の流出係数"
        PrnText(PageX1 + _columnIndex2, PageY1 + _columnIndex * 5, 0, DrainageState.ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        DrainageState.ttl = "A1 :浸透処理区域の流域面積(ha)"
        PrnText(PageX1 + _columnIndex2, PageY1 + _columnIndex * 5, 0, DrainageState.ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        DrainageState.ttl = "A2 :直接流出域の流域面積(ha)"
        PrnText(PageX1 + _columnIndex2, PageY1 + _columnIndex * 5, 0, DrainageState.ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        DrainageState.ttl = "ri :降雨強度曲線のt1､t2における平均降雨強度(mm/hr)"
        PrnText(PageX1 + _columnIndex2, PageY1 + _columnIndex * 5, 0, DrainageState.ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        DrainageState.ttl = "rc :下流許容放流量Qcに対応する浸透処理区域及び直接流出域での降雨強度(mm/hr)"
        PrnText(PageX1 + _columnIndex2, PageY1 + _columnIndex * 5, 0, DrainageState.ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        ' SST is the time unit text for t1 and t2. The same text follows every t value printed in
        ' section 3.
        DrainageState.ttl = "t1,t2 :浸透処理区域及び直接流出域の最大容量を与える時間 (" & DrainageState.SST & ")"
        PrnText(PageX1 + _columnIndex2, PageY1 + _columnIndex * 5, 0, DrainageState.ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        DrainageState.ttl = "Fc :浸透量(降雨換算)(mm/hr)"
        PrnText(PageX1 + _columnIndex2, PageY1 + _columnIndex * 5, 0, DrainageState.ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        DrainageState.ttl = "a,b,n,m :降雨強度曲線式の定数"
        PrnText(PageX1 + _columnIndex2, PageY1 + _columnIndex * 5, 0, DrainageState.ttl, 0, 4, 0)
        ' The cursor moves below the legend only when the legend ends lower than the formulas.
        If DrainageState.CurrentValue < _columnIndex Then DrainageState.CurrentValue = _columnIndex + 1


        ' 19 lines are reserved for the outflow diagram, and the cursor then advances 20 lines,
        ' the height allowed for it.
        DrainageState.Ikosu = 19
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2

        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.IPICPRN = 1
        ' IPICPRN is set to 1 just before DrawOutflowDiagram, which receives only the y coordinate
        ' of the line below the cursor.
        DrawOutflowDiagram(PageY1 + DrainageState.CurrentValue * 5)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 20
        ' 18 lines are checked before heading 2 is printed, so the heading does not start at the
        ' foot of a page.
        DrainageState.Ikosu = 18
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2

        ' IPG becomes 2 for the heading of the necessity check.
        DrainageState.IPG = DrainageState.IPG + 1
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = format2(DrainageState.IPG, "0") & ". 調整池の必要性の確認"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = "(1) 浸透施設を設置する場合"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' The t in the Qi item is Pitch, the concentration time, printed with up to four digits.
        DrainageState.ttl = Space(2) & "1) 浸透処理区域の流量 Qi(m3/s)  (t=" & format2(DrainageState.Pitch, "###0") & "分"
        ' With SKTAN = 60 the concentration time is also shown in hours. For example, tc = 30 min
        ' prints 0.500.
        If DrainageState.SKTAN = 60 Then
            DrainageState.ttl = DrainageState.ttl & " = " & format2(DrainageState.Pitch / DrainageState.SKTAN, "####0.000") & "時間)"
        Else
            DrainageState.ttl = DrainageState.ttl & ")"
        End If
        PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        _formulaLabel = Space(5) & "Qi= "
        _valueLabel = "f1×r×A1"
        _formulaTail = "360"
        ' The rational formula Q = f × r × A / 360, with r in mm/hr and A in ha, gives m³/s. For
        ' f1 = 0.9, r = 100 and A1 = 1.0 ha: 90 / 360 = 0.250 m³/s. Areas are held in m² and
        ' divided by 10000 to print hectares.
        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        _formulaLabel = " = "
        ' Qi uses the stored intensity SMR. The same value is substituted into Qo2 and into the
        ' reference Qo1, so all three flows show one r.
        _valueLabel = format2(DrainageState.SFCAS1, "0.000") & "×" & format2(DrainageState.SMR, "####0.000") & "×" & format2(DrainageState.SMENSEKI1 / 10000, " ###0.0000")
        _formulaTail = "360"
        DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        ' The result is SMQO10 as stored. The substituted factors above are only displayed, not
        ' multiplied here.
        DrainageState.ttl = " = " & format2(DrainageState.SMQO10, "####0.000") & " (m3/s)"
        PrnTani(XXX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        ' The r formula is repeated with plain t instead of ti, because here it is evaluated at
        ' the concentration time.
        Select Case DrainageState.ExtraCountA
            Case 0, 1
                _formulaLabel = Space(5) & " r= "
                _valueLabel = "a"
                If DrainageState.KanShizuokaCount = 0 And DrainageState.ExtraCountA = 1 Then
                    _formulaTail = "(t + b)**n/m"
                Else
                    _formulaTail = "t**n/m + b"
                End If
                DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
            Case 2
                _formulaLabel = Space(5) & " r= "
                _valueLabel = "("
                _formulaTail = "t"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = "+ b)**n/m"
                FormulaCoefficient = "a"
                FormulaExtra4 = ""
                DrawRadicalFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                ' Only the radical form records YYY1 at this point. The other forms draw their
                ' substituted line on the current line and set YYY1 afterwards.
                DrainageState.YYY1 = PageY1 + DrainageState.CurrentValue * 5
        End Select

        ' The substituted r line, including the value SMR, is skipped when SKTAN is 0 or negative.
        ' t is written as Pitch / SKTAN, so this avoids dividing by zero, and r is then shown only
        ' symbolically.
        If DrainageState.SKTAN > 0 Then
            If Sign(DrainageState.RbBase) = -1 Then
                signText = " -"
            Else
                signText = " +"
            End If
            absRb = Abs(DrainageState.RbBase)
            Select Case DrainageState.ExtraCountA
                Case 0, 1
                    _formulaLabel = " = "
                    _valueLabel = format2(DrainageState.RaBase, "#####0.000")
                    If DrainageState.KanShizuokaCount = 0 And DrainageState.ExtraCountA = 1 Then
                        ' t is shown as Pitch / SKTAN. With Pitch 30 and SKTAN 60 it prints 0.500;
                        ' with SKTAN 1 it prints 30.000.
                        _formulaTail = "(" & format2(DrainageState.Pitch / DrainageState.SKTAN, "####0.000") & " " & signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                    Else
                        _formulaTail = format2(DrainageState.Pitch / DrainageState.SKTAN, "####0.000") & "^^" & DrainageState.RNM & " " & signText & format2(absRb, DrainageState.KOUUBS)
                    End If
                    DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                    DrainageState.YYY1 = PageY1 + DrainageState.CurrentValue * 5
                Case 2
                    _formulaLabel = " = "
                    _valueLabel = "("
                    _formulaTail = format2(DrainageState.Pitch / DrainageState.SKTAN, "####0.000")
                    FormulaExtra1 = ""
                    FormulaExtra2 = ""
                    FooterText = ""
                    FormulaExponent = signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                    FormulaCoefficient = format2(DrainageState.RaBase, "#####0.000")
                    FormulaExtra4 = ""
                    DrawRadicalFraction(CType(Pict, PictureBox), XXX1, DrainageState.YYY1, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                    ' The radical form takes its extra line here. The r value that follows is
                    ' still drawn at YYY1, beside the formula.
                    DrainageState.CurrentValue = DrainageState.CurrentValue + 1
            End Select
            ' SMR is printed as stored after the substituted fraction. Nothing in this routine
            ' evaluates the curve.
            DrainageState.ttl = " = " & format2(DrainageState.SMR, "####0.000")
            PrnText(XXX1, DrainageState.YYY1, 0, DrainageState.ttl, 0, 4, 0)
        End If

        ' Item 2) subtracts the infiltration Ir from Qi. 8 lines are reserved for its heading,
        ' formula and difference.
        DrainageState.Ikosu = 8
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "2) 浸透処理効果 Qo1(m3/s) {浸透量 Ir(m3/s)}"
        PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        _formulaLabel = Space(5) & "Ir= "
        _valueLabel = "fc×A1"
        _formulaTail = "360"
        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        _formulaLabel = " = "
        ' Ir = Fc × A1 / 360 in m³/s. Fc = 3 mm/hr on 1 ha gives 0.00833, which prints as 0.008.
        _valueLabel = format2(DrainageState.SFC, "####0.000") & "×" & format2(DrainageState.SMENSEKI1 / 10000, " ###0.0000")
        _formulaTail = "360"
        DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        DrainageState.ttl = " = " & format2(DrainageState.SMIR, "####0.000") & " (m3/s)"
        PrnTani(XXX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' Qo1 = Qi - Ir prints SMQO10, SMIR and SMQO1 as stored. With Qi 0.250 and Ir 0.008 the
        ' line reads 0.250 - 0.008 = 0.242.
        DrainageState.ttl = Space(5) & "Qo1= Qi - Ir = " & format2(DrainageState.SMQO10, "####0.000") & " - " & format2(DrainageState.SMIR, "####0.000") & " = " & format2(DrainageState.SMQO1, "####0.000") & " (m3/s)"
        PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)

        DrainageState.Ikosu = 6
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "3) 直接流出域からの流量 Qo2(m3/s)"
        PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        _formulaLabel = Space(5) & "Qo2= "
        _valueLabel = "f2×r×A2"
        _formulaTail = "360"
        ' Qo2 applies the rational formula to the direct-runoff area with f2 and A2. With f2 =
        ' 0.9, r = 100 and A2 = 0.5 ha: 45 / 360 = 0.125 m³/s.
        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        _formulaLabel = " = "
        _valueLabel = format2(DrainageState.SFCAS2, "0.000") & "×" & format2(DrainageState.SMR, "####0.000") & "×" & format2(DrainageState.SMENSEKI2 / 10000, " ###0.0000")
        _formulaTail = "360"
        DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        DrainageState.ttl = " = " & format2(DrainageState.SMQO2, "####0.000") & " (m3/s)"
        PrnTani(XXX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)

        ' IndexSeven = 1 means Qo exceeds Qc. This routine does not compare SMQOM with QcValue
        ' itself, and the same flag chooses the conclusion sentence at 518. Section 3, the volume
        ' calculation, is printed either way.
        If DrainageState.IndexSeven = 1 Then
            ' signText is reused here for the comparison mark. The full-width ＞ or ≦ is followed
            ' by the label for the allowed discharge, and then by Qc.
            signText = "＞ (許容放流量)"
        Else
            signText = "≦ (許容放流量)"
        End If

        DrainageState.Ikosu = 6
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "4) 地区末端の流量  Qo(m3/s)"
        PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' Continuing the example, 0.242 + 0.125 = 0.367. With Qc = 0.300 and IndexSeven 1 the line
        ' ends in ＞ (許容放流量) followed by 0.300; the literal space at the start of the Qc pattern
        ' separates the number from the label.
        DrainageState.ttl = Space(5) & "Qo=Qo1+Qo2 = " & format2(DrainageState.SMQO1, "####0.000") & " + " & format2(DrainageState.SMQO2, "####0.000") & " = " & format2(DrainageState.SMQOM, "####0.000") & " (m3/s) " & signText & format2(DrainageState.QcValue, " ####0.000") & " (m3/s)"
        PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        If DrainageState.IndexSeven = 1 Then
            ' The conclusion sentence uses the same IndexSeven test as the comparison mark, so the
            ' two always agree.
            DrainageState.ttl = Space(5) & "末端流量が、許容放流量より大きので、調整池の併用について検討する。"
        Else
            DrainageState.ttl = Space(5) & "末端流量≦許容放流量を満たすので、末端の調整池は必要ない。"
        End If
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.Ikosu = 8
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' Without infiltration Qo1 equals Qi, so SMQO10 serves for both. The total here is SMQO3,
        ' not SMQOM.
        DrainageState.ttl = "(2)（参考）浸透施設を設置しない場合"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "1) 浸透処理区域の流量 Qo1(m3/s)"
        PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        _formulaLabel = Space(5) & "Qo1= "
        _valueLabel = "f1×r×A1"
        _formulaTail = "360"
        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        _formulaLabel = " = "
        _valueLabel = format2(DrainageState.SFCAS1, "0.000") & "×" & format2(DrainageState.SMR, "####0.000") & "×" & format2(DrainageState.SMENSEKI1 / 10000, " ###0.0000")
        _formulaTail = "360"
        DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        DrainageState.ttl = " = " & format2(DrainageState.SMQO10, "####0.000") & " (m3/s)"
        PrnTani(XXX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.Ikosu = 6
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "2) 直接流出域からの流量 Qo2(m3/s)"
        PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        _formulaLabel = Space(5) & "Qo2= "
        _valueLabel = "f2×r×A2"
        _formulaTail = "360"
        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        _formulaLabel = " = "
        _valueLabel = format2(DrainageState.SFCAS2, "0.000") & "×" & format2(DrainageState.SMR, "####0.000") & "×" & format2(DrainageState.SMENSEKI2 / 10000, " ###0.0000")
        _formulaTail = "360"
        DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        DrainageState.ttl = " = " & format2(DrainageState.SMQO2, "####0.000") & " (m3/s)"
        PrnTani(XXX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        ' Only 4 lines are checked here, for the heading and the total line of this reference
        ' block.
        DrainageState.Ikosu = 4
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "3) 地区末端の流量 Qo(m3/s)"
        PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' With the earlier numbers, 0.250 + 0.125 = 0.375 m³/s is the flow printed for the case
        ' without infiltration facilities.
        DrainageState.ttl = Space(5) & "Qo= Qo1 + Qo2 = " & format2(DrainageState.SMQO10, "####0.000") & " + " & format2(DrainageState.SMQO2, "####0.000") & " = " & format2(DrainageState.SMQO3, "####0.000") & " (m3/s)"
        PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)

        ' 9 lines are checked so that heading 3, its first subheading and the table caption start
        ' on the same page.
        DrainageState.Ikosu = 9
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.IPG = DrainageState.IPG + 1
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' IPG becomes 3 for the heading of the volume calculation.
        DrainageState.ttl = format2(DrainageState.IPG, "0") & ". 簡便法による調整池の必要調節容量計算"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(1) & "(1) 計算条件"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "○流域面積及び流出係数"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)

        ' The summary table has one header row and two data rows, area in ha and runoff
        ' coefficient, with columns for infiltration, direct and total.
        PRZERO()
        ' The first header cell is blank; it sits above the row labels 面積(ha) and 流出係数.
        DrainageState.Naiyo(2, 1) = "          "
        DrainageState.Naiyo(2, 2) = " 浸透処理区域 "
        DrainageState.Naiyo(2, 3) = "  直接流出域  "
        DrainageState.Naiyo(2, 4) = "   合　　計   "
        DrainageState.Naiyo(3, 1) = "面積(ha)"
        ' Areas are held in m² and shown in hectares with four decimals, so 12500 m² prints as
        ' 1.2500.
        DrainageState.Naiyo(3, 2) = "A1= " & format2(DrainageState.SMENSEKI1 / 10000, "###0.0000")
        DrainageState.Naiyo(3, 3) = "A2= " & format2(DrainageState.SMENSEKI2 / 10000, "###0.0000")
        DrainageState.Naiyo(3, 4) = " A= " & format2(DrainageState.SMENSEKI / 10000, "###0.0000")
        DrainageState.Naiyo(4, 1) = "流出係数"
        DrainageState.Naiyo(4, 2) = format2(DrainageState.SFCAS1, "0.000")
        DrainageState.Naiyo(4, 3) = format2(DrainageState.SFCAS2, "0.000")
        DrainageState.Naiyo(4, 4) = format2(DrainageState.SFCASM, "0.000")
        DrainageState.Mojisize = 4
        DrainageState.Itate = 3
        ' With one row in each of the header, body and footer parts, the cursor advances three
        ' lines after this table.
        DrainageState.TATEP(1) = 1
        DrainageState.TATEP(2) = 1
        DrainageState.TATEP(3) = 1
        ' This table is drawn at PageX1 + 8, further right than the input tables.
        DrawTable(PageX1 + 8, 0, 0, DrainageState.Mojisize, 0, 0, False, Nothing)
        DrainageState.CurrentValue = DrainageState.CurrentValue + DrainageState.TATEP(1) + DrainageState.TATEP(2) + DrainageState.TATEP(3)
        DrainageState.Ikosu = 8
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "○下流許容放流量 Qc= " & format2(DrainageState.QcValue, "##0.0000") & " (m3/s)"
        PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "○降雨強度曲線のt1､t2における平均降雨強度 ri(mm/hr)"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' The ri formula is printed a third time for section 3, again as a symbolic line followed
        ' by a substituted line.
        Select Case DrainageState.ExtraCountA
            Case 0, 1
                _formulaLabel = Space(5) & "ri= "
                _valueLabel = "a"
                If DrainageState.KanShizuokaCount = 0 And DrainageState.ExtraCountA = 1 Then
                    _formulaTail = "(ti + b)**n/m"
                Else
                    _formulaTail = "ti**n/m + b"
                End If
                DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
            Case 2
                _formulaLabel = Space(5) & "ri= "
                _valueLabel = "("
                _formulaTail = "ti"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = "+ b)**n/m"
                FormulaCoefficient = "a"
                FormulaExtra4 = ""
                DrawRadicalFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                DrainageState.YYY1 = PageY1 + DrainageState.CurrentValue * 5
        End Select
        If Sign(DrainageState.RbBase) = -1 Then
            signText = " -"
        Else
            signText = " +"
        End If
        absRb = Abs(DrainageState.RbBase)
        Select Case DrainageState.ExtraCountA
            Case 0, 1
                _formulaLabel = " = "
                _valueLabel = format2(DrainageState.RaBase, "#####0.000")
                If DrainageState.KanShizuokaCount = 0 And DrainageState.ExtraCountA = 1 Then
                    _formulaTail = "(ti " & signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                Else
                    _formulaTail = "ti^^" & DrainageState.RNM & " " & signText & format2(absRb, DrainageState.KOUUBS)
                End If
                ' Here the plain forms draw at the current line directly. Only the radical form
                ' uses YYY1, which was recorded when its symbolic line was drawn.
                DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
            Case 2
                _formulaLabel = " = "
                _valueLabel = "("
                _formulaTail = "ti"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                FormulaCoefficient = format2(DrainageState.RaBase, "#####0.000")
                FormulaExtra4 = ""
                DrawRadicalFraction(CType(Pict, PictureBox), XXX1, DrainageState.YYY1, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        End Select
        DrainageState.Ikosu = 9
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "○下流許容放流量Qcに対応する浸透処理区域及び直接流出域での降雨強度 rc(mm/hr)"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        _formulaLabel = Space(5) & "rc= "
        ' rc = 360 × Qc / (f × A) turns the allowed discharge into an equivalent rainfall
        ' intensity over the whole catchment. For Qc = 0.05 m³/s, f = 0.8 and A = 1.25 ha: 18 /
        ' 1.0 = 18.000 mm/hr. The result shown is SourceLoads(1).
        _valueLabel = "360×Qc"
        _formulaTail = "f×A"
        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        _formulaLabel = " = "
        _valueLabel = "360×" & format2(DrainageState.QcValue, "##0.0000")
        ' The substituted denominator uses the whole-catchment coefficient SFCASM and the total
        ' area SMENSEKI in hectares, not f1 and A1.
        _formulaTail = format2(DrainageState.SFCASM, "0.000") & "×" & format2(DrainageState.SMENSEKI / 10000, "###0.0000")
        DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        DrainageState.ttl = " = " & format2(DrainageState.SourceLoads(1), "##0.000") & " (mm/hr)"
        PrnText(XXX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "○浸透量(降雨換算) Fc(mm/hr)"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' Fc is repeated from SFC with the same format as in section 1.
        DrainageState.ttl = Space(5) & "Fc= " & format2(DrainageState.SFC, "####0.000") & " (mm/hr)"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        ' 10 lines are checked before subsection (2) and the heading of the first pass.
        DrainageState.Ikosu = 10
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(1) & "(2) 浸透施設を設置した場合"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        ' Pass 1 is the infiltration area and subtracts Fc. Pass 2 is the direct-runoff area,
        ' which has no Fc term. suffix turns V, t, f and A into V1, t1, f1, A1 or V2, t2, f2, A2.
        For i = 1 To 2
            If i = 1 Then
                DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                DrainageState.ttl = Space(2) & "1) 浸透処理区域に対する必要調節容量"
                PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                suffix = "1"
                ' extraText carries the Fc term only in pass 1, where it is inserted into the
                ' symbolic formula after rc/Z.
                extraText = " -Fc"
            Else
                DrainageState.Ikosu = 8
                ' The second pass checks 8 lines of its own before its heading. The first pass
                ' relies on the 10-line check made before subsection (2).
                If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
                DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                DrainageState.ttl = Space(2) & "2) 直接流出域に対する必要調節容量"
                PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                suffix = "2"
                extraText = ""
            End If
            ' An area of exactly 0 prints V = 0 and skips its derivation. The total at 1016 prints
            ' SVMAX1 and SVMAX2 as stored, not this 0.
            If (i = 1 And DrainageState.SMENSEKI1 = 0) Or (i = 2 And DrainageState.SMENSEKI2 = 0) Then
                DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                ' The message names the pass through suffix, so pass 2 reads "V2= 0".
                DrainageState.ttl = Space(5) & " 流域がないので、必要調節容量 V" & suffix & "= 0"
                PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
            Else
                DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                _formulaLabel = Space(5) & "V" & suffix & "=(ri-"
                _valueLabel = "rc"
                ' The symbolic line writes the divisor as Z. The substituted lines that follow put
                ' the numeric Size in the same place.
                _formulaTail = "Z"
                DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                ' For pass 1 this continues as " -Fc)×60×t1×f1×A1×", and for pass 2 as
                ' ")×60×t2×f2×A2×". Both end before the 1/360 fraction.
                _formulaLabel = extraText & ")×60×t" & suffix & "×f" & suffix & "×A" & suffix & "×"
                _valueLabel = "1"
                _formulaTail = "360"
                DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                ' This sentence introduces the substituted forms. 8 lines are checked afterwards,
                ' so the first substituted line does not end up alone at the foot of a page.
                DrainageState.ttl = Space(5) & "上式各項の値を以下のとおりとして最大の容量を計算する。"
                PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                DrainageState.Ikosu = 8
                If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
                DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                If i = 1 Then
                    ' DMYD1 and DMYD2 carry the current pass's runoff coefficient and area (in m²)
                    ' into the line at 771. That line divides the area by 10000 to print hectares.
                    DrainageState.DMYD1 = DrainageState.SFCAS1
                    DrainageState.DMYD2 = DrainageState.SMENSEKI1
                Else
                    DrainageState.DMYD1 = DrainageState.SFCAS2
                    DrainageState.DMYD2 = DrainageState.SMENSEKI2
                End If
                If Sign(DrainageState.RbBase) = -1 Then
                    signText = " -"
                Else
                    signText = " +"
                End If
                absRb = Abs(DrainageState.RbBase)
                ' The first substituted line replaces a, b and n/m but keeps t1 or t2 symbolic.
                ' YYY1 is set so that the rc/Z, Fc and area pieces continue on the same line.
                Select Case DrainageState.ExtraCountA
                    Case 0, 1
                        _formulaLabel = Space(5) & "V" & suffix & "=("
                        _valueLabel = format2(DrainageState.RaBase, "#####0.000")
                        If DrainageState.KanShizuokaCount = 0 And DrainageState.ExtraCountA = 1 Then
                            _formulaTail = "(t" & suffix & signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                        Else
                            _formulaTail = "t" & suffix & "^^" & DrainageState.RNM & signText & format2(absRb, DrainageState.KOUUBS)
                        End If
                        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                        DrainageState.YYY1 = PageY1 + DrainageState.CurrentValue * 5
                    Case 2
                        _formulaLabel = Space(5) & "V" & suffix & "=("
                        _valueLabel = "("
                        _formulaTail = "t"
                        FormulaExtra1 = ""
                        FormulaExtra2 = ""
                        FooterText = ""
                        ' In the radical form the exponent text starts with suffix, so it joins
                        ' the "t" drawn as the tail. With suffix 1 and b = -5 the text begins "1
                        ' -", followed by the magnitude, ")^^" and RNM.
                        FormulaExponent = suffix & signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                        FormulaCoefficient = format2(DrainageState.RaBase, "#####0.000")
                        FormulaExtra4 = ""
                        DrawRadicalFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                End Select
                ' The numeric line divides this pass's rc, SourceLoads(i), by Size. Size is the
                ' constant that the formula shows as Z and the legend prints as Z = Size.
                _formulaLabel = " - "
                _valueLabel = format2(DrainageState.SourceLoads(i), "##0.000")
                _formulaTail = format2(DrainageState.Size, "0.00")
                DrawFraction(CType(Pict, PictureBox), XXX1, DrainageState.YYY1, _formulaLabel, _valueLabel, _formulaTail, 4)
                If i = 1 Then
                    ' Pass 1 puts the stored Fc after rc/Z, for example " - 3.000". Pass 2 leaves
                    ' the label empty, so only the closing part follows.
                    _formulaLabel = " - " & format2(DrainageState.SFC, "####0.000")
                Else
                    _formulaLabel = ""
                End If

                ' With pass-1 values f1 = 0.900 and 10000 m², the text continues
                ' ")×60×t1×0.900×1.0000×" before the 1/360 fraction.
                _formulaLabel = _formulaLabel & ")×60×t" & suffix & "×" & format2(DrainageState.DMYD1, "0.000") & "×" & format2(DrainageState.DMYD2 / 10000, "###0.0000") & "×"
                _valueLabel = "1"
                _formulaTail = "360"
                DrawFraction(CType(Pict, PictureBox), XXX1, DrainageState.YYY1, _formulaLabel, _valueLabel, _formulaTail, 4)
                ' The extra "× 60" is written only when SITAN is 2. The same test is repeated on
                ' every later volume line, so all of them must change together.
                If DrainageState.SITAN = 2 Then
                    DrainageState.ttl = "× 60"
                    PrnText(XXX1, DrainageState.YYY1, 0, DrainageState.ttl, 0, 4, 0)
                End If
                ' The radical form of ExtraCountA 2 is one line taller than a plain fraction, so
                ' the cursor moves one more line.
                If DrainageState.ExtraCountA = 2 Then DrainageState.CurrentValue = DrainageState.CurrentValue + 1

                ' The second substituted line repeats the curve with the constants collapsed into
                ' SRC1M(i) and SRC2M(i).
                DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                If Sign(DrainageState.RbBase) = -1 Then
                    signText = " -"
                Else
                    signText = " +"
                End If
                absRb = Abs(DrainageState.RbBase)
                Select Case DrainageState.ExtraCountA
                    Case 0, 1
                        ' Space(7) followed by "=(" puts the equals sign in the same column as the
                        ' one in "V1=(" above, since five spaces plus "V1" make seven characters.
                        _formulaLabel = Space(7) & "=("
                        _valueLabel = format2(DrainageState.RaBase, "#####0.000")
                        If DrainageState.KanShizuokaCount = 0 And DrainageState.ExtraCountA = 1 Then
                            _formulaTail = "(t" & suffix & signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                        Else
                            _formulaTail = "t" & suffix & "^^" & DrainageState.RNM & signText & format2(absRb, DrainageState.KOUUBS)
                        End If
                        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                        DrainageState.YYY1 = PageY1 + DrainageState.CurrentValue * 5
                    Case 2
                        _formulaLabel = Space(7) & "=("
                        _valueLabel = "("
                        _formulaTail = "t"
                        FormulaExtra1 = ""
                        FormulaExtra2 = ""
                        FooterText = ""
                        FormulaExponent = suffix & signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                        FormulaCoefficient = format2(DrainageState.RaBase, "#####0.000")
                        FormulaExtra4 = ""
                        DrawRadicalFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                End Select

                ' This is the same volume with the constant terms folded into SRC1M(i) and
                ' SRC2M(i). Both are printed as stored, so this line agrees with the one above
                ' only if they were built from the same ri, rc, Z, Fc, f and A.
                DrainageState.ttl = " -" & format2(DrainageState.SRC1M(i), "##0.000") & ")×" & format2(DrainageState.SRC2M(i), "##0.000") & "×t" & suffix
                PrnText(XXX1, DrainageState.YYY1, 0, DrainageState.ttl, 0, 4, 0)
                If DrainageState.SITAN = 2 Then
                    DrainageState.ttl = "× 60"
                    PrnText(XXX1, DrainageState.YYY1, 0, DrainageState.ttl, 0, 4, 0)
                End If
                ' As on the first substituted line, the radical form takes one extra line.
                If DrainageState.ExtraCountA = 2 Then DrainageState.CurrentValue = DrainageState.CurrentValue + 1


                ' Only ExtraCountA 0 gets the full derivation. Take y = (a / (t^k + b) - c) × t
                ' with k = n/m. Setting dy/dt = 0 gives a × (t^k + b - k × t^k) / (t^k + b)² - c =
                ' 0, which is the line printed at 844. Putting X = t^k then gives a quadratic in
                ' X. For 1 and 2 only the final t and V are printed, and nothing at all when
                ' KanShizuokaCount is not 0.
                Select Case DrainageState.ExtraCountA
                    Case 0
                        ' Only ExtraCountA 0 reaches this derivation. 10 lines are checked for y,
                        ' the derivative and the quadratic.
                        DrainageState.Ikosu = 10
                        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
                        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                        ' y is the volume without its constant factor SRC2M(i). For a positive
                        ' SRC2M(i), the t that maximises y also maximises the V printed above.
                        _formulaLabel = Space(5) & "y =("
                        _valueLabel = format2(DrainageState.RaBase, "#####0.000")
                        If Sign(DrainageState.RbBase) = -1 Then
                            signText = " -"
                        Else
                            signText = " +"
                        End If
                        absRb = Abs(DrainageState.RbBase)
                        _formulaTail = "t" & suffix & "^^" & DrainageState.RNM & signText & format2(absRb, DrainageState.KOUUBS)
                        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                        ' SRC1M(i) takes the place of the constant subtracted inside y. The same
                        ' stored value is subtracted again in the derivative line below.
                        _formulaLabel = " -" & format2(DrainageState.SRC1M(i), "##0.000") & ")×t" & suffix & " とおき、"
                        _valueLabel = "dy"
                        _formulaTail = "dt" & suffix
                        DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                        DrainageState.ttl = " = 0 として微分すると､"
                        PrnText(XXX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                        DrainageState.CurrentValue = DrainageState.CurrentValue + 3
                        _formulaLabel = Space(5)
                        ' The numerator is a × {(t^k ± b) - (n/m) × t^k}, the derivative of a × t
                        ' / (t^k + b) multiplied out. With a = 500 and RNM 3/4 it begins
                        ' "500.000×｛(t1^^3/4" and ends "-(3/4)×t1^^3/4 ｝".
                        _valueLabel = format2(DrainageState.RaBase, "#####0.000") & "×｛(t" & suffix & "^^" & DrainageState.RNM & signText & format2(absRb, DrainageState.KOUUBS) & ")-(" & DrainageState.RNM & ")×t" & suffix & "^^" & DrainageState.RNM & " ｝"
                        If Sign(DrainageState.RbBase) = -1 Then
                            signText = " -"
                        Else
                            signText = " +"
                        End If
                        absRb = Abs(DrainageState.RbBase)
                        ' The denominator is the same t^k ± b squared, written with "**2".
                        _formulaTail = "(t" & suffix & "^^" & DrainageState.RNM & signText & format2(absRb, DrainageState.KOUUBS) & ")**2 "
                        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                        DrainageState.ttl = " -" & format2(DrainageState.SRC1M(i), "##0.000") & " = 0"
                        PrnText(XXX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)

                        ' Negative coefficients already carry their minus sign from format2, so a
                        ' plus is added only for zero or positive ones. AreaM2 = -12.5 prints as
                        ' "-12.500 X" and 3 prints as "+3.000 X". extraText can be reused because
                        ' its " -Fc" text was used up at 715 and it is set again at the start of
                        ' every pass.
                        If Sign(DrainageState.AreaM2(i)) = -1 Then
                            signText = ""
                        Else
                            signText = "+"
                        End If
                        If Sign(DrainageState.AreaM3(i)) = -1 Then
                            extraText = ""
                        Else
                            extraText = "+"
                        End If
                        ' Multiplying that condition by (X + b)² turns it into the quadratic
                        ' AreaM1 × X² + AreaM2 × X + AreaM3 = 0 printed here. The three
                        ' coefficients are read as stored, not recomputed.
                        lineText = Space(5) & "となり、t" & suffix & "^^" & DrainageState.RNM & " = X とおいて上式を整理すると、"
                        ' With AreaM1 = 2, AreaM2 = -12.5 and AreaM3 = 3 the text reads "2.000
                        ' X**2 -12.500 X+3.000 = 0".
                        equationText = format2(DrainageState.AreaM1(i), "###0.000 ") & "X**2 " & signText & format2(DrainageState.AreaM2(i), "####0.000 ") & "X" & extraText & format2(DrainageState.AreaM3(i), "#,###,##0.000") & " = 0"
                        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                        ' The narrow layout prints the sentence and the equation on separate
                        ' lines, with the equation 10 units in. Any other layout joins them on one
                        ' line.
                        If DrainageState.IyoshiTY = 1 Then
                            DrainageState.ttl = lineText
                            PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                            DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                            DrainageState.ttl = equationText
                            PrnTani(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                        Else
                            DrainageState.ttl = lineText & equationText
                            PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                        End If
                        ' negatedA is -AreaM2, the -b term of the quadratic formula. That formula
                        ' is drawn at 930 over 2 × AreaM1, with (AreaM2)² - 4 × AreaM1 × AreaM3
                        ' under the root.
                        negatedA = DrainageState.AreaM2(i) * -1
                        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                        ' lineText is reused for the sentence that introduces the chosen root.
                        ' equationText then holds the wording for the number of roots.
                        lineText = Space(5) & "２次方程式より、V" & suffix & "が最大となるt" & suffix & "の値は、"
                        ' SITWINM(i) gives the number of usable roots, matching the printed
                        ' wording. 0 means both roots are negative. 1 means a single root, or one
                        ' of two is negative. 2 means both are usable, and SIMAXM(i) names the one
                        ' adopted. Any other value prints no sentence here.
                        Select Case DrainageState.SITWINM(i)
                            Case 0
                                equationText = "(Xの２値のうち２つとも負の値で不適)"
                                DrainageState.ttl = lineText & equationText
                                ' With no usable root, the sentence goes on one line in every
                                ' layout.
                                PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                            Case 1
                                equationText = "(Xは1値のみ、または、Xの２値のうち１つは負の値で不適)"
                                If DrainageState.IyoshiTY = 1 Then
                                    DrainageState.ttl = lineText
                                    PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                                    DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                                    DrainageState.ttl = equationText
                                    PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                                Else
                                    DrainageState.ttl = lineText & equationText
                                    PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                                End If
                            Case 2
                                ' For 2X² - 12.5X + 3 = 0 the roots are 0.25 and 6. If
                                ' SectionXMatrix1 holds them in columns 1 and 2 and SIMAXM is 2,
                                ' the text ends "X=6.000を採用".
                                equationText = "２値存在(X=" & format2(DrainageState.SectionXMatrix1(i, 1), "####0.000") & "､" & format2(DrainageState.SectionXMatrix1(i, 2), "####0.000") & ")するため、X=" & format2(DrainageState.SectionXMatrix1(i, DrainageState.SIMAXM(i)), "####0.000") & "を採用"
                                If DrainageState.IyoshiTY = 1 Then
                                    DrainageState.ttl = lineText
                                    PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                                    DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                                    DrainageState.ttl = equationText
                                    PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                                Else
                                    DrainageState.ttl = lineText & equationText
                                    PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                                End If
                        End Select
                        ' When SIMAXM(i) is 0 no root was selected. The page is closed and the
                        ' routine returns at once, so the rest of the report is skipped: the
                        ' second area, the V = V1 + V2 total, the reference case, the legend and
                        ' the PKANBNSUBA call. CurrentValue is left at -1 for whatever prints
                        ' next.
                        If DrainageState.SIMAXM(i) = 0 Then
                            PRPAGE(1)
                            PrintNewPage()
                            DrainageState.CurrentValue = -1
                            Exit Sub
                        End If
                        ' 6 lines are checked before the root formula and its value line.
                        DrainageState.Ikosu = 6
                        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
                        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                        _formulaLabel = Space(5) & "t" & suffix & "= ｛ "
                        ' Each root has its own text in SectionXMatrix2, placed right after -b.
                        ' SIMAXM(i) selects the same root column in SectionXMatrix1,
                        ' SectionXMatrix2, OffsetMatrix and MaxVelocityMatrix.
                        _valueLabel = format2(negatedA, "######0.000") & DrainageState.SectionXMatrix2(i, DrainageState.SIMAXM(i))
                        ' AreaM2 is printed inside parentheses, so a negative value stays visible
                        ' when squared: "(-12.500)**2 -4×(2.000)×(3.000)". That gives 156.25 - 24
                        ' = 132.25 under the root, whose square root is 11.5. Over 2 × 2.000 this
                        ' gives (12.5 + 11.5) / 4 = 6 or (12.5 - 11.5) / 4 = 0.25.
                        _formulaTail = "(" & format2(DrainageState.AreaM2(i), "####0.000") & ")**2 -4×(" & format2(DrainageState.AreaM1(i), "###0.000") & ")×(" & format2(DrainageState.AreaM3(i), "########0.000") & ")"
                        FormulaExtra1 = ""
                        FormulaExtra2 = ""
                        FooterText = ""
                        FormulaExponent = ""
                        FormulaCoefficient = "2×" & format2(DrainageState.AreaM1(i), "###0.000")
                        FormulaExtra4 = ""
                        ' This is the only radical call in the routine whose last argument is 1
                        ' instead of 2.
                        DrawRadicalFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 1)
                        ' X stands for t raised to n/m, so raising the chosen root to m/n (the RMN
                        ' text) gives t back. For n/m = 3/4 and X = 8, t = 8^(4/3) = 16, in the
                        ' unit named by SST.
                        DrainageState.ttl = " ｝^^" & DrainageState.RMN & " "
                        ' With IyoshiTY 2, X and t are appended to the same line. The narrow
                        ' layout prints them on the next line instead.
                        If DrainageState.IyoshiTY = 2 Then
                            DrainageState.ttl = DrainageState.ttl & " = " & format2(DrainageState.SectionXMatrix1(i, DrainageState.SIMAXM(i)), "####0.000") & "^^" & DrainageState.RMN & " = " & format2(DrainageState.OffsetMatrix(i, DrainageState.SIMAXM(i)), "##,##0.000 ") & DrainageState.SST
                        End If
                        PrnTani(XXX1, DrainageState.YYY1 + 2.5, 0, DrainageState.ttl, 0, 4, 0)
                        If DrainageState.IyoshiTY = 1 Then
                            ' The radical fraction drawn at 930 is taller than a plain fraction,
                            ' so the value line goes three lines down instead of two.
                            DrainageState.CurrentValue = DrainageState.CurrentValue + 3
                            ' Space(5 + Len(suffix)) followed by " = " puts the equals sign under
                            ' the one in "t1= ｛", because five spaces, "t" and the suffix come
                            ' before it.
                            DrainageState.ttl = Space(5 + Len(suffix)) & " = " & format2(DrainageState.SectionXMatrix1(i, DrainageState.SIMAXM(i)), "####0.000") & "^^" & DrainageState.RMN & " = " & format2(DrainageState.OffsetMatrix(i, DrainageState.SIMAXM(i)), "##,##0.000 ") & DrainageState.SST
                            PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                        End If

                        ' The rainfall duration STKJ is compared with the optimal time. With SIMMT
                        ' = 1 the duration replaces the optimal time. With any other value the
                        ' optimal time is kept, and the sentence only records that it exceeds the
                        ' duration.
                        If DrainageState.STKJ < DrainageState.OffsetMatrix(i, DrainageState.SIMAXM(i)) Then
                            If DrainageState.SIMMT = 1 Then
                                lineText = Space(4) & format2(DrainageState.STKJ, "####,##0.000") & DrainageState.SST & "(降雨継続時間)<" & format2(DrainageState.OffsetMatrix(i, DrainageState.SIMAXM(i)), "##,###,##0.000") & DrainageState.SST & "より、t=" & format2(DrainageState.STKJ, "####,##0.000") & DrainageState.SST & "を採用する。"
                            Else
                                lineText = Space(4) & format2(DrainageState.STKJ, "####,##0.000") & DrainageState.SST & "(降雨継続時間)<" & format2(DrainageState.OffsetMatrix(i, DrainageState.SIMAXM(i)), "##,###,##0.000") & DrainageState.SST & "であるが、t=" & format2(DrainageState.OffsetMatrix(i, DrainageState.SIMAXM(i)), "####,##0.000") & DrainageState.SST & "を採用する。"
                            End If

                            DrainageState.Ikosu = 4
                            If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
                            DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                            ' PrintWrappedTitle prints the adoption sentence, which holds up to
                            ' three formatted times. With STKJ = 60, an optimal time of 75 and
                            ' SIMMT 1, the sentence adopts t = 60.000.
                            PrintWrappedTitle(lineText, 4)
                        End If


                        ' 8 lines are checked before the volume statement and its substituted
                        ' formula.
                        DrainageState.Ikosu = 8
                        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
                        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                        DrainageState.ttl = Space(5) & "この時の必要調節容量(V" & suffix & ")は、"
                        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                        ' This test must stay the same as the pair at 942 and 943. Otherwise the
                        ' adopted time stated above would differ from the time and volume
                        ' substituted here. Column 3 of MaxVelocityMatrix gives the volume when
                        ' the duration STKJ caps t. Otherwise the column of the chosen root is
                        ' used.
                        If DrainageState.SIMMT = 1 And DrainageState.STKJ < DrainageState.OffsetMatrix(i, DrainageState.SIMAXM(i)) Then
                            ' X4DMY holds the adopted t and DMYD3 the matching volume. In this
                            ' pass both feed only the volume lines below.
                            DrainageState.X4DMY = DrainageState.STKJ
                            DrainageState.DMYD3 = DrainageState.MaxVelocityMatrix(i, 3)
                        Else
                            DrainageState.X4DMY = DrainageState.OffsetMatrix(i, DrainageState.SIMAXM(i))
                            DrainageState.DMYD3 = DrainageState.MaxVelocityMatrix(i, DrainageState.SIMAXM(i))
                        End If
                        _formulaLabel = Space(5) & "V" & suffix & " = ("
                        _valueLabel = format2(DrainageState.RaBase, "####0.000")
                        If Sign(DrainageState.RbBase) = -1 Then
                            signText = " -"
                        Else
                            signText = " +"
                        End If
                        absRb = Abs(DrainageState.RbBase)
                        ' The adopted t is substituted with three decimals into the t^k ± b form,
                        ' the only form this ExtraCountA 0 branch prints.
                        _formulaTail = format2(DrainageState.X4DMY, "######0.000") & "^^" & DrainageState.RNM & signText & format2(absRb, DrainageState.KOUUBS)
                        DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                        ' The volume line multiplies by SRC2M(i) and the adopted t. "× 60" is
                        ' appended when SITAN is 2, in the same place as on the earlier
                        ' substituted lines.
                        DrainageState.ttl = " -" & format2(DrainageState.SRC1M(i), "##0.000") & "）×" & format2(DrainageState.SRC2M(i), "##0.000") & "×" & format2(DrainageState.X4DMY, "######0.000")
                        If DrainageState.SITAN = 2 Then
                            DrainageState.ttl = DrainageState.ttl & "× 60"
                        End If
                        ' Only IyoshiTY 2 appends the volume DMYD3 to this line. The narrow layout
                        ' prints it on its own line next.
                        If DrainageState.IyoshiTY = 2 Then
                            DrainageState.ttl = DrainageState.ttl & " = " & format2(DrainageState.DMYD3, "##,###,##0.000") & " (m3)"
                        End If

                        PrnText(XXX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                        If DrainageState.IyoshiTY = 1 Then
                            DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                            ' Space(6 + Len(suffix)) plus " = " puts the equals sign in the column
                            ' of the "=" in "     V1 = (", eight characters in.
                            DrainageState.ttl = Space(6 + Len(suffix)) & " = " & format2(DrainageState.DMYD3, "##,###,##0.000") & " (m3)"
                            PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                        End If


                    Case 1, 2
                        If DrainageState.KanShizuokaCount = 0 Then
                            ' 3 lines are checked for the single sentence that gives t and V.
                            DrainageState.Ikosu = 3
                            If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
                            DrainageState.CurrentValue = DrainageState.CurrentValue + 2
                            ' For ExtraCountA 1 and 2, t comes from column 1 of OffsetMatrix and V
                            ' from column 3 of MaxVelocityMatrix, whichever root SIMAXM(i) names.
                            DrainageState.ttl = Space(5) & "V" & suffix & "が最大となるt" & suffix & "とV" & suffix & "の値は､t" & suffix & "=" & format2(DrainageState.OffsetMatrix(i, 1), "####,##0.0") & DrainageState.SST & "､V" & suffix & "=" & format2(DrainageState.MaxVelocityMatrix(i, 3), "##,###,##0.000") & " (m3)である。"
                            PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                        End If
                End Select
            End If
        Next i

        ' 6 lines are checked before the total-volume item.
        DrainageState.Ikosu = 6
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "3) 調整池の必要調節容量"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(5) & "以上より、調整池の必要調節容量(V)は、以下のようになる。"
        PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' V1, V2 and V are printed as stored. Nothing here adds them together.
        DrainageState.ttl = Space(5) & "V = V1 + V2 = " & format2(DrainageState.SVMAX1, "##,###,##0.000") & " + " & format2(DrainageState.SVMAX2, "##,###,##0.000") & " = " & format2(DrainageState.SVMAX, "##,###,##0.000") & "(m3)"
        PrnTani(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        ' The reference case without infiltration is printed only when both A1 and A2 are
        ' positive. It reuses the direct-runoff results: rc from SourceLoads(2), the constant
        ' SRC1M(2), and the time OffsetMatrix(2, SIMAXM(2)) chosen in the second pass. These are
        ' combined with the total f and A.
        If DrainageState.SMENSEKI1 > 0 And DrainageState.SMENSEKI2 > 0 Then
            DrainageState.Ikosu = 14
            If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
            DrainageState.CurrentValue = DrainageState.CurrentValue + 2
            DrainageState.ttl = Space(1) & "(3) (参考)浸透施設を設置しない場合"
            PrnText(PageX1, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
            DrainageState.CurrentValue = DrainageState.CurrentValue + 2
            ' The reference formula drops every suffix and the Fc term. It treats the whole
            ' catchment as one area with the combined f and A.
            _formulaLabel = Space(5) & "V=(ri-"
            _valueLabel = "rc"
            _formulaTail = "Z"
            DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
            _formulaLabel = ")×60×t×f×A×"
            _valueLabel = "1"
            _formulaTail = "360"
            DrawFraction(CType(Pict, PictureBox), XXX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
            DrainageState.CurrentValue = DrainageState.CurrentValue + 2
            If Sign(DrainageState.RbBase) = -1 Then
                signText = " -"
            Else
                signText = " +"
            End If
            absRb = Abs(DrainageState.RbBase)
            Select Case DrainageState.ExtraCountA
                Case 0, 1
                    _formulaLabel = Space(5) & "V=（"
                    _valueLabel = format2(DrainageState.RaBase, "#####0.000")
                    If DrainageState.KanShizuokaCount = 0 And DrainageState.ExtraCountA = 1 Then
                        _formulaTail = "(t" & signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                    Else
                        _formulaTail = "t^^" & DrainageState.RNM & signText & format2(absRb, DrainageState.KOUUBS)
                    End If
                    DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                    DrainageState.YYY1 = PageY1 + DrainageState.CurrentValue * 5
                Case 2
                    _formulaLabel = Space(5) & "V=（"
                    _valueLabel = "("
                    _formulaTail = "t"
                    FormulaExtra1 = ""
                    FormulaExtra2 = ""
                    FooterText = ""
                    FormulaExponent = signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                    FormulaCoefficient = format2(DrainageState.RaBase, "#####0.000")
                    FormulaExtra4 = ""
                    DrawRadicalFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
            End Select
            _formulaLabel = " - "
            ' rc here is SourceLoads(2), the value used in the direct-runoff pass, with the same
            ' Size divisor.
            _valueLabel = format2(DrainageState.SourceLoads(2), "##0.000")
            _formulaTail = format2(DrainageState.Size, "0.00")
            DrawFraction(CType(Pict, PictureBox), XXX1, DrainageState.YYY1, _formulaLabel, _valueLabel, _formulaTail, 4)
            ' The combined f and A are substituted, for example "）×60×t×0.800×1.2500×".
            _formulaLabel = "）×60×t×" & format2(DrainageState.SFCASM, "0.000") & "×" & format2(DrainageState.SMENSEKI / 10000, "###0.0000") & "×"
            _valueLabel = "1"
            _formulaTail = "360"
            DrawFraction(CType(Pict, PictureBox), XXX1, DrainageState.YYY1, _formulaLabel, _valueLabel, _formulaTail, 4)
            If DrainageState.SITAN = 2 Then
                DrainageState.ttl = "× 60"
                PrnText(XXX1, DrainageState.YYY1, 0, DrainageState.ttl, 0, 4, 0)
            End If
            ' The radical form again takes one extra line before the collapsed form.
            If DrainageState.ExtraCountA = 2 Then DrainageState.CurrentValue = DrainageState.CurrentValue + 1
            DrainageState.CurrentValue = DrainageState.CurrentValue + 2
            ' The factor 60 × f × A / 360 is collapsed into one coefficient, f × A / 6, for the
            ' whole catchment. It is rounded half up to three decimals by Int(x × 1000 + 0.5) /
            ' 1000. For f = 0.8 and A = 12500 m² (1.25 ha): 1.0 / 6 = 0.16667, giving Int(167.17)
            ' / 1000 = 0.167. DMYD3 is scratch storage here; in the loop above it held a volume.
            DrainageState.DMYD3 = Int(DrainageState.SFCASM * DrainageState.SMENSEKI / 10000 / 6 * 1000 + 0.5) / 1000
            If Sign(DrainageState.RbBase) = -1 Then
                signText = " -"
            Else
                signText = " +"
            End If
            absRb = Abs(DrainageState.RbBase)
            Select Case DrainageState.ExtraCountA
                Case 0, 1
                    _formulaLabel = Space(6) & "=（"
                    _valueLabel = format2(DrainageState.RaBase, "#####0.000")
                    If DrainageState.KanShizuokaCount = 0 And DrainageState.ExtraCountA = 1 Then
                        _formulaTail = "(t" & signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                    Else
                        _formulaTail = "t^^" & DrainageState.RNM & signText & format2(absRb, DrainageState.KOUUBS)
                    End If
                    DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                    DrainageState.YYY1 = PageY1 + DrainageState.CurrentValue * 5
                Case 2
                    _formulaLabel = Space(6) & "=（"
                    _valueLabel = "("
                    _formulaTail = "t"
                    FormulaExtra1 = ""
                    FormulaExtra2 = ""
                    FooterText = ""
                    FormulaExponent = signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                    FormulaCoefficient = format2(DrainageState.RaBase, "#####0.000")
                    FormulaExtra4 = ""
                    DrawRadicalFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
            End Select
            ' In the collapsed form the coefficient is the rounded DMYD3 from above instead of
            ' SRC2M. The constant subtracted is SRC1M(2), from the direct-runoff pass.
            DrainageState.ttl = " -" & format2(DrainageState.SRC1M(2), "##0.000") & "）×" & format2(DrainageState.DMYD3, "##0.000") & "×t"

            If DrainageState.SITAN = 2 Then
                DrainageState.ttl = DrainageState.ttl & "× 60"
            End If
            PrnText(XXX1, DrainageState.YYY1, 0, DrainageState.ttl, 0, 4, 0)

            If DrainageState.ExtraCountA = 2 Then DrainageState.CurrentValue = DrainageState.CurrentValue + 1

            DrainageState.Ikosu = 8
            If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
            DrainageState.CurrentValue = DrainageState.CurrentValue + 2
            ' The substituted formula shows t as a whole number for the (t + b) and radical forms,
            ' and with three decimals otherwise. The sentence at 1129 appends ".0" to the same
            ' format.
            Select Case DrainageState.ExtraCountA
                Case 0, 1
                    If DrainageState.KanShizuokaCount = 0 And DrainageState.ExtraCountA = 1 Then
                        numberFormat = "##,###,##0"
                    Else
                        numberFormat = "##,###,##0.000"
                    End If
                Case 2
                    numberFormat = "##,###,##0"
            End Select
            ' t is OffsetMatrix(2, SIMAXM(2)), the root chosen in the direct-runoff pass. In the
            ' (t + b) and radical forms, a t of 16 shows as 16.0 in this sentence and as 16 in the
            ' formulas below.
            lineText = Space(5) & "ここで、先に求めた直接流出域の値 t= " & format2(DrainageState.OffsetMatrix(2, DrainageState.SIMAXM(2)), numberFormat & ".0") & DrainageState.SST & "をVの式に代入すると、調整池の容量は、"
            ' PrintWrappedTitle is called with 5 here, and with 4 for the adoption sentence in the
            ' loop.
            PrintWrappedTitle(lineText, 5)
            DrainageState.CurrentValue = DrainageState.CurrentValue + 2
            If Sign(DrainageState.RbBase) = -1 Then
                signText = " -"
            Else
                signText = " +"
            End If
            absRb = Abs(DrainageState.RbBase)
            Select Case DrainageState.ExtraCountA
                Case 0, 1
                    _formulaLabel = Space(5) & "V=（"
                    _valueLabel = format2(DrainageState.RaBase, "#####0.000")
                    If DrainageState.KanShizuokaCount = 0 And DrainageState.ExtraCountA = 1 Then
                        ' The adopted direct-runoff t is substituted with numberFormat, so it has
                        ' no decimals in the (t + b) form and three in the plain form.
                        _formulaTail = "(" & format2(DrainageState.OffsetMatrix(2, DrainageState.SIMAXM(2)), numberFormat) & signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                    Else
                        _formulaTail = format2(DrainageState.OffsetMatrix(2, DrainageState.SIMAXM(2)), numberFormat) & "^^" & DrainageState.RNM & signText & format2(absRb, DrainageState.KOUUBS)
                    End If
                    DrawFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                    DrainageState.YYY1 = PageY1 + DrainageState.CurrentValue * 5
                Case 2
                    _formulaLabel = Space(5) & "V=（"
                    _valueLabel = "("
                    _formulaTail = format2(DrainageState.OffsetMatrix(2, DrainageState.SIMAXM(2)), numberFormat)
                    FormulaExtra1 = ""
                    FormulaExtra2 = ""
                    FooterText = ""
                    FormulaExponent = signText & format2(absRb, DrainageState.KOUUBS) & ")^^" & DrainageState.RNM
                    FormulaCoefficient = format2(DrainageState.RaBase, "#####0.000")
                    FormulaExtra4 = ""
                    DrawRadicalFraction(CType(Pict, PictureBox), PageX1, PageY1 + DrainageState.CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
            End Select
            ' The second substituted line uses the same t with the rounded coefficient, so it
            ' restates in numbers the collapsed form printed just above.
            DrainageState.ttl = " -" & format2(DrainageState.SRC1M(2), "##0.000") & "）×" & format2(DrainageState.DMYD3, "##0.000") & "×" & format2(DrainageState.OffsetMatrix(2, DrainageState.SIMAXM(2)), numberFormat)
            If DrainageState.SITAN = 2 Then
                DrainageState.ttl = DrainageState.ttl & "× 60"
            End If
            PrnText(XXX1, DrainageState.YYY1, 0, DrainageState.ttl, 0, 4, 0)
            DrainageState.CurrentValue = DrainageState.CurrentValue + 3
            ' This combined case reads row 3 of MaxVelocityMatrix. The loop above reads rows 1 and
            ' 2 for the two areas.
            DrainageState.ttl = Space(6) & "= " & format2(DrainageState.MaxVelocityMatrix(3, 1), "##,###,##0.000 ") & " (m3)"
            ' YYY1 is moved to the result line. This is its last use in the routine.
            DrainageState.YYY1 = PageY1 + DrainageState.CurrentValue * 5
            PrnTani(PageX1, DrainageState.YYY1, 0, DrainageState.ttl, 0, 4, 0)
            If DrainageState.ExtraCountA = 2 Then DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        End If
        ' 16 lines are reserved: the 2-line gap plus 15 legend entries, one line apart.
        DrainageState.Ikosu = 16
        If (DrainageState.CurrentValue + DrainageState.Ikosu) > DrainageState.Igyosu Then PRPAGE(1) : PrintNewPage() : DrainageState.CurrentValue = -2
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = "V :必要調節容量 (m3)"
        PrnTani(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "V1,V2 :浸透処理区域及び直接流出域からの流入に対応する必要調節容量 (m3)"
        PrnTani(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        ' Unlike the legend in section 1, these entries include values, so f, f1, f2, A, A1, A2, Z
        ' and Qc are printed again from state.
        DrainageState.ttl = "f  :全区域の流出係数　f=" & format2(DrainageState.SFCASM, "0.000")
        PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "f1 :浸透処理区域の流出係数　f1=" & format2(DrainageState.SFCAS1, "0.000")
        PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "f2 :直接流出域の流出係数　f2=" & format2(DrainageState.SFCAS2, "0.000")
        PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        ' Areas again go from m² to hectares with four decimals.
        DrainageState.ttl = "A  :全区域の流域面積 (ha)  A=" & format2(DrainageState.SMENSEKI / 10000, "###0.0000")
        PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "A1 :浸透処理区域の流域面積 (ha)  A1=" & format2(DrainageState.SMENSEKI1 / 10000, "###0.0000")
        PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "A2 :直接流出域の流域面積 (ha)  A2=" & format2(DrainageState.SMENSEKI2 / 10000, "###0.0000")
        PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "ri :降雨強度曲線のt1､t2における平均降雨強度 (mm/hr)"
        PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "rc :下流許容放流量Qcに対応する浸透処理区域及び直接流出域での降雨強度 (mm/hr)"
        PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "t1,t2 :浸透処理区域及び直接流出域の最大容量を与える時間 (" & DrainageState.SST & ")"
        PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "Fc :浸透量(降雨換算) (mm/hr)"
        PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "a,b,n,m :降雨強度曲線式の定数"
        PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        DrainageState.ttl = "Z  :定数  Z=" & format2(DrainageState.Size, "0.00")
        PrnText(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        ' Qc closes the legend with four decimals, the same pattern as in sections 1 and 3.
        DrainageState.ttl = "Qc :下流許容放流量 (m3/s)  Qc=" & format2(DrainageState.QcValue, "##0.0000")
        PrnTani(PageX1 + 10, PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        ' The page always ends after the legend. A new page is started unless SITV is not 1 while
        ' SICSIN = 3 and SICSIN2 = 2. SITV = 1 always takes the new-page branch, so PKANBNSUBA
        ' below always starts on a fresh page.
        If DrainageState.SITV = 1 Or Not (DrainageState.SICSIN = 3 And DrainageState.SICSIN2 = 2) Then
            PRPAGE(1)
            PrintNewPage()
        Else
            PRPAGE(1)
        End If

        ' PKANBNSUBA continues the report only when SITV is 1.
        If DrainageState.SITV = 1 Then
            ' Pict is passed on as received, so the follow-on report draws on the same control.
            PKANBNSUBA(Pict)
        End If
    End Sub
End Module
End Namespace
