' Prints the runoff report for the pond selected by DrainageState.CurrentRow and ColumnIndex2: a
' heading block with hydrograph labels, a time, rainfall, intensity and runoff section, and, for
' some downstream ponds, paged tables of inflow from each upstream level. Every print position is
' PageY1 plus DrainageState.CurrentValue times 5, so each section resets or advances that line
' counter before printing. The multi-pond loops use DrainageState.CurrentRow and ColumnIndex2
' themselves as loop counters, so Sub1_PGRyunyu4 and Sub2_PGRyunyu4 run with each looped pond
' selected. The selected pond is saved before each loop and put back after it. Inflow table cells
' are collected in DrainageState.Naiyo and sent out through DrawTable, PRPAGE and PrintNewPage.
Option Strict Off
Option Explicit On
Namespace Drainage
Partial Module ReportPrinter



    ''' <summary>
    ''' Pict is used only by SankakuSiki. Several locals are declared here and handed to the two
    ''' helper subs, and those helpers are the only code that gives them values.
    ''' </summary>
    Public Sub PrintRunoff(ByVal Pict As System.Windows.Forms.Control)

        Dim DBUNEKI, DBUN As Double
        Dim ISW As Integer
        Dim ITB As Single
        Dim PDIT As Double
        Dim DHM As Double
        Dim IICHIY As Integer
        Dim DTT As Double
        Dim ZKOUSOKEI As Double
        Dim IXCNT1 As Long
        Dim ITCNT As Integer
        Dim ISW1 As Integer
        Dim DFX1 As Double
        Dim IKIHOHO As Integer
        Dim IKIHONMAX As Single
        Dim IICHI, IXCNT As Long
        Dim DSUMM As Double
        Dim IMX, IMXX As Long
        Dim DPCGMAX As Double
        Dim IXTIMES As Long
        Dim DFA, DFB As Double
        Dim IXX As Long
        Dim I4 As Long

        Dim IJCNTKH As Single


        ' ISW1 is 1 only when _pageNumber is 1 and _pageLimit is 0. In every other case it is 0.
        ' It goes unchanged to both helper subs.
        If _pageNumber = 1 And _pageLimit = 0 Then
            ISW1 = 1 '1:池毎に1ページ
        Else
            ISW1 = 0
        End If



        ' IKIHOHO stays 0 in one case: side-weir mode 1 with a QphTable code of 11 or 12 and a
        ' CalcMethod other than 1. It is 1 for that mode when CalcMethod is 1. Outside that mode
        ' it starts at 1 and can rise to 2. It is passed to Sub2_PGRyunyu4 and also decides the
        ' last page break at the end of the sub.
        If BasinState.SideWeirCalcMode = 1 And (DrainageState.QphTable(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 11 Or DrainageState.QphTable(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 12) Then
            If BasinState.CalcMethod(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 Then IKIHOHO = 1
            '最大流量の出力
        Else
            IKIHOHO = 1

            If DrainageState.IKASENSUII = 1 Then
                If DrainageState.IKASEN(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 Then
                    ' Becoming 2 needs all the IKASEN flags set and either KASENKOUUSIKI 2, or
                    ' KASENKOUUSIKI 1 with TransverseValues greater than CalcTimeStep. For
                    ' example, KASENKOUUSIKI 1 with TransverseValues 30 and a step of 10 gives 2.
                    If DrainageState.IKASENAM(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And (DrainageState.KASENKOUUSIKI(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 2 Or (DrainageState.KASENKOUUSIKI(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.TransverseValues(DrainageState.CurrentRow, DrainageState.ColumnIndex2) > DrainageState.CalcTimeStep)) Then
                        IKIHOHO = 2
                        '分数計算時 ただし一次流入池最大流量時 且つop>タイカン分
                    End If
                End If
            End If
        End If

        ' For shape code 5, IJCNTKH is the elapsed minutes divided by RPCHMOTO plus 2, truncated.
        ' It never falls below Counts. Example: 120 minutes over 10 gives 14, and Counts 20 raises
        ' it to 20. For other shapes it stays 0.
        If DrainageState.ShapeCode(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 5 Then
            IJCNTKH = Int(GetElapsedMinutes() / DrainageState.RPCHMOTO(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + 2)
            If IJCNTKH < DrainageState.Counts(DrainageState.CurrentRow, DrainageState.ColumnIndex2) Then
                IJCNTKH = DrainageState.Counts(DrainageState.CurrentRow, DrainageState.ColumnIndex2)
            End If
        End If



        ' ICHC8 is set to 4 for the last level (MIKEDAN) or when III5 is 1. Otherwise it keeps
        ' whatever value it already had.
        If DrainageState.CurrentRow = DrainageState.MIKEDAN Or DrainageState.III5 = 1 Then DrainageState.ICHC8 = 4 '整理排水堰の水深

        DrainageState.CurrentValue = 0

        ' The file-name key is a prefix that is put into the title only when _pageLimit is 1.
        If _pageLimit = 1 Then
            DrainageState.FileNameKey = "池用の"
        Else
            DrainageState.FileNameKey = ""
        End If

        DrainageState.ttl = PrintRenderer.format2(DrainageState.IPG, "0") & ". " & DrainageState.FileNameKey & "時間・雨量・降雨強度・流出量"
        ' After the numbered title the line counter moves by 2, which leaves one blank line before
        ' the sub-heading.
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        DrainageState.CurrentValue = DrainageState.CurrentValue + 2
        DrainageState.ttl = Space(2) & "○基本ハイドロ及び流量等 "
        ' The pond label (level, number and hydrograph code) is added only outside side-weir mode
        ' 1 and when ValueCount is 0.
        If BasinState.SideWeirCalcMode <> 1 And ValueCount = 0 Then
            DrainageState.ttl = DrainageState.ttl & Format$(CStr(DrainageState.CurrentRow), "#0") & "段目" & DrainageState.BANGOS(DrainageState.ColumnIndex2) & "(" & DrainageState.HydroMinMatrix(DrainageState.CurrentRow, DrainageState.ColumnIndex2) & ")"
            ' For a pond with zero CA, the label is printed at once and the text is swapped for a
            ' note line. The shared print call below then prints that note instead of the label.
            If DrainageState.CA(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 0 Then
                PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                DrainageState.CurrentValue = DrainageState.CurrentValue + 1
                DrainageState.ttl = Space(4) & "本池は流域なし､他池の流域の条件"
            End If
        End If
        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)

        Dim JJ7 As String
        ' The rainfall-pattern line is printed only for shape code 5 when IMIEKENR is 1. The
        ' second area name is shown in parentheses only if it is not empty.
        If DrainageState.IMIEKENR = 1 And DrainageState.ShapeCode(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 5 Then
            DrainageState.CurrentValue = DrainageState.CurrentValue + 1
            If DrainageState.PATTERNERIA2 <> "" Then
                JJ7 = "(" & DrainageState.PATTERNERIA2 & ")"
            Else
                JJ7 = ""
            End If
            DrainageState.ttl = Space(4) & "降雨パターン" & DrainageState.PATTERNNO & "(" & PrintRenderer.format2(DrainageState.PATTERNBAI, "0.0") & "倍)" & DrainageState.PATTERNERIA & JJ7
            PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        End If

        ' The pond selection is saved because the loops below overwrite DrainageState.CurrentRow
        ' and ColumnIndex2. It is restored right after them.
        Dim ID5, IM5 As Integer
        ID5 = DrainageState.CurrentRow : IM5 = DrainageState.ColumnIndex2


        ' This branch prints one hydrograph through Sub1_PGRyunyu4. It runs for a pond above the
        ' last level, for single-level systems, or when ValueCount is 0. Otherwise every
        ' qualifying pond up to the saved level is listed.
        If (DrainageState.MIKEDAN > 1 And DrainageState.CurrentRow < DrainageState.MIKEDAN) Or DrainageState.MIKEDAN = 1 Or ValueCount = 0 Then
            Sub1_PGRyunyu4(IJCNTKH, DHM, ITB, ISW, IICHIY, DBUNEKI, DFX1, DSUMM, PDIT, ZKOUSOKEI, ISW1, DTT)
        Else
            For DrainageState.CurrentRow = 1 To ID5


                ' HydroJudgeCode 1 lists all levels. HydroJudgeCode 2 lists only the saved level.
                ' An IICHI of 0 makes the inner loop run no times, which skips that level.
                If DrainageState.HydroJudgeCode = 1 Or (DrainageState.HydroJudgeCode = 2 And DrainageState.CurrentRow = ID5) Then '表示制限 
                    IICHI = DrainageState.MikeRowCounts(DrainageState.CurrentRow)
                Else
                    IICHI = 0
                End If


                For DrainageState.ColumnIndex2 = 1 To IICHI


                    ' Only ponds flagged in GridValuesA, plus every pond on the last level, get a
                    ' label and a hydrograph.
                    If GridValuesA(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 Or DrainageState.CurrentRow = DrainageState.MIKEDAN Then

                        '最終池のハイドロ
                        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
                        DrainageState.ttl = Space(4) & Format$(CStr(DrainageState.CurrentRow), "#0") & "段目" & DrainageState.BANGOS(DrainageState.ColumnIndex2) & "(" & DrainageState.HydroMinMatrix(DrainageState.CurrentRow, DrainageState.ColumnIndex2) & ")"
                        If DrainageState.MIKEDAN > 1 And DrainageState.CurrentRow = DrainageState.MIKEDAN Then
                            DrainageState.ttl = DrainageState.ttl & "(最終池)"
                        End If
                        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                        Sub1_PGRyunyu4(IJCNTKH, DHM, ITB, ISW, IICHIY, DBUNEKI, DFX1, DSUMM, PDIT, ZKOUSOKEI, ISW1, DTT)
                    End If

                Next

            Next
        End If


        ' Restoring the pond is needed because the early exit and the next section read the
        ' selected pond's tables.
        DrainageState.CurrentRow = ID5 : DrainageState.ColumnIndex2 = IM5

        ' Infiltration model 1 with QphTable code 9 under IUSUISINTO 2 stops the report after the
        ' hydrograph block.
        If DrainageState.IUSUISINTO = 2 And DrainageState.QphTable(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 9 And DrainageState.SINTOMODEL(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 Then Exit Sub

        ' The time-series section starts again at line offset 0.
        DrainageState.CurrentValue = 0
        DrainageState.ttl = Space(2) & "○時間・雨量・降雨強度・流出量 "
        If DrainageState.IRYUSAPORO = 1 Then  'イ出力

            DrainageState.ttl = DrainageState.ttl & "(tc=" & PrintRenderer.format2(DrainageState.ArrivalTimes(DrainageState.CurrentRow, DrainageState.ColumnIndex2), "#0") & "/60 時間)"
        End If

        PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        ' A note about reduced output is printed only when the print interval TPCHP is longer than
        ' the calculation step.
        If DrainageState.TPCHP > DrainageState.CalcTimeStep Then
            DrainageState.CurrentValue = DrainageState.CurrentValue + 1
            DrainageState.ttl = Space(4) & "計算は" & PrintRenderer.format2(DrainageState.CalcTimeStep, DrainageState.JIKOKUS1) & "(分)毎に行っていますが､出力はピーク時間前後を除き" & PrintRenderer.format2(DrainageState.TPCHP, DrainageState.JIKOKUS3) & "(分)毎に行っています"
            PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
        End If

        DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        ' When IRYUSAPORO is 1, the SankakuSiki output gets one spare line before it and one after
        ' it.
        If DrainageState.IRYUSAPORO = 1 Then
            DrainageState.CurrentValue = DrainageState.CurrentValue + 1
            SankakuSiki(Pict, 8)
            DrainageState.CurrentValue = DrainageState.CurrentValue + 1
        End If

        ' The selection is saved again and restored after the loops, before the upstream inflow
        ' section reads it.
        ID5 = DrainageState.CurrentRow : IM5 = DrainageState.ColumnIndex2

        '多池展開
        If (DrainageState.MIKEDAN > 1 And DrainageState.CurrentRow < DrainageState.MIKEDAN) Or DrainageState.MIKEDAN = 1 Then
            ' IICHI is staged through an Integer local and reassigned from it after the call.
            Dim wb As Integer
            wb = IICHI
            Sub2_PGRyunyu4(ITCNT, ISW1, IXCNT1, IJCNTKH, IKIHONMAX, IKIHOHO, ID5, wb)
            IICHI = wb
        Else



            ' Unlike the first loop, this one has no GridValuesA filter and no ValueCount test.
            ' Every pond on a listed level gets a label and a Sub2_PGRyunyu4 call.
            For DrainageState.CurrentRow = 1 To ID5


                If DrainageState.HydroJudgeCode = 1 Or (DrainageState.HydroJudgeCode = 2 And DrainageState.CurrentRow = ID5) Then
                    IICHI = DrainageState.MikeRowCounts(DrainageState.CurrentRow)
                Else
                    IICHI = 0
                End If


                For DrainageState.ColumnIndex2 = 1 To IICHI

                    '単池計算結果
                    DrainageState.CurrentValue = DrainageState.CurrentValue + 1
                    DrainageState.ttl = Space(4) & Format$(CStr(DrainageState.CurrentRow), "#0") & "段目" & DrainageState.BANGOS(DrainageState.ColumnIndex2) & "(" & DrainageState.HydroMinMatrix(DrainageState.CurrentRow, DrainageState.ColumnIndex2) & ")"
                    If DrainageState.MIKEDAN > 1 And DrainageState.CurrentRow = DrainageState.MIKEDAN Then
                        DrainageState.ttl = DrainageState.ttl & "(最終池)"
                    End If
                    PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                    Dim wc As Integer
                    ' The inner For bound was fixed when the loop began, so reassigning IICHI here
                    ' does not change how many ponds this level loops over.
                    wc = IICHI
                    Sub2_PGRyunyu4(ITCNT, ISW1, IXCNT1, IJCNTKH, IKIHONMAX, IKIHOHO, ID5, wc)
                    IICHI = wc
                Next
            Next

        End If

        DrainageState.CurrentRow = ID5 : DrainageState.ColumnIndex2 = IM5


        'ヘイヨウサヤヂデノ出力
        If DrainageState.LevelIndex(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.CurrentRow > 1 Then
            If DrainageState.MIKEBANGO2(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 5 Then
                DrainageState.IPG = DrainageState.IPG + 1
                DrainageState.CurrentValue = 0
                DrainageState.ttl = PrintRenderer.format2(DrainageState.IPG, "0") & ". 上流池からの流入量(Qoki(m3/s)) （()は池迄の洪水到達時間(分)）"
                PrintRenderer.PrnTani(DrainageState.PageX1, DrainageState.PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
                DrainageState.CurrentValue = DrainageState.CurrentValue + 1

                ' There is one table per upstream level. CaseIndex k holds inflows into level k+1,
                ' whose receiving pond number is MIKEBANGO(k+1, 5).
                For DrainageState.CaseIndex = 1 To DrainageState.CurrentRow - 1
                    DrainageState.CurrentValue = DrainageState.CurrentValue + 1
                    DrainageState.ttl = "(" & DrainageState.CaseIndex & ") " & (DrainageState.CaseIndex + 1) & "段目の" & DrainageState.BANGOS(DrainageState.MIKEBANGO(DrainageState.CaseIndex + 1, 5))
                    If DrainageState.CaseIndex + 1 = DrainageState.MIKEDAN Then
                        DrainageState.ttl = DrainageState.ttl & "(最終池)"
                    Else
                        DrainageState.ttl = DrainageState.ttl & "池"
                    End If
                    DrainageState.ttl = DrainageState.ttl & "(" & DrainageState.HydroMinMatrix(DrainageState.CaseIndex + 1, DrainageState.MIKEBANGO(DrainageState.CaseIndex + 1, 5)) & ")" & "への流入"
                    PrintRenderer.PrnTani(DrainageState.PageX1 + 5, DrainageState.PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)

                    ' Each table starts with an empty cell buffer, the horizontal block counter at
                    ' 0, one block per page, and the row pointer at 0.
                    PRZERO()
                    _pageRow = 0
                    DrainageState.IyokoS = 1
                    DrainageState.IPTR = 0


                    WriteConfluenceHeaders()

                    ' The font size depends on the pond count one level up. Three ponds gives
                    ' (4×10+11)×2 = 102, so a line length above 102 allows 3.6 and anything else
                    ' uses 2.5.
                    If ((DrainageState.MikeRowCounts(DrainageState.CurrentRow - 1) + 1) * 10 + 11) * 2 < DrainageState.Iinelong Then
                        DrainageState.Mojisize = 3.6! : DrainageState.IndexSeven = 0
                    Else
                        DrainageState.Mojisize = 2.5! : DrainageState.IndexSeven = 0 '2001-1-30
                    End If

                    Dim I2 As Long
                    ' I2 is the number of time indices in the table. Row time is (index − 1) times
                    ' CalcTimeStep.
                    I2 = DrainageState.ID5(DrainageState.CaseIndex)
                    Dim DTPATM() As Long
                    ' DTPATM holds the time index of each pond's peak: the last nonzero step whose
                    ' value, rounded to 1/SEIDO, equals the rounded PCMAX. Example: SEIDO 1000
                    ' turns 1.23449 into 1.234. A pond with no match keeps 0.
                    ReDim DTPATM(DrainageState.MikeRowCounts(DrainageState.CaseIndex))
                    _rowNumber = 0




                    Dim DWORK2, TX1 As Long
                    Dim TX2 As Long

                    For IXCNT = 1 To DrainageState.MikeRowCounts(DrainageState.CaseIndex)
                        For IXX = 1 To I2
                            If DrainageState.PC(DrainageState.CaseIndex, IXCNT, IXX) <> 0 And Int(DrainageState.PC(DrainageState.CaseIndex, IXCNT, IXX) * DrainageState.SEIDO + 0.5) / DrainageState.SEIDO = Int(DrainageState.PCMAX(DrainageState.CaseIndex, IXCNT) * DrainageState.SEIDO + 0.5) / DrainageState.SEIDO Then
                                DTPATM(IXCNT) = IXX '2001-8-21
                            End If
                        Next
                    Next

                    ' TX1 and TX2 bound a window from 10 steps before the earliest peak to 10
                    ' after the latest. Peaks at 30 and 45 give 20 to 55. A pond left at 0 pulls
                    ' TX1 to −10.
                    TX1 = 10000
                    TX2 = 0
                    For IXCNT = 1 To DrainageState.MikeRowCounts(DrainageState.CaseIndex)
                        If TX1 > DTPATM(IXCNT) - 10 Then
                            TX1 = DTPATM(IXCNT) - 10
                        End If
                        If TX2 < DTPATM(IXCNT) + 10 Then
                            TX2 = DTPATM(IXCNT) + 10
                        End If
                    Next

                    ' DWORK2 is the first time index with the largest summed inflow, because the
                    ' test is strict. If no sum is positive it stays 0 and no row is marked.
                    DWORK2 = 0
                    DPCGMAX = 0
                    For IXCNT = 1 To I2
                        If DrainageState.PCGSUM(DrainageState.CaseIndex, IXCNT) > DPCGMAX Then
                            DPCGMAX = DrainageState.PCGSUM(DrainageState.CaseIndex, IXCNT) : DWORK2 = IXCNT
                        End If
                    Next

                    ' For the inflow into the last level, the marked row is chosen again. It
                    ' becomes the step where the sum of PC over the receiving level's ponds is
                    ' largest.
                    If DrainageState.MIKEDAN > 1 And DrainageState.CurrentRow = DrainageState.MIKEDAN Then
                        If (DrainageState.CaseIndex + 1) = DrainageState.MIKEDAN Then
                            DFB = 0 : IMXX = 0
                            For IMX = 1 To I2
                                DFA = 0
                                For IXCNT = 1 To DrainageState.MikeRowCounts(DrainageState.CaseIndex)
                                    '合計流量
                                    DFA += DrainageState.PC(DrainageState.CaseIndex + 1, IXCNT, IMX)
                                Next
                                If DFA > DFB Then
                                    DFB = DFA : IMXX = IMX
                                End If
                            Next
                            DWORK2 = IMXX
                        End If
                    End If

                    For IXCNT = 1 To I2

                        ' A row is printed inside the peak window, at every TPCHDV-th step, and at
                        ' the last step. With TPCHDV 6, steps 1, 7, 13 and so on always appear.
                        ' And binds tighter than Or here.
                        If IXCNT >= TX1 And IXCNT <= TX2 Or (IXCNT - 1) Mod DrainageState.TPCHDV = 0 Or IXCNT = I2 Then


                            DrainageState.T1 = (IXCNT - 1) * DrainageState.CalcTimeStep

                            _rowNumber += 1

                            ' The "&" prefix is put on every cell of the peak row, and IndexSeven
                            ' records that such a row exists.
                            If IXCNT = DWORK2 Then
                                DrainageState.BestYearText = "&" : DrainageState.IndexSeven = 1
                            Else
                                DrainageState.BestYearText = ""
                            End If

                            ' Data rows start at Naiyo row 4, leaving rows 1 to 3 above them.
                            ' Column 1 is the printed row count and column 2 is the elapsed time.
                            DrainageState.Naiyo(1 + DrainageState.IPTR + 3, 1) = DrainageState.BestYearText & PrintRenderer.format2(_rowNumber, "####0")
                            DrainageState.Naiyo(1 + DrainageState.IPTR + 3, 2) = DrainageState.BestYearText & PrintRenderer.format2(DrainageState.T1, DrainageState.JIKOKUS1)

                            ' Columns are filled in this order: one per upstream pond from column
                            ' 3, then the summed inflow, then, for the last level only, two more
                            ' columns.
                            _columnIndex = 2
                            For I4 = 1 To DrainageState.MikeRowCounts(DrainageState.CaseIndex)
                                _columnIndex = _columnIndex + 1

                                DrainageState.Naiyo(1 + DrainageState.IPTR + 3, _columnIndex) = DrainageState.BestYearText & PrintRenderer.format2(DrainageState.PCG(DrainageState.CaseIndex, I4, IXCNT), DrainageState.SEIDOS) '2000-1-5
                                If I4 = DrainageState.MikeRowCounts(DrainageState.CaseIndex) Then
                                    '2000-1-27
                                    _columnIndex = _columnIndex + 1
                                    DrainageState.Naiyo(1 + DrainageState.IPTR + 3, _columnIndex) = DrainageState.BestYearText & PrintRenderer.format2(DrainageState.PCGSUM(DrainageState.CaseIndex, IXCNT), DrainageState.SEIDOS) '2000-1-5


                                    If DrainageState.MIKEDAN > 1 And DrainageState.CurrentRow = DrainageState.MIKEDAN Then
                                        _columnIndex = _columnIndex + 1
                                        ' The extra column is the receiving pond's PC minus the
                                        ' summed upstream inflow, rounded with 0.5001. The column
                                        ' after it is that PC value itself.
                                        DBUN = Int((DrainageState.PC(DrainageState.CaseIndex + 1, DrainageState.MIKEBANGO(DrainageState.CurrentRow, 5), IXCNT) - DrainageState.PCGSUM(DrainageState.CaseIndex, IXCNT)) * DrainageState.SEIDO + 0.5001) / DrainageState.SEIDO
                                        DrainageState.Naiyo(1 + DrainageState.IPTR + 3, _columnIndex) = DrainageState.BestYearText & PrintRenderer.format2(DBUN, DrainageState.SEIDOS) '2001-8-20
                                        _columnIndex = _columnIndex + 1
                                        DrainageState.Naiyo(1 + DrainageState.IPTR + 3, _columnIndex) = DrainageState.BestYearText & PrintRenderer.format2(DrainageState.PC(DrainageState.CaseIndex + 1, DrainageState.MIKEBANGO(DrainageState.CurrentRow, 5), IXCNT), DrainageState.SEIDOS) '2001-8-17
                                    End If

                                End If
                            Next
                            DrainageState.IPTR = DrainageState.IPTR + 1

                            ' The buffered rows are flushed as one table block at the last step,
                            ' or when rows plus the line offset plus 4 reach the page's line
                            ' count.
                            If IXCNT = I2 Or DrainageState.IPTR + DrainageState.CurrentValue + 4 >= DrainageState.Igyosu Then
                                _pageRow = _pageRow + 1
                                ' On the second block, IyokoS becomes how many table widths fit
                                ' across the line, with a minimum of 1. Example: length 270 over
                                ' width 85+5 gives Int(3.05) = 3.
                                If _pageRow = 2 Then DrainageState.IyokoS = Int(DrainageState.Iinelong / (DrainageState.Xfx2 - DrainageState.Xfx1 + 5) + 0.05) : If DrainageState.IyokoS = 0 Then DrainageState.IyokoS = 1


                                DrainageState.Itate = 2 : DrainageState.TATEP(1) = 2 : DrainageState.TATEP(2) = DrainageState.IPTR

                                ' Once more blocks than fit across have been emitted, the page is
                                ' printed and a new one started. Numbering then restarts at block
                                ' 1.
                                If _pageRow > DrainageState.IyokoS Then
                                    _pageRow = 1
                                    PrintRenderer.PRPAGE(1) '△出力
                                    GeneralUtilities.PrintNewPage()
                                    DrainageState.CurrentValue = 0
                                End If


                                ' Each block is shifted right by 6 plus one table width and 5 for
                                ' each earlier block on the page.
                                IXTIMES = 6 + (_pageRow - 1) * (DrainageState.Xfx2 - DrainageState.Xfx1 + 5)
                                DrawTable(DrainageState.PageX1 + IXTIMES, 0, 0, DrainageState.Mojisize, 1, 0, False, Nothing)

                                DrainageState.IPTR = 0

                                '追加
                                If _pageRow > 1 And _pageRow Mod DrainageState.IyokoS = 0 Then DrainageState.CurrentValue = 0

                                PRZERO()
                                WriteConfluenceHeaders()
                            End If

                        End If

                    Next
                    ' Each upstream table ends with a page print and a new page. The one exception
                    ' is the final table under the combined IKIHOHO 1, ICT, IDCNTM, IMCNTM and
                    ' ILASTP 4 condition, which only prints the page.
                    If Not (IKIHOHO = 1 And DrainageState.CaseIndex = DrainageState.CurrentRow - 1 And DrainageState.ICT = DrainageState.IORDMY And DrainageState.CurrentRow = DrainageState.IDCNTM And DrainageState.ColumnIndex2 = DrainageState.IMCNTM And BasinState.ILASTP = 4) Then
                        PrintRenderer.PRPAGE(1)
                        GeneralUtilities.PrintNewPage()
                        DrainageState.CurrentValue = 0
                    Else
                        PrintRenderer.PRPAGE(1)
                    End If

                Next
            End If
        End If
    End Sub
End Module
End Namespace
