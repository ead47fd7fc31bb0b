' Builds the river section of the runoff report: formula header labels, a base hydrograph table
' per pond cell, then a time, rainfall, intensity and runoff table per cell. The code shares
' module-level state rather than passing values: CurrentRow and ColumnIndex2 pick the cell whose
' arrays are read, Naiyo is the text grid that DrawTable prints, CurrentValue counts printed lines
' from the page top, and IPTR counts rows buffered for the current table block.
' PrintRiverRunoffReport drives the section, and Sub1_PGRyunyu4KSN fills and flushes table blocks.
' Blocks are laid side by side across a page before a new page is started.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Fills header rows 2 to 5 of Naiyo with the column captions and formula text for the current
    ''' cell. IKASENSUIIDMY = 1 allows a seventh river-discharge column.
    ''' </summary>
    Public Sub WriteFormulaHeaders(ByRef IKASENSUIIDMY As Integer)

        ' When IRYUSAPORO is 0, column 6 shows discharge Q; any other value shows rainfall depth R
        ' in mm.
        If IRYUSAPORO = 0 Then
            Naiyo(2, 1) = "     "
            Naiyo(2, 2) = "        "
            Naiyo(2, 3) = "      a     "
            Naiyo(2, 4) = "          "
            Naiyo(2, 5) = "           "
            Naiyo(3, 1) = "n"
            Naiyo(3, 2) = "t=n･Δt"
            Naiyo(3, 3) = "r=        "
            Naiyo(3, 4) = "n･r"
            Naiyo(3, 5) = "In=n･rn"
            ' When usui/sinto mode 2, QphTable 9 and SINTOMODEL 1 all hold, column 6 shows
            ' rainfall instead of Q. Its unit is built from RPCH and TT, so RPCH 10 gives "(mm/10"
            ' followed by TT and ")".
            If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 And SINTOMODEL(CurrentRow, ColumnIndex2) = 1 Then
                Naiyo(2, 6) = "          "
                Naiyo(3, 6) = "  降雨量  "
                Naiyo(4, 6) = ""
                Naiyo(5, 6) = "(mm/" & format2(RPCH(CurrentRow, ColumnIndex2), "##0") & TT(CurrentRow, ColumnIndex2) & ")"
            Else
                Naiyo(2, 6) = "   1        "
                Naiyo(3, 6) = "Q=     f･In･A "
            End If
            ' This is the exact negation of the rainfall test above, so the Q captions below are
            ' written only when column 6 holds Q.
            If IUSUISINTO <> 2 Or (QphTable(CurrentRow, ColumnIndex2) <> 9 Or SINTOMODEL(CurrentRow, ColumnIndex2) <> 1) Then
                If IKASENSUIIDMY = 1 Then
                    ' The Qr column is suppressed when KASENKOUUSIKI is 1 and TransverseValues
                    ' exceeds the calculation step. This matches the test that
                    ' PrintRiverRunoffReport uses to raise its flag to 2.
                    If Not (KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 1 And TransverseValues(CurrentRow, ColumnIndex2) > CalcTimeStep) Then
                        Naiyo(2, 7) = "    1        "
                        Naiyo(3, 7) = "Qr=     fr･In･Ar "
                        Naiyo(4, 7) = "360    "
                    End If
                End If
            End If

            ' Shows the intensity formula form chosen by IkkSikiCount. A value outside 0 to 2
            ' leaves the cell as it was.
            Select Case IkkSikiCount
                Case 0
                    Naiyo(4, 3) = "   t**n/m+b"
                Case 1
                    Naiyo(4, 3) = "    (t+b)**n/m"
                Case 2
                    Naiyo(4, 3) = "    (√t+b)**n/m"
            End Select
            Naiyo(4, 5) = "-(n-1)･rn-1"
            Naiyo(5, 5) = "(mm/hr)"
            If IUSUISINTO <> 2 Or (QphTable(CurrentRow, ColumnIndex2) <> 9 Or SINTOMODEL(CurrentRow, ColumnIndex2) <> 1) Then
                Naiyo(4, 6) = "360    "
                Naiyo(5, 6) = "(m3/s)"
            End If
            Naiyo(5, 2) = "(分)"
            Naiyo(5, 3) = "(mm/hr)"
            If IUSUISINTO <> 2 Or (QphTable(CurrentRow, ColumnIndex2) <> 9 Or SINTOMODEL(CurrentRow, ColumnIndex2) <> 1) Then
                If IKASENSUIIDMY = 1 Then
                    If Not (KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 1 And TransverseValues(CurrentRow, ColumnIndex2) > CalcTimeStep) Then
                        ' This overwrites the "(m3/s)" unit written just above, so the two
                        ' discharge columns are labelled pond and river.
                        Naiyo(5, 6) = "池(m3/s)"
                        Naiyo(5, 7) = "河川(m3/s)"
                    End If
                End If
            End If

        Else
            Naiyo(2, 1) = "     "
            Naiyo(2, 2) = "        "
            Naiyo(2, 3) = "      a     "
            Naiyo(2, 4) = "          "
            Naiyo(2, 5) = "           "
            Naiyo(3, 1) = "n"
            Naiyo(3, 2) = "t=n･Δt"
            Naiyo(3, 3) = "r=        "
            Naiyo(3, 4) = "n･r"
            Naiyo(3, 5) = "In=n･rn"
            ' Same rainfall-column test as the IRYUSAPORO = 0 branch; here the alternative is the
            ' rainfall-depth column R.
            If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 And SINTOMODEL(CurrentRow, ColumnIndex2) = 1 Then
                Naiyo(2, 6) = "          "
                Naiyo(3, 6) = "  降雨量  "
                Naiyo(4, 6) = ""
                Naiyo(5, 6) = "(mm/" & format2(RPCH(CurrentRow, ColumnIndex2), "##0") & TT(CurrentRow, ColumnIndex2) & ")"
            Else
                Naiyo(2, 6) = "            "
                Naiyo(3, 6) = "R=In･(Δt/60)"
            End If
            Select Case IkkSikiCount
                Case 0
                    Naiyo(4, 3) = "   t**n/m+b"
                Case 1
                    Naiyo(4, 3) = "    (t+b)**n/m"
                Case 2
                    Naiyo(4, 3) = "    (√t+b)**n/m"
            End Select
            Naiyo(4, 5) = "-(n-1)･rn-1"
            Naiyo(5, 5) = "(mm/hr)"
            ' The "(mm)" unit goes in only when column 6 holds R, so the rainfall unit set above
            ' is kept.
            If IUSUISINTO <> 2 Or (QphTable(CurrentRow, ColumnIndex2) <> 9 Or SINTOMODEL(CurrentRow, ColumnIndex2) <> 1) Then
                Naiyo(5, 6) = "(mm)"
            End If
            Naiyo(5, 2) = "(分)"
            Naiyo(5, 3) = "(mm/hr)"
        End If
    End Sub

    ''' <summary>
    ''' Prints the whole river section for the selected cell. In a multi-stage layout it prints it
    ''' for every qualifying cell up to the current row. The module-level cell indices are restored
    ''' before each phase ends.
    ''' </summary>
    Public Sub PrintRiverRunoffReport(ByVal Pict As System.Windows.Forms.Control)
        Dim IJISEKID As Single
        Dim RDY5 As Double
        Dim MR As Single
        Dim IMR24 As Integer
        Dim IDMY As Integer
        Dim RDY1 As Double
        Dim RDY2 As Double
        Dim RDY3 As Double
        Dim RDY4 As Double
        Dim IPH As Integer
        Dim IDNOFT As Long
        Dim IDMYK As Integer
        Dim RDY5K As Double
        Dim MRK As Single
        Dim RDY1K As Double
        Dim RDY2K As Double
        Dim RDY3K As Double
        Dim RDY4K As Single
        Dim IKASENSUIIDMY As Integer

        ' Works out the flag passed to Sub2_PGRyunyu4KSN. For side-weir mode with QphTable 11 or
        ' 12 it is 1 only when CalcMethod is 1, otherwise it stays 0.
        If (SideWeirCalcMode = 1) And ((QphTable(CurrentRow, ColumnIndex2) = 11) Or (QphTable(CurrentRow, ColumnIndex2) = 12)) Then
            If CalcMethod(CurrentRow, ColumnIndex2) = 1 Then
                IKASENSUIIDMY = 1
            End If
        Else
            ' The flag defaults to 1. It becomes 2 only when river calculation is on and the cell
            ' has river inflow and river amount set. KASENKOUUSIKI must also be 2, or 1 with
            ' TransverseValues above the calculation step.
            IKASENSUIIDMY = 1
            If IKASENSUII = 1 Then
                '                Ver1.5.1.0
                If IKASEN(CurrentRow, ColumnIndex2) = 1 And IKASENAM(CurrentRow, ColumnIndex2) = 1 Then
                    If (KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 2) Or _
                       (KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 1 And TransverseValues(CurrentRow, ColumnIndex2) > CalcTimeStep) Then
                        IKASENSUIIDMY = 2
                    End If
                End If

            End If
        End If

        ' For an arbitrary rainfall waveform, the row count is the elapsed minutes over the cell
        ' step plus 2, with CalcCounts as a floor. For example, 120 minutes with a step of 10
        ' gives Int(12 + 2) = 14 rows, raised to 20 if CalcCounts is 20.
        If HakeiIndex(CurrentRow, ColumnIndex2) = 5 Then
            IJISEKID = Int(GetElapsedMinutesKsn() / CalcSteps(CurrentRow, ColumnIndex2) + 2)
            If IJISEKID < CalcCounts(CurrentRow, ColumnIndex2) Then IJISEKID = CalcCounts(CurrentRow, ColumnIndex2)
        End If

        ' CurrentValue is the line counter, and each printed line sits 5 units below the previous
        ' one from PageY1.
        CurrentValue = 0
        ttl = format2(IPG, "0") & ". 河川用の時間・雨量・降雨強度・流出量"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
        CurrentValue = CurrentValue + 2
        ttl = Space(2) & "○河川用の基本ハイドロ及び流量等"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
        CurrentValue = CurrentValue + 1

        ' CurrentRow and ColumnIndex2 are module-level and are reused as loop variables below, so
        ' the selected cell is saved here and restored afterwards.
        Dim IYOKOKSNTMP As Integer
        Dim IMCNTTMP As Integer
        IYOKOKSNTMP = CurrentRow
        IMCNTTMP = ColumnIndex2
        ' And binds tighter than Or. A single-stage layout, or a cell above the last stage, prints
        ' only its own table.
        If MIKEDAN > 1 And CurrentRow < MIKEDAN Or MIKEDAN = 1 Then
            Sub1_PGRyunyu4KSN(IJISEKID, RDY5, MR, IMR24, IDMY, RDY1, RDY2, RDY3, RDY4)          'Ver3.0.0.5
        Else
            ' Otherwise every cell of kind 1 in rows 1 up to the saved row is printed under a
            ' heading of its stage and number. A row equal to MIKEDAN is marked as the final pond.
            For CurrentRow = 1 To IYOKOKSNTMP
                For ColumnIndex2 = 1 To MikeRowCounts(CurrentRow)
                    If CellKinds(CurrentRow, ColumnIndex2) = 1 Then
                        CurrentValue = CurrentValue + 1
                        ttl = Space(4) & Format(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2) & "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
                        If MIKEDAN > 1 And CurrentRow = MIKEDAN Then
                            ttl = ttl & "(最終池)"
                        End If
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
                        Sub1_PGRyunyu4KSN(IJISEKID, RDY5, MR, IMR24, IDMY, RDY1, RDY2, RDY3, RDY4)  'Ver3.0.0.5
                    End If
                Next ColumnIndex2
            Next CurrentRow
        End If
        ' Restores the selected cell that the loops overwrote.
        CurrentRow = IYOKOKSNTMP
        ColumnIndex2 = IMCNTTMP

        ' Sub1_PGRyunyu4KSN ends with a page break, so the second part starts counting lines from
        ' the page top.
        CurrentValue = 0
        ttl = Space(2) & "○河川用の時間・雨量・降雨強度・流出量 "
        ' With IRYUSAPORO = 1 the title also shows tc from TransverseValues as a fraction of an
        ' hour.
        If IRYUSAPORO = 1 Then '河川分をタイトルに追加 by Ver7.1.41(H24.12.25)
            ttl = ttl & "(tc=" & format2(TransverseValues(CurrentRow, ColumnIndex2), "#0") & "/60 時間)"
        End If
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)

        'Ver2.0.2.0(ピーク時間で内挿するダイヤグラムに対応)
        'タイトルの後ろにコメントを追加
        If TPCHP > CalcTimeStep Then
            ' Adds a note when output is thinned to TPCHP-minute intervals while the calculation
            ' runs every CalcTimeStep minutes.
            CurrentValue = CurrentValue + 1
            ttl = Space(4) & "計算は" & format2(CalcTimeStep, JIKOKUS1) & "(分)毎に行っていますが､出力はピーク時間前後を除き" & format2(TPCHP, JIKOKUS3) & "(分)毎に行っています"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
        End If

        'Ver2.0.1.0
        CurrentValue = CurrentValue + 1
        ' The triangle diagram is drawn with a spare line before and after it.
        If IRYUSAPORO = 1 Then
            CurrentValue = CurrentValue + 1
            SankakuSiki(Pict, 8)   'Ver2.0.1.0
            CurrentValue = CurrentValue + 1
        End If

        ' Saves the cell again, because the loop below reuses the same module-level indices.
        IYOKOKSNTMP = CurrentRow
        IMCNTTMP = ColumnIndex2
        If MIKEDAN > 1 And CurrentRow < MIKEDAN Or MIKEDAN = 1 Then
            Sub2_PGRyunyu4KSN(IPH, IDNOFT, IDMYK, IJISEKID, RDY5K, MRK, RDY1K, RDY2K, RDY3K, RDY4K, IKASENSUIIDMY, IYOKOKSNTMP)
        Else
            'Ver7.1.20 2013/04/17
            For CurrentRow = 1 To IYOKOKSNTMP
                For ColumnIndex2 = 1 To MikeRowCounts(CurrentRow)
                    ' This phase also includes cells of kind 2, unlike the base hydrograph loop,
                    ' which takes only kind 1.
                    If CellKinds(CurrentRow, ColumnIndex2) = 1 Or CellKinds(CurrentRow, ColumnIndex2) = 2 Then
                        CurrentValue = CurrentValue + 1
                        ttl = Space(4) & Format(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2) & "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
                        If MIKEDAN > 1 And CurrentRow = MIKEDAN Then
                            ttl = ttl & "(最終池)"
                        End If
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, , 4)
                        Sub2_PGRyunyu4KSN(IPH, IDNOFT, IDMYK, IJISEKID, RDY5K, MRK, RDY1K, RDY2K, RDY3K, RDY4K, IKASENSUIIDMY, IYOKOKSNTMP)
                    End If
                Next ColumnIndex2
            Next CurrentRow
        End If
        ' Restores the cell selected before the second phase.
        CurrentRow = IYOKOKSNTMP
        ColumnIndex2 = IMCNTTMP

    End Sub

    ''' <summary>
    ''' Fills Naiyo with the base table for the current cell and prints it in blocks. The ByRef
    ''' arguments are scratch values; RDY5 carries the previous cumulative rainfall between rows.
    ''' </summary>
    Public Sub Sub1_PGRyunyu4KSN(ByRef IJISEKID As Single, ByRef RDY5 As Double, ByRef MR As Single, ByRef IMR24 As Integer, ByRef IDMY As Integer, ByRef RDY1 As Double, ByRef RDY2 As Double, ByRef RDY3 As Double, ByRef RDY4 As Double)
        Dim IPH As Single
        Dim IPR As Integer
        ' Waveform 5 lists the stored runoff series with a timestamp per row, then breaks the page
        ' and exits before the closing note.
        If HakeiIndex(CurrentRow, ColumnIndex2) = 5 Then '任意雨量波形対応 by Ver3.0.0.5
            PRZERO()
            _pageRow = 0
            IyokoS = 1
            IPTR = 0
            '(2)表内容計算
            WriteShortHeaderLabels()
            ' The row index printed is IPH - 1, so the table runs from 1 to IJISEKID - 1 and reads
            ' RKSNMOTO one slot behind IPH.
            For IPH = 2 To IJISEKID
                ' When the cell step is one calculation step, the single timestamp array is used.
                ' Otherwise date and time come from separate arrays joined by a space.
                If Int(CalcSteps(CurrentRow, ColumnIndex2) / CalcTimeStep) = 1 Then
                    FileNameKey = DateTimeValues(CurrentRow, ColumnIndex2, IPH)
                Else
                    FileNameKey = DateSlotValues(CurrentRow, ColumnIndex2, IPH) & " " & SeriesTimes(CurrentRow, ColumnIndex2, IPH) '年月時刻
                End If
                ' Data rows start at Naiyo row 4 in this mode, below the short header labels.
                Naiyo(1 + IPTR + 3, 1) = format2(IPH - 1, "#,##0")             'Ver3.0.0.5
                ' Assigns the longer of two text-format patterns to JJ3 when the calculation step
                ' is under one minute.
                If CalcTimeStep < 1 Then
                    JJ3 = "!@@@@@@@@@@@@@@@@@@@"
                Else
                    JJ3 = "!@@@@@@@@@@@@@@@@"
                End If

                Naiyo(1 + IPTR + 3, 2) = FileNameKey
                Naiyo(1 + IPTR + 3, 3) = format2(RKSNMOTO(CurrentRow, ColumnIndex2, IPH - 1), "##0.000")
                IPTR = IPTR + 1

                '3.印字終了条件(T条件)
                If IPH = IJISEKID Or IPTR + CurrentValue + 4 >= Igyosu Then
                    ' A block is flushed on the last row or when the buffered rows plus printed
                    ' lines plus 4 reach the page line limit Igyosu.
                    _pageRow = _pageRow + 1
                    If _pageRow = 2 Then
                        ' How many blocks fit across the page is computed once, when the second
                        ' block is placed. Iinelong 180 with a block width of 55 gives Int(180 /
                        ' 60 + 0.1) = 3, and a result of 0 is forced to 1.
                        IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 5) + 0.1)
                        If IyokoS = 0 Then IyokoS = 1
                    End If
                    Mojisize = 3.8
                    Itate = 2
                    TATEP(1) = 2
                    TATEP(2) = IPTR

                    ' When the page already holds IyokoS blocks side by side, a new page starts
                    ' and this block becomes the first one on it.
                    If _pageRow > IyokoS Then
                        _pageRow = 1
                        PRPAGE(1)
                        PrintNewPage()              '頁替え
                        CurrentValue = 0
                    End If
                    ' Each block is shifted right by one block width plus 5 per slot already used
                    ' on the page.
                    _columnOffset = 6 + (_pageRow - 1) * (Xfx2 - Xfx1 + 5)
                    DrawTable(PageX1 + _columnOffset, 0, 0, Mojisize, 0, 0)

                    IPTR = 0
                    'end*_ndn時の改ページを無効にする
                    If IPH < IJISEKID And _pageRow > 1 And _pageRow Mod IyokoS = 0 Then
                        ' When the last slot on the page is filled and rows remain, the line
                        ' counter restarts so the next block's capacity test counts from the top.
                        CurrentValue = 0
                    End If
                    '(2)表内容計算
                    PRZERO()
                    WriteShortHeaderLabels()
                End If

            Next IPH

            ' Accounts for the lines of the last block (2 header rows plus its data rows) before
            ' the page break.
            CurrentValue = CurrentValue + TATEP(1) + TATEP(2)
            CurrentValue = CurrentValue + 1
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = 0
            Exit Sub

        Else
            ' Standard mode: the intensity table is built from the rainfall intensity formula for
            ' the cell.
            PRZERO()
            _pageRow = 0
            IyokoS = 1
            ' The previous cumulative rainfall starts at zero, so the first increment equals the
            ' first cumulative value.
            RDY5 = 0

            'IPTRを初期化
            IPTR = 0
            '(2)表内容計算
            WriteFormulaLabels()
            ' The rain duration MR in hours is 24 for ReservoirIndex 1, otherwise TkValues. The
            ' next check caps it to TkValues whenever that is under 24.
            If ReservoirIndex(CurrentRow, ColumnIndex2) = 1 Then       'Ver3.0.0.5
                MR = 24
            Else
                MR = TkValues(CurrentRow, ColumnIndex2)    'Ver3.0.0.5
            End If
            If TkValues(CurrentRow, ColumnIndex2) < 24 Then MR = TkValues(CurrentRow, ColumnIndex2) 'Ver3.0.0.5
            ' IMR24 is the number of steps in MR hours. For example, 24 hours at a 10-minute step
            ' gives Int(144 + 0.5) = 144. With a step of 0 or less, IMR24 is left as passed in.
            If RPCHKSN(CurrentRow, ColumnIndex2) > 0 Then
                IMR24 = Int(MR * (60 / RPCHKSN(CurrentRow, ColumnIndex2)) + 0.5)
            End If
            For IPR = 1 To IMR24
                ' Groups 0 and 1 use the C coefficients. Group 2 uses the A set while the elapsed
                ' minutes are within RainTimeIndex and the B set after that. Other values keep the
                ' previous coefficients.
                Select Case RainGroupIndex(CurrentRow, ColumnIndex2)
                    Case 0, 1
                        RA = AreaValueC(CurrentRow, ColumnIndex2)
                        RB = BasinValueC(CurrentRow, ColumnIndex2)
                        RN = RainValueC(CurrentRow, ColumnIndex2)
                        RM = MoistureValueC(CurrentRow, ColumnIndex2)
                    Case 2
                        If (RPCHKSN(CurrentRow, ColumnIndex2)) * IPR <= RainTimeIndex(CurrentRow, ColumnIndex2) Then
                            RA = AreaValueA(CurrentRow, ColumnIndex2)
                            RB = BasinValueA(CurrentRow, ColumnIndex2)
                            RN = RainValueA(CurrentRow, ColumnIndex2)
                            RM = MoistureValueA(CurrentRow, ColumnIndex2)
                        Else
                            RA = AreaValueB(CurrentRow, ColumnIndex2)
                            RB = BasinValueB(CurrentRow, ColumnIndex2)
                            RN = RainValueB(CurrentRow, ColumnIndex2)
                            RM = MoistureValueB(CurrentRow, ColumnIndex2)
                        End If
                End Select

                ' IDMY is the step number fed to the formula, shifted by KUMAMOTOFU when KUMAMOTOY
                ' is 1. The table still prints the unshifted IPR.
                If KUMAMOTOY = 1 Then
                    IDMY = IPR + KUMAMOTOFU  'Ver3.0.0.0
                Else
                    IDMY = IPR               'Ver3.0.0.0
                End If
                ' A RainTimeIndex of 9999 averages the A and B formulas instead of switching
                ' between them.
                If RainTimeIndex(CurrentRow, ColumnIndex2) = 9999 Then
                    Select Case IkkSikiCount
                        Case 0
                            RDY1 = (AreaValueA(CurrentRow, ColumnIndex2) / ((RPCHKSN(CurrentRow, ColumnIndex2) * IDMY / KTANKSN(CurrentRow, ColumnIndex2)) ^ (RainValueA(CurrentRow, ColumnIndex2) / MoistureValueA(CurrentRow, ColumnIndex2)) + BasinValueA(CurrentRow, ColumnIndex2)) + _
                                    AreaValueB(CurrentRow, ColumnIndex2) / ((RPCHKSN(CurrentRow, ColumnIndex2) * IDMY / KTANKSN(CurrentRow, ColumnIndex2)) ^ (RainValueB(CurrentRow, ColumnIndex2) / MoistureValueB(CurrentRow, ColumnIndex2)) + BasinValueB(CurrentRow, ColumnIndex2))) / 2
                        Case 1
                            RDY1 = (AreaValueA(CurrentRow, ColumnIndex2) / ((RPCHKSN(CurrentRow, ColumnIndex2) * IDMY / KTANKSN(CurrentRow, ColumnIndex2) + BasinValueA(CurrentRow, ColumnIndex2)) ^ (RainValueA(CurrentRow, ColumnIndex2) / MoistureValueA(CurrentRow, ColumnIndex2))) + _
                                    AreaValueB(CurrentRow, ColumnIndex2) / ((RPCHKSN(CurrentRow, ColumnIndex2) * IDMY / KTANKSN(CurrentRow, ColumnIndex2) + BasinValueB(CurrentRow, ColumnIndex2)) ^ (RainValueB(CurrentRow, ColumnIndex2) / MoistureValueB(CurrentRow, ColumnIndex2)))) / 2
                        Case 2
                            If (RPCHKSN(CurrentRow, ColumnIndex2) * IDMY / KTANKSN(CurrentRow, ColumnIndex2)) > 0 Then
                                RDY1 = (AreaValueA(CurrentRow, ColumnIndex2) / ((Math.Sqrt(RPCHKSN(CurrentRow, ColumnIndex2) * IDMY / KTANKSN(CurrentRow, ColumnIndex2))) + BasinValueA(CurrentRow, ColumnIndex2)) ^ (RainValueA(CurrentRow, ColumnIndex2) / MoistureValueA(CurrentRow, ColumnIndex2)) + _
                                        AreaValueB(CurrentRow, ColumnIndex2) / ((Math.Sqrt(RPCHKSN(CurrentRow, ColumnIndex2) * IDMY / KTANKSN(CurrentRow, ColumnIndex2))) + BasinValueB(CurrentRow, ColumnIndex2)) ^ (RainValueB(CurrentRow, ColumnIndex2) / MoistureValueB(CurrentRow, ColumnIndex2))) / 2
                            End If
                    End Select
                Else
                    ' With t = step minutes × IDMY / KTANKSN, the formula forms are: 0 gives
                    ' a/(t^(n/m)+b), 1 gives a/(t+b)^(n/m), and 2 gives a/(√t+b)^(n/m).
                    Select Case IkkSikiCount
                        Case 0
                            RDY1 = RA / (((RPCHKSN(CurrentRow, ColumnIndex2) * IDMY / KTANKSN(CurrentRow, ColumnIndex2)) ^ (RN / RM)) + RB)
                        Case 1
                            RDY1 = RA / ((RPCHKSN(CurrentRow, ColumnIndex2) * IDMY / KTANKSN(CurrentRow, ColumnIndex2) + RB) ^ (RN / RM))
                        Case 2
                            ' The square-root form is computed only for positive t; otherwise RDY1
                            ' keeps its previous value.
                            If (RPCHKSN(CurrentRow, ColumnIndex2) * IDMY / KTANKSN(CurrentRow, ColumnIndex2)) > 0 Then
                                RDY1 = RA / ((Math.Sqrt(RPCHKSN(CurrentRow, ColumnIndex2) * IDMY / KTANKSN(CurrentRow, ColumnIndex2))) + RB) ^ (RN / RM)
                            End If
                    End Select
                End If

                ' Intensity r is rounded to 5 decimals before it is used for the cumulative value.
                RDY1 = Int(RDY1 * (10 ^ 5) + 0.5) / (10 ^ 5)
                ' Cumulative rainfall n·r is rounded to 3 decimals; the 60/60 factor is 1.
                RDY2 = Int(RDY1 * IPR * (60 / 60) * (10 ^ 3) + 0.5) / (10 ^ 3)
                ' The increment In is the difference between this step's and the previous step's
                ' cumulative values.
                RDY3 = RDY2 - RDY5 'Ver1.6.2.0(2段貯留時の備考を修正)
                ' Q = In·f·A/360, rounded to the precision SEIDOD. For example, In 50 with f 0.8
                ' and A 9 gives 1.0.
                RDY4 = Int(RDY3 * FCARV(CurrentRow, ColumnIndex2) * CARV(CurrentRow, ColumnIndex2) / (6 * 60) * SEIDOD + 0.5) / SEIDOD
                RDY5 = RDY2
                If IRYUSAPORO = 1 Then
                    ' For the depth layout, R = In·Δt/60. For example, 30 mm/hr over 10 minutes
                    ' gives 5 mm.
                    RIDMY = Int(RDY3 * RPCHKSN(CurrentRow, ColumnIndex2) / 60 * SEIDOD + 0.5) / SEIDOD
                End If
                ' Data rows begin at Naiyo row 6, below the formula header. An IRYUSAPORO value
                ' other than 0, 1 or 2 writes nothing, yet the row is still counted.
                Select Case IRYUSAPORO
                    Case 0, 2
                        Naiyo(1 + IPTR + 5, 1) = format2(IPR, "#,##0")
                        Naiyo(1 + IPTR + 5, 2) = format2(IPR * RPCHKSN(CurrentRow, ColumnIndex2), "###0")
                        Naiyo(1 + IPTR + 5, 3) = format2(RDY1, "####0.0000")

                        Naiyo(1 + IPTR + 5, 4) = format2(RDY2, "####0.000")
                        Naiyo(1 + IPTR + 5, 5) = format2(RDY3, "####0.000")
                        Naiyo(1 + IPTR + 5, 6) = format2(RDY4, SEIDOS)

                    Case 1
                        Naiyo(1 + IPTR + 5, 1) = format2(IPR, "#,##0")
                        Naiyo(1 + IPTR + 5, 2) = format2(IPR * RPCHKSN(CurrentRow, ColumnIndex2), "###0")
                        Naiyo(1 + IPTR + 5, 3) = format2(RDY1, "####0.0000")
                        Naiyo(1 + IPTR + 5, 4) = format2(RDY2, "####0.000")
                        Naiyo(1 + IPTR + 5, 5) = format2(RDY3, "####0.000")
                        Naiyo(1 + IPTR + 5, 6) = format2(RIDMY, SEIDOS)
                End Select
                IPTR = IPTR + 1

                '3.印字終了条件(T条件)
                If IPR = IMR24 Or IPTR + CurrentValue + 6 >= Igyosu Then
                    ' Same side-by-side block placement as the waveform mode, with a 6-line
                    ' margin, a 4-row header, a base offset of 8 and table style 2.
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
                        PrintNewPage()              '頁替え
                        CurrentValue = 0
                    End If
                    _columnOffset = 8 + (_pageRow - 1) * (Xfx2 - Xfx1 + 5)
                    DrawTable(PageX1 + _columnOffset, 0, 0, Mojisize, 2, 0)
                    IPTR = 0
                    'end*_ndn時の改ページを無効にする
                    If IPR < IMR24 And _pageRow > 1 And _pageRow Mod IyokoS = 0 Then
                        ' When the last slot on the page is filled and rows remain, the line
                        ' counter restarts for the next block's capacity test.
                        CurrentValue = 0
                    End If
                    '(2)表内容計算
                    PRZERO()
                    WriteFormulaLabels()
                End If

            Next IPR
        End If

        ' Only the formula-table path reaches here. The note is printed below the last block at
        ' that block's horizontal offset, and then the page is broken.
        CurrentValue = CurrentValue + TATEP(1) + TATEP(2)
        CurrentValue = CurrentValue + 1
        ttl = "InとQを対象波形に並べ替えたものが次頁のRiとQoである。"
        PrnText(PageX1 + _columnOffset, PageY1 + CurrentValue * 5, 0, ttl, , 4)
        PRPAGE(1)
        PrintNewPage()
        CurrentValue = 0
    End Sub

End Module
End Namespace
