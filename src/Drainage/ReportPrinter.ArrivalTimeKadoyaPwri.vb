' Prints two flood arrival time calculation sheets, one for the Kadoya formula (角屋式) and one for
' the 土研式 formula. Both read values already stored in DrainageState and only format them, apart
' from splitting RatioB into a sign and a magnitude and converting hours to minutes. Text,
' fractions, radical fractions and a table are drawn through PrintRenderer and DrawTable. Every
' line's vertical position is PageY1 + CurrentValue * LH, so each increment of the shared
' CurrentValue row counter sets the layout, and moving or removing one shifts everything below it.
' Each method finishes its page with PRPAGE(1).
Option Strict Off
Option Explicit On

Imports ClientDll.PrintClass

Namespace Drainage
Partial Module ReportPrinter

	'======================================================================
	'
	'   洪水到達時間 印刷処理
	'
	'======================================================================
	Public Sub PTkadoyaprint(ByVal Pict As System.Windows.Forms.Control)

        Dim RUT As String
        Dim RUTL As Integer

        Dim WDT As Double
        Dim TPMIN As Double

        ' Builds the exponent n/m as literal text for the printed formula. For example, RatioN = 3
        ' and RatioM = 4 give "3/4", which appears after the "^^" marker in the formula tails
        ' below.
        RUT = DrainageState.RatioN & "/" & DrainageState.RatioM
        RUTL = Len(RUT)

        ' Math.Sign returns 0 for a zero RatioB, so zero is printed with " +". The sign is stored
        ' in the shared FileNameKey field, so anything that reads FileNameKey after this method
        ' sees " +" or " -".
        If Math.Sign(DrainageState.RatioB) >= 0 Then
            DrainageState.FileNameKey = " +"
        Else
            DrainageState.FileNameKey = " -"
        End If

        ' The sign goes into FileNameKey and the magnitude into WDT, so the formula shows "ti -
        ' 5.50" instead of "ti + -5.50". For example, RatioB = -5.5 gives FileNameKey " -" and WDT
        ' 5.5.
        WDT = Math.Abs(DrainageState.RatioB)

        ' Rows count from the top margin. The title sits on row 0, and each later block adds 1 to
        ' 3 rows.
        DrainageState.CurrentValue = 0

        'タイトル印刷*************************************************
        DrainageState.ttl = "角屋式による洪水到達時間算定表"
        ' The title uses size argument 5. The body text uses p10pt.
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, 5, 0)

        '*************************************************************
        DrainageState.CurrentValue = DrainageState.CurrentValue + 3
        DrainageState.ttl = Space(2) + "1.流域条件"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        '***開発流域か非開発流域の条件がある場合
        If (DrainageState.CoefficientA <> 0 And DrainageState.CoefficientB <> 0) = True Then
            ' The breakdown into developed (CA1) and undeveloped (CA2) areas is printed only when
            ' both CoefficientA and CoefficientB are nonzero. If either is zero, only the total
            ' TARIA is shown.
            DrainageState.ttl = Space(5) + "流域面積 CA=" + PrintRenderer.format2(DrainageState.TARIA, "###0.00") + "ha(開発流域CA1=" & PrintRenderer.format2(DrainageState.CoefficientA, "###0.00 ") & "非開発流域CA2=" & PrintRenderer.format2(DrainageState.CoefficientB, "###0.00")
            PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        Else
            '非開発地 or 開発地の単一条件
            DrainageState.ttl = Space(5) + "流域面積 CA=" + PrintRenderer.format2(DrainageState.TARIA, "###0.00") + "ha"
            PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        End If

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        '開発流域か非開発流域の条件がある場合
        If (DrainageState.FlowCoefficient1 <> 0 And DrainageState.FlowCoefficient2 <> 0) = True Then
            ' Same rule as the area line: F1 and F2 are listed only when both flow coefficients
            ' are nonzero. TFCA is printed with three decimals either way.
            DrainageState.ttl = Space(5) + "流出係数  F=" + PrintRenderer.format2(DrainageState.TFCA, "0.000    ") + _
                    "(開発流域 F1=" & PrintRenderer.format2(DrainageState.FlowCoefficient1, "0.000   ") + "非開発流域 F2=" & PrintRenderer.format2(DrainageState.FlowCoefficient2, "0.000")
            PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)

        Else
            '非開発地 or 開発地の単一条件
            DrainageState.ttl = Space(5) + "流出係数  F=" + PrintRenderer.format2(DrainageState.TFCA, "0.000")
            PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        End If

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        ' TTT is inserted as text into the heading. It is also appended to the tp headings and the
        ' result line, so its wording appears in every unit label of this sheet.
        DrainageState.ttl = Space(2) + "2.降雨強度式(ti:" & DrainageState.TTT & ")"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(5) + "re = F･r(i)"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        '2014/01/23 規模等雨量強度式対応
        '*******************************************************
        Select Case DrainageState.IKKSIKITIME
            ' IKKSIKITIME selects which rainfall intensity form is drawn. 0 is a/(ti^(n/m) + b), 1
            ' is a/((ti + b)^(n/m)), and 2 is drawn with the radical fraction routine. No other
            ' value draws anything in either Select.
            Case 0, 1
                _formulaLabel = Space(5) + "r(i) = "
                _valueLabel = "a"

                If DrainageState.IKKSIKITIME = 1 Then
                    _formulaTail = "(ti + b)**n/m"
                Else
                    _formulaTail = "ti**n/m + b"
                End If

                PrintRenderer.DrawFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), _formulaLabel, _valueLabel, _formulaTail, DrainageState.p10pt)
            ' The symbolic row for form 2 is drawn with DrawRadicalFraction, and its y position is
            ' saved in YYY1. The numeric row for form 2 is drawn at that same y.
            Case 2
                _formulaLabel = Space(5) + "r(i) = "
                _valueLabel = " ("
                _formulaTail = "ti"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = "+ b)**n/m"
                FormulaCoefficient = "a"
                FormulaExtra4 = ""
                PrintRenderer.DrawRadicalFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, DrainageState.p10pt, 1, 2)
                ' Saving the y here keeps the numeric continuation for form 2 on exactly the same
                ' baseline as the symbolic form. CurrentValue is not advanced between the two
                ' Selects.
                DrainageState.YYY1 = DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH)
        End Select
        '*******************************************************

        Select Case DrainageState.IKKSIKITIME
            ' This second Select reuses the same label fields and fills them with numbers. The
            ' fractions are drawn from XXX1 instead of PageX1 on the same row, so they follow the
            ' symbolic form on that line.
            Case 0, 1
                _formulaLabel = " = "
                _valueLabel = PrintRenderer.format2(DrainageState.RatioA, "#####0.000")
                If DrainageState.IKKSIKITIME = 1 Then
                    ' For example, with a sign of " -", WDT = 5.5 and RUT "3/4", the tail reads
                    ' "(ti  -" followed by 5.5 formatted with KOUUBS and then ")^^3/4 ". The
                    ' KOUUBS format string controls how many decimals b gets.
                    _formulaTail = "(ti " + DrainageState.FileNameKey + PrintRenderer.format2(WDT, DrainageState.KOUUBS) + ")^^" + RUT + " "
                Else
                    _formulaTail = "ti^^" + RUT + DrainageState.FileNameKey + PrintRenderer.format2(WDT, DrainageState.KOUUBS)
                End If
                PrintRenderer.DrawFraction(Pict, DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), _formulaLabel, _valueLabel, _formulaTail, DrainageState.p10pt)

            Case 2
                _formulaLabel = " = "
                _valueLabel = " ("
                _formulaTail = "ti"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                ' In the radical layout, the sign, b, the closing parenthesis and the exponent all
                ' go into FormulaExponent. The coefficient a goes into FormulaCoefficient,
                ' formatted with three decimals.
                FormulaExponent = DrainageState.FileNameKey + PrintRenderer.format2(WDT, DrainageState.KOUUBS) + ")^^" + RUT
                FormulaCoefficient = PrintRenderer.format2(DrainageState.RatioA, "#####0.000")
                FormulaExtra4 = ""
                PrintRenderer.DrawRadicalFraction(Pict, DrainageState.XXX1, DrainageState.YYY1, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, DrainageState.p10pt, 1, 2)
                ' Form 2 takes one extra row compared with the plain fraction forms. The following
                ' +2 then starts section 3 one row lower.
                DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        End Select

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) + "3.洪水到達時間 tp(" & DrainageState.TTT & ")"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        ' PrnTani is used for the tp formula pieces instead of PrnText. The two pieces are printed
        ' on the same row.
        DrainageState.ttl = Space(5) + "tp = C･A^^0.22 "
        PrintRenderer.PrnTani(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)

        DrainageState.ttl = "×re^^-0.35 "
        ' The second piece starts 17 tnclen units right of the left margin, so it follows "tp =
        ' C･A^^0.22 " on the same row.
        PrintRenderer.PrnTani(DrainageState.PageX1 + (DrainageState.tnclen * 17), DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        _formulaLabel = Space(5) + "A(km2) = "
        _valueLabel = "CA(ha)"
        _formulaTail = "100"
        ' The label shows the conversion as CA(ha) over 100. The value printed after it is TCA as
        ' already stored; it is not computed from TARIA here. For example, a stored TCA of 2.5
        ' prints as "= 2.5000(km2)".
        PrintRenderer.DrawFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), _formulaLabel, _valueLabel, _formulaTail, DrainageState.p10pt)
        ' Printed from XXX1 on the same row as the fraction.
        DrainageState.ttl = " = " + PrintRenderer.format2(DrainageState.TCA, "#0.0000") & "(km2)"
        PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        DrainageState.ttl = Space(5) + "係数 C=" + PrintRenderer.format2(DrainageState.CoefficientC, "##0")
        ' The weighted average note is added only when TimeSeriesIndex is 1 and both sub areas are
        ' nonzero. In every other case only the value of C is printed.
        If DrainageState.TimeSeriesIndex = 1 And (DrainageState.CoefficientA <> 0 And DrainageState.CoefficientB <> 0) = True Then
            DrainageState.ttl = DrainageState.ttl + "(開発流域(C=60)､非開発流域(C=180)の流域面積による加重平均)"
        End If

        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1

        ' These three rows describe the iteration in the table below. It starts from r = 300, and
        ' each row uses the previous r(i), until |r - r(i)| ≦ 0.05.
        DrainageState.ttl = Space(5) + "仮定強度の初期値はr=300とし、その後はr=r(i-1)の値を用いる。"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1

        DrainageState.ttl = Space(5) + "仮定強度 r と r(i)の差分の絶対値がIr-r(i)I≦0.05のとき"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1

        DrainageState.ttl = Space(5) + "計算は収束したものとみなす。"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)

        ' Ikosu is the number of rows the iteration block needs: a heading, header rows and one
        ' row per iteration, plus spacing. Igyosu is the row limit of a page. For example, TICSU =
        ' 10 and CurrentValue = 45 give 45 + 14 = 59. With Igyosu = 55 that exceeds the limit, so
        ' the table moves to a new page.
        DrainageState.Ikosu = 4 + DrainageState.TICSU
        If DrainageState.CurrentValue + DrainageState.Ikosu > DrainageState.Igyosu Then
            PrintRenderer.PRPAGE(1)
            GeneralUtilities.PrintNewPage()
            ' The page break resets the counter to -2, so the following +2 places the 仮定強度 heading
            ' on row 0 of the new page.
            DrainageState.CurrentValue = -2
        End If

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(5) + "仮定強度"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1

        ' PRZERO is called before any Naiyo cell is filled for this table.
        Call PRZERO()

        ' Row 2 holds the column headings and row 3 holds the units. Iteration i goes into row 3 +
        ' i, so data occupies rows 4 to 3 + TICSU.
        DrainageState.Naiyo(2, 1) = "r=r(i-1)"
        DrainageState.Naiyo(2, 2) = " re=F･r "
        DrainageState.Naiyo(2, 3) = "  re^^-0.35"
        DrainageState.Naiyo(2, 4) = "   tp=C･A**0.22×re^^-0.35"
        DrainageState.Naiyo(2, 5) = "r(i)(ti=tp)"

        ' TITAN = 1 labels tp in minutes (分); any other value labels it in hours (時間). Column 3
        ' (re^-0.35) gets no unit in either branch.
        If DrainageState.TITAN = 1 Then
            DrainageState.Naiyo(3, 1) = "(mm/hr)"
            DrainageState.Naiyo(3, 2) = "(mm/hr)"
            DrainageState.Naiyo(3, 4) = "(分)"
            DrainageState.Naiyo(3, 5) = "(mm/hr)"
        Else
            DrainageState.Naiyo(3, 1) = "(mm/hr)"
            DrainageState.Naiyo(3, 2) = "(mm/hr)"
            DrainageState.Naiyo(3, 4) = "(時間)"
            DrainageState.Naiyo(3, 5) = "(mm/hr)"
        End If

        ' Each iteration row prints the assumed r, re, re^-0.35, tp and the resulting r(i). TICSU
        ' = 0 leaves the table with headers only.
        For I As Integer = 1 To DrainageState.TICSU
            If DrainageState.TITAN = 1 Then
                DrainageState.Naiyo(3 + I, 1) = PrintRenderer.format2(DrainageState.Ratios1(I), "####0.00")
                DrainageState.Naiyo(3 + I, 2) = PrintRenderer.format2(DrainageState.RoughnessValues(I), "####0.00")
                DrainageState.Naiyo(3 + I, 3) = PrintRenderer.format2(DrainageState.TREE(I), "####0.00")
                ' tp in minutes gets one decimal. The hours branch below gives it three decimals,
                ' so a value such as 0.412 hours keeps its precision.
                DrainageState.Naiyo(3 + I, 4) = PrintRenderer.format2(DrainageState.TimeCoefficients(I), "##0.0")
                DrainageState.Naiyo(3 + I, 5) = PrintRenderer.format2(DrainageState.Ratios2(I), "####0.00")
            Else
                DrainageState.Naiyo(3 + I, 1) = PrintRenderer.format2(DrainageState.Ratios1(I), "####0.00")
                DrainageState.Naiyo(3 + I, 2) = PrintRenderer.format2(DrainageState.RoughnessValues(I), "####0.00")
                DrainageState.Naiyo(3 + I, 3) = PrintRenderer.format2(DrainageState.TREE(I), "####0.00")
                DrainageState.Naiyo(3 + I, 4) = PrintRenderer.format2(DrainageState.TimeCoefficients(I), "#0.000")
                DrainageState.Naiyo(3 + I, 5) = PrintRenderer.format2(DrainageState.Ratios2(I), "####0.00")
            End If
        Next I
        ' TATEP(1) is the number of header rows (2) and TATEP(2) the number of data rows. These
        ' are set before DrawTable, and the same two values advance CurrentValue after it.
        DrainageState.Mojisize = 4
        DrainageState.Itate = 2
        DrainageState.TATEP(1) = 2
        DrainageState.TATEP(2) = DrainageState.TICSU

        Call DrawTable(DrainageState.PageX1 + 10, 0, 0, DrainageState.Mojisize, 0, 0, False, Nothing)

        ' The table itself does not move CurrentValue here. The counter is advanced by header rows
        ' plus data rows, so the result line lands below the table.
        DrainageState.CurrentValue = DrainageState.CurrentValue + DrainageState.TATEP(1) + DrainageState.TATEP(2)

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        ' The final tp is taken from the last iteration, TimeCoefficients(TICSU). The result line
        ' is printed only when at least one iteration exists.
        If DrainageState.TITAN = 1 Then
            If DrainageState.TICSU > 0 Then
                ' In minutes mode the same tp is shown twice: with one decimal and rounded to a
                ' whole number. For example, 24.7 prints as "24.7=25".
                DrainageState.ttl = Space(5) + "計算結果より tp= " & PrintRenderer.format2(DrainageState.TimeCoefficients(DrainageState.TICSU), "##0.0") + "=" & PrintRenderer.format2(DrainageState.TimeCoefficients(DrainageState.TICSU), "##0  ") + "(" & DrainageState.TTT & ")"
                PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
            End If
        Else
            ' Hours are converted to whole minutes by adding 0.5 and truncating. For example,
            ' 0.412 h gives 24.72 + 0.5 = 25.22, which becomes 25 (分).
            TPMIN = Int(DrainageState.TimeCoefficients(DrainageState.TICSU) * 60 + 0.5)
            If DrainageState.TICSU > 0 Then
                DrainageState.ttl = Space(5) + "計算結果より tp= " & PrintRenderer.format2(DrainageState.TimeCoefficients(DrainageState.TICSU), "#0.000 ") + "(" & DrainageState.TTT & ") =" & PrintRenderer.format2(TPMIN, "##0 ") + "(分)"
                PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
            End If
        End If
        ' The Kadoya sheet always ends its page here, whether or not the table forced an earlier
        ' page break.
        PrintRenderer.PRPAGE(1)
    End Sub

	'======================================================================
	'
	'   洪水到達時間 印刷処理
	'
	'======================================================================
    Public Sub PTdokenprint(ByVal Pict As System.Windows.Forms.Control)

        Dim TDOKEN() As String = {Nothing, "自然流域　" + "", "都市化流域"}
        'タイトル印刷*************************************************
        DrainageState.CurrentValue = 0
        ' Restarts the row counter at 0 so this sheet is laid out independently of the Kadoya
        ' sheet. Title size 5 matches the Kadoya title.
        DrainageState.ttl = "土研式による洪水到達時間算定表"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, 5, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 3

        ' KYORI is the distance L and Height is the elevation difference H. Both are printed with
        ' two decimals. They are also the numerator and denominator of the slope shown next.
        DrainageState.ttl = "1.懸案地点から流域最遠点までの距離(m)  L= " + PrintRenderer.format2(DrainageState.KYORI, "####0.00") + " (m)"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        DrainageState.ttl = "2.懸案地点と流域最遠点の標高差(m)      H= " & PrintRenderer.format2(DrainageState.Height, "###0.00") & " (m)"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        DrainageState.ttl = "3.流域平均勾配 S"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)

        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        ' The slope is printed in two stages: first symbolically as H over L, then as the actual
        ' numbers drawn at XXX1 on the same row. The stored result THLT is printed last with five
        ' decimals.
        _formulaLabel = Space(2) + "S = "
        _valueLabel = "H"
        _formulaTail = "L"
        PrintRenderer.DrawFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), _formulaLabel, _valueLabel, _formulaTail, DrainageState.p10pt)

        _formulaLabel = " = "
        _valueLabel = PrintRenderer.format2(DrainageState.Height, "##0.00")
        _formulaTail = PrintRenderer.format2(DrainageState.KYORI, "####0.00")
        PrintRenderer.DrawFraction(Pict, DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), _formulaLabel, _valueLabel, _formulaTail, DrainageState.p10pt)

        ' THLT is printed as stored, not recomputed from Height and KYORI. For example, H = 12.00
        ' and L = 1500.00 would correspond to 0.00800.
        DrainageState.ttl = " = " + PrintRenderer.format2(DrainageState.THLT, "0.00000")
        PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        DrainageState.ttl = "4.洪水到達時間(分)"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 1

        ' TISS(1) = 1 prints the natural basin formula (coefficient 1.67×10^-3), and 2 prints the
        ' urban basin formula (2.40×10^-4). Any other value prints no formula, but the +3 after
        ' the Select still leaves the space.
        Select Case DrainageState.TISS(1)
            Case 1
                DrainageState.CurrentValue = DrainageState.CurrentValue + 1
                DrainageState.ttl = Space(2) + "自然流域における到達時間式"
                PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
                DrainageState.CurrentValue = DrainageState.CurrentValue + 2

                ' The symbolic form uses L as the coefficient and S as the tail of the radical
                ' fraction. The next call repeats the layout with KYORI and THLT substituted,
                ' continuing at XXX1.
                _formulaLabel = Space(2) + "tc = 1.67×10**-3×("
                _valueLabel = ""
                _formulaTail = "S"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = ""
                FormulaCoefficient = "L"
                FormulaExtra4 = ""
                PrintRenderer.DrawRadicalFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, DrainageState.p10pt, 1, 2)

                _formulaLabel = ")**0.7= 1.67×10**-3×("
                _valueLabel = ""
                _formulaTail = PrintRenderer.format2(DrainageState.THLT, "0.00000")
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = ""
                FormulaCoefficient = PrintRenderer.format2(DrainageState.KYORI, "####0.00")
                FormulaExtra4 = ""
                PrintRenderer.DrawRadicalFraction(Pict, DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, DrainageState.p10pt, 1, 2)

                ' TTC is held in minutes. It is shown both divided by 60 with two decimals and as
                ' a whole number. For example, TTC = 45 prints "0.75(時間) = 45(分)". The text is
                ' placed at XXX1 and YYY1 instead of the current row.
                DrainageState.ttl = ")**0.7=" & PrintRenderer.format2(DrainageState.TTC / 60, "##0.00") + "(時間) = " + PrintRenderer.format2(DrainageState.TTC, "##0") + "(分)"
                PrintRenderer.PrnTani(DrainageState.XXX1, DrainageState.YYY1, 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)

            Case 2
                DrainageState.CurrentValue = DrainageState.CurrentValue + 1
                DrainageState.ttl = Space(2) + "都市流域における到達時間式"
                PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
                DrainageState.CurrentValue = DrainageState.CurrentValue + 2

                ' Same layout as the natural basin case; only the heading and the coefficient text
                ' differ.
                _formulaLabel = Space(2) + "tc = 2.40×10**-4×("
                _valueLabel = ""
                _formulaTail = "S"
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = ""
                FormulaCoefficient = "L"
                FormulaExtra4 = ""
                PrintRenderer.DrawRadicalFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, DrainageState.p10pt, 1, 2)

                _formulaLabel = ")**0.7= 2.40×10**-4×("
                _valueLabel = ""
                _formulaTail = PrintRenderer.format2(DrainageState.THLT, "0.00000")
                FormulaExtra1 = ""
                FormulaExtra2 = ""
                FooterText = ""
                FormulaExponent = ""
                FormulaCoefficient = PrintRenderer.format2(DrainageState.KYORI, "####0.00")
                FormulaExtra4 = ""
                PrintRenderer.DrawRadicalFraction(Pict, DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, DrainageState.p10pt, 1, 2)
                DrainageState.ttl = ")**0.7=" & PrintRenderer.format2(DrainageState.TTC / 60, "##0.00") + "(時間) = " + PrintRenderer.format2(DrainageState.TTC, "##0") + "(分)"
                PrintRenderer.PrnTani(DrainageState.XXX1, DrainageState.YYY1, 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        End Select

        ' Three rows are skipped so the radical fraction of section 4 does not collide with the
        ' section 5 heading.
        DrainageState.CurrentValue = DrainageState.CurrentValue + 3

        DrainageState.ttl = "5.土研式の適用範囲"
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2

        ' K is laid out with the same L and S radical fraction as tc, first symbolically and then
        ' with KYORI and THLT. The range check below prints the stored TLS.
        _formulaLabel = Space(2) + "K = "
        _valueLabel = ""
        _formulaTail = "S"
        FormulaExtra1 = ""
        FormulaExtra2 = ""
        FooterText = ""
        FormulaExponent = ""
        FormulaCoefficient = "L"
        FormulaExtra4 = ""
        PrintRenderer.DrawRadicalFraction(Pict, DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, DrainageState.p10pt, 1, 2)

        _formulaLabel = " = "
        _valueLabel = ""
        _formulaTail = PrintRenderer.format2(DrainageState.THLT, "0.00000")
        FormulaExtra1 = ""
        FormulaExtra2 = ""
        FooterText = ""
        FormulaExponent = ""
        FormulaCoefficient = PrintRenderer.format2(DrainageState.KYORI, "####0.00")
        FormulaExtra4 = ""
        PrintRenderer.DrawRadicalFraction(Pict, DrainageState.XXX1, DrainageState.PageY1 + (DrainageState.CurrentValue * DrainageState.LH), _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, DrainageState.p10pt, 1, 2)

        ' TLS is printed as a whole number with the format "#####0". For example, 3500 prints as
        ' "3500" and falls into the out of range text below.
        DrainageState.ttl = " = " + PrintRenderer.format2(DrainageState.TLS, "#####0")
        ' Both ends are compared inclusively, so K equal to exactly 4000 or 400000 is reported as
        ' inside the range.
        If DrainageState.TLS >= 4000 And DrainageState.TLS <= 400000 Then
            DrainageState.ttl = DrainageState.ttl + Space(2) + "(4000≦K=" + PrintRenderer.format2(DrainageState.TLS, "#####0") + "≦400000 土研式の範囲内)"
        Else
            DrainageState.ttl = DrainageState.ttl + Space(2) + "K=" & PrintRenderer.format2(DrainageState.TLS, "#####0 ") + "(4000～400000)   土研式の範囲外"
        End If
        ' The range text is placed at XXX1 and YYY1, the same anchor used for the tc result line,
        ' instead of a position derived from CurrentValue.
        PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.YYY1, 0, DrainageState.ttl, 0, DrainageState.p10pt, 0)

        ' Ends the 土研式 sheet's page. This method has no row-limit check, so all of its content
        ' must fit on one page.
        PrintRenderer.PRPAGE(1)

    End Sub
End Module
End Namespace
