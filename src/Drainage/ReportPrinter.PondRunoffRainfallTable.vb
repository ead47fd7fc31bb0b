' Prints a paginated rainfall table for the cell at CurrentRow, ColumnIndex2 and takes one of
' three paths. If ValueCount is 1 and CA is zero, it prints one message and closes the page. When
' ShapeCode is 5, it lists the recorded rainfall series step by step. Otherwise it computes an
' intensity for each time step from a coefficient formula and derives cumulative depth, step depth
' and flow columns. Both table paths fill the shared Naiyo grid after PRZERO and a header writer,
' and hand filled blocks to DrawTable. Blocks are placed side by side, IyokoS per page, and
' CurrentValue tracks the vertical line position.
Namespace Drainage
Partial Module ReportPrinter

    Public Sub Sub1_PGRyunyu4(ByRef IJISEKID As Single, ByRef RDY5 As Double, ByRef MR As Single, ByRef IMR24 As Int32, ByRef IDMY As Int32, ByRef RDY1 As Double, ByRef RDY2 As Double, ByRef RDY3 As Double, ByRef RDY7 As Double, ByRef RDY4 As Double, ByRef IKASENSUIIDMY As Integer, ByRef RDY6 As Double)

        ' When ValueCount is 1 and CA is zero, no table is built: a fixed message is printed two
        ' lines down and the page is finished with CurrentValue reset.
        If ValueCount = 1 And CA(CurrentRow, ColumnIndex2) = 0 Then
            CurrentValue += 2
            ttl = Space(6) & "流域なし"
            ' Vertical positions are PageY1 plus five units per line, so CurrentValue counts
            ' printed lines.
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = 0
            Exit Sub
        End If

        ' Recorded-series path: rows come from stored source values rather than from a formula,
        ' and the sub returns at its end.
        If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
            IndexFive = 0
            If IMIEKENR = 1 Then
                If RPCHMOTO(CurrentRow, ColumnIndex2) < CalcTimeStep Then
                    ' IndexFive is the number of source steps per calculation step, rounded. For
                    ' example, CalcTimeStep 10 and RPCHMOTO 1 give Int(10.5001) = 10, so every
                    ' tenth row also shows a value from R. It stays 0 when the source step is not
                    ' smaller than CalcTimeStep.
                    IndexFive = Int(CalcTimeStep / RPCHMOTO(CurrentRow, ColumnIndex2) + 0.5001)
                End If
            End If
            IndexSix = 0
            PRZERO()
            ParameterSetCount = 0
            _pageRow = 0
            IyokoS = 1
            IPTR = 0
            WritePatternHeaders()
            If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                ' Row count is derived from elapsed minutes over the source step plus 2. For
                ' example, 120 minutes with a 10-minute step gives 14, so the loop from 2 prints
                ' source indices 1 to 13. The count is then raised to Counts if Counts is larger.
                IJISEKID = Int(GetElapsedMinutes() / RPCHMOTO(CurrentRow, ColumnIndex2) + 2)
                If IJISEKID < Counts(CurrentRow, ColumnIndex2) Then IJISEKID = Counts(CurrentRow, ColumnIndex2)
            End If
            For ID As Single = 2 To IJISEKID
                ' If the source step divides to exactly 1 calculation step, the combined JYMDJHM
                ' stamp is used. Otherwise the separate date and time arrays are joined with a
                ' space. For example, 5 / 10 gives Int 0, so the date and time arrays are used.
                If Int(RPCHMOTO(CurrentRow, ColumnIndex2) / CalcTimeStep) <> 1 Then
                    FileNameKey = SourceDates(CurrentRow, ColumnIndex2, ID - 1) + " " + SourceTimes(CurrentRow, ColumnIndex2, ID - 1)
                Else
                    FileNameKey = JYMDJHM(CurrentRow, ColumnIndex2, ID - 1)
                End If
                ' Data rows start at Naiyo row 4 (1 + IPTR + 3), under the header rows written by
                ' WritePatternHeaders.
                Naiyo(1 + IPTR + 3, 1) = format2(ID - 1, "#,##0")
                If IMIEKENR = 1 Then
                    ' Takes the five characters starting at position 12 of the stamp as the time
                    ' column.
                    Naiyo(1 + IPTR + 3, 2) = Format(Mid$(JYMDJHM(CurrentRow, ColumnIndex2, ID - 1), 12, 5), "!@@@@@")
                    Naiyo(1 + IPTR + 3, 3) = format2(RMOTO(CurrentRow, ColumnIndex2, ID - 1), "##0.000")
                    ' With a resampling ratio, column 4 is filled only on every IndexFive-th step
                    ' and IndexSix walks R in order. Without one, column 4 is the source value
                    ' scaled by PATTERNBAI.
                    If IndexFive > 0 Then
                        If ID Mod IndexFive = 0 Then
                            IndexSix = IndexSix + 1
                            Naiyo(1 + IPTR + 3, 4) = format2(R(CurrentRow, ColumnIndex2, IndexSix), "##0.000")
                        Else
                            Naiyo(1 + IPTR + 3, 4) = ""
                        End If
                    Else
                        Naiyo(1 + IPTR + 3, 4) = format2(RMOTO(CurrentRow, ColumnIndex2, ID - 1) * PATTERNBAI, "##0.000")
                    End If
                Else
                    If (CalcTimeStep < 1) Then
                        JJ3 = "!@@@@@@@@@@@@@@@@@@@"
                    Else
                        JJ3 = "!@@@@@@@@@@@@@@@@"
                    End If
                    Naiyo(1 + IPTR + 3, 2) = FileNameKey
                    Naiyo(1 + IPTR + 3, 3) = format2(RMOTO(CurrentRow, ColumnIndex2, ID - 1), "##0.000")
                End If
                IPTR = IPTR + 1
                ' A block is flushed at the last step or when its rows plus the lines already used
                ' plus 4 reach the page limit Igyosu. For example, with Igyosu 60 and CurrentValue
                ' 10, it flushes when IPTR reaches 46.
                If ID = IJISEKID Or IPTR + CurrentValue + 4 >= Igyosu Then
                    _pageRow = _pageRow + 1
                    If _pageRow = 2 Then
                        ' Blocks per page are computed once, when the second block starts, as page
                        ' width over block width plus a 5-unit gap. For example, Iinelong 260 and
                        ' a width of 80 give Int(3.06) = 3. The count is clamped to at least 1.
                        IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 5) + 0.1)
                        If IyokoS = 0 Then IyokoS = 1
                    End If
                    Mojisize = 3.8
                    Itate = 2
                    TATEP(1) = 2
                    TATEP(2) = IPTR
                    ' When the next block would exceed the blocks that fit across, the page is
                    ' printed and drawing restarts at block 1 at the top.
                    If _pageRow > IyokoS Then
                        _pageRow = 1
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = 0
                        ParameterSetCount = 0
                    End If
                    ' Horizontal offset of the block. With a width of 80, block 1 sits at 6 and
                    ' block 2 at 91.
                    _columnOffset = 6 + (_pageRow - 1) * (Xfx2 - Xfx1 + 5)
                    ' ParameterSetCount keeps the tallest block height (2 header rows plus data
                    ' rows) on the current page.
                    If ParameterSetCount < TATEP(1) + TATEP(2) Then
                        ParameterSetCount = TATEP(1) + TATEP(2)
                    End If
                    DrawTable(PageX1 + _columnOffset, 0, 0, Mojisize, 0, 0, False, Nothing)
                    IPTR = 0
                    ' When the row of blocks is full and steps remain, the vertical position is
                    ' reset before the next block.
                    If ID < IJISEKID And _pageRow > 1 And _pageRow Mod IyokoS = 0 Then
                        CurrentValue = 0
                        ParameterSetCount = 0
                    End If
                    ' The grid is cleared and headers rewritten so the next block starts with
                    ' fresh rows.
                    PRZERO()
                    WritePatternHeaders()
                End If
            Next ID
            CurrentValue = CurrentValue + ParameterSetCount
            CurrentValue = CurrentValue + 1
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = 0
            Exit Sub
        End If

        ' Formula path: PRZERO and the header writer must run before rows are filled. RDY5 starts
        ' at 0 as the previous cumulative value.
        PRZERO()
        _pageRow = 0
        IyokoS = 1
        RDY5 = 0
        IPTR = 0
        WriteFormulaHeaders(IKASENSUIIDMY)
        ' MR is 24 when ITKL is 1, otherwise ElapsedHours, and never more than ElapsedHours when
        ' that is under 24. The step count is MR hours in RPCH-minute steps. For example, 24 and
        ' 10 give 144.
        If ITKL(CurrentRow, ColumnIndex2) = 1 Then
            MR = 24
        Else
            MR = ElapsedHours(CurrentRow, ColumnIndex2)
        End If
        If ElapsedHours(CurrentRow, ColumnIndex2) < 24 Then MR = ElapsedHours(CurrentRow, ColumnIndex2)
        If RPCH(CurrentRow, ColumnIndex2) > 0 Then IMR24 = Int(MR * (60 / RPCH(CurrentRow, ColumnIndex2)) + 0.5)
        For ID As Integer = 1 To IMR24
            ' IRG 0 or 1 uses coefficient set 3. IRG 2 uses set 1 while elapsed minutes RPCH × ID
            ' are within IRT, then set 2. For example, RPCH 10 and IRT 60 use set 1 for ID 1 to 6.
            Select Case IRG(CurrentRow, ColumnIndex2)
                Case 0, 1
                    RA = RA3(CurrentRow, ColumnIndex2)
                    RB = RB3(CurrentRow, ColumnIndex2)
                    RN = RN3(CurrentRow, ColumnIndex2)
                    RM = RM3(CurrentRow, ColumnIndex2)
                Case 2
                    If RPCH(CurrentRow, ColumnIndex2) * ID <= IRT(CurrentRow, ColumnIndex2) Then
                        RA = RA1(CurrentRow, ColumnIndex2)
                        RB = RB1(CurrentRow, ColumnIndex2)
                        RN = RN1(CurrentRow, ColumnIndex2)
                        RM = RM1(CurrentRow, ColumnIndex2)
                    Else
                        RA = RA2(CurrentRow, ColumnIndex2)
                        RB = RB2(CurrentRow, ColumnIndex2)
                        RN = RN2(CurrentRow, ColumnIndex2)
                        RM = RM2(CurrentRow, ColumnIndex2)
                    End If
            End Select
            ' With KUMAMOTOY set, the duration index is shifted by KUMAMOTOFU before use in the
            ' formula.
            If KUMAMOTOY = 1 Then
                IDMY = ID + KUMAMOTOFU '0がKUMAMOTOFU
            Else
                IDMY = ID
            End If

            ' IRT 9999 averages the intensities from both coefficient sets instead of switching
            ' between them. It applies only when RN1 and RN2 are nonzero.
            Select Case IRT(CurrentRow, ColumnIndex2)
                Case 9999
                    If RN1(CurrentRow, ColumnIndex2) <> 0 And RN2(CurrentRow, ColumnIndex2) <> 0 Then
                        Select Case IkkSikiCount
                            Case 0
                                Dim rd1 As Double = RA1(CurrentRow, ColumnIndex2) / ((RPCH(CurrentRow, ColumnIndex2) * IDMY / KTAN(CurrentRow, ColumnIndex2)) ^ (RN1(CurrentRow, ColumnIndex2) / RM1(CurrentRow, ColumnIndex2)) + RB1(CurrentRow, ColumnIndex2))
                                Dim rd2 As Double = RA2(CurrentRow, ColumnIndex2) / ((RPCH(CurrentRow, ColumnIndex2) * IDMY / KTAN(CurrentRow, ColumnIndex2)) ^ (RN2(CurrentRow, ColumnIndex2) / RM2(CurrentRow, ColumnIndex2)) + RB2(CurrentRow, ColumnIndex2))
                                RDY1 = (rd1 + rd2) / 2.0
                            Case 1
                                Dim rd3 As Double = RA1(CurrentRow, ColumnIndex2) / (RPCH(CurrentRow, ColumnIndex2) * IDMY / KTAN(CurrentRow, ColumnIndex2) + RB1(CurrentRow, ColumnIndex2)) ^ (RN1(CurrentRow, ColumnIndex2) / RM1(CurrentRow, ColumnIndex2))
                                Dim rd4 As Double = RA2(CurrentRow, ColumnIndex2) / (RPCH(CurrentRow, ColumnIndex2) * IDMY / KTAN(CurrentRow, ColumnIndex2) + RB2(CurrentRow, ColumnIndex2)) ^ (RN2(CurrentRow, ColumnIndex2) / RM2(CurrentRow, ColumnIndex2))
                                RDY1 = (rd3 + rd4) / 2
                            Case 2
                                If RPCH(CurrentRow, ColumnIndex2) * IDMY / KTAN(CurrentRow, ColumnIndex2) > 0 Then
                                    Dim rd5 As Double = RA1(CurrentRow, ColumnIndex2) / (System.Math.Sqrt(RPCH(CurrentRow, ColumnIndex2) * IDMY / KTAN(CurrentRow, ColumnIndex2)) + RB1(CurrentRow, ColumnIndex2)) ^ (RN1(CurrentRow, ColumnIndex2) / RM1(CurrentRow, ColumnIndex2))
                                    Dim rd6 As Double = RA2(CurrentRow, ColumnIndex2) / (System.Math.Sqrt(RPCH(CurrentRow, ColumnIndex2) * IDMY / KTAN(CurrentRow, ColumnIndex2)) + RB2(CurrentRow, ColumnIndex2)) ^ (RN2(CurrentRow, ColumnIndex2) / RM2(CurrentRow, ColumnIndex2))
                                    RDY1 = (rd5 + rd6) / 2.0
                                End If
                        End Select
                    End If
                Case Else
                    ' IkkSikiCount picks the form with t = RPCH × IDMY / KTAN: 0 gives a /
                    ' (t^(n/m) + b), 1 gives a / (t + b)^(n/m), and 2 gives a / (√t + b)^(n/m).
                    Select Case IkkSikiCount
                        Case 0
                            If RM > 0 Then
                                RDY1 = RA / ((RPCH(CurrentRow, ColumnIndex2) * IDMY / KTAN(CurrentRow, ColumnIndex2)) ^ (RN / RM) + RB)
                            End If
                        Case 1
                            If RM > 0 Then
                                RDY1 = RA / (RPCH(CurrentRow, ColumnIndex2) * IDMY / KTAN(CurrentRow, ColumnIndex2) + RB) ^ (RN / RM)
                            End If
                        Case 2
                            If RPCH(CurrentRow, ColumnIndex2) * IDMY / KTAN(CurrentRow, ColumnIndex2) > 0 And RM > 0 Then
                                RDY1 = RA / (Math.Sqrt(RPCH(CurrentRow, ColumnIndex2) * IDMY / KTAN(CurrentRow, ColumnIndex2)) + RB) ^ (RN / RM)
                            End If
                    End Select
            End Select
            ' Intensity is rounded to 5 decimals. The cumulative value is intensity × ID rounded
            ' to 3 decimals, and RDY3 is its increase over the previous step.
            RDY1 = Int(RDY1 * 100000 + 0.5) / 100000
            RDY2 = Int(RDY1 * ID * 1 * 1000 + 0.5) / 1000
            RDY3 = RDY2 - RDY5
            ' RDY7 converts the step increase to a per-step amount via RPCH / 60. For example, 6.0
            ' over a 10-minute step gives 1.0.
            RDY7 = RDY3 * RPCH(CurrentRow, ColumnIndex2) / 60
            ' RDY3 × FCA × CA / 360 is rounded to 1 / SEIDOD. For example, SEIDOD 1000 keeps three
            ' decimals.
            RDY4 = Int(RDY3 * FCA(CurrentRow, ColumnIndex2) * CA(CurrentRow, ColumnIndex2) / 360 * SEIDOD + 0.5) / SEIDOD
            ' Must follow the RDY3 line, because it carries this step's cumulative value into the
            ' next step's difference.
            RDY5 = RDY2
            If IKASENSUIIDMY = 1 Then
                If Not (KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 1 And TransverseValues(CurrentRow, ColumnIndex2) > CalcTimeStep) Then
                    RDY6 = Int(RDY3 * FCARV(CurrentRow, ColumnIndex2) * CARV(CurrentRow, ColumnIndex2) / 360 * SEIDOD + 0.5) / SEIDOD
                End If
            End If
            If IRYUSAPORO = 1 Then RIDMY = Int(RDY3 * RPCH(CurrentRow, ColumnIndex2) / 60 * 1000 + 0.5) / 1000
            ' IRYUSAPORO 0 shows the flow from RDY4 and, when set, RDY6. IRYUSAPORO 1 shows RIDMY
            ' instead. IRYUSAPORO 2 writes no cells.
            Select Case IRYUSAPORO
                Case 0
                    ' Data rows start at Naiyo row 6, under the four header rows counted in
                    ' TATEP(1).
                    Naiyo(1 + IPTR + 5, 1) = format2(ID, "#,##0")
                    Naiyo(1 + IPTR + 5, 2) = format2(ID * RPCH(CurrentRow, ColumnIndex2), "###0")
                    Naiyo(1 + IPTR + 5, 3) = format2(RDY1, "####0.0000")
                    Naiyo(1 + IPTR + 5, 4) = format2(RDY2, "####0.000")
                    Naiyo(1 + IPTR + 5, 5) = format2(RDY3, "####0.000")
                    If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 _
                        And SINTOMODEL(CurrentRow, ColumnIndex2) = 1 Then
                        Naiyo(1 + IPTR + 5, 6) = format2(RDY7, SEIDOS)
                    Else
                        Naiyo(1 + IPTR + 5, 6) = format2(RDY4, SEIDOS)
                        If IKASENSUIIDMY = 1 Then
                            If Not (KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 1 And TransverseValues(CurrentRow, ColumnIndex2) > CalcTimeStep) Then
                                Naiyo(1 + IPTR + 5, 7) = format2(RDY6, SEIDOS)
                            End If
                        End If
                    End If
                Case 1
                    Naiyo(1 + IPTR + 5, 1) = format2(ID, "#,##0")
                    Naiyo(1 + IPTR + 5, 2) = format2(ID * RPCH(CurrentRow, ColumnIndex2), "###0")
                    Naiyo(1 + IPTR + 5, 3) = format2(RDY1, "####0.0000")
                    Naiyo(1 + IPTR + 5, 4) = format2(RDY2, "####0.000")
                    Naiyo(1 + IPTR + 5, 5) = format2(RDY3, "####0.000")
                    If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 _
                        And SINTOMODEL(CurrentRow, ColumnIndex2) = 1 Then
                        Naiyo(1 + IPTR + 5, 6) = format2(RDY7, SEIDOS)
                    Else
                        Naiyo(1 + IPTR + 5, 6) = format2(RIDMY, "####0.000")
                    End If

                Case 2
            End Select
            IPTR = IPTR + 1
            ' Same flush rule as the recorded path, with 6 rows of offset because the header block
            ' is taller.
            If ID = IMR24 Or IPTR + CurrentValue + 6 >= Igyosu Then
                _pageRow = _pageRow + 1
                If _pageRow = 2 Then
                    IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 5) + 0.1)
                    If IyokoS = 0 Then IyokoS = 1
                End If
                Mojisize = 3.8
                Itate = 2
                TATEP(1) = 4
                TATEP(2) = IPTR
                If _pageRow > IyokoS Then
                    _pageRow = 1
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = 0
                    ParameterSetCount = 0
                End If
                ' This table is offset 8 rather than 6, with the same block spacing.
                _columnOffset = 8 + (_pageRow - 1) * (Xfx2 - Xfx1 + 5)
                DrawTable(PageX1 + _columnOffset, 0, 0, Mojisize, 2, 0, False, Nothing)
                IPTR = 0
                If ID < IMR24 And _pageRow > 1 And _pageRow Mod IyokoS = 0 Then
                    CurrentValue = 0
                    ParameterSetCount = 0
                End If
                PRZERO()
                WriteFormulaHeaders(IKASENSUIIDMY)
            End If
        Next ID
        ' The final block height is added so that the trailing note prints below the table.
        CurrentValue = CurrentValue + TATEP(1) + TATEP(2)
        ' The note pointing to the next page is printed unless IUSUISINTO is 2 and QphTable is 9.
        If IUSUISINTO <> 2 Or QphTable(CurrentRow, ColumnIndex2) <> 9 Then
            CurrentValue = CurrentValue + 1
            ttl = "InとQを対象波形に並べ替えたものが次頁のRiとQoである。"
            PrnText(PageX1 + _columnOffset, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        PRPAGE(1)
        PrintNewPage()
        CurrentValue = 0
    End Sub
End Module
End Namespace
