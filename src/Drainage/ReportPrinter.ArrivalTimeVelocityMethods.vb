' Prints flood arrival-time calculation sheets for three methods: constant velocity, Kraven's
' formula and Rziha's formula. Each sheet follows the same path. It prints a title, the inflow
' time t1 and the t2 formula. It then fills the shared Naiyo grid one section per row, adding a
' total row, and hands it to DrawTable whenever the page fills or the rows run out. Tables are
' laid side by side, IyokoS to a page, before a new page starts. The summary line t1 + t2 goes
' under the first table. Module-level counters (CurrentValue, _rowsUsed, IPTR, _pageRow, TATEP)
' carry the layout state between steps, so they are reset before each table.
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' Prints the constant-velocity sheet, one row per section (distance L, velocity V, travel time
    ''' t2), with t2 = L/(60×V) shown as a fraction.
    ''' </summary>
    Public Sub PTtoryuprint(ByVal Pict As Control)

        ' CurrentValue counts text rows from the page top; each row is 5 units, so the y position
        ' is PageY1 + CurrentValue * 5.
        CurrentValue = 0
        ttl = "等流流速法による洪水到達時間計算"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 5.0#, 0)
        CurrentValue = CurrentValue + 3

        ttl = "1.流入時間 t1=" & format2(DrainageState.TimeSpan, "##0.0") & "分"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2

        ttl = "2.流下時間 t2(分)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2

        _formulaLabel = Space(4) & "t2 = "
        _valueLabel = "L"
        _formulaTail = "60×V"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        CurrentValue = CurrentValue + 1

        ' The table counters must start clean. The header rows are written before the first data
        ' row so they occupy Naiyo rows 2 and 3.
        PRZERO()
        _pageRow = 0
        IyokoS = 1
        _columnIndex = 0
        Mojisize = 4!
        IPTR = 0
        Call Toryusub()

        ' Leaves two rows below the printed formulas before the table. The flush test below
        ' measures the remaining space from this value.
        _rowsUsed = CurrentValue + 2
        Dim offsetX, summaryRow As Integer
        ' Runs one pass beyond TINM. The extra pass writes the total row ("計"), so a sheet with no
        ' sections still prints headers and a total.
        For I As Integer = 1 To TINM + 1
            IPTR = IPTR + 1
            If I <= TINM Then
                ' Data rows start at Naiyo row 4 because rows 2 and 3 hold the headers; IPTR is
                ' the row count in the current table.
                Naiyo(3 + IPTR, 1) = format2(I, "#0")
                Naiyo(3 + IPTR, 2) = format2(Distances(I), "####0.00")
                Naiyo(3 + IPTR, 3) = format2(TSOKUDO(I), "##0.00")
                Naiyo(3 + IPTR, 4) = format2(SecondaryTimes(I), "##0.0")
            Else
                ' The total row leaves the velocity column blank, since only distance and time are
                ' summed.
                Naiyo(3 + IPTR, 1) = "計"
                Naiyo(3 + IPTR, 2) = format2(TSL, "####0.00")
                Naiyo(3 + IPTR, 4) = format2(TT2, "##0.0")
            End If

            ' Flushes on the last pass or when the rows would reach the line limit. For example,
            ' with _rowsUsed = 20 and Igyosu = 60, it flushes once IPTR reaches 37.
            If I = TINM + 1 Or IPTR + _rowsUsed + 3 >= Igyosu Then
                _pageRow = _pageRow + 1
                If _pageRow = 2 Then
                    ' Computed only when a second table is first needed. For example, Iinelong =
                    ' 190 and a table width of 80 give Int(190/90 + 0.1) = 2 tables per page. A
                    ' zero result is forced to 1.
                    IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10!) + 0.1)
                    If IyokoS = 0 Then IyokoS = 1
                End If

                ' TATEP gives DrawTable its row groups: 2 header rows, then the data rows, then
                ' the total rows. On the last pass IPTR includes the total row, hence IPTR - 1
                ' data rows and 1 total row.
                If I = TINM + 1 Then
                    Itate = 3
                    TATEP(1) = 2
                    TATEP(2) = IPTR - 1
                    TATEP(3) = 1
                Else
                    Itate = 2
                    TATEP(1) = 2
                    TATEP(2) = IPTR
                    TATEP(3) = 0
                End If

                ' When the page already holds IyokoS tables, the current page is closed and the
                ' next table goes first on a fresh page.
                If _pageRow > IyokoS Then
                    _pageRow = 1
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = 0
                    _rowsUsed = 2
                End If

                If _pageRow = 1 Then
                    ' Taken only for the first table on a page. For example, CurrentValue 12 with
                    ' 10 data rows and a total gives 12 + 2 + 2 + 10 + 1 = 27.
                    summaryRow = CurrentValue + 2 + TATEP(1) + TATEP(2) + TATEP(3)
                End If

                ' Shifts each table right by its width plus 10. With a width of 80, table 1 sits
                ' at 4 and table 2 at 94.
                offsetX = 4! + (_pageRow - 1) * (Xfx2 - Xfx1 + 10!)
                DrawTable(PageX1 + offsetX, 0!, 0, Mojisize, 0!, 0, False, Nothing)
                IPTR = 0

                ' After the last table slot on a page, the row counters restart from the top,
                ' ready for the next page.
                If _pageRow > 1 And (_pageRow Mod IyokoS = 0) Then
                    CurrentValue = 0 : _rowsUsed = 2
                End If

                ' The headers are rewritten after each flush so that the next table starts with
                ' them again.
                PRZERO()
                Toryusub()
            End If
        Next I
        ' The summary line lands under the first table of the last page, using the row saved at
        ' its flush.
        CurrentValue = summaryRow
        ' TTC is printed twice, first with one decimal and then with none.
        ttl = "3.洪水到達時間 t1 + t2= " &
            format2(DrainageState.TimeSpan, "##0.0") & " + " & format2(TT2, "##0.0") &
            " = " & format2(TTC, "##0.0") & " = " & format2(TTC, "##0") & " (分)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)

        PRPAGE(1)
    End Sub
    ''' <summary>
    ''' Fills the two header rows for the four-column constant-velocity table.
    ''' </summary>
    Public Sub Toryusub()
        Naiyo(2, 1) = "区間"
        Naiyo(2, 2) = " 区間距離 "
        Naiyo(2, 3) = " 平均流速 "
        Naiyo(2, 4) = " 流下時間 "

        Naiyo(3, 1) = "No"
        Naiyo(3, 2) = "L(m)"
        Naiyo(3, 3) = "V(m/s)"
        Naiyo(3, 4) = "t2(分)"
    End Sub

    ''' <summary>
    ''' Prints the Kraven sheet. It lists the velocity bands by slope H/L, then a six-column table
    ''' with elevation difference, slope and velocity for each section.
    ''' </summary>
    Public Sub PTkrabenprint(ByVal Pict As Control)

        CurrentValue = 0
        ttl = "クラーヘン公式による洪水到達時間計算"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 5.0#, 0)
        CurrentValue = CurrentValue + 3

        ttl = "1.流入時間 t1= " & format2(DrainageState.TimeSpan, "##0.0") & "分"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2

        _columnIndex = CurrentValue

        ttl = "2.流下時間 t2(分)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2

        _formulaLabel = Space(4) & "t2 = "
        _valueLabel = "L"
        _formulaTail = "60×V"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        CurrentValue = CurrentValue + 2

        ttl = Space(4) & "クラーヘンの経験流速"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2

        ' The three bands printed are: H/L ≥ 1/100 gives V = 3.5 m/s; 1/200 ≤ H/L < 1/100 gives
        ' 3.0 m/s; H/L < 1/200 gives 2.1 m/s.
        _formulaLabel = Space(14)
        _valueLabel = "H"
        _formulaTail = "L"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        _formulaLabel = " ≧ "
        _valueLabel = "1"
        _formulaTail = "100"
        DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        ttl = "    V=3.5(m/s)"
        PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2

        _formulaLabel = Space(5)
        _valueLabel = "1"
        _formulaTail = "200"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        _formulaLabel = " ≦ "
        _valueLabel = "H"
        _formulaTail = "L"
        DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        _formulaLabel = " ＜ "
        _valueLabel = "1"
        _formulaTail = "100"
        DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        ttl = "    V=3.0(m/s)"
        PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2

        _formulaLabel = Space(14)
        _valueLabel = "H"
        _formulaTail = "L"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        _formulaLabel = " ＜ "
        _valueLabel = "1"
        _formulaTail = "200"
        DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4.0!)
        ttl = "    V=2.1(m/s)"
        PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2
        PRZERO()
        _pageRow = 0
        IyokoS = 1
        _columnIndex = 0
        Mojisize = 4!
        IPTR = 0
        Call Krabensub()
        ' Paging works as in the constant-velocity sheet, but the flush margin below is 2 rows
        ' instead of 3, because these formulas take more of the page.
        _rowsUsed = CurrentValue + 2
        Dim offsetX, summaryRow As Integer
        Dim delta As Single
        For I As Integer = 1 To TINM + 1
            IPTR = IPTR + 1
            If I <= TINM Then
                ' The slope is shown as a reciprocal, so a ThicknessLayers value of 0.005 prints
                ' as "1/200". The division is skipped for zero or negative values.
                If ThicknessLayers(I) > 0 Then delta = 1 / ThicknessLayers(I)
                Naiyo(3 + IPTR, 1) = format2(I, "#0")
                Naiyo(3 + IPTR, 2) = format2(Distances(I), "####0.00")
                Naiyo(3 + IPTR, 3) = format2(Depths(I), "##0.00")
                Naiyo(3 + IPTR, 4) = "1/" & format2(delta, "###0")
                Naiyo(3 + IPTR, 5) = format2(TSOKUDO(I), "##0.00")
                Naiyo(3 + IPTR, 6) = format2(SecondaryTimes(I), "##0.0")
            Else
                Naiyo(3 + IPTR, 1) = "計"
                Naiyo(3 + IPTR, 2) = format2(TSL, "####0.00")
                Naiyo(3 + IPTR, 6) = format2(TT2, "##0.0")
            End If

            ' Flushes when IPTR + _rowsUsed + 2 reaches Igyosu, or on the total-row pass.
            If I = TINM + 1 Or IPTR + _rowsUsed + 2 >= Igyosu Then
                _pageRow = _pageRow + 1
                If _pageRow = 2 Then
                    IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10!) + 0.1)
                    If IyokoS = 0 Then IyokoS = 1
                End If
                If I = TINM + 1 Then
                    Itate = 3
                    TATEP(1) = 2
                    TATEP(2) = IPTR - 1
                    TATEP(3) = 1
                Else
                    Itate = 2
                    TATEP(1) = 2
                    TATEP(2) = IPTR
                    TATEP(3) = 0
                End If
                If _pageRow > IyokoS Then
                    _pageRow = 1
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = 0
                    _rowsUsed = 2
                End If
                If _pageRow = 1 Then
                    summaryRow = CurrentValue + 2 + TATEP(1) + TATEP(2) + TATEP(3)
                End If
                offsetX = 4! + (_pageRow - 1) * (Xfx2 - Xfx1 + 10!)
                DrawTable(PageX1 + offsetX, 0!, 0, Mojisize, 0!, 0, False, Nothing)
                IPTR = 0
                If _pageRow > 1 And (_pageRow Mod IyokoS = 0) Then
                    CurrentValue = 0 : _rowsUsed = 2
                End If
                PRZERO()
                Call Krabensub()
            End If
        Next I
        CurrentValue = summaryRow
        ttl = "3.洪水到達時間 t1 + t2 = " &
            format2(DrainageState.TimeSpan, "##0.0") & " + " & format2(TT2, "##0.0") &
            " = " & format2(TTC, "##0.0") & " = " & format2(TTC, "##0") & " (分)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        PRPAGE(1)
    End Sub
    ''' <summary>
    ''' Header rows for the six-column Kraven table; Naiyo columns 1 to 6 must match the row writes
    ''' in PTkrabenprint.
    ''' </summary>
    Public Sub Krabensub()
        Naiyo(2, 1) = "区間"
        Naiyo(2, 2) = " 区間距離 "
        Naiyo(2, 3) = " 標高差 "
        Naiyo(2, 4) = " 平均勾配 "
        Naiyo(2, 5) = " 平均流速 "
        Naiyo(2, 6) = " 流下時間 "


        Naiyo(3, 1) = "No"
        Naiyo(3, 2) = "L(m)"
        Naiyo(3, 3) = "H(m)"
        Naiyo(3, 4) = "H/L"
        Naiyo(3, 5) = "V(m/s)"
        Naiyo(3, 6) = "t2(分)"
    End Sub

    ''' <summary>
    ''' Prints the Rziha sheet. It shows separate t2 formulas for natural and urbanized basins, and
    ''' each section row names which of the two it used.
    ''' </summary>
    Public Sub PTrucihaprint(ByVal Pict As Control)
        Dim offsetX, summaryRow As Integer
        ' THYO is indexed by TISS: 1 gives the natural-basin label and 2 the urbanized one. Index
        ' 0 is unused.
        Dim THYO(2) As String
        THYO(1) = "自然流域　"
        THYO(2) = "都市化流域"
        CurrentValue = 0
        ttl = "ルチハ式による洪水到達時間算定表"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 5.0#, 0)
        CurrentValue = CurrentValue + 3

        ttl = "1.流入時間 t1=" & format2(DrainageState.TimeSpan, "##0.0") & "(分)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2
        _columnIndex = CurrentValue

        ttl = "2.流下時間 t2(分)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 2

        ' The two formulas differ in coefficient (0.83 and 0.36) and exponent (0.6 and 0.5). Each
        ' is drawn as a double fraction, and its units follow it.
        _formulaLabel = Space(5) & "(1)自然流域　 t2 = "
        _valueLabel = "0.83･L"
        _formulaTail = ""
        FormulaExtra1 = ""
        FormulaExtra2 = ""
        FooterText = " H "
        FormulaCoefficient = " L "
        FormulaExtra4 = " ("
        FormulaExponent = " )**0.6･1000"
        DrawDoubleFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaCoefficient, FormulaExtra4, FormulaExponent, 4.0!)
        ttl = " (分)"
        PrnText(XXX1, YYY1, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 3

        _formulaLabel = Space(5) & "(2)都市化流域 t2 = "
        _valueLabel = "0.36･L"
        _formulaTail = ""
        FormulaExtra1 = ""
        FormulaExtra2 = ""
        FooterText = " H "
        FormulaCoefficient = " L "
        FormulaExtra4 = " ("
        FormulaExponent = " )**0.5･1000"
        DrawDoubleFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaCoefficient, FormulaExtra4, FormulaExponent, 4.0!)
        ttl = " (分)"
        PrnText(XXX1, YYY1, 0, ttl, 0, 4.0#, 0)
        CurrentValue = CurrentValue + 3
        PRZERO()
        _pageRow = 0
        IyokoS = 1
        _columnIndex = 0
        Mojisize = 4!
        IPTR = 0
        Call WriteRucihaHeaders()
        _rowsUsed = CurrentValue + 2
        For I As Integer = 1 To TINM + 1
            IPTR = IPTR + 1
            If I <= TINM Then
                Naiyo(3 + IPTR, 1) = format2(I, "#0")
                Naiyo(3 + IPTR, 2) = format2(Distances(I), "####0.00")
                Naiyo(3 + IPTR, 3) = format2(Depths(I), "##0.00")
                Naiyo(3 + IPTR, 4) = format2(ThicknessLayers(I), "0.0000")
                ' A TISS value of 0 leaves the basin-condition cell blank.
                If TISS(I) > 0 Then
                    Naiyo(3 + IPTR, 5) = THYO(TISS(I))
                End If
                Naiyo(3 + IPTR, 6) = format2(SecondaryTimes(I), "##0.0")
            Else
                Naiyo(3 + IPTR, 1) = "計"
                Naiyo(3 + IPTR, 2) = format2(TSL, "####0.00")
                Naiyo(3 + IPTR, 6) = format2(TT2, "##0.0")
            End If

            ' Paging and total-row handling are the same as in the Kraven sheet, with a 2-row
            ' margin.
            If I = TINM + 1 Or IPTR + _rowsUsed + 2 >= Igyosu Then
                _pageRow = _pageRow + 1
                If _pageRow = 2 Then
                    IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10!) + 0.1)
                    If IyokoS = 0 Then IyokoS = 1
                End If

                If I = TINM + 1 Then
                    Itate = 3
                    TATEP(1) = 2
                    TATEP(2) = IPTR - 1
                    TATEP(3) = 1
                Else
                    Itate = 2
                    TATEP(1) = 2
                    TATEP(2) = IPTR
                    TATEP(3) = 0
                End If

                If _pageRow > IyokoS Then
                    _pageRow = 1
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = 0
                    _rowsUsed = 2
                End If

                If _pageRow = 1 Then
                    summaryRow = CurrentValue + 2 + TATEP(1) + TATEP(2) + TATEP(3)
                End If

                offsetX = 4! + (_pageRow - 1) * (Xfx2 - Xfx1 + 10!)
                DrawTable(PageX1 + offsetX, 0!, 0, Mojisize, 0!, 0, False, Nothing)
                IPTR = 0

                If _pageRow > 1 And (_pageRow Mod IyokoS = 0) Then
                    CurrentValue = 0 : _rowsUsed = 2
                End If

                PRZERO()
                Call WriteRucihaHeaders()
            End If
        Next I
        CurrentValue = summaryRow

        ttl = "3.洪水到達時間 t1 + t2= " &
                format2(DrainageState.TimeSpan, "##0.0") & " + " & format2(TT2, "##0.0") &
                " = " & format2(TTC, "##0.0") & " = " & format2(TTC, "##0") & " (分)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4.0#, 0)
        PRPAGE(1)
    End Sub
    ''' <summary>
    ''' Header rows for the six-column Rziha table. The basin-condition column has a label only in
    ''' row 2.
    ''' </summary>
    Public Sub WriteRucihaHeaders()
        Naiyo(2, 1) = "区間"
        Naiyo(2, 2) = " 区間距離 "
        Naiyo(2, 3) = " 標高差 "
        Naiyo(2, 4) = " 平均勾配 "
        Naiyo(2, 5) = "  流域条件  "
        Naiyo(2, 6) = " 流下時間 "

        Naiyo(3, 1) = "No"
        Naiyo(3, 2) = "L(m)"
        Naiyo(3, 3) = "H(m)"
        Naiyo(3, 4) = "H/L"
        Naiyo(3, 6) = "t2(分)"
    End Sub

End Module
End Namespace
