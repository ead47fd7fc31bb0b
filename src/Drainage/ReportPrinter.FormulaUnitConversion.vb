' Lays out a printed report that converts a rainfall intensity formula between minute and hour
' time units and compares ten fitted candidate formulas of the form r = a / (t^n + b).
' PIkyodo2print drives the report. It writes titles with PrnText and PrintWrappedTitle and fills
' the shared Naiyo grid before each DrawTable call. The PR1/PR2 helpers refill the grid's header
' rows, KIMILP1 draws the fraction, and KIMILP2 builds each formula's numerator and denominator
' text, which TOKUMOJI measures in millimetres and pads for centring. All of them communicate
' through module-level state (Naiyo, CurrentValue, JJ3, FileNameKey), so header helpers must run
' after PRZERO and before each DrawTable.
Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Fills header rows 2 and 3 of Naiyo for a 12-column table: duration, original intensity I,
    ''' and intensities r1 to r10 from the ten candidate formulas, with the duration unit taken from
    ''' IIT.
    ''' </summary>
    Public Sub PR2_PIkyodo1print()

        Naiyo(2, 1) = "  継続時間 " : Naiyo(2, 2) = " 元の強度  "
        Naiyo(2, 3) = " 式1の強度 " : Naiyo(2, 4) = " 式2の強度 "
        Naiyo(2, 5) = " 式3の強度 " : Naiyo(2, 6) = " 式4の強度 "
        Naiyo(2, 7) = " 式5の強度 " : Naiyo(2, 8) = " 式6の強度 "
        Naiyo(2, 9) = " 式7の強度 " : Naiyo(2, 10) = " 式8の強度 "
        Naiyo(2, 11) = " 式9の強度 " : Naiyo(2, 12) = " 式10の強度"
        Naiyo(3, 1) = "(t:" & IIT & ")" : Naiyo(3, 2) = "I(mm/hr)"
        Naiyo(3, 3) = "r1(mm/hr)" : Naiyo(3, 4) = "r2(mm/hr)"
        Naiyo(3, 5) = "r3(mm/hr)" : Naiyo(3, 6) = "r4(mm/hr)"
        Naiyo(3, 7) = "r5(mm/hr)" : Naiyo(3, 8) = "r6(mm/hr)"
        Naiyo(3, 9) = "r7(mm/hr)" : Naiyo(3, 10) = "r8(mm/hr)"
        Naiyo(3, 11) = "r9(mm/hr)" : Naiyo(3, 12) = "r10(mm/hr)"

    End Sub

    ''' <summary>
    ''' Advances the print line by one and draws r = a over t^^n + b as a fraction at that line,
    ''' each line being 5 units below the previous one; IX spaces indent the label.
    ''' </summary>
    Public Sub KIMILP1_PIkyodo1print(ByRef Pict As PictureBox)

        CurrentValue = CurrentValue + 1
        _formulaLabel = Space(IX) & "r="
        _valueLabel = "a"
        _formulaTail = "t^^n + b"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)

    End Sub

    ''' <summary>
    ''' For three coefficient sets in turn, builds the numerator (a to three decimals, in
    ''' FileNameKey) and the denominator (t^^ exponent then signed b, in JJ3). It centres each with
    ''' TOKUMOJI_PIkyodo1print and stores them in rows 3 and 4 of columns 2, 3 and 4. J0, J and the
    ''' Single arguments only carry the centring step's scratch results.
    ''' </summary>
    Public Sub KIMILP2_PIkyodo1print(ByRef IRBDMY As Double, ByRef J0 As Integer, ByRef J As Integer, ByRef BUNBOL As Single, ByRef JJA As Single, ByRef BUNSHIL As Single)

        ' Zero counts as positive, so b = 0 prints as "+"; the sign is written separately and the
        ' magnitude formatted with KOUUBS, so b = -12.5 yields "-" followed by 12.5 in that
        ' format.
        If Math.Sign(Kyodo1RateB) >= 0 Then BestYearText = "+" Else BestYearText = "-"
        IRBDMY = Math.Abs(Kyodo1RateB)
        FileNameKey = format2(Kyodo1RateA, "#####0.000")
        JJ3 = "t^^" & InputNameFirst & " " & BestYearText & format2(IRBDMY, KOUUBS)
        TOKUMOJI_PIkyodo1print(J0, J, BUNBOL, JJA, BUNSHIL)
        ' The texts are read after TOKUMOJI because that call pads FileNameKey with spaces and
        ' prefixes JJ3 with one space.
        Naiyo(3, 2) = "&" & FileNameKey : Naiyo(4, 2) = JJ3

        If Math.Sign(Kyodo1RateB2) >= 0 Then BestYearText = "+" Else BestYearText = "-"
        IRBDMY = Math.Abs(Kyodo1RateB2)
        FileNameKey = format2(Kyodo1RateA2, "#####0.000")
        JJ3 = "t^^" & InputNameSecond & " " & BestYearText & format2(IRBDMY, KOUUBS)
        TOKUMOJI_PIkyodo1print(J0, J, BUNBOL, JJA, BUNSHIL)
        Naiyo(3, 3) = "&" & FileNameKey : Naiyo(4, 3) = JJ3

        If Math.Sign(IrbTotal) >= 0 Then BestYearText = "+" Else BestYearText = "-"
        IRBDMY = Math.Abs(IrbTotal)
        FileNameKey = format2(IraTotal, "#####0.000")
        JJ3 = "t^^" & Kyodo1Label & " " & BestYearText & format2(IRBDMY, KOUUBS)
        TOKUMOJI_PIkyodo1print(J0, J, BUNBOL, JJA, BUNSHIL)
        Naiyo(3, 4) = "&" & FileNameKey : Naiyo(4, 4) = JJ3

    End Sub

    ''' <summary>
    ''' Centres the fraction texts in an 18-character field, counting characters as widths of "=".
    ''' Works on the shared JJ3 and FileNameKey in place and returns measured widths in millimetres
    ''' through JJA, BUNSHIL and BUNBOL. J0 and J serve first as string positions, then as padding
    ''' counts.
    ''' </summary>
    Public Sub TOKUMOJI_PIkyodo1print(ByRef J0 As Integer, ByRef J As Integer, ByRef BUNBOL As Single, ByRef JJA As Single, ByRef BUNSHIL As Single)

        ' The bitmap and Graphics exist only for measuring in millimetres and are disposed at the
        ' end; the picture box keeps the font sized by Pointfmm(4) afterwards.
        Dim measureBitmap As New Bitmap(NowPictureBox.Width, NowPictureBox.Height)
        Dim g As System.Drawing.Graphics = Graphics.FromImage(measureBitmap)
        g.PageUnit = GraphicsUnit.Millimeter
        NowPictureBox.Font = New Font(NowPictureBox.Font.FontFamily, Pointfmm(4))

        ' When JJ3 contains "^^", J0 becomes the first caret and ParameterSetCount the character
        ' before the next space, or the string length if none. A third of that span, plus 0.5,
        ' becomes a width of spaces later subtracted from JJ3's width. For "t^^n +1.000", caret 2
        ' and space 5 give span 2..4 of 3 characters, so Int(3 / 3) = 1 before the 0.5.
        J0 = 1 : ParameterSetCount = 0 : J = InStr(J0, JJ3, "^^")
        If J <> 0 Then
            J0 = InStr(J0, JJ3, "^")
            ParameterSetCount = InStr(J0, JJ3, " ") - 1
            If ParameterSetCount <= 0 Then ParameterSetCount = Len(JJ3)
            ParameterSetCount = Int((ParameterSetCount - J0 + 1) / 3) + 0.5
            ParameterSetCount = g.MeasureOnPage(Space(ParameterSetCount), NowPictureBox.Font).Width
        End If
        JJA = g.MeasureOnPage("=", NowPictureBox.Font).Width
        BUNSHIL = g.MeasureOnPage(FileNameKey, NowPictureBox.Font).Width
        ' Denominator width less that exponent allowance, plus two "=" widths.
        BUNBOL = g.MeasureOnPage(JJ3, NowPictureBox.Font).Width - ParameterSetCount + JJA * 2
        ' Left offset in "=" units returned through J0, clamped at zero; a BUNBOL of 10 "=" widths
        ' gives (18 - 10) / 2 = 4.
        J0 = (18 - (BUNBOL / JJA)) / 2
        If J0 < 0 Then J0 = 0
        JJ3 = " " & JJ3
        ' Numerator padding: with BUNSHIL 8.4 times JJA, Int gives 8 and (18 - 8) / 2 = 5 spaces
        ' on each side.
        If JJA <> 0 Then J = (18 - Int(BUNSHIL / JJA)) / 2
        FileNameKey = Space$(J) & FileNameKey & Space$(J)
        g.Dispose()
        measureBitmap.Dispose()

    End Sub

    ''' <summary>
    ''' Prints the whole report: procedure text, a table of intensities per duration in both units,
    ''' details of the ten candidate formulas with the adopted one marked, and a comparison of
    ''' original and formula intensities. Nothing is printed unless ITTPCH, ItTk, IraTotal, IrnTotal
    ''' and ImTotal are all positive.
    ''' </summary>
    Public Sub PIkyodo2print(ByVal Pict As Control)
        Dim IRBDMY As Double
        Dim IX1 As Integer, IX2 As Integer, IJUP As Integer
        Dim IYJ0 As Integer, IYJ1 As Integer
        Dim BUNSHIL As Single, JJA As Single, BUNBOL As Single
        Dim IR3 As Double, IR4 As Double

        If ITTPCH <= 0 Or ItTk <= 0 Or IraTotal <= 0 Or IrnTotal <= 0 Or ImTotal <= 0 Then Exit Sub
        CurrentValue = 0 : ttl = "分単位の降雨強度式と時間単位の降雨強度式の変換"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 5, 0)
        CurrentValue = CurrentValue + 3 : ttl = Space(2) & "１．計算手順"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        ' The pitch is shown as-is when IITAN is 1 and divided by 60 otherwise, so 10 becomes
        ' 0.16667 at five decimals; ItTk below is treated the same way.
        If IITAN = 1 Then IR3 = ITTPCH Else IR3 = ITTPCH / 60
        CurrentValue = CurrentValue + 2
        PrintWrappedTitle(Space(4) & "（１）" & IT1 & "の降雨強度式から降雨継続時間(" & ITT1 & ")に対する降雨強度(mm/hr)を" & format2(IR3, "####0.00000") & "(" & ITT1 & ")ピッチごとに計算する。", 10)
        CurrentValue = CurrentValue + 1
        PrintWrappedTitle(Space(4) & "（２）（１）で求めた降雨継続時間(" & ITT1 & ")を(" & ITT2 & ")に換算した値と降雨強度の関係を最小二乗法を利用して君島型の降雨強度式に近似させる。", 10)
        If IITAN = 1 Then IR4 = ItTk Else IR4 = ItTk / 60
        CurrentValue = CurrentValue + 1
        PrintWrappedTitle(Space(4) & "　　　○君島型降雨強度式(0≦t" & ITT1 & "≦" & format2(IR4, "####0.00000") & ")", 12)
        Call KIMILP1_PIkyodo2print(Pict)
        CurrentValue = CurrentValue + 2
        PrintWrappedTitle(Space(4) & "　　　○ｎの値（n=1.0,4/5,3/4,2/3,3/5,1/2,2/5,1/3,1/4,1/5）ごとに a,bの値を求め、もとの数値との偏差が最小の式を採用した。", 12)
        CurrentValue = CurrentValue + 2
        ttl = Space(2) & "２．計算結果"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        '２．　計　算　結　果
        CurrentValue = CurrentValue + 1 : Call PRZERO() : _pageRow = 0 : IyokoS = 1 : IPTR = 0
        ' _rowsUsed counts lines already taken above the table rows, so a block is flushed once
        ' its data rows plus this reach Igyosu.
        _rowsUsed = CurrentValue + 6

        '前段の復元
        Call PR1_PIkyodo2print(IRBDMY, IX2, IX1, Pict, BUNSHIL, JJA, BUNBOL)

        ' Data rows start at row 6, below header row 2, formula rows 3-4 and unit row 5, matching
        ' the TATEP groups 1, 2, 1, IPTR.
        For IJUP = 1 To IIKEI
            IPTR = IPTR + 1
            Naiyo(5 + IPTR, 1) = format2(IJUP, "##0")
            Naiyo(5 + IPTR, 2) = format2(IKEI1(IJUP), "####0.00000")
            Naiyo(5 + IPTR, 3) = format2(IXX1(IJUP), "#####0.00000")
            Naiyo(5 + IPTR, 4) = format2(IKEI2(IJUP), "####0.00000")
            Naiyo(5 + IPTR, 5) = format2(IXX2(IJUP), "#####0.00000")

            ' A block is printed at the last duration or when the page height is reached; blocks
            ' go side by side across the page before a new page starts.
            If IJUP = IIKEI Or IPTR + _rowsUsed >= Igyosu Then
                '印刷
                _pageRow = _pageRow + 1
                If _pageRow = 2 Then
                    ' Blocks per page width are computed once the first block has been drawn, from
                    ' the span Xfx2 - Xfx1 plus a gap of 5. A span of 60 with Iinelong 200 gives
                    ' Int(200 / 65 + 0.1) = 3, and it is never below 1.
                    IyokoS = Int((Iinelong) / (Xfx2 - Xfx1 + 5) + 0.1)
                    If IyokoS = 0 Then IyokoS = 1
                End If
                Itate = 4 : TATEP(1) = 1 : TATEP(2) = 2
                TATEP(3) = 1 : TATEP(4) = IPTR
                If _pageRow > IyokoS Then
                    _pageRow = 1 : Call PRPAGE(1) : Call PrintNewPage() : CurrentValue = 0
                End If
                If _pageRow = 1 Then '救済処置：タイトル印刷行
                    ' IYJ1 keeps the height of the first block on a page so the next section can
                    ' be placed below the table.
                    IYJ1 = CurrentValue + 2 + TATEP(1) + TATEP(2) + TATEP(3) + TATEP(4)
                End If
                ' Horizontal offset of the block; with the 60 span above, the third block starts
                ' at 10 + 2 * 65 = 140.
                IYJ0 = 10 + (_pageRow - 1) * (Xfx2 - Xfx1 + 5) : '改行の設定
                If IyoshiTY = 1 Then Mojisize = 4 Else Mojisize = 3.8
                DrawTable(PageX1 + IYJ0, 0, 0, Mojisize, 0, 0, False, Nothing)
                If IJUP < IIKEI And _pageRow > 1 And _pageRow Mod IyokoS = 0 Then
                    CurrentValue = 0 : If IyoshiTY = 2 Then _rowsUsed = 6
                End If
                If IyoshiTY = 1 Then _rowsUsed = 6
                ' The grid is cleared and its header rebuilt, since every block repeats the same
                ' headings.
                IPTR = 0 : Call PRZERO()
                '前段の復元
                Call PR1_PIkyodo2print(IRBDMY, IX2, IX1, Pict, BUNSHIL, JJA, BUNBOL)

            End If
        Next IJUP
        CurrentValue = CurrentValue + IYJ1 : Ikosu = 17
        If CurrentValue + Ikosu > Igyosu Then
            Call PRPAGE(1) : Call PrintNewPage() : CurrentValue = -2
        End If
        '３．　計　算　結　果　の　詳　細
        CurrentValue = CurrentValue + 2
        ttl = Space(2) & "３．計算結果の詳細"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        Call KIMILP1_PIkyodo2print(Pict)
        CurrentValue = CurrentValue + 1
        '結果の詳細
        Call PRZERO()
        Naiyo(2, 1) = "式番号" : Naiyo(2, 2) = "aの値" : Naiyo(2, 3) = "bの値"
        Naiyo(2, 4) = "nの値" : Naiyo(2, 5) = "標準偏差(σ)" : Naiyo(2, 6) = "採用"
        ' Rows 3 to 12 hold the ten candidate formulas; the row whose number equals IJA gets the ◎
        ' mark and an "&" prefix in every cell.
        For RowIndex = 1 To 10
            If IJA = RowIndex Then FileNameKey = "◎" Else FileNameKey = "　"
            If IJA = RowIndex Then BestYearText = "&" Else BestYearText = ""
            Naiyo(1 + RowIndex + 1, 1) = BestYearText & format2(RowIndex, "#0")
            Naiyo(1 + RowIndex + 1, 2) = BestYearText & "a=" & format2(IRRA(RowIndex), "#####0.000")
            Naiyo(1 + RowIndex + 1, 3) = BestYearText & "b=" & format2(IrrigationB(RowIndex), KOUUBS)
            ' The n value is concatenated as stored, without a number format.
            Naiyo(1 + RowIndex + 1, 4) = BestYearText & "n=" & IRNN(RowIndex)
            Naiyo(1 + RowIndex + 1, 5) = BestYearText & "σ=" & format2(SpacingDistances(RowIndex), "###0.00000")
            Naiyo(1 + RowIndex + 1, 6) = BestYearText & FileNameKey
        Next RowIndex
        Mojisize = 4
        Itate = 2 : TATEP(1) = 1 : TATEP(2) = 10
        Call DrawTable(PageX1 + 10, 0, 0, Mojisize, 0, 0, False, Nothing) '表題印刷
        CurrentValue = CurrentValue + TATEP(1) + TATEP(2)
        ' Thirteen lines are required before the comparison table, with the same -2 restart on a
        ' new page.
        Ikosu = 13
        If CurrentValue + Ikosu > Igyosu Then
            Call PRPAGE(1) : Call PrintNewPage() : CurrentValue = -2
        End If
        CurrentValue = CurrentValue + 2
        ttl = Space(3) & "元の降雨強度(mm/hr)と各降雨強度式による降雨強度(mm/hr)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        Call PRZERO() : _pageRow = 0 : IyokoS = 1 : IPTR = 0
        If IyoshiTY = 1 Then Mojisize = 2.2 Else Mojisize = 3.5
        PR2_PIkyodo2print() : IX1 = 0 : CaseIndex = 0

        ' Each row gives duration in the second unit, original intensity and the intensity from
        ' each of the ten formulas in columns 3 to 12; data starts at row 4 under the two header
        ' rows.
        For RowIndex = 1 To IIKEI
            IPTR = IPTR + 1
            Naiyo(3 + IPTR, 1) = format2(IKEI2(RowIndex), "####0.00000")
            Naiyo(3 + IPTR, 2) = format2(IXX1(RowIndex), "####0.000")
            For ColumnIndex = 1 To 10
                Naiyo(3 + IPTR, ColumnIndex + 2) = format2(IRRI(RowIndex, ColumnIndex), " ####0.000")
            Next ColumnIndex
            ' A block is flushed when all durations are used or when rows plus current line plus 4
            ' reach the page height.
            If RowIndex = IIKEI Or IPTR + CurrentValue + 4 >= Igyosu Then
                '印刷
                _pageRow = _pageRow + 1
                If _pageRow = 2 Then
                    IyokoS = Int((Iinelong) / (Xfx2 - Xfx1 + 5) + 0.1)
                End If
                Itate = 2 : TATEP(1) = 2 : TATEP(2) = IPTR
                If _pageRow > IyokoS Then
                    _pageRow = 1 : Call PRPAGE(1) : Call PrintNewPage() : CurrentValue = 0
                End If
                IYJ0 = 6 + (_pageRow - 1) * (Xfx2 - Xfx1 + 5)
                Call DrawTable(PageX1 + IYJ0, 0, 0, Mojisize, 0, 0, False, Nothing) '表題印刷
                ' After each block the line position returns to 0 and the header rows are refilled
                ' for the next block.
                CurrentValue = 0 : IPTR = 0 : Call PRZERO() : PR2_PIkyodo2print()
            End If
        Next RowIndex
        Call PRPAGE(1)
    End Sub

    ''' <summary>
    ''' Fills header row 2, the two formula fractions in rows 3-4 of columns 3 and 5, and unit row 5
    ''' with the time units ITT1 and ITT2; the other arguments are passed straight through to
    ''' KIMILP2_PIkyodo2print.
    ''' </summary>
    Public Sub PR1_PIkyodo2print(ByRef IRBDMY As Double, ByRef J0 As Integer, ByRef J As Integer, ByRef Pict As PictureBox, ByRef JJA As Single, ByRef BUNSHIL As Single, ByRef BUNBOL As Single)
        Naiyo(2, 1) = " No " : Naiyo(2, 2) = "　 単　位　 "
        Naiyo(2, 3) = " 元の降雨強度式 " : Naiyo(2, 4) = "　 単　位　 "
        Naiyo(2, 5) = " 計算降雨強度式 "
        Call KIMILP2_PIkyodo2print(IRBDMY, J0, J, Pict, JJA, BUNSHIL, BUNBOL)
        Naiyo(5, 2) = ITT1 : Naiyo(5, 3) = "強度(mm/hr)"
        Naiyo(5, 4) = ITT2 : Naiyo(5, 5) = "強度(mm/hr)"

    End Sub

    ''' <summary>
    ''' Same headings as PR2_PIkyodo1print, but the duration column is labelled with the unit ITT2.
    ''' </summary>
    Public Sub PR2_PIkyodo2print()

        Naiyo(2, 1) = "  継続時間 " : Naiyo(2, 2) = " 元の強度  "
        Naiyo(2, 3) = " 式1の強度 " : Naiyo(2, 4) = " 式2の強度 "
        Naiyo(2, 5) = " 式3の強度 " : Naiyo(2, 6) = " 式4の強度 "
        Naiyo(2, 7) = " 式5の強度 " : Naiyo(2, 8) = " 式6の強度 "
        Naiyo(2, 9) = " 式7の強度 " : Naiyo(2, 10) = " 式8の強度 "
        Naiyo(2, 11) = " 式9の強度 " : Naiyo(2, 12) = " 式10の強度"
        Naiyo(3, 1) = "(t:" & ITT2 & ")" : Naiyo(3, 2) = "I(mm/hr)"
        Naiyo(3, 3) = "r1(mm/hr)" : Naiyo(3, 4) = "r2(mm/hr)"
        Naiyo(3, 5) = "r3(mm/hr)" : Naiyo(3, 6) = "r4(mm/hr)"
        Naiyo(3, 7) = "r5(mm/hr)" : Naiyo(3, 8) = "r6(mm/hr)"
        Naiyo(3, 9) = "r7(mm/hr)" : Naiyo(3, 10) = "r8(mm/hr)"
        Naiyo(3, 11) = "r9(mm/hr)" : Naiyo(3, 12) = "r10(mm/hr)"

    End Sub

    Public Sub KIMILP1_PIkyodo2print(ByRef Pict As PictureBox)

        CurrentValue = CurrentValue + 1 : _formulaLabel = Space(IX) & "r="
        _valueLabel = "a" : _formulaTail = "t^^n + b"
        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)

    End Sub

    ''' <summary>
    ''' Builds numerator and denominator texts as KIMILP2_PIkyodo1print does. The original formula
    ''' (IraTotal, IrbTotal) goes into column 3 and the computed one (IraStep3, IrbStep3) into
    ''' column 5.
    ''' </summary>
    Public Sub KIMILP2_PIkyodo2print(ByRef IRBDMY As Double, ByRef J0 As Integer, ByRef J As Integer, ByRef Pict As PictureBox, ByRef JJA As Single, ByRef BUNSHIL As Single, ByRef BUNBOL As Single)

        If Math.Sign(IrbTotal) >= 0 Then BestYearText = "+" Else BestYearText = "-"
        IRBDMY = Math.Abs(IrbTotal)
        FileNameKey = format2(IraTotal, "#####0.000")
        JJ3 = "t^^" & Kyodo1Label & " " & BestYearText & format2(IRBDMY, KOUUBS)
        TOKUMOJI_PIkyodo2print(J0, J, Pict, JJA, BUNSHIL, BUNBOL)
        Naiyo(3, 3) = "&" & FileNameKey : Naiyo(4, 3) = JJ3

        If Math.Sign(IrbStep3) >= 0 Then BestYearText = "+" Else BestYearText = "-"
        IRBDMY = Math.Abs(IrbStep3)
        FileNameKey = format2(IraStep3, "#####0.000")
        JJ3 = "t^^" & Kyodo2Label & " " & BestYearText & format2(IRBDMY, KOUUBS)
        TOKUMOJI_PIkyodo2print(J0, J, Pict, JJA, BUNSHIL, BUNBOL)
        Naiyo(3, 5) = "&" & FileNameKey : Naiyo(4, 5) = JJ3

    End Sub

    ''' <summary>
    ''' Same centring as TOKUMOJI_PIkyodo1print, but in a 16-character field, and the left offset is
    ''' computed only when the width of "=" is non-zero.
    ''' </summary>
    Public Sub TOKUMOJI_PIkyodo2print(ByRef J0 As Integer, ByRef J As Integer, ByRef Pict As PictureBox, ByRef JJA As Single, ByRef BUNSHIL As Single, ByRef BUNBOL As Single)

        Dim measureBitmap As New Bitmap(NowPictureBox.Width, NowPictureBox.Height)
        Dim g As System.Drawing.Graphics = Graphics.FromImage(measureBitmap)
        g.PageUnit = GraphicsUnit.Millimeter
        NowPictureBox.Font = New Font(NowPictureBox.Font.FontFamily, Pointfmm(4))

        J0 = 1 : ParameterSetCount = 0 : J = InStr(J0, JJ3, "^^")
        If J <> 0 Then
            J0 = InStr(J0, JJ3, "^")
            ParameterSetCount = InStr(J0, JJ3, " ") - 1
            If ParameterSetCount <= 0 Then ParameterSetCount = Len(JJ3)
            ParameterSetCount = Int((ParameterSetCount - J0 + 1) / 3) + 0.5
            ParameterSetCount = g.MeasureOnPage(Space(ParameterSetCount), NowPictureBox.Font).Width
        End If
        JJA = g.MeasureOnPage("=", NowPictureBox.Font).Width
        BUNSHIL = g.MeasureOnPage(FileNameKey, NowPictureBox.Font).Width
        BUNBOL = g.MeasureOnPage(JJ3, NowPictureBox.Font).Width - ParameterSetCount + JJA * 2

        If JJA <> 0 Then J0 = (16 - (BUNBOL / JJA)) / 2
        If J0 < 0 Then J0 = 0
        JJ3 = " " & JJ3
        ' A numerator 6.7 "=" widths wide gives (16 - 6) / 2 = 5 spaces on each side.
        If JJA <> 0 Then J = (16 - Int(BUNSHIL / JJA)) / 2
        FileNameKey = Space$(J) & FileNameKey & Space$(J)

        g.Dispose()
        measureBitmap.Dispose()

    End Sub

End Module
End Namespace
