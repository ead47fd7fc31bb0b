' Draws one flood-routing result as a chart of up to three stacked panels on one time axis:
' rainfall at the top, pond water level in the middle and flow at the bottom. Results are read
' from module-level arrays indexed by the current tier and column (CurrentRow, ColumnIndex2). The
' code first lays out the panel rectangles in the PzX1Values/PzY1Values/PzX2Values/PzY2Values
' slots. For each panel it sets MAXDMY and IRHQ, calls grjokenP, and copies ISTP, STPTANI and IMSU
' into that panel's own step variables before the time axis is scaled. It then prints titles, peak
' values, overflow warnings and a legend, calls DrawColumnGraph while IGRF is 2, and closes the
' page through PRPAGE. The side-weir layout (KAKKO = 1) and the ordinary pond layout (KAKKO = 2)
' differ in labels, value ranges and legend entries throughout.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' IHYOJI = 0 gives the full layout with titles, axes and labels. Any other value uses a fixed
    ''' origin and skips most text and axis drawing. Only the value 1 takes the early PRPAGE exit at
    ''' the end.
    ''' </summary>
    Public Sub DrawFloodGraph(ByVal Pict As PictureBox,
                              ByVal IHYOJI As Integer)
        Dim ITEMP As Single
        Dim X1, X2, X3, X4, XSTP As Single
        Dim IQQ, KAKKO As Integer
        Dim ICASE As Integer
        Dim IHH1 As Double
        Dim Col, LCol As Long
        Dim IWDT1, JSTL1 As Single
        Dim XPOS As Single, YPOS As Single

        ' Zero in these shared settings means unset, so they get defaults: one case and graph mode
        ' 2. Mode 2 scales every panel from this result's own maxima; any other mode uses the
        ' shared maxima RMAXM, PCOMAXM, HeightMin, HeightMax and TkKm.
        If IQIQO = 0 Then IQIQO = 1
        If IGRAPHM = 0 Then IGRAPHM = 2

        ' CurrentValue is reset to 0 here, so the CurrentValue * 5 term in the printed Y origin
        ' adds nothing.
        CurrentValue = 0

        '************************************************
        '   調節超過の時の計算
        '************************************************
        If (SideWeirCalcMode = 1 And (QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12)) Then
            ' KAKKO = 1 is chosen only when SideWeirCalcMode is 1 and the QphTable code is 11 or
            ' 12. Every later branch that prints side-weir labels tests for this value.
            KAKKO = 1
        Else
            KAKKO = 2
        End If
        ' IQQ is the number of cases that the case loops walk. It is forced to 1 for a side-weir
        ' result with IORIF = 0 and for the IUSUISINTO = 2 / QphTable = 9 combination; otherwise
        ' it takes IORIF. For a KAKKO = 2 result with IORIF = 0, IQQ is 0 and every case loop is
        ' skipped.
        If (((KAKKO = 1 And IORIF(CurrentRow, ColumnIndex2) = 0) Or (IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9))) Then
            IQQ = 1
        Else
            IQQ = IORIF(CurrentRow, ColumnIndex2)
        End If
        ' ICHC8 is set to 9 when the current tier equals MIKEDAN or III5 is 1, and is otherwise
        ' left as it was.
        If CurrentRow = MIKEDAN Or III5 = 1 Then
            ICHC8 = 9
        End If
        FTANI = 0
        VTANI = 0

        ' XXX1 is the panel width, YYY1 to YYY3 are the heights of the rainfall, level and flow
        ' panels, and ITEMP is the text size for most labels. The print layout narrows the width
        ' to 150 when IyoshiTY is 1.
        If IHYOJI = 0 Then
            If IyoshiTY = 1 Then
                XXX1 = 150
                YYY1 = 30
                YYY2 = 30
                YYY3 = 60
            Else
                XXX1 = 235
                YYY1 = 30
                YYY2 = 30
                YYY3 = 50
            End If
            ITEMP = 3
        Else
            XXX1 = 180
            YYY1 = 0
            YYY2 = 40
            YYY3 = 60
            ITEMP = 8
        End If



        ' IGRF stays 2 while the frame and DrawColumnGraph are drawn, and is reset to 0
        ' afterwards.
        IGRF = 2
        '************************************************
        '   座標の設定
        '************************************************
        If IHYOJI = 0 Then
            ' The print origin sits 12 units right of and 15 units below the page corner, which
            ' leaves room for the titles printed 10 to 17 units above it.
            IXGEN = PageX1 + 12
            IYGEN = PageY1 + CurrentValue * 5 + 15
        Else
            IXGEN = 15
            IYGEN = 3
        End If
        PzX1Values(1) = IXGEN : PzY1Values(1) = IYGEN : PzX2Values(1) = IXGEN + XXX1 : PzY2Values(1) = IYGEN + YYY1
        ' The middle (level) panel exists only for a side-weir result or when IORIF is non-zero.
        ' Worked example with YYY1 = 30, YYY2 = 30 and YYY3 = 60: the rainfall panel spans IYGEN
        ' to IYGEN+30, the level panel IYGEN+37 to IYGEN+67 and the flow panel IYGEN+78 to
        ' IYGEN+138. Without the level panel, the flow panel moves up to IYGEN+45 to IYGEN+105.
        If (KAKKO = 2 And IORIF(CurrentRow, ColumnIndex2) <> 0) Or KAKKO = 1 Then
            PzX1Values(2) = IXGEN : PzY1Values(2) = IYGEN + YYY1 + 7 : PzX2Values(2) = IXGEN + XXX1 : PzY2Values(2) = PzY1Values(2) + YYY2
            PzX1Values(3) = IXGEN : PzY1Values(3) = IYGEN + YYY1 + YYY2 + 18 : PzX2Values(3) = IXGEN + XXX1 : PzY2Values(3) = PzY1Values(3) + YYY3
        Else
            PzX1Values(3) = IXGEN : PzY1Values(3) = IYGEN + YYY1 + 15 : PzX2Values(3) = IXGEN + XXX1 : PzY2Values(3) = PzY1Values(3) + YYY3
        End If
        If IGRAPHM = 2 Then
            If IPICPRN = 1 Then
                ' ITKK is the time-axis length in hours, taken from RIK1 in minutes and pushed up
                ' to a tenth. For example, RIK1 = 125 gives 2.0833 hours, then 20.833 + 0.9 =
                ' 21.733, Int gives 21, so the axis is 2.1 hours. An excess under 0.1 of a tenth
                ' is dropped: 120.3 minutes gives 2.0.
                ITKK = Int(RIK1(CurrentRow, ColumnIndex2) / 60 * 10 + 0.9) / 10
                If (QphTable(CurrentRow, ColumnIndex2) = 9 Or QphTable(CurrentRow, ColumnIndex2) = 10) And ITKK = 0 Then
                    ' For QphTable codes 9 and 10, a zero result from RIK1 falls back to
                    ' ElapsedHours + 1, so the time axis never has zero length.
                    ITKK = ElapsedHours(CurrentRow, ColumnIndex2) + 1
                End If
            Else
                ITKK = ElapsedHours(CurrentRow, ColumnIndex2) + 1
            End If
        Else
            ITKK = TkKm
        End If
        If IHYOJI = 0 Then
            If KAKKO = 1 Then
                ttl = "横越流式調節池の洪水調節計算（雨量・水位・流量）グラフ"
                PrnText(IXGEN - 10, IYGEN - 15, 0, ttl, 0, 4.3, 0)
            Else
                ttl = "洪水調節計算結果（雨量・水位・流量）グラフ"
                PrnText(IXGEN - 10, IYGEN - 15, 0, ttl, 0, 5, 0)
            End If
            If (MIKEDAN > 1) Then
                ' The tier number, with the column's BANGOS name and HydroMinMatrix value, is
                ' printed only when there is more than one tier.
                ttl = Format(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2) & "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
                PrnText(IXGEN - 5, IYGEN - 10, 0, ttl, 0, 5, 0)
            End If
            CaseIndex = 0
            ' Lists the outlet of each case that is shown, in the top-right corner above the
            ' chart. With ICASEA1 = 2 only the case that equals PatternFactor is listed. With
            ' several cases only tier 1 of each case gets a line; with one case every tier gets
            ' its own line. CaseIndex counts printed lines and moves each one 3 units down.
            For RowIndex = 1 To IQQ
                If ICASEA1 = 1 Or (ICASEA1 = 2 And RowIndex = PatternFactor(CurrentRow, ColumnIndex2)) Then
                    If ISTCA(CurrentRow, ColumnIndex2, RowIndex) = 1 Then
                        For ColumnIndex = 1 To IORSU(CurrentRow, ColumnIndex2)
                            If IQQ = 1 Or (IQQ > 1 And ColumnIndex = 1) Then
                                ttl = ""
                                CaseIndex = CaseIndex + 1
                                XPOS = PzX2Values(1) - 50
                                ' A single line stays at the base height. When there are several
                                ' lines they stack in 3-unit steps, for example the third line at
                                ' IYGEN - 17 + 6.
                                If ((IQQ = 1) Or (ICASEA1 = 2 And RowIndex = PatternFactor(CurrentRow, ColumnIndex2))) And IORSU(CurrentRow, ColumnIndex2) = 1 Then
                                    YPOS = IYGEN - 17
                                Else
                                    YPOS = IYGEN - 17 + ((CaseIndex - 1) * 3)
                                End If
                                If ICASEA1 = 1 And ColumnIndex = 1 Then
                                    ttl = "Case(" & RowIndex & ")"
                                Else
                                    ' Lines that carry no "Case(n)" prefix are moved 10 units
                                    ' right, so the tier text lines up under the prefixed lines.
                                    XPOS = PzX2Values(1) - 50 + 10
                                End If
                                ' The IORDMN code picks the outlet text. Code 1 is a square
                                ' opening with width × height, and code 2 is a circle whose
                                ' diameter comes from EN or LimitBound depending on IENORIFIS. The
                                ' other codes print fixed names: infiltration, pump, trench, pond
                                ' bottom, infiltration pond, cylindrical basin, rectangular basin
                                ' and large infiltration. Trapezoid (code 7) is printed only when
                                ' IQQ is 1, and an unlisted code leaves only the prefix.
                                Select Case IORDMN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex)
                                    Case 1
                                        If (IQQ = 1) Or (IQQ > 1 And ColumnIndex = 1) Then
                                            ttl = ttl & format2(ColumnIndex, "(0") & "段)□" & format2(LimitBound(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "0.000") & "×" & format2(DepthLevel(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "0.000")
                                        End If
                                    Case 2
                                        If (IQQ = 1) Or (IQQ > 1 And ColumnIndex = 1) Then
                                            If IENORIFIS = 1 Then
                                                ttl = ttl & format2(ColumnIndex, "(0") & "段)φ" & format2(EN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "0.000")
                                            Else
                                                ttl = ttl & format2(ColumnIndex, "(0") & "段)φ" & format2(LimitBound(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "0.000")
                                            End If
                                        End If
                                    Case 3
                                        If (IQQ = 1) Or (IQQ > 1 And ColumnIndex = 1) Then
                                            ttl = ttl & format2(ColumnIndex, "(0") & "段)浸 透"
                                        End If
                                    Case 4
                                        If (IQQ = 1) Or (IQQ > 1 And ColumnIndex = 1) Then
                                            ttl = ttl & format2(ColumnIndex, "(0") & "段)ﾎﾟﾝﾌﾟ"
                                        End If
                                    Case 5
                                        If (IQQ = 1) Or (IQQ > 1 And ColumnIndex = 1) Then
                                            ttl = ttl & format2(ColumnIndex, "(0") & "段)ﾄﾚﾝﾁ"
                                        End If
                                    Case 6
                                        If (IQQ = 1) Or (IQQ > 1 And ColumnIndex = 1) Then
                                            ttl = ttl & format2(ColumnIndex, "(0") & "段)池 底"
                                        End If
                                    Case 7
                                        If (IQQ = 1) Then
                                            ttl = ttl & format2(ColumnIndex, "(0") & "段)台 形"
                                        End If
                                    Case 9
                                        If (IQQ = 1) Or (IQQ > 1 And ColumnIndex = 1) Then
                                            ttl = ttl & format2(ColumnIndex, "(0") & "段)浸透池"
                                        End If
                                    Case 10
                                        If (IQQ = 1) Or (IQQ > 1 And ColumnIndex = 1) Then
                                            ttl = ttl & format2(ColumnIndex, "(0") & "段)円筒ます"
                                        End If
                                    Case 11
                                        If (IQQ = 1) Or (IQQ > 1 And ColumnIndex = 1) Then
                                            ttl = ttl & format2(ColumnIndex, "(0") & "段)矩形ます"
                                        End If
                                    Case 12
                                        If (IQQ = 1) Or (IQQ > 1 And ColumnIndex = 1) Then
                                            ttl = ttl & format2(ColumnIndex, "(0") & "段)大型浸透"
                                        End If
                                End Select

                                Call PrnText(XPOS, YPOS, 0, ttl, 0, 3, ICOL(1))


                                ' Width estimate for the printed text: LenMbcs × 1.5 units. A
                                ' 10-unit string gives 15, which places the OK/NO mark right after
                                ' the text. _columnIndex is not declared in this Sub and is reused
                                ' as scratch.
                                _columnIndex = LenMbcs(ttl) * 2 * 3 / 4

                                If (IQQ = 1) Or (IQQ > 1 And ColumnIndex = 1) Then
                                    If IORDMN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) < 13 Then
                                        ' "NO" in colour 12 marks a case whose IOVER1 or IOVER2
                                        ' flag reads "Over"; otherwise "OK" is printed in the
                                        ' normal colour.
                                        If IOVER1(CurrentRow, ColumnIndex2, RowIndex) = "Over" Or IOVER2(CurrentRow, ColumnIndex2, RowIndex) = "Over" Then
                                            Col = 12
                                            Okk = "NO"
                                        Else
                                            Col = ICOL(1)
                                            Okk = "OK"
                                        End If
                                        ttl = "(" & Okk & ")"
                                        Call PrnText(XPOS + _columnIndex, YPOS, 0, ttl, 0, 4, Col)
                                    End If


                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If

        ' The rainfall panel is drawn for ordinary ponds, and for side-weir results only when
        ' CalcMethod is 1. The later Rmax label uses the same test.
        If KAKKO = 2 Or (KAKKO = 1 And CalcMethod(CurrentRow, ColumnIndex2) = 1) Then
            If IHYOJI = 0 Then
                '   雨量
                ttl = "時間(hr)"
                Call PrnText(IXGEN + XXX1 / 2 - 8, IYGEN - 7, 0, ttl, 0, 3, 0)
                ttl = "雨"
                Call PrnText(PzX1Values(1) - 12, PzY1Values(1) + 10, 0, ttl, 0, 3, 0)
                ttl = "量"
                Call PrnText(PzX1Values(1) - 12, PzY1Values(1) + 15, 0, ttl, 0, 3, 0)
                ttl = "(mm)"
                Call PrnText(PzX1Values(1) - 13, PzY1Values(1) + 20, 0, ttl, 0, 2.5, 0)
                Call PrnLine(PzX1Values(1), PzY1Values(1), PzX1Values(1), PzY2Values(1), PRITPB, 0, 0)
                Call PrnLine(PzX1Values(1), PzY1Values(1), PzX2Values(1), PzY1Values(1), PRITPB, 0, 0)
            End If
            ' IRHQ tells grjokenP which axis is being scaled: 1 rainfall, 2 level, 3 flow and 0
            ' time. Each scale is requested with its MAXDMY and panel size.
            IRHQ = 1

            If IGRAPHM = 2 Then
                MAXDMY = RMAX
            Else
                MAXDMY = RMAXM
            End If
            ' A non-positive maximum is raised to 1 so the axis always has a positive range to
            ' divide into steps.
            If MAXDMY <= 0 Then MAXDMY = 1
            Call grjokenP(YYY1)

            ' The rainfall step is saved now because the time-axis call below reuses ISTP and
            ' STPTANI. The rainfall axis runs downward from the panel top with a positive step,
            ' and the time axis sits on that top edge ("U").
            IRSTP = ISTP : RSTP = STPTANI
            If IHYOJI = 0 Then
                Call graphtateP("L", PzY1Values(1), _
                            PzY1Values(1) + ISTP * IMSU, _
                            ISTP, PzX1Values(1))
            End If
            IRHQ = 0
            MAXDMY = ITKK
            Call grjokenP(XXX1)
            XSTP = STPTANI
            ' IRTSTP is the drawing distance per rainfall interval. For example, ISTP = 10 units
            ' per 1-hour step with RPCH = 10 minutes gives 60 / 10 × 1 = 6 intervals per step, so
            ' 10 / 6 ≈ 1.67 units. The guard leaves IRTSTP unchanged when either divisor would be
            ' zero.
            If RPCH(CurrentRow, ColumnIndex2) > 0 And XSTP > 0 Then IRTSTP = ISTP / (60 / RPCH(CurrentRow, ColumnIndex2) * XSTP)
            If IHYOJI = 0 Then
                Call graphyokoP("U", PzY1Values(1), PzX1Values(1), PzX1Values(1) + ISTP * IMSU, ISTP, 0)
            End If
            IJNP = 0
        End If

        '   貯留管理
        If KAKKO = 2 And IORIF(CurrentRow, ColumnIndex2) <> 0 Or KAKKO = 1 Then
            ' The level-axis caption depends on ITOSHI: 1 prints "water level (m)", and 2 prints a
            ' taller "pond water level (m)" in smaller vertical spacing.
            Select Case ITOSHI(CurrentRow, ColumnIndex2)
                Case 1
                    ttl = "水"
                    Call PrnText(PzX1Values(2) - 12, PzY1Values(2) + 10, 0, ttl, 0, ITEMP, 0)
                    ttl = "位"
                    Call PrnText(PzX1Values(2) - 12, PzY1Values(2) + 15, 0, ttl, 0, ITEMP, 0)
                    ttl = "(m)"
                    Call PrnText(PzX1Values(2) - 12, PzY1Values(2) + 20, 0, ttl, 0, ITEMP - 0.5, 0)
                Case 2
                    ttl = "調"
                    Call PrnText(PzX1Values(2) - 12, PzY1Values(2) + 7, 0, ttl, 0, ITEMP, 0)
                    ttl = "節"
                    Call PrnText(PzX1Values(2) - 12, PzY1Values(2) + 10, 0, ttl, 0, ITEMP, 0)
                    ttl = "池"
                    Call PrnText(PzX1Values(2) - 12, PzY1Values(2) + 13, 0, ttl, 0, ITEMP, 0)
                    ttl = "の"
                    Call PrnText(PzX1Values(2) - 12, PzY1Values(2) + 16, 0, ttl, 0, ITEMP, 0)
                    ttl = "水"
                    Call PrnText(PzX1Values(2) - 12, PzY1Values(2) + 19, 0, ttl, 0, ITEMP, 0)
                    ttl = "位"
                    Call PrnText(PzX1Values(2) - 12, PzY1Values(2) + 22, 0, ttl, 0, ITEMP, 0)
                    ttl = "(m)"
                    Call PrnText(PzX1Values(2) - 12, PzY1Values(2) + 25, 0, ttl, 0, ITEMP - 0.5, 0)
            End Select
            Call PrnLine(PzX1Values(2), PzY1Values(2), PzX1Values(2), PzY2Values(2), PRITPB, 0, 0)
            Call PrnLine(PzX1Values(2), PzY2Values(2), PzX2Values(2), PzY2Values(2), PRITPB, 0, 0)
            ' The level range starts from FlowHorizontal's first entry. The top is the last
            ' FlowHorizontal entry for side-weir results, or the HWL at HeightLevel(IORSU + 1)
            ' otherwise. It is then widened to cover the peak pond level and, when river levels
            ' are enabled, the river-level series.
            If IGRAPHM = 2 Then
                X3 = 0 : X4 = 0
                If IKASENSUII = 1 AndAlso IKASEN(CurrentRow, ColumnIndex2) = 1 Then
                    ' X3 is the first river level and X4 the highest river level over the first
                    ' RIK1 / TtpchValue samples. X3 can only lower the minimum and X4 can only
                    ' raise the maximum.
                    X3 = KASENSUII(CurrentRow, ColumnIndex2, 1)
                    X4 = 0
                    If TtpchValue > 0 Then
                        RowIndex = RIK1(CurrentRow, ColumnIndex2) / TtpchValue
                    End If
                    For ColumnIndex = 1 To RowIndex
                        If (X4 <= KASENSUII(CurrentRow, ColumnIndex2, ColumnIndex)) Then
                            X4 = KASENSUII(CurrentRow, ColumnIndex2, ColumnIndex)
                        End If
                    Next
                End If
                X1 = FlowHorizontal(CurrentRow, ColumnIndex2, 1)

                If KAKKO = 1 Then
                    X2 = FlowHorizontal(CurrentRow, ColumnIndex2, HvCount(CurrentRow, ColumnIndex2))
                Else
                    X2 = HeightLevel(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1)
                End If

                Select Case ITOSHI(CurrentRow, ColumnIndex2)
                    Case 1
                        ' For ITOSHI = 1 the top is raised to the highest PHMAX among the cases
                        ' shown. For ITOSHI = 2, X2 is replaced outright by PHMAX of slot 2, even
                        ' if that is lower than the HWL.
                        For ColumnIndex = 1 To IQQ
                            If ICASEA1 = 1 Or (ICASEA1 = 2 And ColumnIndex = PatternFactor(CurrentRow, ColumnIndex2)) Then
                                If ISTCA(CurrentRow, ColumnIndex2, ColumnIndex) = 1 Then
                                    If X2 < PHMAX(CurrentRow, ColumnIndex2, ColumnIndex) Then
                                        X2 = PHMAX(CurrentRow, ColumnIndex2, ColumnIndex)
                                    End If
                                End If
                            End If
                        Next
                    Case 2
                        X2 = PHMAX(CurrentRow, ColumnIndex2, 2)

                End Select
                If IKASENSUII = 1 And IKASEN(CurrentRow, ColumnIndex2) = 1 Then
                    If X1 > X3 Then X1 = X3
                End If
                If X2 < X4 Then X2 = X4
            Else
                X1 = HeightMin
                X2 = HeightMax
            End If
            ' The axis base is the floor of the minimum and the span is measured from that base.
            ' For example, X1 = 12.35 and X2 = 15.8 give IHMIN = 12 and MAXDMY = 3.8. If the scale
            ' comes back as 8 steps of 0.5, IHMAX is 16.
            IHMIN = Int(X1)
            IRHQ = 2
            MAXDMY = X2 - IHMIN
            Call grjokenP(YYY2)

            IHSTP = ISTP : HSTP = STPTANI
            IHMAX = IMSU * STPTANI + IHMIN
            If IHYOJI = 0 Then
                ' The level and flow axes grow upward from the panel bottom, hence the negative
                ' step and the time axis on the bottom edge ("D").
                Call graphtateP("L", PzY2Values(2), _
                            PzY2Values(2) - ISTP * IMSU, _
                            -ISTP, PzX1Values(2))
            End If
            IRHQ = 0
            MAXDMY = ITKK
            Call grjokenP(XXX1)
            XSTP = STPTANI
            ' Level and flow samples are spaced by CalcTimeStep instead of the rainfall interval
            ' RPCH. The arithmetic is otherwise the same as IRTSTP.
            If CalcTimeStep > 0 And XSTP > 0 Then IHTSTP = ISTP / (60 / CalcTimeStep * XSTP)
            If IHYOJI = 0 Then
                Call graphyokoP("D", PzY2Values(2), PzX1Values(2), PzX1Values(2) + ISTP * IMSU, ISTP, 0)
            End If
            IJNP = 0

            If KAKKO = 1 Then
                If (HighWaterLevel(CurrentRow, ColumnIndex2) <= X2) Then
                    '  HWLを表示
                    If HSTP > 0 Then GY1 = -IHSTP / HSTP * (HighWaterLevel(CurrentRow, ColumnIndex2) - IHMIN) + PzY2Values(2)
                    Call PrnLine(PzX1Values(2), GY1, PzX2Values(2), GY1, LineWidths(7), ISTYLE(7), 0)
                    ttl = "河川HWL=" & format2(HighWaterLevel(CurrentRow, ColumnIndex2), "###0.000") & "(m)"
                    Call PrnText(PzX2Values(2) - 60, GY1 - 0.1, 0, ttl, 0, 3, 0)
                End If
            Else
                If (HeightLevel(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1) <= X2) Then
                    '  HWLを表示
                    If HSTP > 0 Then GY1 = -IHSTP / HSTP * (HeightLevel(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1) - IHMIN) + PzY2Values(2)
                    Call PrnLine(PzX1Values(2), GY1, PzX2Values(2), GY1, LineWidths(7), ISTYLE(7), 0)
                    ttl = "HWL=" & format2(HeightLevel(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1), "###0.000") & "(m)"
                    Call PrnText(PzX2Values(2) - 60, GY1 - 0.1, 0, ttl, 0, ITEMP, 0)
                End If
            End If

        End If

        '   流量
        Select Case ITOSHI(CurrentRow, ColumnIndex2)
            Case 1
                ttl = "流"
                Call PrnText(PzX1Values(3) - 12, PzY1Values(3) + 20, 0, ttl, 0, ITEMP, 0)
                ttl = "量"
                Call PrnText(PzX1Values(3) - 12, PzY1Values(3) + 30, 0, ttl, 0, ITEMP, 0)
                ttl = "(m3/s)"
                Call PrnTani(PzX1Values(3) - 13.5, PzY1Values(3) + 40, 0, ttl, 0, ITEMP - 1, 0)
            Case 2
                ttl = "流"
                Call PrnText(PzX1Values(3) - 12, PzY1Values(3) + 22, 0, ttl, 0, ITEMP, 0)
                ttl = "入"
                Call PrnText(PzX1Values(3) - 12, PzY1Values(3) + 25, 0, ttl, 0, ITEMP, 0)
                ttl = "槽"
                Call PrnText(PzX1Values(3) - 12, PzY1Values(3) + 28, 0, ttl, 0, ITEMP, 0)
                ttl = "の"
                Call PrnText(PzX1Values(3) - 12, PzY1Values(3) + 31, 0, ttl, 0, ITEMP, 0)
                ttl = "流"
                Call PrnText(PzX1Values(3) - 12, PzY1Values(3) + 34, 0, ttl, 0, ITEMP, 0)
                ttl = "量"
                Call PrnText(PzX1Values(3) - 12, PzY1Values(3) + 37, 0, ttl, 0, ITEMP, 0)
                ttl = "(m3/s)"
                Call PrnText(PzX1Values(3) - 13.5, PzY1Values(3) + 40, 0, ttl, 0, ITEMP - 0.5, 0)
        End Select
        Call PrnLine(PzX1Values(3), PzY1Values(3), PzX1Values(3), PzY2Values(3), PRITPB, 0, 0)
        Call PrnLine(PzX1Values(3), PzY2Values(3), PzX2Values(3), PzY2Values(3), PRITPB, 0, 0)
        IRHQ = 3
        If IGRAPHM = 2 Then
            ' The flow axis must hold the larger of the inflow peak PCMAX and POMAXX.
            If PCMAX(CurrentRow, ColumnIndex2) > POMAXX Then MAXDMY = PCMAX(CurrentRow, ColumnIndex2) Else MAXDMY = POMAXX
        Else
            MAXDMY = PCOMAXM
        End If
        If MAXDMY <= 0 Then MAXDMY = 1
        Call grjokenP(YYY3)

        IOSTP = ISTP : OSTP = STPTANI
        ' IPCMAX is the top of the flow axis, the number of steps times the step size.
        IPCMAX = IMSU * STPTANI
        If IHYOJI = 0 Then
            Call graphtateP("L", PzY2Values(3), PzY2Values(3) - ISTP * IMSU, -ISTP, PzX1Values(3))
        End If
        IRHQ = 0
        MAXDMY = ITKK
        Call grjokenP(XXX1)
        XSTP = STPTANI
        If CalcTimeStep > 0 And XSTP > 0 Then IOTSTP = ISTP / (60 / CalcTimeStep * XSTP)
        If IHYOJI = 0 Then
            Call graphyokoP("D", PzY2Values(3), PzX1Values(3), PzX1Values(3) + ISTP * IMSU, ISTP, 0)
        End If
        IJNP = 0

        ' The Qc line is only drawn if it fits under the flow axis top IPCMAX.
        If KAKKO = 1 Then
            X2 = IPCMAX
        Else
            X2 = IPCMAX
        End If

        ' The Qc line uses the same mapping as the level panel, measured from 0. The line and its
        ' label are skipped for QphTable codes 9 and 10 when Qc is above the inflow peak. A Qc of
        ' exactly 100 gets the line but no label.
        If QC(CurrentRow, ColumnIndex2) <= X2 Then
            If OSTP > 0 Then GY1 = -IOSTP / OSTP * QC(CurrentRow, ColumnIndex2) + PzY2Values(3)
            If Not ((QphTable(CurrentRow, ColumnIndex2) = 9 Or QphTable(CurrentRow, ColumnIndex2) = 10) And QC(CurrentRow, ColumnIndex2) > PCMAX(CurrentRow, ColumnIndex2)) Then
                Call PrnLine(IXGEN, GY1, PzX2Values(3), GY1, LineWidths(7), ISTYLE(7), 0)
            End If
            If QC(CurrentRow, ColumnIndex2) <> 100 Then
                If Not ((QphTable(CurrentRow, ColumnIndex2) = 9 Or QphTable(CurrentRow, ColumnIndex2) = 10) And QC(CurrentRow, ColumnIndex2) > PCMAX(CurrentRow, ColumnIndex2)) Then
                    ttl = "Qc=" & format2(QC(CurrentRow, ColumnIndex2), SEIDOS) & "(m3/s)"
                    If KAKKO = 1 Then
                        Call PrnTani(PzX2Values(2) - 25, GY1 - 0.1, 0, ttl, 0, 3, 0)
                    Else
                        ' When the label would fall within 4 units of the Qimax text printed at
                        ' panel top + 4, it is moved 4 units down so the two do not overprint.
                        If Abs(PzY1Values(3) + 4 - (GY1 - 0.1)) < 4 Then
                            Call PrnTani(PzX1Values(3) + 5, GY1 - 0.1 + 4, 0, ttl, 0, ITEMP, 0)
                        Else
                            Call PrnTani(PzX1Values(3) + 5, GY1 - 0.1, 0, ttl, 0, ITEMP, 0)
                        End If
                    End If
                End If
            End If
        End If

        If KAKKO = 2 Or (KAKKO = 1 And CalcMethod(CurrentRow, ColumnIndex2) = 1) Then
            If IHYOJI = 0 Then
                ttl = "Rmax=" & format2(RMAX, "###0.000") & "(mm/" & format2(RPCH(CurrentRow, ColumnIndex2), "##0") & "分)"
                Call PrnText(PzX1Values(1) + 5, PzY2Values(1), 0, ttl, 0, 3, ICOL(1))
            End If
        End If
        If KAKKO = 1 Then
            ' Side-weir header inside the level panel: river level Ho, then the IOVER3 flag in
            ' colour 12 placed after it by the 1.5-units-per-character estimate, then the pond
            ' level H on the next line.
            ttl = "河水位Ho=" & format2(HOMAX(CurrentRow, ColumnIndex2), SEIDOSH) & "(m)"
            Call PrnText(PzX1Values(2) + 5, PzY1Values(2) + 10, 0, ttl, 0, 3, ICOL(2))
            GX1 = PzX1Values(2) + 5 + LenMbcs(ttl) * 1.5
            ttl = IOVER3(CurrentRow, ColumnIndex2, 1)
            Call PrnText(GX1, PzY1Values(2) + 13, 0, ttl, 0, 3, 12)
            ttl = "池水位H=" & format2(PHMAX(CurrentRow, ColumnIndex2, 1), SEIDOSH) & "(m)"
            Call PrnText(PzX1Values(2) + 5, PzY1Values(2) + 13, 0, ttl, 0, 3, ICOL(3))
        Else
            ' Peak-level labels are printed only when IndexMain is 4 or 5. They start 4 units
            ' below the HWL line and stack ITEMP apart per case number, so hidden cases leave
            ' gaps. The Hmax text is printed only for SINTOMODEL = 0, but the IOVER2 flag after it
            ' does not check SINTOMODEL.
            If IndexMain = 4 Or IndexMain = 5 Then
                For ICASE = 1 To IQQ
                    If ICASEA1 = 1 Or (ICASEA1 = 2 And ICASE = PatternFactor(CurrentRow, ColumnIndex2)) Then
                        If ISTCA(CurrentRow, ColumnIndex2, ICASE) = 1 Then
                            If HSTP > 0 Then GY1 = -IHSTP / HSTP * (HeightLevel(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1) - IHMIN) + PzY2Values(2) + 4
                            If IQQ = 1 Or (ICASEA1 = 2 And ICASE = PatternFactor(CurrentRow, ColumnIndex2)) Then
                                ttl = "Hmax="
                            Else
                                ttl = "Hmax(" & ICASE & ")="
                            End If
                            Select Case ITOSHI(CurrentRow, ColumnIndex2)
                                Case 1
                                    ttl = ttl & format2(PHMAX(CurrentRow, ColumnIndex2, ICASE), SEIDOSH) & "(m)"
                                Case 2
                                    ttl = ttl & format2(PHMAX(CurrentRow, ColumnIndex2, 2), SEIDOSH) & "(m)"
                            End Select
                            If SINTOMODEL(CurrentRow, ColumnIndex2) = 0 Then Call PrnText(PzX1Values(2) + 5, GY1 + (ICASE - 1) * ITEMP, 0, ttl, 0, ITEMP, ICOL(2))
                            _columnIndex = LenMbcs(ttl) * 2 * 3 / 4
                            ttl = IOVER2(CurrentRow, ColumnIndex2, ICASE)
                            If IOVER2(CurrentRow, ColumnIndex2, ICASE) <> "" Then
                                Col = 12
                            Else
                                Col = ICOL(2)
                            End If
                            If IHYOJI = 0 Then
                                Call PrnText((PzX1Values(2) + 5) + _columnIndex, GY1 + (ICASE - 1) * ITEMP, 0, ttl, 0, ITEMP, Col)
                            End If
                        End If
                    End If
                Next
            End If
        End If

        '   流量
        If KAKKO = 1 Then
            ttl = "Qimax=" & format2(PCMAX(CurrentRow, ColumnIndex2), SEIDOS) & "(m3/s)"
            Call PrnTani(PzX1Values(3) + 5, PzY1Values(3) + 1, 0, ttl, 0, 3, ICOL(4))

            ttl = "Qomax=" & format2(POMAX(CurrentRow, ColumnIndex2, 1), SEIDOS) & "(m3/s)"
            Call PrnTani(PzX1Values(3) + 5, PzY1Values(3) + 4, 0, ttl, 0, 3, ICOL(5))

            ttl = "qmax=" & format2(SQMAX(CurrentRow, ColumnIndex2), SEIDOS) & "(m3/s)"
            Call PrnTani(PzX1Values(3) + 5, PzY1Values(3) + 7, 0, ttl, 0, 3, ICOL(6))
            If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                ttl = "Qmax=" & format2(POMAXB2(CurrentRow, ColumnIndex2, 1), SEIDOS) & "(m3/s)"
                Call PrnTani(PzX1Values(3) + 5, PzY1Values(3) + 10, 0, ttl, 0, 3, ICOL(8))
            End If

        Else
            ttl = "Qimax=" & format2(PCMAX(CurrentRow, ColumnIndex2), SEIDOS) & "(m3/s)"
            Call PrnTani(PzX1Values(3) + 5, PzY1Values(3) + 4, 0, ttl, 0, ITEMP, ICOL(3))
            ' ColumnIndex is reused as the case count for Qomax: IORIF, or 1 when IORIF is 0. With
            ' a count of 1, the single case is listed even when ICASEA1 = 2 selects another
            ' pattern.
            If IndexMain = 4 Or IndexMain = 5 Then
                If IORIF(CurrentRow, ColumnIndex2) = 0 Then
                    ColumnIndex = 1
                Else
                    ColumnIndex = IORIF(CurrentRow, ColumnIndex2)
                End If
                If (IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9) Then
                    ttl = "Qomax=" & format2(POMAX(CurrentRow, ColumnIndex2, 1), SEIDOS) & "(m3/s)"
                    Call PrnTani(PzX1Values(3) + 5, PzY1Values(3) + 20, 0, ttl, 0, ITEMP, ICOL(4))
                End If
                For ICASE = 1 To ColumnIndex
                    If ColumnIndex = 1 Or ICASEA1 = 1 Or (ICASEA1 = 2 And ICASE = PatternFactor(CurrentRow, ColumnIndex2)) Then
                        If ISTCA(CurrentRow, ColumnIndex2, ICASE) = 1 Then
                            If KAKKO = 1 Then
                                FileNameKey = "調節後流量"
                            Else
                                FileNameKey = ""
                            End If
                            If ColumnIndex = 1 Or (ICASEA1 = 2 And ICASE = PatternFactor(CurrentRow, ColumnIndex2)) Then
                                ttl = FileNameKey & "Qomax="
                            Else
                                ttl = FileNameKey & "Qomax(" & ICASE & ")="
                            End If
                            ttl = ttl & format2(POMAX(CurrentRow, ColumnIndex2, ICASE), SEIDOS) & "(m3/s)"
                            Call PrnTani(PzX1Values(3) + 5, PzY1Values(3) + 20 + (ICASE - 1) * ITEMP, 0, ttl, 0, ITEMP, ICOL(4))
                            _columnIndex = LenMbcs(ttl) * 2 * 3 / 4

                            ttl = IOVER1(CurrentRow, ColumnIndex2, ICASE)
                            If (IOVER1(CurrentRow, ColumnIndex2, ICASE) <> "") Then
                                Col = 12
                            Else
                                Col = ICOL(4)
                            End If
                            If IHYOJI = 0 Then
                                Call PrnTani((PzX1Values(3) + 5) + _columnIndex, PzY1Values(3) + 20 + (ICASE - 1) * ITEMP, 0, ttl, 0, ITEMP, Col)
                            End If
                        End If
                    End If
                Next
            End If
            ' Infiltration outflow appears for ISIN codes 1, 2 or 5, or when MJ2 is 1. One summary
            ' line is printed at x+34, and then per-case Qosin and Qohor columns at x+40 and x+93,
            ' 3 units apart. Both summary lines sit at the same position as the per-case lines.
            If ISIN(CurrentRow, ColumnIndex2) = 1 Or ISIN(CurrentRow, ColumnIndex2) = 2 Or ISIN(CurrentRow, ColumnIndex2) = 5 Or MJ2(CurrentRow, ColumnIndex2) = 1 Then
                If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                    ttl = "Qosin=" & format2(POSIN(CurrentRow, ColumnIndex2, 1), SEIDOS) & "(m3/s)"
                    Call PrnTani(PzX1Values(3) + 34, PzY1Values(3) + 20, 0, ttl, 0, 3, ICOL(5))
                ElseIf KAKKO = 2 And IORIF(CurrentRow, ColumnIndex2) = 0 Then
                    ' PCSIN is read at the time index IPCOMAX for this result.
                    ttl = "Qosin=" & format2(PCSIN(CurrentRow, ColumnIndex2, IPCOMAX(CurrentRow, ColumnIndex2)), SEIDOS) & "(m3/s)"
                    Call PrnTani(PzX1Values(3) + 34, PzY1Values(3) + 20, 0, ttl, 0, 3, ICOL(5))
                End If
                For ICASE = 1 To IQQ
                    If ICASEA1 = 1 Or (ICASEA1 = 2 And ICASE = PatternFactor(CurrentRow, ColumnIndex2)) Then
                        If ISTCA(CurrentRow, ColumnIndex2, ICASE) = 1 Then
                            XPOS = PzX1Values(3) + 40
                            YPOS = PzY1Values(3) + 20 + (ICASE - 1) * 3

                            If IQQ = 1 Or (ICASEA1 = 2 And ICASE = PatternFactor(CurrentRow, ColumnIndex2)) Then
                                ttl = "Qosin="
                            Else
                                ttl = "Qosin(" & ICASE & ")="
                            End If

                            If ISIN(CurrentRow, ColumnIndex2) = 1 Or ISIN(CurrentRow, ColumnIndex2) = 2 Or ISIN(CurrentRow, ColumnIndex2) = 5 Then
                                ttl = ttl & format2(POSIN(CurrentRow, ColumnIndex2, ICASE), SEIDOS) & "(m3/s)"
                            ElseIf MJ2(CurrentRow, ColumnIndex2) = 1 Then
                                ' When only MJ2 applies, every case line shows the same PCSIN
                                ' value at IPCOMAX with a unit note for the infiltration area.
                                ttl = ttl & format2(PCSIN(CurrentRow, ColumnIndex2, IPCOMAX(CurrentRow, ColumnIndex2)), SEIDOS) & "(浸透処理区域内:m3/s)"
                            End If
                            Call PrnTani(XPOS, YPOS, 0, ttl, 0, 3, ICOL(5))
                        End If
                    End If
                Next
                For ICASE = 1 To IQQ
                    If ICASEA1 = 1 Or (ICASEA1 = 2 And ICASE = PatternFactor(CurrentRow, ColumnIndex2)) Then
                        If ISTCA(CurrentRow, ColumnIndex2, ICASE) = 1 Then

                            XPOS = PzX1Values(3) + 93
                            YPOS = PzY1Values(3) + 20 + (ICASE - 1) * 3

                            If IQQ = 1 Or (ICASEA1 = 2 And ICASE = PatternFactor(CurrentRow, ColumnIndex2)) Then
                                ttl = "Qohor="
                            Else
                                ttl = "Qohor(" & ICASE & ")="
                            End If

                            ttl = ttl & format2(POHOR(CurrentRow, ColumnIndex2, ICASE), SEIDOS) & "(m3/s)"
                            Call PrnTani(XPOS, YPOS, 0, ttl, 0, 3, ICOL(6))
                        End If
                    End If
                Next
            End If
        End If

        '   超過Over Flow
        If KAKKO = 1 Then
            ' Side-weir warnings compare river peak, pond peak and post-control peak against HWL
            ' and Qc. They are printed in colour 12 at fixed positions near the right edge.
            If HOMAX(CurrentRow, ColumnIndex2) > HighWaterLevel(CurrentRow, ColumnIndex2) Then
                ttl = "河川HWL Over"
                Call PrnText(PzX2Values(2) - 25, PzY1Values(2) + 4, 0, ttl, 0, 3, 12)
            End If
            If PHMAX(CurrentRow, ColumnIndex2, 1) > HighWaterLevel(CurrentRow, ColumnIndex2) Then
                ttl = "遊水池水位Over"
                Call PrnText(PzX2Values(2) - 25, PzY1Values(2) + 7, 0, ttl, 0, 3, 12)
            End If
            If POMAX(CurrentRow, ColumnIndex2, 1) > QC(CurrentRow, ColumnIndex2) Then
                ttl = "調節後流量Over"
                Call PrnText(PzX2Values(2) - 25, PzY1Values(3) + 4, 0, ttl, 0, 3, 12)
            End If
            If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                ' Both sides are rounded to the display precision before comparing. With SEIDOD =
                ' 1000, 0.12345 becomes Int(123.45 + 0.5001) / 1000 = 0.123, so values that print
                ' equal never raise a warning.
                If Int(POMAXB2(CurrentRow, ColumnIndex2, 1) * SEIDOD + 0.5001) / SEIDOD > Int(QC(CurrentRow, ColumnIndex2) * SEIDOD + 0.5001) / SEIDOD Then
                    ttl = "遊水池放流量Over"
                    Call PrnText(PzX2Values(2) - 25, PzY1Values(3) + 7, 0, ttl, 0, 3, 12)
                End If
            End If
        Else
            ' ColumnIndex and RowIndex count the level and discharge warnings so far. Each new
            ' warning goes ITEMP lower than the last, and they count only warnings actually
            ' printed.
            ColumnIndex = 0 : RowIndex = 0
            For ICASE = 1 To IQQ
                If ICASEA1 = 1 Or (ICASEA1 = 2 And ICASE = PatternFactor(CurrentRow, ColumnIndex2)) Then
                    If ISTCA(CurrentRow, ColumnIndex2, ICASE) = 1 Then
                        Select Case ITOSHI(CurrentRow, ColumnIndex2)
                            Case 1
                                IHH1 = PHMAX(CurrentRow, ColumnIndex2, ICASE)
                            Case 2
                                IHH1 = PHMAX(CurrentRow, ColumnIndex2, 2)
                        End Select
                        ' Level precision uses SEIDOH where discharge uses SEIDOD. For ITOSHI = 2
                        ' every case is checked against the same PHMAX slot 2.
                        If Int(IHH1 * SEIDOH + 0.5001) / SEIDOH > Int(HeightLevel(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1) * SEIDOH + 0.5001) / SEIDOH Then
                            ColumnIndex = ColumnIndex + 1
                            If IQQ = 1 Or (ICASEA1 = 2 And ICASE = PatternFactor(CurrentRow, ColumnIndex2)) Then
                                ttl = "HWL　　Over"
                            Else
                                ttl = "Case(" & ICASE & ")HWL　　Over"
                            End If
                            Call PrnText(PzX2Values(2) - 25, PzY1Values(2) + 4 + (ColumnIndex - 1) * ITEMP, 0, ttl, 0, ITEMP, 12)
                        End If
                        ' A Qc of exactly 100 switches off the discharge check.
                        If Not (QC(CurrentRow, ColumnIndex2) = 100) Then
                            If Int(POMAX(CurrentRow, ColumnIndex2, ICASE) * SEIDOD + 0.5001) / SEIDOD > Int(QC(CurrentRow, ColumnIndex2) * SEIDOD + 0.5001) / SEIDOD Then
                                RowIndex = RowIndex + 1
                                If IQQ = 1 Or (ICASEA1 = 2 And ICASE = PatternFactor(CurrentRow, ColumnIndex2)) Then
                                    ttl = "放流量Over"
                                Else
                                    ttl = "Case(" & ICASE & ")放流量Over"
                                End If
                                Call PrnText(PzX2Values(3) - 25, PzY1Values(3) + 4 + (RowIndex - 1) * ITEMP, 0, ttl, 0, ITEMP, 12)
                            End If
                        End If
                    End If
                End If
            Next

        End If
        ColumnIndex = 0

        If KAKKO = 1 Then
            ' Legend entries run from _rowsUsed up to IndexMain: 4 to 7 for side-weir results, 3
            ' to 6 otherwise. If IndexMain is below the start, no legend is drawn. Side-weir entry
            ' 7 takes the colour, width and style of index 8.
            _rowsUsed = 4
        Else
            _rowsUsed = 3
        End If

        For RowIndex = _rowsUsed To IndexMain
            ColumnIndex = ColumnIndex + 1
            If KAKKO = 1 Then
                Select Case RowIndex
                    Case 4
                        LCol = ICOL(4)
                        IWDT1 = LineWidths(4)
                        JSTL1 = ISTYLE(4)
                        FileNameKey = "(調節前流量)Qi"
                    Case 5
                        LCol = ICOL(5)
                        IWDT1 = LineWidths(5)
                        JSTL1 = ISTYLE(5)
                        FileNameKey = "(調節後流量)Qo"
                    Case 6
                        LCol = ICOL(6)
                        IWDT1 = LineWidths(6)
                        JSTL1 = ISTYLE(6)
                        FileNameKey = "(越流量)Σq"
                    Case 7
                        LCol = ICOL(8)
                        IWDT1 = LineWidths(8)
                        JSTL1 = ISTYLE(8)
                        FileNameKey = "(放流量)Q"
                End Select
            Else
                Select Case RowIndex
                    Case 3
                        LCol = ICOL(3)
                        IWDT1 = LineWidths(3)
                        JSTL1 = ISTYLE(3)
                        FileNameKey = "(流入量)Qi"
                    Case 4
                        LCol = ICOL(4)
                        IWDT1 = LineWidths(4)
                        JSTL1 = ISTYLE(4)
                        FileNameKey = "(流出量)Qo"
                    Case 5
                        LCol = ICOL(5)
                        IWDT1 = LineWidths(5)
                        JSTL1 = ISTYLE(5)
                        FileNameKey = "(浸透量)Qosin"
                    Case 6
                        LCol = ICOL(6)
                        IWDT1 = LineWidths(6)
                        JSTL1 = ISTYLE(6)
                        FileNameKey = "(放流量)Qohor"
                End Select
            End If

            ' Each entry is a 4-unit line sample in its series style with the name beside it, 3
            ' units below the previous entry and starting at the top of the flow panel.
            GX1 = PzX1Values(3) + 40
            GY1 = PzY1Values(3) + (ColumnIndex - 1) * 3
            GX2 = GX1 + 4
            GY2 = GY1

            If IHYOJI = 0 Then
                Call PrnLine(GX1, GY1, GX2, GY2, IWDT1, JSTL1, LCol)
                ttl = FileNameKey
                Call PrnText(GX2 + 1, GY1 + 1.5, 0, ttl, 0, 3, LCol)
            End If
        Next

        ' The frame, scales and step variables set above must be in place before this call.
        Call DrawColumnGraph(IHYOJI)

        IGRF = 0


        '印刷
        If IHYOJI = 1 Then
            Call PRPAGE(1)
            Exit Sub
        End If

        ' In a print run the page is closed when ILASTP is 9 and either ISTCO is not 1 or this is
        ' the IDCNTM/IMCNTM position. Otherwise, when IPICPRN is 1 and ICOMP is not 3, the page is
        ' closed and a new one started.
        If ((ISTCO(CurrentRow, ColumnIndex2) = 1 And CurrentRow = IDCNTM And ColumnIndex2 = IMCNTM) _
            Or ISTCO(CurrentRow, ColumnIndex2) <> 1) And ILASTP = 9 Then
            Call PRPAGE(1)
        Else
            If IPICPRN = 1 And Not (ICOMP = 3) Then
                Call PRPAGE(1)
                Call PrintNewPage()
            End If
        End If

    End Sub

End Module
End Namespace
