' Prints the design-infiltration-quantity section of a drainage report, for either cylindrical
' test facilities or a full-scale model, as chosen by SintoMethod. One sub writes the section row
' by row, using shared module state: CurrentValue is the row cursor, and each row sits 5 units
' below PageY1. Igyosu is the row limit, and Ikosu holds how many rows the next block needs before
' each page-break check. The output runs in order: title, an optional per-point a15 table, the QD
' formula, coefficients K1 to K5, α, HD, AP, an optional a15 line, and then the substituted
' result. Every number is read from module fields and formatted, never recomputed here.
Option Explicit On

Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Pict is used only as the drawing surface for the fraction parts of the K1 derivation; every
    ''' other line goes through PrnText, PrnTani or DrawTable.
    ''' </summary>
    Public Sub PSsintoprint(ByVal Pict As Control)
        ' A zero final design quantity (in m3/s) suppresses the whole section, so nothing is
        ' printed and the row cursor is left untouched.
        If SintoQd2 = 0.0# Then Exit Sub
        ' Resets the row cursor so the title lands on row 0, at PageY1 itself.
        CurrentValue = 0.0#
        If SintoMethod = 1 Then
            ttl = "円筒型施設による設計浸透量の計算"
        Else
            ttl = "実物大モデによる設計浸透量の計算"
        End If
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 5.0#, 0)
        ' Extension is read right after DirD2(ENA), so the file-name label depends on what that
        ' call leaves in it. The label shares the title's row, offset 85 units to the right.
        If ENA <> "" Then
            DirD2(ENA)
            ttl = "(ファイル名  " & Extension & ")"
            PrnText(PageX1 + 85.0!, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        End If

        Dim wrapText As String
        ' The per-point a15 table is printed only when SintoA15Count is not 2. When it is 2, a15
        ' instead appears later as item (9), and the section numbers shift down by one.
        If SintoA15Count <> 2 Then
            CurrentValue = CurrentValue + 3
            If SintoMethod = 1 Then
                ttl = Space(1) & "１．区分面毎の円筒型実験施設における平均浸透能力係数(a15)計算"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                CurrentValue = CurrentValue + 2
                ttl = Space(5) & "各測定点における試験結果"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
            Else
                ttl = Space(1) & "１．実物大モデルにおける平均浸透能力係数(a15)計算"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                CurrentValue = CurrentValue + 2
                ttl = Space(5) & "実物大モデルによる試験結果"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
            End If
            CurrentValue = CurrentValue + 1

            PRZERO()
            ' The table grid uses row 2 for the column headings and row 3 for the units. Data
            ' starts at row 4, because point i goes to row 1 + i + 2; for example, point 1 goes to
            ' row 4 and point 3 to row 6.
            Naiyo(2, 1) = "測点 "
            Naiyo(2, 2) = "浸透底面積"
            Naiyo(2, 3) = " 湛水深  "
            Naiyo(2, 4) = "    浸透量    "
            Naiyo(2, 5) = " 水温 "
            Naiyo(2, 6) = "νt/ν15"
            Naiyo(2, 7) = "     Q15       "
            Naiyo(2, 8) = "   a15    "
            Naiyo(3, 2) = "(cm2)"
            Naiyo(3, 3) = "(cm)"
            Naiyo(3, 4) = "(cm3/hr)"
            Naiyo(3, 5) = "(ﾟC)"
            Naiyo(3, 7) = "(cm3/hr)"
            Naiyo(3, 8) = "(1/hr)"
            For i As Integer = 1 To SISOKUSU
                ' The format strings fix the decimals shown per column. For example, a water depth
                ' of 12.5 prints as "12.500", and a temperature of 15.25 prints as "15.3" with one
                ' decimal.
                Naiyo(1 + i + 2, 1) = format2(i, "###0")
                Naiyo(1 + i + 2, 2) = format2(SIMENSEKI(i), "######0")
                Naiyo(1 + i + 2, 3) = format2(STANSUIH(i), "###0.000")
                Naiyo(1 + i + 2, 4) = format2(SINTOQ(i), "#########0.000")
                Naiyo(1 + i + 2, 5) = format2(SWOND(i), "##0.0")
                Naiyo(1 + i + 2, 6) = format2(VelocityV15Table(i), "0.000")
                Naiyo(1 + i + 2, 7) = format2(Discharge15(i), "#########0.000")
                Naiyo(1 + i + 2, 8) = format2(Area15(i), "####0.000")
            Next
            Mojisize = 4.0#
            ' Two row groups are declared for DrawTable: 2 header rows, followed by one row per
            ' measuring point (SISOKUSU). The cursor then advances by exactly that many rows, so
            ' the grid and the cursor stay in step.
            Itate = 2
            TATEP(1) = 2
            TATEP(2) = SISOKUSU
            DrawTable(PageX1 + 10.0!, 0.0!, 0, Mojisize, 0.0!, 0, False, Nothing)
            CurrentValue = CurrentValue + TATEP(1) + TATEP(2)
            CurrentValue = CurrentValue + 2
            ttl = Space(4) & "平均浸透能力係数 a15(1/hr)= " & format2(SintoA15Value, "####0.000")
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
            CurrentValue = CurrentValue + 1

            ' The average-flow line reuses the a15 value as the multiplier in Q = a15·H·A. It is
            ' printed symbolically, and H and A are not filled in.
            ttl = Space(4) & "平均浸透量 Q(cm3/hr)= " & format2(SintoA15Value, "####0.000") & "･H･A"
            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0.0#, 4.0#, 0)
            Ikosu = 4
            ' This is the page-break pattern used throughout the sub. If the rows still needed
            ' would pass Igyosu, the current page is finished and a new one started. The cursor is
            ' then set to -2, so the usual "+2" before the next line puts it back on row 0.
            If CurrentValue + Ikosu > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
        End If

        ' FileNameKey and BestYearText hold the full-width section numerals here: "1"/"2" when the
        ' table was skipped, "2"/"3" otherwise. Later, near the end, both are overwritten with the
        ' two halves of the substituted formula.
        If SintoA15Count = 2 Then
            FileNameKey = "１"
            BestYearText = "２"
        Else
            FileNameKey = "２"
            BestYearText = "３"
        End If
        CurrentValue = CurrentValue + 2
        If SintoMethod = 1 Then
            ttl = Space(1) & FileNameKey & "．円筒型施設による設計浸透量ＱD(ι/hr)の計算"
        Else
            ttl = Space(1) & FileNameKey & "．実物大モデによる設計浸透量ＱD(ι/hr)の計算"
        End If
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(5) & " {ＱD=1000･Ｋ1･Ｋ2･Ｋ3･Ｋ4･Ｋ5･α･a15･ＨD･ＡP}"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        ' Fifteen rows are reserved so that the K1 heading and its derivation start on the same
        ' page.
        Ikosu = 15
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ttl = Space(4) & "(1)Ｋ1-形状換算係数"
        ' For the full-scale model, the heading notes that K1 is 1; the value printed after it is
        ' still the stored SKEI1.
        If SintoMethod = 2 Then ttl = ttl & "(実物大ﾓﾃﾞﾙ:K1=1)"
        ttl = ttl & Space(2) & "Ｋ1= " & format2(SKEI1, "##0.000")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)

        ' The step-by-step K1 derivation is printed only when SKEI1 equals SKEI1S. Otherwise, only
        ' the one-line K1 value above appears.
        If SKEI1 = SKEI1S Then
            CurrentValue = CurrentValue + 2
            wrapText = Space(8) & "施設形状は"
            If SintoShapeType = 1 Then
                wrapText = wrapText & "トレンチ型であるから、"
                PrintWrappedTitle(wrapText, 8.0!)
                CurrentValue = CurrentValue + 2
                ' The trench case draws K1 = 1·30 / (3·L) as a fraction, then repeats it with L
                ' substituted. Each later fragment is placed at XXX1, which the chained
                ' DrawFraction and PrnText calls use as the running x position on the same row.
                _formulaLabel = Space(8) & "Ｋ1 = "
                _valueLabel = "1･30"
                _formulaTail = "3･ L"
                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
                _formulaLabel = " = "
                _valueLabel = "1×30"
                _formulaTail = "3×" & format2(STRENCHB, "#####0.000")
                DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
                ' The result shown is the stored SKEI1, not a value worked out from STRENCHB here.
                ' For example, L = 10 gives 30/30 = 1.000 only if SKEI1 already holds that value.
                ttl = " = " & format2(SKEI1, "##0.000") : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0) : CurrentValue = CurrentValue + 2
                ttl = Space(11) & "ﾄﾚﾝﾁ幅 L(cm)= " & format2(STRENCHB, "#####0.000")
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                CurrentValue = CurrentValue + 1
            Else
                ' The explanatory sentence is built from two flags. SISOKU = 1 means side
                ' infiltration is present, and SICHIKA = 1 means the cylinder is placed near a
                ' trench. Each flag picks "あり" or "なし".
                wrapText = wrapText & "円筒型、側面からの浸透は"
                If SISOKU = 1 Then
                    wrapText = wrapText & "あり"
                Else
                    wrapText = wrapText & "なし"
                End If
                wrapText = wrapText & "、ﾄﾚﾝﾁ型施設への2m以上の近づけが"
                If SICHIKA = 1 Then
                    wrapText = wrapText & "あり"
                Else
                    wrapText = wrapText & "なし"
                End If
                wrapText = wrapText & "の場合であるから、"
                PrintWrappedTitle(wrapText, 8.0!)
                ' With side infiltration, the formula is K1 = (30/D)·λ, printed as SKEI1SS. For
                ' example, D = 60 and λ = 1.5 give 0.5×1.5 = 0.750.
                If SISOKU = 1 Then
                    CurrentValue = CurrentValue + 2
                    _formulaLabel = Space(8) & "Ｋ1 = "
                    _valueLabel = "30"
                    _formulaTail = "D"
                    DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
                    _formulaLabel = "･λ = "
                    _valueLabel = "30"
                    _formulaTail = format2(SENSD, "#####0.000")
                    DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
                    ttl = "×" & format2(SintoRamda, "#####0.000") & " = " & format2(SKEI1SS, "##0.000")
                    PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                    CurrentValue = CurrentValue + 2
                    ttl = Space(14) & "円筒の直径 D(cm)= " & format2(SENSD, "#####0.000") & " , λ= " & format2(SintoRamda, "#####0.000")
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                    ' When the cylinder is near a trench, the printed final K1 is SKEI1SS × 3/4.
                    ' Continuing the example, 0.750 × 3/4 prints as 0.563, which must equal the
                    ' stored SKEI1.
                    If SICHIKA = 1 Then
                        CurrentValue = CurrentValue + 2
                        ttl = Space(8) & "円筒施設をﾄﾚﾝﾁ型施設に2m以上近づける場合であるから、"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                        CurrentValue = CurrentValue + 2
                        ttl = Space(8) & "Ｋ1 = " & format2(SKEI1SS, "##0.000") & "×3/4 = " & format2(SKEI1, "##0.000")
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                        CurrentValue = CurrentValue + 1
                    End If
                Else
                    ' Without side infiltration, the formula is K1 = 30/D with no λ factor. For
                    ' example, D = 60 prints 0.500 as SKEI1SS.
                    CurrentValue = CurrentValue + 2
                    _formulaLabel = Space(8) & "Ｋ1 = "
                    _valueLabel = "30"
                    _formulaTail = "D"
                    DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
                    _formulaLabel = " = "
                    _valueLabel = "30"
                    _formulaTail = format2(SENSD, "#####0.000")
                    DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
                    ttl = " = " & format2(SKEI1SS, "##0.000") : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0) : CurrentValue = CurrentValue + 2
                    ttl = Space(14) & "円筒の直径 D(cm)= " & format2(SENSD, "#####0.000")
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                    If SICHIKA = 1 Then
                        CurrentValue = CurrentValue + 2
                        ttl = Space(8) & "円筒施設をﾄﾚﾝﾁ型施設に2m以上近づける場合であるから、"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                        CurrentValue = CurrentValue + 2
                        ttl = Space(8) & "Ｋ1= " & format2(SKEI1SS, "##0.000") & "×3/4 =" & format2(SKEI1, "##0.000")
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                        CurrentValue = CurrentValue + 1
                    End If
                End If
            End If
        End If
        ' When SKEI6 is zero, the clogging details below may follow, so 4 rows are reserved
        ' instead of 2.
        If SKEI6 = 0.0! Then
            Ikosu = 4
        Else
            Ikosu = 2
        End If
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ttl = Space(4) & "(2)Ｋ2-目づまりによる影響係数 Ｋ2= " & format2(SKEI2, "###0.00")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)

        If SKEI6 = 0.0! Then
            ' The rate of change y is printed on its own only when the stored SYCHI2 differs from
            ' SYCHI.
            If SYCHI <> SYCHI2 Then
                CurrentValue = CurrentValue + 2
                ttl = Space(14) & "y:浸透変化率= " & format2(SYCHI2, "###0.00")
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
            End If
            ' The full derivation of the clogging load x, and of y = e^(-0.0075x), is printed only
            ' for a non-zero x. It is preceded by a 6-row page check, and a second 9-row check
            ' comes before the legend.
            If SXCHI <> 0.0# Then
                Ikosu = 6
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -2
                End If
                CurrentValue = CurrentValue + 2
                ' The line substitutes So, A, f, L, Ro and T into x = So·(A·f/L)·Ro·T. The number
                ' printed after "=" on the next line is the stored SXCHI, not a product computed
                ' here.
                ttl = Space(8) & "x=So･{A･f/L}･Ro･T = " & format2(SintoSo, "##0.000") & "×{" & format2(SintoKuiki, "#######0") & "×" & format2(SintoFsu, "0.000") & "/" &
                      format2(SintoLseki, "#######0") & "}×" & format2(SURYO, "####0.000") & "×" & format2(SNEN, "##0")
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                CurrentValue = CurrentValue + 2
                ttl = Space(9) & "= " & format2(SXCHI, "#####0.000")
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                CurrentValue = CurrentValue + 2
                ttl = Space(8) & "y=e^^-0.0075χ = "
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0.0#, 4.0#, 0)
                ' This line prints y = e^(-0.0075x) with x substituted, followed by the stored
                ' SYCHI. For example, x = 100 corresponds to e^-0.75 ≈ 0.47. It is drawn 45 units
                ' to the right, on the same row as the label.
                ttl = "e^^-0.0075×" & format2(SXCHI, "#####0.000") & " = " & format2(SYCHI, "###0.00")
                PrnTani(PageX1 + 45.0!, PageY1 + CurrentValue * 5, 0, ttl, 0.0#, 4.0#, 0)
                Ikosu = 9
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -2
                End If
                CurrentValue = CurrentValue + 2
                ttl = Space(14) & "y:浸透変化率"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                CurrentValue = CurrentValue + 1
                ttl = Space(14) & "x:SS量(kg/m2)"
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0.0#, 4.0#, 0)
                CurrentValue = CurrentValue + 1
                ttl = Space(14) & "年間平均浮遊物濃度 SO(kg/m3)= " & format2(SintoSo, "##0.000")
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0.0#, 4.0#, 0)
                CurrentValue = CurrentValue + 1
                ttl = Space(14) & "集水区域 A(m2)= " & format2(SintoKuiki, "#######0")
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0.0#, 4.0#, 0)
                CurrentValue = CurrentValue + 1
                ttl = Space(14) & "流出係数 f= " & format2(SintoFsu, "0.000")
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                CurrentValue = CurrentValue + 1
                ttl = Space(14) & "施設の浸透面積 L(m2)= " & format2(SintoLseki, "#######0")
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0.0#, 4.0#, 0)
                CurrentValue = CurrentValue + 1
                ttl = Space(14) & "年間総降雨量 Ro(m/年)= " & format2(SURYO, "####0.000")
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
                CurrentValue = CurrentValue + 1
                ttl = Space(14) & "耐用年数 T(年)= " & format2(SNEN, "##0")
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
            End If
        End If

        ' The coefficient block uses 12 rows (six items, two rows each), plus 2 more when the a15
        ' line (9) is added. That makes 14 rows when SintoA15Count is 2.
        If SintoA15Count = 2 Then
            Ikosu = 14
        Else
            Ikosu = 12
        End If
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ttl = Space(4) & "(3)Ｋ3-地下水位（宙水位）による影響係数 Ｋ3= " & format2(SKEI3, "##0.000")

        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) & "(4)Ｋ4-降雨による影響係数 Ｋ4= " & format2(SKEI4, "##0.000")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) & "(5)Ｋ5-温度補正係数 Ｋ5= " & format2(SKEI5, "##0.000")

        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) & "(6) α-安全（政策）係数 α= " & format2(SALPHA, "##0.000")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) & "(7)ＨD-施設の設計水深(m) ＨD= " & format2(SintoHd, "##0.000")
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) & "(8)ＡP-施設の浸透底面積(m2) ＡP= " & format2(SintoAp, "##0.000")
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0.0#, 4.0#, 0)

        ' This is the a15 item that replaces the skipped table. It appears only in the no-table
        ' case, matching the earlier section-number choice.
        If SintoA15Count = 2 Then
            CurrentValue = CurrentValue + 2
            ttl = Space(4) & "(9)a15-浸透能力係数(1/hr) a15= " & format2(SintoA15Value, "##0.000")
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        End If
        Ikosu = 12
        If CurrentValue + Ikosu > Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ttl = Space(1) & BestYearText & "．計算結果"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) & "上記条件より、本施設の設計浸透量 ＱD(ι/hr)は、"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2
        ttl = Space(4) & "ＱD = 1000･Ｋ1･Ｋ2･Ｋ3･Ｋ4･Ｋ5･α･a15･ＨD･ＡP"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)

        CurrentValue = CurrentValue + 2
        ' FileNameKey and BestYearText now hold the two halves of the substituted QD formula. The
        ' first half runs through a15, and the second half holds HD and AP.
        FileNameKey = Space(6) & "　= 1000×" & format2(SKEI1, "##0.000") & "×" & format2(SKEI2, "###0.00") & "×" & format2(SKEI3, "##0.000") & "×" &
              format2(SKEI4, "##0.000") & "×" & format2(SKEI5, "##0.000") & "×" & format2(SALPHA, "##0.000")
        FileNameKey = FileNameKey & "×" & format2(SintoA15Value, "##0.000")
        BestYearText = "×" & format2(SintoHd, "##0.000") & "×" & format2(SintoAp, "##0.000")
        ' When IyoshiTY is 1, the substituted formula is split over two rows, with the second
        ' indented by 24 units. Otherwise it is printed on one row.
        If IyoshiTY = 1 Then
            ttl = FileNameKey
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
            CurrentValue = CurrentValue + 1
            ttl = BestYearText
            PrnText(PageX1 + 24.0!, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        Else
            ttl = FileNameKey & BestYearText
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        End If

        CurrentValue = CurrentValue + 2
        ' The result is shown in two units from two stored values, SQD in l/hr and SintoQd2 in
        ' m3/s. The m3/s value uses seven decimals, so small flows stay visible.
        ttl = Space(6) & "　= " & format2(SQD, "#######0.000") & "(ι/hr) = " & format2(SintoQd2, "###0.0000000") & "(m3/s)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0.0#, 4.0#, 0)
        ' The page is closed through PRPAGE(1) once the result line has been written.
        PRPAGE(1)
    End Sub
End Module
End Namespace
