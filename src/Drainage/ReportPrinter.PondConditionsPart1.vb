' Prints the calculation-conditions section of a pond report onto Pict, through PrnText, PrnTani,
' DrawTable and the formula-drawing helpers. A shared row cursor, CurrentValue, moves down the
' page, and a new page starts whenever a block's reserved line count Ikosu would pass Igyosu.
' PGJoken21 runs top to bottom: catchment figures and allowable discharge, then rainfall
' conditions on a fresh page (or a pre-regulation flow table), then outlet facilities,
' infiltration formulas, weir and spillway formulas. Many steps point the module-level CurrentRow
' and ColumnIndex2 at other ponds so that helpers read that pond, then restore them. Any new loop
' that moves them must restore them before the next section.
Namespace Drainage
    Partial Module ReportPrinter
        ''' <summary>
        ''' IBOCHO2L2 picks the main branch. With 2, or with 1 when CalcMethod for the current pond
        ''' is 1, it prints catchment and rainfall conditions. With 1 and any other CalcMethod, it
        ''' prints the pre-regulation flow table instead. The outlet-facility part after both
        ''' branches runs in every case. Pict is passed through unchanged to every drawing helper
        ''' that needs a surface.
        ''' </summary>
        Sub PGJoken21(ByVal Pict As Windows.Forms.Control, ByVal IBOCHO2L2 As Integer) '計算条件
            Dim intensityFactor As Single, intensityValue As Double
            Dim intensityCode As Integer, riverWork1 As Integer, riverWork2 As Integer, riverWork3 As Integer
            Dim durationCode As Integer, columnCount As Integer
            Dim caseCount As Integer, outletCount As Integer, outletType As Integer
            Dim boxWidth As Single, boxLength As Single
            Dim drainLength As Double
            Dim bottomArea As Double, alphaCoeff As Double, effectiveRain As Double
            Dim weirShapeFlag As Integer, masuCount As Integer, tankType As Integer, infiltrationPosition As Integer
            Dim slotIndex As Long
            ' Only slots 1 to 5 and 12 are filled before SUB5 receives the array. Slots 6 to 11
            ' and 0 stay Nothing.
            Dim waveNames(12) As String
            ' savedRow and savedCol hold the caller's CurrentRow and ColumnIndex2 while a section
            ' loops over other ponds, so the pond being reported is restored afterwards.
            Dim savedRow As Integer, savedCol As Integer, lineOffset As Integer, indentShift As Integer
            Dim lineIndex As Integer, peakLine As Integer, columnNo As Integer
            Dim tableX As Single
            Dim maxRows As Integer
            Dim textPart As String, itemMark As String
            Dim circleFlag As Integer
            Dim areaType As Integer
            Dim elapsedMinutes As Integer
            Dim legendX As Single
            Dim weirRows As Integer
            Dim sideWeirFlag As Integer
            ' These 0/1 flags record which outlet types occur among the checked outlets. Each
            ' later formula block is printed at most once per type, however many outlets share it.
            Dim hasRectOrifice As Integer, hasCircleOrifice As Integer, hasType3 As Integer, hasType4 As Integer
            Dim hasTrench As Integer, hasType6 As Integer, hasPond As Integer, hasCylinder As Integer
            Dim hasBox As Integer, hasLargeFacility As Integer, hasSquareBox As Integer, hasRectBox As Integer, hasWeir As Integer
            ' These position flags record which infiltration positions (codes 1 to 5 for trenches,
            ' 1 to 3 for the others) occur for that facility type. They both select formula
            ' variants and add reserved lines.
            Dim trenchPos1 As Integer, trenchPos2 As Integer, trenchPos3 As Integer, trenchPos4 As Integer, trenchPos5 As Integer
            Dim cylPos1 As Integer, cylPos2 As Integer, cylPos3 As Integer
            Dim boxPos1 As Integer, boxPos2 As Integer, boxPos3 As Integer
            Dim largePos1 As Integer, largePos2 As Integer, largePos3 As Integer
            Dim N As Integer, K As Integer, nc As Integer, ss As Integer
            Dim fontScale As Single, drawX As Single, drawY As Single
            ' These are running counts of outlets of types 5, 9, 10, 11 and 12. Each count is the
            ' next free slot in suitableHeads for that type.
            Dim count5 As Long, count9 As Long, count10 As Long, count11 As Long, count12 As Long
            ' suitableHeads(type, n) holds the TEKIGOSUITO value of the n-th checked outlet of
            ' that type, in scan order. Only types 5 and 9 to 12 are written. Each type has room
            ' for 10 outlets, so an eleventh outlet of one type would index past the bound.
            Dim suitableHeads(12, 10) As Long

            ' Every cell starts at 0. The lookups further down only accept the values 1 or 2, so
            ' unused slots can never be taken as a head code.
            For N = 1 To 12
                For K = 1 To 10
                    suitableHeads(N, K) = 0
                Next
            Next
            ' sideWeirFlag is 1 only when SideWeirCalcMode is 1 and QphTable is 11 or 12 for this
            ' pond, and 2 otherwise. Combined with StorageType, it later decides whether the
            ' outlet section is skipped, printed through SisetuDanmenB2, or printed as orifice
            ' formulas.
            If (SideWeirCalcMode = 1) And (QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12) Then
                sideWeirFlag = 1
            Else
                sideWeirFlag = 2
            End If

            ' ICHC8 is forced to 2 when reporting the row equal to MIKEDAN or when III5 is 1. It
            ' is not read again in this method.
            If CurrentRow = MIKEDAN Or III5 = 1 Then ICHC8 = 2
            ' This counts outlets whose type code in IORDMND is 3, 4, 5, 6, 9, 10, 11 or 12. With
            ' ICASEA1 = 2, only the case column equal to PatternFactor is examined. For example,
            ' with 2 outlets, 3 cases and PatternFactor 2, only K = 2 is tested, so nc is at most
            ' 2.
            nc = 0
            For N = 1 To IORSU(CurrentRow, ColumnIndex2)
                For K = 1 To IORIF(CurrentRow, ColumnIndex2)
                    If ICASEA1 = 1 Or (ICASEA1 = 2 And K = PatternFactor(CurrentRow, ColumnIndex2)) Then
                        Select Case IORDMND(CurrentRow, ColumnIndex2, N, K)
                            Case 3, 4, 5, 6, 9, 10, 11, 12
                                nc = nc + 1
                        End Select
                    End If
                Next K
            Next N
            ' ISINTO is 1 when at least one such outlet exists, and 2 otherwise. It later decides
            ' whether the outlet-table heading gets "、浸透量等" appended. nc is then reused as a stage
            ' counter.
            If nc >= 1 Then ISINTO = 1 Else ISINTO = 2
            ' CurrentValue is the row cursor. Text is drawn at PageY1 + CurrentValue * 5, so one
            ' unit is one 5-unit line, and a step of 2 leaves a blank line.
            CurrentValue = 0
            ttl = format2(IPG, "0") & ". 計算条件"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 2
            '許容放流量表示
            If MIKEDAN > 1 And CurrentRow = MIKEDAN Then
                ttl = "(池及び流域番号)"
                PrnText(PageX1 + 5, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 2
                For N = 1 To MIKEDAN
                    For K = 1 To 10
                        If K = 1 Then
                            ttl = format2(N, "#0") & "段目"
                            PrnText(PageX1 + 5, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        End If
                        ' Only slots flagged by MIKEQ = 1 show a label from BANGOS. The others get
                        ' a single space so the row still lines up.
                        If MIKEQ(N, K) = 1 Then
                            textPart = BANGOS(MIKEBANGO(N, K))
                        Else
                            textPart = " "
                        End If
                        PrnText(PageX1 + 10 + K * 10, PageY1 + CurrentValue * 5, 0, textPart, 0, 5, 0)

                        ' For every flagged slot except those on the last stage, a connector is
                        ' drawn from just under the label (x + 2.4) to the fixed x PageX1 + 62.4
                        ' on the next row. For K = 3 that runs from PageX1 + 42.4 to PageX1 +
                        ' 62.4, about one line (5 units) lower.
                        If MIKEQ(N, K) = 1 AndAlso N <> MIKEDAN Then
                            PrnLine(PageX1 + 10 + K * 10 + 2.4, PageY1 + CurrentValue * 5 - 0.5, PageX1 + 10 + 50 + 2.4, PageY1 + CurrentValue * 5 + 5, PRITPP, 0, 0)
                        End If
                    Next K
                    CurrentValue = CurrentValue + 2
                Next N
            End If

            '一覧表
            If IBOCHO2L2 = 2 Or (IBOCHO2L2 = 1 And CalcMethod(CurrentRow, ColumnIndex2) = 1) Then
                ttl = Space(2) & "(1)流域諸元"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                ' The last stage of a multi-stage setup gets the "①" catchment heading. Otherwise
                ' the heading is the category name with its last three characters cut off, which
                ' assumes the name has at least three characters. Two-tank ponds (ITOSHI 2) get a
                ' suffix.
                If MIKEDAN > 1 And CurrentRow = MIKEDAN Then
                    CurrentValue = CurrentValue + 1
                    ttl = Space(4) & "①流域面積・流出係数等"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                Else
                    CurrentValue = CurrentValue + 1
                    ttl = Space(4) & Mid(CategoryNames(CurrentRow, ColumnIndex2), 1, Len(CategoryNames(CurrentRow, ColumnIndex2)) - 3)
                    If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then ttl = ttl & "－２槽式洪水調節池"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End If
                CurrentValue = CurrentValue + 1
                ' The following loops overwrite CurrentRow and ColumnIndex2 so that the helpers
                ' read each pond in turn. The saved pair is put back after the infiltration note.
                savedRow = CurrentRow : savedCol = ColumnIndex2
                ' IyokoS and the three shared counters are reset before the helpers run. IndexFive
                ' in particular is read after the loop to decide whether the storage-infiltration
                ' note is printed.
                IyokoS = CInt(Iinelong)
                columnNo = 0 : IndexFour = 0 : IndexFive = 0 : lineOffset = 0
                ' A non-final stage reports only its own pond through one helper call.
                ' PGjoken21Sub2 is used when IUSUISINTO is 2 and the pond's FlowAreaMatrix is 1 or
                ' 3, and PGjoken21Sub1 otherwise.
                If MIKEDAN > 1 And CurrentRow < MIKEDAN Then
                    If IUSUISINTO = 2 And (FlowAreaMatrix(CurrentRow, ColumnIndex2) = 1 Or FlowAreaMatrix(CurrentRow, ColumnIndex2) = 3) Then
                        PGjoken21Sub2(Pict, columnCount, nc, lineOffset)
                    Else
                        PGjoken21Sub1(Pict, columnCount, nc, lineOffset)
                    End If
                Else
                    ' Single-stage and last-stage reports list every pond of every stage. nc is
                    ' both the stage loop variable and the stage argument passed to the helpers.
                    For nc = 1 To MIKEDAN
                        CurrentRow = nc
                        ' With HydroJudgeCode 2, only the last stage lists ponds. A stage is also
                        ' skipped when IFCA for its last pond column is 0. Because CurrentRow
                        ' equals nc here, MikeRowCounts(CurrentRow) and MikeRowCounts(nc) are the
                        ' same count.
                        If HydroJudgeCode = 1 Or (HydroJudgeCode = 2 And nc = MIKEDAN) Then
                            If IFCA(CurrentRow, MikeRowCounts(CurrentRow)) = 0 Then columnCount = 0 Else columnCount = MikeRowCounts(nc)
                        Else
                            columnCount = 0
                        End If
                        For N = 1 To columnCount
                            ' ColumnIndex2 is the module-level pond index that the helpers read,
                            ' so it must be set before each call.
                            ColumnIndex2 = N
                            If IUSUISINTO = 2 And (FlowAreaMatrix(CurrentRow, ColumnIndex2) = 1 Or FlowAreaMatrix(CurrentRow, ColumnIndex2) = 3) Then
                                PGjoken21Sub2(Pict, columnCount, nc, lineOffset)
                            Else
                                PGjoken21Sub1(Pict, columnCount, nc, lineOffset)
                            End If
                        Next
                    Next
                End If
                ' The helpers set IndexFive to 1, presumably when a pond uses the
                ' storage-infiltration model. In that case a six-line explanation of the model is
                ' appended once after the whole table.
                If IndexFive = 1 Then
                    Ikosu = 6
                    ' This is the page-break rule used throughout. If the cursor plus the reserved
                    ' lines would pass Igyosu, PRPAGE(1) and PrintNewPage run and the cursor is
                    ' reset so that the next increment lands on row 0. For example, with Igyosu =
                    ' 50, CurrentValue = 46 and Ikosu = 6, 52 > 50 forces a new page, and -1 + 1
                    ' puts the first note line at row 0.
                    If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -1
                    CurrentValue = CurrentValue + 1
                    ttl = Space(6) & "○浸透施設の流出モデルは、「貯留浸透モデル」を使用する。"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1
                    ttl = Space(10) & "浸透施設の空隙が満杯になるまでは、dS/dt=Qi-Q-Qo､Q=f(H)の連続の式により計算する。"
                    ' The long equation lines are drawn at sizes 3.2 and 2.6 instead of 4 so they
                    ' fit the width.
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 3.2, 0)
                    CurrentValue = CurrentValue + 1
                    ttl = Space(10) & "浸透施設の空隙が満杯後は、Qi(t)≦Qの場合Qo(t)=0､Qi(t)＞Qの場合Qo(t)=Qi(t)-Qにより計算する。"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 3.2, 0)
                    CurrentValue = CurrentValue + 1
                    ttl = Space(13) & "S:空隙貯留量(=f(H))　H:浸透施設内の湛水位　Q:湛水位Hの関数として与えられる浸透量(空隙満杯時に設計浸透量となる)"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 2.6, 0)
                    CurrentValue = CurrentValue + 1
                    ttl = Space(13) & "Qi:浸透施設への流入量 Q:浸透量 Qo:浸透施設通過後の流出量 t:時間 "
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 2.6, 0)
                End If
                ' Restoring the pair here puts back the pond being reported, which all the
                ' following sections read.
                CurrentRow = savedRow : ColumnIndex2 = savedCol
                ' A single pond, or a non-final stage, gets Qc, T and TP as simple lines. The last
                ' stage of a multi-stage setup gets the per-pond table instead.
                If (MIKEDAN > 1 And CurrentRow < MIKEDAN) Or MIKEDAN = 1 Then
                    Ikosu = 4
                    If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -1
                    ' A QC value of exactly 100 is printed as "考慮しない" rather than as a number. The
                    ' same value is handled the same way in the multi-stage table and in the
                    ' peak-cut test.
                    If QC(CurrentRow, ColumnIndex2) <> 100 Then
                        CurrentValue = CurrentValue + 1
                        ttl = Space(6) & "○許容放流量　　　Qc=" & format2(QC(CurrentRow, ColumnIndex2), SEIDOS) & " (m3/s)"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    Else
                        CurrentValue = CurrentValue + 1
                        ttl = Space(6) & "○許容放流量　　　考慮しない"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    End If
                    CurrentValue = CurrentValue + 1
                    ttl = Space(6) & "○洪水到達時間　　 T=" & format2(ArrivalTimes(CurrentRow, ColumnIndex2), "##0") & "(分)"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    ' The time-step line appears only when IRYUSAPORO is 0 or 2. Value 1 omits it.
                    Select Case IRYUSAPORO
                        Case 0, 2
                            CurrentValue = CurrentValue + 1
                            ttl = Space(6) & "○計算時間ピッチ　TP=" & format2(CalcTimeStep, "##0.0") & "(分) "
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    End Select
                Else
                    CurrentValue = CurrentValue + 1
                    ' When LevelIndex is 2, only one line is reserved. Otherwise the reservation
                    ' is 8 plus the total number of ponds over all stages. For example, stages
                    ' with 2 and 1 ponds give lineIndex 3 and Ikosu 11.
                    If LevelIndex(CurrentRow, ColumnIndex2) = 2 Then
                        Ikosu = 1
                    Else
                        lineIndex = 0
                        For N = 1 To MIKEDAN
                            For K = 1 To MikeRowCounts(N)
                                lineIndex = lineIndex + 1
                            Next
                        Next
                        Ikosu = 8 + lineIndex
                    End If
                    If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -1
                    CurrentValue = CurrentValue + 1
                    ttl = Space(4) & "②流域ごとの洪水到達時間と許容放流量"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 2
                    ttl = Space(6) & "池又は流域から放流された流量が直下段の池へ流入するものとする。"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)


                    ' Table cells are filled in Naiyo, with header text in rows 2 and 3.
                    ' HydroJudgeCode 1 gives six columns (pond, area name, file, T, time to the
                    ' next stage, Qc). Other values give only pond, file and time to the next
                    ' stage.
                    PRZERO()
                    If HydroJudgeCode = 1 Then
                        Naiyo(2, 1) = "池及び流域"
                        Naiyo(2, 2) = " 流　域　名 "
                        Naiyo(2, 3) = "    ファイル名    "
                        Naiyo(2, 4) = "洪水到達時間"
                        Naiyo(2, 5) = "次段池迄の洪水"
                        Naiyo(2, 6) = "許容放流量"
                        Naiyo(3, 4) = "T(分)"
                        Naiyo(3, 5) = "到達時間(分)"
                        Naiyo(3, 6) = "Qc(m3/s)"
                    Else
                        Naiyo(2, 1) = "池及び流域"
                        Naiyo(2, 2) = "    ファイル名    "
                        Naiyo(2, 3) = "次段池迄の洪水"
                        Naiyo(3, 3) = "到達時間(分)"
                    End If
                    ' lineIndex starts at 2 and is incremented before use, so the first data row
                    ' is Naiyo row 4, directly below the two header rows.
                    lineIndex = 2
                    For N = 1 To MIKEDAN
                        For K = 1 To MikeRowCounts(N)
                            lineIndex = lineIndex + 1
                            ' Only the first pond of each stage carries the stage number. Later
                            ' ponds are indented with spaces so that their BANGOS labels align
                            ' under it.
                            If K = 1 Then
                                Naiyo(1 + lineIndex, 1) = format2(N, "#0") & "段目" & BANGOS(K)
                            Else
                                Naiyo(1 + lineIndex, 1) = "  　　" & BANGOS(K)
                            End If
                            If HydroJudgeCode = 1 Then
                                areaType = FlowAreaMatrix(N, K)
                                ' Area type 5 is looked up as 4 in RYUNAME, so both print the same
                                ' name.
                                If areaType = 5 Then areaType = 4
                                Naiyo(1 + lineIndex, 2) = RYUNAME(areaType)
                                ' DirD2 is called first because the next cell takes the
                                ' module-level Extension right after it. Reordering these two
                                ' lines would print the previous pond's value.
                                DirD2(HydroMatrix(N, K))
                                Naiyo(1 + lineIndex, 3) = Extension
                                Naiyo(1 + lineIndex, 4) = format2(ArrivalTimes(N, K), "##0")
                                Naiyo(1 + lineIndex, 5) = format2(MTOTATU(N, K), "##0")
                                ' The same QC sentinel applies here: 100 prints "考慮なし", and any
                                ' other value is printed with three decimals.
                                If QC(N, K) <> 100 Then
                                    Naiyo(1 + lineIndex, 6) = format2(QC(N, K), "##0.000")
                                Else
                                    Naiyo(1 + lineIndex, 6) = "考慮なし"
                                End If
                            Else
                                DirD2(HydroMatrix(N, K))
                                Naiyo(1 + lineIndex, 2) = Extension
                                Naiyo(1 + lineIndex, 3) = format2(MTOTATU(N, K), "##0")
                            End If
                        Next K
                    Next N
                    fontScale = 3.8
                    Itate = 2
                    ' TATEP gives the header and data row counts to DrawTable. For example, three
                    ' ponds leave lineIndex at 5, so TATEP(2) = 3 and the cursor advances 2 + 3
                    ' rows past the table.
                    TATEP(1) = 2
                    TATEP(2) = lineIndex - 2
                    DrawTable(PageX1 + 12, 0, 0, fontScale, 0, 0, False, Nothing)
                    CurrentValue = CurrentValue + TATEP(1) + TATEP(2)
                    CurrentValue = CurrentValue + 1
                    ttl = Space(6) & "※次段池迄の洪水到達時間(分):対象池又は流域から次の段の流入池までの流入時間"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    If ISTIKE = 1 Then
                        CurrentValue = CurrentValue + 1
                        ttl = Space(6) & "※最終池以外の条件・結果等は各施設の項目を参照のこと。"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    End If

                    Ikosu = 3
                    ' The reset value -2 matches the +2 that follows, so after a page break the
                    ' heading still lands on row 0.
                    If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                    CurrentValue = CurrentValue + 2
                    ttl = Space(4) & "③計算時間ピッチ　TP=" & format2(CalcTimeStep, "##0.0") & "(分) "
                    If MIKEDAN > 1 Then ttl = ttl & "（すべての池・流域における統一計算時間ピッチ）"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End If
                ' The river (discharge point) block is printed when _pageLimit or _pageNumber is
                ' 1. Its reservation grows by IFCARV. The heading carries the "④" number only in
                ' the multi-stage last-stage layout, to continue the ①–③ sequence printed above.
                If _pageLimit = 1 Or _pageNumber = 1 Then
                    Ikosu = 4 + IFCARV(CurrentRow, ColumnIndex2)
                    If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                    CurrentValue = CurrentValue + 2
                    If (MIKEDAN > 1 And CurrentRow < MIKEDAN) Or MIKEDAN = 1 Then
                        ttl = Space(4) & "河川(放流地点)の流域面積及び流出係数"
                    Else
                        ttl = Space(4) & "④河川(放流地点)の流域面積及び流出係数"
                    End If
                    ttl = ttl & "(Tr:放流地点河川位置までの洪水到達時間)"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1
                    ' This uses the same save, reset and loop pattern as the catchment table, but
                    ' every pond goes through Sub2. columnCount is both the inner loop bound and
                    ' an argument passed to Sub2.
                    savedRow = CurrentRow : savedCol = ColumnIndex2
                    IyokoS = CInt(Iinelong)
                    columnNo = 0
                    IndexFour = 0
                    IndexFive = 0
                    lineOffset = 0
                    If MIKEDAN > 1 And CurrentRow < MIKEDAN Then
                        Call Sub2(lineOffset, weirShapeFlag, riverWork1, riverWork2, riverWork3, columnCount)
                    Else
                        For nc = 1 To MIKEDAN
                            CurrentRow = nc
                            If HydroJudgeCode = 1 Or (HydroJudgeCode = 2 And nc = MIKEDAN) Then
                                columnCount = MikeRowCounts(nc)
                            Else
                                columnCount = 0
                            End If
                            For N = 1 To columnCount
                                ColumnIndex2 = N
                                Call Sub2(lineOffset, weirShapeFlag, riverWork1, riverWork2, riverWork3, columnCount)
                            Next
                        Next
                    End If
                    CurrentRow = savedRow : ColumnIndex2 = savedCol
                End If

                If IR(CurrentRow, ColumnIndex2) = 1 Then
                    Ikosu = 15
                ElseIf IR(CurrentRow, ColumnIndex2) = 2 And IRT(CurrentRow, ColumnIndex2) <> 9999 And IRG(CurrentRow, ColumnIndex2) = 2 Then
                    Ikosu = 23
                End If
                ' This page break is unconditional, so the rainfall section always starts at the
                ' top of a page whatever the cursor position.
                PRPAGE(1)

                ' The page is counted and the rainfall section always starts on a new page.
                PrintNewPage()
                ' Starting at -1 and stepping by 2 puts the rainfall heading on row 1.
                CurrentValue = -1

                ' A pond with no catchment (CA = 0) and ValueCount 1 only states that its inflow
                ' comes from upstream ponds. With ValueCount 0 and CA 0, the full rainfall block
                ' still prints, with a note that the conditions belong to another pond's
                ' catchment.
                If ValueCount = 1 And CA(CurrentRow, ColumnIndex2) = 0 Then
                    CurrentValue = CurrentValue + 2
                    ttl = Space(2) & "(2)降雨条件"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 2
                    ttl = Space(4) & "流域がないため上流池からの流入のみ"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                Else
                    CurrentValue = CurrentValue + 2
                    ttl = Space(2) & "(2)降雨条件"
                    If ValueCount = 0 And CA(CurrentRow, ColumnIndex2) = 0 Then ttl = ttl & "(本池は流域なし､他池の流域の条件)"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 2
                    ' With _pageLimit 1, a "(池用)" line is added and the sub-headings keep full
                    ' indent. Otherwise indentShift = 2 pulls every sub-heading two spaces left,
                    ' for example Space(6 - 2) = 4.
                    If _pageLimit = 1 Then
                        ttl = Space(4) & "(池用)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        indentShift = 0
                    Else
                        indentShift = 2
                    End If
                    ttl = Space(6 - indentShift) & "①降雨波形"
                    waveNames(1) = "前方集中型" : waveNames(2) = "中央集中型" : waveNames(3) = "後方集中型" : waveNames(4) = "石黒型"
                    waveNames(5) = "実績降雨"
                    waveNames(12) = "中央集中型（次点ピークは左側）"

                    savedRow = CurrentRow : savedCol = ColumnIndex2
                    ' The same test recurs in each rainfall subsection. A single pond, a non-final
                    ' stage, or ValueCount 0 prints one block. The multi-stage last stage lists
                    ' stages 1 to savedRow pond by pond.
                    If (MIKEDAN > 1 And CurrentRow < MIKEDAN) Or MIKEDAN = 1 Or ValueCount = 0 Then
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        SUB5(waveNames)
                    Else
                        ' _rowsUsed counts the ponds listed so far. The subsection heading is
                        ' printed before the first listed pond, and each later pond only moves the
                        ' cursor down a line before its label.
                        _rowsUsed = 0
                        For N = 1 To savedRow
                            For K = 1 To MikeRowCounts(N)
                                CurrentRow = N : ColumnIndex2 = K
                                _rowsUsed = _rowsUsed + 1
                                If (CurrentRow <> MIKEDAN) And (_rowsUsed = 1) Then
                                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                    CurrentValue = CurrentValue + 1
                                    ttl = ""
                                ElseIf (_rowsUsed > 1) Then
                                    CurrentValue = CurrentValue + 1
                                    ttl = ""
                                End If
                                ' The stage/pond label is built in the module-level ttl without
                                ' being printed here. It is still in ttl when SUB5 is called. The
                                ' full-width padding on non-final labels keeps them the same width
                                ' as the "(最終池)" label.
                                If ((CurrentRow <> MIKEDAN) And (_rowsUsed = 1)) Or (_rowsUsed > 1) Then
                                    ttl = ttl & Space(9 - indentShift) & Format(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2)
                                    If MIKEDAN > 1 And N = MIKEDAN Then
                                        ttl = ttl & "(最終池)"
                                    Else
                                        ttl = ttl & " 　　　 "
                                    End If
                                End If

                                SUB5(waveNames)
                            Next K
                        Next N
                    End If
                    CurrentRow = savedRow : ColumnIndex2 = savedCol

                    CurrentValue = CurrentValue + 1
                    ttl = Space(6 - indentShift) & "②降雨継続時間"
                    savedRow = CurrentRow : savedCol = ColumnIndex2
                    ' The duration subsection uses the same single-versus-list choice. SUB6
                    ' receives durationCode, a local that this method never assigns.
                    If (MIKEDAN > 1 And CurrentRow < MIKEDAN) Or MIKEDAN = 1 Or ValueCount = 0 Then
                        SUB6(durationCode)
                    Else
                        _rowsUsed = 0

                        For N = 1 To savedRow
                            ' The inner bound here is savedCol, not MikeRowCounts, so every stage
                            ' is scanned up to the reported pond's column index.
                            For K = 1 To savedCol
                                CurrentRow = N : ColumnIndex2 = K
                                ' A pond is listed only if its ShapeCode differs from the last
                                ' stage's first pond, or if it is on the last stage. For example,
                                ' with ShapeCode(1,1) = 2 and ShapeCode(MIKEDAN,1) = 2, stage 1
                                ' pond 1 is skipped, and _rowsUsed does not count it.
                                If ShapeCode(CurrentRow, ColumnIndex2) <> ShapeCode(MIKEDAN, 1) Or CurrentRow = MIKEDAN Then

                                    _rowsUsed = _rowsUsed + 1
                                    If (CurrentRow <> MIKEDAN) And (_rowsUsed = 1) Then
                                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                        CurrentValue = CurrentValue + 1
                                        ttl = ""
                                    ElseIf (_rowsUsed > 1) Then
                                        CurrentValue = CurrentValue + 1
                                        ttl = ""
                                    End If
                                    If ((CurrentRow <> MIKEDAN) And (_rowsUsed = 1)) Or (_rowsUsed > 1) Then
                                        ttl = ttl & Space(9 - indentShift) & Format(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2)
                                        If MIKEDAN > 1 And N = MIKEDAN Then
                                            ttl = ttl & "(最終池)"
                                        Else
                                            ttl = ttl & " 　　　 "
                                        End If
                                    End If
                                    SUB6(durationCode)

                                End If
                            Next K
                        Next N
                    End If
                    CurrentRow = savedRow : ColumnIndex2 = savedCol

                    CurrentValue = CurrentValue + 1
                    ttl = Space(6 - indentShift) & "③降雨強度式"
                    savedRow = CurrentRow : savedCol = ColumnIndex2
                    If (MIKEDAN > 1 And CurrentRow < MIKEDAN) Or MIKEDAN = 1 Or ValueCount = 0 Then
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        SUB7(intensityCode, intensityFactor, savedRow, Pict, intensityValue)
                    Else
                        _rowsUsed = 0
                        ' This list is limited like the catchment table: with HydroJudgeCode 2,
                        ' only the last stage gets savedCol columns, and earlier stages get none.
                        For N = 1 To savedRow
                            If HydroJudgeCode = 1 Or (HydroJudgeCode = 2 And N = MIKEDAN) Then
                                columnCount = savedCol
                            Else
                                columnCount = 0
                            End If
                            For K = 1 To columnCount
                                CurrentRow = N : ColumnIndex2 = K
                                _rowsUsed = _rowsUsed + 1
                                ' There are three cases. The first pond of stage 1 (non-final)
                                ' prints the heading and clears ttl. Later ponds only move down.
                                ' Any other first pond prints the heading and keeps it in ttl. For
                                ' example, with HydroJudgeCode 2 the first pond is on the last
                                ' stage: the heading prints, no label follows, and SUB7 is called
                                ' with the heading still in ttl.
                                If (CurrentRow = 1) And (CurrentRow <> MIKEDAN) And (_rowsUsed = 1) Then
                                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                    CurrentValue = CurrentValue + 1
                                    ttl = ""
                                ElseIf (_rowsUsed > 1) Then
                                    CurrentValue = CurrentValue + 1
                                    ttl = ""
                                Else
                                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                    CurrentValue = CurrentValue + 1
                                End If

                                If ((CurrentRow <> MIKEDAN) And (_rowsUsed = 1)) Or (_rowsUsed > 1) Then
                                    ' Unlike the wave and duration lists, this label is printed
                                    ' right here with an 8-space indent. SUB7 then adds the
                                    ' intensity details below it.
                                    ttl = Space(8 - indentShift) & Format(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2)
                                    If MIKEDAN > 1 And N = MIKEDAN Then ttl = ttl & "(最終池)"

                                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                                End If
                                SUB7(intensityCode, intensityFactor, savedRow, Pict, intensityValue)
                            Next K
                        Next N
                    End If
                    CurrentRow = savedRow : ColumnIndex2 = savedCol

                    CurrentValue = CurrentValue + 1
                    ttl = Space(6 - indentShift) & "④流入公式"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    ' IRYUSAPORO 2 prints only the "④流入公式" heading. 0 draws the rational formula,
                    ' with 1/360 as a fraction and the rest of the text continued at XXX1. 1 names
                    ' the triangular unit hydrograph and leaves the drawing to SankakuSiki.
                    Select Case IRYUSAPORO
                        Case 2
                        Case 0
                            CurrentValue = CurrentValue + 1
                            _formulaLabel = Space(13 - indentShift) & "合理式　  Q=" : _valueLabel = "1" : _formulaTail = "360"
                            ' The text after the fraction is drawn at XXX1. This and the later
                            ' formula blocks treat XXX1 as the x just after the drawn fraction.
                            DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 3.5)
                            ttl = "･f･ri･A" : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        Case 1
                            CurrentValue = CurrentValue + 1
                            ttl = Space(13 - indentShift) & "三角形単位図法"

                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1

                            ' The indent is passed as twice LenMbcs of the leading spaces, the
                            ' same conversion from text width to x units used elsewhere in this
                            ' method.
                            SankakuSiki(Pict, LenMbcs(Space(13 - indentShift)) * 2)
                    End Select
                End If

                If _pageLimit = 1 Then SHIKIKASENSUB(Pict)
            End If

            ' The alternative branch lists the pre-regulation flow wave: step number, elapsed
            ' minutes and the PC value for each of ISCOSU steps. Long lists are split into
            ' side-by-side table columns and then onto further pages.
            If IBOCHO2L2 = 1 And CalcMethod(CurrentRow, ColumnIndex2) <> 1 Then

                '調節前の流量波形表
                ttl = Space(2) & "(1)調節前流量"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                If SISETU(ColumnIndex2) <> "" Then
                    CurrentValue = CurrentValue + 2
                    ttl = Space(4) & "洪水名称=" & SISETU(ColumnIndex2)
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End If
                CurrentValue = CurrentValue + 2
                ' ArrivalTimes serves here as the time step of the flow wave, so elapsed time is
                ' ArrivalTimes * (N - 1). For example, T = 10 gives 0, 10, 20 and 30 minutes for
                ' steps 1 to 4.
                ttl = Space(4) & "調節前流量波形の時間ピッチ t=" & format2(ArrivalTimes(CurrentRow, ColumnIndex2), "##0") & "分"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1

                If IyoshiTY = 1 Then
                    fontScale = 4
                Else
                    fontScale = 4
                End If
                PRZERO()
                columnNo = 0
                ' IyokoS, the number of columns allowed per page, starts at 1 and is only
                ' recomputed when the second column is reached.
                IyokoS = 1
                maxRows = 0 : IPTR = 0
                SetFlowTableHeaders()
                For N = 1 To ISCOSU(CurrentRow, ColumnIndex2)
                    IPTR = IPTR + 1
                    elapsedMinutes = ArrivalTimes(CurrentRow, ColumnIndex2) * (N - 1)
                    Naiyo(1 + IPTR + 2, 1) = format2(N, "##0")
                    Naiyo(1 + IPTR + 2, 2) = format2(elapsedMinutes, "#####0")
                    Naiyo(1 + IPTR + 2, 3) = format2(PC(CurrentRow, ColumnIndex2, N), SEIDOS)

                    ' A column is flushed when the last step is reached or when the rows would
                    ' reach the usable page height Int(Igyosu * 4 / fontScale). With fontScale 4
                    ' that limit is just Igyosu. The 3 allows for the two header rows and the row
                    ' offset.
                    If N = ISCOSU(CurrentRow, ColumnIndex2) Or (CurrentValue + IPTR + 3 >= Int(Igyosu * 4 / fontScale)) Then
                        columnNo = columnNo + 1
                        ' The columns per page are the line width Iinelong divided by the stride
                        ' Xfx2 - Xfx1 + 10, truncated, with a minimum of 1. For example, Iinelong
                        ' 180 and a 50-unit table give Int(180 / 60 + 0.1) = 3 columns.
                        If columnNo = 2 Then IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1) : If IyokoS = 0 Then IyokoS = 1
                        Itate = 2
                        TATEP(1) = 2
                        TATEP(2) = IPTR
                        ' When the next column would not fit across the page, the table moves to a
                        ' new page and restarts as column 1 at row 0.
                        If columnNo > IyokoS Then
                            columnNo = 1 : PRPAGE(1) : PrintNewPage() : CurrentValue = 0
                        End If
                        ' Each column is offset from x = 32 by the same stride, so the third
                        ' column starts at 32 + 2 * (Xfx2 - Xfx1 + 10).
                        tableX = 32 + (columnNo - 1) * (Xfx2 - Xfx1 + 10)
                        If maxRows < TATEP(1) + TATEP(2) Then maxRows = TATEP(1) + TATEP(2)
                        DrawTable(tableX, 0, 0, fontScale, 0, 1, False, Nothing)
                        IPTR = 0
                        ' If more steps remain after the page's last column is drawn, the cursor
                        ' returns to row 0 so that the next column, which will start a new page,
                        ' begins at the top.
                        If N < ISCOSU(CurrentRow, ColumnIndex2) And columnNo > 1 And columnNo Mod IyokoS = 0 Then CurrentValue = 0
                        PRZERO()
                        SetFlowTableHeaders()
                    End If
                Next N
                ' The cursor moves past the tallest column, scaled by fontScale / 4. For example,
                ' maxRows 20 at fontScale 4 adds 20 rows.
                CurrentValue = CurrentValue + maxRows * fontScale / 4
            End If

            '放流施設（2．(5)オリフィス)の条件
            ss = 0
            For N = 1 To IORIF(CurrentRow, ColumnIndex2)
                For K = 1 To IORSU(CurrentRow, ColumnIndex2) + 1
                    If ICASEA1 = 1 Or (ICASEA1 = 2 And N = PatternFactor(CurrentRow, ColumnIndex2)) Then
                        If IORDMNOLD(CurrentRow, ColumnIndex2, K, N) = 2 Then ss = ss + 1
                    End If
                Next K
            Next N
            ' For the last stage of a multi-stage setup with no cases, a fixed 10 extra lines are
            ' reserved instead.
            If MIKEDAN > 1 And CurrentRow = MIKEDAN And IORIF(CurrentRow, ColumnIndex2) = 0 Then ss = 10
            ' Two-tank ponds count the same code-2 entries in the MASU arrays, over IORSUMASU of
            ' the first entry plus one. The count only feeds the reservation for the outlet table.
            If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                masuCount = 0
                For N = 1 To IORIFMASU(CurrentRow, ColumnIndex2)
                    For K = 1 To IORSUMASU(CurrentRow, ColumnIndex2, 1) + 1
                        If ICASEA1 = 1 Or (ICASEA1 = 2 And N = PatternFactor(CurrentRow, ColumnIndex2)) Then
                            If IORDMNMASU(CurrentRow, ColumnIndex2, K, N) = 2 Then masuCount = masuCount + 1
                        End If
                    Next K
                Next N
            End If

            ' The reservation is 6 heading lines, plus the outlet rows (all cases, or only one
            ' when ICASEA1 is 2), plus 2, plus ss. For example, IORIF 2, IORSU 3 and ss 1 give 6 +
            ' 2 * 4 + 2 + 1 = 17.
            If ICASEA1 = 1 Then
                Ikosu = 6 + IORIF(CurrentRow, ColumnIndex2) * (IORSU(CurrentRow, ColumnIndex2) + 1) + 2 + ss
            Else
                Ikosu = 6 + (IORSU(CurrentRow, ColumnIndex2) + 1) + 2 + ss
            End If
            ' Without a page break, the cursor still moves one extra line, so there is a two-line
            ' gap before the outlet heading.
            If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -1 Else CurrentValue = CurrentValue + 1
            CurrentValue = CurrentValue + 1
            ' The outlet section is skipped in two cases: side-weir storage type 2, or no outlets
            ' without being the infiltration-only case (IUSUISINTO 2 with QphTable 9). In that
            ' case only PRPAGE(3) may run, and the method ends after the If.
            If (sideWeirFlag = 1 And StorageType(CurrentRow, ColumnIndex2) = 2) Or (sideWeirFlag = 2 And Not (IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9) And IORSU(CurrentRow, ColumnIndex2) = 0) Then
                If PointNumbers(2) = 0 Then PRPAGE(3)
            Else
                If sideWeirFlag = 1 And StorageType(CurrentRow, ColumnIndex2) = 1 Then
                    ttl = Space(2) & "(3)放流施設（オリフィス・ポンプ等）の条件"
                ElseIf IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                    Select Case SINTOMODEL(CurrentRow, ColumnIndex2)
                        Case 1
                            Ikosu = 15
                            ttl = Space(2) & "(3)有効降雨モデルによる浸透量等の算定方法"
                        Case 2
                            Ikosu = 11
                            ttl = Space(2) & "(3)一定量差し引きモデルによる浸透量等の算定方法"
                        Case 3
                            Ikosu = 22
                            ttl = Space(2) & "(3)貯留浸透モデルによる浸透量等の算定方法"
                    End Select
                    If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -1


                Else
                    If sideWeirFlag = 1 And StorageType(CurrentRow, ColumnIndex2) = 1 Then
                        Ikosu = 6
                        If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = 0
                    End If
                    ttl = Space(2) & "(3)放流施設（オリフィス・浸透・ポンプ等）の条件"

                End If

                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                ' Side-weir storage type 1 hands the whole facility description to SisetuDanmenB2.
                ' Two-tank ponds draw a diagram and a fixed description instead.
                If sideWeirFlag = 1 And StorageType(CurrentRow, ColumnIndex2) = 1 Then
                    Call SisetuDanmenB2(Pict)
                ElseIf ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                    Ikosu = 12
                    If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = 0
                    fontScale = 3
                    drawX = PageX1
                    drawY = PageY1 + CurrentValue * 5
                    ' IORDMN of the first outlet of the first case picks the second-tank variant:
                    ' codes 1 or 2 give 1 and code 4 gives 2. Any other code leaves tankType at
                    ' its previous value, and the Select below then adds no paragraph.
                    If IORDMN(CurrentRow, ColumnIndex2, 1, 1) = 1 Or IORDMN(CurrentRow, ColumnIndex2, 1, 1) = 2 Then
                        tankType = 1
                    ElseIf IORDMN(CurrentRow, ColumnIndex2, 1, 1) = 4 Then
                        tankType = 2
                    End If
                    ' The diagram reserves 12 rows, and the cursor is moved past it by the same 12
                    ' right after the call.
                    Call HoOrifisToshiGata(Pict, 1, tankType, 1, 1, 3, drawX, drawY, fontScale, 1, 1)
                    CurrentValue = CurrentValue + 12
                    fontScale = 4
                    If IyoshiTY = 1 Then
                        Ikosu = 11
                    Else
                        Ikosu = 10
                    End If
                    If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                    CurrentValue = CurrentValue + 2
                    ttl = Space(4) & "２槽式洪水調節池－第１槽(流入槽)と第２槽(調節池)で構成される｡"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    ' Long paragraphs are put in JJ3 and passed to Multiline together with two
                    ' numeric arguments, instead of being split by hand.
                    JJ3 = "○まず､水路の流水を流入槽(オリフィスと越流堰付)に導き､許容放流量以下の流量はオリフィスから下流水路等へ放流しつつ､流入槽の越流堰から隣接設置する調節池に越流させる｡"
                    Call Multiline(JJ3, 6, 8)
                    CurrentValue = CurrentValue + 1
                    ttl = Space(8) & "･越流堰の計算は､本間の正面越流の台形堰公式を使用(詳細は後述)"
                    PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    Select Case tankType
                        Case 1
                            JJ3 = "○次に､調節池(流入槽方向に流れるフラップゲート付)に貯留した水位と流入槽水位の相互関係によって､流入槽方向へ水の移動を行う｡"
                            Call Multiline(JJ3, 6, 8)
                            JJ3 = "･調節池からフラップゲート(オリフィス)による流入槽への流出計算は､札幌市建設局土木部河川課のもぐりオリフィス計算による。(詳細は後述)"
                            Call Multiline(JJ3, 8, 9)
                        Case 2
                            JJ3 = "○次に､調節池(ポンプ施設付)に貯留した水はポンプで排水する｡"
                            Call Multiline(JJ3, 6, 8)
                    End Select
                    CurrentValue = CurrentValue + 1

                End If
                ' The method details are printed for every pond except the last stage of a
                ' multi-stage setup, provided it has cases or is the infiltration-only case.
                If Not (MIKEDAN > 1 And CurrentRow = MIKEDAN) AndAlso (IORIF(CurrentRow, ColumnIndex2) > 0 Or (IORIF(CurrentRow, ColumnIndex2) = 0 And IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9)) Then
                    If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                        CurrentValue = CurrentValue + 1
                        Select Case SINTOMODEL(CurrentRow, ColumnIndex2)
                            Case 1
                                ' effectiveRain is KFC * RPCH / 60 rounded to 1/SEIDO with Int(x *
                                ' SEIDO + 0.5001) / SEIDO. For example, KFC 30 and RPCH 10 give 5,
                                ' and with SEIDO 1000 a value of 1.2345 becomes Int(1235.0001) /
                                ' 1000 = 1.235.
                                effectiveRain = Int(KFC(CurrentRow, ColumnIndex2) * RPCH(CurrentRow, ColumnIndex2) / 60 * SEIDO + 0.5001) / SEIDO

                                ttl = Space(4) & "①有効降雨(Ru1)：計画降雨から自然の降雨損失量を差し引く。Ru1=計画降雨×流出率"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 2

                                ttl = Space(4) & "②浸透施設を考慮した有効降雨(Ru2)：有効降雨(Ru1)から浸透施設の浸透量(Fc)を差し引く｡"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 2

                                ' _formulaLabel, _valueLabel and _formulaTail carry the text
                                ' before the fraction, the numerator and the denominator into
                                ' DrawFraction. They are reassigned before every call.
                                _formulaLabel = Space(6) & "Ru2=Ru1-Fc , Fc=" : _valueLabel = format2(KRCCS(CurrentRow, ColumnIndex2), "####0.000") : _formulaTail = format2(CA1(CurrentRow, ColumnIndex2), SEIDOSM) & "×10×60"
                                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                ttl = "×" & format2(RPCH(CurrentRow, ColumnIndex2), "###0") & "=" & format2(effectiveRain, SEIDOS) & "(mm/" & format2(RPCH(CurrentRow, ColumnIndex2), "###0") & "分)"
                                PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 2
                                ttl = Space(4) & "③流出量(Q)：②で算定した有効降雨(Ru2)を用いて流出計算を行う｡"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 2
                                _formulaLabel = Space(6) & "Q=" : _valueLabel = "1" : _formulaTail = "360"
                                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                ttl = "×I×A" : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                ' XXX1 is advanced past the "×I×A" text by LenMbcs * 2, so the
                                ' second fraction starts right after it on the same row.
                                XXX1 = XXX1 + LenMbcs(ttl) * 2
                                _formulaLabel = "=" : _valueLabel = "1" : _formulaTail = "360"
                                DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                ' The rain depth per RPCH minutes is converted to an hourly rate
                                ' with the factor 60 / RPCH. For example, RPCH 10 prints ×6.000.
                                ttl = "×(Ru2×" & format2(60 / RPCH(CurrentRow, ColumnIndex2), "###0.000") & ")×" & format2(CA1(CurrentRow, ColumnIndex2), SEIDOSM)
                                PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 2
                                ttl = Space(6) & "I:浸透施設の浸透量を考慮した後の降雨強度(mm/hr)、A:浸透施設の集水面積(ha)"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            Case 2
                                ttl = Space(4) & "①流入量：浸透施設に流入するハイドログラフを作成する｡"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 2
                                ttl = Space(4) & "②浸透量：設計浸透量を浸透施設からの浸透量として設定する｡"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 2

                                _formulaLabel = Space(6) & "浸透量=" : _valueLabel = format2(KRCCS(CurrentRow, ColumnIndex2), SEIDOS) : _formulaTail = "3600"
                                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                ttl = "=" & format2(KFCC(CurrentRow, ColumnIndex2), "####0.000") & "(m3/s)"
                                PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 2
                                ttl = Space(4) & "③流出量：①から②を差し引き、浸透施設からの流出量を求める｡"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                            Case 3

                                ' Both values are computed only when SUITOM7 is positive.
                                ' Otherwise they keep their initial 0, so zero or negative input
                                ' prints 0.000 rather than dividing by zero.
                                If SUITOM7(CurrentRow, ColumnIndex2) > 0 Then
                                    ' bottomArea is KUUGEKICHOT4 / SUITOM7 rounded to three
                                    ' decimals. For example, 12 / 0.8 gives 15.000 m2.
                                    bottomArea = Int(KUUGEKICHOT4(CurrentRow, ColumnIndex2) / SUITOM7(CurrentRow, ColumnIndex2) * 1000 + 0.5001) / 1000
                                End If

                                If SUITOM7(CurrentRow, ColumnIndex2) > 0 Then
                                    ' alphaCoeff is KRCCS / SUITOM7 / 3600 rounded to three
                                    ' decimals. For example, 3600 / 0.5 / 3600 gives 2.000.
                                    alphaCoeff = Int(KRCCS(CurrentRow, ColumnIndex2) / SUITOM7(CurrentRow, ColumnIndex2) / 3600 * 1000 + 0.5001) / 1000
                                End If

                                ttl = Space(4) & "①流入量：浸透施設に流入するハイドログラフを作成する｡"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(4) & "②浸透量：浸透施設の浸透量、貯留量及び越流量を次の手順で求める｡"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(6) & "ａ.ある時刻の流入量(Qn)が全て貯留されるとして貯留量(S'n)を求める｡"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(10) & "S'n=Qn×Δt＋Sn-1 (Δt:計算時間ピッチ n:時刻を表す添字)"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(6) & "ｂ.貯留量(S'n)を次式で水深(Hn)に換算する｡"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                ' columnNo is reused as a second row cursor for the three legend
                                ' lines on the right (52 spaces in). It starts on the formula row,
                                ' heading row + 2, while CurrentValue moves on by its own steps.
                                columnNo = CInt(CurrentValue)
                                CurrentValue = CurrentValue + 2

                                _formulaLabel = Space(10) & "Hn=" : _valueLabel = "S'n" : _formulaTail = "A"
                                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                _formulaLabel = "  A=" : _valueLabel = "Smax" : _formulaTail = "Hmax"
                                DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                _formulaLabel = "=" : _valueLabel = format2(KUUGEKICHOT4(CurrentRow, ColumnIndex2), "####0.000") : _formulaTail = format2(SUITOM7(CurrentRow, ColumnIndex2), "####0.000")
                                DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                ttl = "=" & format2(bottomArea, "###0.000") & "(m2)"
                                PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                columnNo = columnNo + 2
                                ttl = Space(52) & "   A:統合した施設の底面積(m2)"
                                PrnTani(PageX1, PageY1 + columnNo * 5, 0, ttl, 0, 4, 0)
                                columnNo = columnNo + 1
                                ttl = Space(52) & "Smax:統合した施設の空隙貯留量(m3)"
                                PrnTani(PageX1, PageY1 + columnNo * 5, 0, ttl, 0, 4, 0)
                                columnNo = columnNo + 1
                                ttl = Space(52) & "Hmax:統合した施設の平均設計水頭(m)"
                                PrnText(PageX1, PageY1 + columnNo * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 2

                                ttl = Space(6) & "ｃ.次式により浸透量Inを計算する｡"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 2
                                _formulaLabel = Space(10) & "In=α×Hn  α=" : _valueLabel = "R" : _formulaTail = "Hmax"
                                DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                _formulaLabel = "=" : _valueLabel = format2(KRCCS(CurrentRow, ColumnIndex2), "####0.000") : _formulaTail = format2(SUITOM7(CurrentRow, ColumnIndex2), "####0.000") & "×3600"
                                DrawFraction(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                                ttl = "=" & format2(alphaCoeff, "###0.000") & "(m2/s)"
                                PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 2
                                ttl = Space(12) & "R:統合したモデルの設計浸透量(m3/hr)"
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(6) & "ｄ.次式で浸透施設から越流量を計算する｡"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(10) & "S'n≧In＋Smaxのとき  Qo=S'n－In－Smax"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(10) & "S'n＜In＋Smaxのとき  Qo=0"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(6) & "ｅ.浸透処理後の貯留量を求め、ａ．に戻る｡"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(10) & "Sn＝S'n－In－Qo"
                                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        End Select
                        CurrentValue = CurrentValue + 1
                    Else
                        ' Ordinary outlets print the outlet count. When all cases are listed and
                        ' there is more than one, they also print the number of assumed
                        ' cross-section cases, which shifts the next item number from ② to ③.
                        Ikosu = 10
                        If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -1
                        CurrentValue = CurrentValue + 1
                        ttl = Space(4) & "①放流施設の数　　　　" & format2(IORSU(CurrentRow, ColumnIndex2), "#0") & "箇所"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        If ICASEA1 = 1 And IORIF(CurrentRow, ColumnIndex2) > 1 Then
                            CurrentValue = CurrentValue + 1
                            ttl = Space(4) & "②放流施設断面仮定数　" & format2(IPRCSU, "#0") & "ケース"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            itemMark = "③"
                        Else
                            itemMark = "②"
                        End If
                        ' The table reservation counts two lines per outlet entry (IORSU + 1
                        ' entries, times the cases when all are listed), plus ss. Two-tank ponds
                        ' add both tanks' rows and masuCount. For example, IORSU 2, IORIF 2 and ss
                        ' 0 give 2 + 2 * 2 * 3 = 14.
                        If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                            Ikosu = 2 + 2 * (IORSU(CurrentRow, ColumnIndex2) + 1) + 2 * (IORSUMASU(CurrentRow, ColumnIndex2, 1) + 1) + ss + masuCount
                        ElseIf ICASEA1 = 1 Then
                            Ikosu = 2 + 2 * IORIF(CurrentRow, ColumnIndex2) * (IORSU(CurrentRow, ColumnIndex2) + 1) + ss
                        Else
                            Ikosu = 2 + 2 * (IORSU(CurrentRow, ColumnIndex2) + 1) + ss
                        End If
                        If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -1
                        CurrentValue = CurrentValue + 1
                        ttl = Space(4) & itemMark & "敷高・呑口形状・幅(径)・高さ・流量係数-オリフィス(C1)､堰(C2)"
                        If ISINTO = 1 Then ttl = ttl & "､浸透量等"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    End If
                End If
                ' The outlet table is skipped for the infiltration-only case. A non-final stage
                ' prints only its own pond. Otherwise every pond with cases prints, using the same
                ' stage filter as the catchment table.
                If Not (IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9) Then
                    savedRow = CurrentRow : savedCol = ColumnIndex2
                    If MIKEDAN > 1 And CurrentRow < MIKEDAN Then
                        tableX = 0
                        Call PGJoken21Sub5(Pict)
                    Else
                        tableX = 1
                        ' CurrentRow and ColumnIndex2 are themselves the loop variables here. The
                        ' restore after the loop is what brings the reported pond back.
                        For CurrentRow = 1 To MIKEDAN
                            If HydroJudgeCode = 1 Or (HydroJudgeCode = 2 And CurrentRow = MIKEDAN) Then
                                columnCount = MikeRowCounts(CurrentRow)
                            Else
                                columnCount = 0
                            End If


                            For ColumnIndex2 = 1 To columnCount
                                If IORIF(CurrentRow, ColumnIndex2) > 0 Then
                                    If ICASEA1 = 1 Then
                                        Ikosu = 4 + IORIF(CurrentRow, ColumnIndex2) * (IORSU(CurrentRow, ColumnIndex2) + 1)
                                    Else
                                        Ikosu = 4 + (IORSU(CurrentRow, ColumnIndex2) + 1)
                                    End If
                                    ' Each pond reserves 4 lines plus its outlet rows. The test
                                    ' here is >=, so a block that would exactly fill the page
                                    ' still starts a new one.
                                    If CurrentValue + Ikosu >= Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -1
                                    If MIKEDAN > 1 Then
                                        CurrentValue = CurrentValue + 1
                                        ttl = Space(5) & Format(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2) & "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
                                        PrnText(PageX1 + 1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                    End If
                                    Call PGJoken21Sub5(Pict)
                                End If
                            Next ColumnIndex2
                        Next CurrentRow
                    End If
                    CurrentRow = savedRow : ColumnIndex2 = savedCol
                End If


                ' weirShapeFlag becomes 1 if any checked outlet has type code 7. It only enlarges
                ' the reservation below and is reset before the spillway block.
                If IORIF(CurrentRow, ColumnIndex2) > 0 Then
                    ' When MIEXFLG is 1, all the formula blocks are skipped. Control goes to the
                    ' final step, which calls MIEKENRYURYO for ponds with cases and then ends.
                    If MIEXFLG = 1 Then GoTo Label1
                    weirShapeFlag = 0
                    For N = 1 To IORSU(CurrentRow, ColumnIndex2)
                        For K = 1 To IORIF(CurrentRow, ColumnIndex2)
                            If ICASEA1 = 1 Or (ICASEA1 = 2 And K = PatternFactor(CurrentRow, ColumnIndex2)) Then
                                If IORDMN(CurrentRow, ColumnIndex2, N, K) = 7 Then weirShapeFlag = 1
                            End If
                        Next
                    Next
                End If
                ' A pond with no cases has no formulas to show, so the method ends here.
                If IORIF(CurrentRow, ColumnIndex2) = 0 Then GoTo Label2
                If weirShapeFlag = 1 Then
                    Ikosu = 15
                Else
                    Ikosu = 9
                End If
                If IKASENSUII = 1 Then
                    If IKASEN(CurrentRow, ColumnIndex2) = 1 AndAlso IKASENAM(CurrentRow, ColumnIndex2) = 1 Then
                        Ikosu = Ikosu + 8
                    End If
                End If
                ' The peak-cut block appears only when it is enabled globally and for this pond,
                ' and QC lies strictly between 0 and 100. This excludes the 100 "not considered"
                ' value and zero.
                If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                    Ikosu = Ikosu + 8
                End If
                If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -1
                ' For side-weir storage type 1, the empty Then skips every orifice and
                ' infiltration formula block. That case gets only the discharge formula through
                ' PGJoken21Sub4 and the spillway text.
                If sideWeirFlag = 1 And StorageType(CurrentRow, ColumnIndex2) = 1 Then
                Else

                    If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                        CurrentValue = CurrentValue + 1
                        ttl = Space(8) & "（ピークカット法による計算）"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 2
                        ttl = Space(12) & "許容放流量以上の流入量を調節池に貯留する方法"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        ' peakLine marks the row of the method description. The four-line legend
                        ' is then drawn at x + 115 on rows peakLine + 1 to peakLine + 4, beside
                        ' the two formulas.
                        peakLine = CurrentValue
                        CurrentValue = CurrentValue + 2
                        ttl = Space(12) & "○ Qi(t)-Qc≧0のとき　V(t)={Qi(t)-Qo(t)}×Δt"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 2
                        ttl = Space(12) & "○ Qi(t)-Qc＜0のとき  V(t)=0"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        ttl = "Qi(t):調節池流入量" : PrnText(PageX1 + 115, PageY1 + (peakLine + 1) * 5, 0, ttl, 0, 4, 0)
                        ttl = "Qo(t):調節池放流量" : PrnText(PageX1 + 115, PageY1 + (peakLine + 2) * 5, 0, ttl, 0, 4, 0)
                        ttl = "   Qc:許容放流量" : PrnText(PageX1 + 115, PageY1 + (peakLine + 3) * 5, 0, ttl, 0, 4, 0)
                        ttl = " V(t):調節池貯留量" : PrnText(PageX1 + 115, PageY1 + (peakLine + 4) * 5, 0, ttl, 0, 4, 0)

                    End If


                    ' Two-tank ponds scan the MASU arrays, with the outlet count taken from the
                    ' first entry of IORSUMASU. For any other ITOSHI, caseCount and outletCount
                    ' keep their earlier values (0 here), so the scan below does nothing.
                    Select Case ITOSHI(CurrentRow, ColumnIndex2)
                        Case 1
                            caseCount = IORIF(CurrentRow, ColumnIndex2)
                            outletCount = IORSU(CurrentRow, ColumnIndex2)
                        Case 2
                            caseCount = IORIFMASU(CurrentRow, ColumnIndex2)
                            outletCount = IORSUMASU(CurrentRow, ColumnIndex2, 1)
                    End Select
                    ' Every presence and position flag and every counter is cleared before the
                    ' scan, so each flag reflects only this pond's checked outlets.
                    hasRectOrifice = 0 : hasCircleOrifice = 0 : hasType3 = 0 : hasType4 = 0 : hasTrench = 0 : hasType6 = 0 : hasPond = 0 : hasCylinder = 0
                    hasBox = 0 : hasLargeFacility = 0 : hasSquareBox = 0 : hasRectBox = 0
                    trenchPos1 = 0 : trenchPos2 = 0 : trenchPos3 = 0 : hasWeir = 0 : trenchPos4 = 0 : trenchPos5 = 0
                    cylPos1 = 0 : cylPos2 = 0 : cylPos3 = 0 : boxPos1 = 0 : boxPos2 = 0 : boxPos3 = 0
                    largePos1 = 0 : largePos2 = 0 : largePos3 = 0
                    count5 = 0 : count9 = 0 : count10 = 0 : count11 = 0 : count12 = 0
                    For N = 1 To outletCount
                        For K = 1 To caseCount
                            If ICASEA1 = 1 Or (ICASEA1 = 2 And K = PatternFactor(CurrentRow, ColumnIndex2)) Then
                                Select Case ITOSHI(CurrentRow, ColumnIndex2)
                                    Case 1
                                        outletType = IORDMN(CurrentRow, ColumnIndex2, N, K)
                                        boxWidth = LimitBound(CurrentRow, ColumnIndex2, N, K)
                                        boxLength = KEIC1(CurrentRow, ColumnIndex2, N, K)
                                        drainLength = DRAINL(CurrentRow, ColumnIndex2, N, K)
                                        infiltrationPosition = ISINICHI(CurrentRow, ColumnIndex2, N, K)
                                    Case 2
                                        outletType = IORDMNMASU(CurrentRow, ColumnIndex2, N, K)
                                        boxWidth = LBMASU(CurrentRow, ColumnIndex2, N, K)
                                        boxLength = KEIC1MASU(CurrentRow, ColumnIndex2, N, K)
                                        drainLength = DRAINLMASU(CurrentRow, ColumnIndex2, N, K)
                                End Select
                                ' Type codes 0 and 1 both count as rectangular orifices. Code 7
                                ' sets no flag here, and codes not listed are ignored.
                                Select Case outletType
                                    Case 0, 1
                                        hasRectOrifice = 1
                                    Case 2
                                        hasCircleOrifice = 1
                                    Case 3
                                        hasType3 = 1
                                    Case 4
                                        hasType4 = 1
                                    Case 5
                                        hasTrench = 1
                                        Select Case infiltrationPosition
                                            Case 1
                                                trenchPos1 = 1
                                            Case 2
                                                trenchPos2 = 1
                                            Case 3
                                                trenchPos3 = 1
                                            Case 4
                                                trenchPos4 = 1
                                            Case 5
                                                trenchPos5 = 1
                                        End Select

                                    Case 6
                                        hasType6 = 1
                                    Case 9
                                        hasPond = 1
                                    Case 10

                                        hasCylinder = 1
                                        Select Case infiltrationPosition
                                            Case 1
                                                cylPos1 = 1
                                            Case 2
                                                cylPos2 = 1
                                            Case 3
                                                cylPos3 = 1
                                        End Select
                                    Case 11
                                        hasBox = 1
                                        ' Both sides are rounded to three decimals before
                                        ' comparing, so tiny float differences do not split square
                                        ' from rectangular. For example, 1.0004 and 1.0 both
                                        ' become 1.000 and count as square, while 1.0 and 1.2
                                        ' count as rectangular.
                                        If Int(boxWidth * 1000 + 0.5001) / 1000 = Int(boxLength * 1000 + 0.5001) / 1000 Then
                                            hasSquareBox = 1
                                        Else
                                            hasRectBox = 1
                                        End If
                                        Select Case infiltrationPosition
                                            Case 1
                                                boxPos1 = 1
                                            Case 2
                                                boxPos2 = 1
                                            Case 3
                                                boxPos3 = 1
                                        End Select
                                    Case 12
                                        hasLargeFacility = 1
                                        Select Case infiltrationPosition
                                            Case 1
                                                largePos1 = 1
                                            Case 2
                                                largePos2 = 1
                                            Case 3
                                                largePos3 = 1
                                        End Select
                                    Case 13
                                        hasWeir = 1

                                End Select

                                ' Only trench, pond, cylinder, box and large-facility outlets
                                ' store a head code. Each occurrence goes into the next slot of
                                ' its type's row. For example, the second type-10 outlet writes to
                                ' suitableHeads(10, 2).
                                If outletType = 5 OrElse (outletType >= 9 AndAlso outletType <= 12) Then
                                    Select Case outletType
                                        Case 5
                                            count5 = count5 + 1
                                            slotIndex = count5
                                        Case 9
                                            count9 = count9 + 1
                                            slotIndex = count9
                                        Case 10
                                            count10 = count10 + 1
                                            slotIndex = count10
                                        Case 11
                                            count11 = count11 + 1
                                            slotIndex = count11
                                        Case 12
                                            count12 = count12 + 1
                                            slotIndex = count12
                                    End Select
                                    suitableHeads(outletType, slotIndex) = TEKIGOSUITO(CurrentRow, ColumnIndex2, N, K)
                                End If
                            End If
                        Next K
                    Next N

                    ' Two-tank ponds get a "（流入槽）" caption before the formula blocks, with 15
                    ' lines reserved for the first one.
                    If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                        Ikosu = 15
                        If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                        CurrentValue = CurrentValue + 2
                        ttl = Space(6) & "（流入槽）"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    End If
                    ' The rectangular orifice has three regimes, based on H relative to HL +
                    ' 1.2·DL and HL + 1.8·DL. Between them, Q is interpolated linearly. RutoQ
                    ' draws the square-root term.
                    If hasRectOrifice = 1 Then
                        Ikosu = 13
                        If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                        CurrentValue = CurrentValue + 2
                        ttl = Space(8) & "（矩形オリフィスの放流量）"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "○ H≦HL+1.2･DL のとき"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(18) & "Q = C2･BL(H-HL)**1.5"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "○ HL+1.2･DL＜H＜HL+1.8･DL のとき"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(18) & "この区間は、H=HL+1.2･DLでのQとH=HL+1.8･DL"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(18) & "でのQを用いて直線近似"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "○ HL+1.8･DL≦Hのとき"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        _formulaLabel = Space(18) & "Q = C1･BL･DL･" : _valueLabel = "2g(H-HL-0.5･DL)" : _formulaTail = ""
                        RutoQ(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4, 1)
                    End If
                    If hasCircleOrifice = 1 Then
                        Ikosu = 13
                        If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                        CurrentValue = CurrentValue + 2
                        ttl = Space(8) & "（円形オリフィスの放流量）"
                        ' With IENORIFIS 1, the circular orifice is shown as an equivalent square
                        ' and uses the rectangular text. Otherwise it shows the strip-integration
                        ' form, with thresholds in R instead of DL.
                        If IENORIFIS = 1 Then ttl = ttl & "-円の中心と断面積を同じくした正方形断面に換算"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        If IENORIFIS = 1 Then
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "○ H≦HL+1.2･DL のとき"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(15) & "Q = C2･BL(H-HL)**1.5"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "○ HL+1.2･DL＜H＜HL+1.8･DL のとき"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(15) & "この区間は、H=HL+1.2･DLでのQとH=HL+1.8･DL"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(15) & "でのQを用いて直線近似"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "○ HL+1.8･DL≦Hのとき"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            _formulaLabel = Space(15) & "Q = C1･DL･BL･" : _valueLabel = "2g(H-HL-0.5･DL)" : _formulaTail = ""
                            RutoQ(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4, 1)
                        Else
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "○ H≦HL+R のとき"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(15) & "Q=ΣdQ=Σ(C2･BL･dZ･"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            ' The radical is placed just after the printed text, at twice its
                            ' LenMbcs width minus 5. The closing bracket is then drawn at the XXX1
                            ' left after the radical.
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 5
                            _formulaLabel = "" : _valueLabel = "2g･Z" : _formulaTail = ""
                            RutoQ(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4, 1)
                            ttl = ")"
                            PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(17) & "(微小オリフィスの集合で計算する BL:幅 dZ:高さ Z:水位-オリフィス間の高さ)"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 3.5, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "○ HL+R＜H＜HL+1.8･R のとき"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(15) & "この区間は、H=HL+RでのQとH=HL+1.8･R"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(15) & "でのQを用いて直線近似"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "○ HL+1.8･R≦Hのとき"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(15) & "Q = C1･π･(R/2)**2･"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 9
                            _formulaLabel = "" : _valueLabel = "2g(H-HL-0.5･R)" : _formulaTail = ""
                            RutoQ(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4, 1)
                        End If

                    End If

                    ' The trench block reserves 10 lines, plus 2 for each infiltration position
                    ' present. For example, positions 1 and 3 give 14.
                    If hasTrench = 1 And IUSUISINTO = 2 Then
                        Ikosu = 10 + trenchPos1 * 2 + trenchPos2 * 2 + trenchPos3 * 2 + trenchPos4 * 2 + trenchPos5 * 2
                        If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                        CurrentValue = CurrentValue + 2

                        ttl = Space(8) & "（浸透トレンチの設計浸透量Q(m3/s)）"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(11) & "W:幅(m),L:長さ(m),ko:土壌の飽和透水係数(m/hr),H:水位(m),D:施設高さ(m)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(11) & "Cw,Cm:影響係数(地下水位,目づまり)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(11) & "α:浸透位置による補正係数,β:付加水圧による補正係数,h:付加水圧の水位h=H-D"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(11) & "Q=ko×(3.093×H+1.34×W+0.677)×α×β×Cw×Cm×L/3600"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "(H≦D)の場合 (β=1)"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        ' The first stored head code of 1 or 2 among the trench slots becomes
                        ' ApplicableHeadCode. If none is found, the value set by an earlier step
                        ' or call is kept.
                        For slot As Integer = 1 To 10
                            If suitableHeads(5, slot) = 1 Or suitableHeads(5, slot) = 2 Then
                                ApplicableHeadCode = suitableHeads(5, slot)
                                Exit For
                            End If
                        Next
                        ' The H≤D case always passes code 2 as the last argument. Only the H>D
                        ' correction uses the looked-up ApplicableHeadCode.
                        textPart = HiSintoHoseiPrint(5, 7, 0, 0, 0, 0, trenchPos1, trenchPos2, trenchPos3, trenchPos4, trenchPos5, 0, 1, 2)
                        ' DanrakuPrint receives the correction text with "@" as its second
                        ' argument and the current row. Its return value replaces CurrentValue, so
                        ' the cursor follows however many rows it used.
                        CurrentValue = DanrakuPrint(textPart, "@", PageX1 + 27, PageY1, CInt(CurrentValue), 5, 1, 4)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "(H＞D)付加水圧ありの場合"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        textPart = HiSintoHoseiPrint(5, 9, 0, 0, 0, 0, trenchPos1, trenchPos2, trenchPos3, trenchPos4, trenchPos5, 0, 1, ApplicableHeadCode)
                        CurrentValue = DanrakuPrint(textPart, "@", PageX1 + 27, PageY1, CInt(CurrentValue), 5, 1, 4)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(15) & "設計浸透量Qの式にH=Dとα,βの値を代入して求める｡"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    End If

                    If hasPond = 1 And IUSUISINTO = 2 Then
                        Ikosu = 9
                        If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                        CurrentValue = CurrentValue + 2

                        ttl = Space(8) & "（浸透池の設計浸透量Q(m3/s)）"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "S1:池底面積(m2),ko:土壌の飽和透水係数(m/hr),H:水位(m)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "Cw,Cm:影響係数(地下水位,目づまり)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "Q=ko×(0.014×H+1.287)×Cw×Cm×S1/3600"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "※付加水圧あり(H>D)の場合"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(14) & "上式にH=Dを代入し求めたQに次の補正係数βをかけて求める｡"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        For slot As Integer = 1 To 10
                            If suitableHeads(9, slot) = 1 Or suitableHeads(9, slot) = 2 Then
                                ApplicableHeadCode = suitableHeads(9, slot)
                                Exit For
                            End If
                        Next
                        textPart = HiSintoHoseiPrint(8, 7, 0, 0, 0, 0, 0, hasPond, 0, 0, 0, 0, 1, ApplicableHeadCode)
                        CurrentValue = DanrakuPrint(textPart, "@", PageX1 + 26, PageY1, CInt(CurrentValue), 5, 1, 4)
                    End If

                    If hasCylinder = 1 And IUSUISINTO = 2 Then
                        ' The cylinder reservation depends on which positions occur: position 3
                        ' needs 20 lines, 1 and 2 together need 18, and either one alone needs 12.
                        ' One more line is added per flagged position. For example, position 1
                        ' alone gives 13.
                        If cylPos3 = 1 Then
                            Ikosu = 20
                        ElseIf cylPos1 = 1 And cylPos2 = 1 Then
                            Ikosu = 18
                        ElseIf cylPos1 = 1 Then
                            Ikosu = 12
                        ElseIf cylPos2 = 1 Then
                            Ikosu = 12
                        End If
                        Ikosu = Ikosu + cylPos1 + cylPos2 + cylPos3
                        If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                        CurrentValue = CurrentValue + 2
                        ttl = Space(8) & "（中小型円筒ますの設計浸透量Q(m3/s)）"

                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "R:直径(m),ko:土壌の飽和透水係数(m/hr),N:個数,H:水位(m),D:施設高さ(m)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "Cw,Cm:影響係数(地下水位,目づまり),h:付加水圧の水位h=H-D"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        ' Position 3 (side infiltration) prints both the side-and-bottom and the
                        ' bottom-only formulas, numbered ① and ②, and then ③ as their difference.
                        ' Positions 1 or 2 alone print one unnumbered formula.
                        If ((cylPos1 = 1) Or (cylPos3 = 1)) And IUSUISINTO = 2 Then
                            If cylPos3 = 1 Then
                                textPart = "①"
                            Else
                                textPart = ""
                            End If
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & textPart & "側面･底面浸透の場合"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1

                            ttl = Space(14) & "○ 0≦R(m)≦1  Q=ko×{(0.475×R+0.945)×H**2+(6.07×R+1.01)×H"

                            ' When IyoshiTY is 1, each long formula is split across two rows, with
                            ' the continuation indented 31 spaces. Otherwise it is joined onto one
                            ' row. The reservation covers the longer layout.
                            If IyoshiTY = 1 Then
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(31) & "+2.570×R-0.188}×Cw×Cm×N/3600"
                            Else
                                ttl = ttl & "+2.570×R-0.188}×Cw×Cm×N/3600"
                            End If
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(14) & "○ 1＜R(m)≦10 Q=ko×{(6.244×R+2.853)×H+0.93×R**2+1.606×R"
                            If IyoshiTY = 1 Then
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(31) & "-0.773}×Cw×Cm×N/3600"
                            Else
                                ttl = ttl & "-0.773}×Cw×Cm×N/3600"
                            End If
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        End If
                        If ((cylPos2 = 1) Or (cylPos3 = 1)) And IUSUISINTO = 2 Then
                            If cylPos3 = 1 Then
                                textPart = "②"
                            Else
                                textPart = ""
                            End If
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & textPart & "底面浸透の場合"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(14) & "○ 0≦R(m)≦1  Q=ko×{(1.497×R-0.100)×H+1.13×R**2+0.638×R"
                            If IyoshiTY = 1 Then
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(31) & "-0.011}×Cw×Cm×N/3600"
                            Else
                                ttl = ttl & "-0.011}×Cw×Cm×N/3600"
                            End If
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(14) & "○ 1＜R(m)≦10 Q=ko×{(2.556×R-2.052)×H+0.924×R**2+0.993×R"
                            If IyoshiTY = 1 Then
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(31) & "-0.087}×Cw×Cm×N/3600"
                            Else
                                ttl = ttl & "-0.087}×Cw×Cm×N/3600"
                            End If
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        End If
                        If cylPos3 = 1 And IUSUISINTO = 2 Then
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "③側面浸透の場合"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(14) & "設計浸透量=側面･底面浸透量①-底面浸透量②"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        End If
                        For slot As Integer = 1 To 10
                            If suitableHeads(10, slot) = 1 Or suitableHeads(10, slot) = 2 Then
                                ApplicableHeadCode = suitableHeads(10, slot)
                                Exit For
                            End If
                        Next
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "※付加水圧あり(H>D)の場合"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(14) & "上式にH=Dを代入し求めたQに次の補正係数βをかけて求める｡"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        textPart = HiSintoHoseiPrint(10, 7, 0, 0, 0, 0, cylPos1, cylPos2, cylPos3, 0, 0, 0, 1, ApplicableHeadCode)
                        CurrentValue = DanrakuPrint(textPart, "@", PageX1 + 26, PageY1, CInt(CurrentValue), 5, 1, 4)
                    End If

                    ' Box reservations follow the cylinder pattern (20, 18 or 13). Each flagged
                    ' position then adds 2 lines if a rectangular box exists, or 1 otherwise.
                    If hasBox = 1 And IUSUISINTO = 2 Then
                        If boxPos3 = 1 Then
                            Ikosu = 20
                        ElseIf boxPos1 = 1 And boxPos2 = 1 Then
                            Ikosu = 18
                        ElseIf boxPos1 = 1 Then
                            Ikosu = 13
                        ElseIf boxPos2 = 1 Then
                            Ikosu = 13
                        End If
                        If hasRectBox = 1 And IUSUISINTO = 2 Then
                            Ikosu = Ikosu + boxPos1 * 2 + boxPos2 * 2 + boxPos3 * 2
                        Else
                            Ikosu = Ikosu + boxPos1 + boxPos2 + boxPos3
                        End If
                        If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                        CurrentValue = CurrentValue + 2
                        ' The title depends on the mix: square only, rectangular only, or both.
                        ' Only square boxes use the width-range formulas, and rectangular boxes
                        ' get their own formula after them.
                        If hasSquareBox = 1 And hasRectBox = 0 And IUSUISINTO = 2 Then
                            ttl = Space(8) & "（正方形ますの設計浸透量Q(m3/s)）"
                        ElseIf hasSquareBox = 0 And hasRectBox = 1 And IUSUISINTO = 2 Then
                            ttl = Space(8) & "（矩形ますの設計浸透量Q(m3/s)）"
                        ElseIf hasSquareBox = 1 And hasRectBox = 1 And IUSUISINTO = 2 Then
                            ttl = Space(8) & "（中小型矩形ますの設計浸透量Q(m3/s)）"
                        End If
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "W:幅(m),L:長さ(m),ko:土壌の飽和透水係数(m/hr),N:個数,H:水位(m),D:施設高さ(m)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "Cw,Cm:影響係数(地下水位,目づまり),h:付加水圧の水位h=H-D"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                        If hasSquareBox = 1 And IUSUISINTO = 2 Then
                            If (boxPos1 = 1 Or boxPos3 = 1) And IUSUISINTO = 2 Then
                                If boxPos3 = 1 Then
                                    textPart = "①"
                                Else
                                    textPart = ""
                                End If
                                CurrentValue = CurrentValue + 1
                                ttl = Space(12) & textPart & "側面･底面浸透の場合"
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(12) & " ○    W(m)≦1   Q=ko×{(0.120×W+0.985)×H**2+(7.837×W+0.82)×H"
                                If IyoshiTY = 1 Then
                                    PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                    CurrentValue = CurrentValue + 1
                                    ttl = Space(31) & "+2.858×W-0.283}×Cw×Cm×N/3600"
                                Else
                                    ttl = ttl & "+2.858×W-0.283}×Cw×Cm×N/3600"
                                End If
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(12) & " ○ 1＜W(m)≦10  Q=ko×{(-0.453×W**2+8.289×W+0.753)×H+1.458×W**2"
                                If IyoshiTY = 1 Then
                                    PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                    CurrentValue = CurrentValue + 1
                                    ttl = Space(31) & "+1.27×W+0.362}×Cw×Cm×N/3600"
                                Else
                                    ttl = ttl & "+1.27×W+0.362}×Cw×Cm×N/3600"
                                End If

                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(12) & " ○ 10＜W(m)≦80 Q=ko×{(0.747×W+21.355)×H+1.263×W**2+4.295×W"
                                If IyoshiTY = 1 Then
                                    PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                    CurrentValue = CurrentValue + 1
                                    ttl = Space(31) & "-7.649}×Cw×Cm×N/3600"
                                Else
                                    ttl = ttl & "-7.649}×Cw×Cm×N/3600"
                                End If
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            End If
                            If ((boxPos2 = 1) Or (boxPos3 = 1)) And IUSUISINTO = 2 Then
                                If boxPos3 = 1 Then
                                    textPart = "②"
                                Else
                                    textPart = ""
                                End If
                                CurrentValue = CurrentValue + 1
                                ttl = Space(12) & textPart & "底面浸透の場合"
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(12) & " ○    W(m)≦1   Q=ko×{(1.676×W-0.137)×H+1.496×W**2+0.671×W-0.015}"
                                If IyoshiTY = 1 Then
                                    PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                    CurrentValue = CurrentValue + 1
                                    ttl = Space(31) & "×Cw×Cm×N/3600"
                                Else
                                    ttl = ttl & "×Cw×Cm×N/3600"
                                End If
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(12) & " ○ 1＜W(m)≦10  Q=ko×{(-0.204×W**2+3.166×W-1.936)×H+1.345×W**2"
                                If IyoshiTY = 1 Then
                                    PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                    CurrentValue = CurrentValue + 1
                                    ttl = Space(31) & "+0.736×W+0.251}×Cw×Cm×N/3600"
                                Else
                                    ttl = ttl & "+0.736×W+0.251}×Cw×Cm×N/3600"
                                End If

                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1

                                ttl = Space(12) & " ○ 10＜W(m)≦80 Q=ko×{(1.265×W-15.670)×H+1.259×W**2+2.336×W"
                                If IyoshiTY = 1 Then
                                    PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                    CurrentValue = CurrentValue + 1
                                    ttl = Space(31) & "-8.13}×Cw×Cm×N/3600"
                                Else
                                    ttl = ttl & "-8.13}×Cw×Cm×N/3600"
                                End If
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            End If
                            If boxPos3 = 1 And IUSUISINTO = 2 Then
                                CurrentValue = CurrentValue + 1
                                ttl = Space(12) & "③側面浸透の場合"
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(14) & "設計浸透量=側面･底面浸透量①-底面浸透量②"
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            End If
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "※付加水圧あり(H>D)の場合"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(14) & "上式にH=Dを代入し求めたQに次の補正係数βをかけて求める｡"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            ' The head-code lookup is repeated with the type-11 row for the
                            ' rectangular block. Both searches return the first 1 or 2 among the
                            ' box slots.
                            For slot As Integer = 1 To 10
                                If suitableHeads(11, slot) = 1 Or suitableHeads(11, slot) = 2 Then
                                    ApplicableHeadCode = suitableHeads(11, slot)
                                    Exit For
                                End If
                            Next
                            textPart = HiSintoHoseiPrint(11, 7, 0, 0, 0, 0, boxPos1, boxPos2, boxPos3, 0, 0, 1, 1, ApplicableHeadCode)
                            CurrentValue = DanrakuPrint(textPart, "@", PageX1 + 26, PageY1, CInt(CurrentValue), 5, 1, 4)
                        End If
                        If hasRectBox = 1 And IUSUISINTO = 2 Then
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "矩形ます(W<L)の場合"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & " ○ Q=ko×{(3.297×L+1.971×W+4.663)×H+(1.401×W+0.684)×L+1.214×W"
                            If IyoshiTY = 1 Then
                                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                                CurrentValue = CurrentValue + 1
                                ttl = Space(31) & "-0.834}×α×β×Cw×Cm×N/3600"
                            Else
                                ttl = ttl & "-0.834}×α×β×Cw×Cm×N/3600"
                            End If
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "(H≦D)の場合 (α:浸透位置による補正係数,β=1)"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            ' The rectangular box passes 2 where the square box passed 1 in the
                            ' same argument position of HiSintoHoseiPrint. Its H≤D case also uses
                            ' the fixed code 2.
                            textPart = HiSintoHoseiPrint(11, 7, 0, 0, 0, 0, boxPos1, boxPos2, boxPos3, 0, 0, 2, 1, 2)
                            CurrentValue = DanrakuPrint(textPart, "@", PageX1 + 27, PageY1, CInt(CurrentValue), 5, 1, 4)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "(H＞D)付加水圧ありの場合 (β:付加水圧による補正係数)"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            For slot As Integer = 1 To 10
                                If suitableHeads(11, slot) = 1 Or suitableHeads(11, slot) = 2 Then
                                    ApplicableHeadCode = suitableHeads(11, slot)
                                    Exit For
                                End If
                            Next
                            textPart = HiSintoHoseiPrint(11, 9, 0, 0, 0, 0, boxPos1, boxPos2, boxPos3, 0, 0, 2, 1, ApplicableHeadCode)
                            CurrentValue = DanrakuPrint(textPart, "@", PageX1 + 27, PageY1, CInt(CurrentValue), 5, 1, 4)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(15) & "設計浸透量Qの式にH=Dとα,βの値を代入して求める｡"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        End If
                    End If

                    ' The large-facility reservation is 24 lines for position 3 or for positions 1
                    ' and 2 together, 15 for either alone, plus one per flagged position.
                    If hasLargeFacility = 1 And IUSUISINTO = 2 Then
                        If largePos3 = 1 Then
                            Ikosu = 24
                        ElseIf largePos1 = 1 And largePos2 = 1 Then
                            Ikosu = 24
                        ElseIf largePos1 = 1 Then
                            Ikosu = 15
                        ElseIf largePos2 = 1 Then
                            Ikosu = 15
                        End If
                        Ikosu = Ikosu + largePos1 + largePos2 + largePos3
                        If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                        CurrentValue = CurrentValue + 2

                        ttl = Space(8) & "（大型貯留浸透施設の設計浸透量Q(m3/s)）"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "W:幅(m),L:長さ(m),ko:土壌の飽和透水係数(m/hr),H:水位(m),D:施設高さ(m)"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "Cw,Cm:影響係数(地下水位,目づまり),h:付加水圧の水位h=H-D"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        If ((largePos1 = 1) Or (largePos3 = 1)) And IUSUISINTO = 2 Then
                            If largePos3 = 1 Then
                                textPart = "①"
                            Else
                                textPart = ""
                            End If
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & textPart & "側面･底面浸透の場合(χ=L/W)"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "  W(m)=5  Q=ko×{8.83χ^^-0.461 "
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            ' The continuation after each "χ^^exponent" text is placed at twice
                            ' the LenMbcs width minus 15. This overlaps the trailing part of the
                            ' printed text so the two pieces read as one formula.
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 15
                            ttl = "×H + 7.03}×L×Cw×Cm/3600" : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "  W(m)=10 Q=ko×{7.88χ^^-0.446 "
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 15
                            ttl = "×H +14.00}×L×Cw×Cm/3600" : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "  W(m)=20 Q=ko×{7.06χ^^-0.452 "
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 15
                            ttl = "×H +27.06}×L×Cw×Cm/3600" : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "  W(m)=30 Q=ko×{6.43χ^^-0.444 "
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 15
                            ttl = "×H +39.75}×L×Cw×Cm/3600"
                            PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "  W(m)=40 Q=ko×{5.97χ^^-0.440 "
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 15
                            ttl = "×H +52.25}×L×Cw×Cm/3600" : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "  W(m)=50 Q=ko×{5.62χ^^-0.442 "
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 15
                            ttl = "×H +64.68}×L×Cw×Cm/3600"
                            PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        End If
                        If ((largePos2 = 1) Or (largePos3 = 1)) And IUSUISINTO = 2 Then
                            If largePos3 = 1 Then
                                textPart = "②"
                            Else
                                textPart = ""
                            End If
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & textPart & "底面浸透の場合(χ=L/W)"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "  W(m)=5  Q=ko×{1.94χ^^-0.328 "
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 15
                            ttl = "×H + 7.57}×L×Cw×Cm/3600" : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "  W(m)=10 Q=ko×{2.29χ^^-0.397 "
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 15
                            ttl = "×H +13.84}×L×Cw×Cm/3600" : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "  W(m)=20 Q=ko×{2.37χ^^-0.488 "
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 15
                            ttl = "×H +26.36}×L×Cw×Cm/3600" : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "  W(m)=30 Q=ko×{2.17χ^^-0.518 "
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 15
                            ttl = "×H +38.79}×L×Cw×Cm/3600" : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "  W(m)=40 Q=ko×{1.96χ^^-0.554 "
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 15
                            ttl = "×H +51.16}×L×Cw×Cm/3600" : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "  W(m)=50 Q=ko×{1.76χ^^-0.609 "
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            XXX1 = PageX1 + LenMbcs(ttl) * 2 - 15
                            ttl = "×H +63.50}×L×Cw×Cm/3600" : PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        End If
                        If largePos3 = 1 And IUSUISINTO = 2 Then
                            CurrentValue = CurrentValue + 1
                            ttl = Space(12) & "③側面浸透の場合"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                            ttl = Space(14) & "設計浸透量=側面･底面浸透量①-底面浸透量②"
                            PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        End If
                        CurrentValue = CurrentValue + 1
                        ttl = Space(14) & "※1 Wのポイント間は両ポイントの按分"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(14) & "※2 付加水圧あり(H>D)の場合"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(18) & "上式にH=Dを代入し求めたQに次の補正係数βをかけて求める｡"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        For slot As Integer = 1 To 10
                            If suitableHeads(12, slot) = 1 Or suitableHeads(12, slot) = 2 Then
                                ApplicableHeadCode = suitableHeads(12, slot)
                                Exit For
                            End If
                        Next
                        textPart = HiSintoHoseiPrint(12, 7, 0, 0, 0, 0, largePos1, largePos2, largePos3, 0, 0, 0, 1, ApplicableHeadCode)
                        CurrentValue = DanrakuPrint(textPart, "@", PageX1 + 33, PageY1, CInt(CurrentValue), 5, 1, 4)
                    End If

                    If hasWeir = 1 And IUSUISINTO = 2 Then
                        Ikosu = 10
                        If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                        CurrentValue = CurrentValue + 2
                        ttl = Space(8) & "（越流堰の放流量）"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 2
                        ' lineIndex records the first formula row, so the legend at legendX can be
                        ' drawn from that row downwards beside the three overflow formulas.
                        lineIndex = CurrentValue
                        _formulaLabel = Space(12) & "○完全越流　" & Space(3) & "q =μ･h1"
                        _valueLabel = "2･g･h1"
                        _formulaTail = ""
                        RutoQ(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4, 1)
                        CurrentValue = CurrentValue + 2
                        _formulaLabel = Space(12) & "○不完全越流" & Space(3)
                        _valueLabel = "h1"
                        _formulaTail = "2･g･h1"
                        FormulaExtra1 = ""
                        FormulaExtra2 = ""
                        FooterText = ""
                        FormulaExponent = ""
                        FormulaCoefficient = "q"
                        FormulaExtra4 = ""
                        DrawRadicalFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, FormulaExtra1, FormulaExtra2, FooterText, FormulaExponent, FormulaCoefficient, FormulaExtra4, 4, 1, 2)

                        YYY1 = PageY1 + CurrentValue * 5 + 2.5
                        _formulaLabel = "=α" : _valueLabel = "h2" : _formulaTail = "h1"
                        DrawFraction(Pict, XXX1, YYY1, _formulaLabel, _valueLabel, _formulaTail, 4)
                        ttl = "+β" : PrnText(XXX1, YYY1, 0, ttl, 0, 4, 0)

                        ' legendX is set 10 units after XXX1 as it stands following the
                        ' imperfect-overflow formula, so the legend column clears that widest
                        ' formula.
                        legendX = XXX1 + 10
                        CurrentValue = CurrentValue + 3
                        _formulaLabel = Space(13) & "○潜り越流　" & Space(3) & "q =μ'･h2"
                        _valueLabel = "2g(h1-h2)"
                        _formulaTail = ""
                        RutoQ(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 3.8, 1)
                        ttl = "　  q:単位あたり越流量(m3/s･m)" : PrnTani(legendX, PageY1 + lineIndex * 5, 0, ttl, 0, 3.5, 0)
                        lineIndex = lineIndex + 1
                        ttl = "　 μ:完全越流の流量係数" : PrnText(legendX, PageY1 + lineIndex * 5, 0, ttl, 0, 3.5, 0)
                        lineIndex = lineIndex + 1
                        ttl = "　μ':潜り越流の流量係数" : PrnText(legendX, PageY1 + lineIndex * 5, 0, ttl, 0, 3.5, 0)
                        lineIndex = lineIndex + 1
                        ttl = "α,β:常数" : PrnText(legendX, PageY1 + lineIndex * 5, 0, ttl, 0, 3.5, 0)
                        lineIndex = lineIndex + 1
                        ttl = "h1,h2:堰頂を基準とする上流及び下流"

                        PrnText(legendX, PageY1 + lineIndex * 5, 0, ttl, 0, 3.5, 0)
                        weirRows = 10
                        ' A separate 10-line check keeps the coefficient heading and table on one
                        ' page even after the formulas.
                        If CurrentValue + weirRows > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2

                        CurrentValue = CurrentValue + 2
                        ttl = Space(14) & "台形堰の流量係数"
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        If IyoshiTY = 1 Then
                            fontScale = 3
                        Else
                            fontScale = 4
                        End If
                        PRZERO()
                        columnNo = 0
                        IyokoS = 1
                        maxRows = 2 : IPTR = 0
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


                        ' The table row matching FlowRegimeType gets "&" prepended to every cell.
                        ' The other rows get an empty prefix. Values 1 to 4 correspond to rows ①
                        ' to ④.
                        If FlowRegimeType(CurrentRow, ColumnIndex2) = 1 Then textPart = "&" Else textPart = ""
                        Naiyo(4, 1) = textPart & "①"
                        Naiyo(4, 2) = textPart & "3/5以下"
                        Naiyo(4, 3) = textPart & "0～3/4"
                        Naiyo(4, 4) = textPart & "     0.6     0.7     "
                        Naiyo(4, 5) = textPart & "0.31+0.23･h1/W"
                        Naiyo(4, 6) = textPart & "  0.030  1.018 "
                        Naiyo(4, 7) = textPart & "2.6"
                        If FlowRegimeType(CurrentRow, ColumnIndex2) = 2 Then textPart = "&" Else textPart = ""
                        Naiyo(5, 1) = textPart & "②"
                        Naiyo(5, 2) = textPart & "1/1付近"
                        Naiyo(5, 3) = textPart & "0～3/2"
                        Naiyo(5, 4) = textPart & "     0.45    0.8     "
                        Naiyo(5, 5) = textPart & "0.29+0.32･h1/W"
                        Naiyo(5, 6) = textPart & "  0.200  1.090 "
                        Naiyo(5, 7) = textPart & "2.6"
                        If FlowRegimeType(CurrentRow, ColumnIndex2) = 3 Then textPart = "&" Else textPart = ""
                        Naiyo(6, 1) = textPart & "③"
                        Naiyo(6, 2) = textPart & "3/2付近"
                        Naiyo(6, 3) = textPart & "0～3/1"
                        Naiyo(6, 4) = textPart & "     0.25    0.8     "
                        Naiyo(6, 5) = textPart & "0.28+0.37･h1/W"
                        Naiyo(6, 6) = textPart & "  0.124  1.032 "
                        Naiyo(6, 7) = textPart & "2.6"
                        If FlowRegimeType(CurrentRow, ColumnIndex2) = 4 Then textPart = "&" Else textPart = ""
                        Naiyo(7, 1) = textPart & "④"
                        Naiyo(7, 2) = textPart & "長方形断面"
                        Naiyo(7, 3) = textPart & "h1/L<1/2"
                        Naiyo(7, 4) = textPart & "     2/3     2/3     "
                        Naiyo(7, 5) = textPart & "0.35"
                        Naiyo(7, 6) = textPart & "    -      -   "
                        Naiyo(7, 7) = textPart & "2.6"
                        Itate = 2
                        TATEP(1) = 2
                        ' The data rows are Naiyo rows 4 to 7, so four rows follow the two header
                        ' rows.
                        TATEP(2) = (7 - 3)
                        tableX = PageX1 + 24

                        DrawTable(tableX, 0, 0, fontScale, 0, 0, False, Nothing)
                        CurrentValue = CurrentValue + TATEP(1) + TATEP(2)
                        ' The actual slope ratios are printed for every case except ④, the
                        ' rectangular section, whose row uses no slopes.
                        If FlowRegimeType(CurrentRow, ColumnIndex2) <> 4 Then
                            CurrentValue = CurrentValue + 1
                            ttl = Space(14) & "下流面勾配 m2/n2=" & format2(KOBAIM2(CurrentRow, ColumnIndex2), "#000") & "/" & format2(KOBAIN2(CurrentRow, ColumnIndex2), "#000") & "  上流面勾配 m1/n1=" & format2(KOBAIM1(CurrentRow, ColumnIndex2), "#000") & "/" & format2(KOBAIN1(CurrentRow, ColumnIndex2), "#000")
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        End If


                    End If
                End If

                ' The discharge formulas and coefficients come from PGJoken21Sub4. They are
                ' printed when river handling is enabled and set for this pond, for side-weir
                ' storage type 1, or for two-tank ponds. The reservation is 10 or 11 lines
                ' depending on IKASENHIMON.
                If IKASENSUII = 1 Or (sideWeirFlag = 1 And StorageType(CurrentRow, ColumnIndex2) = 1) Or ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                    If IKASEN(CurrentRow, ColumnIndex2) = 1 Or StorageType(CurrentRow, ColumnIndex2) = 1 Or ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                        If IKASENHIMON = 1 Then Ikosu = 10 Else Ikosu = 11
                        If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -1
                        CurrentValue = CurrentValue + 1
                        If sideWeirFlag = 1 And StorageType(CurrentRow, ColumnIndex2) = 1 Then
                            ttl = Space(8) & "（放流口の流量公式と係数）"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                            CurrentValue = CurrentValue + 1
                        End If
                        ' Outlet code 2 in the first entry marks a circular outlet, and is passed
                        ' to PGJoken21Sub4 as circleFlag 1.
                        If IORDMN(CurrentRow, ColumnIndex2, 1, 1) = 2 Then circleFlag = 1 Else circleFlag = 0
                        PGJoken21Sub4(Pict, circleFlag)
                    End If
                End If

                weirShapeFlag = 0
                ' The spillway shape is read from the entry after the last outlet (index IORSU +
                ' 1). Code 7 in any checked case selects the trapezoidal weir; otherwise the
                ' rectangular one is used.
                For caseNo As Integer = 1 To IORIF(CurrentRow, ColumnIndex2)
                    If ICASEA1 = 1 Or (ICASEA1 = 2 And caseNo = PatternFactor(CurrentRow, ColumnIndex2)) Then
                        If IORDMN(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, caseNo) = 7 Then weirShapeFlag = 1
                    End If
                Next
                If weirShapeFlag = 1 Then
                    Ikosu = 5
                Else
                    Ikosu = 4
                End If
                If CurrentValue + Ikosu > Igyosu Then PRPAGE(1) : PrintNewPage() : CurrentValue = -2
                CurrentValue = CurrentValue + 2
                ' Two-tank ponds call the weir the crest ("天端"), and other ponds call it the
                ' spillway ("洪水吐").
                If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                    textPart = "天端"
                Else
                    textPart = "洪水吐"
                End If
                ttl = Space(8) & "（" & textPart & "の放流量）"
                If weirShapeFlag = 0 Then
                    ttl = ttl & "－四角堰"
                Else
                    ttl = ttl & "－台形堰"
                End If
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                ' The rectangular weir prints one text formula. The trapezoidal weir combines a
                ' 2/15 fraction, a radical over 2g, and text with both the bottom width and the
                ' slope term.
                Select Case weirShapeFlag
                    Case 0
                        CurrentValue = CurrentValue + 1
                        ttl = Space(12) & "Q = C2･BL(H-HL)**1.5"
                        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    Case 1
                        CurrentValue = CurrentValue + 1
                        _formulaLabel = Space(12) & "Q =" : _valueLabel = "2" : _formulaTail = "15"
                        DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
                        _formulaLabel = "C2･" : _valueLabel = "2g" : _formulaTail = ""
                        RutoQ(Pict, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4, 1)
                        ttl = "(3･BL+2･BH)(H-HL)**1.5"
                        PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End Select
                ' Exit Sub stops the normal path here, so the code under Label1 runs only when
                ' reached by the MIEXFLG jump.
                Exit Sub

Label1:
                ' After the jump, MIEKENRYURYO replaces all the formula blocks, but only for ponds
                ' that have cases.
                If IORIF(CurrentRow, ColumnIndex2) <> 0 Then MIEKENRYURYO(Pict)
            End If
Label2:
        End Sub
    End Module
End Namespace
