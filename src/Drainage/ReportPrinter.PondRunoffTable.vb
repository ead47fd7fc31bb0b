' Builds the printed time-series runoff table for the catchment or pond at (CurrentRow,
' ColumnIndex2), along with the header rows that this table and related tables use. Sub2_PGRyunyu4
' decides how many computation steps to print and finds the peak steps. It then walks the steps
' and writes the selected rows into the shared Naiyo grid from row 4 down, while WriteTableHeaders
' fills rows 2 and 3. Data columns are tracked in _columnIndex and header columns in
' _columnIndex2, and both test the same flags, so a column added on one side must be added on the
' other. When a block fills, DrawTable draws it, up to IyokoS blocks sit side by side per page,
' and PRZERO and WriteTableHeaders restart the buffer.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb


Namespace Drainage
Partial Module ReportPrinter
    '-------------------------------------------------------------------------------
    Sub Sub2_PGRyunyu4(ByRef J As Integer, ByRef IKASENSUIIDMY As Integer, ByRef ID6D As Long, ByRef IJISEKID As Single, ByRef RPCHDDD As Single, ByRef IPGR As Integer, ByRef IDCNTD As Integer, ByRef J8 As Integer)

        ' IndexFive is how many rainfall records fall within one computation step. It is set only
        ' for ShapeCode 5 with IMIEKENR = 1 when the record interval RPCHMOTO is shorter than
        ' CalcTimeStep, and it stays 0 otherwise.
        IndexFive = 0
        If IMIEKENR = 1 And ShapeCode(CurrentRow, ColumnIndex2) = 5 Then

            If RPCHMOTO(CurrentRow, ColumnIndex2) < CalcTimeStep Then
                ' Rounds the ratio to the nearest whole number: CalcTimeStep 10 with RPCHMOTO 5
                ' gives Int(2.5001) = 2, and 10 over 3 gives Int(3.8334) = 3.
                IndexFive = Int(CalcTimeStep / RPCHMOTO(CurrentRow, ColumnIndex2) + 0.5001)
            Else
            End If
        End If

        ' IndexSix, _pageRow (the block position across the page) and IyokoS (blocks per page,
        ' recomputed later) start fresh for each table.
        IndexSix = 0
        _pageRow = 0
        IyokoS = 1

        '編集１（初期化）
        PRZERO()


        ' The smaller character size chosen for ShapeCode 5 with IRYUSAPORO = 1 is passed to
        ' DrawTable for every block of this table.
        If ShapeCode(CurrentRow, ColumnIndex2) = 5 And IRYUSAPORO = 1 Then
            Mojisize = 3
        Else
            Mojisize = 3.5
        End If


        ' J counts the rainfall records consumed by printed rows. IPTR counts the rows buffered
        ' for the current block, and each data row goes to Naiyo row IPTR + 4, below the two
        ' header rows.
        J = 0
        IPTR = 0

        '編集２（見出し）
        WriteTableHeaders(IKASENSUIIDMY)

        '編集３（入力欄データ：単位流量，ハイドログラフ)

        '編集３－０

        If (LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5) _
               Or (HydroJudgeCode = 2 And MIKEDAN = 2) Then
            ' For a combined pond fed from the upstream level, or for HydroJudgeCode 2 with
            ' MIKEDAN 2, the step count comes from the previous row through ID5. JJJ selects that
            ' row for the upstream inflow PCGSUM printed later.
            JJJ = CurrentRow - 1

            ID6D = ID5(JJJ)

        Else
            JJJ = CurrentRow


            ' Scans backward from the stored data count to the last step with positive discharge
            ' PC. If no step is positive, ID6D keeps the value passed in. For example, with 50
            ' steps and PC zero after step 42, ID6D becomes 42.
            ColumnIndex = DataCountTable(CurrentRow, ColumnIndex2)
            Do While (ColumnIndex >= 1)

                If PC(CurrentRow, ColumnIndex2, ColumnIndex) > 0 Then

                    ID6D = ColumnIndex
                    Exit Do

                Else
                End If

                ColumnIndex = ColumnIndex - 1

            Loop

            ' Rainfall shapes 4 and 5 replace the scanned count. Shape 4 takes IRSU. Shape 5 takes
            ' IJISEKID when Int(RPCHMOTO / CalcTimeStep) is 1, meaning the ratio is at least 1 and
            ' below 2, and takes IRSU otherwise.
            Select Case ShapeCode(CurrentRow, ColumnIndex2)

                Case 4

                    ID6D = IRSU

                Case 5

                    If Int(RPCHMOTO(CurrentRow, ColumnIndex2) / CalcTimeStep) = 1 Then
                        ID6D = IJISEKID
                    Else
                        ID6D = IRSU

                        '追加（03/06/06）

                    End If
            End Select


        End If

        ' A zero count, whether from the scan or from the caller, falls back to IRSU.
        If ID6D = 0 Then
            ID6D = IRSU

        Else
        End If


        ' _rowNumber numbers the printed rows, not the steps. _peakIndex and PeakEndStep hold the
        ' steps whose neighbourhoods are printed in full.
        _rowNumber = 0
        _peakIndex = 0
        PeakEndStep = 0



        ColumnIndex = 1


        ' Finds the peak steps by comparing each value with its stored maximum after rounding
        ' both. The loop never exits early, so on ties the last matching step wins. Zero values
        ' are excluded, so an all-zero series leaves the index at 0.
        Do While (ColumnIndex <= ID6D)
            '編集３－１（ｉ列カウンター展開）
            Select Case ITOSHI(CurrentRow, ColumnIndex2)

                Case 1

                    ' ITOSHI 1 rounds both sides with the SEIDO scale factor. With SEIDO 1000, the
                    ' value 1.23449 becomes Int(1234.99) / 1000 = 1.234.
                    If Not (PC(CurrentRow, ColumnIndex2, ColumnIndex) = 0) And (Int(PC(CurrentRow, ColumnIndex2, ColumnIndex) * SEIDO + 0.5) / SEIDO = Int(PCMAX(CurrentRow, ColumnIndex2) * SEIDO + 0.5) / SEIDO) Then
                        _peakIndex = ColumnIndex


                    Else
                    End If

                Case 2

                    ' ITOSHI 2 compares two series in PvValues, both rounded to three decimals.
                    ' Column 1 against PVMAX index 1 sets PeakEndStep, and column 2 against PVMAX
                    ' index 2 sets _peakIndex.
                    If Not (PvValues(ColumnIndex, 1) = 0) And (Int(PvValues(ColumnIndex, 1) * 1000 + 0.5) / 1000 = Int(PVMAX(CurrentRow, ColumnIndex2, 1) * 1000 + 0.5) / 1000) Then
                        PeakEndStep = ColumnIndex

                    Else
                    End If

                    If Not (PvValues(ColumnIndex, 2) = 0) And (Int(PvValues(ColumnIndex, 2) * 1000 + 0.5) / 1000 = Int(PVMAX(CurrentRow, ColumnIndex2, 2) * 1000 + 0.5) / 1000) Then
                        _peakIndex = ColumnIndex


                    Else
                    End If

            End Select

            ColumnIndex = ColumnIndex + 1

        Loop


        '編集３－２（入力データ）
        '降雨強度，有効降雨強度，時刻，雨量，18/06/27


        PlotCount = 1

        ' The row loop reads JYMDJHM and RI by step index, so their third dimension is grown when
        ' it is too short. ReDim Preserve may change only the last dimension, so the first two
        ' keep their current upper bounds.
        If UBound(JYMDJHM, 3) < IRSU + 1 Then
            Dim nD1 As Integer
            Dim nD2 As Integer
            Dim nD3 As Integer

            LBound(JYMDJHM, 1)
            nD1 = UBound(JYMDJHM, 1)

            LBound(JYMDJHM, 2)
            nD2 = UBound(JYMDJHM, 2)

            LBound(JYMDJHM, 3)
            nD3 = UBound(JYMDJHM, 3)
            nD3 = IRSU + 1

            ReDim Preserve JYMDJHM(nD1, nD2, nD3)
        End If


        ' RI must reach the final loop index ID6D + PlotCount, which is one step past ID6D because
        ' PlotCount is 1.
        If UBound(RI, 3) < ID6D + PlotCount Then


            Dim nD1 As Integer
            Dim nD2 As Integer
            Dim nD3 As Integer

            LBound(RI, 1)
            nD1 = UBound(RI, 1)
            LBound(RI, 2)
            nD2 = UBound(RI, 2)
            LBound(RI, 3)
            nD3 = UBound(RI, 3)

            nD3 = ID6D + PlotCount
            ReDim Preserve RI(nD1, nD2, nD3)

        End If

        ' A step is printed if it lies within 10 steps of _peakIndex (or of PeakEndStep for ITOSHI
        ' 2), falls on every TPCHDV-th step counting from step 1, or is the last step. For
        ' example, TPCHDV 6 prints steps 1, 7, 13 and so on. With _peakIndex 0, the window still
        ' covers steps 1 to 10.
        For ColumnIndex = 1 To ID6D + PlotCount

            If (ColumnIndex >= _peakIndex - 10 And ColumnIndex <= _peakIndex + 10) Or
                (ITOSHI(CurrentRow, ColumnIndex2) = 2 And (ColumnIndex >= PeakEndStep - 10 And ColumnIndex <= PeakEndStep + 10)) _
                Or ((ColumnIndex - 1) Mod TPCHDV = 0) Or ColumnIndex = ID6D + PlotCount Then

                ' T1 is the elapsed time from the start, so step 1 is time 0. With CalcTimeStep 5,
                ' step 4 gives T1 = 15.
                T1 = (ColumnIndex - 1) * CalcTimeStep

                _rowNumber = _rowNumber + 1

                ' ShapeCode 5 rows carry an extra date-time column in position 2, so the time goes
                ' in column 3 and _columnIndex ends at 3. Other shapes put the time in column 2.
                If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then

                    FileNameKey = JYMDJHM(CurrentRow, ColumnIndex2, ColumnIndex)
                    Naiyo(1 + IPTR + 3, 1) = format2(_rowNumber, "####0")

                    ' At time 0, the rain cells are pre-filled with zeros, and the rain branch
                    ' below may write zeros over some of them again.
                    If T1 = 0 Then
                        Naiyo(1 + IPTR + 3, 4) = format2(0, "##0.000")
                        Naiyo(1 + IPTR + 3, 5) = format2(0, "##0.000")
                        Naiyo(1 + IPTR + 3, 6) = format2(0, SEIDOS)
                    Else
                    End If


                    '実績日時　欄
                    If IMIEKENR = 1 Then
                        ' IndexSix maps the computation step to its rainfall record when several
                        ' records fall in one step. Without that ratio, the step index is used
                        ' directly.
                        If IndexFive > 0 Then
                            ' This equals IndexFive * (ColumnIndex - 1) + 1. With IndexFive 2, step 1
                            ' maps to record 1, and step 4 maps to 7.
                            IndexSix = IndexFive * ColumnIndex - IndexFive + 1
                        Else
                            IndexSix = ColumnIndex
                        End If

                        If IndexSix > 0 Then
                            ' Prints five characters starting at position 12 of the stored
                            ' date-time text for that record, which matches the 実績時分 heading.
                            Naiyo(1 + IPTR + 3, 2) = Format(Mid(JYMDJHM(CurrentRow, ColumnIndex2, IndexSix), 12, 5), "!@@@@@")

                        Else
                        End If
                    Else
                        If CalcTimeStep < 1 Then  '１分未満の計算時
                            JJ3 = "!@@@@@@@@@@@@@@@@@@@"
                        Else

                            JJ3 = "!@@@@@@@@@@@@@@@@"
                        End If

                        ' Without IMIEKENR, the full stored date-time text for this step is
                        ' printed unchanged.
                        Naiyo(1 + IPTR + 3, 2) = FileNameKey

                    End If
                    Naiyo(1 + IPTR + 3, 3) = format2(T1, JIKOKUS1)
                    _columnIndex = 3
                Else
                    If T1 = 0 Then
                        Naiyo(1 + IPTR + 3, 3) = format2(0, "##0.000")
                        Naiyo(1 + IPTR + 3, 4) = format2(0, "##0.000")
                        Naiyo(1 + IPTR + 3, 5) = format2(0, SEIDOS)

                    Else
                    End If


                    Naiyo(1 + IPTR + 3, 1) = format2(_rowNumber, "####0")

                    Naiyo(1 + IPTR + 3, 2) = format2(T1, JIKOKUS1)
                    _columnIndex = 2
                End If


                ' RPCHDDD first holds the rainfall interval (the original interval for shape 5),
                ' which is used to test whether T1 lies on a rainfall boundary. It is then reused
                ' to hold each value that is written.
                If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                    RPCHDDD = RPCHMOTO(CurrentRow, ColumnIndex2)
                Else
                    RPCHDDD = RPCH(CurrentRow, ColumnIndex2)
                End If


                ' For CalcTimeStep of 1 or more, rows off a rainfall boundary consume no record.
                ' With step 10 and interval 60, T1 = 30 gives 0.5 and is skipped, while T1 = 60
                ' gives 1 and advances J. Shorter steps use SingleMod instead, and time 0 also
                ' takes this branch.
                If T1 = 0 Or (CalcTimeStep >= 1 And T1 / RPCHDDD <> Fix(T1 / RPCHDDD)) Or
                        (CalcTimeStep < 1 And SingleMod(T1, RPCHDDD) = 1) Then


                    ' Two columns are passed here. A value is written only at time 0, and that
                    ' value is a zero in the second column.
                    _columnIndex = _columnIndex + 1

                    _columnIndex = _columnIndex + 1
                    If T1 = 0 Then


                        If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                            If IMIEKENR = 1 Then
                                RPCHDDD = 0

                            Else
                                ' For shape 5 without IMIEKENR, time 0 consumes the first record,
                                ' so later boundary rows read RMOTO from record 2 onward.
                                J = J + 1

                                RPCHDDD = 0
                            End If

                        Else
                            RPCHDDD = 0
                        End If
                        Naiyo(1 + IPTR + 3, _columnIndex) = format2(RPCHDDD, "##0.000")  '有効降雨強度        時間降雨での有効降雨強度
                        Select Case IRYUSAPORO
                            Case 0

                                _columnIndex = _columnIndex + 1

                                If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then

                                    RPCHDDD = 0

                                Else
                                    RPCHDDD = 0
                                End If
                                Naiyo(1 + IPTR + 3, _columnIndex) = format2(RPCHDDD, "##0.000")  '降雨強度Ri        時間降雨での降雨強度Ri

                            Case 1


                        End Select

                    End If

                Else
                    ' Each printed boundary row consumes the next record J. Shape 5 with IMIEKENR
                    ' = 1 reads R by step instead, and shape 5 reads RI by step.
                    J = J + 1

                    _columnIndex = _columnIndex + 1
                    If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                        If IMIEKENR = 1 Then
                            RPCHDDD = R(CurrentRow, ColumnIndex2, ColumnIndex)

                        Else
                            RPCHDDD = RMOTO(CurrentRow, ColumnIndex2, J)
                        End If

                    Else
                        RPCHDDD = R(CurrentRow, ColumnIndex2, J)
                    End If
                    Naiyo(1 + IPTR + 3, _columnIndex) = format2(RPCHDDD, "##0.000")  '有効降雨強度        時間降雨での有効降雨強度
                    Select Case IRYUSAPORO
                        Case 0

                            _columnIndex = _columnIndex + 1

                            If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then

                                RPCHDDD = RI(CurrentRow, ColumnIndex2, ColumnIndex)

                            Else
                                RPCHDDD = RI(CurrentRow, ColumnIndex2, J)
                            End If
                            Naiyo(1 + IPTR + 3, _columnIndex) = format2(RPCHDDD, "##0.000")  '降雨強度Ri        時間降雨での降雨強度Ri


                    End Select

                End If

                ' IRYUSAPORO 1 appends REI, indexed by step rather than by record.
                If IRYUSAPORO = 1 Then
                    _columnIndex = _columnIndex + 1

                    Naiyo(1 + IPTR + 3, _columnIndex) = format2(REI(CurrentRow, ColumnIndex2, ColumnIndex), SEIDOS)  '降雨強度Ri        時間降雨での降雨強度Ri
                End If


                ' These columns must match WriteInfiltrationHeaders and WriteInflowHeaders, which
                ' test the same conditions. A combined pond always gets PCS, PCGSUM and PC. It
                ' also gets PCSIN when KFCC is nonzero, unless IUSUISINTO is 2 with QphTable 9.
                If LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5 Then

                    _columnIndex = _columnIndex + 1

                    Naiyo(1 + IPTR + 3, _columnIndex) = format2(PCS(CurrentRow, ColumnIndex2, ColumnIndex), SEIDOS)

                    If (IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9) Then
                    Else
                        If Not (KFCC(CurrentRow, ColumnIndex2) = 0) Then
                            _columnIndex = _columnIndex + 1
                            Naiyo(1 + IPTR + 3, _columnIndex) = format2(PCSIN(CurrentRow, ColumnIndex2, ColumnIndex), SEIDOS)
                        Else

                        End If
                    End If

                    _columnIndex = _columnIndex + 1
                    ' PCGSUM is read from row JJJ, the row chosen when the step count was set.
                    Naiyo(1 + IPTR + 3, _columnIndex) = format2(PCGSUM(JJJ, ColumnIndex), SEIDOS)

                    _columnIndex = _columnIndex + 1
                    Naiyo(1 + IPTR + 3, _columnIndex) = format2(PC(CurrentRow, ColumnIndex2, ColumnIndex), SEIDOS)

                Else

                    ' Outside the combined-pond case, PCS and PCSIN appear as a pair under the
                    ' same test, and otherwise only PC is printed.
                    If (IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9) Then  '水理量貯留式　単位図法　チェック

                    Else
                        If Not (KFCC(CurrentRow, ColumnIndex2) = 0) Then  '流域貯留と一定時間貯留の計算を行わない場合

                            _columnIndex = _columnIndex + 1

                            Naiyo(1 + IPTR + 3, _columnIndex) = format2(PCS(CurrentRow, ColumnIndex2, ColumnIndex), SEIDOS)


                            _columnIndex = _columnIndex + 1
                            Naiyo(1 + IPTR + 3, _columnIndex) = format2(PCSIN(CurrentRow, ColumnIndex2, ColumnIndex), SEIDOS)

                        Else

                        End If
                    End If

                    _columnIndex = _columnIndex + 1
                    Naiyo(1 + IPTR + 3, _columnIndex) = format2(PC(CurrentRow, ColumnIndex2, ColumnIndex), SEIDOS)
                End If


                '16.7.1経過用勾配の追加

                If IKASENSUIIDMY = 1 Then

                    ' Uses the same condition as the Qor header in WriteTableHeaders. If the two
                    ' differ, values land under the wrong headings.
                    If Not (KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 1 And TransverseValues(CurrentRow, ColumnIndex2) > CalcTimeStep) Then
                        _columnIndex = _columnIndex + 1

                        Naiyo(1 + IPTR + 3, _columnIndex) = format2(PeakCurveValues(CurrentRow, ColumnIndex2, ColumnIndex), SEIDOS)

                    End If
                End If

                IPTR = IPTR + 1

                ' A block is flushed at the last step, or when the buffered rows plus CurrentValue
                ' plus 4 reach Igyosu.
                If (ColumnIndex = ID6D + PlotCount) Or (IPTR + CurrentValue + 4 >= Igyosu) Then

                    _pageRow = _pageRow + 1


                    If _pageRow = 2 Then  '3/20　追加　ページ毎に同じフォーマット

                        ' IyokoS is how many blocks fit across: Iinelong divided by the block
                        ' width plus a gap of 5. With Iinelong 200 and width 75, this gives
                        ' Int(2.5 + 0.1) = 2. Until the second flush, IyokoS stays 1.
                        IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 5) + 0.1)

                        If IyokoS = 0 Then  '22/02/03　追加

                            IyokoS = 1

                        Else
                        End If

                    Else
                    End If

                    Itate = 2

                    TATEP(1) = 2

                    TATEP(2) = IPTR

                    ' Once more blocks are flushed than fit across, the page is finished and the
                    ' block starts again at the left.
                    If _pageRow > IyokoS Then  '2019追加

                        _pageRow = 1

                        PRPAGE(1)
                        Call PrintNewPage()
                        CurrentValue = 0

                    Else

                    End If


                    ' Each block is shifted right by its position. Block 2 starts Xfx2 - Xfx1 + 5
                    ' units past block 1, the same width used for IyokoS.
                    _columnOffset = 6 + (_pageRow - 1) * (Xfx2 - Xfx1 + 5)
                    DrawTable(PageX1 + _columnOffset, 0, 0, Mojisize, 0, 0, False, Nothing)  '21.3.20変更     表の横罫線
                    ' The buffer restarts. After the last block across the page is drawn,
                    ' CurrentValue is also reset, and the header rows are rebuilt for the next
                    ' block.
                    IPTR = 0
                    If _pageRow > 1 And _pageRow Mod IyokoS = 0 Then
                        CurrentValue = 0
                    Else

                    End If

                    PRZERO()

                    WriteTableHeaders(IKASENSUIIDMY)
                Else

                End If

            Else
            End If

        Next


        ' Both branches call PRPAGE(1). They differ only in whether a new page is started and
        ' CurrentValue is reset.
        If IPGR = 1 And ((CurrentRow = IDCNTD And ColumnIndex2 = J8) Or (MIKEDAN > 1 And IDCNTD < MIKEDAN) Or MIKEDAN = 1) _
                And ICT = IORDMY And CurrentRow = IDCNTM And ColumnIndex2 = IMCNTM And ILASTP = 4 Then '22/01/19　最終ページの時、改ページは表示しない。
            PRPAGE(1)
        Else

            PRPAGE(1)
            Call PrintNewPage()
            CurrentValue = 0
        End If
    End Sub
    '-------------------------------------------------------------------------------
    Sub WriteTableHeaders(ByRef IKASENSUIIDMY As Integer)
        '編集２（見出し）

        If ShapeCode(CurrentRow, ColumnIndex2) <> 5 Then
            ' Header row 2 is built left to right, with _columnIndex2 as the last filled column.
            ' Five fixed columns come first, then the discharge headings appended by
            ' WriteInfiltrationHeaders, then the optional Qor column.
            Select Case IRYUSAPORO
                Case 0
                    Naiyo(2, 1) = "No"  '16.4.7追加
                    Naiyo(2, 2) = "時　刻"
                    Naiyo(2, 3) = "雨　量"
                    Naiyo(2, 4) = "降雨強度"
                    Naiyo(2, 5) = "流 出 量"

                    _columnIndex2 = 5
                Case Else
                    Naiyo(2, 1) = "No"  '16.4.7追加

                    Naiyo(2, 2) = "時　刻"
                    Naiyo(2, 3) = "雨　量"
                    Naiyo(2, 4) = "{ }の計"
                    Naiyo(2, 5) = "流 出 量"

                    _columnIndex2 = 5


            End Select

            WriteInfiltrationHeaders()


            If IKASENSUIIDMY = 1 Then

                '16.7.1経過用勾配の追加
                If Not (KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 1 And TransverseValues(CurrentRow, ColumnIndex2) > CalcTimeStep) Then
                    _columnIndex2 = _columnIndex2 + 1
                    Naiyo(2, _columnIndex2) = "流 出 量"

                End If
            End If

            ' Row 3 restarts at column 5 so that its units line up under row 2. WriteInflowHeaders
            ' must therefore append exactly as many columns as WriteInfiltrationHeaders did.
            Select Case IRYUSAPORO
                Case 0
                    Naiyo(3, 2) = "(分)"
                    Naiyo(3, 3) = "R(mm)"
                    Naiyo(3, 4) = "Ri(mm/hr)"
                    Naiyo(3, 5) = "Qo(m3/s)"

                    _columnIndex2 = 5

                Case Else
                    Naiyo(3, 2) = "(分)"
                    Naiyo(3, 3) = "R(mm)"
                    Naiyo(3, 4) = ""
                    Naiyo(3, 5) = "Qo(m3/s)"

                    _columnIndex2 = 5

            End Select

            WriteInflowHeaders()

            If IKASENSUIIDMY = 1 Then

                '16.7.1経過用勾配の追加
                If Not (KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 1 And TransverseValues(CurrentRow, ColumnIndex2) > CalcTimeStep) Then
                    _columnIndex2 = _columnIndex2 + 1
                    Naiyo(3, _columnIndex2) = "Qor(m3/s)"

                End If
            End If
        Else


            ' Shape 5 adds a date-time column in position 2, so every later heading shifts right
            ' by one and the base count is 6. Only IRYUSAPORO 0 and 1 are handled here.
            Select Case IRYUSAPORO
                Case 0
                    Naiyo(2, 1) = "No"  '16.4.7追加
                    If IMIEKENR = 1 Then


                        Naiyo(2, 2) = "実績時分"

                    Else
                        Naiyo(2, 2) = "実績日時"

                    End If
                    Naiyo(2, 3) = "時　刻"
                    Naiyo(2, 4) = "雨　量"
                    Naiyo(2, 5) = "降雨強度"

                    Naiyo(2, 6) = "流 出 量"

                    _columnIndex2 = 6
                Case (1)
                    Naiyo(2, 1) = "No"  '16.4.7追加

                    Naiyo(2, 2) = "実績日時"
                    Naiyo(2, 3) = "時　刻"
                    Naiyo(2, 4) = "雨　量"
                    Naiyo(2, 5) = "{ }の計"

                    Naiyo(2, 6) = "流 出 量"

                    _columnIndex2 = 6

            End Select

            WriteInfiltrationHeaders()


            If IKASENSUIIDMY = 1 Then

                '16.7.1経過用勾配の追加
                If Not (KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 1 And TransverseValues(CurrentRow, ColumnIndex2) > CalcTimeStep) Then
                    _columnIndex2 = _columnIndex2 + 1

                    Naiyo(2, _columnIndex2) = "流 出 量"

                End If
            End If

            Select Case IRYUSAPORO
                Case 0
                    Naiyo(3, 3) = "(分)"
                    Naiyo(3, 4) = "R(mm)"
                    Naiyo(3, 5) = "Ri(mm/hr)"
                    Naiyo(3, 6) = "Qo(m3/s)"

                    _columnIndex2 = 6

                Case 1
                    Naiyo(3, 3) = "(分)"
                    Naiyo(3, 4) = "R(mm)"
                    Naiyo(3, 5) = ""
                    Naiyo(3, 6) = "Qo(m3/s)"

                    _columnIndex2 = 6

            End Select

            WriteInflowHeaders()

            If IKASENSUIIDMY = 1 Then

                '16.7.1経過用勾配の追加
                If Not (KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 1 And TransverseValues(CurrentRow, ColumnIndex2) > CalcTimeStep) Then
                    _columnIndex2 = _columnIndex2 + 1
                    Naiyo(3, _columnIndex2) = "Qor(m3/s)"


                End If
            End If
        End If




    End Sub
    '-------------------------------------------------------------------------------
    Sub WritePatternHeaders()
        '編集２（見出し）
        Select Case IRYUSAPORO

            ' Both IRYUSAPORO values get the same headings, and any other value leaves the header
            ' rows untouched.
            Case 0, 1

                If IMIEKENR = 1 Then

                    Naiyo(2, 1) = "No"  '16.4.7追加
                    Naiyo(2, 2) = "日 時"
                    Naiyo(2, 3) = "雨　量"
                    Naiyo(3, 3) = "R'(mm)"
                    ' The second rain column is labelled with PATTERNBAI to one decimal; for
                    ' example, 1.5 gives R'×1.5.
                    Naiyo(2, 4) = "R'×" & format2(PATTERNBAI, "0.0")
                    Naiyo(3, 4) = "R(mm)"

                Else
                    Naiyo(2, 1) = "No"  '16.4.7追加

                    Naiyo(2, 2) = "実績日時"
                    Naiyo(2, 3) = "雨　量"
                    Naiyo(3, 3) = "R(mm)"

                End If


        End Select
    End Sub
    '-------------------------------------------------------------------------------
    Sub WriteConfluenceHeaders()
        '編集２，３エイチドログラフ
        Naiyo(2, 1) = "No" '16.4.7追加
        ' One column per inflow entry of stage CaseIndex follows the time column, then a total.
        ' For the stage just above the last one, two more columns follow for the downstream entry
        ' and the combined inflow.
        Naiyo(2, 2) = "時刻"

        _columnIndex = 2

        For IndexFour = 1 To MikeRowCounts(CaseIndex)
            _columnIndex = _columnIndex + 1
            ' From stage 2 on, an entry of kind 5 is labelled with its stage number and its BANGOS
            ' name instead of its HydroMinMatrix name.
            If CaseIndex >= 2 And MIKEBANGO2(CaseIndex, IndexFour) = 5 Then '合成の場合
                Naiyo(2, _columnIndex) = CaseIndex & "段目" & BANGOS(MIKEBANGO(CaseIndex, 5))
            Else
                Naiyo(2, _columnIndex) = HydroMinMatrix(CaseIndex, IndexFour)
            End If
        Next IndexFour

        _columnIndex = _columnIndex + 1

        ' The total heading depends on CurrentRow, while the two extra columns below depend on
        ' CaseIndex.
        If MIKEDAN > 1 And CurrentRow = MIKEDAN Then '上下流接続合成計算　計の下１段目の計算結果
            Naiyo(2, _columnIndex) = "流入小計"
        Else
            Naiyo(2, _columnIndex) = "TOTAL"
        End If


        If MIKEDAN > 1 And (CaseIndex + 1) = MIKEDAN Then
            _columnIndex = _columnIndex + 1
            Naiyo(2, _columnIndex) = HydroMinMatrix(CaseIndex + 1, MIKEBANGO(CurrentRow, 5))
            _columnIndex = _columnIndex + 1
            Naiyo(2, _columnIndex) = "全流入量"
        End If

        Naiyo(3, 2) = "(分)"
        ' Row 3 restarts at column 2 so that each arrival time sits under its entry. With
        ' MikeRowCounts 3, the entries fill columns 3 to 5 and the total fills column 6. MTOTATU
        ' 12.4 is shown as (12 min).
        _columnIndex = 2
        For IndexFour = 1 To MikeRowCounts(CaseIndex)

            _columnIndex = _columnIndex + 1
            Naiyo(3, _columnIndex) = "(" & format2(MTOTATU(CaseIndex, IndexFour), "##0") & " min)"

        Next IndexFour
        _columnIndex = _columnIndex + 1
        Naiyo(3, _columnIndex) = "Qok(m3/s)"
        If MIKEDAN > 1 And (CaseIndex + 1) = MIKEDAN Then
            _columnIndex = _columnIndex + 1
            Naiyo(3, _columnIndex) = "Qo(m3/s)"
            _columnIndex = _columnIndex + 1
            Naiyo(3, _columnIndex) = "Qc=Qo+Qok"
        End If

    End Sub
    '-------------------------------------------------------------------------------
    Sub WriteInfiltrationHeaders()
        '編集２－１（見出し）

        If LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5 Then

            ' Appends row-2 headings after _columnIndex2. For a combined pond, the infiltration
            ' heading is optional, but the upstream-inflow and combined-discharge headings are
            ' always added. Otherwise, infiltration and combined discharge appear together or not
            ' at all.
            If (IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9) Then
            Else
                If Not (KFCC(CurrentRow, ColumnIndex2) = 0) Then
                    _columnIndex2 = _columnIndex2 + 1
                    Naiyo(2, _columnIndex2) = "浸 透 量"

                Else

                End If
            End If

            _columnIndex2 = _columnIndex2 + 1
            ' This heading continues on row 3 as 入量Qok, written by WriteInflowHeaders.
            Naiyo(2, _columnIndex2) = "上流池からの流"

            _columnIndex2 = _columnIndex2 + 1
            Naiyo(2, _columnIndex2) = "合成流出量"

        Else

            If (IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9) Then
            Else
                If Not (KFCC(CurrentRow, ColumnIndex2) = 0) Then
                    _columnIndex2 = _columnIndex2 + 1
                    Naiyo(2, _columnIndex2) = "浸 透 量"
                    _columnIndex2 = _columnIndex2 + 1
                    Naiyo(2, _columnIndex2) = "合成流出量"
                Else

                End If
            End If
        End If
    End Sub
    '-------------------------------------------------------------------------------
    Sub WriteInflowHeaders()
        '編集３－１（単位、公式）

        If LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5 Then

            ' Mirrors the branches of WriteInfiltrationHeaders for row 3, so the two header rows
            ' end with equal column counts.
            If (IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9) Then
            Else
                If Not (KFCC(CurrentRow, ColumnIndex2) = 0) Then
                    _columnIndex2 = _columnIndex2 + 1
                    Naiyo(3, _columnIndex2) = "Qs(m3/s)"
                Else

                End If
            End If

            _columnIndex2 = _columnIndex2 + 1
            Naiyo(3, _columnIndex2) = "入量Qok(m3/s)"

            _columnIndex2 = _columnIndex2 + 1
            Naiyo(3, _columnIndex2) = "Qc=Qo+Qok"

            ' The -Qs suffix depends on KFCC alone, without the IUSUISINTO and QphTable test that
            ' governs the Qs column.
            If KFCC(CurrentRow, ColumnIndex2) <> 0 Then
                Naiyo(3, _columnIndex2) = Naiyo(3, _columnIndex2) & "-Qs"

            Else

            End If

        Else

            If (IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9) Then
            Else
                If Not (KFCC(CurrentRow, ColumnIndex2) = 0) Then
                    _columnIndex2 = _columnIndex2 + 1

                    Naiyo(3, _columnIndex2) = "Qs(m3/s)"

                    _columnIndex2 = _columnIndex2 + 1

                    Naiyo(3, _columnIndex2) = "Qc=Qo-Qs"

                Else

                End If
            End If
        End If
    End Sub

End Module
End Namespace
