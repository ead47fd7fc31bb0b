' Prints the worked calculation of an infiltration pond's required regulating volume onto a report
' page, using only module-level state that must already hold the computed results (SQ0, SA1–SA3,
' SX1, SX2, SIMAX, LogSamples, SectionX44Values, VelocityValues, SX4, SVMAX and the rainfall
' constants). It first writes the storage-function equations (1)–(5), with a symbol legend in a
' right-hand column, then the substituted formula (6) and the infiltration capacity qo.
' ExtraCountA then picks one derivation: for 0 it shows the quadratic from dV/dti = 0, its
' coefficients, the adopted root and the resulting volume; for 1 and 2 it reports the maximum
' found by stepping ti. Rows are counted in CurrentValue, each 5 vertical units below PageY1, and
' text that follows a drawn fraction is placed at XXX1/YYY1.
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' Pict is only handed to the fraction and radical drawing helpers, while plain lines go
    ''' through PrnText and PrnTani. The routine ends with a page break and, when SITV = 1, the next
    ''' report section.
    ''' </summary>
    Public Sub PKsintandoku3(Pict As Control)
        ' Holds the magnitude of b, so the sign of b can be printed as a separate "+" or "-"
        ' before the number.
        Dim SYMAX2 As Double
        ' Time printed as the result of the root calculation: X4DDDMY when SIMMT = 1, otherwise
        ' SectionX44Values(SIMAX). It stays 0 when SIMAX is not positive.
        Dim Ksx444 As Double
        ' Negated linear coefficient, used as the -B term of the quadratic formula.
        Dim SA2NEG As Double

        '浸透池容量計算ＶｉがＶｉmax(Ｘ=T)の時、降雨継続時間
        CurrentValue = 0
        ttl = "浸透池の必要調節容量求める。"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)


        ' RNM is the exponent n/m as text and RMN its reciprocal m/n. Because X = ti^(n/m),
        ' raising X to m/n turns a root back into a time. IRNM is the printed width of RNM as
        ' LenMbcs reports it.
        RNM = RnBase & "/" & RmBase
        IRNM = LenMbcs(RNM)
        RMN = RmBase & "/" & RnBase
        '
        '１．貯留関数法の基礎式
        '
        CurrentValue += 1
        ttl = "Vi=Qi-qi  ･･･････････････････････(1)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        '
        '２．放流量を時間雨量に対して一定とする場合
        '
        CurrentValue += 1 : ttl = "Qi=1/360･f･ri･A･60･ti"
        ' The extra "･60" is the same factor that SITAN adds in (3) and (6): with qo in m3/s,
        ' ·60·ti gives seconds for ti in minutes, and a second ·60 fits ti in hours. Here only
        ' SITAN = 2 takes the long form, while (3) gives every value except 1 the long form, so
        ' values other than 1 and 2 print mismatched equations.
        If SITAN = 2 Then
            ttl = ttl & "･60 ････････(2)"
        Else
            ttl = ttl & " ･････････(2)"
        End If
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        If SITAN = 1 Then
            CurrentValue += 1 : ttl = "qi=qo･60･ti ･････････････････････(3)"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        Else
            CurrentValue += 1 : ttl = "qi=qo･60･ti･60 ･･････････････････(3)"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        '
        CurrentValue += 1 : ttl = "qo=K･a'/100  ････････････････････(4)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)


        CurrentValue += 1
        ' Selects how the rainfall intensity curve is written. For 0 and 1 it is a fraction:
        ' a/(ti+b)^(n/m) when KanShizuokaCount = 0 and ExtraCountA = 1, otherwise a/(ti^(n/m)+b).
        ' For 2 it is the radical form. Any other value prints no equation (5).
        Select Case ExtraCountA
            Case 0, 1
                _formulaLabel = "ri= " : _valueLabel = "a"
                If (KanShizuokaCount = 0) And (ExtraCountA = 1) Then
                    _formulaTail = "(ti + b)**n/m"
                Else
                    _formulaTail = "ti**n/m + b"
                End If
                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                ttl = "  ････････････････(5)"
                ' XXX1 is the x-position after the drawn fraction, so the equation number
                ' continues on the same row to its right.
                PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

            Case 2
                _formulaLabel = "ri= " : _valueLabel = "(" : _formulaTail = "ti" : FormulaExtra1 = "" : FormulaExtra2 = "" : FooterText = ""
                FormulaExponent = "+ b)**n/m" : FormulaCoefficient = "a" : FormulaExtra4 = ""
                DrawRadicalFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                ttl = "  ･･･････････(5)"
                ' The radical form is printed at YYY1 rather than at the row position, so the tag
                ' keeps the vertical position used by the radical drawing.
                PrnText(XXX1, YYY1, 0, ttl, 0, 4, 0)
        End Select


        ' The legend uses its own counter, starting at row 1 at PageX1 + 80, so it runs alongside
        ' equations (1)–(5) instead of below them.
        _columnIndex = 0 : _columnIndex = _columnIndex + 1
        ttl = "Vi :貯水容量 (m3)" : PrnTani(PageX1 + 80, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1
        ' SST is the time-unit text, so the legend names the same unit as the chosen SITAN form.
        ttl = "Qi :ti" & SST & "における雨水流出量 (m3)"
        PrnTani(PageX1 + 80, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1
        ttl = "qi :ti" & SST & "における浸透量 (m3)"
        PrnTani(PageX1 + 80, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1
        ttl = "f  :流出率（暫定基準:流出係数） f=" & format2(FcaValue, "0.000")
        PrnText(PageX1 + 80, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1
        ttl = "ri :ti" & SST & "の降雨強度 (mm/hr)"
        PrnText(PageX1 + 80, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1
        ttl = "A  :流域面積 (ha)  A=" & format2(ScaBase, "###0.000")
        PrnText(PageX1 + 80, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1
        ttl = "ti :任意の降雨継続時間 (" & SST & ")"
        PrnText(PageX1 + 80, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1
        ttl = "qo :浸透容量 (m3/s)"
        PrnTani(PageX1 + 80, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1
        ttl = "K  :浸透係数 (cm/s)  K=" & format2(SKSIN, "0.0000000")
        PrnText(PageX1 + 80, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1
        ttl = "a' :浸透池底面積 (m2)  a'=" & format2(SCMEN, "##,###,##0")
        PrnTani(PageX1 + 80, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1
        ttl = "a,b,n,m :降雨強度曲線式の定数"
        PrnText(PageX1 + 80, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1
        ' b is formatted with KOUUBS, the same format used wherever b is printed later, while a
        ' uses a fixed three-decimal format.
        ttl = "  a=" & format2(RaBase, "#####0.000") & "  b=" & format2(RbBase, KOUUBS)
        PrnText(PageX1 + 80, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1
        ttl = "  n=" & format2(RnBase, "####0") & "  m=" & format2(RmBase, "####0")
        PrnText(PageX1 + 80, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        ' The text resumes below whichever column is longer. For example, if the equations end at
        ' row 6 and the legend at row 14, CurrentValue becomes 14 and then 16 for the next line.
        If _columnIndex > CurrentValue Then CurrentValue = _columnIndex
        CurrentValue = CurrentValue + 2
        ttl = "本計算は任意tiに対するViを求め、最大となる値をもって必要調節容量とするものである。"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 1
        ttl = "(1)式に(2)及び(3)式を代入する。"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        ' Substituting (2) and (3) into (1) merges 1/360·60·ti into ti/6, which is why the leading
        ' fraction has denominator "6". With SITAN = 2 the numerator carries the extra ･60.
        If SITAN = 1 Then : _valueLabel = "ti" : Else : _valueLabel = "ti･60" : End If
        _formulaLabel = "Vi=" : _formulaTail = "6"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        Select Case ExtraCountA
            Case 0, 1
                'それぞれ式をHITペイントfonctionで、式を打ち込む。
                _formulaLabel = "･f･" : _valueLabel = "a"
                If (KanShizuokaCount = 0) And (ExtraCountA = 1) Then
                    _formulaTail = "(ti + b)**n/m"
                Else
                    _formulaTail = "ti**n/m + b"
                End If
                DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                ' YYY1 is pinned to this row so the tail "･A - qo･60･ti" prints level with the
                ' fraction. The radical branch instead sets YYY1 4 units higher, to match its own
                ' layout.
                YYY1 = PageY1 + CurrentValue * 5
            Case 2
                _formulaLabel = "･f･" : _valueLabel = "(" : _formulaTail = "ti" : FormulaExtra1 = "" : FormulaExtra2 = "" : FooterText = ""
                FormulaExponent = " + b)**n/m" : FormulaCoefficient = "a" : FormulaExtra4 = "" : YYY1 = PageY1 + CurrentValue * 5 - 4
                DrawRadicalFraction(Pict, XXX1, YYY1, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
        End Select

        ttl = "･A - qo･60･ti"
        If SITAN = 2 Then ttl = ttl & "･60"
        ttl = ttl & " ･････････(6)"
        PrnText(XXX1, YYY1, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        ' Math.Sign returns -1 only for negative b, so b = 0 prints as "+". For b = -2, "-" is
        ' printed followed by Abs(b) = 2.
        If Math.Sign(RbBase) = -1 Then
            BestYearText = "-"
        Else
            BestYearText = "+"
        End If
        SYMAX2 = Math.Abs(RbBase)

        Select Case ExtraCountA
            Case 0, 1
                'それぞれ式をHITペイントfonctionで、式を打ち込む。
                _formulaLabel = "ri=" : _valueLabel = format2(RaBase, "#####0.000")
                If (KanShizuokaCount = 0) And (ExtraCountA = 1) Then
                    _formulaTail = "(ti " & BestYearText & format2(SYMAX2, KOUUBS) & ")^^" & RNM
                Else
                    _formulaTail = "ti^^" & RNM & " " & BestYearText & format2(SYMAX2, KOUUBS)
                End If
                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
            Case 2
                _formulaLabel = "ri=" : _valueLabel = "(" : _formulaTail = "ti" : FormulaExtra1 = "" : FormulaExtra2 = "" : FooterText = ""
                FormulaExponent = BestYearText & format2(SYMAX2, KOUUBS) & ")^^" & RNM : FormulaCoefficient = format2(RaBase, "#####0.000") : FormulaExtra4 = ""
                DrawRadicalFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                ' The radical form needs an extra row, so the counter moves on one row more than
                ' in the fraction branch.
                CurrentValue = CurrentValue + 1
        End Select


        CurrentValue = CurrentValue + 2
        ' Only the stored SQ0 is printed as the result; it is not recomputed here from K and a'.
        ttl = "qo=K･a'/100=" & format2(SKSIN, "0.0000000") & "×" & format2(SCMEN, "##,###,##0") & "/100=" & format2(SQ0, "##0.0000000") & " (m3/s)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        Select Case ExtraCountA
            Case 0
                ' Page-break test used before each block. Ikosu is the number of rows the block
                ' needs. If they would pass Igyosu, the page is finished and CurrentValue is set
                ' to -2, so the following +2 puts the block's first row at row 0 of the new page.
                Ikosu = 6 : If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                CurrentValue = CurrentValue + 2
                ttl = "貯水容量Viが最大となるのは、dV/dti=0のときであるから(6)式を微分して０とおくと、"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 2
                _formulaLabel = "" : _valueLabel = "dV" : _formulaTail = "dti"
                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                _formulaLabel = "=" : _valueLabel = "1" : _formulaTail = "6"
                DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                ' Numerator and denominator of the derivative of the rainfall term. Setting the
                ' whole derivative to zero yields (7).
                _formulaLabel = "･a･f･A･" : _valueLabel = "b-(n/m-1)･ti**n/m" : _formulaTail = "(ti**n/m +b)^^2"
                DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)

                ttl = "-60･qo=0" : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 2
                ' Substituting X = ti^(n/m) turns the zero-derivative condition into the quadratic
                ' (7) in X.
                ttl = "となり、ti**n/m = X とおいて上式を整理すると"
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 2
                ' The coefficients of (7) are printed from SA1 (360･qo), SA2 and SA3, which must
                ' already hold these products.
                ttl = "360･qo･X**2 + {720･b･qo+(n/m-1)･a･f･A}･X + b･(360･qo･b-a･f･A) = 0  ･････(7)"
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                ' With IyoshiTY = 1 each long coefficient line is split over three rows (label,
                ' substitution, result), so 12 rows are reserved instead of 8.
                If IyoshiTY = 1 Then
                    Ikosu = 12
                Else
                    Ikosu = 8
                End If
                If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                CurrentValue = CurrentValue + 2
                ttl = "(7)式の各係数を計算"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 2 : ttl = Space(2) & "360･qo = 360×" & format2(SQ0, "##0.0000000") & " = " & format2(SA1, "###0.000000")
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 2
                ' FileNameKey, BestYearText and JJ3 are reused here as scratch text for the label,
                ' the substituted expression and the result. They are joined into one line or
                ' printed on separate rows.
                FileNameKey = Space(2) & "{720･b･qo+(n/m-1)･a･f･A}"
                BestYearText = " = {720×" & format2(RbBase, KOUUBS) & "×" & format2(SQ0, "##0.0000000") & " + (" & RNM & "-1)×" & format2(RaBase, "#####0.000") & _
                    "×" & format2(FcaValue, "0.000") & "×" & format2(ScaBase, "###0.000") & "}"
                JJ3 = " = " & format2(SA2, "######0.000")
                If IyoshiTY = 1 Then
                    ttl = FileNameKey : PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1 : ttl = BestYearText : PrnText(PageX1 + 10, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1 : ttl = JJ3 : PrnText(PageX1 + 10, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                Else
                    ttl = FileNameKey & BestYearText & JJ3 : PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End If

                CurrentValue = CurrentValue + 1
                FileNameKey = Space(2) & "b･(360･qo･b-a･f･A)"
                BestYearText = " = " & format2(RbBase, KOUUBS) & "×(360×" & format2(SQ0, "##0.0000000") & "×" & format2(RbBase, KOUUBS) & _
                    " - " & format2(RaBase, "#####0.000") & "×" & format2(FcaValue, "0.000") & "×" & format2(ScaBase, "###0.000") & ")"
                JJ3 = " = " & format2(SA3, "######0.000")
                If IyoshiTY = 1 Then
                    ttl = FileNameKey : PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1 : ttl = BestYearText : PrnText(PageX1 + 10, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1 : ttl = JJ3 : PrnText(PageX1 + 10, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                Else
                    ttl = FileNameKey & BestYearText & JJ3 : PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End If

                ' SIMMT = 1 adds the rainfall-duration comparison lines further down, so two more
                ' rows are reserved.
                If SIMMT = 1 Then Ikosu = 14 : Else Ikosu = 12
                If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                CurrentValue = CurrentValue + 2
                ttl = "係数を(7)式に代入すると、"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                ' A negative coefficient already carries its minus sign from format2, so a "+" is
                ' added only for zero or positive values. For example, SA2 = -3.2 prints as "X**2
                ' -3.200 X".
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
                ttl = Space(2) & format2(SA1, "###0.000000") & " X**2 " & BestYearText & format2(SA2, "####0.000") & " X " & JJ3 & format2(SA3, "#,###,##0.000") & " = 0"
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                SA2NEG = SA2 * (-1)

                CurrentValue = CurrentValue + 2
                ttl = "２次方程式より、Viが最大となるtの値は、"
                ' If either root SX1 or SX2 is zero, the line notes that one root is negative and
                ' unsuitable. Otherwise, when SIMAX is positive, it lists LogSamples(1) and
                ' LogSamples(2) and names LogSamples(SIMAX) as the one adopted. When SIMAX is 0,
                ' nothing is appended.
                If SX1 = 0 Or SX2 = 0 Then
                    ttl = ttl & "(Xの２値のうち、１つは負の値で不適)"
                Else
                    If SIMAX > 0 Then
                        ttl = ttl & "２値存在(X=" & format2(LogSamples(1), "####0.000") & "､" & format2(LogSamples(2), "####0.000") & ")するため、X=" & format2(LogSamples(SIMAX), "####0.000") & "を採用"
                    End If
                End If
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 2
                ' This is the quadratic formula (-B ± √(B²-4AC))/2A built from SA2NEG, SA2, SA1
                ' and SA3. The numerator's leading text is set only when SIMAX is positive.
                _formulaLabel = " t =｛" : If SIMAX > 0 Then : _valueLabel = format2(SA2NEG, "######0.000") & SectionX(SIMAX) : End If
                _formulaTail = "(" & format2(SA2, "#####0.000") & ")**2-4×(" & format2(SA1, "###0.000000") & ")×(" & format2(SA3, "########0.000") & ")      "
                FormulaExtra1 = "" : FormulaExtra2 = "" : FooterText = "" : FormulaExponent = "" : FormulaCoefficient = "2×" & format2(SA1, "###0.000000") : FormulaExtra4 = ""
                DrawRadicalFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 1)
                ' Raising the bracketed root to m/n converts X back to the time t.
                ttl = "｝^^" & RMN
                ' The exponent is printed half a row lower than YYY1, which lines it up with the
                ' closing brace drawn by the radical helper.
                PrnTani(XXX1, YYY1 + 2.5, 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 1
                If SIMMT = 1 Then
                    Ksx444 = X4DDDMY
                ElseIf SIMAX > 0 Then
                    Ksx444 = SectionX44Values(SIMAX)
                End If
                CurrentValue = CurrentValue + 2
                ' The second line shows X^(m/n) evaluated, with Ksx444 as the time in the unit
                ' SST. It is printed only when a root index exists.
                If SIMAX > 0 Then
                    ttl = Space(3) & "= " & format2(LogSamples(SIMAX), "####0.000") & "^^" & RMN & " = " & _
                    format2(Ksx444, "##,###,##0.000 ") & SST
                    PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End If
                If SIMMT = 1 Then
                    If SIMAX > 0 Then
                        ' With SIMMT = 1 the computed t is compared with STKJ, labelled as the
                        ' rainfall duration. If STKJ is the smaller, STKJ is adopted. Otherwise
                        ' the line gives t but states that the duration value is used.
                        If STKJ < SectionX44Values(SIMAX) Then
                            CurrentValue = CurrentValue + 2
                            ttl = Space(2) & format2(STKJ, "####,##0.000") & "(降雨継続時間)<" & format2(SectionX44Values(SIMAX), "##,###,##0.000") & "より、t=" & format2(STKJ, "####,##0.000") & "を採用する。"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        Else
                            CurrentValue = CurrentValue + 2
                            ttl = Space(2) & "t=" & format2(Ksx444, "##,###,##0.000") & "であるが､降雨継続時間" & format2(SectionX44Values(SIMAX), "####,##0.000") & "を使用する。"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        End If
                    End If
                End If

                Ikosu = 10 : If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                CurrentValue = CurrentValue + 2
                ttl = "この時の必要調節容量(V)は、(6)式にti=tを代入して、"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                ' X4DMY becomes the adopted time when SIMAX is positive. Otherwise it keeps the
                ' value it already had, and that value is substituted into (6) below.
                If SIMAX > 0 Then X4DMY = SectionX44Values(SIMAX)
                CurrentValue = CurrentValue + 2
                ' The numerator of ti/6 shows the adopted time, times 60 when SITAN is not 1,
                ' matching the ･60 in equation (6).
                _formulaLabel = Space(2) : If SITAN = 1 Then : _valueLabel = format2(X4DMY, "######0.000") : Else : _valueLabel = format2(X4DMY, "##,##0.000") & "×60" : End If
                _formulaTail = "6"
                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                _formulaLabel = "×" & format2(FcaValue, "0.000") & "×" : If SITAN = 1 Then : _valueLabel = format2(RaBase, "#####0.000") : Else : _valueLabel = format2(RaBase, "#####0.000") : End If
                If Math.Sign(RbBase) = -1 Then : BestYearText = "-" : Else : BestYearText = "+" : End If
                SYMAX2 = Math.Abs(RbBase)
                ' The same intensity-form choice as in equation (5) is made here, so the
                ' substituted expression matches the formula shown earlier.
                If (KanShizuokaCount = 0) And (ExtraCountA = 1) Then
                    _formulaTail = "(" & format2(X4DMY, "######0.000") & " " & BestYearText & format2(SYMAX2, KOUUBS) & ")^^" & RNM
                Else : _formulaTail = format2(X4DMY, "######0.000") & "^^" & RNM & " " & BestYearText & format2(SYMAX2, KOUUBS) : End If
                DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                ' qo･60･ti is written with the numbers filled in, with a trailing ×60 for SITAN =
                ' 2, mirroring the tail of (6).
                ttl = "×" & format2(ScaBase, "###0.000") & " - " & format2(SQ0, "##0.0000000") & "×60×" & format2(X4DMY, "######0.000") : If SITAN = 2 Then : ttl = ttl & "×60" : End If
                PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 2
                If SIMAX > 0 Then
                    ' VelocityValues(SIMAX) is printed as the volume V in m3. It is read, not
                    ' computed from the expression above.
                    ttl = Space(3) & "= " & format2(VelocityValues(SIMAX), "##,###,##0.000") & " (m3)"
                    PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End If

                If SIMAX > 0 Then
                    ' When SICSIN = 1 and the volume is at least 10000 m3, a second line prints
                    ' MaxVelocities(SIMAX), which the label describes as rounded to the nearest
                    ' 100.
                    If SICSIN = 1 And VelocityValues(SIMAX) >= 10000 Then
                        CurrentValue = CurrentValue + 2
                        ttl = Space(5) & format2(MaxVelocities(SIMAX), "##,###,##0") & " (m3) (１００未満四捨五入)"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    End If
                End If
            Case 1
                ' For the (ti+b)^(n/m) form, output appears only when KanShizuokaCount = 0.
                ' Otherwise this case prints nothing after qo.
                If KanShizuokaCount = 0 Then : Rem 静岡県基準以外の場合_1990/10/23_To_Here
                    Ikosu = 10 : If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                    CurrentValue = CurrentValue + 2
                    ttl = "(6)式にri及びqoを代入して、"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    ' Same ti/6 lead-in as (6), with ti×60 in the numerator when SITAN is not 1.
                    CurrentValue = CurrentValue + 2 : _formulaLabel = "Vi=" : If SITAN = 1 Then : _valueLabel = "ti" : Else : _valueLabel = "ti×60" : End If : _formulaTail = "6"
                    DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)

                    _formulaLabel = "×" & format2(FcaValue, "0.000") & "×" : _valueLabel = format2(RaBase, "#####0.000")
                    If Math.Sign(RbBase) = -1 Then : BestYearText = "-" : Else : BestYearText = "+" : End If
                    SYMAX2 = Math.Abs(RbBase)
                    _formulaTail = "(ti " & BestYearText & format2(SYMAX2, KOUUBS) & ")^^" & RNM
                    DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                    ttl = "×" & format2(ScaBase, "###0.000") & " - " & format2(SQ0, "##0.0000000") & "×60×ti" : If SITAN = 2 Then : ttl = ttl & "×60" : End If
                    PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 2
                    ' The text states that ti was stepped in 0.1-minute increments up to 5760
                    ' minutes. SX4 and SVMAX, the time and volume at the maximum, must already
                    ' hold that result.
                    ttl = Space(0) & "tiを0.1分から5760分(96時間)まで、0.1分刻みで変化させ、Viを求めた結果、"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 2
                    ttl = Space(0) & "Viが最大となるtiとViの値は､ti=" & format2(SX4, "####,##0.0") & SST & _
                        "､必要調節容量 Vi=" & format2(SVMAX, "##,###,##0.000") & " (m3)である。"
                    PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End If 'Rem 静岡県基準以外の場合_1990/10/23
            ' Radical intensity form. Unlike case 1, it is printed whatever KanShizuokaCount is.
            Case 2
                Ikosu = 10 : If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                CurrentValue = CurrentValue + 2
                ttl = "(6)式にri及びqoを代入して、"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 2 : _formulaLabel = "Vi=" : If SITAN = 1 Then : _valueLabel = "ti" : Else : _valueLabel = "ti×60" : End If : _formulaTail = "6"
                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)

                If Math.Sign(RbBase) = -1 Then : BestYearText = "-" : Else : BestYearText = "+" : End If
                SYMAX2 = Math.Abs(RbBase)
                _formulaLabel = "×" & format2(FcaValue, "0.000") & "×" : _valueLabel = "(" : _formulaTail = "ti" : FormulaExtra1 = "" : FormulaExtra2 = "" : FooterText = ""
                FormulaExponent = BestYearText & format2(SYMAX2, KOUUBS) & ")^^" & RNM : FormulaCoefficient = format2(RaBase, "#####0.000") : FormulaExtra4 = ""
                ' YYY1 is raised 4 units so the radical aligns with the Vi= fraction on the same
                ' row. The tail then prints at the plain row position.
                YYY1 = PageY1 + CurrentValue * 5 - 4 : DrawRadicalFraction(Pict, XXX1, YYY1, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                ttl = "×" & format2(ScaBase, "###0.000") & " - " & format2(SQ0, "##0.0000000") & "×60×ti" : If SITAN = 2 Then : ttl = ttl & "×60" : End If
                PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 2
                ttl = Space(0) & "tiを0.1分から5760分(96時間)まで、0.1分刻みで変化させ、Viを求めた結果、"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 2
                ttl = Space(0) & "Viが最大となるtiとViの値は､ti=" & format2(SX4, "####,##0.0") & SST & "､必要調節容量 Vi=" & _
                format2(SVMAX, "##,###,##0.000") & " (m3)である。"
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End Select


        ' The routine calls PRPAGE(1) in every case. It skips PrintNewPage only when SITV is not 1
        ' and SICSIN = 2.
        If SITV = 1 Or SICSIN <> 2 Then
            PRPAGE(1) : PrintNewPage()
        Else
            PRPAGE(1)

        End If
        ' With SITV = 1 the next section (labelled rainfall distribution) is printed through
        ' PKANBNSUBA, on the fresh page started above.
        If SITV = 1 Then
            '5.4.3.降雨分布
            PKANBNSUBA(Pict)
        End If

    End Sub

End Module
End Namespace
