' Prints a calculation report for a spillway and non-overflow crest height (IMENU1 = 8) or for an
' overflow weir's width and depth (IMENU1 = 13), using values already computed and held in
' module-level variables. PHbakiprint moves down the page with the row counter CurrentValue and
' draws each row at PageY1 + CurrentValue × 5. Before each block it checks the row count against
' Igyosu, and if the block won't fit it calls PRPAGE and PrintNewPage first. The report covers the
' design flood discharge from a rainfall-intensity formula and the rational formula, an optional
' plan and section sketch of a tower-type spillway, the overflow formula, the chosen width and
' depth, and finally a table of every candidate case.
Imports ClientDll
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' Writes no output unless all nine required inputs are nonzero. It reads and changes shared
    ''' module state: ttl, FileNameKey, BestYearText, XXX1, YYY1, the formula text fields and the
    ''' table buffers. It depends on the drawing helpers leaving XXX1 and YYY1 at the point where
    ''' the next piece of text should continue.
    ''' </summary>
    Public Sub PHbakiprint(ByVal Pict As Control)
        ' A zero area, coefficient, time, exponent part, head, crest elevation or sill height
        ' means no result exists to report. The Sub returns before any page output.
        If HTOTATU = 0 Or KouzibakiCa = 0 Or KouzibakiFca = 0 Or KouzibakiRa = 0 Or KouzibakiRn = 0 Or KouzibakiRm = 0 Or HKEIC = 0 Or HUPL = 0 Or KouzibakiDnl = 0 Then
            Exit Sub
        End If
        Dim X1, Y1, X2, Y2 As Single
        Dim g As Integer
        Dim HWATER1 As Single
        Dim YOYU1, HHWL11 As Single
        ' Rounds the selected case's depth to four decimals as Int(x × 10000 + 0.5) / 10000.
        ' Example: 1.23456 → 12345.6 + 0.5 = 12346.1 → 12346 → 1.2346. Int floors, so a negative
        ' half rounds toward positive infinity.
        HWATER1 = Int((HeightWallLevels(KouzibakiNumber) * 10000 + 0.5)) / 10000
        ' Freeboard is the crest elevation minus the sill minus the depth. Example: 10.5 − 9.0 −
        ' 0.8 = 0.7. It is used both as the S dimension in the section sketch and as the printed S
        ' line.
        YOYU1 = Int(((HUPL - KouzibakiDnl - HWATER1) * 10000 + 0.5)) / 10000
        ' Design flood level is the depth added to the sill. Example: 0.8 + 9.0 = 9.8.
        HHWL11 = Int(((HWATER1 + KouzibakiDnl) * 10000 + 0.5)) / 10000
        ' Rows are counted from the top of the page, and each row is 5 vertical units.
        CurrentValue = 0
        ' ttl is not declared in this Sub. For an IMENU1 other than 8 or 13, or a KouzibakiControl
        ' other than 1 or 2, the text it already held is printed as the title.
        Select Case IMENU1
            Case 8 '洪水吐き及び非越流部天端高の計算
                Select Case KouzibakiControl
                    Case 1
                        ttl = "洪水吐きおよび非越流部天端高の設計"
                    Case 2
                        ttl = "排水塔形式による洪水吐きおよび非越流部天端高の設計"
                End Select
            Case 13 '越流堰の幅及び水深の設計
                ttl = "越流堰の幅及び水深の設計"
        End Select
        ' The title is printed at size 5; body text uses size 4.
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 5)
        CurrentValue = CurrentValue + 3
        ttl = Space(2) & "１．設計洪水流量"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) & "(1)流域等条件"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 2
        ttl = Space(7) & "①流域面積     A= " & format2(KouzibakiCa, "##0.000") & " (ha)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 2
        ttl = Space(7) & "②流出係数     f= " & format2(KouzibakiFca, "##0.000")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 2
        ttl = Space(7) & "③洪水到達時間 T= " & format2(HTOTATU, "##0") & " (分)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 2
        ttl = Space(7) & "④降雨強度式"
        ' The return period is printed as 1/HKANEN, for example 1/100.
        ttl = ttl & "(年超過確率 1/" & format2(HKANEN, "##0") & ")"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        ' FileNameKey is reused here as the exponent text "Rn/Rm" (for example "3/4"). Later the
        ' same variable is overwritten with dimension labels, so this text is valid only until the
        ' sketch section.
        FileNameKey = KouzibakiRn & "/" & KouzibakiRm
        ' The sign of b is printed separately from its magnitude, so the formula reads "t + b" or
        ' "t - b". Zero counts as "+". Example: Rb = −12.5 gives "-" and B1 = 12.5.
        If Math.Sign(KouzibakiRb) >= 0 Then BestYearText = "+" Else BestYearText = "-"
        Dim B1 As Double = Math.Abs(KouzibakiRb)
        CurrentValue = CurrentValue + 2
        If KouzibakiCode >= 1 Then
            _columnIndex = 0
        Else
            _columnIndex = 1
        End If
        ' Draws the general formula. Code 1 is a over (t + b)^n, code 0 is a over t^n + b, and
        ' code 2 is drawn with DrawRadicalFraction. Any other code draws no formula and leaves
        ' XXX1 unchanged.
        Select Case KouzibakiCode
            Case 0, 1
                _formulaLabel = Space(10) & "r = "
                _valueLabel = "a"
                If KouzibakiCode = 1 Then
                    _formulaTail = "(t + b)^^n"
                Else
                    _formulaTail = "t^^n  +  b"
                End If
                ' The second Select below starts at XXX1, so it depends on this call updating XXX1
                ' to the end of the drawn fraction.
                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
            Case 2
                _formulaLabel = Space(10) & "r = "
                _valueLabel = "("
                _formulaTail = "t"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = "+ b)^^n"
                FormulaCoefficient = "a"
                FormulaExtra4 = ""
                DrawRadicalFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                ' Keeps this baseline so the numeric form of the code-2 formula is drawn on the
                ' same row rather than at the next CurrentValue.
                YYY1 = PageY1 + CurrentValue * 5
        End Select
        ' Repeats the same formula shape with the actual a, b and the n text substituted.
        Select Case KouzibakiCode
            Case 0, 1
                _formulaLabel = " = "
                _valueLabel = format2(KouzibakiRa, "#####0.000")
                If KouzibakiCode = 1 Then
                    _formulaTail = "(t" & BestYearText & format2(B1, KOUUBS) & ")^^" & FileNameKey & " "
                Else
                    _formulaTail = "t^^" & FileNameKey & " " & BestYearText & format2(B1, KOUUBS)
                End If
                DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
            Case 2
                _formulaLabel = " = "
                _valueLabel = "("
                _formulaTail = "t"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = BestYearText & format2(B1, KOUUBS) & ")^^" & FileNameKey & " "
                FormulaCoefficient = format2(KouzibakiRa, "#####0.000")
                FormulaExtra4 = ""
                DrawRadicalFraction(Pict, XXX1, YYY1, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                ' The radical form takes more height than a plain fraction, so code 2 uses one
                ' extra row.
                CurrentValue = CurrentValue + 1
        End Select
        CurrentValue = CurrentValue + 2
        ttl = Space(4) & "(2)設計洪水流量"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        ' When the intensity formula is scaled, a note explains the ratio. For HKANEN = 100 the
        ' note says the 1/100 intensity is multiplied to give the 1/200 value; for other periods a
        ' general wording is used.
        If HKANEN = 100 And KouzibakiRatio > 1 Then
            CurrentValue = CurrentValue + 2
            PrintWrappedTitle(Space(7) & "1/200の降雨強度式が得られていなかったので、年超過確率1/100の降雨強度を次式により求め、その値を" & format2(KouzibakiRatio, "0.0") & "倍にして1/200の降雨強度とする。", 7)
        ElseIf KouzibakiRatio > 1 Then
            CurrentValue = CurrentValue + 2
            PrintWrappedTitle(Space(7) & "年超過確率1/" & format2(HKANEN, "##0") & "の降雨強度を次式により求め、その値を" & format2(KouzibakiRatio, "0.0") & "倍にして降雨強度とする。", 7)
        End If
        CurrentValue = CurrentValue + 2
        ' Same formula again, this time with the arrival time T in place of t.
        Select Case KouzibakiCode
            Case 0, 1
                _formulaLabel = Space(7) & "r ="
                _valueLabel = format2(KouzibakiRa, "#####0.000")
                If KouzibakiCode = 1 Then
                    _formulaTail = "(" & format2(HTOTATU, "##0") & BestYearText & format2(B1, KOUUBS) & ")^^" & FileNameKey & " "
                Else
                    _formulaTail = format2(HTOTATU, "##0") & "^^" & FileNameKey & "  " & BestYearText & format2(B1, KOUUBS)
                End If
                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                ' Only codes 0 and 1 set YYY1 here. For code 2 the result line below uses whatever
                ' YYY1 the drawing calls left.
                YYY1 = PageY1 + CurrentValue * 5
            Case 2
                _formulaLabel = Space(7) & "r ="
                _valueLabel = "("
                _formulaTail = format2(HTOTATU, "##0")
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = BestYearText & format2(B1, KOUUBS) & ")^^" & FileNameKey & " "
                FormulaCoefficient = format2(KouzibakiRa, "#####0.000")
                FormulaExtra4 = ""
                DrawRadicalFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
        End Select
        ' Prints the intensity result after the formula. When the ratio is above 1, the scaled
        ' value is appended, for example 80.000 × 1.2 = 96.000 (mm/hr).
        ttl = " = " & format2(HKYODO1, "#####0.000") & "(mm/hr)"
        If KouzibakiRatio > 1 Then
            ttl = ttl & "､" & format2(HKYODO1, "#####0.000") & "×" & format2(KouzibakiRatio, "0.0") & ") =" & format2(HKYODO2, "#####0.000") & "(mm/hr)"
        End If
        PrnText(XXX1, YYY1, 0, ttl, 0, 4)
        ' Matches the extra height taken by the radical form.
        If KouzibakiCode = 2 Then CurrentValue = CurrentValue + 1
        ' Reserves 8 rows for the discharge block. After a page break, CurrentValue = −2 makes the
        ' following +2 start the new page at row 0. The same pattern is repeated before each later
        ' block.
        Ikosu = 8
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ' The wording names the 1/200 discharge only in the same case that the scaling note above
        ' used.
        If HKANEN = 100 And KouzibakiRatio > 1 Then
            ttl = Space(7) & "年超過確率1/200流量Qは、合理式により、"
        Else
            ttl = Space(7) & "年超過確率1/" & format2(HKANEN, "##0") & "流量Qは、合理式により、"
        End If
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 2
        ' Q = 1/360 × f × r × A, with r in mm/hr and A in ha. Example: f = 0.8, r = 96, A = 10 →
        ' 0.8 × 96 × 10 / 360 = 2.133 m3/s. HRYURYO1 is only printed here, not computed.
        _formulaLabel = Space(9) & "Q ="
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        _formulaLabel = "×f×r×A ="
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        ' The intensity shown is HKYODO2, the scaled value, whether or not a ratio above 1 was
        ' applied.
        ttl = "×" & format2(KouzibakiFca, "0.000") & "×" & format2(HKYODO2, "#####0.000") & "×" & format2(KouzibakiCa, "##0.000") & " = " & format2(HRYURYO1, "###0.000") & "(m3/s)"
        PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        ' A second factor above 1 multiplies the rational-formula discharge. Example: 1.20 × 2.133
        ' = 2.560 (HRYURYO2). This HRYURYO2 value is the Q used in the overflow section.
        If KouzibakiRatio2 > 1 Then
            CurrentValue = CurrentValue + 2
            ttl = Space(7) & "よって、設計洪水流量Qは、恒久施設基準により、Qの" & format2(KouzibakiRatio2, "0.00") & "倍すると、"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
            CurrentValue = CurrentValue + 2
            ttl = Space(9) & "Q = " & format2(KouzibakiRatio2, "0.00") & "×Q = " & format2(KouzibakiRatio2, "0.00") & "×" & format2(HRYURYO1, "###0.000") & " = " & format2(HRYURYO2, "###0.000") & "(m3/s)となる。"
            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        End If
        Ikosu = 9
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ' Heading of section 2, chosen the same way as the page title.
        Select Case IMENU1
            Case 8 '洪水吐き及び非越流部天端高の計算
                Select Case KouzibakiControl
                    Case 1
                        ttl = Space(2) & "２．洪水吐き及び非越流部天端高"
                    Case 2
                        ttl = Space(2) & "２．排水塔形式による洪水吐き及び非越流部天端高"
                End Select
            Case 13 '越流堰の幅及び水深の設計
                ttl = Space(2) & "２．越流堰の幅と水深"
        End Select
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        '↓排水塔形式の場合、平面図と断面図を作図する
        If IMENU1 = 8 Then
            If KouzibakiControl = 2 Then
                Ikosu = 15
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -2
                End If
                CurrentValue = CurrentValue + 2
                ttl = Space(15) & "(平面図)" & Space(25) & "(断面図)"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
                CurrentValue = CurrentValue + 1
                ' Plan view: an outer 30-unit square, an inner 20-unit square, and four flow
                ' arrows pointing inward from each side toward the inner box.
                X1 = PageX1 + 20
                Y1 = PageY1 + CurrentValue * 5 + 10
                PrnBox(X1, Y1, X1 + 30, Y1 + 30, PRITPP)  'ボックス
                PrnBox(X1 + 5, Y1 + 5, X1 + 25, Y1 + 25, PRITPP)  'ボックス
                PrnLine(X1 + 15, Y1 - 3, X1 + 15, Y1 + 10, PRITPP)  '↓流線
                X2 = X1 + 15 : Y2 = Y1 + 10 : PrnLine(X2, Y2, X2 - 1, Y2 - 2, PRITPP) : PrnLine(X2, Y2, X2 + 1, Y2 - 2, PRITPP)
                PrnLine(X1 + 15, Y1 + 20, X1 + 15, Y1 + 35, PRITPP)  '↑流線
                X2 = X1 + 15 : Y2 = Y1 + 20 : PrnLine(X2, Y2, X2 - 1, Y2 + 2, PRITPP) : PrnLine(X2, Y2, X2 + 1, Y2 + 2, PRITPP)
                PrnLine(X1 - 5, Y1 + 15, X1 + 10, Y1 + 15, PRITPP)  '←流線
                X2 = X1 + 10 : Y2 = Y1 + 15 : PrnLine(X2, Y2, X2 - 2, Y2 + 1, PRITPP) : PrnLine(X2, Y2, X2 - 2, Y2 - 1, PRITPP)
                PrnLine(X1 + 20, Y1 + 15, X1 + 35, Y1 + 15, PRITPP)  '→流線
                X2 = X1 + 20 : Y2 = Y1 + 15 : PrnLine(X2, Y2, X2 + 2, Y2 + 1, PRITPP) : PrnLine(X2, Y2, X2 + 2, Y2 - 1, PRITPP)
                '寸法記入
                PrnLine(X1 + 5, Y1 + 37, X1 + 5, Y1 + 41, PRITPP)
                PrnLine(X1 + 25, Y1 + 37, X1 + 25, Y1 + 41, PRITPP)
                ' The side length is printed as L / 4 because the overflow width of the tower is
                ' four sides. Example: HHABA = 6.0 gives a side length of 1.5 m.
                FileNameKey = "一辺長=" & format2(HHABA(KouzibakiNumber) / 4, "##0.0") & "(m)"
                SunposenP(1, X1 + 5, Y1 + 39, X1 + 25, Y1 + 39, FileNameKey, 2, 1, 2, 0)
                'ボックス
                X1 = PageX1 + 90 : Y1 = PageY1 + CurrentValue * 5 + 15
                PrnBox(X1, Y1, X1 + 30, Y1 + 35, PRITPP)  'ボックス
                PrnBox(X1 + 5, Y1 + 3, X1 + 25, Y1 + 30, PRITPP)  'ボックス
                PrnBox(X1 + 4, Y1, X1 + 26, Y1 + 3, PRITPP)  'ボックス
                PrnBox(X1, Y1 + 20, X1 + 5, Y1 + 22, PRITPP)  'ボックス
                PrnLine(X1 - 2, Y1 + 21, X1 + 8, Y1 + 21, PRITPP)  '←流線
                X2 = X1 + 8 : Y2 = Y1 + 21 : PrnLine(X2, Y2, X2 - 1, Y2 + 1, PRITPP) : PrnLine(X2, Y2, X2 - 1, Y2 - 1, PRITPP)
                PrnBox(X1 + 25, Y1 + 15, X1 + 50, Y1 + 25, PRITPP)  'ボックス
                PrnLine(X1 + 40, Y1 + 23, X1 + 55, Y1 + 23, PRITPP)  '→流線
                X2 = X1 + 55 : Y2 = Y1 + 23 : PrnLine(X2, Y2, X2 - 1, Y2 + 1, PRITPP) : PrnLine(X2, Y2, X2 - 1, Y2 - 1, PRITPP)
                'HWL
                PrnLine(X1 - 30, Y1, X1 + 35, Y1, PRITPP)  '水面
                Water(Pict, X1 - 20, Y1, "HWL=" & format2(KouzibakiDnl, "##0.000"))
                PrnLine(X1 + 35, Y1, X1 + 55, Y1 - 10, PRITPP)  'のぼり傾斜
                PrnLine(X1 + 55, Y1 - 10, X1 + 63, Y1 - 10, PRITPP)
                GimenSirusiP(Pict, X1 + 59, Y1 - 10)
                '非越流天端高
                PrnLine(X1 - 30, Y1 - 10, X1 + 50, Y1 - 10, PRITPP)
                Water(Pict, X1 - 10, Y1 - 10, "堤防高(非越流天端高) EL=" & format2(HUPL, "##0.000"))
                '余裕高線
                PrnLine(X1 - 30, Y1 - 8, X1 + 48, Y1 - 8, PRITPP)  '水面
                Water(Pict, X1 - 20, Y1 - 8, "HHWL=" & format2(HHWL11, "##0.000"))
                FileNameKey = format2(YOYU1, "##0.000") & "(m)"
                ' Freeboard dimension between the crest and HHWL, labelled with YOYU1.
                SunposenP(2, X1 - 30, Y1 - 10, X1 - 30, Y1 - 8, FileNameKey, 2, 1, 2, 0)
                'HWL+計画高水位
                FileNameKey = format2(HWATER1, "##0.000") & "(m)"
                ' Depth dimension between HHWL and HWL, labelled with the rounded depth HWATER1.
                SunposenP(2, X1 - 30, Y1 - 8, X1 - 30, Y1, FileNameKey, 2, 1, 2, 0)
                ttl = "(排水塔)"
                PrnText(X1 + 8, Y1 + 10, 0, ttl, 0, 3)
                ttl = "放流管"
                PrnText(X1 + 40, Y1 + 23, 0, ttl, 0, 3)
                ttl = "ｵﾘﾌｨｽ"
                PrnText(X1 - 10, Y1 + 23, 0, ttl, 0, 3)
                '寸法記入
                PrnLine(X1 + 5, Y1 + 37, X1 + 5, Y1 + 41, PRITPP)
                PrnLine(X1 + 25, Y1 + 37, X1 + 25, Y1 + 41, PRITPP)
                FileNameKey = "一辺長=" & format2(HHABA(KouzibakiNumber) / 4, "##0.0") & "(m)"
                SunposenP(1, X1 + 5, Y1 + 39, X1 + 25, Y1 + 39, FileNameKey, 2, 1, 2, 0)
                ' Moves the row counter past the drawing: 12 rows for the sketch height.
                CurrentValue = CurrentValue + 12
            End If
        End If
        ' Rows to reserve for the conditions block depend on the report type; the weir report
        ' needs more for its explanatory text.
        Select Case IMENU1
            Case 8 '洪水吐き及び非越流部天端高の計算
                Ikosu = 9
            Case 13 '越流堰の幅及び水深の設計
                Ikosu = 18
        End Select
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ttl = Space(4) & "(1)条件"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 2
        Select Case IMENU1
            Case 8 '洪水吐き及び非越流部天端高の計算
                ttl = Space(7) & "①自由越流の基本式"
            Case 13 '越流堰の幅及び水深の設計
                ttl = Space(7) & "①越流の基本式"
        End Select
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        ' Spillway: H = (Q / (C × L))^(2/3). Weir: the text note, then Q = μ × L × H × √(2gH),
        ' rearranged to L = Q / (μ × H × √(2gH)).
        Select Case IMENU1
            Case 8 '洪水吐き及び非越流部天端高の計算
                CurrentValue = CurrentValue + 2
                _formulaLabel = Space(10) & "H = ("
                _valueLabel = "Q"
                _formulaTail = "C×L"
                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                ttl = ")^^2/3 "
                PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
            Case 13 '越流堰の幅及び水深の設計
                CurrentValue = CurrentValue + 1
                JJ3 = "本設計は、２槽式調節池などの設計条件である越流堰の幅を求めることが目的であることから、台形堰公式(本間公式)における完全越流時の式を使用する｡越流堰は矩形断面とする｡"
                ' Prints the explanatory note about the rectangular weir over several lines
                ' starting at an indent of 9. It may advance CurrentValue.
                Call Multiline(JJ3, 9, 9)
                CurrentValue = CurrentValue + 2
                _formulaLabel = Space(11) & "Q=μ×L×H×"
                _valueLabel = "2×g×H"
                _formulaTail = ""
                RutoQ(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4, 1)
                CurrentValue = CurrentValue + 2
                ttl = Space(9) & "越流幅 Lを求める式に変形すると､次式となる｡"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
                CurrentValue = CurrentValue + 1
                _formulaLabel = Space(11) & "L ="
                _valueLabel = "μ×H×"
                _formulaTail = "2×g×H"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = ""
                FormulaCoefficient = "Q"
                FormulaExtra4 = ""
                DrawRadicalFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                CurrentValue = CurrentValue + 1
        End Select
        Ikosu = 5
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ' Legend of the symbols in the formula above. For the tower type, L is described as side
        ' length × 4.
        ttl = Space(13) & "H:越流頂を基準面とした接近流速を含む全水頭(m) "
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 1
        Select Case IMENU1
            Case 8 '洪水吐き及び非越流部天端高の計算
                Select Case KouzibakiControl
                    Case 1
                        ttl = Space(13) & "L:越流幅(m) "
                    Case 2
                        ttl = Space(13) & "L:越流幅(m)=一辺長×４"
                End Select
            Case 13 '越流堰の幅及び水深の設計
                ttl = Space(13) & "L:越流幅(m) "
        End Select
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 1
        ttl = Space(13) & "Q:設計洪水流量(m3/s)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 1
        ' HKEIC is printed as the discharge coefficient C for the spillway and as μ for the weir.
        Select Case IMENU1
            Case 8 '洪水吐き及び非越流部天端高の計算
                ttl = Space(13) & "C:流量係数 C=" & format2(HKEIC, "0.000")
            Case 13 '越流堰の幅及び水深の設計
                ttl = Space(12) & "μ:完全越流係数 (矩形断面)μ=" & format2(HKEIC, "0.000")
        End Select
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        Ikosu = 8
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ttl = Space(7) & "②基本条件"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 2
        Select Case IMENU1
            Case 8 '洪水吐き及び非越流部天端高の計算
                ttl = Space(9) & "○洪水吐きの越流部の敷高 HWL= " & format2(KouzibakiDnl, "##0.0000") & " (m)"
            Case 13 '越流堰の幅及び水深の設計
                ttl = Space(9) & "○越流堰の敷高 HWL= " & format2(KouzibakiDnl, "##0.0000") & "(m)"
        End Select
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 2
        Select Case IMENU1
            Case 8 '洪水吐き及び非越流部天端高の計算
                ttl = Space(9) & "○非越流部の天端標高 EL= " & format2(HUPL, "##0.0000") & " (m)"
            Case 13 '越流堰の幅及び水深の設計
                ttl = Space(9) & "○非越流部の天端高 EL= " & format2(HUPL, "##0.0000") & " (m)"
        End Select
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 2
        ttl = Space(9) & "○余裕高 S= " & format2(KouzibakiYoyu, "##0.0000") & " (m)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        Select Case IMENU1
            Case 8 '洪水吐き及び非越流部天端高の計算
                Ikosu = 8
            Case 13 '越流堰の幅及び水深の設計
                Ikosu = 9
        End Select
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ' Type 1 reports the width and depth at the inflection point of the H-L curve. Other types
        ' report the width and depth read from the curve and table.
        If KouzibakiControl = 1 Then
            ttl = Space(7) & "③H-L曲線の変曲点の越流幅Lo(m)と越流水深Ho(m)"
        Else
            ttl = Space(7) & "③H-L曲線の越流幅L(m)と越流水深H(m)"
        End If
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        ' HHABAL = 0 means no case had a positive freeboard. The report then prints a notice
        ' instead of the Lo/Ho derivation, and later skips DrawWeirProfile.
        If HHABAL = 0 Then
            CurrentValue = CurrentValue + 2
            ttl = Space(9) & "余裕高S(m)がすべてのケースで負の値となり不適。断面は最初の数値を表示。"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 12)
        Else
            Select Case IMENU1
                Case 8 '洪水吐き及び非越流部天端高の計算
                    If KouzibakiControl = 1 Then
                        CurrentValue = CurrentValue + 2
                        ' Ho = EL − HWL − S. Example: 10.5 − 9.0 − 0.3 = 1.2 m. HHHWL holds this
                        ' precomputed value.
                        PrintWrappedTitle(Space(9) & "Ho=EL-HWL-S=" & format2(HUPL, "##0.0000") & "-" & format2(KouzibakiDnl, "##0.0000") & "-" & format2(KouzibakiYoyu, "##0.0000") & "=" & format2(HHHWL, "##0.000") & "(m) および､１で求めたQ=" & format2(HRYURYO2, "###0.000") & "を基本式に代入すると、", 9)
                        CurrentValue = CurrentValue + 2
                        _formulaLabel = Space(9) & "Lo ="
                        _valueLabel = "Q"
                        _formulaTail = "Ho^^1.5 ×C"
                        ' Lo = Q / (Ho^1.5 × C). Example: Q = 2.56, Ho = 1.2, C = 1.8 → 1.2^1.5 =
                        ' 1.3145, × 1.8 = 2.3662, Lo = 2.56 / 2.3662 = 1.082 m. The printed result
                        ' is HHABAL, computed elsewhere.
                        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                        _formulaLabel = " = "
                        _valueLabel = format2(HRYURYO2, "###0.000")
                        _formulaTail = format2(HHHWL, "##0.000") & "^^1.5 × " & format2(HKEIC, "0.000")
                        DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                        ttl = " = " & format2(HHABAL, "##0.000") & "(m)"
                        PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
                        Ikosu = 9
                        If CurrentValue + Ikosu > Igyosu Then
                            PRPAGE(1)
                            PrintNewPage()
                            CurrentValue = -2
                        End If
                        CurrentValue = CurrentValue + 2
                        ttl = Space(9) & "このLo、Hoは、下図のH-L曲線の変曲点に位置し、水理的に有利な断面である。"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
                        CurrentValue = CurrentValue + 1
                        PrintWrappedTitle(Space(9) & "ここでは、この変曲点付近で、かつできるだけHを小さくすることを念頭に次の断面に決定した。", 9)
                    Else
                        CurrentValue = CurrentValue + 2
                        PrintWrappedTitle(Space(9) & "次のH-L曲線及び表から、次の断面に決定した。", 9)
                    End If
                Case 13 '越流堰の幅及び水深の設計
                    CurrentValue = CurrentValue + 2
                    PrintWrappedTitle(Space(9) & "Ho=EL-HWL-S=" & format2(HUPL, "##0.0000") & "-" & format2(KouzibakiDnl, "##0.0000") & "-" & format2(KouzibakiYoyu, "##0.0000") & "=" & format2(HHHWL, "##0.000") & "(m) および､１で求めたQ=" & format2(HRYURYO2, "###0.000") & "を基本式に代入すると、", 9)
                    CurrentValue = CurrentValue + 2
                    _formulaLabel = Space(9) & "Lo ="
                    _valueLabel = "μ×H×"
                    _formulaTail = "2×g×H"
                    FormulaExtra1 = ""
                    FormulaExtra2 = ""
                    FooterText = ""
                    FormulaExponent = ""
                    FormulaCoefficient = "Q"
                    FormulaExtra4 = ""
                    DrawRadicalFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                    _formulaLabel = " ="
                    _valueLabel = format2(HKEIC, "0.000") & "×" & format2(HHHWL, "##0.000") & "×"
                    ' 19.6 is 2 × g printed with g = 9.8, matching the 2×g×H under the root in the
                    ' general form.
                    _formulaTail = "19.6×" & format2(HHHWL, "##0.000")
                    FormulaExtra1 = ""
                    FormulaExtra2 = ""
                    FooterText = ""
                    FormulaExponent = ""
                    FormulaCoefficient = format2(HRYURYO2, "###0.000")
                    FormulaExtra4 = ""
                    ' Draws the numeric form at the XXX1 and YYY1 left by the general form, so
                    ' both appear on one row.
                    DrawRadicalFraction(Pict, XXX1, YYY1, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)
                    ttl = " = " & format2(HHABAL, "##0.000") & "(m)"
                    ' The 2.2 vertical offset lines the result text up with the radical fraction
                    ' instead of the top of the row.
                    PrnText(XXX1, PageY1 + CurrentValue * 5 + 2.2, 0, ttl, 0, 4)
                    Ikosu = 9
                    If CurrentValue + Ikosu > Igyosu Then
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = -2
                    End If
                    ' Three rows are needed here, one more than in the spillway branch, because
                    ' the radical fraction is taller.
                    CurrentValue = CurrentValue + 3
                    ttl = Space(9) & "このLo、Hoは、下図のH-L曲線の変曲点に位置し、水理的に有利な断面である。"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
                    CurrentValue = CurrentValue + 1
                    PrintWrappedTitle(Space(9) & "ここでは、この変曲点付近で、かつできるだけHを小さくすることを念頭に次の断面に決定した。", 9)
            End Select
        End If
        '壱種管の場合は製作設計事例P3-22(4-2-4-1)によりL,Hを決定している。
        'H=Hoとする
        'L=(1セル幅)×4　注）流線が格子棒を４方向から等しく受けることが確実という条件である。
        'ＨＷＬの時の越流幅をＬと決めている。
        CurrentValue = CurrentValue + 2
        _columnIndex = CurrentValue - 1
        ' The chosen section is HHABA(KouzibakiNumber). The tower type also shows the side length
        ' as L / 4 to three decimals.
        ttl = Space(11) & "○越流幅　 L = " & format2(HHABA(KouzibakiNumber), "##0.000") & " (m)"
        Select Case KouzibakiControl
            Case 2
                ttl = ttl & " {一辺長=" & format2(HHABA(KouzibakiNumber) / 4, "##0.000") & " (m)}"
        End Select
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        CurrentValue = CurrentValue + 1
        ' The depth printed is the four-decimal rounded value from the start of the Sub, shown to
        ' three decimals.
        ttl = Space(11) & "○越流水深 H = " & format2(HWATER1, "##0.000") & " (m)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        ' Freeboard is listed only for type 1; the tower type shows it only in the sketch.
        If KouzibakiControl = 1 Then
            CurrentValue = CurrentValue + 1
            ttl = Space(11) & "○余裕高　 S = " & format2(YOYU1, "##0.000") & " (m)"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        End If
        CurrentValue = CurrentValue + 1
        ttl = Space(11) & "○設計洪水位 HHWL = " & format2(HHWL11, "##0.000") & " (m)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4)
        ' The profile is skipped when no case had a positive freeboard.
        If HHABAL <> 0 Then
            DrawWeirProfile()
        End If
        ' Leaves room after the chosen-section lines, one row more for the tower type.
        If KouzibakiControl = 1 Then
            CurrentValue = CurrentValue + 4
        Else
            CurrentValue = CurrentValue + 5
        End If
        '■■■■■■■■■■■
        '■■■内幅表■■■
        '■■■■■■■■■■■
        Ikosu = 5
        ' Reserves 5 rows before the case table. A page break here resets to row 0 rather than −2
        ' because no +2 follows.
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = 0
        End If
        Call PRZERO()
        _pageRow = 0
        ' At most one table per row at first. The number that fit side by side is computed only
        ' when the second table is flushed.
        IyokoS = 1
        IPTR = 0                    ' 次の情報格納位置
        Call Sub1_PHbakiprint()
        Mojisize = 4
        ' Adds one table row per candidate case from Hbaki1 to Hbaki2. The first data row is index
        ' 3 of Naiyo, because the row index is 1 + IPTR + 1 with IPTR starting at 1.
        For n1 As Integer = Hbaki1 To Hbaki2
            IPTR = IPTR + 1
            ' The "&" prefix marks the case selected in the report in every column of its row.
            If n1 = KouzibakiNumber Then '選択した断面に & を表示
                BestYearText = "&"
            Else
                BestYearText = ""
            End If
            Naiyo(1 + IPTR + 1, 1) = BestYearText & format2(HHABA(n1), "##0.0")
            Naiyo(1 + IPTR + 1, 2) = BestYearText & format2(HeightWallLevels(n1), "##0.000")
            Naiyo(1 + IPTR + 1, 3) = BestYearText & format2(StorageSurplus(n1), "##0.000")
            ' HHWL for each case is its depth plus the common sill height.
            Naiyo(1 + IPTR + 1, 4) = BestYearText & format2(HeightWallLevels(n1) + KouzibakiDnl, "###0.000")
            ' Flushes the table after the last case, or when the rows buffered so far plus the
            ' current row plus 4 would reach the page limit.
            If n1 = Hbaki2 Or IPTR + CurrentValue + 4.0# >= Igyosu Then
                _pageRow = _pageRow + 1 'print count
                If _pageRow = 2 Then
                    ' 2図目の時、最大可能な横並び図数を求める
                    IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                    If IyokoS = 0 Then
                        IyokoS = 1
                    End If
                End If
                Itate = 2
                TATEP(1) = 1
                TATEP(2) = IPTR
                ' When more tables were flushed than fit across the page, a new page is started
                ' with the next table at the left edge.
                If _pageRow > IyokoS Then
                    _pageRow = 1
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = 0
                End If
                ' The x offset places tables left to right. Example: a table width of 50 for the
                ' third table gives 18 + 2 × 60 = 138.
                g = 18 + (_pageRow - 1) * (Xfx2 - Xfx1 + 10)
                DrawTable(PageX1 + g, 0, 0, Mojisize, 0, 0, False, Nothing)
                ' Clears the buffer count so the next table starts with its first data row at
                ' index 3 again.
                IPTR = 0
                If IyoshiTY = 1 Then
                    CurrentValue = 0
                ElseIf _pageRow > 1 And _pageRow Mod IyokoS = 0 Then 'hyo横位置
                    CurrentValue = 0
                End If
                ' Clears the table buffers and rebuilds the header before the next table is
                ' filled.
                Call PRZERO()
                Call Sub1_PHbakiprint()
            End If
        Next n1
        ' Calls PRPAGE(1) once more after the loop ends.
        PRPAGE(1)
    End Sub
End Module
End Namespace
