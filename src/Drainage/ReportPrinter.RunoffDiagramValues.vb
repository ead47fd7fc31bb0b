' Draws the numeric annotations of a drainage runoff diagram. It prints a label, capacity and
' flow-area values for each cell of a staged grid: MIKEDAN rows, each with MikeRowCounts columns.
' It then prints per-row flow figures, a pond summary block of Qi, Qo, Qc, Qmax, Hmax, Fmax and
' Vmax for the last row, and overflow and calculation notes. PrintPondReport makes two passes over
' the grid: the first only measures the widest label so the second can centre every label to that
' width. Values come from shared DrainageState and BasinState arrays, and positions from the
' XGrid1/YGrid1 tables indexed by a slot number and by CaseIndex or RowIndex. The loops drive
' DrainageState.RowIndex, ColumnIndex, IndexFour and CaseIndex directly, so the procedure leaves
' those shared fields changed and its later steps read their leftover values.
Imports ClientDll.CCiPrintJpeg

Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Uses the module fields _columnIndex2 (widest label), _columnIndex (first a width, later an x
    ''' offset and then a line counter) and _pageRow (padding) as scratch, so after a call they hold
    ''' values from its last steps.
    ''' </summary>
    Public Sub PrintPondReport()
        Dim n As Integer
        ' Both must be nonzero because every per-pond lookup below (ITOSHI, QphTable, StorageType,
        ' QC, IPEAKCUTV, SINTOMODEL) is indexed by CurrentRow and ColumnIndex2, while RowIndex and
        ' ColumnIndex walk the grid.
        If DrainageState.CurrentRow = 0 Or DrainageState.ColumnIndex2 = 0 Then
            Exit Sub
        End If
        ' First pass: _columnIndex2 ends as the largest LenMbcs width that Extension has after
        ' DirD2 runs on each cell's HydroMatrix entry from column 1 up. With MIKEDAN = 0 it stays
        ' 0 and no label gets padded later.
        _columnIndex2 = 0
        For DrainageState.RowIndex = 1 To DrainageState.MIKEDAN
            n = DrainageState.MikeRowCounts(DrainageState.RowIndex)
            For DrainageState.ColumnIndex = 1 To n
                ' The second pass calls DirD2 the same way and then reads Extension, so the widths
                ' measured here match the labels centred later.
                DrainageState.DirD2(DrainageState.HydroMatrix(DrainageState.RowIndex, DrainageState.ColumnIndex))
                _columnIndex = PrintRenderer.LenMbcs(DrainageState.Extension)

                If _columnIndex2 < _columnIndex Then _columnIndex2 = _columnIndex
            Next
        Next
        ' The If that follows reads PCSD(MIKEDAN, 2), which needs PCSD's first dimension to reach
        ' MIKEDAN.
        If UBound(DrainageState.PCSD) < DrainageState.MIKEDAN Then DrainageState.ReDimk()
        Dim SEIDOSH As String
        Dim I As Integer
        If DrainageState.PCSD(DrainageState.MIKEDAN, 2) <> 0 Then
            I = InStr(1, CStr(DrainageState.PCSD(DrainageState.MIKEDAN, 2)), ".") - 2
            If I < 0 Then I = I + 2
            Dim str2 As String
            str2 = "#"
            ' SEIDOSH is the number format for most format2 calls below; Qc, HWL, Fmax, Vmax and
            ' Hmax use other formats. When PCSD(MIKEDAN, 2) is zero the shared SEIDOS format is
            ' used instead.
            SEIDOSH = PrintRenderer.format2(I, str2) + "0.0000"
        Else
            SEIDOSH = DrainageState.SEIDOS
        End If
        Dim mojipitch As Integer
        Dim HOKANPT As Single

        ' Taken from the CaseIndex left over before the call, truncated with Int. It is passed as
        ' the third PrnText/PrnTani argument for cell texts, while summary lines pass 0 there.
        mojipitch = Int(DrainageState.XGrid1(2, DrainageState.CaseIndex) - DrainageState.XGrid1(1, DrainageState.CaseIndex))
        ' hscheck is cleared so a nonzero value after the following PrnText call can be told
        ' apart. HOKANPT takes that value, else 4, and every later vertical offset is a multiple
        ' of HOKANPT.
        DrainageState.hscheck = 0
        ' The probe text is blank: 7 spaces between two spaces when PCSD(MIKEDAN, 2) is zero,
        ' otherwise as many spaces as that value's LenMbcs width, e.g. 6 for a 6-character number,
        ' plus the outer two.
        If DrainageState.PCSD(DrainageState.MIKEDAN, 2) = 0 Then
            DrainageState.ttl = " " & Space(7) & " "
        Else
            DrainageState.ttl = " " & Space(PrintRenderer.LenMbcs(DrainageState.PCSD(DrainageState.MIKEDAN, 2))) & " "
        End If

        PrintRenderer.PrnText(0, 0, mojipitch, DrainageState.ttl, 0, 2 * 2, 0)
        If DrainageState.hscheck <> 0 Then
            HOKANPT = DrainageState.hscheck
        Else
            HOKANPT = 4
        End If
        ' Second pass. Column 0 stands for the link from this row to the next row's entry
        ' MIKEBANGO(row + 1, 5), and columns 1 to N are the row's own cells. The last row has no
        ' next row, so its column 0 is skipped.
        For DrainageState.RowIndex = 1 To DrainageState.MIKEDAN
            N = DrainageState.MikeRowCounts(DrainageState.RowIndex)
            For DrainageState.ColumnIndex = 0 To N
                If DrainageState.RowIndex <> DrainageState.MIKEDAN Or DrainageState.ColumnIndex <> 0 Then
                    If DrainageState.ColumnIndex = 0 Then
                        ' Column 0 lacks the +1 that columns above 0 get, so it lands one slot
                        ' left: with MIKEBANGO2(row, 1) = 5 and Ileft = 2, column 0 uses CaseIndex
                        ' 3 while column 1 uses 4.
                        DrainageState.CaseIndex = DrainageState.MIKEBANGO2(DrainageState.RowIndex, 1) - DrainageState.Ileft
                        DrainageState.IndexFour = DrainageState.MIKEBANGO2(DrainageState.RowIndex, 1)
                        ' The If can only fail on the last row, whose column 0 is excluded above,
                        ' so II2 is always RowIndex + 1 here.
                        If DrainageState.RowIndex < DrainageState.MIKEDAN Then DrainageState.II2 = DrainageState.RowIndex + 1
                        DrainageState.II1 = DrainageState.MIKEBANGO(DrainageState.II2, 5)
                    Else
                        DrainageState.CaseIndex = DrainageState.MIKEBANGO2(DrainageState.RowIndex, DrainageState.ColumnIndex) - DrainageState.Ileft + 1
                        DrainageState.IndexFour = DrainageState.MIKEBANGO2(DrainageState.RowIndex, DrainageState.ColumnIndex)
                        DrainageState.II2 = DrainageState.RowIndex
                        DrainageState.II1 = DrainageState.ColumnIndex
                    End If
                    'subnameは算出のみ
                    DrainageState.DirD2(DrainageState.HydroMatrix(DrainageState.II2, DrainageState.II1))
                    ' Centres the label to the widest width. A label 5 wide under a maximum of 10
                    ' gets _pageRow = 5 and kai = 2, so 2 spaces before and 3 after; an odd space
                    ' goes to the right.
                    If _columnIndex2 > PrintRenderer.LenMbcs(DrainageState.Extension) Then
                        _pageRow = _columnIndex2 - PrintRenderer.LenMbcs(DrainageState.Extension)
                        Dim kai As Integer
                        kai = Int(_pageRow / 2)
                        DrainageState.Extension = Space(kai) & DrainageState.Extension & Space(_pageRow - kai)
                    End If
                    ' An empty label skips the whole cell, including the flow-area values after
                    ' jumprizon.
                    If DrainageState.Extension <> "" Then
                        ' The jump skips only the label and capacity output; the flow-area values
                        ' after jumprizon are still printed for such cells.
                        If DrainageState.ColumnIndex > 0 And DrainageState.RowIndex > 1 And DrainageState.IndexFour = 5 Then
                            'bukorizon50復帰の時に表示させない
                            GoTo jumprizon
                        End If
                        DrainageState.ttl = DrainageState.Extension
                        ' The label sits one line height above the slot-1 row line, and the
                        ' capacity value below goes on that line itself.
                        PrintRenderer.PrnText(DrainageState.XGrid1(1, DrainageState.CaseIndex), DrainageState.YGrid1(1, DrainageState.RowIndex) - HOKANPT, mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                        DrainageState.ttl = ""
                        ' There are two capacity sources. HypoCapacity is used when the entry is
                        ' below row 1 and its column equals its own MIKEBANGO2 number. Otherwise
                        ' the PCS value at the peak step IPCOMAX is used, read only when that
                        ' index is positive and within PCS's third dimension.
                        If DrainageState.II2 > 1 And DrainageState.II1 = DrainageState.MIKEBANGO2(DrainageState.II2, DrainageState.II1) Then
                            '下流tbig複断面
                            If Int(DrainageState.HypoCapacity(DrainageState.II2, DrainageState.II1) * 10000 + 0.5) / 10000 > 0 Then
                                DrainageState.ttl = " " & PrintRenderer.format2(DrainageState.HypoCapacity(DrainageState.II2, DrainageState.II1), SEIDOSH) & " "
                            End If
                        ElseIf DrainageState.IPCOMAX(DrainageState.II2, DrainageState.II1) > 0 And UBound(DrainageState.PCS, 3) >= DrainageState.IPCOMAX(DrainageState.II2, DrainageState.II1) Then
                            If Int(DrainageState.PCS(DrainageState.II2, DrainageState.II1, DrainageState.IPCOMAX(DrainageState.II2, DrainageState.II1)) * 10000 + 0.5) / 10000 > 0 Then
                                ' With HydroJudgeCode 2 the PCS value appears only for second-row
                                ' entries or when the grid has a single row. Other codes besides 1
                                ' print nothing here.
                                If DrainageState.HydroJudgeCode = 1 Or (DrainageState.HydroJudgeCode = 2 And (DrainageState.II2 = 2 Or DrainageState.MIKEDAN = 1)) Then
                                    DrainageState.ttl = " " & PrintRenderer.format2(DrainageState.PCS(DrainageState.II2, DrainageState.II1, DrainageState.IPCOMAX(DrainageState.II2, DrainageState.II1)), SEIDOSH) & " "
                                End If
                            End If
                        End If
                        ' Runs for every cell that gets this far, so when no capacity qualified
                        ' the empty ttl from the reset above is what gets passed.
                        PrintRenderer.PrnTani(DrainageState.XGrid1(1, DrainageState.CaseIndex), DrainageState.YGrid1(1, DrainageState.RowIndex), mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
jumprizon:
                        ' Column 0 is only a link, so flow-area values are printed for real cells
                        ' only. The Case value chooses which upstream (PH) and downstream (PHO)
                        ' figures appear.
                        If DrainageState.ColumnIndex <> 0 Then
                            Select Case DrainageState.FlowAreaMatrix(DrainageState.RowIndex, DrainageState.ColumnIndex)
                                Case 1 'レンズ型
                                    'PH
                                    If DrainageState.MHYPSALL(DrainageState.II2, DrainageState.II1) <> 0 Then
                                        DrainageState.ttl = " " & PrintRenderer.format2(DrainageState.MHYPSALL(DrainageState.II2, DrainageState.II1), SEIDOSH) & " "
                                        PrintRenderer.PrnTani(DrainageState.XGrid1(19, DrainageState.CaseIndex), DrainageState.YGrid1(19, DrainageState.RowIndex), mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                                    End If
                                    DrainageState.ttl = "(" & PrintRenderer.format2(DrainageState.HypoSlope(DrainageState.II2, DrainageState.II1), SEIDOSH) & ")"
                                    PrintRenderer.PrnText(DrainageState.XGrid1(19, DrainageState.CaseIndex), DrainageState.YGrid1(19, DrainageState.RowIndex) + HOKANPT, mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                                    'PHO
                                    If DrainageState.RowIndex < DrainageState.MIKEDAN Then
                                        If DrainageState.MHYPOALL(DrainageState.II2, DrainageState.II1) <> 0 Then
                                            DrainageState.ttl = " " & PrintRenderer.format2(DrainageState.MHYPOALL(DrainageState.II2, DrainageState.II1), SEIDOSH) & " "
                                            PrintRenderer.PrnTani(DrainageState.XGrid1(20, DrainageState.CaseIndex), DrainageState.YGrid1(14, DrainageState.RowIndex), mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                                        End If
                                        DrainageState.ttl = "(" & PrintRenderer.format2(DrainageState.HypoOutput(DrainageState.II2, DrainageState.II1), SEIDOSH) & ")"
                                        PrintRenderer.PrnText(DrainageState.XGrid1(20, DrainageState.CaseIndex), DrainageState.YGrid1(14, DrainageState.RowIndex) + HOKANPT, mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                                    End If
                                ' These types get only the downstream pair, and only above the
                                ' last row.
                                Case 2, 5 'ユニバーサル型 'ワイヤー型 小段
                                    If DrainageState.RowIndex < DrainageState.MIKEDAN Then
                                        If DrainageState.MHYPOALL(DrainageState.II2, DrainageState.II1) <> 0 Then
                                            DrainageState.ttl = " " & PrintRenderer.format2(DrainageState.MHYPOALL(DrainageState.II2, DrainageState.II1), SEIDOSH) & " "
                                            PrintRenderer.PrnTani(DrainageState.XGrid1(20, DrainageState.CaseIndex), DrainageState.YGrid1(14, DrainageState.RowIndex), mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                                        End If
                                        DrainageState.ttl = "(" & PrintRenderer.format2(DrainageState.HypoOutput(DrainageState.II2, DrainageState.II1), SEIDOSH) & ")"
                                        PrintRenderer.PrnText(DrainageState.XGrid1(20, DrainageState.CaseIndex), DrainageState.YGrid1(14, DrainageState.RowIndex) + HOKANPT, mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                                    End If
                                Case 3 'ワイヤー型 水寄せ
                                    'PH
                                    If DrainageState.MHYPSALL(DrainageState.II2, DrainageState.II1) <> 0 Then
                                        DrainageState.ttl = " " & PrintRenderer.format2(DrainageState.MHYPSALL(DrainageState.II2, DrainageState.II1), SEIDOSH) & " "
                                        PrintRenderer.PrnTani(DrainageState.XGrid1(20, DrainageState.CaseIndex), DrainageState.YGrid1(20, DrainageState.RowIndex), mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                                    End If
                                    DrainageState.ttl = "(" & PrintRenderer.format2(DrainageState.HypoSlope(DrainageState.II2, DrainageState.II1), SEIDOSH) & ")"
                                    PrintRenderer.PrnText(DrainageState.XGrid1(20, DrainageState.CaseIndex), DrainageState.YGrid1(20, DrainageState.RowIndex) + HOKANPT, mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                                    'PHO
                                    If DrainageState.RowIndex < DrainageState.MIKEDAN Then
                                        DrainageState.ttl = " " & PrintRenderer.format2(DrainageState.MHYPOALL(DrainageState.II2, DrainageState.II1), SEIDOSH) & " "
                                        PrintRenderer.PrnTani(DrainageState.XGrid1(20, DrainageState.CaseIndex), DrainageState.YGrid1(14, DrainageState.RowIndex), mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                                        DrainageState.ttl = "(" & PrintRenderer.format2(DrainageState.HypoOutput(DrainageState.II2, DrainageState.II1), SEIDOSH) & ")"
                                        PrintRenderer.PrnText(DrainageState.XGrid1(20, DrainageState.CaseIndex), DrainageState.YGrid1(14, DrainageState.RowIndex) + HOKANPT, mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                                    End If
                                ' Any other type prints no flow-area values.
                                Case Else
                            End Select
                        End If
                    End If
                End If
            Next
            '流量
            'PHで計算された流量
            If DrainageState.IPCOMAX(DrainageState.RowIndex, 1) <> 0 Then
                If DrainageState.RowIndex < DrainageState.MIKEDAN Then
                    DrainageState.CaseIndex = DrainageState.MIKEBANGO(DrainageState.RowIndex, 1)
                    '下流の自由落下式流量
                    If DrainageState.IPCOMAX(DrainageState.RowIndex + 1, 1) <> 0 Then
                        ' The next row's PCS value at its peak step, for its entry MIKEBANGO(row +
                        ' 1, 5), is printed only when nonzero. Its x comes from slot 18 at
                        ' CrossSectionCount minus this row's cell count.
                        If DrainageState.PCS(DrainageState.RowIndex + 1, DrainageState.MIKEBANGO(DrainageState.RowIndex + 1, 5), DrainageState.IPCOMAX(DrainageState.RowIndex + 1, 1)) <> 0 Then
                            DrainageState.ttl = " " & PrintRenderer.format2(DrainageState.PCS(DrainageState.RowIndex + 1, DrainageState.MIKEBANGO(DrainageState.RowIndex + 1, 5), DrainageState.IPCOMAX(DrainageState.RowIndex + 1, 1)), SEIDOSH) & " "
                            PrintRenderer.PrnTani(DrainageState.XGrid1(18, DrainageState.CrossSectionCount - DrainageState.MikeRowCounts(DrainageState.RowIndex)), DrainageState.YGrid1(18, DrainageState.RowIndex), mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                        End If
                    End If
                    ' Same formula as a real cell with MIKEBANGO2 = 5: with Ileft = 2 this gives
                    ' CaseIndex 4, and the slot-20 prints below use that column.
                    DrainageState.CaseIndex = 5 - DrainageState.Ileft + 1
                    If DrainageState.PCGSUM(DrainageState.RowIndex, DrainageState.IPCOMAX(DrainageState.RowIndex, 1)) <> 0 Then
                        If DrainageState.HydroJudgeCode = 1 Then
                            ' The total and its braced PCSD(row, 1) value print three line heights
                            ' right of slot 21, and only if that still fits: with XGrid1(21, ...)
                            ' = 80 and HOKANPT = 4, 80 / 4 + 12 = 32 must be below Igyosu.
                            If DrainageState.XGrid1(21, DrainageState.CrossSectionCount) / HOKANPT + 3 + 9 < DrainageState.Igyosu Then
                                DrainageState.ttl = "=" & PrintRenderer.format2(DrainageState.PCGSUM(DrainageState.RowIndex, DrainageState.IPCOMAX(DrainageState.RowIndex, 1)), SEIDOSH) & " "
                                PrintRenderer.PrnTani(DrainageState.XGrid1(21, DrainageState.CrossSectionCount) + HOKANPT * 3, DrainageState.YGrid1(14, DrainageState.RowIndex), 0, DrainageState.ttl, 0, HOKANPT, 0)
                                DrainageState.ttl = "{" & PrintRenderer.format2(DrainageState.PCSD(DrainageState.RowIndex, 1), SEIDOSH) & "}"
                                PrintRenderer.PrnTani(DrainageState.XGrid1(21, DrainageState.CrossSectionCount) + HOKANPT * 3, DrainageState.YGrid1(14, DrainageState.RowIndex) + HOKANPT, 0, DrainageState.ttl, 0, HOKANPT, 0)
                            End If
                        End If
                    End If
                    If DrainageState.IPCOMAX(DrainageState.RowIndex + 1, 1) <> 0 Then
                        ' PC is printed here, where the slot-18 value above used PCS; both read
                        ' the next row's entry at its peak step.
                        DrainageState.ttl = " " & PrintRenderer.format2(DrainageState.PC(DrainageState.RowIndex + 1, DrainageState.MIKEBANGO(DrainageState.RowIndex + 1, 5), DrainageState.IPCOMAX(DrainageState.RowIndex + 1, 1)), SEIDOSH) & " "
                        PrintRenderer.PrnTani(DrainageState.XGrid1(20, DrainageState.CaseIndex), DrainageState.YGrid1(21, DrainageState.RowIndex), mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                        If DrainageState.HydroJudgeCode = 1 Then
                            DrainageState.ttl = "{" & PrintRenderer.format2(DrainageState.PCSD(DrainageState.RowIndex + 1, 2), SEIDOSH) & "}"
                            PrintRenderer.PrnTani(DrainageState.XGrid1(20, DrainageState.CaseIndex), DrainageState.YGrid1(21, DrainageState.RowIndex) + HOKANPT, mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                        End If
                    End If
                ElseIf DrainageState.HydroMatrix(DrainageState.RowIndex, 1) <> "" Then
                    DrainageState.ttl = " " & PrintRenderer.format2(DrainageState.HypoOutput(DrainageState.RowIndex, 1), SEIDOSH) & " "
                    PrintRenderer.PrnTani(DrainageState.XGrid1(8, DrainageState.CaseIndex) - 7, DrainageState.YGrid1(12, DrainageState.RowIndex) + HOKANPT + 2, mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                    If DrainageState.HydroJudgeCode = 1 Then
                        DrainageState.ttl = "{" & PrintRenderer.format2(DrainageState.PCSD(DrainageState.RowIndex, 2), SEIDOSH) & "}"
                        PrintRenderer.PrnTani(DrainageState.XGrid1(8, DrainageState.CaseIndex) - 7, DrainageState.YGrid1(12, DrainageState.RowIndex) + HOKANPT * 2 + 2, mojipitch, DrainageState.ttl, 0, HOKANPT, 0)
                    End If
                    Dim j As Integer
                    ' j is the third index into PHMAX, PFMAX and PVMAX: IPV(row, 1), or 1 when
                    ' that is 0.
                    If DrainageState.IPV(DrainageState.RowIndex, 1) = 0 Then
                        j = 1
                    Else
                        j = DrainageState.IPV(DrainageState.RowIndex, 1)
                    End If

                    Dim PHSE, PFSE, PVSE As Double
                    Dim hfvcom As String
                    Dim HKEISAN As Long
                    ' When the pond's ITOSHI is 2, slot 2 is read regardless of IPV.
                    If DrainageState.ITOSHI(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 2 Then
                        PHSE = DrainageState.PHMAX(DrainageState.RowIndex, 1, 2)
                        PFSE = DrainageState.PFMAX(DrainageState.RowIndex, 1, 2)
                        PVSE = DrainageState.PVMAX(DrainageState.RowIndex, 1, 2)
                        hfvcom = "HHWL"
                    Else
                        PHSE = DrainageState.PHMAX(DrainageState.RowIndex, 1, j)
                        PFSE = DrainageState.PFMAX(DrainageState.RowIndex, 1, j)
                        PVSE = DrainageState.PVMAX(DrainageState.RowIndex, 1, j)
                        hfvcom = "HWL"
                    End If
                    ' Qi is printed only when PC's third dimension covers the peak index, so a
                    ' short PC array leaves the line out instead of failing.
                    If UBound(DrainageState.PC, 3) >= DrainageState.IPCOMAX(DrainageState.RowIndex, 1) Then
                        Dim gawaQi As Double
                        gawaQi = 0
                        ' With peak cut on for this pond and QC strictly between 0 and 100, Qi is
                        ' the inflow minus QC, floored at 0: PC = 3.2 and QC = 1.5 give 1.7, and
                        ' PC = 1.0 gives 0. Otherwise Qi is the raw PC value.
                        If DrainageState.IPEAKCUT = 1 And DrainageState.IPEAKCUTV(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.QC(DrainageState.CurrentRow, DrainageState.ColumnIndex2) > 0 And DrainageState.QC(DrainageState.CurrentRow, DrainageState.ColumnIndex2) < 100 Then
                            gawaQi = DrainageState.PC(DrainageState.RowIndex, 1, DrainageState.IPCOMAX(DrainageState.RowIndex, 1)) - DrainageState.QC(DrainageState.CurrentRow, DrainageState.ColumnIndex2)
                            If gawaQi < 0 Then gawaQi = 0
                        Else
                            gawaQi = DrainageState.PC(DrainageState.RowIndex, 1, DrainageState.IPCOMAX(DrainageState.RowIndex, 1))
                        End If
                        DrainageState.ttl = " Qi=" + PrintRenderer.format2(gawaQi, SEIDOSH) + "(m3/s)"
                        PrintRenderer.PrnTani(DrainageState.XGrid1(10, DrainageState.CaseIndex) + 5, DrainageState.YGrid1(10, DrainageState.RowIndex), 0, DrainageState.ttl, 0, HOKANPT, 0)
                    End If
                    ' Qo and QC are both rounded with SEIDOD, using +0.5001, before comparing;
                    ' with SEIDOD = 1000, Qo = 1.2346 becomes 1.235. If the rounded Qo is larger,
                    ' the Qo line gets 12 as its last argument, the same value the note lines
                    ' pass.
                    If Int(DrainageState.HypoOutput(DrainageState.RowIndex, 1) * DrainageState.SEIDOD + 0.5001) / DrainageState.SEIDOD > Int(DrainageState.QC(DrainageState.RowIndex, 1) * DrainageState.SEIDOD + 0.5001) / DrainageState.SEIDOD Then
                        HKEISAN = 12
                    Else
                        HKEISAN = 0
                    End If
                    DrainageState.ttl = " Qo=" + PrintRenderer.format2(DrainageState.HypoOutput(DrainageState.RowIndex, 1), SEIDOSH) + "(m3/s)"
                    PrintRenderer.PrnTani(DrainageState.XGrid1(10, DrainageState.CaseIndex) + 5, DrainageState.YGrid1(10, DrainageState.RowIndex) + HOKANPT, 0, DrainageState.ttl, 0, HOKANPT, HKEISAN)
                    ' _columnIndex now holds the x offset of the end of the Qo text, so Qc
                    ' continues on the same line. The offset is LenMbcs(ttl) * 2 * HOKANPT / 4 *
                    ' POINTSET, which with HOKANPT = 4 is the text width times 2 * POINTSET.
                    _columnIndex = PrintRenderer.LenMbcs(DrainageState.ttl) * 2 * HOKANPT / 4 * DrainageState.POINTSET
                    ' Qc is shown only for 0 < QC < 100, with a fixed three-decimal format instead
                    ' of SEIDOSH.
                    If DrainageState.QC(DrainageState.RowIndex, 1) > 0 And DrainageState.QC(DrainageState.RowIndex, 1) < 100 Then
                        DrainageState.ttl = ":Qc=" + PrintRenderer.format2(DrainageState.QC(DrainageState.RowIndex, 1), "###0.000")
                        PrintRenderer.PrnTani(DrainageState.XGrid1(10, DrainageState.CaseIndex) + 4 + _columnIndex, DrainageState.YGrid1(10, DrainageState.RowIndex) + HOKANPT, 0, DrainageState.ttl, 0, HOKANPT, 0)
                    End If
                    _columnIndex = 1
                    ' Qmax takes a line only in side-weir mode 1 with QphTable 11 or 12 and
                    ' StorageType 1. It reuses HKEISAN from the Qo test, so it is marked whenever
                    ' Qo was.
                    If BasinState.SideWeirCalcMode = 1 And (DrainageState.QphTable(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 11 Or DrainageState.QphTable(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 12) And BasinState.StorageType(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 Then
                        _columnIndex = _columnIndex + 1
                        DrainageState.ttl = " Qmax=" + PrintRenderer.format2(BasinState.POMAXB2(DrainageState.CurrentRow, DrainageState.ColumnIndex2, 1), SEIDOSH) + "(m3/s)"
                        PrintRenderer.PrnText(DrainageState.XGrid1(10, DrainageState.CaseIndex) + 5, DrainageState.YGrid1(10, DrainageState.RowIndex) + HOKANPT * _columnIndex, 0, DrainageState.ttl, 0, HOKANPT, HKEISAN)
                    End If
                    ' yuryouwl is the level Hmax is compared with: HighWaterLevel when StorageType
                    ' is 2 and ITOSHI is not 2, otherwise HeightLevel at step IORSU(row, 1) + 1.
                    ' The label is HWL in every branch.
                    Dim yuryouwl As Double
                    If DrainageState.ITOSHI(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 2 Then
                        yuryouwl = DrainageState.HeightLevel(DrainageState.RowIndex, 1, DrainageState.IORSU(DrainageState.RowIndex, 1) + 1)
                        hfvcom = "HWL"
                    Else
                        If BasinState.StorageType(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 2 Then
                            yuryouwl = BasinState.HighWaterLevel(DrainageState.RowIndex, 1)
                            hfvcom = "HWL"
                        Else
                            yuryouwl = DrainageState.HeightLevel(DrainageState.RowIndex, 1, DrainageState.IORSU(DrainageState.RowIndex, 1) + 1)
                            hfvcom = "HWL"
                        End If
                    End If
                    _columnIndex = _columnIndex + 1
                    ' When SINTOMODEL is False and Hmax exceeds that level, the Hmax line gets 12
                    ' as its last argument. When SINTOMODEL is True the level is neither compared
                    ' nor appended.
                    If DrainageState.SINTOMODEL(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = False And PHSE > yuryouwl Then
                        HKEISAN = 12
                    Else
                        HKEISAN = 0
                    End If
                    ' The Hmax value is formatted with DrainageState.SEIDOSH, a separate field
                    ' from the local SEIDOSH built above.
                    DrainageState.ttl = " Hmax=" + PrintRenderer.format2(PHSE, DrainageState.SEIDOSH) + "(m)"
                    If DrainageState.SINTOMODEL(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = False Then DrainageState.ttl = DrainageState.ttl + ":" + hfvcom + "=" + PrintRenderer.format2(yuryouwl, "###0.000")
                    PrintRenderer.PrnText(DrainageState.XGrid1(10, DrainageState.CaseIndex) + 5, DrainageState.YGrid1(10, DrainageState.RowIndex) + HOKANPT * _columnIndex, 0, DrainageState.ttl, 0, HOKANPT, HKEISAN)

                    If DrainageState.ITOSHI(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 2 Then
                        ' XXX1 starts 3 units past the Hmax text, counting LenMbcs characters
                        ' directly as x units, unlike the scaled offset used for Qc.
                        DrainageState.XXX1 = DrainageState.XGrid1(10, DrainageState.CaseIndex) + 5 + PrintRenderer.LenMbcs(DrainageState.ttl) + 3
                        ' The inflow-tank note appears when the pond's first PHMAX value reaches
                        ' the HFVHMASU entry picked by IHVCSUMASU. These reads use CurrentRow and
                        ' ColumnIndex2, not the grid row.
                        If DrainageState.PHMAX(DrainageState.CurrentRow, DrainageState.ColumnIndex2, 1) >= DrainageState.HFVHMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, DrainageState.IHVCSUMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, 1), 1) Then
                            DrainageState.ttl = "(流入槽水位Over)"
                            PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.YGrid1(10, DrainageState.RowIndex) + HOKANPT * _columnIndex, 0, DrainageState.ttl, 0, HOKANPT, 12)
                        End If
                    End If
                    ' The SEKIOVER text takes its own line, indented 10 instead of 5, under the
                    ' same side-weir condition as Qmax and only when nonempty. HKEISAN goes back
                    ' to 0 afterwards.
                    If BasinState.SideWeirCalcMode = 1 And (DrainageState.QphTable(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 11 Or DrainageState.QphTable(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 12) And BasinState.StorageType(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 Then
                        '横堤計算時に正常水位以下のとき、水位-容量の最大値をOverの場合
                        If BasinState.SEKIOVER <> "" Then
                            _columnIndex = _columnIndex + 1
                            HKEISAN = 12
                            DrainageState.ttl = BasinState.SEKIOVER
                            PrintRenderer.PrnText(DrainageState.XGrid1(10, DrainageState.CaseIndex) + 10, DrainageState.YGrid1(10, DrainageState.RowIndex) + HOKANPT * _columnIndex, 0, DrainageState.ttl, 0, HOKANPT, HKEISAN)
                            HKEISAN = 0
                        End If
                    End If
                    '総貯留量
                    If DrainageState.IHFV(DrainageState.RowIndex, 1) = 1 Then
                        _columnIndex = _columnIndex + 1
                        DrainageState.ttl = " Fmax=" + PrintRenderer.format2(PFSE, "#,###,##0.00") + "(m2)"
                        PrintRenderer.PrnTani(DrainageState.XGrid1(10, DrainageState.CaseIndex) + 5, DrainageState.YGrid1(10, DrainageState.RowIndex) + HOKANPT * _columnIndex, 0, DrainageState.ttl, 0, HOKANPT, 0)
                    End If
                    _columnIndex = _columnIndex + 1
                    DrainageState.ttl = " Vmax=" + PrintRenderer.format2(PVSE, "#,###,##0.00") + "(m3)"
                    PrintRenderer.PrnTani(DrainageState.XGrid1(10, DrainageState.CaseIndex) + 5, DrainageState.YGrid1(10, DrainageState.RowIndex) + HOKANPT * _columnIndex, 0, DrainageState.ttl, 0, HOKANPT, 0)
                End If
            End If
        Next

        ' Gathers every cell flagged 1 in HFVOVER into one note, each as the row number, "段目" and
        ' BANGOS(col). Rows whose cell count exceeds HFVOVER's second dimension are skipped rather
        ' than indexed past it. IndexFour is reused as the loop variable here.
        DrainageState.ttl = ""
        For DrainageState.IndexFour = 1 To DrainageState.MIKEDAN
            If UBound(DrainageState.HFVOVER, 2) >= DrainageState.MikeRowCounts(DrainageState.IndexFour) Then
                For DrainageState.ColumnIndex = 1 To DrainageState.MikeRowCounts(DrainageState.IndexFour)
                    If DrainageState.HFVOVER(DrainageState.IndexFour, DrainageState.ColumnIndex) = 1 Then
                        DrainageState.ttl = DrainageState.ttl & DrainageState.IndexFour & "段目" & DrainageState.BANGOS(DrainageState.ColumnIndex) & " "
                    End If
                Next
            End If
        Next
        If DrainageState.ttl <> "" Then
            DrainageState.ttl = "池 " & DrainageState.ttl & "の水位が水位-容量の最大値をOver"
            ' After the loop RowIndex is MIKEDAN + 1, so RowIndex - 1 is the last row, and
            ' CaseIndex is whatever the loop set last. The warning lines hang below the last
            ' pond's block and add the final _columnIndex line count, in line heights, to their height.
            PrintRenderer.PrnTani(DrainageState.XGrid1(10, DrainageState.CaseIndex) + 5, DrainageState.YGrid1(10, DrainageState.RowIndex - 1) + HOKANPT * 2 + HOKANPT * _columnIndex + HOKANPT, DrainageState.Iinelong - DrainageState.XGrid1(10, DrainageState.CaseIndex), DrainageState.ttl, 0, HOKANPT, 12)
        End If
        ' These notes test the side-weir condition without StorageType. They stack below the
        ' summary using the _columnIndex left by the last row's block, two and three extra line
        ' heights down.
        If BasinState.SideWeirCalcMode = 1 And (DrainageState.QphTable(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 11 Or DrainageState.QphTable(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 12) Then
            ' ISHU is shown as the count in the non-convergence note. This note also bumps
            ' _columnIndex, pushing the Froude note one line lower.
            If BasinState.ISHU > 0 Then
                _columnIndex = _columnIndex + 1
                DrainageState.ttl = " 不等流計算収れん無しが" & BasinState.ISHU & "計算水位で発生､結果は不適"
                PrintRenderer.PrnTani(DrainageState.XGrid1(10, DrainageState.CaseIndex) + 5, DrainageState.YGrid1(10, DrainageState.RowIndex - 1) + HOKANPT * 2 + HOKANPT * _columnIndex + HOKANPT * 2, 50, DrainageState.ttl, 0, HOKANPT, 12)
            End If
            ' The supercritical-flow note needs both a maximum Froude number above 1 and more than
            ' 100 supercritical levels; 50 is passed as the width for both notes.
            If BasinState.FROMAX > 1 And BasinState.FRONO > 100 Then
                DrainageState.ttl = " 射流(ﾌﾙｰﾄﾞ数>1:ﾌﾙｰﾄﾞ数最大" + PrintRenderer.format2(BasinState.FROMAX, "###0.0") + "､射流水位数" + PrintRenderer.format2(BasinState.FRONO, "######0") + ")"
                PrintRenderer.PrnText(DrainageState.XGrid1(10, DrainageState.CaseIndex) + 5, DrainageState.YGrid1(10, DrainageState.RowIndex - 1) + HOKANPT * 2 + HOKANPT * _columnIndex + HOKANPT * 3, 50, DrainageState.ttl, 0, HOKANPT, 12)
            End If
        End If

    End Sub

End Module
End Namespace
