' Lays out the rainfall report's summary page and three tabular sections on a print surface,
' writing through shared module state instead of return values. The summary routine places
' label/value lines at PageY1 + 35 - I4 + CurrentValue * 5, shrinking each value with
' CharSizeAdjust to fit the value column, then draws the page frame. The table routines fill the
' shared Naiyo grid one row at a time and flush it with DrawTable when the page is full or the
' data ends. Flushed blocks are placed side by side across the page until IyokoS blocks fit, then
' PRPAGE(1) and PrintNewPage start a new sheet. Each section compares ILASTP with its own number
' (1 to 4) to decide whether it opens a new page after itself.
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' プリントのメイン処理を行う
    ''' </summary>
    ''' <remarks></remarks>
    Sub PrintRainfallSummary(Pict As PictureBox)


        Dim IEND As Integer
        Dim I4 As Integer
        Dim LPI As Integer

        ' Nothing is printed unless ISTR(1) is 1. ISTR(2) to ISTR(9) then choose which contents
        ' lines appear further down.
        If ISTR(1) = 1 Then
            ICHC8 = 1
            CurrentValue = 0
            ' With IyoshiTY = 1, labels start at PageX1 + 5 and values at sx = PageX1 + 35.
            ' Otherwise labels start at PageX1 + 45, values at PageX1 + 75, and I4 = 30 moves
            ' every line up 30 units.
            If IyoshiTY = 1 Then
                LPI = -20
                I4 = 0
            Else
                LPI = 20
                I4 = 30
            End If
            Dim FANGON As Double = 0
            Dim sx As Double = PageX1 + LPI + 25 + 30
            Dim LEN1 As Double = 0
            Dim Xl As Double = 0
            ' LEN1 is the frame width and is used to center the footer. Xl is the space from sx to
            ' the right margin and is the limit passed to CharSizeAdjust. Example: PageX1 = 0,
            ' PageX2 = 200 and IyoshiTY = 1 give LEN1 = 185 and Xl = 190 - 35 = 155.
            If IyoshiTY = 1 Then
                LEN1 = PageX2 - 10 - (PageX1 + 5)
                Xl = PageX2 - 10 - (PageX1 + LPI + 25 + 30)
            Else
                LEN1 = PageX2 - 45 - (PageX1 + 40)
                Xl = PageX2 - 45 - (PageX1 + LPI + 25 + 30)
            End If

            ' The 4 mm font is used only to measure text and to size values. It is disposed once
            ' the footer text has been measured.
            Dim Font_print As Font = New System.Drawing.Font(NowPictureBox.Font.FontFamily, 4, GraphicsUnit.Millimeter)
            Dim myFontSize As Single = Font_print.Size
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            If IKEIN >= 2 Then
                ttl = "確率雨量・降雨強度式の計算"
            Else
                ttl = "確率雨量の計算"

            End If
            ' The title width is estimated as LenMbcs * 2 * 6.5 / 4 * POINTSET, and half of the
            ' spare line length becomes the left offset. Example: LenMbcs 14 and POINTSET 1 give
            ' 45.5. With Iinelong 180 the result is (180 - 45.5) / 2 = 67.25, which is stored as
            ' 67. A title longer than the line starts at offset 0.
            If Iinelong - LenMbcs(ttl) * 2 * 6.5 / 4 * POINTSET >= 0 Then
                IEND = (Iinelong - LenMbcs(ttl) * 2 * 6.5 / 4 * POINTSET) / 2
            Else
                IEND = 0
            End If
            PrnText(PageX1 + IEND, PageY1 + 25 - I4, 0, ttl, 0, 6.5, 0)
            ' CurrentValue counts 5-unit rows. The title takes 3 rows before the first label.
            CurrentValue = CurrentValue + 3
            If RTITOL <> "" Then
                ttl = "【タイトル】"
                PrnText(PageX1 + LPI + 25, PageY1 + 35 - I4 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
                myFontSize = CharSizeAdjust(RTITOL, Font_print, Xl)
                ' When CharSizeAdjust returns a size below 4, half the difference is added to Y so
                ' the smaller value lines up with its 4-unit label. For example, a size of 3 moves
                ' the value down 0.5.
                PrnText(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, RTITOL, 0, myFontSize, 0)
            End If



            CurrentValue = CurrentValue + 2
            ttl = "【ファイル名】"
            PrnText(PageX1 + LPI + 25, PageY1 + 35 - I4 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            ' Iunderline is set only around the PrnTani call and reset to 0 right after, so the
            ' PrnText calls that follow run with it cleared.
            Iunderline = 1
            ttl = RNAME
            myFontSize = CharSizeAdjust(ttl, Font_print, Xl)
            PrnTani(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, ttl, 0, myFontSize, 0)
            Iunderline = 0


            CurrentValue = CurrentValue + 2
            ttl = "【確率雨量公式】"
            PrnText(PageX1 + LPI + 25, PageY1 + 35 - I4 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            Iunderline = 1
            ' When CalcPhase is 1, ACOM(2) through ACOM(6) are joined with commas, with no comma
            ' after the last, giving "a,b,c,d,e". Any other CalcPhase prints that single ACOM
            ' entry.
            If CalcPhase <> 1 Then
                ttl = ACOM(CalcPhase)
            Else
                ttl = ""
                For J = 2 To 6
                    ttl = ttl & ACOM(J)
                    If J < 6 Then ttl = ttl & ","
                Next J
            End If
            myFontSize = CharSizeAdjust(ttl, Font_print, Xl)
            PrnTani(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 115, ttl, 0, myFontSize, 0)
            Iunderline = 0

            CurrentValue = CurrentValue + 2
            ttl = "【降雨強度式】"
            PrnText(PageX1 + LPI + 25, PageY1 + 35 - I4 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            myFontSize = CharSizeAdjust(ISIKIS, Font_print, Xl)
            PrnText(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, ISIKIS, 0, myFontSize, 0)
            CurrentValue = CurrentValue + 2
            ttl = "【継続時間】"
            PrnText(PageX1 + LPI + 25, PageY1 + 35 - I4 + (CurrentValue * 5), 0, ttl, 0, 4, 0)
            ttl = "単位：" & ITANIS
            myFontSize = CharSizeAdjust(ttl, Font_print, Xl)
            PrnText(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, ttl, 0, myFontSize, 0)
            CurrentValue = CurrentValue + 1
            Dim strJikan As String = ""
            ' Builds the duration list from Durations(1..IKEIN), each formatted "##0". The shared
            ' FileNameKey is overwritten as the separator, and it is empty for the last item, so
            ' 10 and 60 give "10,60". If IKEIN is 0, the list is empty.
            For i = 1 To IKEIN
                If i = IKEIN Then
                    FileNameKey = ""
                Else
                    FileNameKey = ","
                End If
                strJikan = strJikan & format2(Durations(i), "##0") & FileNameKey
            Next
            ttl = "単位時間(" & ITANIS & ")" & strJikan
            myFontSize = CharSizeAdjust(ttl, Font_print, Xl)
            PrnText(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, ttl, 0, myFontSize, 0)
            CurrentValue = CurrentValue + 2
            ttl = "【雨量対象期間】"
            PrnText(PageX1 + LPI + 25, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, ttl, 85, 4, 0)
            ttl = NENBS & "～" & NENES & "(" & format2(INENR, "0") & "年)"
            myFontSize = CharSizeAdjust(ttl, Font_print, Xl)
            PrnText(sx, PageY1 + 35 - I4 + (CurrentValue * 5), 0, ttl, 0, myFontSize, 0)
            CurrentValue = CurrentValue + 2
            ttl = "【プリントアウト内容】"
            PrnText(PageX1 + LPI + 25, PageY1 + 35 - I4 + (CurrentValue * 5), 0, ttl, 0, 4, 0)

            ' Each enabled ISTR flag adds one contents line one row lower.
            If ISTR(2) = 1 Then
                CurrentValue = CurrentValue + 1
                ttl = "年最大雨量の生データ一覧表"
                myFontSize = CharSizeAdjust(ttl, Font_print, Xl)
                PrnText(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, ttl, 0, myFontSize, 0)

            End If

            If ISTR(3) = 1 Then
                CurrentValue = CurrentValue + 1
                ttl = "年最大雨量のソートデータ一覧表"
                myFontSize = CharSizeAdjust(ttl, Font_print, Xl)
                PrnText(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, ttl, 0, myFontSize, 0)
            End If

            If ISTR(4) = 1 Then
                CurrentValue = CurrentValue + 1
                ttl = "ﾄｰﾏｽ､ﾍｲｽﾞﾝの超過確率表"
                myFontSize = CharSizeAdjust(ttl, Font_print, Xl)
                PrnText(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, ttl, 0, myFontSize, 0)
            End If

            If ISTR(5) = 1 Then
                CurrentValue = CurrentValue + 1
                ttl = "確率雨量計算結果一覧表"
                myFontSize = CharSizeAdjust(ttl, Font_print, Xl)
                PrnText(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, ttl, 0, myFontSize, 0)
            End If

            If ISTR(6) = 1 Then
                CurrentValue = CurrentValue + 1
                ttl = "超過確率図"
                myFontSize = CharSizeAdjust(ttl, Font_print, Xl)
                PrnText(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, ttl, 0, myFontSize, 0)
            End If
            ' The three comparison and formula sections are listed only when IKEIN >= 2, the same
            ' condition that selects the longer title above.
            If IKEIN >= 2 Then
                If ISTR(7) = 1 Then
                    CurrentValue = CurrentValue + 1
                    ttl = "確率雨量と降雨強度式の値比較表"
                    myFontSize = CharSizeAdjust(ttl, Font_print, Xl)
                    PrnText(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, ttl, 0, myFontSize, 0)
                End If
                If ISTR(8) = 1 Then
                    CurrentValue = CurrentValue + 1
                    ttl = "確率ごとの降雨強度式一覧表"
                    myFontSize = CharSizeAdjust(ttl, Font_print, Xl)
                    PrnText(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, ttl, 0, myFontSize, 0)
                End If
                If ISTR(9) = 1 Then
                    CurrentValue = CurrentValue + 1
                    ttl = "確率ごとの降雨強度式グラフ"
                    myFontSize = CharSizeAdjust(ttl, Font_print, Xl)
                    PrnText(sx, PageY1 + 35 - I4 + (CurrentValue * 5) + ((Font_print.Size - myFontSize) / 2), 0, ttl, 0, myFontSize, 0)
                End If
            End If
            ttl = RYNAME

            Dim IX0, IY0, IY00 As Integer
            ' Frame margins depend on the paper layout. IX0 is the left inset, IY0 the top inset,
            ' and IY00 the distance of the frame bottom above PageY2, where the footer is placed.
            Select Case IyoshiTY
                Case 1
                    IX0 = 5
                    IY0 = 43
                    IY00 = 70
                Case Else
                    IX0 = 40
                    IY0 = 13
                    IY00 = 22
            End Select

            ''プリントアウト時刻
            FANGON = GetDisplayWidth(ttl, Font_print, GraphicsUnit.Millimeter)
            ' Centers RYNAME horizontally inside the frame, half a text height below the frame
            ' bottom line. Point holds integers, so both coordinates are rounded.
            Dim p As New Point(PageX1 + IX0 + LEN1 / 2 - FANGON / 2, PageY2 - IY00 + GetDisplayHeight(ttl, Font_print, GraphicsUnit.Millimeter) / 2)

            Dim newLine As New Point(p.X, p.Y + GetDisplayHeight(ttl, Font_print, GraphicsUnit.Millimeter))
            PrnText(p.X, p.Y, 0, ttl, 0, 4, 0)
            ' The date, when IDATE is 1, is centered on its own measured width, one text height
            ' below the name.
            If IDATE = 1 Then
                ttl = DateTime.Now.ToString("yyyy/M/d")
                FANGON = GetDisplayWidth(ttl, Font_print, GraphicsUnit.Millimeter)
                PrnText(PageX1 + IX0 + LEN1 / 2 - FANGON / 2, newLine.Y + GetDisplayHeight(ttl, Font_print, GraphicsUnit.Millimeter) / 2, 0, ttl, 0, 4, 0)
            End If


            ''''''''''第１ページ作成''''''''''
            PrnBox(PageX1 + IX0, PageY1 + IY0, PageX2 - IX0 - 5, PageY2 - IY00, 0.4, 0, 0)
            Font_print.Dispose()
            ''''''''''第１ページ作成''''''''''

            If ILASTP = 1 Then
                PRPAGE(1)
            Else
                PRPAGE(1)
                PrintNewPage()

            End If
        End If
    End Sub
    ''' <summary>
    ''' プリントのメイン処理を行う
    ''' </summary>
    ''' <remarks></remarks>
    Sub PrintAnnualMaxHourlyRawData(PR1 As Control)
        Try
            Dim KeiM, KeiE, KeiT As Single
            CurrentValue = 0
            ttl = Space(0) & format2(IPG, "0") & ".年最大単位時間雨量の生データ一覧表"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ' On the IyoshiTY = 1 layout, more durations mean smaller text, because up to five
            ' durations share one table. Rows per page become Int(Igyosu * 4 / Mojisize). Example:
            ' Igyosu 50 with Mojisize 2.8 gives 71 rows.
            If IyoshiTY = 1 Then
                Select Case IKEIN
                    Case 1, 2, 3
                        Mojisize = 4

                    Case 4
                        Mojisize = 3.3
                    Case Else
                        Mojisize = 2.8
                End Select
            Else
                Mojisize = 4
            End If

            ' Each pass handles up to five durations, with a year column and a rainfall column for
            ' each after the rank column, so up to 11 columns. Example: IKEIN = 7 runs passes for
            ' cases 1-5 and 6-7.
            For CaseIndex = 1 To IKEIN Step 5
                PRZERO()
                _pageRow = 0
                IyokoS = 1
                KeiM = 2
                IPTR = 0
                RitPSUB1()
                For RowIndex = 1 To INENR
                    IPTR = IPTR + 1
                    ' Data rows start at Naiyo row 4. This loop writes nothing above that row.
                    Naiyo(1 + IPTR + 2, 1) = format2(RowIndex, "##0")
                    ' KeiE is the duration offset from 0 to 4, and KeiT is the column pointer.
                    ' KeiT moves by 2 for each duration that exists, so a final pass with fewer
                    ' durations leaves its right-hand columns unwritten.
                    KeiE = -1
                    KeiT = 1
                    For ColumnIndex = 1 To 5

                        KeiE = KeiE + 1
                        If CaseIndex + KeiE <= IKEIN Then
                            KeiT = KeiT + 1
                            Naiyo(1 + IPTR + 2, KeiT) = NENS(CaseIndex + KeiE, RowIndex)
                            KeiT = KeiT + 1
                            Naiyo(1 + IPTR + 2, KeiT) = format2(URYOS(CaseIndex + KeiE, RowIndex), "###0.000")

                        End If
                    Next
                    ' A block is flushed at the last year or when the rows used plus the reserve
                    ' reach page capacity. KeiM reserves 2 rows for the first block of a pass and
                    ' 1 afterwards. Example: CurrentValue 1, KeiM 2 and capacity 50 flush when
                    ' IPTR reaches 44.
                    If RowIndex = INENR Or CurrentValue + IPTR + KeiM + 3 >= Int(Igyosu * 4 / Mojisize) Then

                        _pageRow = _pageRow + 1
                        KeiM = 1
                        If _pageRow = 2 Then
                            ' At the second block, IyokoS becomes the number of blocks of width
                            ' Xfx2 - Xfx1 + 10 that fit across Iinelong, with a minimum of 1.
                            ' Example: 260 / 120 + 0.1 gives 2.
                            IyokoS = CLng(Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1))
                            If IyokoS = 0 Then IyokoS = 1
                        End If
                        Itate = 2
                        TATEP(1) = 2
                        TATEP(2) = IPTR
                        ' When another block would exceed the count that fits across, the page is
                        ' output and placement restarts at the left of a new page.
                        If _pageRow > IyokoS Then
                            _pageRow = 1
                            PRPAGE(1)
                            PrintNewPage()
                            CurrentValue = 0
                        End If


                        ' Blocks are offset horizontally by block width plus 10. Example: a width
                        ' of 110 puts the second block at 30 + 120 = 150.
                        Dim Sp = 30 + (_pageRow - 1) * (Xfx2 - Xfx1 + 10)
                        If _pageRow > 1 And _pageRow Mod IyokoS = 0 Then CurrentValue = 0
                        Dim default_naiyo2 As NaiyoData
                        DrawTable(Sp, 0, 0, Mojisize, 0, 1, False, default_naiyo2)
                        ' Clears the grid and reloads headings so the next block starts empty at
                        ' row 4.
                        IPTR = 0
                        PRZERO()
                        RitPSUB1()

                    End If

                Next
                ' After the last five-duration pass, if this section is the one ILASTP names, the
                ' page is output without a new one. Otherwise a new page is started only if rows
                ' were used.
                If CaseIndex + 5 > IKEIN And ILASTP = 2 Then
                    PRPAGE(1)

                Else


                    If CurrentValue > 0 Then
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = 0
                    End If

                End If

            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' プリントのメイン処理を行う
    ''' </summary>
    ''' <remarks></remarks>
    Sub PrintAnnualMaxHourlySortedData(PR2 As Control)

        ' Same paging scheme as the raw-data listing, but it reads EraNames and URYO and compares
        ' ILASTP with 3. _columnIndex is a shared field used as the column pointer.
        Dim KeiE, KeiM As Single
        CurrentValue = 0
        ttl = Space(0) & format2(IPG, "0") & ".年最大単位時間雨量のソートデータ一覧表"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        If IyoshiTY = 1 Then
            Select Case IKEIN
                Case 1, 2, 3
                    Mojisize = 4
                Case 4
                    Mojisize = 3.3
                Case Else
                    Mojisize = 2.8
            End Select
        Else
            Mojisize = 4
        End If

        For CaseIndex = 1 To IKEIN Step 5
            PRZERO()
            _pageRow = 0
            IyokoS = 1
            KeiM = 2
            IPTR = 0
            RitPSUB1()
            For RowIndex = 1 To INENR
                IPTR = IPTR + 1
                Naiyo(1 + IPTR + 2, 1) = format2(RowIndex, "##0")
                KeiE = -1
                _columnIndex = 1
                For ColumnIndex = 1 To 5
                    KeiE = KeiE + 1
                    If CaseIndex + KeiE <= IKEIN Then
                        _columnIndex = _columnIndex + 1
                        Naiyo(1 + IPTR + 2, _columnIndex) = EraNames(CaseIndex + KeiE, RowIndex)
                        _columnIndex = _columnIndex + 1
                        Naiyo(1 + IPTR + 2, _columnIndex) = format2(URYO(CaseIndex + KeiE, RowIndex), "###0.000")
                    End If
                Next
                ' Flush test and KeiM reserve match the raw-data listing: the last year or a full
                ' page.
                If RowIndex = INENR Or CurrentValue + IPTR + KeiM + 3 >= Int(Igyosu * 4 / Mojisize) Then

                    _pageRow = _pageRow + 1
                    KeiM = 1
                    If _pageRow = 2 Then

                        IyokoS = CLng(Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1))
                        If IyokoS = 0 Then IyokoS = 1
                    End If
                    Itate = 2
                    TATEP(1) = 2
                    TATEP(2) = IPTR
                    If _pageRow > IyokoS Then
                        _pageRow = 1
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = 0
                    End If
                    Dim Sp = 30 + (_pageRow - 1) * (Xfx2 - Xfx1 + 10)

                    If _pageRow > 1 And _pageRow Mod IyokoS = 0 Then CurrentValue = 0
                    Dim default_naiyo2 As NaiyoData
                    DrawTable(Sp, 0, 0, Mojisize, 0, 1, False, default_naiyo2)
                    IPTR = 0
                    PRZERO()
                    RitPSUB1()

                End If
            Next
            ' The final pass outputs the page without a new one only when ILASTP is 3.
            If CaseIndex + 5 > IKEIN And ILASTP = 3 Then
                PRPAGE(1)
            Else

                If CurrentValue > 0 Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = 0
                End If

            End If
        Next
    End Sub
    ''' <summary>
    ''' プリントのメイン処理を行う
    ''' </summary>
    ''' <remarks></remarks>
    Sub PrintThomasHazenExceedanceTable(PR3 As Control)

        ' Prints three columns per row: rank, CValues and CoefficientsCd. Unlike the other
        ' listings, the page limit is Igyosu itself with a 5-row reserve, and the text size is
        ' fixed at 4.
        CurrentValue = 0
        ttl = Space(0) & format2(IPG, "0") & ".トーマス、ヘイズンの超過確率表"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        PRZERO()
        _pageRow = 0
        IyokoS = 1

        Mojisize = 4
        IPTR = 0
        PSUB2_RitPR3()
        For I2 As Integer = 1 To INENR
            IPTR = IPTR + 1
            ' Data rows start at Naiyo row 3, below the headings that PSUB2_RitPR3 writes into row
            ' 2.
            Naiyo(1 + IPTR + 1, 1) = format2(I2, "##0")
            Naiyo(1 + IPTR + 1, 2) = format2(CValues(I2), "#0.00000")
            Naiyo(1 + IPTR + 1, 3) = format2(CoefficientsCd(I2), "#0.00000")
            If I2 = INENR Or CurrentValue + IPTR + 5 >= Igyosu Then

                _pageRow = _pageRow + 1

                If _pageRow = 2 Then

                    IyokoS = CLng(Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1))
                    If IyokoS = 0 Then IyokoS = 1
                End If
                Itate = 2
                TATEP(1) = 1
                TATEP(2) = IPTR
                ' The page check runs before DrawTable, so a block that no longer fits across is
                ' drawn on the new page at the first position.
                If _pageRow > IyokoS Then
                    _pageRow = 1
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = 0
                End If

                Dim default_naiyo2 As NaiyoData
                DrawTable(30 + (_pageRow - 1) * (Xfx2 - Xfx1 + 10), 0, 0, Mojisize, 0, 0, False, default_naiyo2)
                IPTR = 0
                ' Here CurrentValue is reset after drawing, whereas the sorted and raw listings
                ' reset it before drawing.
                If _pageRow > 1 And _pageRow Mod IyokoS = 0 Then CurrentValue = 0
                PRZERO()
                PSUB2_RitPR3()
            End If
        Next
        ' This section always starts a new page afterwards unless ILASTP is 4.
        If ILASTP <> 4 Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = 0
        Else
            PRPAGE(1)
        End If
    End Sub

    ''' <summary>
    ''' Writes the three column headings into row 2. It is called after each PRZERO so that every
    ''' block carries the headings again.
    ''' </summary>
    Sub PSUB2_RitPR3()
        Naiyo(2, 1) = "順 位"
        Naiyo(2, 2) = "トーマス分布"
        Naiyo(2, 3) = "ヘイズン分布"
    End Sub
End Module
End Namespace
