' Prints the flood-control pond calculation report. It covers the heading and cited standard, the
' inflow and volume formulas with their symbol legends, the allowable release, orifice sizing, the
' flow released through the chosen orifice, the control volume, the spillway check and a closing
' summary. Numeric results such as SQC1, QcValue, SA1, SA3, SRC2, VelocityValues, SV, SX1 and SX2
' are read from shared module state as already computed, and only the total area is derived here.
' CurrentValue is the shared row cursor, with each row 5 units of y below PageY1. Before each
' block the code compares CurrentValue plus the block's row count Ikosu with the page capacity
' Igyosu, and flushes with PRPAGE(1) and PrintNewPage when the block would overflow. Each formula
' is built in pieces: a drawing helper draws at a start x, and the next piece on that row is
' placed at XXX1.
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' Pict goes only to the formula-drawing helpers. Plain text lines go through PrnText and
    ''' PrnTani, which take no drawing target.
    ''' </summary>
    Public Sub PrintPondCalculation(ByVal Pict As PictureBox)

        Dim XX2 As Double
        Dim STK1 As Double
        ' Holds the downstream-safety warning. It is set once from SRC2 and appended to both rc
        ' result lines, in section (3) and after the volume section.
        Dim Spe7 As String

        Dim Ss1, Ss2 As String
        Dim S3 As String, S4 As String
        Dim Xmw As Single
        ' Receives the last PrnText argument in the warning branches: 12 when warning text is
        ' present, 0 otherwise.
        Dim K As Long
        ' Spe8 through Spe17, XX2 and STK1 are never assigned in this method; they are only passed
        ' into the three Shizu1 calls.
        Dim Spe8 As String, Spe9 As String
        Dim Spe12 As String
        Dim Spe15 As String
        Dim Spe16 As String
        Dim Spe17 As String

        ' The warning depends on the rc value at the chosen orifice. SRC2 = 12.3 selects the
        ' warning text, while SRC2 of 15 or more leaves Spe7 empty, so nothing extra is printed.
        If SRC2 < 15 Then Spe7 = "(下流放流が降雨強度15mm/hrを下回って危険。)" Else Spe7 = ""

        ' Puts the row cursor at the top of the page. Since y = PageY1 + CurrentValue * 5, row 3
        ' sits 15 units below PageY1.
        CurrentValue = 0
        ttl = "防災調整池の計算"
        ' The title is the only line printed with 5 in the sixth argument; every other text line
        ' and every DrawFraction call uses 4.
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 5, 0)
        CurrentValue = CurrentValue + 3
        PrintWrappedTitle("防災調整池の計算は、静岡県及び富士宮市発行の『土地利用事業に関する指導要綱関係資料』（平成７年６月１日施行）中の調整池設計基準に基づいて行う。", 0)
        CurrentValue = CurrentValue + 2
        ttl = "1. 調整池の計算"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(2) + "ア 洪水のピーク流出量は、ラショナル式により算定する。"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ' _columnIndex is a second row cursor for the legend at PageX1 + 55. The three symbol
        ' definitions start on the formula's own row and run downward while CurrentValue stays
        ' put.
        _columnIndex = CurrentValue
        _formulaLabel = Space(5) + "Ｑ="
        _valueLabel = "1"
        _formulaTail = "360"
        ' DrawFraction draws the label followed by the 1/360 fraction, and the trailing ×f×r×A
        ' text is then placed at XXX1 on the same row.
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        ttl = "×ｆ×ｒ×Ａ"
        PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        ttl = Space(12) + "ｆ:流出係数"
        PrnText(PageX1 + 55, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        ttl = Space(12) + "ｒ:到達時間内の１時間降雨強度(mm/h)"
        PrnText(PageX1 + 55, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        ttl = Space(12) + "Ａ:流域面積(ha)"
        PrnText(PageX1 + 55, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        ' Moves the main cursor to the last legend row, so section イ starts below the legend
        ' rather than directly below the formula.
        CurrentValue = _columnIndex
        ' The ×2 factor depends on the on-site area A1 + A3. For example, 1.2 + 0.5 = 1.7 ha is
        ' under 2, so the heading names the under-2-ha case and S3 stays empty. By contrast, 1.5 +
        ' 0.6 = 2.1 ha prints the general heading and sets S3 to ×2.
        If ScaStep1 + ScaStep3 < 2 Then
            CurrentValue = CurrentValue + 2
            ttl = Space(2) + "イ 洪水調節容量の算定方法(開発面積が２ha未満の場合)"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            S3 = ""
            ColumnIndex = 0
        Else
            CurrentValue = CurrentValue + 2
            ttl = Space(2) + "イ 洪水調節容量の算定方法"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            S3 = "×2"
            ColumnIndex = 3
        End If

        ' S4 is chosen by the same test on the same unchanged areas, so it matches S3. It is used
        ' only in the off-site V2 formulas.
        If ScaStep1 + ScaStep3 < 2 Then
            S4 = ""
            CaseIndex = 0
        Else
            S4 = "×2"
            CaseIndex = 3
        End If

        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(4) + "Ｖ= (ｒｉ×ｆ１－"
        _valueLabel = "ｒｃ"
        _formulaTail = "2"
        ' The volume formula is drawn in two calls on one row. The first draws up to the rc/2
        ' fraction, and the second continues at XXX1 with the factor text, S3 and the 1/360
        ' fraction.
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        _formulaLabel = "×ｆ２)" + S3 + "×ｔｉ×60×Ａ×"
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        CurrentValue = CurrentValue + 2

        ttl = Space(8) + "　Ｖ:必要調整容量(m3)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "ｆ１:施行後の流出係数 f1=" + format2(FcaFirst, "0.000")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "ｆ２:施行前の流出係数 f2=" + format2(FcaSecond, "0.000")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "　Ａ:流域面積(ha)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "ｒｉ:1/50確率１時間降雨強度(mm/h)　ｒｉ=" + format2(SR1, "##0")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "ｒｃ:下流無害流量に対応した降雨強度(mm/hr)　ｒｃ=" + format2(SR2, "##0")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ' SST supplies the unit text shown in parentheses for ti, and TkValue supplies its value.
        ttl = Space(8) + "ｔｉ:継続時間(" + SST + ")  ｔｉ=" + format2(TkValue, "####0.000")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        Ikosu = 13
        PRPAGE(1)
        ' The current page is flushed and PrintNewPage runs every time, so section
        ' ウ always starts on a fresh page.
        PrintNewPage()

        ' Setting -2 and then adding 2 places the ウ heading on row 0 of the new page.
        CurrentValue = -2
        CurrentValue = CurrentValue + 2

        ttl = Space(2) + "ウ 許容放流量の算定方法"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        Ikosu = 7
        ' Each guard reserves Ikosu rows for the next block. With Igyosu at 40 and CurrentValue at
        ' 35, reserving 7 would reach row 42, so the page is flushed first.
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            ' Resetting to -1 rather than -2 puts the first area line on row 1 after the +2 below.
            CurrentValue = -1
        End If

        CurrentValue = CurrentValue + 2
        ttl = Space(8) + "開発区域内調整池流入面積　　Ａ１=" + format2(ScaStep1, "###0.0000") + "(ha)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "開発区域外調整池流入面積　　Ａ２=" + format2(ScaStep2, "###0.0000") + "(ha)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "開発区域内直接流出面積　　　Ａ３=" + format2(ScaStep3, "###0.0000") + "(ha)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "　　　　調整池流入面積　　　Ａ' =Ａ１＋Ａ２=" + format2(ScaBase, "###0.0000") + "(ha)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        Dim Spe11 As Single
        ' Spe11 is the one value derived in this method: the total area A'' = A' + A3, where
        ' ScaBase already holds A1 + A2. With A1 = 1.2 and A2 = 0.3, ScaBase is 1.5, and with A3 =
        ' 0.5, Spe11 is 2.0. It is reused in the Q1 numeric line of section (1).
        Spe11 = ScaBase + ScaStep3
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "　　　　全体面積　　　　　  Ａ''=Ａ１＋Ａ２＋Ａ３=" + format2(Spe11, "###0.0000") + "(ha)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        Ikosu = 10
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If

        CurrentValue = CurrentValue + 2
        ttl = Space(4) + "開発前流出量 "
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(6) + "Ｑ１="
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        ttl = "×ｆ２×ｒ２×Ａ''"
        PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        ttl = Space(8) + "Ｑ１:開発前流出量(m3)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "ｆ２:開発前の流出係数 f2=" + format2(FcaSecond, "0.000")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "ｒ２:下流無害流量に対応した降雨強度(mm/hr)　ｒ２=" + format2(SR2, "##0")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1

        ttl = Space(8) + "Ａ'':全体面積(ha)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        Ikosu = 15
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            ' With -1 and the single-row advance below, the Shizu1 block begins on row 0.
            CurrentValue = -1
        End If

        CurrentValue = CurrentValue + 1

        ' Xmw is the x position handed to Shizu1, 16 units right of the margin.
        Xmw = PageX1 + 16

        ' RowIndex is not passed as an argument; it is set just before each of the three Shizu1
        ' calls, which run one row apart with the same locals, Xmw and Pict.
        RowIndex = 1
        Shizu1(Spe8, Spe9, Spe12, Spe15, Spe16, Spe17, XX2, STK1, Xmw, Pict)

        CurrentValue = CurrentValue + 1
        RowIndex = 2
        Shizu1(Spe8, Spe9, Spe12, Spe15, Spe16, Spe17, XX2, STK1, Xmw, Pict)

        CurrentValue = CurrentValue + 1
        RowIndex = 3
        Shizu1(Spe8, Spe9, Spe12, Spe15, Spe16, Spe17, XX2, STK1, Xmw, Pict)

        Ikosu = 16
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If

        CurrentValue = CurrentValue + 2
        ttl = Space(1) + "許容放流量"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        ' The legend at PageX1 + 70 runs down from the Q = Q1 - Q2 row through _columnIndex, while
        ' CurrentValue advances only by the formula rows. The legend column and the main column
        ' therefore share rows.
        _columnIndex = CurrentValue

        ttl = Space(1) + "Ｑ = Ｑ１ - Ｑ２"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(1) + "Ｑ２="
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        ttl = "×ｆ１×ｒ１×Ａ３"
        PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        ttl = "　Ｑ:許容放流量(m3)"
        PrnTani(PageX1 + 70, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        ttl = "Ｑ２:開発後直接流出量(m3)"
        PrnTani(PageX1 + 70, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        ttl = "ｆ１:開発後の流出係数 f1=" + format2(FcaFirst, "0.000")
        PrnText(PageX1 + 70, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        ttl = "ｒ１:1/50確率１時間降雨強度(mm/h)　ｒ１=" + format2(SR1, "##0")
        PrnText(PageX1 + 70, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)
        _columnIndex = _columnIndex + 1
        ttl = "Ａ３:開発区域内直接流出面積(ha)"
        PrnText(PageX1 + 70, PageY1 + _columnIndex * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        ttl = "エ オリフィスの算定方法"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(1) + "Ｑ=Ｃ×ａ×"
        _valueLabel = "２×ｇ×ｈ１"
        _formulaTail = ""
        ' RutoQ takes the text before the radicand and the 2×g×h1 radicand as separate strings, so
        ' the helper can draw the radicand as its own part of the formula.
        RutoQ(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!, 1)
        CurrentValue = CurrentValue + 1
        ttl = "　Ｑ:許容放流量(m3/s)"
        PrnTani(PageX1 + 70, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = "　Ｃ:流量係数 Ｃ=0.6"
        PrnText(PageX1 + 70, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = "　ａ:放流口の断面積(m2)"
        PrnTani(PageX1 + 70, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = "　ｇ:重力の加速度(9.8m/s**2)"
        PrnTani(PageX1 + 70, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = "ｈ１:HWLと放流口中心高の高低差(m)"
        PrnText(PageX1 + 70, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        Ikosu = 18
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If

        CurrentValue = CurrentValue + 2
        ttl = "(1) 許容放流量の算出"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) + "ア 開発前流出量"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(7) + "Ｑ１="
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        _formulaLabel = "×ｆ２×ｒ２×Ａ''= "
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        ' The numeric line substitutes f2, r2 and the total area Spe11. It ends with SQC1 as
        ' computed elsewhere, continuing at XXX1 after the second 1/360 fraction.
        ttl = "×" + format2(FcaSecond, "0.000") + "×" + format2(SR2, "##0") + "×" + format2(Spe11, "###0.0000") + " =" + format2(SQC1, "###0.0000") + " (m3/s)"
        PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) + "イ 開発後直接流出量"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(7) + "Ｑ２="
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        _formulaLabel = "×ｆ１×ｒ１×Ａ３= "
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        ' Mirrors the Q1 line with f1, r1 and A3, and ends with SQC2 from shared state.
        ttl = "×" + format2(FcaFirst, "0.000") + "×" + format2(SR1, "##0") + "×" + format2(ScaStep3, "###0.0000") + " = " + format2(SQC2, "###0.0000") + " (m3/s)"
        PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        Ikosu = 4
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If

        CurrentValue = CurrentValue + 2
        ttl = Space(4) + "ウ 許容放流量"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ' Formats SQC1, SQC2 and QcValue as they stand; the subtraction appears only as text, and
        ' no arithmetic is done here.
        ttl = Space(7) + "Ｑ = Ｑ１ - Ｑ２ = " + format2(SQC1, "###0.0000") + " - " + format2(SQC2, "###0.0000") + " = " + format2(QcValue, "###0.0000") + " (m3/s)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        Ikosu = 14
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If

        CurrentValue = CurrentValue + 2
        ttl = "(2) オリフィスの計算"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) + "HWLと放流口中心高の高低差ｈ１=" + format2(HwlValue, "#0.000") + "(m)であるから､オリフィスの断面積ａ(m2)は､"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ' The first DrawRadicalFraction call draws the symbolic form, with Ｑ in FormulaCoefficient
        ' and C× with 2×g×h1 as the other parts. The second call repeats the layout with 0.6, 9.8,
        ' HwlValue and QcValue substituted. The unused slots are cleared before each call because
        ' they are module-level strings that keep whatever text an earlier call left in them.
        _formulaLabel = Space(4) + "ａ="
        _valueLabel = "Ｃ×"
        _formulaTail = "２×ｇ×ｈ１"
        FormulaExtra1 = ""
        FormulaExtra2 = ""
        FooterText = ""
        FormulaExponent = ""
        FormulaCoefficient = "Ｑ"
        FormulaExtra4 = ""
        DrawRadicalFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4.0!, 1, 2)
        _formulaLabel = " = "
        _valueLabel = format2(0.6, "0.0") + "×"
        _formulaTail = "2×9.8×" + format2(HwlValue, "#0.000")
        FormulaExtra1 = ""
        FormulaExtra2 = ""
        FooterText = ""
        FormulaExponent = ""
        FormulaCoefficient = format2(QcValue, "###0.0000")
        FormulaExtra4 = ""
        DrawRadicalFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4.0!, 1, 2)
        ttl = " = " + format2(SA1, "##0.00000") + " (m2)"
        ' The area result is printed at XXX1, YYY1 rather than at a row-based y, so it follows
        ' wherever the preceding drawing call left those shared coordinates.
        PrnTani(XXX1, YYY1, 0, ttl, 0, 4, 0)
        ' Advances three rows instead of the usual two after the stacked fraction.
        CurrentValue = CurrentValue + 3
        ' The inlet is taken as square, so SA3 is printed for both B and D here and in the
        ' summary.
        ttl = Space(4) + "オリフィスの呑口断面を正方形と仮定すると、Ｂ(横)とＤ(縦)は、" + format2(SA3, "#0.000") + "(m)となる。"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(4) + "Ｑ=Ｂ×Ｄ×Ｃ×"
        _valueLabel = "２×ｇ×ｈ１"
        _formulaTail = ""
        RutoQ(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!, 1)
        _formulaLabel = "= " + format2(SA3, "#0.000") + "×" + format2(SA3, "#0.000") + "×" + format2(0.6, "0.0") + "×"
        _valueLabel = "2×9.8×" + format2(HwlValue, "#0.000")
        _formulaTail = ""
        RutoQ(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!, 1)
        CurrentValue = CurrentValue + 2
        ' The ≦ sign is fixed text; no comparison between SQC3 and QcValue chooses it, unlike the
        ' ≧ or ＜ choice made for the spillway.
        ttl = Space(4) + "  = " + format2(SQC3, "###0.0000") + " (m3/s) ≦ " + format2(QcValue, "###0.0000") + " (m3/s)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        Ikosu = 8
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ttl = "(3) 決定オリフィスよりの放流量の計算"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(4) + "ｒｃ="
        _valueLabel = "Ｑ"
        _formulaTail = ""
        FormulaExtra1 = ""
        FormulaExtra2 = ""
        FooterText = "1"
        FormulaCoefficient = "360"
        FormulaExtra4 = ""
        FormulaExponent = "×Ｃ×Ａ'"
        ' DrawDoubleFraction lays out rc as Ｑ over a denominator built from FooterText 1,
        ' FormulaCoefficient 360 and the trailing ×Ｃ×Ａ' text in FormulaExponent. The second call
        ' substitutes SQC3, 0.6 and ScaBase.
        DrawDoubleFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaCoefficient, FormulaExtra4, FormulaExponent, 4.0!)
        _formulaLabel = " = "
        _valueLabel = format2(SQC3, "###0.0000")
        _formulaTail = ""
        FormulaExtra1 = ""
        FormulaExtra2 = ""
        FooterText = "1"
        FormulaCoefficient = "360"
        FormulaExtra4 = ""
        FormulaExponent = "×" + format2(0.6, "0.0") + "×" + format2(ScaBase, "###0.0000")
        DrawDoubleFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaCoefficient, FormulaExtra4, FormulaExponent, 4.0!)
        ' SRC1 and SRC2 are printed side by side with three and one decimals. This tail is placed
        ' at XXX1, YYY1 after the double fraction.
        ttl = " = " + format2(SRC1, "###0.000") + " = " + format2(SRC2, "###0.0") + " (mm/h)  "
        ' With IyoshiTY = 1, the warning goes on its own line three rows down, always with 12 in
        ' the last argument, even when Spe7 is empty. Otherwise it is appended to the same line,
        ' 12 is passed only when Spe7 has text, and the cursor moves two rows instead of three.
        If IyoshiTY = 1 Then
            PrnText(XXX1, YYY1, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 3
            ttl = Space(4) + Spe7
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 12)
        Else
            ttl = ttl + Spe7
            If Spe7 = "" Then K = 0 Else K = 12
            PrnText(XXX1, YYY1, 0, ttl, 0, 4, K)
            CurrentValue = CurrentValue + 2
        End If

        Ikosu = 13
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            ' -2 plus the +2 below places the heading on row 0, the same as the other
            ' breaks.
            CurrentValue = -2
        End If

        CurrentValue = CurrentValue + 2
        ttl = "(4) 洪水調節容量の算出"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ' A nonzero off-site volume in VelocityValues(2) splits this section into V1, V2 and their
        ' sum, with an extra row for the on-site subheading. When it is zero, only the single
        ' formula labelled Ｖ is printed.
        If VelocityValues(2) <> 0 Then
            CurrentValue = CurrentValue + 1
            ttl = Space(4) + "洪水調節容量(開発区域内)"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            BestYearText = "Ｖ１"
        Else
            BestYearText = "Ｖ　"
        End If
        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(4) + BestYearText + "= (ｒｉ×ｆ１－"
        _valueLabel = "ｒｃ"
        _formulaTail = "2"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        _formulaLabel = "×ｆ２)" + S3 + "×ｔｉ×60×Ａ１×"
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        ' SITAN = 2 appends ×SKTAN at XXX1 on the formula row. CStr formats it with
        ' current-culture rules, not through format2.
        If SITAN = 2 Then
            ttl = "×" + CStr(SKTAN)
            PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(4) + "　　= (" + format2(SR1, "##0") + "×" + format2(FcaFirst, "0.000") + " - "
        _valueLabel = format2(SRC2, "###0.0")
        _formulaTail = "2"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        ' The numeric row mirrors the symbolic one: SRC2 stands in for rc over 2, and S3 is
        ' repeated so the ×2 appears in both rows.
        _formulaLabel = "×" + format2(FcaSecond, "0.000") + ")" + S3 + "×" + format2(TkValue, "####0.000") + "×60×" + format2(ScaStep1, "###0.0000") + "×"
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        If SITAN = 2 Then
            ttl = "×" + CStr(SKTAN)
            PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        CurrentValue = CurrentValue + 2
        ' VelocityValues(1) is printed from shared state; the substituted numbers above are not
        ' multiplied here.
        ttl = Space(4) + "　　= " + format2(VelocityValues(1), "##,###,##0") + " (m3)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        If VelocityValues(2) <> 0 Then

            Ikosu = 13
            If CurrentValue + Ikosu > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If

            CurrentValue = CurrentValue + 2
            ttl = Space(4) + "洪水調節容量(開発区域外)"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 2
            ' V2 uses f2 in both terms, A2 instead of A1, and S4 for the area factor.
            _formulaLabel = Space(4) + "Ｖ２= (ｒｉ×ｆ２－"
            _valueLabel = "ｒｃ"
            _formulaTail = "2"
            DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
            _formulaLabel = "×ｆ２)" + S4 + "×ｔｉ×60×Ａ２×"
            _valueLabel = "1"
            _formulaTail = "360"
            DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
            If SITAN = 2 Then
                ttl = "×" + CStr(SKTAN)
                PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            End If
            CurrentValue = CurrentValue + 2
            _formulaLabel = Space(4) + "　　= (" + format2(SR1, "##0") + "×" + format2(FcaSecond, "0.000") + " - "
            _valueLabel = format2(SRC2, "###0.0")
            _formulaTail = "2"
            DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
            _formulaLabel = "×" + format2(FcaSecond, "0.000") + ")" + S4 + "×" + format2(TkValue, "####0.000") + "×60×" + format2(ScaStep2, "###0.0000") + "×"
            _valueLabel = "1"
            _formulaTail = "360"
            DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
            If SITAN = 2 Then
                ttl = "×" + CStr(SKTAN)
                PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            End If
            CurrentValue = CurrentValue + 2
            ttl = Space(4) + "　　= " + format2(VelocityValues(2), "##,###,##0") + " (m3)"
            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

            ' Reserves the rows for the combined-volume block, which is printed only when both V1
            ' and V2 exist.
            Ikosu = 6
            If CurrentValue + Ikosu > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If

            CurrentValue = CurrentValue + 2
            ttl = Space(4) + "洪水調節容量"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 2
            ' SV is printed as the total as read; it is not summed from the two values shown on
            ' this line.
            ttl = Space(7) + "Ｖ　= Ｖ１+Ｖ２ = " + format2(VelocityValues(1), "##,###,##0") + " + " + format2(VelocityValues(2), "##,###,##0") + " = " + format2(SV, "##,###,##0") + " (m3)"
            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        End If

        CurrentValue = CurrentValue + 2
        ' Repeats the Spe7 handling from section (3), with two differences. In the IyoshiTY = 1
        ' branch the separate warning sits one row below instead of three. In the other branch the
        ' cursor is not advanced after printing.
        ttl = Space(7) + "ｒｃ(決定オリフィスでの放流量)= " + format2(SRC2, "###0.0") + " (mm/h)  "
        If IyoshiTY = 1 Then
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(8) + Spe7
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 12)

        Else
            ttl = ttl + Spe7
            If Spe7 = "" Then K = 0 Else K = 12
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, K)

        End If

        Ikosu = 7
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2

        ttl = "2. 放流施設の計算"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ttl = "ア 洪水流出量の算出"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(1) + "Ｑｐ="
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        ' Qp combines the on-site and off-site peaks using the 1/100 intensity r3 and a factor of
        ' 1.5. It is drawn in three pieces, each continuing at XXX1.
        _formulaLabel = "×ｆ1×ｒ3×Ａ1×1.5 + "
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        ttl = "×ｆ2×ｒ3×Ａ2×1.5"
        PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(5) + "="
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        _formulaLabel = "×" + format2(FcaFirst, "0.000") + "×" + format2(SR3, "##0") + "×" + format2(ScaStep1, "###0.0000") + "×1.5 + "
        _valueLabel = "1"
        _formulaTail = "360"
        DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        ttl = "×" + format2(FcaSecond, "0.000") + "×" + format2(SR3, "##0") + "×" + format2(ScaStep2, "###0.0000") + "×1.5"
        PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ' SX1 is the flood peak used again in the spillway check below.
        ttl = Space(5) + "=" + format2(SX1, "###0.00") + " (m3/s)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        Ikosu = 11
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If

        CurrentValue = CurrentValue + 2
        ttl = "イ 計画洪水吐の計算"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(1) + "Ｑ="
        _valueLabel = "2"
        _formulaTail = "15"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        _formulaLabel = "×α×ｈ２×"
        _valueLabel = "２×ｇ×ｈ２"
        _formulaTail = ""
        ' The spillway formula joins the 2/15 fraction, the radical part and the width term on one
        ' row, each continuing at XXX1.
        RutoQ(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!, 1)
        ttl = "×(３×Ｂ０＋２×Ｂ１)"
        PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(1) + "　="
        _valueLabel = "2"
        _formulaTail = "15"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        _formulaLabel = "×0.6×" + format2(HhwlValue, "#0.000") + "×"
        _valueLabel = "２×9.8×" + format2(HhwlValue, "#0.000")
        _formulaTail = ""
        RutoQ(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!, 1)
        ttl = "×(３×" + format2(BandZero, "#0.000") + "＋２×" + format2(BandOne, "#0.000") + ")"
        PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        ' The spillway passes when its capacity SX2 is at least the flood peak SX1. For example,
        ' 3.10 against 2.85 prints ≧ with no suffix, while 2.50 against 2.85 prints ＜ followed by
        ' (不適).
        If SX2 >= SX1 Then
            Ss1 = "≧"
            Ss2 = ""
        Else
            Ss1 = "＜"
            Ss2 = "(不適)"
        End If
        CurrentValue = CurrentValue + 2
        ttl = Space(1) + "　　= " + format2(SX2, "###0.00") + " (m3/s)　" + Ss1 + " " + format2(SX1, "###0.00") + " (m3/s)  " + Ss2
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        Ikosu = 11
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ttl = Space(8) + "Ｑｐ:洪水流出量(m3/s)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "ｆ１:開発後の流出係数 f1=" + format2(FcaFirst, "0.000")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "ｒ３:1/100確率降雨強度(mm/h)　ｒ３=" + format2(SR3, "##0")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + " Ａ':調整池流入面積(ha)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "　Ｑ:計画放流量(m3/s)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "　α:越流係数 α=0.6"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "ｈ２:縮流前の越流水深(m) ｈ２=" + format2(HhwlValue, "#0.000")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "Ｂ０:水通長(底幅 m) Ｂ０=" + format2(BandZero, "#0.000")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "Ｂ１:水通長(上幅 m) Ｂ１=" + format2(BandOne, "#0.000")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(8) + "　ｇ:重力の加速度(9.8m/s**2)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        Ikosu = 16
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If


        ' The closing plan restates SV, h1, the square inlet size SA3 and the spillway dimensions,
        ' with no page guard inside the block.
        CurrentValue = CurrentValue + 2
        ttl = "3. 調整池の計画"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(2) + "以上の結果より、"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) + "(1)必要調節容量 Ｖ　= " + format2(SV, "##,###,##0") + " (m3)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) + "(2)オリフィス"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(7) + "HWLと放流口中心高の高低差(m)ｈ１=" + format2(HwlValue, "#0.000") + "(m)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(7) + "呑口断面 Ｂ(横)=" + format2(SA3, "#0.000") + "(m)  Ｄ(縦)=" + format2(SA3, "#0.000") + "(m) "
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) + "(3)洪水吐"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(7) + "越流水深 　　ｈ２=" + format2(HhwlValue, "#0.000") + "(m)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(7) + "水通長(底幅) Ｂ０=" + format2(BandZero, "#0.000") + "(m)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ttl = Space(7) + "水通長(上幅) Ｂ１=" + format2(BandOne, "#0.000") + "(m)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        ' The last PRPAGE(1) flushes the final page without a following PrintNewPage, so no new
        ' page is started after the summary.
        PRPAGE(1)

    End Sub
End Module
End Namespace
