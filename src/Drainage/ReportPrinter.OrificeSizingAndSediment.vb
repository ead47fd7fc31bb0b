Option Strict Off
Option Explicit On

Namespace Drainage
Partial Module ReportPrinter

    '================================================================================
    '   機能      : 防災調節池の呑口（オリフィス）関する帳票出力をおこなう
    '
    '   返り値    : なし
    '================================================================================
    Public Sub POorfisprint(ByVal Pict As Control)

        DrainageState.CurrentValue = 0
        DrainageState.ttl = "防災調節池の呑口（オリフィス）断面計算"

        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 5, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 3

        PrintRenderer.PrintWrappedTitle(Space(2) & "下流許容放流量(Ｑｃ)､調節池計画高水位(ＨＨＬ)､呑口(オリフィス)､敷高(ＨＬ)より呑口断面寸法を求める。", 2)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        ' Symbolic pieces of the intake-area formula: Qc goes in FormulaCoefficient, C1 in
        ' _valueLabel and 2･g･HO as the radicand text. These slot variables are fields outside
        ' this method, shared by every formula here, so each call resets the slots it does not
        ' use.
        _formulaLabel = Space(2) & "Ao = "
        _valueLabel = "C1"
        _formulaTail = "2･g･HO"
        FormulaExtra1 = ""
        FormulaExtra2 = ""
        FooterText = ""
        FormulaExponent = ""
        FormulaCoefficient = "Qc"
        FormulaExtra4 = ""
        PrintRenderer.DrawRadicalFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        ' Same formula with numbers substituted. C1 comes from OKEIC1 and the head is HeadHigh
        ' minus HeadLow (HHL − HL). DischargeCoefficient takes the place Qc held above, and g is
        ' written as the literal 9.8.
        _formulaLabel = Space(2) & "Ao = "
        _valueLabel = PrintRenderer.format2(DrainageState.OKEIC1, "0.000")
        _formulaTail = "2×9.8×(" & PrintRenderer.format2(DrainageState.HeadHigh, "###0.000") & " -" & PrintRenderer.format2(DrainageState.HeadLow, "###0.000") & ")"
        FormulaExtra1 = ""
        FormulaExtra2 = ""
        FooterText = ""
        FormulaExponent = ""
        FormulaCoefficient = PrintRenderer.format2(DrainageState.DischargeCoefficient, "##0.000")
        FormulaExtra4 = ""
        PrintRenderer.DrawRadicalFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)

        ' OA2 is the first-pass area; it is only printed, not derived here. Its result text is
        ' drawn 2.2 units below the row's y, whereas the plain-text results that follow RutoQ and
        ' DrawFraction sit on the row itself.
        DrainageState.ttl = " = " & PrintRenderer.format2(DrainageState.OA2, "#0.000 ") & "(m2)"
        PrintRenderer.PrnTani(DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5) + 2.2, 0, DrainageState.ttl, 0, 4, 0)

        DrainageState.CurrentValue = DrainageState.CurrentValue + 1


        ' OIOR = 1 selects a rectangular intake, and any other value prints the circular case.
        ' Both branches use two passes. The first sizes the section from the first area. The
        ' second repeats it with the head reduced by half the first height or diameter.
        If DrainageState.OIOR = 1 Then
            DrainageState.CurrentValue = DrainageState.CurrentValue + 2

            ' α is OTATEH and β is HorizontalHeight, so the section obeys H = B × α / β. For
            ' example, a ratio of 2.00 : 1.00 makes the height twice the width.
            DrainageState.ttl = Space(2) & "呑口断面を長方形とすると、縦、横(縦横比率α:β=" & PrintRenderer.format2(DrainageState.OTATEH, "#0.00") & ":" & PrintRenderer.format2(DrainageState.HorizontalHeight, "#0.00") & ")の長さＨ(m)､Ｂ(m)は、"
            PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)
            DrainageState.CurrentValue = DrainageState.CurrentValue + 2

            _formulaLabel = Space(3) & "Ao =  B×H = B×(B×"
            _valueLabel = "α"
            _formulaTail = "β"
            PrintRenderer.DrawFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
            DrainageState.ttl = ")"
            ' The closing parenthesis goes at XXX1 on the same row, continuing after the fraction
            ' just drawn.
            PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

            DrainageState.CurrentValue = DrainageState.CurrentValue + 2

            _formulaLabel = Space(3) & "B = "
            _valueLabel = "Ao･β"
            _formulaTail = "α"
            ' From Ao = B × B × α / β, the width is B = √(Ao·β/α). RutoQ receives that numerator
            ' and denominator, with the same trailing arguments 4 and 2 as every RutoQ call in
            ' this file.
            PrintRenderer.RutoQ(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 2)


            _formulaLabel = " = "
            ' The numeric form puts OA2 and β (HorizontalHeight) over α (OTATEH), and OD1Y is the
            ' stored first-pass width. Example: OA2 0.500, β 1.00 and α 2.00 give √0.25 = 0.50 m.
            _valueLabel = PrintRenderer.format2(DrainageState.OA2, "#0.000") & "×" & PrintRenderer.format2(DrainageState.HorizontalHeight, "#0.00")
            _formulaTail = PrintRenderer.format2(DrainageState.OTATEH, "#0.00")
            PrintRenderer.RutoQ(Pict, DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 2)

            DrainageState.ttl = " = " & PrintRenderer.format2(DrainageState.OD1Y, "0.00") & "(m)"
            PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

            DrainageState.CurrentValue = DrainageState.CurrentValue + 2

            _formulaLabel = Space(3) & "H = B×"
            _valueLabel = "α"
            _formulaTail = "β"
            PrintRenderer.DrawFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

            _formulaLabel = " = " & PrintRenderer.format2(DrainageState.OD1Y, "0.00") & "×"
            _valueLabel = PrintRenderer.format2(DrainageState.OTATEH, "#0.00")
            _formulaTail = PrintRenderer.format2(DrainageState.HorizontalHeight, "#0.00")
            PrintRenderer.DrawFraction(Pict, DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
            ' OD1T is the stored first-pass height. With the example above, 0.50 × 2.00 / 1.00 =
            ' 1.00 m.
            DrainageState.ttl = " = " & PrintRenderer.format2(DrainageState.OD1T, "0.00") & "(m)"
            PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

            DrainageState.CurrentValue = DrainageState.CurrentValue + 2
            ' This first height feeds the second pass. Its printed head is HHL − HL − H/2,
            ' measured to mid-height of the opening rather than to its sill HL.
            DrainageState.ttl = Space(2) & "このＨの値を第一次近似として再計算すると､"
            PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

            DrainageState.Ikosu = 12
            If DrainageState.CurrentValue + DrainageState.Ikosu > DrainageState.Igyosu Then
                PrintRenderer.PRPAGE(1)
                GeneralUtilities.PrintNewPage()
                DrainageState.CurrentValue = -2
            End If

            DrainageState.CurrentValue = DrainageState.CurrentValue + 2

            _formulaLabel = Space(2) & "Ao = "
            _valueLabel = PrintRenderer.format2(DrainageState.OKEIC1, "0.000")
            ' The second-pass head subtracts OD1T / 2 as written text, with OD1T shown to two
            ' decimals. The result OA4 is a stored value and is not recomputed here.
            _formulaTail = "2×9.8×(" & PrintRenderer.format2(DrainageState.HeadHigh, "###0.000") & "-" & PrintRenderer.format2(DrainageState.HeadLow, "###0.000") & "-" & PrintRenderer.format2(DrainageState.OD1T, "##0.00") & "/2)"
            FormulaExtra1 = ""
            FormulaExtra2 = ""
            FooterText = ""
            FormulaExponent = ""
            FormulaCoefficient = PrintRenderer.format2(DrainageState.DischargeCoefficient, "##0.000")
            FormulaExtra4 = ""
            PrintRenderer.DrawRadicalFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)

            DrainageState.ttl = " = " & PrintRenderer.format2(DrainageState.OA4, "#0.000 ") & "(m2)"
            PrintRenderer.PrnTani(DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5) + 2.2, 0, DrainageState.ttl, 0, 4, 0)

            DrainageState.CurrentValue = DrainageState.CurrentValue + 3

            _formulaLabel = Space(3) & "B = "
            _valueLabel = "Ao･β"
            _formulaTail = "α"
            PrintRenderer.RutoQ(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 2)

            _formulaLabel = " = "
            ' The second-pass width HorizontalDimension follows from OA4 with the same α and β. It
            ' is shown to three decimals, where the first pass used two.
            _valueLabel = PrintRenderer.format2(DrainageState.OA4, "#0.000") & "×" & PrintRenderer.format2(DrainageState.HorizontalHeight, "#0.00")
            _formulaTail = PrintRenderer.format2(DrainageState.OTATEH, "#0.00")
            PrintRenderer.RutoQ(Pict, DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 2)
            DrainageState.ttl = " = " & PrintRenderer.format2(DrainageState.HorizontalDimension, "0.000") & "(m)"
            PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

            DrainageState.CurrentValue = DrainageState.CurrentValue + 2

            _formulaLabel = Space(3) & "H = B×"
            _valueLabel = "α"
            _formulaTail = "β"
            PrintRenderer.DrawFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

            _formulaLabel = " = " & PrintRenderer.format2(DrainageState.HorizontalDimension, "0.000") & "×"
            _valueLabel = PrintRenderer.format2(DrainageState.OTATEH, "#0.00")
            _formulaTail = PrintRenderer.format2(DrainageState.HorizontalHeight, "#0.00")
            PrintRenderer.DrawFraction(Pict, DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
            ' OTATE is the final height. Together with HorizontalDimension it gives the width ×
            ' height stated in the closing sentence.
            DrainageState.ttl = " = " & PrintRenderer.format2(DrainageState.OTATE, "0.000") & "(m)"
            PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

            ' Only two lines are checked before the one-line conclusion.
            DrainageState.Ikosu = 2
            If DrainageState.CurrentValue + DrainageState.Ikosu > DrainageState.Igyosu Then
                PrintRenderer.PRPAGE(1)
                GeneralUtilities.PrintNewPage()
                DrainageState.CurrentValue = -2
            End If

            DrainageState.CurrentValue = DrainageState.CurrentValue + 2

            DrainageState.ttl = Space(2) & "よって、呑口断面（横×縦）は、" & PrintRenderer.format2(DrainageState.HorizontalDimension, "0.000 ") & "(m)  × " & PrintRenderer.format2(DrainageState.OTATE, "0.000 ") & "(m)  です。"
            PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

        Else
            ' Circular intake: Ao = π r² with R = 2r, so R = √(Ao / π) × 2. Example: Ao 0.785
            ' gives √0.2499 × 2 ≈ 1.00 m.
            DrainageState.CurrentValue = DrainageState.CurrentValue + 2

            DrainageState.ttl = Space(2) & "呑口断面を円形とすると、直径Ｒ(m)は、"
            PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)
            DrainageState.CurrentValue = DrainageState.CurrentValue + 2

            DrainageState.ttl = Space(3) & "Ao = π×r**2    R=r×2(r:半径)"
            PrintRenderer.PrnTani(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

            DrainageState.CurrentValue = DrainageState.CurrentValue + 2

            _formulaLabel = Space(3) & "R =  "
            _valueLabel = "Ao"
            _formulaTail = "π"
            PrintRenderer.RutoQ(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 2)

            _formulaLabel = "×2 = "
            _valueLabel = PrintRenderer.format2(DrainageState.OA2, "#0.000")
            ' π is written as the fixed text 3.14159. In this branch OD1T holds the first-pass
            ' diameter, so the second-pass head subtracts half of it, the radius.
            _formulaTail = "3.14159"
            PrintRenderer.RutoQ(Pict, DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 2)
            DrainageState.ttl = "×2 = " & PrintRenderer.format2(DrainageState.OD1T, "0.00") & "(m)"
            PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

            DrainageState.CurrentValue = DrainageState.CurrentValue + 2

            DrainageState.ttl = Space(3) & "このＲの値を第一次近似として再計算すると､"
            PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

            DrainageState.CurrentValue = DrainageState.CurrentValue + 2

            _formulaLabel = Space(3) & "Ao = "
            _valueLabel = PrintRenderer.format2(DrainageState.OKEIC1, "0.000")
            _formulaTail = "2×9.8×(" & PrintRenderer.format2(DrainageState.HeadHigh, "###0.000") & "-" & PrintRenderer.format2(DrainageState.HeadLow, "###0.000") & "-" & PrintRenderer.format2(DrainageState.OD1T, "##0.00") & "/2)"
            FormulaExtra1 = ""
            FormulaExtra2 = ""
            FooterText = ""
            FormulaExponent = ""
            FormulaCoefficient = PrintRenderer.format2(DrainageState.DischargeCoefficient, "##0.000")
            FormulaExtra4 = ""
            PrintRenderer.DrawRadicalFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)

            DrainageState.ttl = " = " & PrintRenderer.format2(DrainageState.OA4, "#0.000 ") & "(m2)"
            PrintRenderer.PrnTani(DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5) + 2.2, 0, DrainageState.ttl, 0, 4, 0)

            ' Advances four lines after OA4, where the rectangular branch advances three.
            DrainageState.CurrentValue = DrainageState.CurrentValue + 4

            _formulaLabel = Space(3) & "R = "
            _valueLabel = "Ao"
            _formulaTail = "π"
            PrintRenderer.RutoQ(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 2)

            _formulaLabel = "×2 = "
            _valueLabel = PrintRenderer.format2(DrainageState.OA4, "#0.000")
            _formulaTail = "3.14159"
            PrintRenderer.RutoQ(Pict, DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 2)
            ' In this branch OTATE holds the final diameter; in the rectangular branch the same
            ' field holds the final height.
            DrainageState.ttl = "×2 = " & PrintRenderer.format2(DrainageState.OTATE, "0.000") & "(m)"
            PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)


            DrainageState.Ikosu = 2
            If DrainageState.CurrentValue + DrainageState.Ikosu > DrainageState.Igyosu Then
                PrintRenderer.PRPAGE(1)
                GeneralUtilities.PrintNewPage()
                DrainageState.CurrentValue = -2
            End If

            DrainageState.CurrentValue = DrainageState.CurrentValue + 2

            DrainageState.ttl = Space(2) & "よって、呑口円形断面の直径は、" & PrintRenderer.format2(DrainageState.OTATE, "0.000 ") & "(m)  です。"
            PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)
        End If
        If DrainageState.OIOR = 1 Then
            If DrainageState.IyoshiTY = 1 Then
                _columnIndex = 12
                _columnIndex2 = 90
            Else
                _columnIndex = 12
                _columnIndex2 = 130
            End If
        Else
            If DrainageState.IyoshiTY = 1 Then
                ' For the circular case with IyoshiTY = 1, the legend goes below the body instead,
                ' one line after the current line, at offset 30.
                _columnIndex = CInt(DrainageState.CurrentValue + 1)
                _columnIndex2 = 30
            Else
                _columnIndex = 12
                _columnIndex2 = 130
            End If
        End If

        _columnIndex = _columnIndex + 1

        ' The legend's y positions come from _columnIndex, not CurrentValue, so printing it leaves
        ' the body's line counter unchanged.
        DrainageState.ttl = " Ao : 呑口断面積　　 (m2)"

        PrintRenderer.PrnTani(DrainageState.PageX1 + _columnIndex2, DrainageState.PageY1 + (_columnIndex * 5), 0, DrainageState.ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1

        ' The value shown for Qc is DischargeCoefficient to four decimals, the same field placed
        ' in the Qc position of the substituted formulas.
        DrainageState.ttl = " Qc : 下流許容放流量 ( " & PrintRenderer.format2(DrainageState.DischargeCoefficient, "##0.0000") & " m3/s)"

        PrintRenderer.PrnTani(DrainageState.PageX1 + _columnIndex2, DrainageState.PageY1 + (_columnIndex * 5), 0, DrainageState.ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1

        DrainageState.ttl = " HO : 湛水深　　　　 (HHL-HL m)"

        PrintRenderer.PrnText(DrainageState.PageX1 + _columnIndex2, DrainageState.PageY1 + (_columnIndex * 5), 0, DrainageState.ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1

        DrainageState.ttl = "HHL : 池の計画高水位 (" & PrintRenderer.format2(DrainageState.HeadHigh, "###0.0000") & " m  HWL)"

        PrintRenderer.PrnText(DrainageState.PageX1 + _columnIndex2, DrainageState.PageY1 + (_columnIndex * 5), 0, DrainageState.ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1

        DrainageState.ttl = " HL : 呑口の敷高　　 (" & PrintRenderer.format2(DrainageState.HeadLow, "###0.0000") & " m)"

        PrintRenderer.PrnText(DrainageState.PageX1 + _columnIndex2, DrainageState.PageY1 + (_columnIndex * 5), 0, DrainageState.ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1


        DrainageState.ttl = " C1 : 流量係数　　　 ( " & PrintRenderer.format2(DrainageState.OKEIC1, "##0.000") & ")"

        PrintRenderer.PrnText(DrainageState.PageX1 + _columnIndex2, DrainageState.PageY1 + (_columnIndex * 5), 0, DrainageState.ttl, 0, 4, 0)

        _columnIndex = _columnIndex + 1

        ' g is formatted from the literal 9.8, matching the constant written into the formulas, so
        ' it reads 9.800.
        DrainageState.ttl = "  g : 重力の加速度　 ( " & PrintRenderer.format2(9.8, "##0.000") & " m/s**2)"

        PrintRenderer.PrnTani(DrainageState.PageX1 + _columnIndex2, DrainageState.PageY1 + (_columnIndex * 5), 0, DrainageState.ttl, 0, 4, 0)
        PrintRenderer.PRPAGE(1)
    End Sub

    '================================================================================
    '   機能      : 計画堆砂量の計算に関する帳票出力をおこなう
    '
    '   返り値    : なし
    '================================================================================
    Public Sub PtaisaJprint(ByVal Pict As Control)

        ' Index over land-use items. Table cells use column C + 1 because column 1 holds the row
        ' captions.
        Dim C As Integer

        Call DrainageState.DirD2(DrainageState.PNA)

        DrainageState.CurrentValue = 0    '印刷行数

        DrainageState.ttl = "計画堆砂量の計算(毎年堆積土砂を除去する場合)"

        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 5, 0)
        DrainageState.ttl = "ファイル名 " & DrainageState.Extension
        If DrainageState.IyoshiTY = 1 Then
            PrintRenderer.PrnText(DrainageState.PageX1 + 113, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 45, DrainageState.ttl, 0, 4, 0)
        Else
            PrintRenderer.PrnText(DrainageState.PageX1 + 113, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)
        End If

        DrainageState.CurrentValue = DrainageState.CurrentValue + 3

        DrainageState.ttl = Space(1) & "１．設計堆砂量の計算方法"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        ' Upper bound N−1 of the sum, placed on the line above the formula at PageX1 + 26, with
        ' argument 2 where body text uses 4.
        DrainageState.ttl = "N-1"
        PrintRenderer.PrnText(DrainageState.PageX1 + 26, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 2, 0)

        DrainageState.CurrentValue = DrainageState.CurrentValue + 1


        ' The printed formula is V = Vt × {Σ (1/2)^i for i = 0 to N−1}·A. DrawFraction draws the
        ' 1/2, and the rest continues at XXX1. Example: N = 3 gives 1 + 0.5 + 0.25 = 1.75, so V =
        ' 1.75·Vt·A.
        _formulaLabel = Space(5) & "V＝Vt×{Σ("
        _valueLabel = "1"
        _formulaTail = "2"
        PrintRenderer.DrawFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
        DrainageState.ttl = ")^^i }･A"
        PrintRenderer.PrnTani(DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

        DrainageState.CurrentValue = DrainageState.CurrentValue + 1

        DrainageState.ttl = "i=0"
        ' The lower bound i=0 goes one line down but 3 units up from that line, under the sum. The
        ' counter is not advanced again for it.
        PrintRenderer.PrnText(DrainageState.PageX1 + 26, DrainageState.PageY1 + (DrainageState.CurrentValue * 5) - 3, 0, DrainageState.ttl, 0, 2, 0)

        ' Four lines are reserved for the conditions heading and the N line.
        DrainageState.Ikosu = 4
        If DrainageState.CurrentValue + DrainageState.Ikosu > DrainageState.Igyosu Then
            PrintRenderer.PRPAGE(1)
            GeneralUtilities.PrintNewPage()
            DrainageState.CurrentValue = -2
        End If

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        DrainageState.ttl = Space(1) & "２．計算条件"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        ' N is PINEN printed as a whole number of years.
        DrainageState.ttl = Space(5) & "設計堆積年数  N=" & PrintRenderer.format2(DrainageState.PINEN, "#0") & "(年)"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

        ' Five lines are checked before the conditions table is drawn.
        DrainageState.Ikosu = 5
        If DrainageState.CurrentValue + DrainageState.Ikosu > DrainageState.Igyosu Then
            PrintRenderer.PRPAGE(1)
            GeneralUtilities.PrintNewPage()
            DrainageState.CurrentValue = -2
        End If

        '１項目目=項目名
        '２項目以降=諸元
        PRZERO()
        ' Naiyo is filled as Naiyo(row, column): column 1 holds row captions and column C + 1
        ' holds land-use item C. Row 2 carries the item names, and rows 3 and 4 carry the values.
        DrainageState.Naiyo(2, 1) = "      土地利用        "
        For C = 1 To DrainageState.PIKOMOKU
            DrainageState.RowIndex = 0
            For DrainageState.ColumnIndex = 1 To 10
                If InStr(DrainageState.ColumnIndex, DrainageState.ParameterItems(C), "　", CompareMethod.Binary) <> 0 Then
                    DrainageState.RowIndex = DrainageState.ColumnIndex
                End If
            Next DrainageState.ColumnIndex


            _columnIndex = 0
            _columnIndex2 = 0
            _pageRow = 0
            ' Takes at most 10 characters after that space. The same Mid expression is repeated
            ' when the padded cell is built.
            DrainageState.FileNameKey = Mid(DrainageState.ParameterItems(C), DrainageState.RowIndex + 1, 10)
            ' The label is centred in a width of 10, and the smaller half of the shortfall goes on
            ' the left. For example, a width of 5 gives 2 spaces left and 3 right. If LenMbcs
            ' reports more than 10, no padding is added.
            _columnIndex = Math.Max(0, 10 - PrintRenderer.LenMbcs(DrainageState.FileNameKey))
            _columnIndex2 = _columnIndex \ 2
            _pageRow = _columnIndex - _columnIndex2
            DrainageState.Naiyo(2, C + 1) = Space(_columnIndex2) & Mid(DrainageState.ParameterItems(C), DrainageState.RowIndex + 1, 10) & Space(_pageRow)
        Next C

        DrainageState.Naiyo(3, 1) = "単位堆砂量Vt(m3/ha･年)"
        For C = 1 To DrainageState.PIKOMOKU
            ' Unit sediment volume Vt per item, to three decimals.
            DrainageState.Naiyo(3, C + 1) = PrintRenderer.format2(DrainageState.PTANI(C), "###0.000")
        Next

        DrainageState.Naiyo(4, 1) = "集水域内面積A(ha)     "
        For C = 1 To DrainageState.PIKOMOKU
            ' The area A per item is formatted with the format string held in SEIDOSM2 rather than
            ' a fixed pattern.
            DrainageState.Naiyo(4, C + 1) = PrintRenderer.format2(DrainageState.PercentCapacity(C, 1), DrainageState.SEIDOSM2)
        Next

        ' Itate is the number of table rows and TATEP(1..3) their line heights. After drawing, the
        ' counter advances by their sum, 3 here.
        DrainageState.Mojisize = 4
        DrainageState.Itate = 3
        DrainageState.TATEP(1) = 1
        DrainageState.TATEP(2) = 1
        DrainageState.TATEP(3) = 1
        DrawTable(DrainageState.PageX1 + 10, 0, 0, DrainageState.Mojisize, 0, 0, False, Nothing)
        DrainageState.CurrentValue = DrainageState.CurrentValue + DrainageState.TATEP(1) + DrainageState.TATEP(2) + DrainageState.TATEP(3)

        ' Seven lines are reserved before the results heading and its table.
        DrainageState.Ikosu = 7
        If DrainageState.CurrentValue + DrainageState.Ikosu > DrainageState.Igyosu Then
            PrintRenderer.PRPAGE(1)
            GeneralUtilities.PrintNewPage()
            DrainageState.CurrentValue = -2
        End If

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2


        DrainageState.ttl = Space(1) & "３．計算結果"

        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)

        DrainageState.CurrentValue = DrainageState.CurrentValue + 1

        '１項目目=項目名
        '２項目以降=諸元
        PRZERO()
        ' The result table has one more column than the conditions table. The loop runs to
        ' PIKOMOKU + 1, and the final column, PIKOMOKU + 2, is headed as the total.
        DrainageState.Naiyo(2, 1) = "      土地利用        "
        For C = 1 To DrainageState.PIKOMOKU + 1
            If C < DrainageState.PIKOMOKU + 1 Then
                DrainageState.RowIndex = 0
                For DrainageState.ColumnIndex = 1 To 10
                    If InStr(DrainageState.ColumnIndex, DrainageState.ParameterItems(C), "　", CompareMethod.Binary) <> 0 Then
                        DrainageState.RowIndex = DrainageState.ColumnIndex
                    End If
                Next DrainageState.ColumnIndex

                _columnIndex = 0
                _columnIndex2 = 0
                _pageRow = 0
                DrainageState.FileNameKey = Mid(DrainageState.ParameterItems(C), DrainageState.RowIndex + 1, 10)
                _columnIndex = Math.Max(0, 10 - PrintRenderer.LenMbcs(DrainageState.FileNameKey))
                _columnIndex2 = _columnIndex \ 2
                _pageRow = _columnIndex - _columnIndex2
                DrainageState.Naiyo(2, C + 1) = Space(_columnIndex2) & Mid(DrainageState.ParameterItems(C), DrainageState.RowIndex + 1, 10) & Space(_pageRow)
            Else
                DrainageState.Naiyo(2, C + 1) = "計画堆砂量(計)"

            End If

        Next C

        DrainageState.Naiyo(3, 1) = "設計単位堆砂量Vt(m3/ha･年)"
        ' Vt is written only for the item columns; the total column's Vt cell is not assigned
        ' here.
        For C = 1 To DrainageState.PIKOMOKU
            DrainageState.Naiyo(3, C + 1) = PrintRenderer.format2(DrainageState.PTANI(C), "###0.000")
        Next


        DrainageState.Naiyo(4, 1) = "集水域内造成面積A(ha)     "
        For C = 1 To DrainageState.PIKOMOKU
            DrainageState.Naiyo(4, C + 1) = PrintRenderer.format2(DrainageState.PercentCapacity(C, 1), DrainageState.SEIDOSM2)
        Next
        ' The area total from PCTOTL(1) uses a fixed three-decimal format, while the item cells
        ' use SEIDOSM2.
        DrainageState.Naiyo(4, DrainageState.PIKOMOKU + 2) = PrintRenderer.format2(DrainageState.PCTOTL(1), "###0.000")   '合計

        DrainageState.Naiyo(5, 1) = "設計堆積土砂量V(m3)       "
        ' V is shown per item as whole cubic metres with thousands separators. The loop also
        ' writes PeakValues(PIKOMOKU + 1, 1) into the total column, but the assignment after the
        ' loop replaces it with PvTotals(1).
        For C = 1 To DrainageState.PIKOMOKU + 1
            DrainageState.Naiyo(5, C + 1) = PrintRenderer.format2(DrainageState.PeakValues(C, 1), "#,###,##0")
        Next
        DrainageState.Naiyo(5, DrainageState.PIKOMOKU + 2) = PrintRenderer.format2(DrainageState.PvTotals(1), "#,###,##0") '合計

        ' Four rows of one line each, so the counter advances by 4 after drawing.
        DrainageState.Mojisize = 4  '文字サイズ
        DrainageState.Itate = 4 '項目数
        DrainageState.TATEP(1) = 1
        DrainageState.TATEP(2) = 1
        DrainageState.TATEP(3) = 1
        DrainageState.TATEP(4) = 1
        DrawTable(DrainageState.PageX1 + 10, 0, 0, DrainageState.Mojisize, 0, 0, False, Nothing)   '表作図
        DrainageState.CurrentValue = DrainageState.CurrentValue + DrainageState.TATEP(1) + DrainageState.TATEP(2) + DrainageState.TATEP(3) + DrainageState.TATEP(4)

        ' Closes the page after the results table.
        PrintRenderer.PRPAGE(1)

    End Sub


End Module
End Namespace
