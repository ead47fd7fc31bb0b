' Prints two report sections: the volume reduction gained from storage facilities, infiltration
' facilities or both, and then the approximate required retention volume. The single method writes
' formulas, a condition table and the substituted results. It only reads its module-level inputs
' (inum, SIKESU, SVC1, SVC2, SRCS and the other values), which must be filled before the call.
' Layout state is shared throughout: IPG is the running section number, CurrentValue is the
' current row with 5 units per row below PageY1, and XXX1 carries the x position between chained
' formula pieces. Before most blocks a row budget Ikosu is compared with Igyosu. When the block
' would not fit, the method calls PRPAGE(1) and PrintNewPage and resets CurrentValue.
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' inum selects the case throughout: 1 prints only the storage part, 2 only the infiltration
    ''' part, and 3 both plus the Vc = Vcr + Vcs combination. Pict is passed only to DrawFraction
    ''' and DrawRadicalFraction; plain text lines go through PrnText or PrnTani.
    ''' </summary>
    Public Sub PrintCombinedFacilityReduction(ByVal Pict As Control)

        ' IPG is advanced before the title is built, so on entry it holds the previous section's
        ' number; entering with 4 prints "5." here and "6." for the summary section at the end.
        IPG = IPG + 1
        ' Rows are counted from PageY1 at 5 units each, so row 2 prints at PageY1 + 10.
        CurrentValue = 0

        ttl = format2(IPG, "0") + ". " + "併用施設による容量低減量の計算"
        Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        ttl = Space(2) + "(1)計算公式"
        Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

        ' Only the combined case prints the Vc = Vcr + Vcs definition and its three variable
        ' lines; the single-facility cases name their total Vc directly in the sum formulas below.
        If inum = 3 Then
            CurrentValue = CurrentValue + 2
            ttl = Space(4) + "Vc=(Vcr+Vcs)"
            Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            '
            CurrentValue = CurrentValue + 2
            ttl = Space(8) + "Vc :貯留・浸透施設による総容量低減量(m3)"
            Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(8) + "Vcr:貯留施設による容量低減量(m3)"
            Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(8) + "Vcs:浸透施設による容量低減量(m3)"
            Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
        End If

        '貯留施設による容量低減量の計算
        If inum <> 2 Then
            '貯留施設による容量低減量の計算
            CurrentValue = CurrentValue + 2
            ' NUM1 prefixes the block heading and, joined with "-(1)", forms the equation number
            ' that the results text later refers back to.
            ttl = Space(4) + NUM1 & "貯留施設併用の場合"
            Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            '-----------------------------
            '計算式出力
            '---項
            CurrentValue = CurrentValue + 1
            ' The upper sum limit M is placed one row above the Σ line, 3 units lower and 1 unit
            ' left, and "i=1" goes on the row below, so the three rows together form the summation
            ' with its limits.
            ttl = Space(13) + "^^M "
            Call PrnTani(PageX1 - 1, PageY1 + (CurrentValue * 5) + 3, 0, ttl, 0, 4, 0)
            ' The storage total is named Vc when storage is the only facility (inum 1) and Vcr
            ' when it is one part of the combined case (inum 3).
            Select Case inum
                Case 1
                    CurrentValue = CurrentValue + 1
                    ttl = Space(9) + "Vc=ΣVci    ････････････････････････････････････ " & NUM1 & "-(1)"
                    Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

                Case 3
                    CurrentValue = CurrentValue + 1
                    ttl = Space(8) + "Vcr=ΣVci   ････････････････････････････････････ " & NUM1 & "-(1)"
                    Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            End Select
            CurrentValue = CurrentValue + 1
            ttl = Space(12) + "^^i=1 "
            Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(12) + " M :貯留施設数"
            Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            ' Same naming rule as the formula line above, so the legend matches it.
            Select Case inum
                Case 1
                    CurrentValue = CurrentValue + 1
                    ttl = Space(12) + "Vc :貯留施設による容量低減量"
                    Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
                Case 3
                    CurrentValue = CurrentValue + 1
                    ttl = Space(12) + "Vcr:貯留施設による容量低減量"
                    Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            End Select
            CurrentValue = CurrentValue + 1
            ttl = Space(12) + "Vci:各貯留施設の貯留可能容量(m3)"
            Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
        End If


        '浸透施設併用の場合#
        '
        If inum <> 1 Then

            ' Infiltration block, entered for inum 2 and 3. Equation (1) multiplies rainfall
            ' depths in mm by the area in ha and by 10, which is the mm·ha to m3 conversion: 1 mm
            ' over 1 ha is 10 m3.
            CurrentValue = CurrentValue + 2
            ttl = Space(4) + NUM2 & "浸透施設併用の場合"
            Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            '式番号出力
            CurrentValue = CurrentValue + 2
            Select Case inum
                Case 2
                    ttl = Space(8) + "Vc=(R1+R2)･S･10   ･････････････････････････････････････ " & NUM2 & "-(1)"
                    Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
                Case 3
                    ttl = Space(8) + "Vcs=(R1+R2)･S･10   ････････････････････････････････････ " & NUM2 & "-(1)"
                    Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            End Select

            '１番目の浸透量計算式出力(R1)

            CurrentValue = CurrentValue + 2
            ' R1 is drawn as three fractions on one row: the first starts at PageX1, and each
            ' later piece and the trailing text is placed at XXX1 rather than at a fixed x, so the
            ' pieces follow one another in call order.
            _formulaLabel = Space(8) + "R1=("
            _valueLabel = "1"
            _formulaTail = "T**n/m +b"
            Call DrawFraction(Pict, PageX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

            _formulaLabel = "･T - "
            _valueLabel = "1"
            _formulaTail = "t1**n/m +b"
            Call DrawFraction(Pict, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

            _formulaLabel = "･t1)･"
            _valueLabel = "ft･a"
            _formulaTail = "60"
            Call DrawFraction(Pict, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

            ' When SITAN is 2 the expression gets an extra ･60 factor; otherwise only the dot
            ' leader is printed before equation number NUM2-(2). The same choice is repeated for
            ' R2 below and for the substituted R1 and R2 in the results.
            If SITAN = 2 Then
                ttl = "･60    ･････････ " & NUM2 & "-(2)"
            Else
                ttl = "    ････････････ " & NUM2 & "-(2)"
            End If
            Call PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            '２番目の浸透量計算式出力(R2)
            CurrentValue = CurrentValue + 2
            ' R2 is rc･t1/60 in symbolic form, again with the SITAN-dependent ･60 tail.
            _formulaLabel = Space(8) + "R2=rc･"
            _valueLabel = "t1"
            _formulaTail = "60"
            Call DrawFraction(Pict, PageX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

            If SITAN = 2 Then
                ttl = "･60          ････････････････････････････････ " & NUM2 & "-(3)"
            Else
                ttl = "          ･･･････････････････････････････････ " & NUM2 & "-(3)"
            End If
            Call PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)


            '次ページへ
            Ikosu = 4
            ' The block always starts on a new page, so the current page is ended first.
            Call PRPAGE(1)

            '3番目の浸透量計算式(t1)
            PrintNewPage()
            ' Setting -2 and then adding 2 starts the new page on row 0; the same reset follows
            ' every conditional page break, where the next block's +2 brings it to row 0.
            CurrentValue = -2

            CurrentValue = CurrentValue + 2
            ' ExtraCountA chooses the form of equation (4). A value of 0 prints t1 as an explicit
            ' expression with a square root. Values 1 and 2 print the relation between rc and t1
            ' that t1 must satisfy. Any other value prints nothing here.
            Select Case ExtraCountA
                Case 0
                    _formulaLabel = Space(8) + "t1=("
                    _valueLabel = "1 - (n/m) +"
                    _formulaTail = "(1-(n/m))**2+"
                    FormulaExtra1 = "ft･a"
                    FormulaExtra2 = "4"
                    FooterText = "･b･(n/m)･rc"
                    FormulaExponent = ""
                    FormulaCoefficient = "2･rc"
                    FormulaExtra4 = "ft･a"
                    ' The nine string arguments carry the pieces of the root expression. The
                    ' closing exponent "^^m/n" is printed afterwards at XXX1, YYY1, and three rows
                    ' are then reserved before the next formula.
                    Call DrawRadicalFraction(Pict, PageX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 1)
                    ttl = " - b)^^m/n  ･･ " & NUM2 & "-(4)"
                    Call PrnTani(XXX1, YYY1, 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 3
                Case 1
                    ' Printed only when KanShizuokaCount is 0. Otherwise nothing is drawn and
                    ' CurrentValue stays at 0, so the rc = Σ(rci･Si)/ΣSi formula below takes row
                    ' 0.
                    If KanShizuokaCount = 0 And ExtraCountA = 1 Then
                        _formulaLabel = Space(8) + "rc="
                        _valueLabel = "f･a･{(t1+b)^^n/m - n･t1･(t1+b)    "
                        _formulaTail = "(t1+b)^^(2･n/m)"
                        Call DrawFraction(Pict, PageX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

                        ttl = "n/m-1"
                        ' The exponent n/m-1 is printed in size 2 at XXX1 - 9, raised 3.5 units.
                        ' XXX1 then moves right by twice LenMbcs of the exponent, and the closing
                        ' brace is placed 14 units back from that new position.
                        Call PrnText(XXX1 - 9, PageY1 + (CurrentValue * 5) - 3.5, 0, ttl, 0, 2, 0)
                        XXX1 = XXX1 + (LenMbcs(ttl) * 2)

                        ttl = "}"
                        Call PrnText(XXX1 - 14, PageY1 + (CurrentValue * 5) - 2, 0, ttl, 0, 4, 0)
                        XXX1 = XXX1 + LenMbcs(ttl)

                        ttl = "    ････････ " & NUM2 & "-(4)"
                        Call PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

                        CurrentValue = CurrentValue + 2
                    End If

                ' Same rc relation as Case 1, but printed without the KanShizuokaCount condition.
                Case 2
                    _formulaLabel = Space(8) + "rc="
                    _valueLabel = "f･a･{(t1+b)^^n/m - n･t1･(t1+b)    "
                    _formulaTail = "(t1+b)^^(2･n/m)"
                    Call DrawFraction(Pict, PageX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

                    ttl = "n/m-1"
                    Call PrnText(XXX1 - 9, PageY1 + (CurrentValue * 5) - 3.5, 0, ttl, 0, 2, 0)
                    XXX1 = XXX1 + (LenMbcs(ttl) * 2)

                    ttl = "}"
                    Call PrnText(XXX1 - 14, PageY1 + (CurrentValue * 5) - 2, 0, ttl, 0, 4, 0)
                    XXX1 = XXX1 + LenMbcs(ttl)

                    ttl = "    ････････ " & NUM2 & "-(4)"
                    Call PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

                    CurrentValue = CurrentValue + 2
            End Select

            '20180605 修正
            '４番目の浸透強度計算式()
            _formulaLabel = Space(8) + "rc="
            ' Equation (5) gives rc as the area-weighted mean of rci. rm names the numerator sum
            ' so that the table's rm total can be quoted, and S is the infiltration area.
            _valueLabel = "Σ(rci･Si)"
            _formulaTail = "ΣSi"
            Call DrawFraction(Pict, PageX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
            '
            _formulaLabel = " = "
            _valueLabel = "rm"
            _formulaTail = "S"
            Call DrawFraction(Pict, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

            ttl = "    ･････････････････････････････ " & NUM2 & "-(5)"
            Call PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            '

            Ikosu = 9

            If inum = 1 Then
                Ikosu = 9
            Else
                Ikosu = 10

            End If

            ' The legend always begins on a fresh page after the formula page.
            Call PRPAGE(1)

            PrintNewPage()
            ' Starting at -1 and adding 1 places the first line at row 0; for inum 2 or 3 the Vc
            ' or Vcs line then moves to row 1. The legend is indented 75 units from PageX1, with
            ' smaller offsets for the longer labels R1,R2 and a,b,n,m.
            CurrentValue = -1
            '５番目の浸透強度計算式
            CurrentValue = CurrentValue + 1
            Select Case inum
                Case 2
                    CurrentValue = CurrentValue + 1
                    ttl = "Vc :浸透施設による容量低減量(m3)"
                    Call PrnTani(PageX1 + 75, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

                Case 3
                    CurrentValue = CurrentValue + 1
                    ttl = "Vcs:浸透施設による容量低減量(m3)"
                    Call PrnTani(PageX1 + 75, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            End Select

            CurrentValue = CurrentValue + 1
            ttl = "R1,R2:浸透強度(rc)以下の総雨量(mm)"
            Call PrnText(PageX1 + 71, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 1
            ttl = " S :浸透処理面積(ha)"
            Call PrnText(PageX1 + 75, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 1
            ttl = " Si:各浸透施設の処理面積(ha)"
            Call PrnText(PageX1 + 75, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 1
            ttl = "rc :平均浸透強度(mm/hr)"
            Call PrnText(PageX1 + 75, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 1
            ttl = "rci:各施設ごとの浸透強度(mm/hr)"
            Call PrnText(PageX1 + 75, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            '
            CurrentValue = CurrentValue + 1
            ttl = "rm :Σ(rci･Si)の値"
            Call PrnText(PageX1 + 75, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            '
            CurrentValue = CurrentValue + 1
            ttl = " ft:流出係数"
            Call PrnText(PageX1 + 75, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            '
            CurrentValue = CurrentValue + 1
            ttl = "a,b,n,m:降雨強度式の定数"
            Call PrnText(PageX1 + 67, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            '
            '20180605 修正

            CurrentValue = CurrentValue + 1
            ' SST is the time unit label; it is shared with the t1 result lines later on.
            ttl = " T :降雨継続時間(" & SST & ")"
            Call PrnText(PageX1 + 75, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            '
            Ikosu = 8 + SIKESU
            ' The budget is 8 rows plus one row per facility, for the condition heading and table.
            ' For example, with 3 facilities, CurrentValue 25 and Igyosu 34, a new page is forced
            ' because 25 + 11 > 34.
            If CurrentValue + Ikosu > Igyosu Then
                Call PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
        End If

        CurrentValue = CurrentValue + 2
        ttl = Space(2) + "(2)条件"
        Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1

        '条件表示出力処理（５行目から）
        '---暫定値
        Call PRZERO()
        ' Naiyo is addressed as (row, column): row 2 holds headings and row 3 units. The number of
        ' filled columns depends on inum: 4 for storage only, 6 for infiltration only and 7 for
        ' both, with the storage volume placed before the infiltration columns in case 3.
        Naiyo(2, 1) = " No "
        Naiyo(2, 2) = "    　施設名　    "
        Naiyo(2, 3) = " 集水面積  "
        Select Case inum
            Case 1
                Naiyo(2, 4) = "貯留可能容量"
            Case 2
                Naiyo(2, 4) = " 浸透量  "
                Naiyo(2, 5) = " 浸透強度 "
                Naiyo(2, 6) = "   Si･rci    "
            Case 3
                Naiyo(2, 4) = "貯留可能容量"
                Naiyo(2, 5) = " 浸透量  "
                Naiyo(2, 6) = " 浸透強度 "
                Naiyo(2, 7) = "   Si･rci    "
        End Select

        Naiyo(3, 3) = "Si(ha) "
        Select Case inum
            Case 1
                Naiyo(3, 4) = "Vci(m3)"
            Case 2
                Naiyo(3, 4) = "Qcsi(m3/s)"
                Naiyo(3, 5) = "rci(mm/hr)"
            Case 3
                Naiyo(3, 4) = "Vci(m3)"
                Naiyo(3, 5) = "Qcsi(m3/s)"
                Naiyo(3, 6) = "rci(mm/hr)"
        End Select

        ' Facility kk goes on row kk + 3, so with SIKESU = 3 the data fill rows 4 to 6, and IPTR
        ' ends equal to SIKESU. If SIKESU is below 1 the loop does not run and the total row
        ' follows the unit row directly.
        IPTR = 0
        For kk As Integer = 1 To SIKESU
            IPTR = IPTR + 1
            Naiyo(1 + kk + 2, 1) = format2(kk, "#0")                         ' No
            Naiyo(1 + kk + 2, 2) = SIKEMEI(kk)                               ' 施設名
            Naiyo(1 + kk + 2, 3) = format2(SMENSEKIS(kk), "####0.000")       ' S
            ' In case 3 the infiltration columns shift one place right to make room for Vci.
            Select Case inum
                Case 1
                    Naiyo(1 + kk + 2, 4) = format2(EntryVcc(kk), "#######0.00")   ' 貯留可能容量
                Case 2
                    Naiyo(1 + kk + 2, 4) = format2(DischargeCoefficients(kk), "##0.000")      ' 浸透量
                    Naiyo(1 + kk + 2, 5) = format2(EntryRcc(kk), "###0.000")      ' 浸透強度
                    Naiyo(1 + kk + 2, 6) = format2(SlopeResistances(kk), "######0.000")  ' S*rc着目
                Case 3
                    Naiyo(1 + kk + 2, 4) = format2(EntryVcc(kk), "#######0.00")   ' 貯留可能容量
                    Naiyo(1 + kk + 2, 5) = format2(DischargeCoefficients(kk), "##0.000")      ' 浸透量
                    Naiyo(1 + kk + 2, 6) = format2(EntryRcc(kk), "###0.000")      ' 浸透強度
                    Naiyo(1 + kk + 2, 7) = format2(SlopeResistances(kk), "######0.000")  ' S*rc着目
                Case Else
            End Select
        Next kk

        ' The total row is SIKESU + 4 and the row naming each total is SIKESU + 5; with 3
        ' facilities these are rows 7 and 8. In the infiltration cases the rci column total is
        ' left blank, the rm column holds SRCCS, and the second row shows the infiltration area
        ' SMENSIN beside the total area SMENSEKI.
        Naiyo(1 + SIKESU + 3, 2) = "計"
        Select Case inum
            Case 1
                Naiyo(1 + SIKESU + 3, 3) = format2(SMENSEKI, "####0.000")     ' 総S
                Naiyo(1 + SIKESU + 3, 4) = format2(SVC1, "#######0.00")       ' 計 Vc
                Naiyo(1 + SIKESU + 4, 4) = "(Vc)"
            Case 2
                Naiyo(1 + SIKESU + 3, 3) = format2(SMENSEKI, "####0.000")     ' 総S
                Naiyo(1 + SIKESU + 3, 4) = format2(SQCSS, "##0.000")          ' 計 Qcs
                Naiyo(1 + SIKESU + 3, 6) = format2(SRCCS, "######0.000")      ' 計 rm
                Naiyo(1 + SIKESU + 4, 3) = "(浸透施設分S=" & format2(SMENSIN, "####0.000") & ")"
                Naiyo(1 + SIKESU + 4, 4) = "(Qcs)"
                Naiyo(1 + SIKESU + 4, 6) = "(rm)"
            Case 3
                Naiyo(1 + SIKESU + 3, 3) = format2(SMENSEKI, "####0.000")     ' 総S
                Naiyo(1 + SIKESU + 3, 4) = format2(SVC1, "#######0.00")       ' 計 Vcr
                Naiyo(1 + SIKESU + 3, 5) = format2(SQCSS, "##0.000")          ' 計 Qcs
                Naiyo(1 + SIKESU + 3, 7) = format2(SRCCS, "######0.000")      ' 計 rm
                Naiyo(1 + SIKESU + 4, 3) = "(浸透施設分S=" & format2(SMENSIN, "####0.000") & ")"
                Naiyo(1 + SIKESU + 4, 4) = "(Vcr)"
                Naiyo(1 + SIKESU + 4, 5) = "(Qcs) "
                Naiyo(1 + SIKESU + 4, 7) = "(rm)"
        End Select
        ' TATEP gives the row counts of the Itate = 3 table bands: header 2, data SIKESU and
        ' totals 2. CurrentValue is advanced by their sum after DrawTable, so 3 facilities move it
        ' 7 rows.
        Mojisize = 4
        Itate = 3
        TATEP(1) = 2
        TATEP(2) = SIKESU
        TATEP(3) = 2

        Call DrawTable(PageX1 + 8, 0, 0, Mojisize, 0, 0, False, Nothing)
        '---------------------------------------------------------
        CurrentValue = CurrentValue + TATEP(1) + TATEP(2) + TATEP(3)
        ' Thirteen rows are checked before the results heading; if they do not fit, the whole (3)
        ' section starts on a new page.
        Ikosu = 13
        If CurrentValue + Ikosu > Igyosu Then
            Call PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If

        '-------- 
        '計算結果
        '-------- 
        CurrentValue = CurrentValue + 2
        ttl = Space(2) + "(3)計算結果"
        Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

        '貯留施設による容量低減量計算結果
        If inum <> 2 Then
            '貯留施設による容量低減量計算結果
            CurrentValue = CurrentValue + 2
            ttl = Space(4) + NUM1 & "貯留施設併用の場合"
            Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            ' Refers back to equation NUM1-(1), and to the (2) table for the individual Vci.
            CurrentValue = CurrentValue + 2
            ttl = Space(8) + "式" + NUM1 + "-(1)より、貯留施設の貯留可能容量の合計値が、容量低減量となる。"
            Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            '-----------
            CurrentValue = CurrentValue + 2
            ttl = Space(8) + "(2)条件の項参照"
            Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            '-------- 
            '計算結果
            '-------- 
            CurrentValue = CurrentValue + 2
            ' The sum limits are printed in size 2, 24 spaces in: SIKESU goes 4 units above the
            ' result line and i=1 goes 2 units below it.
            ttl = Space(24) + format2(SIKESU, "#0")
            Call PrnText(PageX1, PageY1 + (CurrentValue * 5 - 4), 0, ttl, 0, 2, 0)

            Select Case inum
                Case 1
                    ttl = Space(9) + "Vc=ΣVi=" + format2(SVC1, "##,###,##0.000") & " (m3)"
                    Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
                Case 3
                    ttl = Space(8) + "Vcr=ΣVi=" + format2(SVC1, "##,###,##0.000") & " (m3)"
                    Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            End Select
            ttl = Space(24) + "i=1"
            Call PrnText(PageX1, PageY1 + (CurrentValue * 5 + 2), 0, ttl, 0, 2, 0)  ' 20180614 11-1

            '-----------
            If inum = 1 Then
                ' With storage only, the infiltration results are skipped and control jumps to the
                ' summary at Loop1; for inum 3 the flow continues into the infiltration results.
                GoTo Loop1
            End If
        End If
        ' Reached for inum 2 and 3. The infiltration heading, the rc explanation and the rc line
        ' move to a new page together if 10 rows do not fit.
        Ikosu = 10
        If CurrentValue + Ikosu > Igyosu Then
            Call PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If

        CurrentValue = CurrentValue + 2
        ttl = Space(4) + NUM2 & "浸透施設併用の場合"
        Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        ttl = Space(6) + "浸透施設の集水区域の平均浸透強度を式" + NUM2 & "-(5)より求める。"
        Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2

        _formulaLabel = Space(6) + "rc="
        _valueLabel = "Σ(rci×Si)"
        _formulaTail = "ΣSi"
        Call DrawFraction(Pict, PageX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

        _formulaLabel = " = "
        ' The numeric line shows SRCCS over SMENSIN followed by SRCS, which is printed, not
        ' computed, here. For example, SRCCS 12.500 and SMENSIN 2.500 read rc = 12.500/2.500 =
        ' 5.000 when SRCS holds their quotient.
        _valueLabel = format2(SRCCS, "#########0.000")
        _formulaTail = format2(SMENSIN, "####0.000")
        Call DrawFraction(Pict, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

        ttl = " = " & format2(SRCS, "####0.000") & " (mm/hr)"
        Call PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

        '-----------
        CurrentValue = CurrentValue + 2
        ttl = Space(6) + "この平均浸透強度を式" + NUM2 & "-(4)に代入する。"
        ' The rc just printed is the one substituted into equation (4) below, in the form chosen
        ' by ExtraCountA.
        Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

        Ikosu = 10
        If CurrentValue + Ikosu > Igyosu Then
            Call PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If

        CurrentValue = CurrentValue + 2
        Select Case ExtraCountA
            Case 0    ' 20180528 11-1
                _formulaLabel = Space(6) + "t1=("
                _valueLabel = "1 - " + RNM + "+"
                _formulaTail = "(1-" + RNM + ")**2 + "
                ' b's sign is folded into the text: xx is -b. For b = 20, xx is -20 and format2
                ' already supplies the minus, so no sign is added. For b = -5, xx is 5 and " +" is
                ' prepended. A zero b also takes the " +" branch, since Math.Sign(0) is 0.
                Dim xx As Double = -RbBase
                If Math.Sign(xx) = -1 Then
                    BestYearText = ""
                Else
                    BestYearText = " +"
                End If
                ' Substituted values replace the symbols of the formula-section version: FcaValue
                ' and RaBase for ft･a, RbBase for b, RNM for n/m and SRCS for rc. RMN takes the
                ' place of the m/n exponent.
                FormulaExtra1 = format2(FcaValue, "0.000") & "×" + format2(RaBase, "#####0.000")    ' 20180914 11-1
                FormulaExtra2 = "4"

                FooterText = "×" + format2(RbBase, KOUUBS) + "×(" + RNM + ")×" & format2(SRCS, "###0.000")       ' 20180914 11-1
                FormulaExponent = ""
                FormulaCoefficient = "2×" & format2(SRCS, "###0.000")       ' 20180914 11-1
                FormulaExtra4 = format2(FcaValue, "0.000") & "×" + format2(RaBase, "#####0.000")  ' 20180914 11-1

                Call DrawRadicalFraction(Pict, PageX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 1)

                ttl = BestYearText + format2(xx, "###0.000") & ")^^" & RMN & " "
                Call PrnTani(XXX1, YYY1 + 2.5, 0, ttl, 0, 4, 0)

                ' After the root expression the next line is placed four rows down. It shows the
                ' intermediate values DMYD1 to DMYD3 in the same fraction layout, and the line
                ' after it gives t1 as StepSize with unit SST.
                CurrentValue = CurrentValue + 4

                _formulaLabel = Space(6) + "  =("
                _valueLabel = format2(DMYD1, "####0.00000") + " + " + format2(DMYD2, "####0.00000") ' 20180521 11-1
                _formulaTail = format2(DMYD3, "####0.00000")                        ' 20180521 11-1
                Call DrawFraction(Pict, PageX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

                xx = -RbBase
                If Math.Sign(xx) = -1 Then
                    BestYearText = ""
                Else
                    BestYearText = "+"
                End If
                ttl = BestYearText + format2(xx, "###0.000") & ")^^" & RMN & " "
                Call PrnTani(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)


                CurrentValue = CurrentValue + 2
                ttl = Space(6) + "  = " + format2(StepSize, "####0.000 ") & SST
                Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)


            Case 1
                ' Printed only when KanShizuokaCount is 0; otherwise the t1 lines are absent, but
                ' the R1 and R2 lines below still use StepSize as t1.
                If KanShizuokaCount = 0 Then
                    ' 20180614 11-1
                    Dim xx As Double = RbBase
                    If Math.Sign(xx) = -1 Then
                        BestYearText = ""
                    Else
                        BestYearText = " +"
                    End If

                    ' The left side is the numeric rc (SRCS), and FileNameKey holds the
                    ' denominator's exponent, 2×RNM, standing for 2･n/m.
                    _formulaLabel = Space(6) + format2(SRCS, "###0.000") + "="    ' 20180914 11-1
                    _valueLabel = format2(FcaValue, "0.000") & "×" + format2(RaBase, "#####0.000") + "×{(t1" + BestYearText + format2(RbBase, KOUUBS) + ")^^" & RNM & " -" & RNM & "×t1×(t1" + BestYearText + format2(RbBase, KOUUBS) + ")    " ' 20180914 11-1
                    FileNameKey = "2×" & RNM
                    _formulaTail = "(t1 " + BestYearText + " " + format2(RbBase, KOUUBS) + ")^^" & FileNameKey

                    Call DrawFraction(Pict, PageX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

                    ' In this numeric form the brace is placed 13 units back instead of 14, and
                    ' the equation number 8 units back from XXX1.
                    ttl = RNM + "-1"
                    Call PrnText(XXX1 - 9, PageY1 + (CurrentValue * 5) - 3.5, 0, ttl, 0, 2, 0)
                    XXX1 = XXX1 + (LenMbcs(ttl) * 2)

                    ttl = "}"
                    Call PrnText(XXX1 - 13, PageY1 + (CurrentValue * 5) - 2, 0, ttl, 0, 4, 0)
                    XXX1 = XXX1 + LenMbcs(ttl)

                    ttl = "･･ " & NUM2 & "-(4)"
                    Call PrnText(XXX1 - 8, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
                    '-----------

                    CurrentValue = CurrentValue + 2
                    ' StepSize is reported as the t1 that satisfies equation (4), with SST as its
                    ' unit.
                    ttl = Space(6) + NUM2 + "-(4)式を満たすt1を求めると、t1 =" + format2(StepSize, "####0.000 ") & SST & "となる。"  ' 20180428 11-1
                    Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
                End If

            ' Same output as Case 1, but without the KanShizuokaCount condition.
            Case 2    ' 20180531 11-1
                Dim xx As Double = RbBase
                If Math.Sign(xx) = -1 Then
                    BestYearText = ""
                Else
                    BestYearText = " +"
                End If

                _formulaLabel = Space(6) + format2(SRCS, "###0.000") + "="    ' 20180914 11-1
                _valueLabel = format2(FcaValue, "0.000") & "×" + format2(RaBase, "#####0.000") + "×{(t1" + BestYearText + format2(RbBase, KOUUBS) + ")^^" & RNM & " -" & RNM & "×t1×(t1" + BestYearText + format2(RbBase, KOUUBS) + ")    " ' 20180914 11-1
                FileNameKey = "2×" & RNM
                _formulaTail = "(t1 " + BestYearText + " " + format2(RbBase, KOUUBS) + ")^^" & FileNameKey

                Call DrawFraction(Pict, PageX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

                ttl = RNM + "-1"
                Call PrnText(XXX1 - 9, PageY1 + (CurrentValue * 5) - 3.5, 0, ttl, 0, 2, 0)
                XXX1 = XXX1 + (LenMbcs(ttl) * 2)

                ttl = "}"
                Call PrnText(XXX1 - 13, PageY1 + (CurrentValue * 5) - 2, 0, ttl, 0, 4, 0)
                XXX1 = XXX1 + LenMbcs(ttl)

                ttl = "･･ " & NUM2 & "-(4)"
                Call PrnText(XXX1 - 8, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
                '-----------

                CurrentValue = CurrentValue + 2
                ttl = Space(6) + NUM2 + "-(4)式を満たすt1を求めると、t1 =" + format2(StepSize, "####0.000 ") & SST & "となる。"  ' 20180428 11-1
                Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

        End Select

        'T1=
        '-----------
        Ikosu = 8
        ' Eight rows are kept for the R1 and R2 introduction and the R1 expression.
        If CurrentValue + Ikosu > Igyosu Then
            Call PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ttl = Space(6) + "さらに、式" + NUM2 & "-(2)､(3)によりrc以下の浸透量R1､R2(mm)を求める。"
        Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2

        ' R1 contains (T^(n/m) + b) and (t1^(n/m) + b), so the sign text again comes from RbBase
        ' itself.
        If Math.Sign(RbBase) = -1 Then
            BestYearText = ""
        Else
            BestYearText = " +"
        End If

        ' STKJ is substituted for the rain duration T and StepSize for t1. These fractions use
        ' size 3.5 instead of 4, and the × 60 factor for SITAN 2 is printed at XXX1, YYY1.
        _formulaLabel = Space(6) + "R1=("                                                                              ' 20180914 11-1
        _valueLabel = "1"
        _formulaTail = format2(STKJ, "####0.000") & "^^" + RNM + " " + BestYearText + format2(RbBase, KOUUBS)
        Call DrawFraction(Pict, PageX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 3.5)  ' 20180914 11-1

        _formulaLabel = "×" & format2(STKJ, "####0.000") & " - "   ' 20180914 11-1
        _valueLabel = "1"
        _formulaTail = format2(StepSize, "####0.000") + "^^" & RNM & " " + BestYearText + format2(RbBase, KOUUBS)
        Call DrawFraction(Pict, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 3.5) ' 20180914 11-1

        _formulaLabel = "×" + format2(StepSize, "####0.000") + ")×"   ' 20180914 11-1
        _valueLabel = format2(FcaValue, "0.000") & "×" + format2(RaBase, "#####0.000")     ' 20180914 11-1
        _formulaTail = "60"
        Call DrawFraction(Pict, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 3.5) ' 20180914 11-1

        If SITAN = 2 Then
            ttl = "× 60"
            Call PrnText(XXX1, YYY1, 0, ttl, 0, 3.5, 0)
        End If

        '3.5フォントで書いたのでメモ
        CurrentValue = CurrentValue + 2
        ' Shows R1 as (DMYD5 - DMYD6) × DMYD7 = SR1. All of these are only printed here, in size
        ' 3.5 to match the expression above.
        ttl = Space(6) + "  = (" + format2(DMYD5, "####0.000") + " - " + format2(DMYD6, "####0.000") + ")×" + format2(DMYD7, "####0.000") + " = " + format2(SR1, "####0.000") & " (mm)"   ' 20180910 11-1
        Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 3.5, 0)

        Ikosu = 5
        If CurrentValue + Ikosu > Igyosu Then
            Call PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If

        '20180607 修正
        CurrentValue = CurrentValue + 2
        ' R2 = rc × t1 / 60, with an extra "× 60" text when SITAN is 2, followed by "= SR2".
        _formulaLabel = Space(6) + "R2=" + format2(SRCS, "###0.000") + "×"   ' 20180914 11-1
        _valueLabel = format2(StepSize, "####0.000")
        _formulaTail = "60"
        Call DrawFraction(Pict, PageX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

        ttl = ""
        If SITAN = 2 Then
            ttl = "× 60"
        End If
        ttl = ttl + " = " + format2(SR2, "####0.000") & " (mm)"

        Call PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

        Ikosu = 10
        If CurrentValue + Ikosu > Igyosu Then
            Call PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        '-----------
        CurrentValue = CurrentValue + 2
        ' The result is named Vc for infiltration only and Vcs in the combined case. For example,
        ' SR1 20.000, SR2 10.000 and SMENSIN 2.000 print (20.000 + 10.000)×2.000×10, which is 600
        ' m3; the next line shows SVC2 as the result.
        Select Case inum
            Case 2

                ttl = Space(6) + "これにより、容量低減量(Vc)は式" + NUM2 & "-(1)により次のように求まる。"
                Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 2

                ttl = Space(7) + "Vc=(" & format2(SR1, "####0.000") + " + " & format2(SR2, "####0.000") + ")×" + format2(SMENSIN, "####0.000") + "×10"
                Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            Case 3
                ttl = Space(6) + "これにより、浸透施設による容量低減量(Vcs)は式" + NUM2 & "-(1)により次のように求まる。"
                Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 2

                ttl = Space(6) + "Vcs=(" & format2(SR1, "####0.000") + " + " & format2(SR2, "####0.000") + ")×" + format2(SMENSIN, "####0.000") + "×10"
                Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
        End Select

        CurrentValue = CurrentValue + 2
        ttl = Space(9) + "=" + format2(SVC2, "##,###,##0.000") & " (m3)"
        Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

        ' For inum 3 (inum 1 has already jumped to Loop1), SVC1 from storage and SVC2 from
        ' infiltration are printed with their total SVC.
        If inum <> 2 Then
            '-----------
            CurrentValue = CurrentValue + 2
            ttl = Space(6) + "貯留・浸透施設を併用することによる容量低減量(Vc)は、"
            Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 2
            ttl = Space(6) + "Vc=Vcr+Vcs=" + format2(SVC1, "##,###,##0.000") + " + " + format2(SVC2, "##,###,##0.000") + "=" + format2(SVC, "##,###,##0.000") + " (m3)"
            Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
        End If

' Loop1 is reached by falling through for inum 2 and 3 and by the jump for inum 1. The summary
' needs 11 rows, or 13 when the Vcr and Vcs lines are added for inum 3.
Loop1:
        Ikosu = 11
        If inum = 3 Then
            Ikosu = Ikosu + 2
        End If

        If CurrentValue + Ikosu > Igyosu Then
            Call PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        IPG = IPG + 1
        ' ICNT numbers the summary items. It is incremented even when the Vi line is skipped, so
        ' Vc always keeps number (2).
        ICNT = 0

        ttl = format2(IPG, "0") + ". " + "必要調節容量の概算値"
        Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

        '-----------
        ICNT = ICNT + 1
        CurrentValue = CurrentValue + 2
        ' SIMAX is used as an index into VelocityValues, so the Vi line is printed only when SIMAX
        ' is positive; the V = Vi - Vc line below has the same guard.
        If SIMAX > 0 Then
            ttl = Space(4) + "(" + format2(ICNT, "0") + ")" + "調節池単独での調節容量　　   Vi =" + format2(VelocityValues(SIMAX), "##,###,##0.000") + " (m3)"
            Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
        End If
        '--- 
        ICNT = ICNT + 1
        CurrentValue = CurrentValue + 1
        ttl = Space(4) + "(" + format2(ICNT, "0") + ")" + "併用施設による容量低減量　   Vc =" + format2(SVC, "##,###,##0.000") + " (m3)"
        Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

        If inum = 3 Then
            CurrentValue = CurrentValue + 1
            ttl = Space(8) + "貯留施設による容量低減量  　Vcr=" + format2(SVC1, "##,###,##0.000") + " (m3)"
            Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 1
            ttl = Space(8) + "浸透施設による容量低減量  　Vcs=" + format2(SVC2, "##,###,##0.000") + " (m3)"
            Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
        End If
        '-----------
        CurrentValue = CurrentValue + 2
        ttl = Space(8) + "以上の計算から、必要調節容量の概算値(V)は、次のようになる。"
        Call PrnText(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        If SIMAX > 0 Then
            ' Vi is VelocityValues(SIMAX), Vc is SVC and the result is SVCS. For example, Vi
            ' 15,000.000 and Vc 2,500.000 read 15,000.000 - 2,500.000 = 12,500.000 when SVCS holds
            ' the difference.
            ttl = Space(8) + "V=Vi-Vc=" + format2(VelocityValues(SIMAX), "##,###,##0.000") + " - " + format2(SVC, "##,###,##0.000") + "=" + format2(SVCS, "##,###,##0.000") + " (m3)"
            Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
        End If
        ' When SVCS is 10,000 or more, a second value SVCSS is printed without decimals and
        ' labelled as rounded below the hundreds; smaller volumes get no rounded line.
        If SVCS >= 10000 Then
            CurrentValue = CurrentValue + 1
            ttl = Space(40) + format2(SVCSS, "##,###,##0") + " (m3) " + "(１００未満四捨五入)"
            Call PrnTani(PageX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
        End If
        ' Every page break in this method is PRPAGE(1) followed by PrintNewPage; here PRPAGE(1)
        ' comes alone, as the last output of the summary.
        Call PRPAGE(1)

    End Sub

End Module
End Namespace
