Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Draws one pond item of a stage with its title and advances the row counter. Rows are 5 units
    ''' tall and Igyosu is the page row limit.
    ''' </summary>
    Public Sub Sub1_PGJoken22(ByRef IIJ As Integer, ByRef IDCNTD As Integer, ByRef ISAISHO As Integer, ByRef J As Integer, ByRef Pict As PictureBox, ByRef JYMAX As Integer, ByRef JMAX() As Integer, ByRef mm As Integer)
        If CellKinds(CurrentRow, ColumnIndex2) = 1 Or CellKinds(CurrentRow, ColumnIndex2) = 2 Then
            IIJ = IIJ + 1
            ' IyoshiTY = 1 prints one item per row at the left; otherwise odd items go at PageX1 +
            ' 20 and even ones at LabelX.
            If IyoshiTY = 1 Then
                GX1 = PageX1 + 20
                GY1 = PageY1 + CurrentValue * 5
            Else
                If IIJ Mod 2 = 0 Then
                    GX1 = LabelX
                    GY1 = PageY1 + CurrentValue * 5
                Else
                    GX1 = PageX1 + 20
                    GY1 = PageY1 + CurrentValue * 5
                End If
            End If
            If MIKEDAN > 1 And IDCNTD < MIKEDAN Then
            Else
                ttl = Format$(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2)
                If MIKEDAN > 1 And CurrentRow = MIKEDAN Then
                    ttl = ttl & "(最終池)"
                Else
                    ttl = ttl & " 　　　 "
                End If
                PrnText(GX1 - 10, GY1, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
            End If
            ISAISHO = ISAISHO + 1
            ' Only the first drawn item gets J = 0 in Kadodanmen; all later ones get 1.
            If ISAISHO = 1 Then
                J = 0
            Else
                J = 1
            End If
            Kadodanmen(Pict, 1, 1, GX1, GY1, JYMAX, J)
            If IyoshiTY = 1 Or (MIKEDAN > 1 And IDCNTD < MIKEDAN) Then
                CurrentValue = CurrentValue + JMAX(IIJ) + 2
                ' JMAX(IIJ + 1) is read ahead, so heights of later items must be set before this
                ' runs; past the last item it counts as height 0. A new page is taken before the
                ' next item is drawn.
                If IIJ + 1 <= mm Then
                    MarginThree = JMAX(IIJ + 1)
                Else
                    MarginThree = 0
                End If
                If CurrentValue + MarginThree > Igyosu Then
                    PRPAGE(1)
                    Call GeneralUtilities.PrintNewPage()
                    CurrentValue = 0
                    Exit Sub
                End If
            Else
                ' In paired layout, after the right item, or the last one when the count is odd,
                ' move down by the taller of the pair plus 1. Then start a new page if the next
                ' pair's taller height would pass Igyosu.
                If IIJ Mod 2 = 0 Or IIJ = mm Then
                    If IIJ = 1 Then
                        _columnIndex = JMAX(IIJ)
                    ElseIf JMAX(IIJ - 1) > JMAX(IIJ) Then
                        _columnIndex = JMAX(IIJ - 1)
                    Else
                        _columnIndex = JMAX(IIJ)
                    End If
                    CurrentValue = CurrentValue + _columnIndex + 1
                    If IIJ + 1 <= mm Then
                        MarginOne = JMAX(IIJ + 1)
                    Else
                        MarginOne = 0
                    End If
                    If IIJ + 2 <= mm Then
                        MarginTwo = JMAX(IIJ + 2)
                    Else
                        MarginTwo = 0
                    End If
                    If MarginOne < MarginTwo Then
                        MarginThree = MarginTwo
                    Else
                        MarginThree = MarginOne
                    End If
                    If CurrentValue + MarginThree > Igyosu Then
                        PRPAGE(1)
                        Call GeneralUtilities.PrintNewPage()
                        CurrentValue = 0
                        Exit Sub
                    End If
                Else
                    ' The left item of a pair gives back the row its title took, so the right
                    ' item's title and drawing start on the same row. After the right item, the
                    ' pair has moved down by the taller height plus 2, the same as one item
                    ' printed alone.
                    CurrentValue = CurrentValue - 1
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Computes the row height of one pond item into JMAX(IIJ) and a running total in JJMAX, using
    ''' the same pairing rule as Sub1_PGJoken22.
    ''' </summary>
    Public Sub Sub2_PGJoken22(ByRef IIJ As Integer, ByRef J As Integer, ByRef IDCNTD As Integer, ByRef JMAX() As Integer, ByRef JJMAX As Integer, ByRef mm As Integer)
        If CellKinds(CurrentRow, ColumnIndex2) = 1 Or CellKinds(CurrentRow, ColumnIndex2) = 2 Then
            IIJ = IIJ + 1
            If ITANFUKURV(CurrentRow, ColumnIndex2, 1, 1) = 1 Then
                MarginOne = HeadLeftRainValues(CurrentRow, ColumnIndex2, 1, 1)
                MarginTwo = HeadRightRainValues(CurrentRow, ColumnIndex2, 1, 1)
                MarginThree = 20
            Else
                MarginOne = HeadLeftRainValues(CurrentRow, ColumnIndex2, 1, 1) + HeadUpLeftValues(CurrentRow, ColumnIndex2, 1, 1)
                MarginTwo = HeadRightRainValues(CurrentRow, ColumnIndex2, 1, 1) + HURRV(CurrentRow, ColumnIndex2, 1, 1)
                If IyoshiTY = 1 Then
                    MarginThree = 15
                Else
                    MarginThree = 20
                End If
            End If
            ' With a zero basin value, J keeps whatever the caller passed in, and that value
            ' becomes this item's height.
            If BasinRainValues(CurrentRow, ColumnIndex2, 1, 1) <> 0 Then
                If MarginOne > MarginTwo Then
                    ' Height in rows is the larger side scaled by MarginThree over the basin
                    ' value, at five units per row, plus 2 rows, with 0.9 added before Int to
                    ' round up. Example: 3 × 20 / 4 / 5 = 3, plus 2.9 gives 5.9, so J = 5.
                    J = Int(MarginOne * MarginThree / BasinRainValues(CurrentRow, ColumnIndex2, 1, 1) / 5 + 2 + 0.9)
                Else
                    J = Int(MarginTwo * MarginThree / BasinRainValues(CurrentRow, ColumnIndex2, 1, 1) / 5 + 2 + 0.9)
                End If
            End If

            ' In single-column mode JJMAX keeps only the latest height; in paired mode it adds the
            ' taller height of each pair plus 3.
            If IyoshiTY = 1 Or (MIKEDAN > 1 And IDCNTD < MIKEDAN) Then
                JMAX(IIJ) = J
                JJMAX = JMAX(IIJ)
            Else
                JMAX(IIJ) = J
                If IIJ Mod 2 = 0 Or IIJ = mm Then
                    If IIJ = 1 Then
                        _columnIndex = JMAX(IIJ)
                    ElseIf JMAX(IIJ - 1) > JMAX(IIJ) Then
                        _columnIndex = JMAX(IIJ - 1)
                    Else
                        _columnIndex = JMAX(IIJ)
                    End If
                    JJMAX = JJMAX + _columnIndex + 3
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints the per-section maximum-value tables, then the Over warning and the page handling.
    ''' For the last stage of a multi-stage system all ponds are laid out in lines across the page;
    ''' otherwise only the current pond is printed.
    ''' </summary>
    Public Sub PrintMaxValueTable(ByVal Pict As PictureBox)
        Dim SM1, SM2 As Single, SM3, SM4 As Single
        Dim TT3(10) As Integer '仮定断面数の最大値
        Dim Ikasen As Integer
        Dim IV2(50) As Integer
        Dim IV5(50) As Integer
        Dim MojisizeL As Single
        Dim YY As Integer
        Dim ZC8K As Double
        Dim ZRK As Double, ZLK As Double
        Dim ZHFQK As Double
        Dim XX As Double, XX6 As Double
        Dim MASX As Double
        Dim ZQK As Double
        Dim ZRHAND As Double, ZLHAND As Double
        Dim SF8K As Integer
        Dim SI As Integer
        Dim ZHMAX As Integer
        Dim HVCC As Double
        Dim HVCWRITE As Double
        Dim MojisizeL2 As Double
        Dim IHYOJIKAI As Long
        Dim IRE6, IRE7, IRE8, IRE11 As Integer
        Dim IIMK As Integer
        Dim IIMC As Integer
        Dim IColumnSlot As Integer
        Dim MJK As Double, MXK As Double
        Dim HCHG As Double

        ' Circled labels exist only for pond numbers 1 to 10 of a stage.
        BANGOS(1) = "①"
        BANGOS(2) = "②"
        BANGOS(3) = "③"
        BANGOS(4) = "④"
        BANGOS(5) = "⑤"
        BANGOS(6) = "⑥"
        BANGOS(7) = "⑦"
        BANGOS(8) = "⑧"
        BANGOS(9) = "⑨"
        BANGOS(10) = "⑩"
        IRE6 = 0
        Ikasen = 0
        IDES = ""
        If ICOMP = 6 Or StartIndex(2) = 2 Then
            CurrentValue = 0
        Else
            If IORIF(CurrentRow, ColumnIndex2) = 0 Then
                Ikosu = 11
            Else
                If ICASEA1 = 1 Then
                    ' Rows needed for the table block are 11 with no orifices, 12 when ICASEA1 is
                    ' not 1, and otherwise 10 plus 2 per orifice, so 3 orifices need 16 rows.
                    Ikosu = 5 + IORIF(CurrentRow, ColumnIndex2) * 2 + 5
                Else
                    Ikosu = 12
                End If
            End If
            If CurrentValue + Ikosu > Igyosu Then
                PRPAGE(1)
                Call GeneralUtilities.PrintNewPage()
                ' Set to -1 so the increment below puts the heading on row 0 of the new page.
                CurrentValue = -1
            End If
        End If
        If CurrentRow = MIKEDAN Or III5 = 1 Then
            ICHC8 = 3
        End If
        CurrentValue = CurrentValue + 1
        If ICOMP <> 6 Then
            ttl = format2(IPG, "0") & ". 計算結果（仮定断面ごとの各項目最大値）"
        Else
            ttl = "　計算結果（仮定断面ごとの各項目最大値）"
        End If
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ' CurrentRow and ColumnIndex2 are shared and are reused below as loop variables, so they
        ' are restored from these copies after the tables are printed.
        IIMK = CurrentRow
        IIMC = ColumnIndex2
        If MIKEDAN > 1 And CurrentRow = MIKEDAN Then
            CurrentValue = CurrentValue + 1
            IyokoS = Iinelong
            IndexFour = 0
            IndexFive = 0
            IRE11 = 0
            ColumnIndex = 0
            RowIndex = 1
            CaseIndex = HvCountSaved(1, 1)
            IndexFour = 0
            IndexFive = 0
            IyokoS = Iinelong
            For CurrentRow = 1 To MIKEDAN
                For ColumnIndex2 = 1 To MikeRowCounts(CurrentRow)
                    IRE6 = 0
                    If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                        If SINTOMODEL(CurrentRow, ColumnIndex2) = 1 Then
                            IRE8 = 5
                        ElseIf SINTOMODEL(CurrentRow, ColumnIndex2) = 2 Then
                            IRE8 = 5
                        ElseIf SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                            IRE8 = 7
                        End If
                    Else
                        IRE8 = 3
                    End If
                    For IndexSeven = 1 To IORIF(CurrentRow, ColumnIndex2)
                        ' With ICASEA1 = 2 only the orifice chosen by PatternFactor counts; with 1
                        ' every orifice counts.
                        If (ICASEA1 = 1 Or (ICASEA1 = 2 And IndexSeven = PatternFactor(CurrentRow, ColumnIndex2))) Then
                            If IHVTrench(CurrentRow, ColumnIndex2, IndexSeven) = 1 Then
                                IRE6 = 1
                                Exit For
                            End If
                        End If
                    Next
                    If IRE6 = 1 Then
                        Mojisize = 3.5
                    Else
                        Mojisize = 3.8
                    End If
                    IndexFive = 0
                    IndexSix = 0
                    ColumnIndex = ColumnIndex + 1
                    For IndexSeven = 1 To IORIF(CurrentRow, ColumnIndex2)
                        If (ICASEA1 = 1 Or (ICASEA1 = 2 And IndexSeven = PatternFactor(CurrentRow, ColumnIndex2))) Then
                            If ISTCA(CurrentRow, ColumnIndex2, IndexSeven) = 1 Then
                                IndexFive = IndexFive + 1 '開水路の数
                                If IOVER1(CurrentRow, ColumnIndex2, IndexSeven) <> "" Or IOVER2(CurrentRow, ColumnIndex2, IndexSeven) <> "" Or ISARA(CurrentRow, ColumnIndex2) <> 1 Or IHVTrench(CurrentRow, ColumnIndex2, IndexSeven) = 1 Then
                                    IndexSix = IndexSix + 1
                                End If
                            End If
                        End If
                    Next
                    ' One extra row is added when there are two or more channels, or when ICASEA1
                    ' = 1 with several orifices and one channel before the last stage.
                    If IndexFive > 1 Or (ICASEA1 = 1 And IORIF(CurrentRow, ColumnIndex2) > 1 And IndexFive = 1 And CurrentRow < MIKEDAN) Then
                        IndexFive = IndexFive + 1 '開水路の数が２つ以上か任意での２わりの流入寄付の識別
                    End If
                    ' Height of one pond block in rows is the channel count, the extra row from
                    ' above, IRE8 fixed rows, and one row per channel that has overflow text, is
                    ' not ISARA 1, or has a trench.
                    IndexFive = IndexFive + IRE8 + IndexSix
                    If ColumnIndex = 1 Then
                        CaseIndex = IndexFive '次水路が見えない場合の計算のために常時計算
                    End If
                    ' Width of one pond block is 115, plus 28 when a trench is present, otherwise
                    ' plus 18 for ISIN 1, 2 or 5.
                    IndexFour = 115
                    If (ISIN(CurrentRow, ColumnIndex2) = 1 Or ISIN(CurrentRow, ColumnIndex2) = 2 Or ISIN(CurrentRow, ColumnIndex2) = 5) And IRE6 = 1 Then
                        IndexFour = IndexFour + 28
                    ElseIf ISIN(CurrentRow, ColumnIndex2) = 1 Or ISIN(CurrentRow, ColumnIndex2) = 2 Or ISIN(CurrentRow, ColumnIndex2) = 5 Then
                        IndexFour = IndexFour + 18
                    ElseIf IRE6 = 1 Then
                        IndexFour = IndexFour + 28
                    End If
                    IyokoS = IyokoS - IndexFour
                    If IyokoS < 0 Or CurrentRow = MIKEDAN Then
                        IRE11 = IRE11 + 1
                        ' Width ran out, or this is the last stage, so the current line of ponds
                        ' is closed. IV2 holds the last pond index on the line and IV5 its tallest
                        ' height in rows. The pond that overflowed starts the next line with its
                        ' own width and height.
                        IV2(IRE11) = ColumnIndex - 1
                        IV5(IRE11) = CaseIndex
                        ' On the last stage each pond closes a line. If it also overflowed, it
                        ' gets a line of its own; otherwise it joins the line it closes and raises
                        ' that line's height if it is taller.
                        If IyokoS < 0 And CurrentRow = MIKEDAN Then
                            IRE11 = IRE11 + 1 '最終池
                            IV2(IRE11) = ColumnIndex
                            IV5(IRE11) = IndexFive
                        Else
                            If CurrentRow = MIKEDAN Then
                                IV2(IRE11) = ColumnIndex
                                If CaseIndex < IndexFive Then
                                    CaseIndex = IndexFive
                                End If
                                IV5(IRE11) = CaseIndex
                            End If
                        End If
                        RowIndex = ColumnIndex
                        CaseIndex = IndexFive
                        IyokoS = Iinelong - IndexFour
                    Else
                        If CaseIndex < IndexFive Then
                            CaseIndex = IndexFive
                        End If
                    End If
                Next
            Next
        End If
        If MIKEDAN > 1 And IIMK = MIKEDAN Then
            ' Starts at -1 so the first pond on the first line gets slot 0, at the left margin.
            IColumnSlot = -1
            IndexFour = 0
            IndexFive = 1
            For CurrentRow = 1 To MIKEDAN
                ' With HydroJudgeCode 2 only the last stage's ponds are printed; codes other than
                ' 1 and 2 print none.
                If HydroJudgeCode = 1 Or (HydroJudgeCode = 2 And CurrentRow = MIKEDAN) Then
                    _rowsUsed = MikeRowCounts(CurrentRow)
                Else
                    _rowsUsed = 0
                End If
                For ColumnIndex2 = 1 To _rowsUsed
                    IRE6 = 0
                    For IndexSeven = 1 To IORIF(CurrentRow, ColumnIndex2)
                        If (ICASEA1 = 1 Or (ICASEA1 = 2 And IndexSeven = PatternFactor(CurrentRow, ColumnIndex2))) Then
                            If IHVTrench(CurrentRow, ColumnIndex2, IndexSeven) = 1 Then
                                IRE6 = 1
                                Exit For
                            End If
                        End If
                    Next
                    IndexFour = IndexFour + 1
                    If IndexFour <= IV2(IndexFive) Then
                        If IndexFive = 1 Then
                            IColumnSlot = IColumnSlot + 1
                        ElseIf IndexFour = IV2(IndexFive - 1) + 1 Then
                            IColumnSlot = 0
                            ' First pond of a new line: move down by the previous line's tallest
                            ' height plus 2, and check that the new line's height plus 2 rows
                            ' still fits.
                            CurrentValue = CurrentValue + IV5(IndexFive - 1) + 2
                            Ikosu = 1 + IV5(IndexFive) + 1
                            If CurrentValue + Ikosu >= Igyosu Then
                                PRPAGE(1)
                                Call GeneralUtilities.PrintNewPage()
                                CurrentValue = -1
                            End If
                        Else
                            IColumnSlot = IColumnSlot + 1
                        End If
                        If IColumnSlot > 0 Then
                            ' Each slot is one table width plus a 5-unit gap to the right; slot 0
                            ' sits at PageX1.
                            Ikasen = IColumnSlot * (Xfx2 - Xfx1 + 5)
                        Else
                            Ikasen = 0
                        End If
                        If IndexFour = IV2(IndexFive) Then
                            IndexFive = IndexFive + 1
                        End If
                    End If
                    ttl = Space$(3) & Format$(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2) & "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
                    If MIKEDAN > 1 And CurrentRow = MIKEDAN Then
                        ttl = ttl & "(最終池)"
                    End If
                    PrnText(PageX1 + Ikasen, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    MojisizeL = 3
                    Call Sub1_PGKotae3(SM1, SM2, IRE6, SM3, SM4, MojisizeL, YY, IRE11, TT3, HCHG, XX, ZRK, ZRHAND, ZC8K, ZLK, ZLHAND, ZHFQK, XX6, MASX, ZQK, SF8K, SI, ZHMAX, HVCC, HVCWRITE, MojisizeL2, IHYOJIKAI, MJK, MXK)
                Next
            Next
        Else
            ttl = Space$(30)
            MojisizeL = 3
            For IndexSeven = 1 To IORIF(CurrentRow, ColumnIndex2)
                If (ICASEA1 = 1 Or (ICASEA1 = 2 And IndexSeven = PatternFactor(CurrentRow, ColumnIndex2))) Then
                    If IHVTrench(CurrentRow, ColumnIndex2, IndexSeven) = 1 Then
                        IRE6 = 1
                        Exit For
                    End If
                End If
            Next
            Call Sub1_PGKotae3(SM1, SM2, IRE6, SM3, SM4, MojisizeL, YY, IRE11, TT3, HCHG, XX, ZRK, ZRHAND, ZC8K, ZLK, ZLHAND, ZHFQK, XX6, MASX, ZQK, SF8K, SI, ZHMAX, HVCC, HVCWRITE, MojisizeL2, IHYOJIKAI, MJK, MXK)
        End If
        CurrentValue = CurrentValue + IRE7
        CurrentRow = IIMK
        ColumnIndex2 = IIMC
        If IORIF(CurrentRow, ColumnIndex2) > 0 Then
            '開水路複数の場合の水位-容量表のオーバーの表示
            ttl = ""
            CurrentValue = CurrentValue + 2
            For IndexFour = 1 To MIKEDAN
                ' A stage with more ponds than HFVOVER's second dimension holds is skipped whole,
                ' so the index never passes the array bound.
                If UBound(HFVOVER, 2) >= MikeRowCounts(IndexFour) Then
                    For ColumnIndex = 1 To MikeRowCounts(IndexFour)
                        If HFVOVER(IndexFour, ColumnIndex) = 1 Then
                            ttl = ttl & CStr(IndexFour) & "段目" & BANGOS(ColumnIndex) & " "
                        End If
                    Next
                End If
            Next
            ' Nothing is printed when no pond is flagged.
            If ttl <> "" Then
                ttl = "池 " & ttl & "の水位が水位-容量の最大値をOver"
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 150, ttl, 0, 4, 12)
            End If
        End If
        If ICOMP <> 6 Then
            If CurrentRow = MIKEDAN Then
                PRPAGE(1)
                Call GeneralUtilities.PrintNewPage()
                CurrentValue = 0
                Call FlowMap(Pict, Ileft, Iright)
                PrintPondReport()
            End If
            ' When all four match, PRPAGE runs without starting a new page, so no page follows the
            ' last item.
            If (ICT = IORDMY) And (CurrentRow = IDCNTM) And (ColumnIndex2 = IMCNTM) And (ILASTP = 3) Then
                PRPAGE(1)
            Else
                PRPAGE(1)
                Call GeneralUtilities.PrintNewPage()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints one pond's block of the maximum-value table for CurrentRow, ColumnIndex2: a table
    ''' with one row per assumed section (case) giving Qomax, Hmax, Fmax (IHFV 1), Vmax, Qosin
    ''' (ISIN 1, 2 or 5) and the trench void storage (IRE6 1), then one line with Qimax, Qc and
    ''' HWL. The rows follow the caller's sizing of a block: 2 header rows, one row per case, a
    ''' check row under each case that has an Over text, ISARA other than 1 or a trench, a maximum
    ''' row when more than one case is listed (or one of several cases before the last stage), and
    ''' the summary line. The columns match its widths: 115 units, plus about 18 for Qosin and 28
    ''' for the trench column at text size MojisizeL.
    ''' With IRE11 > 0 the caller lays the ponds of the last stage out in lines: it prints each
    ''' title, moves CurrentValue from line to line and places slot n at PageX1 + n × (Xfx2 - Xfx1
    ''' + 5). The table then starts one row below the title at that same X, and CurrentValue is
    ''' left on the title row, except after the last pond, where it moves to the last row of the
    ''' tallest block of the line so the Over note below does not overwrite it. Otherwise the block
    ''' starts one row down at PageX1 and CurrentValue ends on its last row.
    ''' SM1, SM2 and IHYOJIKAI keep the line's row, its page and the tables already on it, and
    ''' ZHMAX the tallest block of the line, between calls; they rely on the caller's locals
    ''' starting at 0. ZRK, ZLK, ZRHAND, ZLHAND, HVCC, HVCWRITE, MojisizeL2, MJK and MXK are not
    ''' used.
    ''' </summary>
    Public Sub Sub1_PGKotae3(ByRef SM1 As Single, ByRef SM2 As Single, ByRef IRE6 As Integer, ByRef SM3 As Single, ByRef SM4 As Single, ByRef MojisizeL As Single, ByRef YY As Integer, ByRef IRE11 As Integer, ByRef TT3() As Integer, ByRef HCHG As Double, ByRef XX As Double, ByRef ZRK As Double, ByRef ZRHAND As Double, ByRef ZC8K As Double, ByRef ZLK As Double, ByRef ZLHAND As Double, ByRef ZHFQK As Double, ByRef XX6 As Double, ByRef MASX As Double, ByRef ZQK As Double, ByRef SF8K As Integer, ByRef SI As Integer, ByRef ZHMAX As Integer, ByRef HVCC As Double, ByRef HVCWRITE As Double, ByRef MojisizeL2 As Double, ByRef IHYOJIKAI As Long, ByRef MJK As Double, ByRef MXK As Double)
        Dim ICASELIST As Integer
        Dim IC As Integer
        Dim ICOLS As Integer
        Dim IHFVCOL As Integer
        Dim IVCOL As Integer
        Dim ISINCOL As Integer

        ' SM4 is the title row; SM3 becomes the table's left edge.
        SM4 = CurrentValue
        If IRE11 > 0 Then
            ' The caller moves CurrentValue only when it starts a new line of ponds, so an
            ' unchanged row on the same page means the same line, and the slot is the number of
            ' tables already on it. That is the caller's own slot, and Xfx1/Xfx2 still hold the
            ' previous table's frame it used for the title. CInt rounds as the caller's Integer
            ' Ikasen does.
            If IHYOJIKAI > 0 And SM1 = CurrentValue And SM2 = PrintRenderer.PrintPages.Count Then
                SM3 = PageX1 + CInt(IHYOJIKAI * (Xfx2 - Xfx1 + 5))
            Else
                IHYOJIKAI = 0
                ZHMAX = 0
                SM3 = PageX1
            End If
            IHYOJIKAI = IHYOJIKAI + 1
            SM1 = CurrentValue
            SM2 = PrintRenderer.PrintPages.Count
        Else
            SM3 = PageX1
        End If

        ' Cases listed, with the caller's test: all with ICASEA1 = 1, only the one chosen by
        ' PatternFactor with 2, and only computed ones (ISTCA = 1). A pond with no cases and an
        ' infiltration pond (IUSUISINTO 2, QphTable 9) give one row from slot 1, as the flood
        ' graph does, with no check or maximum row.
        SF8K = 0
        If IORIF(CurrentRow, ColumnIndex2) > 0 And Not (IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9) Then
            ICASELIST = 1
            For SI = 1 To IORIF(CurrentRow, ColumnIndex2)
                If ICASEA1 = 1 Or (ICASEA1 = 2 And SI = PatternFactor(CurrentRow, ColumnIndex2)) Then
                    If ISTCA(CurrentRow, ColumnIndex2, SI) = 1 And SF8K < UBound(TT3) Then
                        SF8K = SF8K + 1
                        TT3(SF8K) = SI
                    End If
                End If
            Next
        Else
            ICASELIST = 0
            SF8K = 1
            TT3(1) = 1
        End If

        ' The level Hmax is checked against, as in the discharge table header.
        HCHG = HeightLevel(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1)

        ' Two header rows, names and symbols with units. Columns are numbered in order; an absent
        ' optional column keeps 0. The trench column, when present, is the last, ICOLS + 1.
        PRZERO()
        Naiyo(2, 1) = " ケース "
        Naiyo(3, 1) = ""
        Naiyo(2, 2) = "  放流量  "
        Naiyo(3, 2) = "Qomax(m3/s)"
        Naiyo(2, 3) = "  水 位  "
        Naiyo(3, 3) = "Hmax(m)"
        ICOLS = 3
        IHFVCOL = 0
        If IHFV(CurrentRow, ColumnIndex2) = 1 Then
            ICOLS = ICOLS + 1
            IHFVCOL = ICOLS
            Naiyo(2, ICOLS) = " 湛水面積 "
            Naiyo(3, ICOLS) = "Fmax(m2)"
        End If
        ICOLS = ICOLS + 1
        IVCOL = ICOLS
        Naiyo(2, ICOLS) = "  貯留量  "
        Naiyo(3, ICOLS) = "Vmax(m3)"
        ISINCOL = 0
        If ISIN(CurrentRow, ColumnIndex2) = 1 Or ISIN(CurrentRow, ColumnIndex2) = 2 Or ISIN(CurrentRow, ColumnIndex2) = 5 Then
            ICOLS = ICOLS + 1
            ISINCOL = ICOLS
            Naiyo(2, ICOLS) = "  浸透量  "
            Naiyo(3, ICOLS) = "Qosin(m3/s)"
        End If
        If IRE6 = 1 Then
            Naiyo(2, ICOLS + 1) = " トレンチ空隙貯留量 "
            Naiyo(3, ICOLS + 1) = "(m3)"
        End If

        ' YY is the last Naiyo row written; case rows start at row 4.
        YY = 3
        For SI = 1 To SF8K
            ' With ITOSHI 2 the pond's level, area and volume are in slot 2 for every case, as in
            ' the pond report.
            If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                IC = 2
            Else
                IC = TT3(SI)
            End If
            YY = YY + 1
            If ICASELIST = 1 Then
                Naiyo(YY, 1) = "Case(" & TT3(SI) & ")"
            Else
                Naiyo(YY, 1) = "  -  "
            End If
            Naiyo(YY, 2) = format2(POMAX(CurrentRow, ColumnIndex2, TT3(SI)), SEIDOS)
            Naiyo(YY, 3) = format2(PHMAX(CurrentRow, ColumnIndex2, IC), SEIDOSH)
            If IHFVCOL > 0 Then
                Naiyo(YY, IHFVCOL) = format2(PFMAX(CurrentRow, ColumnIndex2, IC), "#,###,##0.00")
            End If
            Naiyo(YY, IVCOL) = format2(PVMAX(CurrentRow, ColumnIndex2, IC), "#,###,##0.00")
            If ISINCOL > 0 Then
                Naiyo(YY, ISINCOL) = format2(POSIN(CurrentRow, ColumnIndex2, TT3(SI)), SEIDOS)
            End If
            If IRE6 = 1 Then
                If IHVTrench(CurrentRow, ColumnIndex2, TT3(SI)) = 1 Then
                    Naiyo(YY, ICOLS + 1) = format2(TrenchRVT(CurrentRow, ColumnIndex2, TT3(SI)), "#,###,##0.00")
                Else
                    Naiyo(YY, ICOLS + 1) = "-"
                End If
            End If

            ' Running maxima over the listed cases for the maximum row.
            If SI = 1 Or POMAX(CurrentRow, ColumnIndex2, TT3(SI)) > XX Then XX = POMAX(CurrentRow, ColumnIndex2, TT3(SI))
            If SI = 1 Or PHMAX(CurrentRow, ColumnIndex2, IC) > ZHFQK Then ZHFQK = PHMAX(CurrentRow, ColumnIndex2, IC)
            If SI = 1 Or PFMAX(CurrentRow, ColumnIndex2, IC) > ZC8K Then ZC8K = PFMAX(CurrentRow, ColumnIndex2, IC)
            If SI = 1 Or PVMAX(CurrentRow, ColumnIndex2, IC) > MASX Then MASX = PVMAX(CurrentRow, ColumnIndex2, IC)
            If SI = 1 Or POSIN(CurrentRow, ColumnIndex2, TT3(SI)) > ZQK Then ZQK = POSIN(CurrentRow, ColumnIndex2, TT3(SI))
            If SI = 1 Or TrenchRVT(CurrentRow, ColumnIndex2, TT3(SI)) > XX6 Then XX6 = TrenchRVT(CurrentRow, ColumnIndex2, TT3(SI))

            ' The check row under a case: the Over texts under Qomax and Hmax, or the limit they
            ' keep to. Qc counts only between 0 and 100, as in the pond report, and with
            ' SINTOMODEL set no level is checked.
            If ICASELIST = 1 Then
                If IOVER1(CurrentRow, ColumnIndex2, TT3(SI)) <> "" Or IOVER2(CurrentRow, ColumnIndex2, TT3(SI)) <> "" Or ISARA(CurrentRow, ColumnIndex2) <> 1 Or IHVTrench(CurrentRow, ColumnIndex2, TT3(SI)) = 1 Then
                    YY = YY + 1
                    Naiyo(YY, 1) = ""
                    If IOVER1(CurrentRow, ColumnIndex2, TT3(SI)) <> "" Then
                        Naiyo(YY, 2) = IOVER1(CurrentRow, ColumnIndex2, TT3(SI))
                    ElseIf QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                        Naiyo(YY, 2) = "≦Qc"
                    Else
                        Naiyo(YY, 2) = ""
                    End If
                    If IOVER2(CurrentRow, ColumnIndex2, TT3(SI)) <> "" Then
                        Naiyo(YY, 3) = IOVER2(CurrentRow, ColumnIndex2, TT3(SI))
                    ElseIf SINTOMODEL(CurrentRow, ColumnIndex2) = 0 Then
                        Naiyo(YY, 3) = "≦HWL"
                    Else
                        Naiyo(YY, 3) = ""
                    End If
                End If
            End If
        Next

        ' The maximum row, under the caller's condition for its extra row.
        If ICASELIST = 1 And (SF8K > 1 Or (ICASEA1 = 1 And IORIF(CurrentRow, ColumnIndex2) > 1 And SF8K = 1 And CurrentRow < MIKEDAN)) Then
            YY = YY + 1
            Naiyo(YY, 1) = " 最 大 "
            Naiyo(YY, 2) = format2(XX, SEIDOS)
            Naiyo(YY, 3) = format2(ZHFQK, SEIDOSH)
            If IHFVCOL > 0 Then
                Naiyo(YY, IHFVCOL) = format2(ZC8K, "#,###,##0.00")
            End If
            Naiyo(YY, IVCOL) = format2(MASX, "#,###,##0.00")
            If ISINCOL > 0 Then
                Naiyo(YY, ISINCOL) = format2(ZQK, SEIDOS)
            End If
            If IRE6 = 1 Then
                Naiyo(YY, ICOLS + 1) = format2(XX6, "#,###,##0.00")
            End If
        End If

        ' One table with a frame: the header group and the body group.
        Itate = 2
        TATEP(1) = 2
        TATEP(2) = YY - 3
        CurrentValue = SM4 + 1
        DrawTable(SM3, 0, 0, MojisizeL, 0, 0, False, Nothing)

        ' The summary line right below the table.
        CurrentValue = SM4 + 1 + TATEP(1) + TATEP(2)
        ttl = "Qimax=" & format2(PCMAX(CurrentRow, ColumnIndex2), SEIDOS) & "(m3/s)"
        If QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
            ttl = ttl & "  Qc=" & format2(QC(CurrentRow, ColumnIndex2), SEIDOS) & "(m3/s)"
        End If
        If SINTOMODEL(CurrentRow, ColumnIndex2) = 0 Then
            ttl = ttl & "  HWL=" & format2(HCHG, "###0.000") & "(m)"
        End If
        PrnTani(SM3, PageY1 + CurrentValue * 5, 0, ttl, 0, MojisizeL, 0)

        If IRE11 > 0 Then
            If ZHMAX < TATEP(1) + TATEP(2) + 1 Then
                ZHMAX = TATEP(1) + TATEP(2) + 1
            End If
            If CurrentRow = MIKEDAN And ColumnIndex2 = MikeRowCounts(MIKEDAN) Then
                CurrentValue = SM4 + ZHMAX
            Else
                CurrentValue = SM4
            End If
        End If
    End Sub
End Module
End Namespace
