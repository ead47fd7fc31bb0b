' Routes a print request by the menu code IMENU1, sizing the shared Naiyo buffer and the
' module-level arrays before calling the report routines. Menu 1 is the largest path. It flags
' cells of earlier rows that differ from the last row's first entry and classifies cells into
' CellKinds. It then picks which rows and columns to visit and, for each chosen facility,
' re-creates the result arrays, derives step counts and emits the pages whose StartIndex flag is 1
' while advancing the progress bar. The work runs through shared module state: CurrentRow and
' ColumnIndex2 serve as loop cursors and are put back at the end of menu 1, and StartIndex(5..8)
' are saved to ISTAB and restored around facilities that have no cases. Most other menus size
' Naiyo from IdimN, Igyosu or a fixed count and call one routine, or a short sequence chosen by a
' sub-selector or by the ISTR page flags.
Namespace Drainage
Partial Module ReportPrinter
    Public Sub PrinterKoumoku(ByVal Pict1 As PictureBox, ByVal Pict2 As Label, ByVal Iexit As Integer, ByVal Progres As ProgressBar)

        Dim ID1 As Long
        Dim ID5 As Long
        Dim ID6 As Long
        Dim ISTAB(8) As Integer
        Dim dim1 As Integer
        Dim dim2 As Integer
        Dim w As Single = 0
        ' IdimN and ICHC8 are zeroed on entry whatever the menu; an IMENU1 outside 1 to 13 matches
        ' no Case, so these two resets are then the routine's whole effect.
        IdimN = 0
        ICHC8 = 0
        Dim J As Single = 0
        Dim KAI As Integer

        Dim IKAIDANSU As Integer
        Dim IKAIDANSU2 As Integer
        '----------------------
        Select Case IMENU1
            '1
            Case 1
                ' Only the first decimal of CalcTimeStep is tested. Both 2.0 and 2.05 give
                ' Int(20)/10 = 2 = Int(2), so the time formats carry no decimal, while 0.5 gives
                ' 0.5 against 0 and selects the one-decimal formats.
                If Int(CalcTimeStep * 10) / 10 = Int(CalcTimeStep) Then
                    JIKOKUS1 = "####0"
                    JIKOKUS2 = "######0"
                Else
                    JIKOKUS1 = "####0.0"
                    JIKOKUS2 = "######0.0"
                End If
                ' TPCHP gets the same one-decimal test, feeding JIKOKUS3 and JIKOKUS4. The test
                ' runs before TPCHP is raised below, so a zero TPCHP picks the whole-number
                ' formats even if a fractional CalcTimeStep then replaces it.
                If Int(TPCHP * 10) / 10 = Int(TPCHP) Then
                    JIKOKUS3 = "####0"
                    JIKOKUS4 = "######0"
                Else
                    JIKOKUS3 = "####0.0"
                    JIKOKUS4 = "######0.0"
                End If
                ' After these two adjustments TPCHP is at least CalcTimeStep, so for a positive
                ' step the ratio below is at least 1.
                If TPCHP = 0 Then
                    TPCHP = CalcTimeStep
                End If
                If CalcTimeStep > TPCHP Then
                    TPCHP = CalcTimeStep
                End If
                ' TPCHDV is the whole number of calculation steps per TPCHP, truncated: TPCHP 10
                ' with CalcTimeStep 3 gives 3.33, stored as 3.
                TPCHDV = TPCHP / CalcTimeStep
                TPCHDV = Int(TPCHDV)
                ' Walks rows 1..MIKEDAN and their MikeRowCounts columns, storing the Extension
                ' that DirD2 leaves for each HydroMatrix entry into HydroMinMatrix. It also counts
                ' in J the cells whose ISTCO is 1; J is the facility factor in the progress
                ' denominator further down.
                For LabelCount = 1 To MIKEDAN
                    IKAIDANSU = MikeRowCounts(LabelCount)
                    For MarkerCount = 1 To IKAIDANSU
                        Call DirD2(HydroMatrix(LabelCount, MarkerCount))
                        HydroMinMatrix(LabelCount, MarkerCount) = Extension
                        If ISTCO(LabelCount, MarkerCount) = 1 Then
                            J += 1
                        End If
                    Next
                Next
                '変更点検索
                ValueCount = 0
                ' With one row, or when CurrentRow is before the last row, GridValuesA is cleared
                ' over its full 10 by 10 block. Otherwise each cell of rows 1..MIKEDAN-1 is
                ' compared with the first entry of row MIKEDAN. That branch writes only the cells
                ' it visits, so the cells outside them keep earlier values.
                If (MIKEDAN > 1 And CurrentRow < MIKEDAN) Or MIKEDAN = 1 Then
                    For LabelCount = 1 To 10
                        For MarkerCount = 1 To 10
                            GridValuesA(LabelCount, MarkerCount) = 0
                        Next
                    Next

                Else

                    For LabelCount = 1 To MIKEDAN - 1
                        IKAIDANSU = MikeRowCounts(LabelCount)
                        For MarkerCount = 1 To IKAIDANSU


                            ' A cell gets 0 only when all six fields match. A single mismatch,
                            ' such as equal ShapeCode but a different RN3, marks the cell 1 and
                            ' sets ValueCount to 1.
                            If (ShapeCode(MIKEDAN, 1) = ShapeCode(LabelCount, MarkerCount)) And (ElapsedHours(MIKEDAN, 1) = ElapsedHours(LabelCount, MarkerCount)) And (RA3(MIKEDAN, 1) = RA3(LabelCount, MarkerCount)) And (RB3(MIKEDAN, 1) = RB3(LabelCount, MarkerCount)) And (RN3(MIKEDAN, 1) = RN3(LabelCount, MarkerCount)) And (RM3(MIKEDAN, 1) = RM3(LabelCount, MarkerCount)) Then
                                GridValuesA(LabelCount, MarkerCount) = 0
                            Else

                                GridValuesA(LabelCount, MarkerCount) = 1
                                ValueCount = 1

                            End If
                        Next
                    Next

                End If
                ' _pageNumber and _pageLimit act below as 0/1 flags; they are cleared here and
                ' raised while CellKinds is filled.
                _pageNumber = 0
                _pageLimit = 0
                For LabelCount = 1 To 10
                    For MarkerCount = 1 To 10
                        CellKinds(LabelCount, MarkerCount) = 0
                    Next
                Next
                ' CellKinds is marked only when IKASENSUII is 1. Cells where IKASEN and IKASENAM
                ' are both 1 get 1, which also raises _pageLimit for KASENKOUUSIKI 2 and
                ' _pageNumber otherwise; IKASEN 1 without IKASENAM 1 gets 3, and IKASEN other than
                ' 1 gets 0. Before the last row only the current cell is classified; on the last
                ' row every cell of every row is.
                If (IKASENSUII = 1) Then

                    If (CurrentRow <> MIKEDAN) Then


                        If IKASEN(CurrentRow, ColumnIndex2) = 1 Then
                            If IKASENAM(CurrentRow, ColumnIndex2) = 1 Then
                                If KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 2 Then

                                    CellKinds(CurrentRow, ColumnIndex2) = 1
                                    _pageLimit = 1
                                Else
                                    CellKinds(CurrentRow, ColumnIndex2) = 1
                                    _pageNumber = 1
                                End If
                            Else
                                CellKinds(CurrentRow, ColumnIndex2) = 3
                            End If
                        Else
                            CellKinds(CurrentRow, ColumnIndex2) = 0
                        End If
                    Else

                        IKAIDANSU = MIKEDAN
                        For LabelCount = 1 To IKAIDANSU
                            IKAIDANSU2 = MikeRowCounts(LabelCount)
                            For MarkerCount = 1 To IKAIDANSU2
                                If IKASEN(LabelCount, MarkerCount) = 1 Then
                                    If IKASENAM(LabelCount, MarkerCount) = 1 Then
                                        If KASENKOUUSIKI(LabelCount, MarkerCount) = 2 Then

                                            CellKinds(LabelCount, MarkerCount) = 1
                                            _pageLimit = 1
                                        Else
                                            CellKinds(LabelCount, MarkerCount) = 1
                                            _pageNumber = 1
                                        End If
                                    Else
                                        CellKinds(LabelCount, MarkerCount) = 3
                                    End If
                                Else
                                    CellKinds(LabelCount, MarkerCount) = 0
                                End If
                            Next
                        Next

                    End If
                End If
                ' IdimN starts one above the larger of IHVOSU and HvCountSaved, is capped at 41
                ' for IyoshiTY 1 or 26 otherwise, then raised to at least 21 and at least
                ' Igyosu*4/2.2. The last floor follows the cap and can exceed it: 30 and 12 give
                ' 31, and Igyosu 25 then lifts it to about 45.45.
                If (IHVOSU(CurrentRow, ColumnIndex2) > HvCountSaved(CurrentRow, ColumnIndex2)) Then
                    IdimN = IHVOSU(CurrentRow, ColumnIndex2) + 1
                Else
                    IdimN = HvCountSaved(CurrentRow, ColumnIndex2) + 1
                End If
                If (IyoshiTY = 1) Then

                    If (IdimN > 41) Then
                        IdimN = 41
                    End If
                Else
                    If (IdimN > 26) Then
                        IdimN = 26
                    End If
                End If

                If (IdimN < 21) Then
                    IdimN = 21
                End If
                If IdimN < (Igyosu * 4) / 2.2 Then
                    IdimN = Igyosu * 4 / 2.2
                End If
                ' ReDim without Preserve discards Naiyo's earlier contents; its row count is IdimN
                ' plus one.
                ReDim Naiyo(1 + IdimN, 20)
                ColumnIndex = 0
                IPRCSU = 0
                ' Splits the IORIF cases of the current cell by ISTCA: value 2 counts into
                ' ColumnIndex, anything else into IPRCSU. IORIF 0 leaves both at 0, and
                ' ColumnIndex is reassigned per facility further down.
                For KAI = 1 To IORIF(CurrentRow, ColumnIndex2)
                    If ISTCA(CurrentRow, ColumnIndex2, KAI) = 2 Then
                        ColumnIndex += 1
                    Else
                        IPRCSU += 1
                    End If
                Next
                ' Snapshot of page flags 5 to 8, taken before any facility can change them; the
                ' restore branch below copies these back for facilities that have cases.
                For ISTNO As Integer = 5 To 8
                    ISTAB(ISTNO) = StartIndex(ISTNO)
                Next
                ' The facility loops reuse the shared CurrentRow and ColumnIndex2 as cursors, so
                ' their starting values are kept here and restored after both loops.
                dim1 = CurrentRow
                dim2 = ColumnIndex2

                '------------------------------------------------
                If HydroJudgeCode = 2 Then
                    ' III5 is the number of rows the loops visit: all MIKEDAN rows when
                    ' HydroJudgeCode is 2 or the current row is the last one, otherwise just the
                    ' current row.
                    III5 = MIKEDAN
                ElseIf CurrentRow = MIKEDAN Then
                    III5 = MIKEDAN
                Else
                    III5 = 1
                End If
                ' With several rows the visiting order starts at the last row and then runs 1, 2
                ' and onward; for MIKEDAN 3 the order is 3, 1, 2.
                For III3 = 1 To III5
                    Select Case III5
                        Case 1
                            CurrentRow = dim1
                        Case Else
                            Select Case III3
                                Case 1
                                    CurrentRow = MIKEDAN
                                Case Else
                                    CurrentRow = III3 - 1
                            End Select
                    End Select

                    ' With HydroJudgeCode 2 only the current column is visited, except with two
                    ' rows: row 1 then gets the range 2 To 1, which is empty. In single-row mode
                    ' only the current column is visited; otherwise every column 1..MikeRowCounts
                    ' of the row is.
                    If HydroJudgeCode = 2 Then
                        If MIKEDAN = 2 And CurrentRow = 1 Then
                            LabelCount = 2
                            III4 = 1
                        Else
                            LabelCount = ColumnIndex2
                            III4 = ColumnIndex2
                        End If
                    Else
                        Select Case III5
                            Case 1
                                LabelCount = ColumnIndex2
                                III4 = ColumnIndex2
                            Case Else
                                LabelCount = 1
                                III4 = MikeRowCounts(CurrentRow)
                        End Select
                    End If

                    ' IDCNTM and IMCNTM end as the last cell in visiting order whose ISTCO is 1.
                    ' With order 3, 1, 2 and ISTCO 1 at (3,1) and (1,2) they end as row 1, column
                    ' 2; with no such cell they keep what they held.
                    For MarkerCount = LabelCount To III4
                        ColumnIndex2 = MarkerCount
                        If ISTCO(CurrentRow, ColumnIndex2) = 1 Then
                            IDCNTM = CurrentRow
                            IMCNTM = ColumnIndex2
                        End If
                    Next
                Next

                '------------------------------------------------

                For III3 = 1 To III5
                    ' The second pass repeats the first pass's row order and column ranges, this
                    ' time processing and printing facilities.
                    Select Case III5
                        Case 1
                            CurrentRow = dim1
                        Case Else
                            Select Case III3
                                Case 1
                                    CurrentRow = MIKEDAN
                                Case Else
                                    CurrentRow = III3 - 1
                            End Select
                    End Select

                    If HydroJudgeCode = 2 Then
                        If MIKEDAN = 2 And CurrentRow = 1 Then
                            LabelCount = 2
                            III4 = 1
                        Else
                            LabelCount = ColumnIndex2
                            III4 = ColumnIndex2
                        End If
                    Else
                        Select Case III5
                            Case 1
                                LabelCount = ColumnIndex2
                                III4 = ColumnIndex2
                            Case Else
                                LabelCount = 1
                                III4 = MikeRowCounts(CurrentRow)
                        End Select
                    End If
                    ' TickCount is the number of columns in this row's range and feeds the
                    ' progress denominator, so it is recomputed per row.
                    TickCount = III4 - LabelCount + 1
                    For MarkerCount = LabelCount To III4
                        ColumnIndex2 = MarkerCount
                        ' In single-row mode the facility is processed whatever its ISTCO; across
                        ' several rows only cells with ISTCO 1 are.
                        If ISTCO(CurrentRow, ColumnIndex2) = 1 Or III5 = 1 Then
                            ' KAI 1 routes pages to the SideWeirReport routines and KAI 2 to the
                            ' general ones. KAI 1 needs SideWeirCalcMode 1 and a QphTable code of
                            ' 11, 12 or 13. It also sets case 1's ISTCA entry to 1, so the ISTCA
                            ' checks on case 1 below pass.
                            If SideWeirCalcMode = 1 And (QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12 Or QphTable(CurrentRow, ColumnIndex2) = 13) Then
                                KAI = 1
                                ISTCA(CurrentRow, ColumnIndex2, 1) = 1
                            Else
                                KAI = 2
                            End If
                            ' IPG counts the pages emitted for this facility and restarts at 0 per
                            ' facility.
                            IPG = 0
                            ICPY = 0

                            ' IORDMY is the number of cases looped over: the IORIF count when
                            ' AutoFlag is 1, with 0 raised to 1, and 1 otherwise.
                            If AutoFlag(CurrentRow, ColumnIndex2) = 1 Then
                                IORDMY = IORIF(CurrentRow, ColumnIndex2)
                                If IORDMY = 0 Then
                                    IORDMY = 1
                                End If
                            Else
                                IORDMY = 1
                            End If

                            ' Facilities without a HydroMatrix path are skipped. DirD2 leaves its
                            ' parts in BaseName and Extension, which are read right after the
                            ' call.
                            If ColumnIndex2 > 0 And HydroMatrix(CurrentRow, ColumnIndex2) <> "" Then
                                OutputPath = HydroMatrix(CurrentRow, ColumnIndex2)
                                Call DirD2(OutputPath)
                                SDIR = BaseName
                                FNAME = Extension
                                SISETUS = MSISETU(CurrentRow, ColumnIndex2)
                                ' MODELMAIN is indexed by the saved row dim1, not by the row being
                                ' visited.
                                MODELMAIN(dim1) = 0

                                ICYOSIN = FlowAreaMatrix(CurrentRow, ColumnIndex2)
                                ICT = 0
                                ICPY = 0
                                ICOMMAD = 0
                                SISETUS = ""
                                SISETU(ColumnIndex2) = ""
                                ' ColumnIndex becomes the case dimension of the arrays below: 2
                                ' when ITOSHI is 2, otherwise IORIF, or 1 when IORIF is 0, so the
                                ' arrays keep at least one case column.
                                If IORIF(CurrentRow, ColumnIndex2) <> 0 Then
                                    If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                                        ColumnIndex = 2
                                    Else
                                        ColumnIndex = IORIF(CurrentRow, ColumnIndex2)
                                    End If
                                Else
                                    ColumnIndex = 1
                                End If
                                ' ID5 turns arrival time plus RPCH into calculation steps,
                                ' rounding halves up. (25+5)/10 gives 3.5001, stored as 3, while
                                ' (30+5)/10 gives 4.0001, stored as 4. A zero CalcTimeStep leaves
                                ' it at 0 instead of dividing.
                                ID5 = 0
                                If CalcTimeStep <> 0 Then
                                    ID5 = Int((ArrivalTimes(CurrentRow, ColumnIndex2) + RPCH(CurrentRow, ColumnIndex2)) / CalcTimeStep + 0.5001)
                                End If
                                ' ID1 is the largest of UBound(PC, 3), UBound(PCS, 3) and a step
                                ' count: StepTotal plus IntervalCount for KAI 1, DataCountTable
                                ' for KAI 2. The time arrays are then sized ID1 + ID5 so they also
                                ' cover the arrival offset.
                                Select Case KAI
                                    Case 1
                                        If UBound(PC, 3) < (StepTotal(CurrentRow, ColumnIndex2) + IntervalCount(CurrentRow, ColumnIndex2)) Then
                                            ID1 = StepTotal(CurrentRow, ColumnIndex2) + IntervalCount(CurrentRow, ColumnIndex2)

                                        Else
                                            ID1 = UBound(PC, 3)
                                        End If
                                        If UBound(PCS, 3) > ID1 Then
                                            ID1 = UBound(PCS, 3)
                                        End If
                                    Case 2
                                        If UBound(PC, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then

                                            ID1 = DataCountTable(CurrentRow, ColumnIndex2)
                                        Else
                                            ID1 = UBound(PC, 3)
                                        End If
                                        If UBound(PCS, 3) > ID1 Then
                                            ID1 = UBound(PCS, 3)
                                        End If
                                End Select
                                ReDim HqValues(ColumnIndex, 2, IORSU(CurrentRow, ColumnIndex2) + 3, HqCsuTable(CurrentRow, ColumnIndex2) + 1)
                                ' ID6 is IORSU, or the larger of IORSU and the first IORSUMASU
                                ' entry when ITOSHI is 2. For any other ITOSHI it keeps its value
                                ' from the previous facility, or 0 on the first.
                                Select Case ITOSHI(CurrentRow, ColumnIndex2)
                                    Case 1
                                        ID6 = IORSU(CurrentRow, ColumnIndex2)
                                    Case 2
                                        If IORSUMASU(CurrentRow, ColumnIndex2, 1) > IORSU(CurrentRow, ColumnIndex2) Then
                                            ID6 = IORSUMASU(CurrentRow, ColumnIndex2, 1)
                                        Else
                                            ID6 = IORSU(CurrentRow, ColumnIndex2)
                                        End If
                                End Select
                                ' Re-creating these arrays without Preserve zeroes them, so no
                                ' values from the previous facility remain when FilewinputDmy
                                ' runs.
                                ReDim PoXValues(ID6 + 5, ID1 + ID5, ColumnIndex)
                                ReDim PvsValues(ColumnIndex, HqCsuTable(CurrentRow, ColumnIndex2) + 1)
                                ReDim PmhValues(ColumnIndex, HqCsuTable(CurrentRow, ColumnIndex2) + 1)
                                ReDim PhValues(ID1 + ID5, ColumnIndex)
                                ReDim PgValues(ID1 + ID5, ColumnIndex)
                                ReDim PvValues(ID1 + ID5, ColumnIndex)
                                FilewinputDmy()
                                SelectedHeightIndex = 0
                                ' SelectedHeightIndex is the first index whose FlowHorizontal
                                ' equals the sample at position HvCountOld, falling back to
                                ' HvCount. With HvCount 5, a match at 3 gives 3 and no match gives
                                ' 5; with HvCount 0 the loop is empty and the fallback gives 0.
                                For HKMADI1 As Integer = 1 To HvCount(CurrentRow, ColumnIndex2)

                                    If FlowHorizontal(CurrentRow, ColumnIndex2, HKMADI1) = FlowHorizontalSample(CurrentRow, ColumnIndex2, HvCountOld(CurrentRow, ColumnIndex2)) Then
                                        SelectedHeightIndex = HKMADI1
                                        Exit For
                                    End If

                                Next

                                If (SelectedHeightIndex = 0) Then
                                    SelectedHeightIndex = HvCount(CurrentRow, ColumnIndex2)
                                End If
                                ' When Iexit is 1 no pages are emitted and only IndexMain is
                                ' chosen: 5 when ISIN is 1, 2 or 5 or MJ2 is 1, and 4 otherwise.
                                ' The same rule is used before the flood graph below.
                                If Iexit = 1 Then
                                    If ISIN(CurrentRow, ColumnIndex2) = 1 Or ISIN(CurrentRow, ColumnIndex2) = 2 Or ISIN(CurrentRow, ColumnIndex2) = 5 Or MJ2(CurrentRow, ColumnIndex2) = 1 Then
                                        IndexMain = 5
                                    Else
                                        IndexMain = 4
                                    End If
                                Else '---heddaa-------------------------------------------------------------
                                    ' A KAI 2 facility with no cases (IORIF 0) saves pages 5 to 8
                                    ' in ISTAB and sets their flags to 2, so the "= 1" tests skip
                                    ' them. Page 6 is exempt when IUSUISINTO is 2 and QphTable is
                                    ' 9, because its test below can then pass without cases. Other
                                    ' facilities copy ISTAB back first, so flags switched off for
                                    ' an earlier facility do not carry over.
                                    If (KAI = 2) And (IORIF(CurrentRow, ColumnIndex2) = 0) Then
                                        For KAM1 As Integer = 5 To 8
                                            If KAM1 = 6 And IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                                            Else
                                                ISTAB(KAM1) = StartIndex(KAM1)
                                            End If
                                        Next
                                        For KAM1 As Integer = 5 To 8
                                            If KAM1 = 6 And IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                                            Else
                                                StartIndex(KAM1) = 2
                                            End If
                                        Next
                                    Else
                                        For KAM1 As Integer = 5 To 8
                                            StartIndex(KAM1) = ISTAB(KAM1)
                                        Next
                                    End If
                                    ' ISTAL must be 1 for any page of this facility to print.
                                    If ISTAL = 1 Then

                                        For ICT = 1 To IORDMY
                                            ' ICASEA1 1 prints every case and ICASEA1 2 prints
                                            ' only the case numbered PatternFactor. Any other
                                            ' value prints no case pages, though the graph pages
                                            ' after the loop still run.
                                            If ICASEA1 = 1 Or (ICASEA1 = 2 And ICT = PatternFactor(CurrentRow, ColumnIndex2)) Then

                                                ' ILASTP is the highest page index from 10 down to 1
                                                ' whose flag is 1, or 0 when none is set.
                                                ILASTP = 0
                                                For ILPI As Integer = 10 To 1 Step -1
                                                    If StartIndex(ILPI) = 1 Then
                                                        ILASTP = ILPI
                                                        Exit For
                                                    End If
                                                Next
                                                ' DataCount is the number of steps printed for this
                                                ' case. KAI 1 or StorageType 1 takes IDECOSU for the
                                                ' case, or 1 for QphTable 13. Otherwise DataCount
                                                ' comes from RikValue or KARA1 divided by
                                                ' TtpchValue, and when TtpchValue is not positive it
                                                ' keeps its previous value.
                                                If KAI = 1 Or StorageType(CurrentRow, ColumnIndex2) = 1 Then
                                                    If QphTable(CurrentRow, ColumnIndex2) = 13 Then
                                                        DataCount = 1
                                                    Else
                                                        DataCount = IDECOSU(CurrentRow, ColumnIndex2, ICT)
                                                    End If
                                                Else
                                                    ' Only the PatternFactor case uses RikValue; the
                                                    ' other cases use their own KARA1 entry and also
                                                    ' need a positive IDECOSU.
                                                    If ICT = PatternFactor(CurrentRow, ColumnIndex2) Then
                                                        If TtpchValue > 0 Then
                                                            ' The test is whether at step IDECOSU PC and the
                                                            ' PoXValues row IORSU+2 are zero while PvValues and
                                                            ' PhValues are non-zero and equal to the step
                                                            ' before. AndAlso keeps IDECOSU-1 from being read
                                                            ' when IDECOSU is 0 or less.
                                                            If IDECOSU(CurrentRow, ColumnIndex2, ICT) > 0 AndAlso (PC(CurrentRow, ColumnIndex2, IDECOSU(CurrentRow, ColumnIndex2, ICT)) = 0 And PoXValues(IORSU(CurrentRow, ColumnIndex2) + 2, IDECOSU(CurrentRow, ColumnIndex2, ICT), ICT) = 0 And PvValues(IDECOSU(CurrentRow, ColumnIndex2, ICT), ICT) <> 0 And PvValues(IDECOSU(CurrentRow, ColumnIndex2, ICT), ICT) = PvValues(IDECOSU(CurrentRow, ColumnIndex2, ICT) - 1, ICT) And PhValues(IDECOSU(CurrentRow, ColumnIndex2, ICT), ICT) <> 0 And PhValues(IDECOSU(CurrentRow, ColumnIndex2, ICT), ICT) = PhValues(IDECOSU(CurrentRow, ColumnIndex2, ICT) - 1, ICT)) Then
                                                                If ISUIHOTABLE = 1 Then
                                                                    ' Int(x + 1.5) is x rounded half up plus one, and
                                                                    ' Int(x + 0.9) rounds up any fraction of 0.1 or
                                                                    ' more. RikValue 95 over TtpchValue 10 gives 11 and
                                                                    ' 10 respectively.
                                                                    DataCount = Int(RikValue(CurrentRow, ColumnIndex2) / TtpchValue + 1.5)
                                                                Else
                                                                    DataCount = Int(RikValue(CurrentRow, ColumnIndex2) / TtpchValue + 0.9)
                                                                End If
                                                            Else
                                                                DataCount = Int(RikValue(CurrentRow, ColumnIndex2) / TtpchValue + 1.5)

                                                            End If
                                                        End If
                                                    Else
                                                        If TtpchValue > 0 And IDECOSU(CurrentRow, ColumnIndex2, ICT) > 0 Then
                                                            If PC(CurrentRow, ColumnIndex2, IDECOSU(CurrentRow, ColumnIndex2, ICT)) = 0 And PoXValues(IORSU(CurrentRow, ColumnIndex2) + 2, IDECOSU(CurrentRow, ColumnIndex2, ICT), ICT) = 0 And PvValues(IDECOSU(CurrentRow, ColumnIndex2, ICT), ICT) <> 0 And PvValues(IDECOSU(CurrentRow, ColumnIndex2, ICT), ICT) = PvValues(IDECOSU(CurrentRow, ColumnIndex2, ICT) - 1, ICT) And PhValues(IDECOSU(CurrentRow, ColumnIndex2, ICT), ICT) <> 0 And PhValues(IDECOSU(CurrentRow, ColumnIndex2, ICT), ICT) = PhValues(IDECOSU(CurrentRow, ColumnIndex2, ICT) - 1, ICT) Then
                                                                ' The same rounding pair applies to KARA1. 42/10
                                                                ' gives 5 either way, while 47/10 gives 5 with the
                                                                ' +0.9 form used for a flat last step and 6 with the
                                                                ' +1.5 form.
                                                                DataCount = Int(KARA1(CurrentRow, ColumnIndex2, ICT) / TtpchValue + 0.9)
                                                            Else
                                                                DataCount = Int(KARA1(CurrentRow, ColumnIndex2, ICT) / TtpchValue + 1.5)
                                                            End If

                                                        End If

                                                    End If
                                                End If
                                                ' ID8 is DataCount in time units; both are capped by
                                                ' DataCountTable. DataCount 12 with DataCountTable
                                                ' 10 and TtpchValue 5 gives DataCount 10 and ID8 50.
                                                ID8 = DataCount * TtpchValue
                                                If DataCount > DataCountTable(CurrentRow, ColumnIndex2) Then
                                                    DataCount = DataCountTable(CurrentRow, ColumnIndex2)
                                                    ID8 = DataCountTable(CurrentRow, ColumnIndex2) * TtpchValue
                                                End If
                                                ' ID66 takes ID8 when it is not positive or larger,
                                                ' so across cases it holds the smaller positive end:
                                                ' ID8 60 then 45 leaves ID66 at 45.
                                                If ID66 <= 0 Or ID66 > ID8 Then
                                                    ID66 = ID8
                                                End If
                                                ' IDSTPHYJ and IDSTPINJ sit one TtpchValue before
                                                ' ID8 and ID66.
                                                IDSTPHYJ = ID8 - TtpchValue
                                                IDSTPINJ = ID66 - TtpchValue

                                                ' Pages 1 to 4 print once per facility: with the
                                                ' first case, or with the one selected case when
                                                ' ICASEA1 is 2.
                                                If ICT = 1 Or ICASEA1 = 2 Then
                                                    ' The cover page does not advance IPG, while the
                                                    ' pages after it do; ICHC8 is reset to 0 after most
                                                    ' page calls.
                                                    If StartIndex(1) = 1 Then

                                                        Call PGHyosi1(Pict1, KAI)
                                                        ICHC8 = 0
                                                    End If
                                                    ' Each page slot adds one tick whether or not it
                                                    ' prints. The denominator assumes ten ticks per
                                                    ' facility and case. For example, J 2, TickCount 3
                                                    ' and IORDMY 1 give 60 ticks, so w = 6 shows 10%.
                                                    ' The ticks can outrun this estimate, so the value is
                                                    ' capped at Maximum.
                                                    w = w + 1
                                                    Progres.Value = Math.Min(Progres.Maximum, w / (J * TickCount * IORDMY * 10) * 100)

                                                    ' For KAI 1, SideWeirReport.B2Joken is inserted
                                                    ' between the two parts of the condition page.
                                                    If StartIndex(2) = 1 Then
                                                        IPG += 1
                                                        Call PGJoken21(Pict1, KAI)
                                                        If KAI = 1 Then
                                                            Call SideWeirReport.B2Joken(Pict1)
                                                        End If
                                                        Call PGJoken22(Pict1)
                                                        ICHC8 = 0
                                                    End If
                                                    w = w + 1
                                                    Progres.Value = Math.Min(Progres.Maximum, w / (J * TickCount * IORDMY * 10) * 100)
                                                    ' KAI 1 prints the side-weir summary and then its
                                                    ' maximum water levels, with SideWeirReport.ILIN set
                                                    ' to 36 between the two calls. KAI 2 prints the
                                                    ' general maximum value table instead.
                                                    If StartIndex(3) = 1 Then
                                                        IPG += 1
                                                        If KAI = 1 Then
                                                            Call SideWeirReport.PrintResultSummary(Pict1)
                                                            SideWeirReport.ILIN = 36
                                                            Call SideWeirReport.PrintMaxWaterLevels(Pict1)
                                                        Else
                                                            Call PrintMaxValueTable(Pict1)
                                                        End If

                                                        ICHC8 = 0
                                                    End If
                                                    w = w + 1
                                                    Progres.Value = Math.Min(Progres.Maximum, w / (J * TickCount * IORDMY * 10) * 100)
                                                    ' The runoff page needs CalcMethod 1 under KAI 1;
                                                    ' under KAI 2 it prints unconditionally. KAI 2 then
                                                    ' adds the river runoff report under the IKASEN,
                                                    ' IKASENAM and KASENKOUUSIKI chain used for
                                                    ' CellKinds; KASENKOUUSIKI 1 also needs
                                                    ' TransverseValues above CalcTimeStep.
                                                    If (StartIndex(4) = 1) Then
                                                        If KAI = 1 Then
                                                            If (CalcMethod(CurrentRow, ColumnIndex2) = 1) Then
                                                                IPG += 1
                                                                Call PrintRunoff(Pict1)
                                                            End If
                                                        Else
                                                            IPG += 1
                                                            Call PrintRunoff(Pict1)
                                                            If IKASENSUII = 1 Then
                                                                If IKASEN(CurrentRow, ColumnIndex2) = 1 Then
                                                                    If IKASENAM(CurrentRow, ColumnIndex2) = 1 Then
                                                                        If KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 2 Then
                                                                            IPG += 1
                                                                            Call PrintRiverRunoffReport(Pict1)
                                                                        End If
                                                                        If (KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 1) Then
                                                                            If (TransverseValues(CurrentRow, ColumnIndex2) > CalcTimeStep) Then
                                                                                IPG += 1
                                                                                Call PrintRiverRunoffReport(Pict1)
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                        ICHC8 = 0
                                                    End If
                                                    w = w + 1
                                                    Progres.Value = Math.Min(Progres.Maximum, w / (J * TickCount * IORDMY * 10) * 100)
                                                End If
                                                ' Page 5 and its progress tick are skipped entirely
                                                ' unless ISUIHOTABLE is 2, so other settings advance
                                                ' the bar one tick less per case.
                                                If ISUIHOTABLE = 2 Then
                                                    If (StartIndex(5) = 1) Then
                                                        ' And binds tighter than Or, so the first group
                                                        ' reads (KAI 1 with StorageType 1) or KAI 2. The
                                                        ' case must also exist (IORIF non-zero) and have
                                                        ' ISTCA 1.
                                                        If (KAI = 1 And StorageType(CurrentRow, ColumnIndex2) = 1 Or KAI = 2) AndAlso (IORIF(CurrentRow, ColumnIndex2) <> 0 And ISTCA(CurrentRow, ColumnIndex2, ICT) = 1) Then
                                                            IPG += 1
                                                            Call PrintWaterLevelTable(Pict1)
                                                            ICHC8 = 0
                                                        End If
                                                    End If
                                                    w = w + 1
                                                    Progres.Value = Math.Min(Progres.Maximum, w / (J * TickCount * IORDMY * 10) * 100)
                                                End If

                                                ' KAI 1 prints the side-weir regulation results
                                                ' whenever page 6 is on. KAI 2 needs IUSUISINTO 2
                                                ' with QphTable 9, or an existing case with ISTCA 1,
                                                ' and ITOSHI then picks the standard or ToshiGata
                                                ' layout.
                                                If (StartIndex(6) = 1) Then
                                                    If KAI = 1 Then
                                                        IPG += 1
                                                        Call SideWeirReport.PrintRegulationResults(Pict1)
                                                        ICHC8 = 0
                                                    ElseIf (IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9) Or (IORIF(CurrentRow, ColumnIndex2) <> 0 And ISTCA(CurrentRow, ColumnIndex2, ICT) = 1) Then
                                                        IPG += 1
                                                        Select Case ITOSHI(CurrentRow, ColumnIndex2)
                                                            Case 1
                                                                PrintRegulationResults(Pict1)
                                                            Case 2
                                                                PGkkekka6ToshiGata(Pict1)
                                                        End Select
                                                        ICHC8 = 0
                                                    End If
                                                End If
                                                w = w + 1
                                                Progres.Value = Math.Min(Progres.Maximum, w / (J * TickCount * IORDMY * 10) * 100)
                                                ' KAI 1 prints the side-weir water level history.
                                                ' For StorageType 1 with an existing ISTCA 1 case it
                                                ' adds the outflow report as a second page; KAI 2
                                                ' prints the outflow page in the layout ITOSHI
                                                ' selects.
                                                If StartIndex(7) = 1 Then
                                                    If KAI = 1 Then
                                                        IPG += 1
                                                        Call SideWeirReport.PrintWaterLevelHistory(Pict1)
                                                        ICHC8 = 0

                                                        If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                                                            If (IORIF(CurrentRow, ColumnIndex2) <> 0 And ISTCA(CurrentRow, ColumnIndex2, ICT) = 1) Then
                                                                IPG += 1
                                                                Call PrintOutflowReport(Pict1)
                                                                ICHC8 = 0
                                                            End If
                                                        End If
                                                    ElseIf (IORIF(CurrentRow, ColumnIndex2) <> 0 And ISTCA(CurrentRow, ColumnIndex2, ICT) = 1) Then
                                                        IPG += 1
                                                        Select Case ITOSHI(CurrentRow, ColumnIndex2)
                                                            Case 1
                                                                Call PrintOutflowReport(Pict1)
                                                            Case 2
                                                                Call PGkkekka7ToshiGata(Pict1)
                                                        End Select
                                                        ICHC8 = 0
                                                    End If
                                                End If
                                                w = w + 1
                                                Progres.Value = Math.Min(Progres.Maximum, w / (J * TickCount * IORDMY * 10) * 100)
                                            End If
                                        Next ICT
                                        ' Pages 8 to 10 run once per facility after the case loop,
                                        ' and QphTable 13 skips them along with their three ticks.
                                        If QphTable(CurrentRow, ColumnIndex2) <> 13 Then
                                            If StartIndex(8) = 1 Then
                                                If KAI = 1 Then
                                                    Call PrintLevelVolumeGraph(Pict1, 0, 0)
                                                    ICHC8 = 0
                                                ElseIf (IORIF(CurrentRow, ColumnIndex2) <> 0) Then
                                                    ' ICHC8 is reset even when HvCount is 0 and no graph
                                                    ' is drawn.
                                                    If (HvCount(CurrentRow, ColumnIndex2) <> 0) Then
                                                        Call PrintLevelVolumeGraph(Pict1, 0, 0)
                                                    End If
                                                    ICHC8 = 0
                                                End If
                                            End If
                                            w = w + 1
                                            Progres.Value = Math.Min(Progres.Maximum, w / (J * TickCount * IORDMY * 10) * 100)
                                            ' IndexMain is chosen just before DrawFloodGraph. KAI
                                            ' 1 uses 7 for StorageType 1 and 6 otherwise; KAI 2
                                            ' uses the ISIN/MJ2 rule from the Iexit branch.
                                            If StartIndex(9) = 1 Then
                                                If KAI = 1 Then
                                                    If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                                                        IndexMain = 7
                                                    Else
                                                        IndexMain = 6
                                                    End If
                                                Else
                                                    If ISIN(CurrentRow, ColumnIndex2) = 1 Or ISIN(CurrentRow, ColumnIndex2) = 2 Or ISIN(CurrentRow, ColumnIndex2) = 5 Or MJ2(CurrentRow, ColumnIndex2) = 1 Then
                                                        IndexMain = 5
                                                    Else
                                                        IndexMain = 4
                                                    End If
                                                End If
                                                Call DrawFloodGraph(Pict1, 0)
                                            End If
                                            w = w + 1
                                            Progres.Value = Math.Min(Progres.Maximum, w / (J * TickCount * IORDMY * 10) * 100)
                                            ' Page 10 calls graphhoP the same way for both KAI
                                            ' values.
                                            If (StartIndex(10) = 1) Then

                                                If KAI = 1 Then
                                                    Call graphhoP(Pict1)
                                                Else
                                                    Call graphhoP(Pict1)
                                                End If
                                            End If
                                            w = w + 1
                                            Progres.Value = Math.Min(Progres.Maximum, w / (J * TickCount * IORDMY * 10) * 100)

                                        End If
                                    End If

                                    '----------------------------------------------------------------------
                                    If (KAI = 2) And (IORIF(CurrentRow, ColumnIndex2) = 0) Then
                                        ' Puts back the page 5 to 8 flags switched off for this
                                        ' caseless facility before the next one, with the same
                                        ' page 6 exemption.
                                        For KAM2 As Integer = 5 To 8
                                            If KAM2 = 6 And IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                                            Else
                                                StartIndex(KAM2) = ISTAB(KAM2)
                                            End If
                                        Next KAM2
                                    End If
                                End If
                            End If
                        End If
                    Next MarkerCount
                Next

                ' Restores the row and column cursors saved before the facility loops, so later
                ' code sees the caller's own selection again.
                CurrentRow = dim1
                ColumnIndex2 = dim2
            '2
            Case 2
                ' IdimN reaches this menu as 0 from the reset at the top, so the caps to 41 and 26
                ' leave it unchanged. The result is the larger of 21 and Igyosu: Igyosu 15 gives
                ' 21, Igyosu 30 gives 30.
                If (IyoshiTY = 1) Then
                    If (IdimN > 41) Then
                        IdimN = 41
                    End If
                Else
                    If (IdimN > 26) Then
                        IdimN = 26
                    End If
                End If

                If (IdimN < 21) Then
                    IdimN = 21
                End If
                If (IdimN < Igyosu) Then
                    IdimN = Igyosu
                End If
                ReDim Naiyo(1 + IdimN, 20)
                ' KanShizuokaCount 1 prints a dedicated cover and pond calculation. Otherwise
                ' PKHyoshi1 prints the cover and SICSIN picks the body: SICSIN 3 defers to
                ' SICSIN2, and SICSIN 4 adds the combined reduction page when SVC1 or SQCSS is
                ' non-zero. A SICSIN outside 1 to 5 leaves only the cover.
                If KanShizuokaCount = 1 Then
                    PrintShizuokaFloodCalcCover(Pict1)
                    PrintPondCalculation(Pict1)
                Else '静岡方式以外
                    Call PKHyoshi1(Pict1)
                    Select Case SICSIN
                        Case 1
                            Call PKchotandoku2(Pict1)
                        Case 2
                            Call PKsintandoku3(Pict1)
                        Case 3
                            Select Case SICSIN2
                                Case 1
                                    Call PKchotandoku2(Pict1)
                                Case 2
                                    Call PKtotal5(Pict1)
                            End Select
                        Case 4
                            Call PKchotandoku2(Pict1)
                            If SVC1 <> 0 Or SQCSS <> 0 Then
                                Call PrintCombinedFacilityReduction(Pict1)
                            End If
                        Case 5
                            Call PKchotandoku2(Pict1)
                    End Select
                End If
                '3
            Case 3
                ' Menu 3 uses a fixed 54-row Naiyo regardless of IdimN. TIKAN 1 to 5 selects one
                ' of five print routines, and other TIKAN values print nothing.
                ReDim Naiyo(54, 20)
                Select Case TIKAN
                    Case 1
                        Call PTtoryuprint(Pict1)
                    Case 2
                        Call PTkrabenprint(Pict1)
                    Case 3
                        Call PTrucihaprint(Pict1)
                    Case 4
                        Call PTdokenprint(Pict1)
                    Case 5
                        Call PTkadoyaprint(Pict1)
                End Select

            Case 4
                ' Menu 4 calls its routine without re-creating Naiyo.
                Call POorfisprint(Pict1)

            Case 5
                ' PlanMethod 1 sizes IdimN as PINEN plus 5, so PINEN 20 gives 25 and 26 Naiyo
                ' rows; PlanMethod 2 fixes it at 10. No 21-row floor applies here.
                Select Case PlanMethod
                    Case 1
                        IdimN = PINEN + 5
                        ReDim Naiyo(1 + IdimN, 20)
                        Call PtaisaKprint(Pict1)

                    Case 2
                        IdimN = 10
                        ReDim Naiyo(1 + IdimN, 20)
                        Call PtaisaJprint(Pict1)
                End Select

            Case 6
                ' Same sizing as menu 2, giving the larger of 21 and Igyosu.
                If (IyoshiTY = 1) Then
                    If (IdimN > 41) Then
                        IdimN = 41
                    End If
                Else
                    If (IdimN > 26) Then
                        IdimN = 26
                    End If
                End If

                If (IdimN < 21) Then
                    IdimN = 21
                End If
                If (IdimN < Igyosu) Then
                    IdimN = Igyosu
                End If
                ReDim Naiyo(1 + IdimN, 20)
                ' IMENU2 1 picks PIkyodo1print; any other value falls through to PIkyodo2print.
                If (IMENU2 = 1) Then
                    Call PIkyodo1print(Pict1)
                Else
                    Call PIkyodo2print(Pict1)

                End If
            Case 7
                ' Same sizing as menu 2, giving the larger of 21 and Igyosu.
                If (IyoshiTY = 1) Then
                    If (IdimN > 41) Then
                        IdimN = 41
                    End If
                Else
                    If (IdimN > 26) Then
                        IdimN = 26
                    End If
                End If

                If (IdimN < 21) Then
                    IdimN = 21
                End If
                If (IdimN < Igyosu) Then
                    IdimN = Igyosu
                End If
                ReDim Naiyo(1 + IdimN, 20)
                Call PSsintoprint(Pict1)

            Case 8
                ' Menus 8 and 13 share this sizing and both print through PHbakiprint.
                If (IyoshiTY = 1) Then
                    If (IdimN > 41) Then
                        IdimN = 41
                    End If
                Else
                    If (IdimN > 26) Then
                        IdimN = 26
                    End If
                End If

                If (IdimN < 21) Then
                    IdimN = 21
                End If
                If (IdimN < Igyosu) Then
                    IdimN = Igyosu
                End If
                ReDim Naiyo(1 + IdimN, 20)

                Call PHbakiprint(Pict1)
            Case 9
                ' ILASTP is the highest ISTR index from 9 down to 1 set to 1, or 0 if none; IPG
                ' restarts for this report.
                ILASTP = 0
                For ILPI As Integer = 9 To 1 Step -1
                    If ISTR(ILPI) = 1 Then
                        ILASTP = ILPI
                        Exit For
                    End If
                Next
                IPG = 0


                If IyoshiTY = 1 Then
                    If (IdimN > 41) Then
                        IdimN = 41
                    End If
                Else
                    If (IdimN > 26) Then
                        IdimN = 26
                    End If
                End If

                If (IdimN < 21) Then
                    IdimN = 21
                End If
                ' The floor here is twice Igyosu: Igyosu 15 gives 30 for IdimN and 31 Naiyo rows.
                If IdimN < Igyosu * 2 Then
                    IdimN = Igyosu * 2
                End If
                ReDim Naiyo(1 + IdimN, 20)

                ' The summary page does not advance IPG, while ISTR 2 to 4 each add one page when
                ' set.
                If ISTR(1) = 1 Then

                    Call PrintRainfallSummary(Pict1)
                End If
                If ISTR(2) = 1 Then
                    IPG += 1
                    Call PrintAnnualMaxHourlyRawData(Pict1)

                End If
                If ISTR(3) = 1 Then
                    IPG += 1
                    Call PrintAnnualMaxHourlySortedData(Pict1)
                End If
                If ISTR(4) = 1 Then
                    IPG += 1
                    Call PrintThomasHazenExceedanceTable(Pict1)
                End If
                If ISTR(5) = 1 Then
                    IPG += 1

                End If
                ' DrawProbabilityTable runs regardless of the ISTR flags.
                Call DrawProbabilityTable(Pict1)

                ' Pages 7 to 9 need IKEIN of 2 or more in addition to their ISTR flags.
                If IKEIN >= 2 Then
                    If ISTR(7) = 1 Then
                        IPG += 1
                        Call DrawRainfallIntensityPage(Pict1)
                    End If
                    If ISTR(8) = 1 Then
                        IPG += 1
                        Call DrawIntensityFormulaList(Pict1)
                    End If
                    If ISTR(9) = 1 Then
                        IPG += 1
                        ' Pict2 is passed in all three label positions.
                        Call RitKyodosikigraph(Pict1, Pict2, Pict2, Pict2)
                    End If
                End If

            Case 10
                ' Same sizing as menu 2; the report itself is produced by
                ' SideWeirReport.Futoprint.
                If (IyoshiTY = 1) Then
                    If (IdimN > 41) Then
                        IdimN = 41
                    End If
                Else
                    If (IdimN > 26) Then
                        IdimN = 26
                    End If
                End If

                If (IdimN < 21) Then
                    IdimN = 21
                End If
                If (IdimN < Igyosu) Then
                    IdimN = Igyosu
                End If
                ReDim Naiyo(1 + IdimN, 20)
                Call SideWeirReport.Futoprint(Pict1)

            Case 11
                ' Same sizing as menu 2, giving the larger of 21 and Igyosu.
                If (IyoshiTY = 1) Then
                    If (IdimN > 41) Then
                        IdimN = 41
                    End If
                Else
                    If (IdimN > 26) Then
                        IdimN = 26
                    End If
                End If

                If (IdimN < 21) Then
                    IdimN = 21
                End If
                If (IdimN < Igyosu) Then
                    IdimN = Igyosu
                End If
                ReDim Naiyo(1 + IdimN, 20)
                Call UsuiKanbnprint(Pict1)
            Case 12
                ' Same sizing as menu 2, giving the larger of 21 and Igyosu.
                If (IyoshiTY = 1) Then
                    If (IdimN > 41) Then
                        IdimN = 41
                    End If
                Else
                    If (IdimN > 26) Then
                        IdimN = 26
                    End If
                End If

                If (IdimN < 21) Then
                    IdimN = 21
                End If
                If (IdimN < Igyosu) Then
                    IdimN = Igyosu
                End If
                ReDim Naiyo(1 + IdimN, 20)
                Call UsuiTaniprint(Pict1)


            Case 13
                ' Same sizing and print routine as menu 8.
                If (IyoshiTY = 1) Then
                    If (IdimN > 41) Then
                        IdimN = 41
                    End If
                Else
                    If (IdimN > 26) Then
                        IdimN = 26
                    End If
                End If

                If (IdimN < 21) Then
                    IdimN = 21
                End If
                If (IdimN < Igyosu) Then
                    IdimN = Igyosu
                End If
                ReDim Naiyo(1 + IdimN, 20)
                Call PHbakiprint(Pict1)
        End Select
    End Sub
End Module
End Namespace
