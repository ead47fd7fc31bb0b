' Prints the report pages for a side-weir detention pond calculation: the weir and river
' conditions, a result summary with a weir sketch, the maximum water level at each section, a
' time-series regulation table and a per-section water-level history, plus a separate
' non-uniform-flow report. All output shares global layout state. CurrentValue is a line cursor
' placed at y = PageY1 + CurrentValue * 5, Igyosu is the page height in lines, and Naiyo is a grid
' that DrawTable renders, with header rows 2 and 3 and data rows from 4. Every long table runs the
' same loop: fill rows, then, on the last row or when the page height is used up, draw the block,
' shift one block width to the right or start a new page, and rewrite the headers through the
' small header Subs. Data arrays are read at CurrentRow and ColumnIndex2, so those must point at
' the item to print before any public Sub runs.
Namespace Drainage
    Module SideWeirReport

        ''' <summary>
        ''' Holds the cursor line where the three overflow formulas start in B2Joken, so the legend
        ''' printed to their right begins on the same line. PrintResultSummary reuses it as the
        ''' target LenMbcs width for every cell in the "maximum value" column.
        ''' </summary>
        Private IRUTO As Integer
        ''' <summary>
        ''' Scratch LenMbcs width of the cell just built in PrintResultSummary; the padding is the
        ''' target width minus this, clamped at zero.
        ''' </summary>
        Private JOU2 As Integer
        ''' <summary>
        ''' Index of the table block now being placed across the page. Every paginated table sets it
        ''' to 0 before its first row, and it becomes 1 when the first block is flushed.
        ''' </summary>
        Private TableColumn As Integer
        ''' <summary>
        ''' RTXT1 to RTXT9 are the text pieces handed to RutoQ, DrawRadicalFraction and
        ''' DrawFraction. Each is set just before the call that uses it, so values left over between
        ''' calls carry no meaning.
        ''' </summary>
        Private RTXT1 As String
        Private RTXT2 As String
        Private RTXT3 As String
        Private RTXT4 As String
        Private RTXT5 As String
        Private RTXT6 As String
        Private RTXT8 As String
        Private RTXT9 As String
        Private RTXT7 As String
        ''' <summary>
        ''' DFlag and EFlag are cleared before the river-condition heading in B2Joken and set to 1
        ''' just before the cross-section drawings in B2Joken and Futoprint.
        ''' </summary>
        Private DFlag As Integer
        Private EFlag As Integer
        Public ILIN As Integer
        ''' <summary>
        ''' Counts only the printed rows of the time-series tables, not time steps. Skipped steps
        ''' therefore leave no gaps in the printed numbers.
        ''' </summary>
        Private RowNumber As Integer

        ''' <summary>
        ''' Prints the weir and river condition sections for the item at CurrentRow and
        ''' ColumnIndex2, in this order: weir data and its slope table, the overflow formulas with
        ''' legend, the trapezoid-weir coefficient table, the optional tilting-gate table, the river
        ''' cross-section data and drawings, the starting-section stage/discharge table and the
        ''' allowed downstream release. Before each block it compares the block's expected height
        ''' with Igyosu and closes the page first if the block would not fit.
        ''' </summary>
        Public Sub B2Joken(ByVal Pict As System.Windows.Forms.Control)
            Dim RIGHT1 As Integer
            Dim WALL As Integer
            Dim CompoundCount As Integer
            Dim CoordCount As Integer
            Dim MS As Integer
            Dim KOKAN As Single
            Dim IKANRV(3) As String
            Dim J As Integer
            Dim IX1, IY1 As Single
            Dim YY0 As Single
            Dim HUKASA As Single, X_Renamed As Single
            Dim W_Renamed As Single
            Dim DDD1 As Single

            If (CurrentValue + 8) > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            ' The section number depends on two flags: StorageType 1 with CalcMethod 1 gives (4),
            ' StorageType 1 alone gives (2), CalcMethod 1 alone gives (3), and neither gives (1).
            ' The river heading further down uses the same test with each number one higher, so
            ' the two headings stay consecutive.
            If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                If CalcMethod(CurrentRow, ColumnIndex2) = 1 Then
                    FileNameKey = "(4)"
                Else
                    FileNameKey = "(2)"
                End If
            Else
                If CalcMethod(CurrentRow, ColumnIndex2) = 1 Then
                    FileNameKey = "(3)"
                Else
                    FileNameKey = "(1)"
                End If
            End If
            CurrentValue = CurrentValue + 2
            ttl = Space(2) & FileNameKey & "越流堰の条件"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(4) & "○堰延長　　　　 L=" & format2(HABA(CurrentRow, ColumnIndex2), "##0.000") & "(m)"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(4) & "○最下流端敷高  Hc=" & format2(HEKARY(CurrentRow, ColumnIndex2), "##0.000") & "(m)"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(4) & "○縦断勾配"
            ' ISEKOBAI = 1 prints the note that the weir slope follows the river slope. Any other
            ' value prints 1/ESLOP with one decimal.
            If ISEKOBAI(CurrentRow, ColumnIndex2) = 1 Then
                ttl = ttl & "(河道勾配と同じ)"
            Else
                ttl = ttl & " ir=(1/" & format2(ESLOP(CurrentRow, ColumnIndex2), "####0.0") & ")"
            End If
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            ' The printed note states the convention the table below depends on: distances run
            ' from the weir's downstream end, taken as L = 0, toward its upstream end.
            JJ3 = "距離L(m)は堰下流端(起点:L=0)から上流端に向かっての距離(前の距離からその距離迄が右の勾配)"
            Multiline(JJ3, 6, 6)
            If (CurrentValue + 10) > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = 0
            End If
            ' Both branches pick size 4. The threshold Int(Igyosu * 4 / Mojisize) below scales the
            ' page height to this size, so a size of 2 would let twice as many rows fit.
            If IyoshiTY = 1 Then
                Mojisize = 4
            Else
                Mojisize = 4
            End If
            ' State reset for a paginated table. TableColumn counts flushed blocks, IyokoS stays 1
            ' until the second block measures how many fit across, ParameterSetCount keeps the
            ' tallest block's height, and IPTR counts data rows in the current block, which start
            ' at Naiyo row 4.
            PRZERO()
            TableColumn = 0
            IyokoS = 1
            ParameterSetCount = 0
            IPTR = 0
            SetDistanceTableHeaders()
            ' Lists only the sections upstream of section MmkCount. For example, with CountM = 8
            ' and MmkCount = 3, rows 1 to 5 show sections 4 to 8 through CaseIndex = RowIndex +
            ' MmkCount.
            For RowIndex = 1 To (CountM(CurrentRow, ColumnIndex2, 1) - MmkCount(CurrentRow, ColumnIndex2))
                IPTR = IPTR + 1
                CaseIndex = RowIndex + MmkCount(CurrentRow, ColumnIndex2)
                Naiyo(1 + IPTR + 2, 1) = format2(RowIndex, "##0")
                ' Distances are re-based to section MmkCount. If DeltaDistance is 120.5 there and
                ' 130.5 at CaseIndex 4, row 1 prints 10.000.
                Naiyo(1 + IPTR + 2, 2) = format2(DeltaDistance(CurrentRow, ColumnIndex2, 1, CaseIndex) - DeltaDistance(CurrentRow, ColumnIndex2, 1, MmkCount(CurrentRow, ColumnIndex2)), "###0.000")
                Naiyo(1 + IPTR + 2, 3) = "1/" & format2(ESLOPP(CurrentRow, ColumnIndex2, 1, CaseIndex), "####0.0")
                ' A block is flushed at the last row, or once the cursor, the rows and 3 header
                ' lines reach the scaled page height. For example, with Igyosu = 50, Mojisize = 4
                ' and CurrentValue = 20, the limit is 50, so the block is drawn when IPTR reaches
                ' 27.
                If (RowIndex = CountM(CurrentRow, ColumnIndex2, 1) - MmkCount(CurrentRow, ColumnIndex2)) Or ((CurrentValue + IPTR + 3) >= Int((Igyosu * 4) / Mojisize)) Then
                    TableColumn = TableColumn + 1
                    If TableColumn = 2 Then
                        ' Computed once, at the second block, from Xfx2 - Xfx1 as it stands after
                        ' the first block was drawn, plus a gap of 10. For example, Iinelong = 270
                        ' and a width of 80 give Int(3 + 0.1) = 3 blocks across. The +0.1 keeps a
                        ' quotient such as 2.9999 from truncating to 2, and the zero check keeps
                        ' at least one block per row.
                        IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                        If IyokoS = 0 Then
                            IyokoS = 1
                        End If
                    End If
                    Itate = 2
                    TATEP(1) = 2
                    TATEP(2) = IPTR
                    ' One block more than fits across starts a new page, with this block in column
                    ' 1 and the height record cleared.
                    If TableColumn > IyokoS Then
                        TableColumn = 1
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = 0
                        ParameterSetCount = 0
                    End If
                    ' Blocks in one row share the same top line because CurrentValue is not
                    ' changed between them. Only the x position moves, by the block width plus 10
                    ' per column.
                    HUKASA = PageX1 + 12 + (TableColumn - 1) * (Xfx2 - Xfx1 + 10)
                    ' Keeps the height, in header plus data rows, of the tallest block in the
                    ' current row. The cursor is advanced by this height once the loop ends.
                    If ParameterSetCount < (TATEP(1) + TATEP(2)) Then ParameterSetCount = TATEP(1) + TATEP(2)
                    Call DrawTable(HUKASA, 0, 0, Mojisize, 0, 1, False, Nothing)
                    IPTR = 0
                    ' After the last block that fits across, with rows still to come, the cursor
                    ' is zeroed. The next block then goes to a new page and its height test counts
                    ' from the top.
                    If RowIndex < (CountM(CurrentRow, ColumnIndex2, 1) - MmkCount(CurrentRow, ColumnIndex2)) And TableColumn > 1 And (TableColumn Mod IyokoS) = 0 Then
                        CurrentValue = 0
                        ParameterSetCount = 0
                    End If
                    ' The grid is cleared with PRZERO and the headers rewritten, because the next
                    ' block's data rows start again at row 4.
                    PRZERO()
                    Call SetDistanceTableHeaders()
                End If
            Next
            ' Moves below the tallest block, scaled from this table's text size to the body size
            ' of 4. For example, 12 rows at Mojisize 4 advance 12 lines, and 12 rows at size 3
            ' advance 9.
            CurrentValue = CurrentValue + (ParameterSetCount * Mojisize) / 4

            If (CurrentValue + 4) > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -1
            End If
            CurrentValue = CurrentValue + 1
            ttl = Space(4) & "○越流堰のﾌﾙｰﾄﾞ数 Fr=" & format2(FROUD(CurrentRow, ColumnIndex2), "0.00")
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(4) & "○流速水頭の補正係数=" & format2(SOKUDO(CurrentRow, ColumnIndex2), "0.00")
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

            If (CurrentValue + 10) > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -1
            End If
            CurrentValue = CurrentValue + 1
            ttl = Space(4) & "○越流計算公式と係数"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 2
            ' Saves the formula start line so the legend can be printed beside the formulas,
            ' starting at that line, after all three formulas are drawn.
            IRUTO = CurrentValue
            RTXT1 = Space(6) & "1)完全越流　" & Space(3) & "q =μ･h1"
            RTXT2 = "2･g･h1"
            RTXT3 = ""

            Call RutoQ(Pict, PageX1, PageY1 + CurrentValue * 5, RTXT1, RTXT2, RTXT3, 4, 1)
            CurrentValue = CurrentValue + 2
            RTXT1 = Space(6) & "2)不完全越流" & Space(3)
            RTXT2 = "h1"
            RTXT3 = "2･g･h1"
            RTXT4 = ""
            RTXT5 = ""
            RTXT6 = ""
            RTXT7 = ""
            RTXT8 = "q"
            RTXT9 = ""

            ' Formula 2 is assembled from three drawing calls placed one after another.
            ' DrawRadicalFraction receives nine text slots, of which only the label, h1, 2･g･h1
            ' and q are filled here.
            Call DrawRadicalFraction(Pict, PageX1, PageY1 + CurrentValue * 5, RTXT1, RTXT2, RTXT3, RTXT4, RTXT5, RTXT6, RTXT7, RTXT8, RTXT9, 4, 1, 2)
            ' The extra 2.5 is half of the 5-unit line pitch. It places the ratio term half a line
            ' below the start of formula 2.
            YYY1 = PageY1 + CurrentValue * 5 + 2.5
            RTXT1 = "=α"
            RTXT2 = "h2"
            RTXT3 = "h1"
            Call DrawFraction(Pict, XXX1, YYY1, RTXT1, RTXT2, RTXT3, 4)
            ttl = "+β"
            PrnText(XXX1, YYY1, 0, ttl, 0, 4, 0)
            ' The legend column is placed 10 units to the right of XXX1 as it stands after the
            ' "+β" text, so it clears the widest formula line.
            DDD1 = XXX1 + 10

            ' Formula 2 gets three lines where the other formulas get two.
            CurrentValue = CurrentValue + 3
            RTXT1 = Space(6) & "3)潜り越流　" & Space(3) & "q =μ'･h2"
            RTXT2 = "2g(h1-h2)"
            RTXT3 = ""

            Call RutoQ(Pict, PageX1, PageY1 + CurrentValue * 5, RTXT1, RTXT2, RTXT3, 4, 1)

            ttl = "　  q:単位あたり越流量(m3/s･m)"
            ' The legend steps down one line at a time from the saved IRUTO line. It is
            ' independent of CurrentValue, which already sits below formula 3.
            PrnTani(DDD1, PageY1 + IRUTO * 5, 0, ttl, 0, 4, 0)
            IRUTO = IRUTO + 1

            ttl = "　 μ:完全越流の流量係数"
            PrnText(DDD1, PageY1 + IRUTO * 5, 0, ttl, 0, 4, 0)
            IRUTO = IRUTO + 1
            ttl = "　μ':潜り越流の流量係数"
            PrnText(DDD1, PageY1 + IRUTO * 5, 0, ttl, 0, 4, 0)
            IRUTO = IRUTO + 1
            ttl = "α,β:常数"
            PrnText(DDD1, PageY1 + IRUTO * 5, 0, ttl, 0, 4, 0)
            IRUTO = IRUTO + 1
            ttl = "h1,h2:堰頂を基準とする上流及び下流"
            PrnText(DDD1, PageY1 + IRUTO * 5, 0, ttl, 0, 4, 0)
            IRUTO = IRUTO + 1
            ttl = " 水深(m)-逆流時:h1,h2が入れ替わる｡"
            PrnText(DDD1, PageY1 + IRUTO * 5, 0, ttl, 0, 4, 0)

            If (CurrentValue + 10) > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2
            ttl = Space(8) & "台形堰の流量係数"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            ' This fixed table uses a smaller size 3 on the IyoshiTY = 1 layout and 4 otherwise.
            If IyoshiTY = 1 Then
                Mojisize = 3
            Else
                Mojisize = 4
            End If
            PRZERO()
            TableColumn = 0
            IyokoS = 1
            ParameterSetCount = 2
            IPTR = 0

            ' Builds a fixed 2-header, 4-row coefficient table directly. It fits one block, so it
            ' needs no pagination loop.
            Naiyo(2, 1) = " Case "
            Naiyo(2, 2) = " 下流面勾配 "
            Naiyo(2, 3) = " 上流面勾配 "
            Naiyo(2, 4) = " 越流状態の境界(h2/h1) "
            Naiyo(2, 5) = "  完全越流係数  "
            Naiyo(2, 6) = " 不完全越流係数 "
            Naiyo(2, 7) = " μ/μ' "
            Naiyo(3, 1) = ""
            Naiyo(3, 2) = "(m2/n2)"
            Naiyo(3, 3) = "(m1/n1)"
            Naiyo(3, 4) = " 完全  不完全   潜り "
            Naiyo(3, 5) = "(μ)"
            Naiyo(3, 6) = "(-α/μ)(β/μ)"
            Naiyo(3, 7) = ""

            ' The row whose case number equals FlowRegimeType gets an "&" prefix in each cell.
            ' This matches the printed note that the underlined case is the one used in the
            ' calculation. The same test is repeated below for cases 2, 3 and 4.
            If FlowRegimeType(CurrentRow, ColumnIndex2) = 1 Then
                FileNameKey = "&"
            Else
                FileNameKey = ""
            End If

            Naiyo(4, 1) = FileNameKey & "①"
            Naiyo(4, 2) = FileNameKey & "3/5以下"
            Naiyo(4, 3) = FileNameKey & "0～3/4"
            Naiyo(4, 4) = FileNameKey & "     0.6     0.7     "
            Naiyo(4, 5) = FileNameKey & "0.31+0.23･h1/W"
            Naiyo(4, 6) = FileNameKey & "  0.030  1.018 "
            Naiyo(4, 7) = FileNameKey & "2.6"

            If FlowRegimeType(CurrentRow, ColumnIndex2) = 2 Then
                FileNameKey = "&"
            Else
                FileNameKey = ""
            End If
            Naiyo(5, 1) = FileNameKey & "②"
            Naiyo(5, 2) = FileNameKey & "1/1付近"
            Naiyo(5, 3) = FileNameKey & "0～3/2"
            Naiyo(5, 4) = FileNameKey & "     0.45    0.8     "
            Naiyo(5, 5) = FileNameKey & "0.29+0.32･h1/W"
            Naiyo(5, 6) = FileNameKey & "  0.200  1.090 "
            Naiyo(5, 7) = FileNameKey & "2.6"

            If FlowRegimeType(CurrentRow, ColumnIndex2) = 3 Then
                FileNameKey = "&"
            Else
                FileNameKey = ""
            End If
            Naiyo(6, 1) = FileNameKey & "③"
            Naiyo(6, 2) = FileNameKey & "3/2付近"
            Naiyo(6, 3) = FileNameKey & "0～3/1"
            Naiyo(6, 4) = FileNameKey & "     0.25    0.8     "
            Naiyo(6, 5) = FileNameKey & "0.28+0.37･h1/W"
            Naiyo(6, 6) = FileNameKey & "  0.124  1.032 "
            Naiyo(6, 7) = FileNameKey & "2.6"

            If FlowRegimeType(CurrentRow, ColumnIndex2) = 4 Then
                FileNameKey = "&"
            Else
                FileNameKey = ""
            End If
            Naiyo(7, 1) = FileNameKey & "④"
            Naiyo(7, 2) = FileNameKey & "長方形断面"
            Naiyo(7, 3) = FileNameKey & "h1/L<1/2"
            Naiyo(7, 4) = FileNameKey & "     2/3     2/3     "
            Naiyo(7, 5) = FileNameKey & "0.35"
            Naiyo(7, 6) = FileNameKey & "    -      -   "
            Naiyo(7, 7) = FileNameKey & "2.6"

            ' TATEP(1) gives the header row count and TATEP(2) the data row count that DrawTable
            ' reads, here 2 and 4.
            Itate = 2
            TATEP(1) = 2
            TATEP(2) = 4
            Call DrawTable(PageX1 + 16, 0, 0, Mojisize, 0, 0, False, Nothing)
            ' Advances by the 6 table rows without scaling by Mojisize, unlike the paginated
            ' tables.
            CurrentValue = CurrentValue + TATEP(1) + TATEP(2)
            ' Case 4 is the rectangular section, whose slope cells show "-", so the face-slope
            ' line is printed only for the trapezoid cases.
            If FlowRegimeType(CurrentRow, ColumnIndex2) <> 4 Then
                CurrentValue = CurrentValue + 1
                ttl = Space(11) & "下流面勾配 m2/n2=" _
                      & format2(KOBAIM2(CurrentRow, ColumnIndex2), "#000") & "/" _
                      & format2(KOBAIN2(CurrentRow, ColumnIndex2), "#000") & "  上流面勾配 m1/n1=" _
                      & format2(KOBAIM1(CurrentRow, ColumnIndex2), "#000") & "/" _
                      & format2(KOBAIN1(CurrentRow, ColumnIndex2), "#000")
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            End If
            CurrentValue = CurrentValue + 1
            ttl = Space(11) & "※1 W:堰高さ ※2 アンダーラインは、計算使用Ｃａｓｅ"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

            '転倒ゲート
            Dim MAXGOK As Integer
            ' The tilting-gate section is printed only when ITENGATE = 1. It needs about 15 lines
            ' and shows the tilt level, followed by a stage/discharge table at the weir's
            ' downstream end.
            If ITENGATE(CurrentRow, ColumnIndex2) = 1 Then
                Ikosu = 15
                If (CurrentValue + Ikosu) > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -2
                End If
                CurrentValue = CurrentValue + 2
                ttl = Space(4) & "○転倒ゲートの水位・流量（越流堰下流端）"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                JJ3 = "転倒ゲートを設けた場合、河道水位が越流堰天端を越えても、横越流計算を行わず、河道水位が、転倒ゲートの転倒水位となったときに堰が転倒して越流堰天端高での横越流計算を行うものとする。(No1は、越流堰下流端の敷高)"
                Multiline(JJ3, 6, 6)
                CurrentValue = CurrentValue + 2
                ttl = Space(6) & "転倒水位（越流堰下流端）=" & format2(HGATE(CurrentRow, ColumnIndex2, 1), "##0.000") & "(m)"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                If IyoshiTY = 1 Then
                    Mojisize = 4
                Else
                    Mojisize = 4
                End If
                PRZERO()
                TableColumn = 0
                IyokoS = 1
                ParameterSetCount = 0
                IPTR = 0
                Call SetWaterLevelTableHeaders()
                ' The row count comes from DischargeKqz. Levels come from HeadDepthZ and
                ' discharges from FlowDepthZ, both at position 1.
                MAXGOK = DischargeKqz(CurrentRow, ColumnIndex2, 1)
                For RowIndex = 1 To MAXGOK
                    IPTR = IPTR + 1
                    Naiyo(1 + IPTR + 2, 1) = format2(RowIndex, "##0")
                    Naiyo(1 + IPTR + 2, 2) = format2(HeadDepthZ(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                    Naiyo(1 + IPTR + 2, 3) = format2(FlowDepthZ(CurrentRow, ColumnIndex2, 1, RowIndex), "###0.000")
                    If RowIndex = DischargeKqz(CurrentRow, ColumnIndex2, 1) Or ((CurrentValue + IPTR + 3) >= Int((Igyosu * 4) / Mojisize)) Then
                        TableColumn = TableColumn + 1
                        If TableColumn = 2 Then
                            IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                            If IyokoS = 0 Then IyokoS = 1
                        End If
                        Itate = 2
                        TATEP(1) = 2
                        TATEP(2) = IPTR
                        If TableColumn > IyokoS Then
                            TableColumn = 1
                            PRPAGE(1)
                            PrintNewPage()
                            CurrentValue = 0
                            ParameterSetCount = 0
                        End If
                        ' This table's x position starts at a fixed 30 rather than at PageX1 plus
                        ' an offset as in the other tables.
                        HUKASA = 30 + (TableColumn - 1) * (Xfx2 - Xfx1 + 10)
                        If ParameterSetCount < (TATEP(1) + TATEP(2)) Then ParameterSetCount = TATEP(1) + TATEP(2)
                        Call DrawTable(HUKASA, 0, 0, Mojisize, 0, 1, False, Nothing)
                        IPTR = 0
                        If RowIndex < (DischargeKqz(CurrentRow, ColumnIndex2, 1)) And TableColumn > 1 And (TableColumn Mod IyokoS) = 0 Then
                            CurrentValue = 0
                            ParameterSetCount = 0
                        End If
                        PRZERO()
                        Call SetWaterLevelTableHeaders()
                    End If
                Next
                CurrentValue = CurrentValue + (ParameterSetCount * Mojisize) / 4
            End If

            Ikosu = 15
            If (CurrentValue + Ikosu) > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2
            ' Both flags and MccCode are cleared here. They are set to 1 only when the
            ' McCodeMatrix = 1 branch reaches its cross-section drawings.
            DFlag = 0
            EFlag = 0
            MccCode(CurrentRow, ColumnIndex2) = 0

            If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                If CalcMethod(CurrentRow, ColumnIndex2) = 1 Then
                    FileNameKey = "(5)"
                Else
                    FileNameKey = "(3)"
                End If
            Else
                If CalcMethod(CurrentRow, ColumnIndex2) = 1 Then
                    FileNameKey = "(4)"
                Else
                    FileNameKey = "(2)"
                End If
            End If
            ttl = Space(2) & FileNameKey & "河道の条件"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 2
            ttl = Space(4) & "○計算断面諸元(ｱﾝﾀﾞｰﾗｲﾝは堰下流端"
            ' LevelZa = 1 adds to the heading that the sections between the weir ends are computed
            ' from the end data. It also changes the first section listed below.
            If LevelZa(CurrentRow, ColumnIndex2, 1) = 1 Then
                ttl = ttl & "､越流堰上下流端入力データによりその間は計算)"
            Else
                ttl = ttl & ")"
            End If
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ' These names are looked up by the MemoMatrix section-type code: 1 single section, 2
            ' compound section, 3 coordinates.
            IKANRV(1) = "単断面"
            IKANRV(2) = "複断面"
            IKANRV(3) = "座　標"

            ' McCodeMatrix picks the layout. 1 means sections are described by shape or
            ' coordinates; 2 and 3 mean stage tables, where 3 adds a wetted-perimeter column.
            W_Renamed = McCodeMatrix(CurrentRow, ColumnIndex2, 1)
            If W_Renamed = 1 Then
                CompoundCount = 0
                CoordCount = 0
                MS = 0
                ' The first section is 3 - LevelZa. LevelZa = 1 starts at section 2 and LevelZa =
                ' 2 starts at section 1. The same range is used by every section table below.
                For X_Renamed = (3 - LevelZa(CurrentRow, ColumnIndex2, 1)) To CountM(CurrentRow, ColumnIndex2, 1)
                    If MemoMatrix(CurrentRow, ColumnIndex2, 1, X_Renamed) = 2 Then CompoundCount = CompoundCount + 1
                    If MemoMatrix(CurrentRow, ColumnIndex2, 1, X_Renamed) = 3 Then CoordCount = CoordCount + 1
                Next
                ' MS = 1 when every listed section is coordinate-type. For example, with start 2
                ' and CountM 6 there are 5 sections, so CoordCount = 5 gives MS = 1. MS = 2 when
                ' some are coordinate-type, and MS = 3 when none are.
                If CoordCount = (CountM(CurrentRow, ColumnIndex2, 1) - (3 - LevelZa(CurrentRow, ColumnIndex2, 1))) + 1 Then
                    MS = 1
                ElseIf CoordCount > 0 Then
                    MS = 2
                Else
                    MS = 3
                End If
                ' Text size and the row-height factor KOKAN depend on the page layout IyoshiTY,
                ' the section mix and POINTSET. Compound sections get the smallest text because
                ' they add four columns.
                If IyoshiTY = 1 Then
                    If MS = 1 Then
                        Mojisize = 2
                        KOKAN = 2
                    ElseIf CompoundCount > 0 Then
                        If POINTSET = 0.97 Then
                            Mojisize = 1.6
                        Else
                            Mojisize = 1.8
                        End If
                        KOKAN = 2
                    Else
                        If POINTSET = 0.97 Then
                            Mojisize = 2.3
                        Else
                            Mojisize = 2.5
                        End If
                        KOKAN = 2.5
                    End If

                    ' WALL is the LenMbcs width of the coordinate column. The header is padded to
                    ' it and coordinate text is wrapped at it.
                    WALL = 88
                Else
                    If MS = 1 Then
                        Mojisize = 2.8
                        KOKAN = 3
                    ElseIf CompoundCount > 0 Then
                        If POINTSET = 0.97 Then
                            Mojisize = 2.6
                        Else
                            Mojisize = 2.8
                        End If
                        KOKAN = 3
                    Else
                        If POINTSET = 0.97 Then
                            Mojisize = 3.6
                        Else
                            Mojisize = 3.8
                        End If
                        KOKAN = 4
                    End If

                    WALL = 88
                End If
            ElseIf W_Renamed = 2 OrElse W_Renamed = 3 Then
                Mojisize = 4
            End If
            PRZERO()
            TableColumn = 0
            IyokoS = 1
            ParameterSetCount = 0
            IPTR = 0

            ' RIGHT1 and WALL are passed ByRef. For layout 1 this only writes the header padding
            ' into RIGHT1, which is overwritten before use.
            SetSectionHeaders(RIGHT1, WALL)

            W_Renamed = McCodeMatrix(CurrentRow, ColumnIndex2, 1)
            If W_Renamed = 1 Then
                If MS = 1 Then
                    ' The MS = 1 table shows each section with one coordinate column. Its list may
                    ' wrap onto extra rows, and those rows count toward the page fit.
                    For RowIndex = (3 - LevelZa(CurrentRow, ColumnIndex2, 1)) To CountM(CurrentRow, ColumnIndex2, 1)
                        IPTR = IPTR + 1
                        If RowIndex = MmkCount(CurrentRow, ColumnIndex2) Then
                            JJ3 = "&"
                        Else
                            JJ3 = ""
                        End If
                        ' Printed numbers always start at 1. With LevelZa = 1 the loop starts at
                        ' section 2, and 2 + 1 - 2 = 1.
                        Naiyo(1 + IPTR + 2, 1) = format2(RowIndex + LevelZa(CurrentRow, ColumnIndex2, 1) - 2, "##0 ")
                        Naiyo(1 + IPTR + 2, 2) = BasinNames(CurrentRow, ColumnIndex2, 1, RowIndex)
                        Naiyo(1 + IPTR + 2, 3) = JJ3 & format2(DeltaDistance(CurrentRow, ColumnIndex2, 1, RowIndex), "###0.000")
                        Naiyo(1 + IPTR + 2, 4) = JJ3 & " 1/" & format2(SLOPB2(CurrentRow, ColumnIndex2, 1, RowIndex), "####0.0")
                        Naiyo(1 + IPTR + 2, 5) = JJ3 & format2(SODB2(CurrentRow, ColumnIndex2, 1, RowIndex), "#0.0000")
                        Naiyo(1 + IPTR + 2, 6) = JJ3 & format2(HeadBase(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                        ' A HeadEnergy value of exactly 1000 prints an empty cell instead of a
                        ' number.
                        If HeadEnergy(CurrentRow, ColumnIndex2, 1, RowIndex) = 1000 Then
                            Naiyo(1 + IPTR + 2, 7) = ""
                        Else
                            Naiyo(1 + IPTR + 2, 7) = JJ3 & format2(HeadEnergy(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                        End If

                        Naiyo(1 + IPTR + 2, 8) = JJ3 & IKANRV(MemoMatrix(CurrentRow, ColumnIndex2, 1, RowIndex))
                        ' J remembers the row before the coordinates are added. After the loop it
                        ' becomes the number of continuation rows the coordinate list used.
                        J = IPTR

                        ' Coordinate pairs are appended to column 9. When a pair would push the
                        ' cell past WALL, the cell goes back to its previous text, is padded to
                        ' WALL, and the pair starts a new continuation row. For example, pairs
                        ' such as "(12.5,3.25)" are 11 wide: eight fill 88 exactly, and the ninth
                        ' wraps.
                        For ColumnIndex = 1 To IDANRV(CurrentRow, ColumnIndex2, 1, RowIndex)
                            Naiyo(1 + IPTR + 2, 9) = Naiyo(1 + IPTR + 2, 9) & "(" _
                                                     & format2(XZAxisHistory(CurrentRow, ColumnIndex2, 1, RowIndex, ColumnIndex), "#####0.0##") & "," _
                                                     & format2(YZAxisHistory(CurrentRow, ColumnIndex2, 1, RowIndex, ColumnIndex), "#####0.0##") & ")"
                            ' BestYearText holds the cell as it was before the latest pair. The
                            ' wrap test needs that earlier text to roll back to.
                            If ColumnIndex = 1 Then BestYearText = Naiyo(1 + IPTR + 2, 9)
                            If (WALL >= LenMbcs(BestYearText)) And (WALL < LenMbcs(Naiyo(1 + IPTR + 2, 9))) Then
                                Naiyo(1 + IPTR + 2, 9) = BestYearText
                                RIGHT1 = WALL - LenMbcs(Naiyo(1 + IPTR + 2, 9))
                                If RIGHT1 > 0 Then Naiyo(1 + IPTR + 2, 9) = Naiyo(1 + IPTR + 2, 9) & Space(RIGHT1)
                                IPTR = IPTR + 1
                                Naiyo(1 + IPTR + 2, 9) = "(" _
                                                         & format2(XZAxisHistory(CurrentRow, ColumnIndex2, 1, RowIndex, ColumnIndex), "#####0.0##") & "," _
                                                         & format2(YZAxisHistory(CurrentRow, ColumnIndex2, 1, RowIndex, ColumnIndex), "#####0.0##") & ")"
                            End If
                            BestYearText = Naiyo(1 + IPTR + 2, 9)
                        Next
                        ' The last row of the list is padded to WALL so all coordinate cells have
                        ' the same width.
                        RIGHT1 = WALL - LenMbcs(Naiyo(1 + IPTR + 2, 9))
                        If RIGHT1 > 0 Then Naiyo(1 + IPTR + 2, 9) = Naiyo(1 + IPTR + 2, 9) & Space(RIGHT1)
                        J = IPTR - J

                        ' This table uses the row-height factor KOKAN + 1 and counts continuation
                        ' rows J plus a margin of 10. For example, with Igyosu = 50 and KOKAN = 2,
                        ' the limit is 200 / 3, about 66.7.
                        If (RowIndex = CountM(CurrentRow, ColumnIndex2, 1)) Or ((CurrentValue + IPTR + 10 + J) >= ((Igyosu * 4) / (KOKAN + 1))) Then
                            TableColumn = TableColumn + 1
                            If TableColumn = 2 Then
                                IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                                If IyokoS = 0 Then IyokoS = 1
                            End If
                            Itate = 2
                            TATEP(1) = 2
                            TATEP(2) = IPTR
                            If TableColumn > IyokoS Then
                                TableColumn = 1
                                PRPAGE(1)
                                PrintNewPage()
                                CurrentValue = 0
                                ParameterSetCount = 0
                            End If
                            HUKASA = PageX1 + 9 + (TableColumn - 1) * (Xfx2 - Xfx1 + 10)
                            If ParameterSetCount < (TATEP(1) + TATEP(2)) Then ParameterSetCount = TATEP(1) + TATEP(2)
                            Call DrawTable(HUKASA, 0, 0, Mojisize, 0, 1, False, Nothing)
                            IPTR = 0

                            If RowIndex < (CountM(CurrentRow, ColumnIndex2, 1)) And TableColumn > 1 And (TableColumn Mod IyokoS) = 0 Then
                                CurrentValue = 0
                                ParameterSetCount = 0
                            End If
                            PRZERO()

                            Call SetSectionHeaders(RIGHT1, WALL)
                        End If
                    Next
                End If
                ' The MS 2 and MS 3 table lists shape dimensions. Coordinate-type sections get
                ' empty dimension cells, and their coordinates appear in the separate MS = 2 table
                ' below.
                If MS = 2 Or MS = 3 Then
                    For RowIndex = (3 - LevelZa(CurrentRow, ColumnIndex2, 1)) To CountM(CurrentRow, ColumnIndex2, 1)
                        IPTR = IPTR + 1
                        If RowIndex = MmkCount(CurrentRow, ColumnIndex2) Then
                            JJ3 = "&"
                        Else
                            JJ3 = ""
                        End If
                        Naiyo(1 + IPTR + 2, 1) = format2(RowIndex + LevelZa(CurrentRow, ColumnIndex2, 1) - 2, "##0 ")
                        Naiyo(1 + IPTR + 2, 2) = BasinNames(CurrentRow, ColumnIndex2, 1, RowIndex)
                        Naiyo(1 + IPTR + 2, 3) = JJ3 & format2(DeltaDistance(CurrentRow, ColumnIndex2, 1, RowIndex), "###0.000")
                        Naiyo(1 + IPTR + 2, 4) = JJ3 & " 1/" & format2(SLOPB2(CurrentRow, ColumnIndex2, 1, RowIndex), "####0.0")
                        Naiyo(1 + IPTR + 2, 5) = JJ3 & format2(SODB2(CurrentRow, ColumnIndex2, 1, RowIndex), "#0.0000")
                        Naiyo(1 + IPTR + 2, 6) = JJ3 & IKANRV(MemoMatrix(CurrentRow, ColumnIndex2, 1, RowIndex))
                        If MemoMatrix(CurrentRow, ColumnIndex2, 1, RowIndex) = 3 Then
                            Naiyo(1 + IPTR + 2, 7) = ""
                            Naiyo(1 + IPTR + 2, 8) = ""
                            Naiyo(1 + IPTR + 2, 9) = ""
                            Naiyo(1 + IPTR + 2, 10) = ""
                            Naiyo(1 + IPTR + 2, 11) = ""
                        Else
                            Naiyo(1 + IPTR + 2, 7) = JJ3 & format2(BranchWidth(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                            Naiyo(1 + IPTR + 2, 8) = JJ3 & format2(SlopeLeft(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                            Naiyo(1 + IPTR + 2, 9) = JJ3 & format2(SlopeRight(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                            Naiyo(1 + IPTR + 2, 10) = JJ3 & format2(HeadFlow(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                            Naiyo(1 + IPTR + 2, 11) = JJ3 & format2(HeadRight(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                        End If
                        ' RIGHT1 tracks the last filled column. It reaches 13 without compound
                        ' sections and 17 with them. SetSectionHeaders builds its headers from
                        ' IndexSeven and IndexFive, so those must select the same layout for the
                        ' columns to line up.
                        RIGHT1 = 11
                        If CompoundCount <> 0 Then
                            If MemoMatrix(CurrentRow, ColumnIndex2, 1, RowIndex) = 3 Then
                                RIGHT1 = RIGHT1 + 1
                                Naiyo(1 + IPTR + 2, RIGHT1) = ""
                                RIGHT1 = RIGHT1 + 1
                                Naiyo(1 + IPTR + 2, RIGHT1) = ""
                                RIGHT1 = RIGHT1 + 1
                                Naiyo(1 + IPTR + 2, RIGHT1) = ""
                                RIGHT1 = RIGHT1 + 1
                                Naiyo(1 + IPTR + 2, RIGHT1) = ""
                            Else
                                RIGHT1 = RIGHT1 + 1
                                Naiyo(1 + IPTR + 2, RIGHT1) = JJ3 & format2(BankLeft(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                                RIGHT1 = RIGHT1 + 1
                                Naiyo(1 + IPTR + 2, RIGHT1) = JJ3 & format2(BankRight(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                                RIGHT1 = RIGHT1 + 1
                                Naiyo(1 + IPTR + 2, RIGHT1) = JJ3 & format2(SSL(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                                RIGHT1 = RIGHT1 + 1
                                Naiyo(1 + IPTR + 2, RIGHT1) = JJ3 & format2(SideSlopeRight(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                            End If
                        End If
                        RIGHT1 = RIGHT1 + 1
                        Naiyo(1 + IPTR + 2, RIGHT1) = JJ3 & format2(HeadBase(CurrentRow, ColumnIndex2, 1, RowIndex), " ##0.000")
                        If HeadEnergy(CurrentRow, ColumnIndex2, 1, RowIndex) = 1000 Then
                            RIGHT1 = RIGHT1 + 1
                            Naiyo(1 + IPTR + 2, RIGHT1) = ""
                        Else
                            RIGHT1 = RIGHT1 + 1
                            Naiyo(1 + IPTR + 2, RIGHT1) = JJ3 & format2(HeadEnergy(CurrentRow, ColumnIndex2, 1, RowIndex), " ##0.000")
                        End If

                        ' The height limit here divides by KOKAN + 1/2. For example, Igyosu = 50
                        ' and KOKAN = 3 give Int(200 / 3.5) = 57.
                        If (RowIndex = CountM(CurrentRow, ColumnIndex2, 1)) Or ((CurrentValue + IPTR + 10) >= Int((Igyosu * 4) / (KOKAN + 1 / 2))) Then
                            TableColumn = TableColumn + 1
                            If TableColumn = 2 Then
                                IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                                If IyokoS = 0 Then IyokoS = 1
                            End If
                            Itate = 2
                            TATEP(1) = 2
                            TATEP(2) = IPTR
                            If TableColumn > IyokoS Then
                                TableColumn = 1
                                PRPAGE(1)
                                PrintNewPage()
                                CurrentValue = 0
                                ParameterSetCount = 0
                            End If
                            HUKASA = PageX1 + 9 + (TableColumn - 1) * (Xfx2 - Xfx1 + 10)
                            If ParameterSetCount < (TATEP(1) + TATEP(2)) Then ParameterSetCount = TATEP(1) + TATEP(2)
                            Call DrawTable(HUKASA, 0, 0, Mojisize, 0, 1, False, Nothing)
                            IPTR = 0
                            If RowIndex < (CountM(CurrentRow, ColumnIndex2, 1)) And TableColumn > 1 And (TableColumn Mod IyokoS) = 0 Then
                                CurrentValue = 0
                                ParameterSetCount = 0
                            End If
                            PRZERO()
                            Call SetSectionHeaders(RIGHT1, WALL)
                        End If
                    Next
                End If
                ' Advances by the tallest block scaled by KOKAN / 4, for both section tables of
                ' this branch.
                CurrentValue = CurrentValue + (ParameterSetCount * KOKAN) / 4

                ' Only when MS = 2 (mixed types) is a second table printed. It lists the
                ' coordinates of the coordinate-type sections, using the same WALL wrapping as
                ' above, and leaves other sections empty.
                If MS = 2 Then
                    Ikosu = 10
                    If (CurrentValue + Ikosu) > Igyosu Then
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = -1
                    End If
                    CurrentValue = CurrentValue + 1
                    PRZERO()
                    TableColumn = 0
                    IyokoS = 1
                    ParameterSetCount = 0
                    IPTR = 0
                    Call SetSimpleSectionHeaders(RIGHT1, WALL)
                    For RowIndex = (3 - LevelZa(CurrentRow, ColumnIndex2, 1)) To CountM(CurrentRow, ColumnIndex2, 1)
                        IPTR = IPTR + 1
                        Naiyo(1 + IPTR + 2, 1) = format2(RowIndex + LevelZa(CurrentRow, ColumnIndex2, 1) - 2, "##0 ")
                        Naiyo(1 + IPTR + 2, 2) = BasinNames(CurrentRow, ColumnIndex2, 1, RowIndex)
                        Naiyo(1 + IPTR + 2, 3) = format2(DeltaDistance(CurrentRow, ColumnIndex2, 1, RowIndex), "###0.000")
                        Naiyo(1 + IPTR + 2, 4) = IKANRV(MemoMatrix(CurrentRow, ColumnIndex2, 1, RowIndex))
                        If MemoMatrix(CurrentRow, ColumnIndex2, 1, RowIndex) = 3 Then
                            For ColumnIndex = 1 To IDANRV(CurrentRow, ColumnIndex2, 1, RowIndex)
                                Naiyo(1 + IPTR + 2, 5) = Naiyo(1 + IPTR + 2, 5) & "(" _
                                                         & format2(XZAxisHistory(CurrentRow, ColumnIndex2, 1, RowIndex, ColumnIndex), "#####0.0##") & "," _
                                                         & format2(YZAxisHistory(CurrentRow, ColumnIndex2, 1, RowIndex, ColumnIndex), "#####0.0##") & ")"
                                If ColumnIndex = 1 Then BestYearText = Naiyo(1 + IPTR + 2, 5)
                                If (WALL >= LenMbcs(BestYearText)) And (WALL < LenMbcs(Naiyo(1 + IPTR + 2, 5))) Then
                                    Naiyo(1 + IPTR + 2, 5) = BestYearText
                                    RIGHT1 = WALL - LenMbcs(Naiyo(1 + IPTR + 2, 5))
                                    If RIGHT1 > 0 Then Naiyo(1 + IPTR + 2, 5) = Naiyo(1 + IPTR + 2, 5) & Space(RIGHT1)
                                    IPTR = IPTR + 1
                                    Naiyo(1 + IPTR + 2, 5) = "(" _
                                                             & format2(XZAxisHistory(CurrentRow, ColumnIndex2, 1, RowIndex, ColumnIndex), "#####0.0##") & "," _
                                                             & format2(YZAxisHistory(CurrentRow, ColumnIndex2, 1, RowIndex, ColumnIndex), "#####0.0##") & ")"
                                End If
                                BestYearText = Naiyo(1 + IPTR + 2, 5)
                            Next
                            RIGHT1 = WALL - LenMbcs(Naiyo(1 + IPTR + 2, 5))
                            If RIGHT1 > 0 Then Naiyo(1 + IPTR + 2, 5) = Naiyo(1 + IPTR + 2, 5) & Space(RIGHT1)
                        Else
                            Naiyo(1 + IPTR + 2, 5) = ""
                        End If
                        If (RowIndex = CountM(CurrentRow, ColumnIndex2, 1)) Or ((CurrentValue + IPTR + 3) >= Int((Igyosu * 4) / Mojisize)) Then
                            TableColumn = TableColumn + 1
                            If TableColumn = 2 Then
                                IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                                If IyokoS = 0 Then IyokoS = 1
                            End If
                            Itate = 2
                            TATEP(1) = 2
                            TATEP(2) = IPTR
                            If TableColumn > IyokoS Then
                                TableColumn = 1
                                PRPAGE(1)
                                PrintNewPage()
                                CurrentValue = 0
                                ParameterSetCount = 0
                            End If
                            HUKASA = PageX1 + 9 + (TableColumn - 1) * (Xfx2 - Xfx1 + 10)
                            If ParameterSetCount < (TATEP(1) + TATEP(2)) Then ParameterSetCount = TATEP(1) + TATEP(2)
                            Call DrawTable(HUKASA, 0, 0, Mojisize, 0, 1, False, Nothing)
                            IPTR = 0
                            If RowIndex < (CountM(CurrentRow, ColumnIndex2, 1)) And TableColumn > 1 And (TableColumn Mod IyokoS) = 0 Then
                                CurrentValue = 0
                                ParameterSetCount = 0
                            End If
                            PRZERO()
                            Call SetSimpleSectionHeaders(RIGHT1, WALL)
                        End If
                    Next
                    CurrentValue = CurrentValue + (ParameterSetCount * KOKAN) / 4
                End If
                ' McValue is 1 when no listed section is compound and 2 otherwise. It is set
                ' together with the flags just before the cross sections are drawn.
                If CompoundCount = 0 Then
                    McValue(CurrentRow, ColumnIndex2) = 1
                Else
                    McValue(CurrentRow, ColumnIndex2) = 2
                End If
                DFlag = 1
                EFlag = 1
                MccCode(CurrentRow, ColumnIndex2) = 1
                Ikosu = 12
                If (CurrentValue + Ikosu) > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -1
                End If
                CurrentValue = CurrentValue + 1
                ttl = "河道断面(越流堰下流端-左 越流堰上流端-右)"
                PrnText(PageX1 + 9, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                ' The section at position 1 is drawn on the left. Section MMOTO is drawn 25 units
                ' to the right, starting at the same line.
                IX1 = PageX1 + 20
                IY1 = PageY1 + CurrentValue * 5
                Call Kadodanmen(Pict, 2, 1, IX1, IY1, 2, 0)
                ' YY0 keeps the larger of the IY1 values seen after each drawing call. The cursor
                ' then moves to that line, converted back to lines and pushed 0.9 of a line
                ' further down.
                YY0 = IY1
                IX1 = IX1 + 25
                IY1 = PageY1 + CurrentValue * 5
                Call Kadodanmen(Pict, 2, MMOTO(CurrentRow, ColumnIndex2, 1), IX1, IY1, 2, 1)
                If IY1 > YY0 Then YY0 = IY1
                CurrentValue = (YY0 - PageY1) / 5 + 0.9

            ElseIf W_Renamed = 2 OrElse W_Renamed = 3 Then

                ' Stage-table layout. Each section from 2 to CountM gets seven rows, one per
                ' stage: the section columns are filled only on the first row, and the later rows
                ' blank them. Printed numbers are RowIndex - 1.
                For RowIndex = 2 To CountM(CurrentRow, ColumnIndex2, 1)
                    IPTR = IPTR + 1
                    Naiyo(1 + IPTR + 2, 1) = format2(RowIndex - 1, "##0")
                    Naiyo(1 + IPTR + 2, 2) = BasinNames(CurrentRow, ColumnIndex2, 1, RowIndex)
                    Naiyo(1 + IPTR + 2, 3) = format2(DeltaDistance(CurrentRow, ColumnIndex2, 1, RowIndex), "###0.000")
                    Naiyo(1 + IPTR + 2, 4) = format2(SODB2(CurrentRow, ColumnIndex2, 1, RowIndex), "#0.0000")
                    For ColumnIndex = 1 To 7
                        RIGHT1 = 4
                        If ColumnIndex <> 1 Then
                            IPTR = IPTR + 1
                            Naiyo(1 + IPTR + 2, 1) = ""
                            Naiyo(1 + IPTR + 2, 2) = ""
                            Naiyo(1 + IPTR + 2, 3) = ""
                            Naiyo(1 + IPTR + 2, 4) = ""
                        End If
                        RIGHT1 = RIGHT1 + 1
                        Naiyo(1 + IPTR + 2, RIGHT1) = format2(ColumnIndex, "#0")
                        RIGHT1 = RIGHT1 + 1
                        Naiyo(1 + IPTR + 2, RIGHT1) = format2(HeadStages(CurrentRow, ColumnIndex2, 1, RowIndex, ColumnIndex), "##0.000")
                        RIGHT1 = RIGHT1 + 1
                        Naiyo(1 + IPTR + 2, RIGHT1) = format2(BasinBase(CurrentRow, ColumnIndex2, 1, RowIndex, ColumnIndex), "##0.000")
                        ' Only McCodeMatrix = 3 adds the SideStage column, taking each row from
                        ' three to four stage columns.
                        If McCodeMatrix(CurrentRow, ColumnIndex2, 1) = 3 Then
                            RIGHT1 = RIGHT1 + 1
                            Naiyo(1 + IPTR + 2, RIGHT1) = format2(SideStage(CurrentRow, ColumnIndex2, 1, RowIndex, ColumnIndex), "##0.000")
                        End If
                    Next
                    ' The fit test runs only after all seven stage rows of a section are in, so a
                    ' section's rows are never split across blocks.
                    If (RowIndex = CountM(CurrentRow, ColumnIndex2, 1)) Or ((CurrentValue + IPTR + 3) >= Int((Igyosu * 4) / Mojisize)) Then
                        TableColumn = TableColumn + 1
                        If TableColumn = 2 Then
                            IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                            If IyokoS = 0 Then IyokoS = 1
                        End If
                        Itate = 2
                        TATEP(1) = 2
                        TATEP(2) = IPTR
                        If TableColumn > IyokoS Then
                            TableColumn = 1
                            PRPAGE(1)
                            PrintNewPage()
                            CurrentValue = 0
                            ParameterSetCount = 0
                        End If
                        HUKASA = PageX1 + 9 + (TableColumn - 1) * (Xfx2 - Xfx1 + 10)
                        If ParameterSetCount < (TATEP(1) + TATEP(2)) Then ParameterSetCount = TATEP(1) + TATEP(2)
                        Call DrawTable(HUKASA, 0, 0, Mojisize, 0, 1, False, Nothing)
                        IPTR = 0
                        If RowIndex < (CountM(CurrentRow, ColumnIndex2, 1)) And TableColumn > 1 And (TableColumn Mod IyokoS) = 0 Then
                            CurrentValue = 0
                            ParameterSetCount = 0
                        End If
                        PRZERO()
                        SetSectionHeaders(RIGHT1, WALL)
                    End If
                Next
                CurrentValue = CurrentValue + (ParameterSetCount * Mojisize) / 4
            End If
            Ikosu = 12
            If (CurrentValue + Ikosu) > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2
            ttl = Space(4) & "○河道計算開始断面の水位・流量"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            If IyoshiTY = 1 Then
                Mojisize = 4
            Else
                Mojisize = 4
            End If
            PRZERO()
            TableColumn = 0
            IyokoS = 1
            ParameterSetCount = 0
            IPTR = 0

            Call SetWaterLevelTableHeaders()
            ' Rows come from DischargeKq and use HeadDepth and FlowDepth at position 1. The
            ' pagination loop matches the distance table, with blocks at PageX1 + 9.
            MAXGOK = DischargeKq(CurrentRow, ColumnIndex2, 1)
            For RowIndex = 1 To MAXGOK
                IPTR = IPTR + 1
                Naiyo(1 + IPTR + 2, 1) = format2(RowIndex, "##0")
                Naiyo(1 + IPTR + 2, 2) = format2(HeadDepth(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                Naiyo(1 + IPTR + 2, 3) = format2(FlowDepth(CurrentRow, ColumnIndex2, 1, RowIndex), "##0.000")
                If RowIndex = DischargeKq(CurrentRow, ColumnIndex2, 1) Or ((CurrentValue + IPTR + 3) >= Int((Igyosu * 4) / Mojisize)) Then
                    TableColumn = TableColumn + 1
                    If TableColumn = 2 Then
                        IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                        If IyokoS = 0 Then IyokoS = 1
                    End If
                    Itate = 2
                    TATEP(1) = 2
                    TATEP(2) = IPTR
                    If TableColumn > IyokoS Then
                        TableColumn = 1
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = 0
                        ParameterSetCount = 0
                    End If
                    HUKASA = PageX1 + 9 + (TableColumn - 1) * (Xfx2 - Xfx1 + 10)
                    If ParameterSetCount < (TATEP(1) + TATEP(2)) Then ParameterSetCount = TATEP(1) + TATEP(2)
                    Call DrawTable(HUKASA, 0, 0, Mojisize, 0, 1, False, Nothing)
                    IPTR = 0
                    If RowIndex < (DischargeKq(CurrentRow, ColumnIndex2, 1)) And TableColumn > 1 And (TableColumn Mod IyokoS) = 0 Then
                        CurrentValue = 0
                        ParameterSetCount = 0
                    End If
                    PRZERO()
                    Call SetWaterLevelTableHeaders()
                End If
            Next
            CurrentValue = CurrentValue + (ParameterSetCount * Mojisize) / 4

            Ikosu = 3
            If (CurrentValue + Ikosu) > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2
            ' Qc is formatted with SEIDOS, the discharge format also used in the result tables.
            ttl = Space(4) & "○下流河川への許容放流量  Qc=" & format2(QC(CurrentRow, ColumnIndex2), SEIDOS) & "(m3/s)"
            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        End Sub

        ''' <summary>
        ''' Writes header rows 2 and 3 for the weir distance and slope table. It is called again
        ''' after every flushed block.
        ''' </summary>
        Sub SetDistanceTableHeaders()
            Naiyo(2, 1) = "番  号"
            Naiyo(2, 2) = " 距離(L) "
            Naiyo(2, 3) = " 勾配(ir) "
            Naiyo(3, 1) = ""
            Naiyo(3, 2) = "(m)"
            Naiyo(3, 3) = ""
        End Sub

        Sub SetWaterLevelTableHeaders()
            Naiyo(2, 1) = " No "
            Naiyo(2, 2) = " 水 位 Ho "
            Naiyo(2, 3) = " 流 量 Qo "
            Naiyo(3, 1) = ""
            Naiyo(3, 2) = "(m)"
            Naiyo(3, 3) = "(m3/s)"
        End Sub

        ''' <summary>
        ''' Builds header rows 2 and 3 for the river section table. The ByRef J returns the header
        ''' padding for layout 1, or the last header column for layouts 2 and 3; J10 supplies the
        ''' coordinate column width.
        ''' </summary>
        Sub SetSectionHeaders(ByRef J As Integer, ByRef J10 As Integer)
            If McCodeMatrix(CurrentRow, ColumnIndex2, 1) = 1 Then
                Select Case IndexSeven
                    Case 1
                        Naiyo(2, 1) = " No "
                        Naiyo(2, 2) = " 　断面名称　 "
                        Naiyo(2, 3) = " 距離Lr "
                        Naiyo(2, 4) = "河床勾配ir"
                        Naiyo(2, 5) = "粗度係数S"
                        Naiyo(2, 6) = "河床高Hd"
                        Naiyo(2, 7) = "越流堰敷高Hu"
                        Naiyo(2, 8) = "断面形状"
                        ' Centres the 10-wide coordinate label in WALL. For example, (88 - 10) / 2
                        ' = 39 spaces on each side gives 88.
                        J = (J10 - 10) / 2
                        Naiyo(2, 9) = Space(J) & "座 標(X,Y)" & Space(J)
                        Naiyo(3, 1) = ""
                        Naiyo(3, 2) = ""
                        Naiyo(3, 3) = "(m)"
                        Naiyo(3, 4) = ""
                        Naiyo(3, 5) = ""
                        Naiyo(3, 6) = "(m)"
                        Naiyo(3, 7) = "(m)"
                        Naiyo(3, 8) = ""
                        Naiyo(3, 9) = ""

                    ' Layouts 2 and 3 have 11 fixed columns. A nonzero IndexFive adds four
                    ' compound-section columns, and the last two columns are bed height and weir
                    ' sill height, giving 13 or 17 columns.
                    Case 2, 3
                        Naiyo(2, 1) = " No "
                        Naiyo(2, 2) = " 　断面名称　 "
                        Naiyo(2, 3) = " 距離Lr "
                        Naiyo(2, 4) = "河床勾配ir"
                        Naiyo(2, 5) = "粗度係数S"
                        Naiyo(2, 6) = "断面形状"
                        Naiyo(2, 7) = "河床幅B"
                        Naiyo(2, 8) = "左岸側低水路"
                        Naiyo(2, 9) = "右岸側低水路"
                        Naiyo(2, 10) = "左岸側高水敷迄"
                        Naiyo(2, 11) = "右岸側高水敷迄"
                        J = 11
                        If IndexFive <> 0 Then
                            J = J + 1
                            Naiyo(2, J) = "左岸側高水"
                            J = J + 1
                            Naiyo(2, J) = "右岸側高水"
                            J = J + 1
                            Naiyo(2, J) = "左岸側堤防の"
                            J = J + 1
                            Naiyo(2, J) = "右岸側堤防の"
                        End If
                        J = J + 1
                        Naiyo(2, J) = "河床高Hd"
                        J = J + 1
                        Naiyo(2, J) = "越流堰敷高Hu"
                        Naiyo(3, 1) = ""
                        Naiyo(3, 2) = ""
                        Naiyo(3, 3) = "(m)"
                        Naiyo(3, 4) = ""
                        Naiyo(3, 5) = ""
                        Naiyo(3, 6) = ""
                        Naiyo(3, 7) = "(m)"
                        Naiyo(3, 8) = "法面勾配1:DL"
                        Naiyo(3, 9) = "法面勾配1:DR"
                        Naiyo(3, 10) = "の高さHL(m)"
                        Naiyo(3, 11) = "の高さHR(m)"
                        J = 11
                        If IndexFive <> 0 Then
                            J = J + 1
                            Naiyo(3, J) = "敷幅BL(m)"
                            J = J + 1
                            Naiyo(3, J) = "敷幅BR(m)"
                            J = J + 1
                            Naiyo(3, J) = "法面勾配1:UL"
                            J = J + 1
                            Naiyo(3, J) = "法面勾配1:DU"
                        End If
                        J = J + 1
                        Naiyo(3, J) = "(m)"
                        J = J + 1
                        Naiyo(3, J) = "(m)"
                End Select

            ElseIf McCodeMatrix(CurrentRow, ColumnIndex2, 1) = 2 Then
                Naiyo(2, 1) = " No "
                Naiyo(2, 2) = " 　断面名称　 "
                Naiyo(2, 3) = "  距離  "
                Naiyo(2, 4) = "粗度係数"
                Naiyo(2, 5) = "水位No"
                Naiyo(2, 6) = " 水位HS "
                Naiyo(2, 7) = "水面幅BB"
                Naiyo(3, 1) = ""
                Naiyo(3, 2) = ""
                Naiyo(3, 3) = "(m)"
                Naiyo(3, 4) = ""
                Naiyo(3, 5) = ""
                Naiyo(3, 6) = "(m)"
                Naiyo(3, 7) = "(m)"

            ElseIf McCodeMatrix(CurrentRow, ColumnIndex2, 1) = 3 Then
                ' Identical to the McCodeMatrix = 2 headers apart from the added wetted-perimeter
                ' column 8.
                Naiyo(2, 1) = " No "
                Naiyo(2, 2) = " 　断面名称　 "
                Naiyo(2, 3) = "  距離  "
                Naiyo(2, 4) = "粗度係数"
                Naiyo(2, 5) = "水位No"
                Naiyo(2, 6) = " 水位HS "
                Naiyo(2, 7) = "水面幅BB"
                Naiyo(2, 8) = " 潤辺SS "
                Naiyo(3, 1) = ""
                Naiyo(3, 2) = ""
                Naiyo(3, 3) = "(m)"
                Naiyo(3, 4) = ""
                Naiyo(3, 5) = ""
                Naiyo(3, 6) = "(m)"
                Naiyo(3, 7) = "(m)"
                Naiyo(3, 8) = "(m)"

            End If
        End Sub

        Sub SetSimpleSectionHeaders(ByRef J As Integer, ByRef J10 As Integer)

            Naiyo(2, 1) = " No "
            Naiyo(2, 2) = " 　断面名称　 "
            Naiyo(2, 3) = " 距離Lr "
            Naiyo(2, 4) = "断面形状"
            ' Pads the coordinate label with J10 / 2 spaces on each side; WALL = 88 gives 44.
            J = J10 / 2
            Naiyo(2, 5) = Space(J) & "座 標(X,Y)" & Space(J)
            Naiyo(3, 1) = ""
            Naiyo(3, 2) = ""
            Naiyo(3, 3) = "(m)"
            Naiyo(3, 4) = ""
            Naiyo(3, 5) = ""
        End Sub

        ''' <summary>
        ''' Prints the calculation-result heading, any supercritical-flow warnings, a one-row weir
        ''' and river summary, the table of maxima against allowed values, and then the weir sketch
        ''' from B2JokenZu.
        ''' </summary>
        Public Sub PrintResultSummary(ByVal Pict As System.Windows.Forms.PictureBox)
            Dim JOU1 As Integer
            Dim JOU3 As Integer
            Dim IROW As Integer
            Dim R1 As Integer

            Ikosu = 20
            If (CurrentValue + Ikosu > Igyosu) Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2

            ' ICHC8 is set to 3 when this item is MIKEDAN or III5 = 1. The later result Subs set 6
            ' and 7 under the same test.
            If CurrentRow = MIKEDAN Or III5 = 1 Then
                ICHC8 = 3
            End If
            ' ICOMP = 6 prints the heading without the IPG section number.
            If ICOMP = 6 Then
                ttl = Space(2) & "計算結果"
            Else
                ttl = Space(2) & IPG & ". 計算結果"
            End If
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            ' Passes 12 as the last PrnText argument, where normal lines pass 0. The warning
            ' includes the ISHU count of levels that did not converge.
            If ErrorMessageFlag = 1 And ISHU > 0 Then
                CurrentValue = CurrentValue + 1
                ttl = Space(3) & "射流(ﾌﾙｰﾄﾞ数>1)が恒常的で,不等流計算収れん無しが" & ISHU & "計算水位で発生､結果は不適"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 12)
                CurrentValue = CurrentValue + 1
            End If
            If (ICOMP = 6 Or ErrorMessageFlag = 1) And FROMAX > 1 And FRONO > 100 Then
                CurrentValue = CurrentValue + 1
                ttl = Space(4) & "射流(ﾌﾙｰﾄﾞ数>1:ﾌﾙｰﾄﾞ数最大" & format2(FROMAX, "###0.0") & _
                      "､射流水位数" & format2(FRONO, "######0") & ")"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 12)
                CurrentValue = CurrentValue + 1
            End If

            ' Saves the line before the "(1)" heading. On the non-IyoshiTY layout the sketch is
            ' placed from this line, beside the tables.
            JOU1 = CurrentValue
            CurrentValue = CurrentValue + 1
            ttl = Space(4) & "(1)各項目最大値"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            If SISETU(ColumnIndex2) <> "" Then
                CurrentValue = CurrentValue + 1
                ttl = Space(6) & "洪水名　: " & SISETU(ColumnIndex2)
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
            End If
            Mojisize = 4
            PRZERO()
            TableColumn = 0
            IyokoS = 1
            ParameterSetCount = 2
            IPTR = 0
            ' The summary is a one-cell table. Row 2 holds weir length, sill height and slope, and
            ' row 3 holds river points and bed widths, with TATEP set to 1 and 1.
            Naiyo(2, 1) = "越流堰延長L=" & format2(HABA(CurrentRow, ColumnIndex2), "##0.000") & "(m)" & _
                          "､堰下流端天端高Hc=" & format2(HEKARY(CurrentRow, ColumnIndex2), "##0.000") & "(m)" & _
                          "､縦断勾配is="
            ' Unlike B2Joken, this tests ISEKOBAI = 2 for a numeric slope; any other value prints
            ' the river-slope text.
            If ISEKOBAI(CurrentRow, ColumnIndex2) = 2 Then
                Naiyo(2, 1) = Naiyo(2, 1) & "1/" & format2(ESLOP(CurrentRow, ColumnIndex2), "####0.0") & Space(4)
            Else
                Naiyo(2, 1) = Naiyo(2, 1) & "河道勾配" & Space(4)
            End If
            Naiyo(3, 1) = "河　道　: "
            ' The point range is printed only when the first section has a name. It runs from
            ' section 1 to section CountM.
            If BasinNames(CurrentRow, ColumnIndex2, 1, 1) <> "" Then
                Naiyo(3, 1) = Naiyo(3, 1) & "地点=" & BasinNames(CurrentRow, ColumnIndex2, 1, 1) & "～" & BasinNames(CurrentRow, ColumnIndex2, 1, CountM(CurrentRow, ColumnIndex2, 1)) & "､"
            End If
            Naiyo(3, 1) = Naiyo(3, 1) & "河床幅B=" & format2(BranchWidth(CurrentRow, ColumnIndex2, 1, 1), "##0.000") & "～" & _
                          format2(BranchWidth(CurrentRow, ColumnIndex2, 1, CountM(CurrentRow, ColumnIndex2, 1)), "##0.000") & "(m)"
            Itate = 2
            TATEP(1) = 1
            TATEP(2) = 1
            Call DrawTable(PageX1 + 10, 0, 0, Mojisize, 0, 0, False, Nothing)
            CurrentValue = CurrentValue + TATEP(1) + TATEP(2)

            CurrentValue = CurrentValue + 1

            Mojisize = 4
            PRZERO()
            TableColumn = 0
            IyokoS = 1
            ParameterSetCount = 2
            IPTR = 0
            Naiyo(2, 1) = "　　項　　目　　"
            Naiyo(2, 2) = "　　　最　大　値　　　"
            ' The header text sets the column widths. IRUTO is the width of the max-value header
            ' and JOU3 one less than the allowed-value header, and cells are padded toward these
            ' widths.
            IRUTO = LenMbcs(Naiyo(2, 2))
            Naiyo(2, 3) = "  　許　容　値　  "
            JOU3 = LenMbcs(Naiyo(2, 3)) - 1

            Naiyo(2, 4) = "　　備   考　　"
            Naiyo(3, 1) = "河道調節前流量"
            Naiyo(3, 2) = " Ｑimax=" & format2(PCMAX(CurrentRow, ColumnIndex2), SEIDOS) & "(m3/s)"
            ' When MJ2 = 1, the peak inflow also shows total runoff and infiltration at time step
            ' IPCOMAX.
            If MJ2(CurrentRow, ColumnIndex2) = 1 Then Naiyo(3, 2) = Naiyo(3, 2) & "(全流出量" _
                                                                & format2(PCS(CurrentRow, ColumnIndex2, IPCOMAX(CurrentRow, ColumnIndex2)), SEIDOS) _
                                                                & "-浸透量" & format2(PCSIN(CurrentRow, ColumnIndex2, IPCOMAX(CurrentRow, ColumnIndex2)), SEIDOS) & ")"
            JOU2 = LenMbcs(Naiyo(3, 2))
            ' The padding goes negative when the text is wider than the header. It is clamped to
            ' 0, so long values are kept whole and the column widens instead.
            R1 = IRUTO - JOU2
            If R1 < 0 Then R1 = 0
            Naiyo(3, 2) = Naiyo(3, 2) & Space(R1)
            Naiyo(3, 3) = ""
            Naiyo(3, 4) = ""
            Naiyo(4, 1) = "河道調節後流量"
            Naiyo(4, 2) = " Ｑomax=" & format2(POMAX(CurrentRow, ColumnIndex2, 1), SEIDOS) & "(m3/s)"
            JOU2 = LenMbcs(Naiyo(4, 2))
            R1 = IRUTO - JOU2
            If R1 < 0 Then R1 = 0
            Naiyo(4, 2) = Naiyo(4, 2) & Space(R1)

            ' The allowed release Qc and its "Over" flag go on the outflow row only when
            ' StorageType is not 1. For StorageType 1, Qc is compared with the river maximum in a
            ' later row.
            If StorageType(CurrentRow, ColumnIndex2) <> 1 Then
                Naiyo(4, 3) = " Qc=" & format2(QC(CurrentRow, ColumnIndex2), SEIDOS) & "(m3/s)"
                JOU2 = LenMbcs(Naiyo(4, 3))
                R1 = JOU3 - JOU2
                If R1 < 0 Then R1 = 0
                Naiyo(4, 3) = Naiyo(4, 3) & Space(R1)
                If POMAX(CurrentRow, ColumnIndex2, 1) > QC(CurrentRow, ColumnIndex2) Then
                    Naiyo(4, 4) = " Over"
                Else
                    Naiyo(4, 4) = ""
                End If
            End If
            Naiyo(5, 1) = "池への越流量　"
            Naiyo(5, 2) = " Σqmax=" & format2(SQMAX(CurrentRow, ColumnIndex2), SEIDOS) & "(m3/s)"
            JOU2 = LenMbcs(Naiyo(5, 2))
            R1 = IRUTO - JOU2
            If R1 < 0 Then R1 = 0
            Naiyo(5, 2) = Naiyo(5, 2) & Space(R1)
            ' The allowed-value cell of the overflow row shows SwitchNames for this item.
            Naiyo(5, 3) = SwitchNames(CurrentRow, ColumnIndex2)
            Naiyo(5, 4) = ""

            Naiyo(6, 1) = "最下流河道水位"
            Naiyo(6, 2) = " Ｈomax=" & format2(HOMAX(CurrentRow, ColumnIndex2), SEIDOSH) & "(m)"
            JOU2 = LenMbcs(Naiyo(6, 2))
            R1 = IRUTO - JOU2
            If R1 < 0 Then R1 = 0
            Naiyo(6, 2) = Naiyo(6, 2) & Space(R1)
            Naiyo(6, 3) = " HWL=" & format2(HighWaterLevel(CurrentRow, ColumnIndex2), "##0.000") & "(m)"
            JOU2 = LenMbcs(Naiyo(6, 3))
            R1 = JOU3 - JOU2
            If R1 < 0 Then R1 = 0
            Naiyo(6, 3) = Naiyo(6, 3) & Space(R1)
            If HOMAX(CurrentRow, ColumnIndex2) > HighWaterLevel(CurrentRow, ColumnIndex2) Then
                Naiyo(6, 4) = " Over"
            Else
                Naiyo(6, 4) = ""
            End If

            ' IROW + 1 is the next grid row. Rows 3 to 6 are fixed, then come the optional release
            ' row, the pond level, the optional area row, the volume, and the optional river
            ' maximum.
            IROW = 5
            If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                IROW = IROW + 1
                Naiyo(1 + IROW, 1) = "遊水池放流量　"
                Naiyo(1 + IROW, 2) = " Ｑmax=" & format2(POMAXB2(CurrentRow, ColumnIndex2, 1), SEIDOS) & "(m3/s)"
                JOU2 = LenMbcs(Naiyo(1 + IROW, 2))
                R1 = IRUTO - JOU2
                If R1 < 0 Then R1 = 0
                Naiyo(1 + IROW, 2) = Naiyo(1 + IROW, 2) & Space(R1)
            End If

            IROW = IROW + 1
            Naiyo(1 + IROW, 1) = "遊水池水位　　"
            Naiyo(1 + IROW, 2) = " Ｈmax=" & format2(PHMAX(CurrentRow, ColumnIndex2, 1), SEIDOSH) & "(m)"
            JOU2 = LenMbcs(Naiyo(1 + IROW, 2))
            R1 = IRUTO - JOU2
            If R1 < 0 Then R1 = 0
            Naiyo(1 + IROW, 2) = Naiyo(1 + IROW, 2) & Space(R1)
            Naiyo(1 + IROW, 3) = " HWL=" & format2(HighWaterLevel(CurrentRow, ColumnIndex2), "##0.000") & "(m)"
            JOU2 = LenMbcs(Naiyo(1 + IROW, 3))
            R1 = JOU3 - JOU2
            If R1 < 0 Then R1 = 0
            Naiyo(1 + IROW, 3) = Naiyo(1 + IROW, 3) & Space(R1)
            If PHMAX(CurrentRow, ColumnIndex2, 1) > HighWaterLevel(CurrentRow, ColumnIndex2) Then
                ' SEKIOVER is appended to the pond-level remarks whether or not the level exceeds
                ' HWL.
                Naiyo(1 + IROW, 4) = " Over " & SEKIOVER
            Else
                Naiyo(1 + IROW, 4) = SEKIOVER
            End If

            If IHFV(CurrentRow, ColumnIndex2) = 1 Then

                IROW = IROW + 1
                Naiyo(1 + IROW, 1) = "遊水池貯留面積"
                Naiyo(1 + IROW, 2) = " Ｆmax=" & format2(PFMAX(CurrentRow, ColumnIndex2, 1), "###,###,###,##0.00") & "(m2)"
                JOU2 = LenMbcs(Naiyo(1 + IROW, 2))
                R1 = IRUTO - JOU2
                If R1 < 0 Then R1 = 0
                Naiyo(1 + IROW, 2) = Naiyo(1 + IROW, 2) & Space(R1)
                Naiyo(1 + IROW, 3) = ""
                Naiyo(1 + IROW, 4) = ""
            End If

            IROW = IROW + 1
            Naiyo(1 + IROW, 1) = "遊水池貯留量　"
            Naiyo(1 + IROW, 2) = " Ｖmax=" & format2(PVMAX(CurrentRow, ColumnIndex2, 1), "###,###,###,##0.00") & "(m3)"
            JOU2 = LenMbcs(Naiyo(1 + IROW, 2))
            R1 = IRUTO - JOU2
            If R1 < 0 Then R1 = 0
            Naiyo(1 + IROW, 2) = Naiyo(1 + IROW, 2) & Space(R1)
            Naiyo(1 + IROW, 3) = ""
            Naiyo(1 + IROW, 4) = ""

            If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                IROW = IROW + 1
                Naiyo(1 + IROW, 1) = "河道最大流量　"
                Naiyo(1 + IROW, 2) = " (Qo+Q)max=" & format2(MaxDischarge(CurrentRow, ColumnIndex2, 1), SEIDOS) & "(m3/s)"
                JOU2 = LenMbcs(Naiyo(1 + IROW, 2))
                R1 = IRUTO - JOU2
                If R1 < 0 Then R1 = 0
                Naiyo(1 + IROW, 2) = Naiyo(1 + IROW, 2) & Space(R1)
                Naiyo(1 + IROW, 3) = " Qc=" & format2(QC(CurrentRow, ColumnIndex2), SEIDOS) & "(m3/s)"
                JOU2 = LenMbcs(Naiyo(1 + IROW, 3))
                R1 = JOU3 - JOU2
                If R1 < 0 Then R1 = 0
                Naiyo(1 + IROW, 3) = Naiyo(1 + IROW, 3) & Space(R1)
                If MaxDischarge(CurrentRow, ColumnIndex2, 1) > QC(CurrentRow, ColumnIndex2) Then
                    Naiyo(1 + IROW, 4) = " Over"
                Else
                    Naiyo(1 + IROW, 4) = ""
                End If
            End If
            Itate = 2
            TATEP(1) = 1
            ' The data row count is IROW - 1. For example, with no optional rows IROW ends at 7,
            ' and rows 3 to 8 give 6 rows.
            TATEP(2) = IROW - 1
            Call DrawTable(PageX1 + 10, 0, 0, Mojisize, 0, 0, False, Nothing)
            CurrentValue = CurrentValue + TATEP(1) + TATEP(2)

            ' IyoshiTY = 1 puts the sketch below the tables and needs about 19 lines. Otherwise it
            ' goes to the right of the tables, starting at the saved JOU1 line.
            If IyoshiTY = 1 Then
                Ikosu = 19
                If (CurrentValue + Ikosu) > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -2
                End If
                CurrentValue = CurrentValue + 2
                GX1 = PageX1 + 15
                GY1 = PageY1 + CurrentValue * 5 + 15
            Else
                GX1 = PageX1 + (Xfx2 - Xfx1) + 15
                GY1 = PageY1 + JOU1 * 5 + 15
            End If
            Call B2JokenZu(Pict, GX1, GY1)
        End Sub


        ''' <summary>
        ''' Prints, for every section, the maximum water level and the time it was reached. The row
        ''' of section MmkCount is marked, and the page is ended unless this is the last report
        ''' item.
        ''' </summary>
        Public Sub PrintMaxWaterLevels(ByVal Pict As System.Windows.Forms.Control)
            '-------------------------------------------- 各断面の最大水位計算 --------------------
            Ikosu = 15
            If (CurrentValue + Ikosu > Igyosu) Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2
            ttl = Space(4) & "(2)河道各断面の計算最大水位(ｱﾝﾀﾞｰﾗｲﾝは､堰下流端)"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            If IyoshiTY = 1 Then
                Mojisize = 4
            Else
                Mojisize = 4
            End If
            PRZERO()
            TableColumn = 0
            IyokoS = 1
            ParameterSetCount = 2
            IPTR = 0
            Call SetMaxLevelHeaders()
            For RowIndex = 1 To CountM(CurrentRow, ColumnIndex2, 1)
                IPTR = IPTR + 1
                If RowIndex = MmkCount(CurrentRow, ColumnIndex2) Then
                    JJ3 = "&"
                Else
                    JJ3 = ""
                End If
                ' Numbering here starts the loop at section 1. With LevelZa = 1, section 1 prints
                ' as 0 and section 2 as 1, matching the condition tables.
                Naiyo(1 + IPTR + 2, 1) = JJ3 & format2(RowIndex + LevelZa(CurrentRow, ColumnIndex2, 1) - 2, "####0")
                Naiyo(1 + IPTR + 2, 2) = JJ3 & format2(DeltaDistance(CurrentRow, ColumnIndex2, 1, RowIndex), "###0.000")
                Naiyo(1 + IPTR + 2, 3) = JJ3 & format2(HMAX(CurrentRow, ColumnIndex2, RowIndex), SEIDOSH)
                Naiyo(1 + IPTR + 2, 4) = JJ3 & format2(TMAX(CurrentRow, ColumnIndex2, RowIndex), "####0")
                ' ParameterSetCount starts at 2 and is zeroed at the first flush. This reserves
                ' two extra lines only for the first block.
                If RowIndex = CountM(CurrentRow, ColumnIndex2, 1) Or ((CurrentValue + IPTR + ParameterSetCount + 3) >= Int((Igyosu * 4) / Mojisize)) Then

                    TableColumn = TableColumn + 1
                    ParameterSetCount = 0
                    If TableColumn = 2 Then
                        IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                        If IyokoS = 0 Then IyokoS = 1
                    End If
                    Itate = 2
                    TATEP(1) = 2
                    TATEP(2) = IPTR
                    If TableColumn > IyokoS Then
                        TableColumn = 1
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = 0
                    End If
                    ' JJJ records the bottom line of the first block in each row: the cursor, 2
                    ' lines, headers and rows. The cursor is set from it after the loop.
                    If TableColumn = 1 Then JJJ = CurrentValue + 2 + TATEP(1) + TATEP(2)
                    Call DrawTable(PageX1 + 14 + (TableColumn - 1) * (Xfx2 - Xfx1 + 10), 0, 0, Mojisize, 0, 1, False, Nothing)
                    IPTR = 0
                    ' With IyoshiTY = 1 the cursor returns to 0 after every block. Otherwise it
                    ' returns to 0 only after the last block that fits across.
                    If IyoshiTY = 1 Then
                        CurrentValue = 0
                    ElseIf TableColumn > 1 And (TableColumn Mod IyokoS) = 0 Then
                        CurrentValue = 0
                    End If
                    PRZERO()
                    Call SetMaxLevelHeaders()
                End If
            Next
            ' Converts JJJ to body-text lines by scaling with Mojisize / 4.
            CurrentValue = JJJ * Mojisize / 4
            ' Only the final report item, when ICT, CurrentRow and ColumnIndex2 match their
            ' last-item values and ILASTP is 3, ends with PRPAGE alone. Every other case also
            ' starts a new page with the cursor at 0.
            If ICT <> IORDMY Or CurrentRow <> IDCNTM Or ColumnIndex2 <> IMCNTM Or ILASTP <> 3 Then

                PRPAGE(1)
                PrintNewPage()
                CurrentValue = 0
                Exit Sub

            End If
            PRPAGE(1)
            Return
        End Sub

        Sub SetMaxLevelHeaders()
            Naiyo(2, 1) = "断面No"
            Naiyo(2, 2) = " 距離(Lr) "
            Naiyo(2, 3) = "最大水位(Hoi)"
            Naiyo(2, 4) = "最大水位迄の時間(toi)"
            Naiyo(3, 1) = ""
            Naiyo(3, 2) = "(m)"
            Naiyo(3, 3) = "(m)"
            Naiyo(3, 4) = "(分)"
        End Sub

        ''' <summary>
        ''' Prints the time series of inflow, outflow, levels, overflow and pond storage. It prints
        ''' only every TPCHDV-th step plus the steps around peak storage, and marks the peak row.
        ''' </summary>
        Public Sub PrintRegulationResults(ByVal Pict As System.Windows.Forms.Control)
            Dim IPT As Integer
            Dim MKHM As Double
            Dim ID, M9, MAX1 As Long
            Dim HMAX As Single
            Dim ID0 As Long
            Dim KETA As String

            If CurrentRow = MIKEDAN Or III5 = 1 Then ICHC8 = 6

            ' Finds the storage peak in PvValues column 1. Because the test is <=, the last step
            ' holding the maximum wins here.
            ID0 = 0
            MKHM = PvValues(1, 1)
            For ID = 1 To DataCount
                If MKHM <= PvValues(ID, 1) Then MKHM = PvValues(ID, 1) : ID0 = ID
            Next

            ' Then picks the first step whose storage equals the peak after rounding to 3
            ' decimals. For example, 100.0002 at step 5 and 100.0004 at step 8 both round to
            ' 100.000, so ID0 moves back to 5.
            For ID = 1 To DataCount
                If Int(MKHM * 1000 + 0.5001) / 1000 = Int(PvValues(ID, 1) * 1000 + 0.5001) / 1000 Then ID0 = ID : Exit For
            Next

            CurrentValue = 0
            ttl = Space(0) & IPG & ". 横越流式調節池の洪水調節計算結果(計算時間ピッチ Δt=" & _
                  format2(CalcTimeStep, "##0.0") & "分)"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            ' ShapeCode 5 adds the observed-rainfall period line and, in the table, a date/time
            ' column.
            If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                CurrentValue = CurrentValue + 1
                ttl = Space(4) & "(実績降雨  " & Dates(CurrentRow, ColumnIndex2) & Space(1) & Times(CurrentRow, ColumnIndex2) & _
                      " ～ " & DateEnds(CurrentRow, ColumnIndex2) & Space(1) & JHME(CurrentRow, ColumnIndex2) & ")"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            End If
            If TPCHP > CalcTimeStep Then
                CurrentValue = CurrentValue + 1
                ttl = Space(2) & "計算は" & format2(CalcTimeStep, JIKOKUS1) & "(分)毎に行っていますが､出力はピーク時間前後を除き" & _
                      format2(TPCHP, JIKOKUS3) & "(分)毎に行っています"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            End If
            CurrentValue = CurrentValue + 1

            ' Text size is chosen from the layout, StorageType, ShapeCode and POINTSET. Layouts
            ' with more columns get the smaller sizes.
            If IyoshiTY = 1 Then
                If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                    If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                        If POINTSET = 0.97 Then
                            Mojisize = 2.25
                        Else
                            Mojisize = 2.3
                        End If
                    Else
                        If POINTSET = 0.97 Then
                            Mojisize = 2.5
                        Else
                            Mojisize = 2.6
                        End If
                    End If
                Else
                    If POINTSET = 0.97 Then
                        Mojisize = 2.7
                    Else
                        Mojisize = 2.8
                    End If
                End If
            Else
                If ShapeCode(CurrentRow, ColumnIndex2) = 5 And StorageType(CurrentRow, ColumnIndex2) = 1 Then
                    If POINTSET = 0.97 Then
                        Mojisize = 3.5
                    Else
                        Mojisize = 3.6
                    End If
                Else
                    Mojisize = 3.8
                End If
            End If
            PRZERO()
            TableColumn = 0
            IyokoS = 1
            ParameterSetCount = 2
            IPTR = 0
            ' SetRegulationHeaders returns the column count through IPT. IPT is then reused as the
            ' data column cursor on each row.
            Call SetRegulationHeaders(IPT)
            ' The printed range is the smaller of ID66 / TtpchValue and DataCount. For example,
            ' 720 / 2 gives 360 steps when enough data exist.
            MAX1 = ID66 / TtpchValue
            If MAX1 < DataCount Then M9 = MAX1 Else M9 = DataCount
            KETA = ""
            ' SuiiKeta sets the decimals from 2 to 6 for the level and pond-level columns. Other
            ' values leave an empty format string.
            If PrintOutParam.SuiiKeta = 2 Then
                KETA = "#####0.00"
            ElseIf PrintOutParam.SuiiKeta = 3 Then
                KETA = "####0.000"
            ElseIf PrintOutParam.SuiiKeta = 4 Then
                KETA = "###0.0000"
            ElseIf PrintOutParam.SuiiKeta = 5 Then
                KETA = "##0.00000"
            ElseIf PrintOutParam.SuiiKeta = 6 Then
                KETA = "#0.000000"
            End If

            RowNumber = 0
            For ID = 1 To M9
                ' And binds tighter than Or, so a step prints if it is within 10 of ID0, or on the
                ' TPCHDV grid, or the last step. For example, with TPCHDV = 6 and ID0 = 50, steps
                ' 1, 7, 13 and so on print, plus all of 40 to 60 and M9.
                If ID >= ID0 - 10 And ID <= ID0 + 10 _
                 Or (ID - 1) Mod TPCHDV = 0 Or ID = M9 Then

                    ' The maximum level across all sections at this step. It starts from 0, so a
                    ' set of all-negative levels prints 0.
                    HMAX = 0
                    For ColumnIndex = 1 To CountM(CurrentRow, ColumnIndex2, 1)
                        If HeadArray(CurrentRow, ColumnIndex2, ID, ColumnIndex) > HMAX Then HMAX = HeadArray(CurrentRow, ColumnIndex2, ID, ColumnIndex)
                    Next
                    ' Elapsed minutes, where step 1 is time 0.
                    T1 = (ID - 1) * CalcTimeStep

                    RowNumber = RowNumber + 1
                    IPTR = IPTR + 1

                    ' Only the peak-storage row gets the "&" marker on every cell.
                    If ID = ID0 Then FileNameKey = "&" Else FileNameKey = ""

                    If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                        ' Going through CStr before CDbl gives the Double the shortest decimal
                        ' text of the value. A Single 0.1 therefore formats as 0.1 rather than as
                        ' its widened binary value.
                        Naiyo(1 + IPTR + 2, 1) = FileNameKey & format2(CDbl(CStr(RowNumber)), "####0")
                        Naiyo(1 + IPTR + 2, 2) = FileNameKey & JYMDJHM(CurrentRow, ColumnIndex2, ID)
                        Naiyo(1 + IPTR + 2, 3) = FileNameKey & format2(CDbl(CStr(T1)), JIKOKUS1)
                        IPT = 3
                    Else
                        Naiyo(1 + IPTR + 2, 1) = FileNameKey & format2(CDbl(CStr(RowNumber)), "####0")
                        Naiyo(1 + IPTR + 2, 2) = FileNameKey & format2(CDbl(CStr(T1)), JIKOKUS1)
                        IPT = 2
                    End If
                    IPT = IPT + 1
                    Naiyo(1 + IPTR + 2, IPT) = FileNameKey & format2(CDbl(CStr(InflowRate(CurrentRow, ColumnIndex2, ID))), SEIDOS)
                    IPT = IPT + 1
                    Naiyo(1 + IPTR + 2, IPT) = FileNameKey & format2(CDbl(CStr(DischargeRate(CurrentRow, ColumnIndex2, ID))), SEIDOS)
                    IPT = IPT + 1
                    Naiyo(1 + IPTR + 2, IPT) = FileNameKey & format2(HeadKd(CurrentRow, ColumnIndex2, ID), KETA)
                    IPT = IPT + 1
                    ' The first step leaves the section-maximum level empty.
                    If ID = 1 Then
                        Naiyo(1 + IPTR + 2, IPT) = ""
                    Else
                        Naiyo(1 + IPTR + 2, IPT) = FileNameKey & format2(CDbl(CStr(HMAX)), "##0.000")
                    End If

                    IPT = IPT + 1
                    Naiyo(1 + IPTR + 2, IPT) = FileNameKey & format2(CDbl(CStr(ExcessFlow(CurrentRow, ColumnIndex2, ID))), SEIDOS)
                    ' StorageType 1 adds the pond release column, taken from PoXValues at row
                    ' IORSU + 5 for this step.
                    If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                        IPT = IPT + 1
                        Naiyo(1 + IPTR + 2, IPT) = FileNameKey & format2(CDbl(CStr(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 5, ID, 1))), SEIDOS)
                    End If
                    IPT = IPT + 1
                    Naiyo(1 + IPTR + 2, IPT) = FileNameKey & format2(CDbl(CStr(WaterHeight(CurrentRow, ColumnIndex2, ID))), KETA)
                    If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                        IPT = IPT + 1
                        Naiyo(1 + IPTR + 2, IPT) = FileNameKey & format2(PgValues(ID, 1), "###,###,##0.000")
                    End If
                    IPT = IPT + 1
                    Naiyo(1 + IPTR + 2, IPT) = FileNameKey & format2(PvValues(ID, 1), "#,###,###,###,##0.000")
                    ' The same fit test as the max-level table: two extra lines are reserved until
                    ' the first flush, and blocks are placed from PageX1 + 3.
                    If ID = M9 Or (CurrentValue + IPTR + ParameterSetCount + 3) >= Int((Igyosu * 4) / Mojisize) Then

                        TableColumn = TableColumn + 1
                        ParameterSetCount = 0
                        If TableColumn = 2 Then
                            IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                            If IyokoS <= 0 Then IyokoS = 1
                            If IyokoS = 0 Then IyokoS = 1
                        End If
                        Itate = 2
                        TATEP(1) = 2
                        TATEP(2) = IPTR
                        If TableColumn > IyokoS Then
                            TableColumn = 1
                            PRPAGE(1)
                            PrintNewPage()
                            CurrentValue = 0
                        End If
                        Call DrawTable(PageX1 + 3 + (TableColumn - 1) * (Xfx2 - Xfx1 + 10), 0, 0, Mojisize, 0, 1, False, Nothing)
                        IPTR = 0
                        If TableColumn > 1 And (TableColumn Mod IyokoS) = 0 Then CurrentValue = 0
                        PRZERO()
                        Call SetRegulationHeaders(IPT)
                    End If
                End If
            Next
            ' Same end-of-run test as the max-level table, with ILASTP 6 marking this Sub as the
            ' final one.
            If ICT <> IORDMY Or CurrentRow <> IDCNTM Or ColumnIndex2 <> IMCNTM Or ILASTP <> 6 Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = 0
                Exit Sub
            End If
            PRPAGE(1)
            Return
        End Sub

        ''' <summary>
        ''' Writes header rows 2 and 3, adding the optional date, release and area columns under the
        ''' same conditions as the data loop. J returns the final column count: 9 with no options
        ''' and 12 with all three.
        ''' </summary>
        Sub SetRegulationHeaders(ByRef J As Integer)
            J = 0
            If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                Naiyo(2, 1) = " Ｎo  "
                Naiyo(2, 2) = " 　実績降雨日時　 "
                Naiyo(2, 3) = " 時　刻 "
                Naiyo(2, 4) = " 調節前流量"
                Naiyo(2, 5) = " 調節後流量"
                Naiyo(2, 6) = " 最下流河道"
                Naiyo(2, 7) = " 河道最大 "
                Naiyo(2, 8) = "　越流量　"
                J = 8
                If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                    J = J + 1
                    Naiyo(2, J) = "　放流量 "
                End If
                J = J + 1
                Naiyo(2, J) = " 遊水池貯留"
            Else
                Naiyo(2, 1) = " Ｎo  "
                Naiyo(2, 2) = " 時　刻 "
                Naiyo(2, 3) = " 調節前流量"
                Naiyo(2, 4) = " 調節後流量"
                Naiyo(2, 5) = " 最下流河道"
                Naiyo(2, 6) = " 河道最大 "
                Naiyo(2, 7) = "　越流量　"
                J = 7
                If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                    J = J + 1
                    Naiyo(2, J) = "　放流量　"
                End If
                J = J + 1
                Naiyo(2, J) = " 遊水池貯留"
            End If
            If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                J = J + 1
                Naiyo(2, J) = "　遊水池貯留面積 "
            End If
            J = J + 1
            Naiyo(2, J) = "  　　遊水池貯留量　　  "
            If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                Naiyo(3, 1) = ""
                Naiyo(3, 2) = ""
                Naiyo(3, 3) = "(分)"
                Naiyo(3, 4) = "Qi(m3/s)"
                Naiyo(3, 5) = "Qo(m3/s)"
                Naiyo(3, 6) = "水位Ho(m)"
                Naiyo(3, 7) = "水位Hm(m)"
                Naiyo(3, 8) = "Σq(m3/s)"
                J = 8
                If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                    J = J + 1
                    Naiyo(3, J) = "Q(m3/s)"
                End If
                J = J + 1
                Naiyo(3, J) = "水位H(m)"
            Else
                Naiyo(3, 1) = ""
                Naiyo(3, 2) = "(分)"
                Naiyo(3, 3) = "Qi(m3/s)"
                Naiyo(3, 4) = "Qo(m3/s)"
                Naiyo(3, 5) = "水位Ho(m)"
                Naiyo(3, 6) = "水位Hm(m)"
                Naiyo(3, 7) = "Σq(m3/s)"
                J = 7
                If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                    J = J + 1
                    Naiyo(3, J) = "Q(m3/s)"
                End If
                J = J + 1
                Naiyo(3, J) = "水位H(m)"
            End If
            If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                J = J + 1
                Naiyo(3, J) = "F(m2)"
            End If
            J = J + 1
            Naiyo(3, J) = "V(m3)"
        End Sub

        ''' <summary>
        ''' Prints, for the selected time steps, the flows, the storage and the water level at every
        ''' section in order. Levels wrap at 15 sections per grid row.
        ''' </summary>
        Public Sub PrintWaterLevelHistory(ByVal Pict As System.Windows.Forms.Control)
            Dim IPT As Integer
            Dim JJJ As Single
            Dim MKHM As Double
            Dim ID, M9, MAX1 As Long
            Dim ID0 As Long

            If CurrentRow = MIKEDAN Or III5 = 1 Then ICHC8 = 7

            ID0 = 0
            MKHM = PvValues(1, 1)
            For ID = 1 To DataCount
                If MKHM <= PvValues(ID, 1) Then MKHM = PvValues(ID, 1) : ID0 = ID
            Next
            For ID = 1 To DataCount
                If Int(MKHM * 1000 + 0.5001) / 1000 = Int(PvValues(ID, 1) * 1000 + 0.5001) / 1000 Then ID0 = ID : Exit For
            Next
            CurrentValue = 0
            ttl = Space(0) & IPG & ". 計算時間ごとの各河道断面水位H(m)--(ｱﾝﾀﾞｰﾗｲﾝは最大水位)"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            If TPCHP > CalcTimeStep Then
                CurrentValue = CurrentValue + 1
                ttl = Space(2) & "計算は" & format2(CalcTimeStep, JIKOKUS2) & "(分)毎に行っていますが､出力はピーク時間前後を除き" & _
                      format2(TPCHP, JIKOKUS4) & "(分)毎に行っています"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            End If
            CurrentValue = CurrentValue + 1
            If IyoshiTY = 1 Then
                If POINTSET = 0.97 Then
                    Mojisize = 2.7
                Else
                    Mojisize = 2.8
                End If
            Else
                Mojisize = 3.5
            End If
            PRZERO()
            TableColumn = 0
            IyokoS = 1
            ParameterSetCount = 2
            IPTR = 0
            Call PR7SUB()
            ' The step range and row selection match PrintRegulationResults.
            MAX1 = ID66 / TtpchValue

            If MAX1 < DataCount Then
                M9 = MAX1
            Else
                M9 = DataCount
            End If

            RowNumber = 0
            For ID = 1 To M9
                If ID >= ID0 - 10 And ID <= ID0 + 10 Or (ID - 1) Mod TPCHDV = 0 Or ID = M9 Then

                    IPTR = IPTR + 1

                    T1 = (ID - 1) * CalcTimeStep
                    RowNumber = RowNumber + 1
                    If ID = ID0 Then FileNameKey = "&" Else FileNameKey = ""

                    Naiyo(1 + IPTR + 2, 1) = FileNameKey & format2(RowNumber, "####0")
                    Naiyo(1 + IPTR + 2, 2) = FileNameKey & format2(T1, JIKOKUS2)
                    Naiyo(1 + IPTR + 2, 3) = FileNameKey & format2(InflowRate(CurrentRow, ColumnIndex2, ID), SEIDOS)
                    Naiyo(1 + IPTR + 2, 4) = FileNameKey & format2(DischargeRate(CurrentRow, ColumnIndex2, ID), SEIDOS)
                    Naiyo(1 + IPTR + 2, 5) = FileNameKey & format2(ExcessFlow(CurrentRow, ColumnIndex2, ID), SEIDOS)
                    Naiyo(1 + IPTR + 2, 6) = FileNameKey & format2(PvValues(ID, 1), "#########0.00")
                    Naiyo(1 + IPTR + 2, 7) = ""

                    IPT = 0
                    ' Levels are left empty on step 1, and on any step where sections 2 and 3 are
                    ' both exactly 0, unless QphTable is 13.
                    If ID = 1 Or (Not (QphTable(CurrentRow, ColumnIndex2) = 13) And HeadArray(CurrentRow, ColumnIndex2, ID, 2) = 0 And HeadArray(CurrentRow, ColumnIndex2, ID, 3) = 0) Then
                        Naiyo(1 + IPTR + 2, 7) = ""
                    Else
                        ' Appends each level to column 7. After 15 values a continuation row with
                        ' the other columns empty is opened and IPT restarts.
                        For ColumnIndex = 1 To CountM(CurrentRow, ColumnIndex2, 1)
                            IPT = IPT + 1
                            Naiyo(1 + IPTR + 2, 7) = Naiyo(1 + IPTR + 2, 7) & format2(HeadArray(CurrentRow, ColumnIndex2, ID, ColumnIndex), "##0.000 ")
                            If IPT = 15 Then
                                IPTR = IPTR + 1
                                IPT = 0
                                Naiyo(1 + IPTR + 2, 1) = ""
                                Naiyo(1 + IPTR + 2, 2) = ""
                                Naiyo(1 + IPTR + 2, 3) = ""
                                Naiyo(1 + IPTR + 2, 4) = ""
                                Naiyo(1 + IPTR + 2, 5) = ""
                                Naiyo(1 + IPTR + 2, 6) = ""
                                Naiyo(1 + IPTR + 2, 7) = ""
                            End If
                            ' Pads the last row of levels out to 15 slots of 8, less one. For
                            ' example, 20 sections leave 5 values on the second row, giving (15 -
                            ' 5) * 8 - 1 = 79 spaces. When the count is a multiple of 15, the last
                            ' value opens an empty continuation row, and that row receives 119
                            ' spaces.
                            If ColumnIndex = CountM(CurrentRow, ColumnIndex2, 1) Then
                                If IPT < 15 Then
                                    JJJ = (15 - IPT) * 8 - 1
                                    Naiyo(1 + IPTR + 2, 7) = Naiyo(1 + IPTR + 2, 7) & Space(JJJ)
                                End If
                            End If

                        Next
                    End If

                    ' Continuation rows count in IPTR, so long level lists bring the flush sooner.
                    If ID = M9 Or (CurrentValue + IPTR + ParameterSetCount + 3) >= Int((Igyosu * 4) / Mojisize) Then

                        TableColumn = TableColumn + 1
                        ParameterSetCount = 0
                        If TableColumn = 2 Then
                            IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                            If IyokoS <= 0 Then IyokoS = 1
                            If IyokoS = 0 Then IyokoS = 1
                        End If
                        Itate = 2
                        TATEP(1) = 2
                        TATEP(2) = IPTR
                        If TableColumn > IyokoS Then
                            TableColumn = 1
                            PRPAGE(1)
                            PrintNewPage()
                            CurrentValue = 0
                        End If
                        Call DrawTable(PageX1 + 3 + (TableColumn - 1) * (Xfx2 - Xfx1 + 10), 0, 0, Mojisize, 0, 1, False, Nothing)
                        IPTR = 0
                        If TableColumn > 1 And (TableColumn Mod IyokoS) = 0 Then CurrentValue = 0
                        PRZERO()
                        Call PR7SUB()

                    End If
                End If
            Next
            ' ILASTP 7 marks this Sub as the final one in the same end-of-run test.
            If ICT <> IORDMY Or CurrentRow <> IDCNTM Or ColumnIndex2 <> IMCNTM Or ILASTP <> 7 Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = 0
                Exit Sub
            End If
            PRPAGE(1)
            Return
        End Sub

        Sub PR7SUB()
            Naiyo(2, 1) = " Ｎo "
            Naiyo(2, 2) = " 時　刻 "
            Naiyo(2, 3) = " 調節前流量"
            Naiyo(2, 4) = " 調節後流量"
            Naiyo(2, 5) = "　越流量　"
            Naiyo(2, 6) = " 　貯 留 量　  "
            ' The 11 spaces on each side widen the level column's header.
            Naiyo(2, 7) = Space(11) & "河道水位(下流側から上流側のﾎﾟｲﾝﾄ順)" & Space(11)

            Naiyo(3, 1) = ""
            Naiyo(3, 2) = "(分)"
            Naiyo(3, 3) = "Qi(m3/s)"
            Naiyo(3, 4) = "Qo(m3/s)"
            Naiyo(3, 5) = "Σq(m3/s)"
            Naiyo(3, 6) = "Ｖ(m3)"
            Naiyo(3, 7) = "Hx(m)"
        End Sub

        ''' <summary>
        ''' Draws a longitudinal section and a plan of the side weir from the origin (GX1, GY1),
        ''' with labels for HWL, weir length, slope, sill height and section numbering. It then
        ''' moves the cursor down 19 lines.
        ''' </summary>
        Public Sub B2JokenZu(ByVal Pict As System.Windows.Forms.Control, ByVal GX1 As Single, ByVal GY1 As Single)
            Dim I, I0 As Integer
            IXGEN = GX1
            IYGEN = GY1
            ' Four profile points relative to the origin: P1 at (0, 0), P2 at (20, 14), P3 at (59,
            ' 14) and P4 at (79, 0). The weir notch between P2 and P3 is 39 wide and 14 deep.
            PzX1Values(1) = IXGEN
            PzY1Values(1) = IYGEN
            PzX1Values(2) = IXGEN + 20
            PzY1Values(2) = IYGEN + 14
            PzX1Values(3) = IXGEN + 59
            PzY1Values(3) = IYGEN + 14
            PzX1Values(4) = IXGEN + 79
            PzY1Values(4) = IYGEN + 0
            ' The plan view sits 40 to 60 units below the origin, in the same x range.
            PzX2Values(1) = PzX1Values(1)
            PzY2Values(1) = PzY1Values(1) + 40
            PzX2Values(2) = PzX1Values(1)
            PzY2Values(2) = PzY1Values(1) + 60
            Call PrnLine(PzX1Values(1), PzY1Values(1), PzX1Values(2), PzY1Values(1), PRITPB, 0, 0)
            Call PrnLine(PzX1Values(2), PzY1Values(1), PzX1Values(2), PzY1Values(2), PRITPB, 0, 0)
            Call PrnLine(PzX1Values(2), PzY1Values(2), PzX1Values(3), PzY1Values(3), PRITPB, 0, 0)
            Call PrnLine(PzX1Values(3), PzY1Values(3), PzX1Values(3), PzY1Values(1), PRITPB, 0, 0)
            Call PrnLine(PzX1Values(3), PzY1Values(1), PzX1Values(4), PzY1Values(1), PRITPB, 0, 0)
            Call PrnLine(PzX1Values(1), PzY1Values(1) + 26, PzX1Values(4), PzY1Values(4) + 26, PRITPB, 0, 0)
            Call PrnLine(PzX1Values(2), PzY1Values(1) + 5, PzX1Values(3), PzY1Values(1) + 5, PRITPP, 0, 0)

            ' Seven section marks spaced 6.5 apart span exactly the 39-unit notch, from the notch
            ' floor to the bottom line.
            For I = 1 To 7
                Call PrnLine(PzX1Values(2) + 6.5 * (I - 1), PzY1Values(2) + 1, PzX1Values(2) + 6.5 * (I - 1), PzY1Values(4) + 26, PRITPP, 0, 0)
            Next
            ttl = "横越流堰縦断面図"
            PrnText(PzX1Values(2) + 5, PzY1Values(1) - 10, 0, ttl, 0, 3, 0)

            Call GimenSirusiP(Pict, PzX1Values(2) + 30 + 26, PzY1Values(4) + 26)

            FileNameKey = "HWL(m)=" & format2(HighWaterLevel(CurrentRow, ColumnIndex2), "##0.000") & "(計算開始河道HWL)"
            Call Water(Pict, PzX1Values(3) - 4, PzY1Values(1) + 5, FileNameKey)
            FileNameKey = "堰幅L(m)=" & format2(HABA(CurrentRow, ColumnIndex2), "##0.000")
            Call SunposenP(1, PzX1Values(2), PzY1Values(1) - 3, PzX1Values(3), PzY1Values(1) - 3, FileNameKey, 2, 1, 2, 0)

            ttl = "堰縦断勾配"
            ' With ISEKOBAI = 2, a slope of 0 prints "none" and any other value prints 1/ESLOP.
            ' Other ISEKOBAI values print that the slope follows the river.
            If ISEKOBAI(CurrentRow, ColumnIndex2) = 2 Then
                If ESLOP(CurrentRow, ColumnIndex2) = 0 Then
                    ttl = ttl & "=なし"
                Else
                    ttl = ttl & "1/is=1/" & format2(ESLOP(CurrentRow, ColumnIndex2), "####0.0")
                End If
            Else
                ttl = ttl & "=河道勾配"
            End If
            PrnText(PzX1Values(2) + 2, PzY1Values(2) - 1, 0, ttl, 0, 2, 0)

            Call PrnLine(PzX1Values(3), PzY1Values(2), PzX1Values(3) + 7, PzY1Values(2), PRITPP, 0, 0)
            ttl = "堰敷高Hc(m)=" & format2(HEKARY(CurrentRow, ColumnIndex2), "##0.000")
            PrnText(PzX1Values(3) + 8, PzY1Values(3), 0, ttl, 0, 2, 0)
            ttl = "→→流れ"
            PrnText(PzX1Values(1) + 1, PzY1Values(2) + 10, 0, ttl, 0, 2, 0)

            Call PrnLine(PzX1Values(3), PzY1Values(4) + 26, PzX1Values(4) - 12, PzY1Values(4) + 20, PRITPP, 0, 0)

            Call PrnLine(PzX1Values(3), PzY2Values(1), PzX1Values(4) - 12, PzY1Values(4) + 20, PRITPP, 0, 0)
            ttl = "計算開始断面:河床高=" & format2(HeadDepth(CurrentRow, ColumnIndex2, 1, 1), "##0.000") & "(m)"
            PrnText(PzX1Values(4) - 11, PzY1Values(4) + 21, 0, ttl, 0, 2, 0)

            ' The plan view is a 20-unit band with a 10-unit box under the notch. The same seven
            ' section marks are repeated across the band.
            Call PrnLine(PzX2Values(1), PzY2Values(1), PzX1Values(4), PzY2Values(1), PRITPB, 0, 0)
            Call PrnLine(PzX2Values(1), PzY2Values(2), PzX1Values(4), PzY2Values(2), PRITPB, 0, 0)
            Call PrnLine(PzX1Values(2), PzY2Values(2), PzX1Values(2), PzY2Values(2) + 10, PRITPB, 0, 0)
            Call PrnLine(PzX1Values(2), PzY2Values(2) + 10, PzX1Values(3), PzY2Values(2) + 10, PRITPB, 0, 0)
            Call PrnLine(PzX1Values(3), PzY2Values(2) + 10, PzX1Values(3), PzY2Values(2), PRITPB, 0, 0)
            For I = 1 To 7
                Call PrnLine(PzX1Values(2) + 6.5 * (I - 1), PzY2Values(1), PzX1Values(2) + 6.5 * (I - 1), PzY2Values(2), PRITPP, 0, 0)
            Next
            ' Twelve arrows 3 apart, each with its head at the lower end. They point from the weir
            ' label toward the pond label inside the box.
            For I = 1 To 12
                Call PrnLine(PzX1Values(2) + 3 * I, PzY2Values(2) + 3.8, PzX1Values(2) + 3 * I, PzY2Values(2) + 6.5, PRITPP, 0, 0)
                Call PrnLine(PzX1Values(2) + 3 * I, PzY2Values(2) + 6.5, PzX1Values(2) + 3 * I - 0.5, PzY2Values(2) + 6.5 - 0.6, PRITPP, 0, 0)
                Call PrnLine(PzX1Values(2) + 3 * I, PzY2Values(2) + 6.5, PzX1Values(2) + 3 * I + 0.5, PzY2Values(2) + 6.5 - 0.6, PRITPP, 0, 0)
            Next
            ttl = "横越流堰平面図"
            PrnText(PzX1Values(2) + 10, PzY1Values(4) + 26 + 10, 0, ttl, 0, 3, 0)
            ttl = "→→流れ"
            PrnText(PzX1Values(1) + 1, PzY2Values(1) + 10, 0, ttl, 0, 2, 0)
            ttl = "遊水池"
            PrnText(PzX1Values(2) + 17, PzY2Values(2) + 9, 0, ttl, 0, 2, 0)
            ttl = "越流堰"
            PrnText(PzX1Values(2) + 17, PzY2Values(2) + 3, 0, ttl, 0, 2, 0)
            ttl = "●計算断面位置の選択（注意）"
            PrnText(PzX1Values(3) + 3, PzY2Values(2) + 3, 0, ttl, 0, 2, 0)

            ' LevelZa = 1 uses a shorter note and 20-space gaps; other values use 27-space gaps.
            ' I0 spaces the section labels below.
            If LevelZa(CurrentRow, ColumnIndex2, 1) = 1 Then
                ttl = "No1=越流堰下流端に固定"
                I0 = 20
            Else
                ttl = "No1=越流堰下流端か､その下流点"
                I0 = 27
            End If
            PrnText(PzX1Values(3) + 3, PzY2Values(2) + 6, 0, ttl, 0, 2, 0)
            ttl = "Non=越流堰上流端に固定"
            PrnText(PzX1Values(3) + 3, PzY2Values(2) + 9, 0, ttl, 0, 2, 0)
            ' Four label rows give section number, cumulative distance, bed slope and roughness.
            ' Each runs from section n on the left to section 1 on the right.
            ttl = "Non" & Space(I0 + 5) & "No3    No2    No1" & Space(I0) & "計算断面"
            PrnText(PzX1Values(2) - 3, PzY2Values(1) + 5, 0, ttl, 0, 2, 0)
            ttl = "Lrn" & Space(I0 + 5) & "Lr3    Lr2    Lr1" & Space(I0) & "累加距離"
            PrnText(PzX1Values(2) - 3, PzY2Values(1) + 9, 0, ttl, 0, 2, 0)
            ttl = "irn" & Space(I0 + 5) & "ir3    ir2    ir1" & Space(I0) & "  河床勾配"
            PrnText(PzX1Values(2) - 5, PzY2Values(1) + 13, 0, ttl, 0, 2, 0)
            ttl = "Sn" & Space(I0 + 1 + 5) & " S3     S2     S1" & Space(I0) & "粗度係数"
            PrnText(PzX1Values(2) - 3, PzY2Values(1) + 17, 0, ttl, 0, 2, 0)
            ' A fixed 19 lines is reserved for the sketch, whether it was drawn below or beside
            ' the tables.
            CurrentValue = CurrentValue + 19

        End Sub

        ''' <summary>
        ''' Prints the non-uniform flow report: the conditions, a section-input table, the first and
        ''' last cross-section drawings, then the per-section results table. It ends by closing the
        ''' page.
        ''' </summary>
        Public Sub Futoprint(ByVal Pict As System.Windows.Forms.Control)
            Dim RIGHT1 As Integer
            Dim HUKASA As Single
            Dim IX1, IY1 As Single
            Dim I As Single

            Ikosu = 9
            If (CurrentValue + Ikosu > Igyosu) Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2
            ttl = Space(0) & "１．不等流計算の条件"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 2
            ttl = Space(2) & "○河道断面数=" & format2(FUTOM, "##00")
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ' FUTOTANFUKU 1 is a single section and 2 a compound section. Compound sections add
            ' six input columns.
            Select Case FUTOTANFUKU
                Case 1
                    FileNameKey = "単断面"
                Case 2
                    FileNameKey = "複断面"
            End Select
            ttl = Space(2) & "○河道断面=" & FileNameKey
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(2) & "○射流判別フルード数 Fr=" & format2(FUTOFRUDEH, "0.00")
            If IFRSUISIN = 1 Then
                ttl = ttl & "{水深=水理水深(断面積/水面積)}"
            Else
                ttl = ttl & "{水深=径深}"
            End If
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = Space(2) & "○流速水頭の補正係数=" & format2(FUTOALP, "0.00")
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1

            ' FUTOHHB picks the start level at the downstream end. 1 prints the subcritical depth
            ' text, 2 the critical depth text, and 3 the fixed level FUTOBIGINH.
            Select Case FUTOHHB
                Case 1
                    FileNameKey = "常流水深"
                Case 2
                    FileNameKey = "限界水深"
                Case 3
                    FileNameKey = format2(FUTOBIGINH, "###0.000") & "(m)"
            End Select
            ttl = Space(2) & "○計算開始水位 (下流側)=" & FileNameKey & "から計算"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

            Ikosu = 5
            If (CurrentValue + Ikosu > Igyosu) Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -1
            End If
            CurrentValue = CurrentValue + 1
            ' Compound input tables use the smallest text because they have 17 columns instead of
            ' 11.
            If IyoshiTY = 1 Then
                If FUTOTANFUKU = 2 Then
                    If POINTSET = 0.97 Then
                        Mojisize = 1.7
                    Else
                        Mojisize = 1.8
                    End If
                Else
                    If POINTSET = 0.97 Then
                        Mojisize = 2.7
                    Else
                        Mojisize = 2.8
                    End If
                End If
            Else
                If FUTOTANFUKU = 2 Then
                    If POINTSET = 0.97 Then
                        Mojisize = 2.6
                    Else
                        Mojisize = 2.7
                    End If
                Else
                    If POINTSET = 0.97 Then
                        Mojisize = 4
                    Else
                        Mojisize = 4
                    End If
                End If
            End If
            PRZERO()
            TableColumn = 0
            IyokoS = 1
            ParameterSetCount = 0
            IPTR = 0
            ' Sub2 writes the headers; its ByRef argument returns the last header column, 11 or
            ' 17.
            Call Sub2(RIGHT1)
            For RowIndex = 1 To FUTOM
                IPTR = IPTR + 1
                Naiyo(1 + IPTR + 2, 1) = format2(RowIndex, "##0 ")
                Naiyo(1 + IPTR + 2, 2) = FUTOBNO(RowIndex)
                Naiyo(1 + IPTR + 2, 3) = format2(FUTODX(RowIndex), "###0.000")
                Naiyo(1 + IPTR + 2, 4) = format2(FUTOHB(RowIndex), "###0.000")
                Naiyo(1 + IPTR + 2, 5) = format2(FUTOSOD(RowIndex), "#0.0000")
                Naiyo(1 + IPTR + 2, 6) = format2(FUTOQ(RowIndex), "###0.000")
                Naiyo(1 + IPTR + 2, 7) = format2(FUTOB(RowIndex), "###0.000")
                Naiyo(1 + IPTR + 2, 8) = format2(FUTOSL(RowIndex), "##0.000")
                Naiyo(1 + IPTR + 2, 9) = format2(FUTOSR(RowIndex), "##0.000")
                Naiyo(1 + IPTR + 2, 10) = format2(FUTOHF(RowIndex), "##0.000")
                Naiyo(1 + IPTR + 2, 11) = format2(FUTOHR(RowIndex), "##0.000")
                RIGHT1 = 11
                If FUTOTANFUKU = 2 Then
                    RIGHT1 = RIGHT1 + 1
                    Naiyo(1 + IPTR + 2, RIGHT1) = format2(FUTOBL(RowIndex), "##0.000")
                    RIGHT1 = RIGHT1 + 1
                    Naiyo(1 + IPTR + 2, RIGHT1) = format2(FUTOBR(RowIndex), "##0.000")
                    RIGHT1 = RIGHT1 + 1
                    Naiyo(1 + IPTR + 2, RIGHT1) = format2(FUTOSSL(RowIndex), "##0.000")
                    RIGHT1 = RIGHT1 + 1
                    Naiyo(1 + IPTR + 2, RIGHT1) = format2(FUTOSSR(RowIndex), "##0.000")
                    RIGHT1 = RIGHT1 + 1
                    Naiyo(1 + IPTR + 2, RIGHT1) = format2(FUTOHUL(RowIndex), "##0.000")
                    RIGHT1 = RIGHT1 + 1
                    Naiyo(1 + IPTR + 2, RIGHT1) = format2(FUTOHUR(RowIndex), "##0.000")
                End If
                ' The input table's height limit divides by Mojisize + 0.5. For example, with
                ' Igyosu = 50 and Mojisize 2.7, the limit is Int(200 / 3.2) = 62.
                If RowIndex = FUTOM Or (CurrentValue + IPTR + 2) >= (Int((Igyosu * 4) / (Mojisize + 0.5))) Then
                    TableColumn = TableColumn + 1
                    If TableColumn = 2 Then
                        IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                        If IyokoS = 0 Then IyokoS = 1
                    End If
                    Itate = 2
                    TATEP(1) = 2
                    TATEP(2) = IPTR
                    If TableColumn > IyokoS Then
                        TableColumn = 1
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = 0
                        ParameterSetCount = 0
                    End If
                    ' Block x offsets start 5 units right of PageX1, one block width plus 10 per
                    ' column.
                    HUKASA = 5 + (TableColumn - 1) * (Xfx2 - Xfx1 + 10)
                    If ParameterSetCount < (TATEP(1) + TATEP(2)) Then ParameterSetCount = TATEP(1) + TATEP(2)
                    Call DrawTable(PageX1 + HUKASA, 0, 0, Mojisize, 0, 0, False, Nothing)
                    IPTR = 0
                    If RowIndex < (FUTOM) And TableColumn > 1 And (TableColumn Mod IyokoS) = 0 Then
                        CurrentValue = 0
                        ParameterSetCount = 0
                    End If
                    PRZERO()
                    Call Sub2(RIGHT1)
                End If
            Next
            ' Advances by the raw tallest-block row count, without scaling by Mojisize.
            CurrentValue = CurrentValue + ParameterSetCount
            DFlag = 1
            EFlag = 1
            Ikosu = 12
            If (CurrentValue + Ikosu) > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2
            ttl = "河道断面(下流端-左 上流端-右)"
            PrnText(PageX1 + 9, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            IX1 = PageX1 + 20
            IY1 = PageY1 + CurrentValue * 5
            ' Draws section 1 on the left and section FUTOM to its right. The cursor follows the
            ' IY1 from the second drawing only.
            Call Kadodanmen(Pict, 3, 1, IX1, IY1, 2, 0)
            IX1 = IX1 + 25
            IY1 = PageY1 + CurrentValue * 5
            Call Kadodanmen(Pict, 3, FUTOM, IX1, IY1, 2, 1)
            CurrentValue = (IY1 - PageY1) / 5 + 0.9
            Ikosu = 10
            If (CurrentValue + Ikosu > Igyosu) Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2
            ttl = Space(0) & "２．計算結果"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ' The results table keeps whatever ParameterSetCount the input table left, since
            ' nothing here uses it.
            PRZERO()
            TableColumn = 0
            IyokoS = 1
            IPTR = 0
            Call Sub1()
            If IyoshiTY = 1 Then
                Mojisize = 3.8
            Else
                Mojisize = 4
            End If
            For I = 1 To FUTOM
                IPTR = IPTR + 1
                Naiyo(1 + IPTR + 2, 1) = format2(I, "##0")
                Naiyo(1 + IPTR + 2, 2) = format2(FUTODX(I), "##0.000")
                Naiyo(1 + IPTR + 2, 3) = format2(FUTOH(I), "##0.000")
                Naiyo(1 + IPTR + 2, 4) = format2(FUTOV(I), "##0.000")
                Naiyo(1 + IPTR + 2, 5) = format2(FUTOAB2(I), "##0.000")
                Naiyo(1 + IPTR + 2, 6) = format2(FUTOWB(I), "##0.000")
                Naiyo(1 + IPTR + 2, 7) = format2(FUTOS(I), "###0.000")
                Naiyo(1 + IPTR + 2, 8) = format2(FUTORBB(I), "###0.000")
                Naiyo(1 + IPTR + 2, 9) = format2(FUTOFRUDE(I), "###0.000")
                ' Unlike the other tables, this fit test compares rows with Igyosu directly,
                ' without scaling by Mojisize.
                If I = FUTOM Or (IPTR + CurrentValue + 4) >= Igyosu Then
                    TableColumn = TableColumn + 1
                    If TableColumn = 2 Then
                        IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                        If IyokoS = 0 Then IyokoS = 1
                    End If
                    Itate = 2
                    TATEP(1) = 2
                    TATEP(2) = IPTR
                    If TableColumn > IyokoS Then
                        TableColumn = 1
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = 0
                    End If
                    HUKASA = 5 + (TableColumn - 1) * (Xfx2 - Xfx1 + 10)
                    Call DrawTable(PageX1 + HUKASA, 0, 0, Mojisize, 0, 0, False, Nothing)
                    IPTR = 0
                    ' With IyoshiTY = 1 each block resets the cursor to 0, as in the max-level
                    ' table.
                    If IyoshiTY = 1 Then
                        CurrentValue = 0
                    ElseIf TableColumn > 1 And (TableColumn Mod IyokoS) = 0 Then
                        CurrentValue = 0
                    End If
                    PRZERO()
                    Call Sub1()
                End If

            Next
            ' Closes the page without starting a new one.
            PRPAGE(1)

        End Sub

        ''' <summary>
        ''' Writes the 9 result-column headers: distance, level, velocity, area, surface width,
        ''' wetted perimeter, hydraulic radius and Froude number.
        ''' </summary>
        Sub Sub1()
            Naiyo(2, 1) = " N o "
            Naiyo(2, 2) = " 累加距離 "
            Naiyo(2, 3) = " 水    位 "
            Naiyo(2, 4) = " 流    速 "
            Naiyo(2, 5) = " 断 面 積 "
            Naiyo(2, 6) = " 水 面 幅 "
            Naiyo(2, 7) = " 潤    辺 "
            Naiyo(2, 8) = " 径    深 "
            Naiyo(2, 9) = " ﾌﾙｰﾄﾞ数  "

            Naiyo(3, 1) = ""
            Naiyo(3, 2) = "DX(m)"
            Naiyo(3, 3) = "H(m)"
            Naiyo(3, 4) = "V(m/s)"
            Naiyo(3, 5) = "A(m2)"
            Naiyo(3, 6) = "B(m)"
            Naiyo(3, 7) = "p(m)"
            Naiyo(3, 8) = "R(m)"
            Naiyo(3, 9) = "Fr"

        End Sub

        ''' <summary>
        ''' Writes the input-table headers, with 11 columns for single sections and 17 for compound
        ''' ones. J returns the last column written.
        ''' </summary>
        Sub Sub2(ByRef J As Integer)

            Naiyo(2, 1) = " No "
            Naiyo(2, 2) = " 　断面名称　 "
            Naiyo(2, 3) = " 累加距離Lr "
            Naiyo(2, 4) = " 河床高Hd "
            Naiyo(2, 5) = " 粗度係数S "
            Naiyo(2, 6) = " 流    量 "
            Naiyo(2, 7) = " 河床幅B "
            Naiyo(2, 8) = "左岸側低水路"
            Naiyo(2, 9) = "右岸側低水路"
            Naiyo(2, 10) = "左岸側高水敷"
            Naiyo(2, 11) = "右岸側高水敷"
            J = 11
            If FUTOTANFUKU = 2 Then
                J = J + 1
                Naiyo(2, J) = "左岸側高水"
                J = J + 1
                Naiyo(2, J) = "右岸側高水"
                J = J + 1
                Naiyo(2, J) = "左岸側堤防の"
                J = J + 1
                Naiyo(2, J) = "右岸側堤防の"
                J = J + 1
                Naiyo(2, J) = "左岸側高水敷"
                J = J + 1
                Naiyo(2, J) = "右岸側高水敷"
            End If
            Naiyo(3, 1) = ""
            Naiyo(3, 2) = ""
            Naiyo(3, 3) = "(m)"
            Naiyo(3, 4) = "(m)"
            Naiyo(3, 5) = ""
            Naiyo(3, 6) = "Q(m3/s)"
            Naiyo(3, 7) = "(m)"
            Naiyo(3, 8) = "法面勾配1:DL"
            Naiyo(3, 9) = "法面勾配1:DR"
            Naiyo(3, 10) = "迄の高さHL(m)"
            Naiyo(3, 11) = "迄の高さHR(m)"
            J = 11
            If FUTOTANFUKU = 2 Then
                J = J + 1
                Naiyo(3, J) = "敷幅BL(m)"
                J = J + 1
                Naiyo(3, J) = "敷幅BR(m)"
                J = J + 1
                Naiyo(3, J) = "法面勾配1:UL"
                J = J + 1
                Naiyo(3, J) = "法面勾配1:DU"
                J = J + 1
                Naiyo(3, J) = "天端高HUL(m)"
                J = J + 1
                Naiyo(3, J) = "天端高HUR(m)"
            End If

        End Sub

    End Module
End Namespace
