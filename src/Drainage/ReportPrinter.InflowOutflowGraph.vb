' Draws the flood-control graph of inflow and outflow against time onto the report page for the
' item picked by CurrentRow and ColumnIndex2, using PrnText, PrnTani and PrnLine. The routine
' first picks a layout mode (POUTY) and a case count (IOUTFLAG), then sets up three frames in the
' PzX/PzY arrays: a top header band, an optional case band, and the plot area. It prints the
' titles, the outlet descriptions for each case and the axis labels, and builds the flow scale and
' then the time scale. Before each grjokenP call it sets MAXDMY and IRHQ, and it reads ISTP,
' STPTANI and IMSU straight after. It then draws the Qc line, the peak labels, the Over warnings
' and the legend. Each series is drawn as a polyline, and the routine ends with page-break
' handling through PRPAGE.
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility

Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' All inputs come from module-level state, so the caller must set CurrentRow, ColumnIndex2,
    ''' PageX1 and PageY1, and fill the per-item arrays, before calling.
    ''' </summary>
    Sub graphhoP(ByVal Pict As PictureBox)

        ' A zero here means unset: IQIQO falls back to 1, and IGRAPHM falls back to 2, the mode
        ' that uses per-item scaling at the ITKK and MAXDMY choices below.
        If IQIQO = 0 Then IQIQO = 1
        If IGRAPHM = 0 Then IGRAPHM = 2

        ' With CurrentValue at 0, IYGEN below works out to PageY1 + 15.
        CurrentValue = 0

        Dim POUTY As Integer
        ' POUTY = 1 selects the side-weir layout: its own title, series 4 to IndexMain, and the
        ' Qimax/Qomax/qmax labels. Every other combination takes the general layout, whose series
        ' start at 3.
        If SideWeirCalcMode = 1 And (QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12) Then
            POUTY = 1
        Else
            POUTY = 2
        End If

        Dim IOUTFLAG As Integer
        ' And binds tighter than Or, so this reads (POUTY = 1 And IORIF = 0) Or (IUSUISINTO = 2
        ' And QphTable = 9). In those cases exactly one case is drawn. Otherwise IORIF gives the
        ' case count, and when that is 0 the case loops further down do not run.
        If POUTY = 1 And IORIF(CurrentRow, ColumnIndex2) = 0 Or IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
            IOUTFLAG = 1
        Else
            IOUTFLAG = IORIF(CurrentRow, ColumnIndex2)
        End If

        ' ICHC8 is only set here, never cleared, so in every other case it keeps whatever value it
        ' already had.
        If CurrentRow = MIKEDAN Or III5 = 1 Then
            ICHC8 = 10
        End If
        FTANI = 0
        VTANI = 0
        ' This sets the plot area size in page units: 150 wide by 90 high, or 235 by 120.
        If IyoshiTY = 1 Then
            XXX1 = 150
            YYY3 = 90
        Else
            XXX1 = 235
            YYY3 = 120
        End If

        IXGEN = PageX1 + 12
        IYGEN = PageY1 + CurrentValue * 5 + 15

        ' Frame 1 is the header band, XXX1 wide and YYY1 high, with YYY1 taken from module state.
        ' Frame 2 sits 7 units under it and is set only when there are cases. Frame 3, the plot
        ' area, shares frame 1's origin, and its edges are used for the axes, for clipping and for
        ' placing labels.
        PzX1Values(1) = IXGEN
        PzY1Values(1) = IYGEN
        PzX2Values(1) = IXGEN + XXX1
        PzY2Values(1) = IYGEN + YYY1

        If IOUTFLAG <> 0 Then
            PzX1Values(2) = IXGEN
            PzY1Values(2) = IYGEN + YYY1 + 7
            PzX2Values(2) = IXGEN + XXX1
            PzY2Values(2) = PzY1Values(2) + YYY2
        End If

        PzX1Values(3) = IXGEN
        PzY1Values(3) = IYGEN
        PzX2Values(3) = IXGEN + XXX1
        PzY2Values(3) = PzY1Values(3) + YYY3

        Dim XI As Single
        Dim YI As Single

        Dim PZI As Single
        Dim XWK As Double
        Dim NC As Integer
        Dim N1 As Long
        Dim XL As Single
        Dim IKASE As Long
        Dim ICOLW As Long
        Dim WIDTHW As Single
        Dim STYLEW As Single
        Dim QCLIM As Single

        ' The title text and its size (4.3 or 5) both depend on the layout mode.
        If POUTY = 1 Then
            ttl = "横越流式調節池の洪水調節計算(流入量・放流量)グラフ"
            PrnText(IXGEN - 10, IYGEN - 15, 0, ttl, 0, 4.3, 0)
        Else
            ttl = "洪水調節計算結果(流入量・放流量)グラフ"
            PrnText(IXGEN - 10, IYGEN - 15, 0, ttl, 0, 5, 0)
        End If

        ' When there is more than one stage, a subtitle is printed 5 units above the frame: the
        ' stage number followed by "段目", then the BANGOS label and the HydroMinMatrix value.
        If MIKEDAN > 1 Then
            ttl = Format(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2) & "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
            PrnText(IXGEN - 5, IYGEN - 10, 0, ttl, 0, 5, 0)
        End If
        ' CaseIndex counts the outlet lines printed so far, so that each new line sits 3 units
        ' below the last.
        CaseIndex = 0
        For RowIndex = 1 To IOUTFLAG
            ' When ICASEA1 = 1 every case is listed. When ICASEA1 = 2 only the case equal to
            ' PatternFactor is listed. In both modes a case also needs ISTCA = 1.
            If ICASEA1 = 1 Or ICASEA1 = 2 And RowIndex = PatternFactor(CurrentRow, ColumnIndex2) Then
                If ISTCA(CurrentRow, ColumnIndex2, RowIndex) = 1 Then
                    For N1 = 1 To IORSU(CurrentRow, ColumnIndex2)
                        ' With several cases, only stage 1 of each case is printed. With a single
                        ' case, every stage gets its own line.
                        If IOUTFLAG = 1 Or IOUTFLAG > 1 And N1 = 1 Then
                            ttl = ""
                            CaseIndex = CaseIndex + 1
                            XI = PzX2Values(1) - 60
                            ' The line stays fixed at IYGEN - 17 only when a single line is
                            ' expected (IORSU = 1). Otherwise it steps down by CaseIndex: with
                            ' IORSU = 3, for example, the lines fall at IYGEN - 17, -14 and -11.
                            If (IOUTFLAG = 1 Or (ICASEA1 = 2 And RowIndex = PatternFactor(CurrentRow, ColumnIndex2))) And IORSU(CurrentRow, ColumnIndex2) = 1 Then
                                YI = IYGEN - 17
                            Else
                                YI = IYGEN - 17 + (CaseIndex - 1) * 3
                            End If
                            ' This is a single-line If/Else. When the line opens with "Case(n)",
                            ' XI stays at 60 units left of the frame's right edge. In every other
                            ' case ttl starts empty and XI moves 10 units right, to 50 units left
                            ' of the edge.
                            If ICASEA1 = 1 And N1 = 1 Then ttl = "Case(" & RowIndex & ")" Else XI = PzX2Values(1) - 60 + 10
                            ' IORDMN picks the outlet description. Code 1 prints width×height, and
                            ' code 2 prints a diameter, taken from EN when IENORIFIS = 1 and from
                            ' LimitBound otherwise. Codes not listed leave only the prefix, and
                            ' code 7 is written only when there is a single case.
                            Select Case IORDMN(CurrentRow, ColumnIndex2, N1, RowIndex)
                                Case 1
                                    If IOUTFLAG = 1 Or IOUTFLAG > 1 And N1 = 1 Then ttl = ttl & format2(N1, "(0") & "段)□" & format2(LimitBound(CurrentRow, ColumnIndex2, N1, RowIndex), "0.000") & "×" & format2(DepthLevel(CurrentRow, ColumnIndex2, N1, RowIndex), "0.000")
                                Case 2
                                    If IOUTFLAG = 1 Or IOUTFLAG > 1 And N1 = 1 Then
                                        If IENORIFIS = 1 Then
                                            ttl = ttl & format2(N1, "(0") & "段)φ" & format2(EN(CurrentRow, ColumnIndex2, N1, RowIndex), "0.000")
                                        Else
                                            ttl = ttl & format2(N1, "(0") & "段)φ" & format2(LimitBound(CurrentRow, ColumnIndex2, N1, RowIndex), "0.000")
                                        End If
                                    End If
                                Case 3
                                    If IOUTFLAG = 1 Or IOUTFLAG > 1 And N1 = 1 Then ttl = ttl & format2(N1, "(0") & "段)浸 透"
                                Case 4
                                    If IOUTFLAG = 1 Or IOUTFLAG > 1 And N1 = 1 Then ttl = ttl & format2(N1, "(0") & "段)ﾎﾟﾝﾌﾟ"
                                Case 5
                                    If IOUTFLAG = 1 Or IOUTFLAG > 1 And N1 = 1 Then ttl = ttl & format2(N1, "(0") & "段)ﾄﾚﾝﾁ"
                                Case 6
                                    If IOUTFLAG = 1 Or IOUTFLAG > 1 And N1 = 1 Then ttl = ttl & format2(N1, "(0") & "段)池 底"
                                Case 7
                                    If IOUTFLAG = 1 Then ttl = ttl & format2(N1, "(0") & "段)台 形"
                                Case 9
                                    If IOUTFLAG = 1 Or IOUTFLAG > 1 And N1 = 1 Then ttl = ttl & format2(N1, "(0") & "段)浸透池"
                                Case 10
                                    If IOUTFLAG = 1 Or IOUTFLAG > 1 And N1 = 1 Then ttl = ttl & format2(N1, "(0") & "段)円筒ます"
                                Case 11
                                    If IOUTFLAG = 1 Or IOUTFLAG > 1 And N1 = 1 Then ttl = ttl & format2(N1, "(0") & "段)矩形ます"
                                Case 12
                                    If IOUTFLAG = 1 Or IOUTFLAG > 1 And N1 = 1 Then ttl = ttl & format2(N1, "(0") & "段)大型浸透"
                            End Select
                            PrnText(XI, YI, 0, ttl, 0, 3, ICOL(1))
                            ' XL is the offset at which the OK/NO marker follows the label, worked
                            ' out as LenMbcs(ttl) × 1.5. A LenMbcs of 20, for example, puts the
                            ' marker 30 units right of XI.
                            XL = LenMbcs(ttl) * 2 * 3 / 4
                            If (IOUTFLAG = 1 Or IOUTFLAG > 1 And N1 = 1) And IORDMN(CurrentRow, ColumnIndex2, N1, RowIndex) < 13 Then
                                ' If either Over flag is set, the case is marked NO in colour 12.
                                ' Otherwise it is marked OK in the label's own colour.
                                If IOVER1(CurrentRow, ColumnIndex2, RowIndex) = "Over" Or IOVER2(CurrentRow, ColumnIndex2, RowIndex) = "Over" Then
                                    IKASE = 12
                                    Okk = "NO"
                                Else
                                    IKASE = ICOL(1)
                                    Okk = "OK"
                                End If
                                ttl = "(" & Okk & ")"
                                PrnText(XI + XL, YI, 0, ttl, 0, 4, IKASE)
                            End If
                        End If
                    Next N1
                End If
            End If
        Next RowIndex

        IGRF = 2
        ' ITKK is the length of the time axis. When IPICPRN = 1, RIK1 minutes are turned into
        ' hours by adding 0.9 and truncating at tenths: RIK1 = 125 gives Int(20.83 + 0.9) / 10 =
        ' 2.1.
        If IGRAPHM = 2 Then
            If IPICPRN = 1 Then
                ITKK = Int(RIK1(CurrentRow, ColumnIndex2) / 60 * 10 + 0.9) / 10
                ' For QphTable codes 9 and 10, a zero result falls back to ElapsedHours + 1.
                If (QphTable(CurrentRow, ColumnIndex2) = 9 Or QphTable(CurrentRow, ColumnIndex2) = 10) And ITKK = 0 Then ITKK = ElapsedHours(CurrentRow, ColumnIndex2) + 1
            Else
                ITKK = ElapsedHours(CurrentRow, ColumnIndex2) + 1
            End If
        Else
            ITKK = TkKm
        End If
        ' This centres the y-axis caption vertically beside the plot area, moved up by 10 units.
        YI = PzY1Values(3) + YYY3 / 2 - 10

        ' ITOSHI picks the caption layout: two characters 10 units apart, or six characters
        ' stacked 3 units apart, and in each case the unit is printed below.
        Select Case ITOSHI(CurrentRow, ColumnIndex2)
            Case 1
                ttl = "流"
                PrnText(PzX1Values(3) - 12, YI, 0, ttl, 0, 3, 0)
                ttl = "量"
                PrnText(PzX1Values(3) - 12, YI + 10, 0, ttl, 0, 3, 0)
                ttl = "(m3/s)"
                PrnTani(PzX1Values(3) - 13.5, YI + 20, 0, ttl, 0, 2, 0)
            Case 2
                ttl = "流"
                PrnText(PzX1Values(3) - 12, YI, 0, ttl, 0, 3, 0)
                ttl = "入"
                PrnText(PzX1Values(3) - 12, YI + 3, 0, ttl, 0, 3, 0)
                ttl = "槽"
                PrnText(PzX1Values(3) - 12, YI + 6, 0, ttl, 0, 3, 0)
                ttl = "の"
                PrnText(PzX1Values(3) - 12, YI + 9, 0, ttl, 0, 3, 0)
                ttl = "流"
                PrnText(PzX1Values(3) - 12, YI + 12, 0, ttl, 0, 3, 0)
                ttl = "量"
                PrnText(PzX1Values(3) - 12, YI + 15, 0, ttl, 0, 3, 0)
                ttl = "(m3/s)"
                PrnText(PzX1Values(3) - 13.5, YI + 18, 0, ttl, 0, 2.5, 0)
        End Select

        ttl = "時間(hr)"
        PrnText(IXGEN + XXX1 / 2 - 8, PzY2Values(3) + 10, 0, ttl, 0, 3, 0)

        ' These draw the y axis along the left edge of frame 3 and the x axis along its bottom
        ' edge.
        PrnLine(PzX1Values(3), PzY1Values(3), PzX1Values(3), PzY2Values(3), PRITPB, 0, 0)
        PrnLine(PzX1Values(3), PzY2Values(3), PzX2Values(3), PzY2Values(3), PRITPB, 0, 0)

        ' The flow scale comes first. Its maximum is the larger of PCMAX and POMAXX in mode 2, and
        ' PCOMAXM otherwise. A maximum of zero or less is replaced by 1, so the scale always has a
        ' positive range.
        IRHQ = 5
        If IGRAPHM = 2 Then
            If PCMAX(CurrentRow, ColumnIndex2) > POMAXX Then MAXDMY = PCMAX(CurrentRow, ColumnIndex2) Else MAXDMY = POMAXX
        Else
            MAXDMY = PCOMAXM
        End If
        If MAXDMY <= 0 Then MAXDMY = 1
        grjokenP(YYY3)
        ' Copies of the flow-axis step (IOSTP in page units, OSTP in flow units) and of its top
        ' value are kept here, because ISTP and STPTANI are read again for the time axis after the
        ' next grjokenP call.
        IOSTP = ISTP
        OSTP = STPTANI
        IPCMAX = IMSU * STPTANI

        ' The flow axis is marked upward from the bottom edge, over ISTP × IMSU page units.
        graphtateP("L", PzY2Values(3), PzY2Values(3) - ISTP * IMSU, -ISTP, PzX1Values(3))

        IRHQ = 0
        MAXDMY = ITKK
        grjokenP(XXX1)
        XL = STPTANI
        ' IOTSTP is the number of page units per calculation step. For example, with ISTP = 20,
        ' STPTANI = 1 and CalcTimeStep = 5, there are 12 steps per tick, so each step is about
        ' 1.67 units. When the guard fails, IOTSTP keeps its earlier value.
        If CalcTimeStep * XL > 0 Then
            IOTSTP = ISTP / (60 / CalcTimeStep * XL)
        End If

        graphyokoP("D", PzY2Values(3), PzX1Values(3), PzX1Values(3) + ISTP * IMSU, ISTP, 0)
        IJNP = 0

        ' Both branches give the same limit: the Qc line is drawn only if Qc is no higher than the
        ' top of the flow axis.
        If POUTY = 1 Then
            QCLIM = IPCMAX
        Else
            QCLIM = IPCMAX
        End If
        If QC(CurrentRow, ColumnIndex2) <= QCLIM Then
            'Qc=
            If OSTP > 0 Then GY1 = -IOSTP / OSTP * QC(CurrentRow, ColumnIndex2) + PzY2Values(3)
            ' For QphTable codes 9 and 10, the line is left out when Qc is above the peak inflow
            ' PCMAX.
            If Not ((QphTable(CurrentRow, ColumnIndex2) = 9 Or QphTable(CurrentRow, ColumnIndex2) = 10) And QC(CurrentRow, ColumnIndex2) > PCMAX(CurrentRow, ColumnIndex2)) Then
                PrnLine(IXGEN, GY1, PzX2Values(3), GY1, LineWidths(7), ISTYLE(7), 0)
            End If

            ' A Qc of exactly 100 hides this label. The same value also turns off the outflow Over
            ' checks further down.
            If QC(CurrentRow, ColumnIndex2) <> 100 AndAlso Not ((QphTable(CurrentRow, ColumnIndex2) = 9 Or QphTable(CurrentRow, ColumnIndex2) = 10) And QC(CurrentRow, ColumnIndex2) > PCMAX(CurrentRow, ColumnIndex2)) Then
                ttl = "Qc=" & format2(QC(CurrentRow, ColumnIndex2), SEIDOS) & "(m3/s)"
                If POUTY = 1 Then
                    PrnTani(PzX2Values(2) - 25, GY1 - 0.1, 0, ttl, 0, 3, 0)
                Else
                    ' In the general layout the Qimax label sits 4 units below the frame top. If
                    ' the Qc label would fall within 4 units of that spot, it is pushed 4 units
                    ' further down.
                    If Abs(PzY1Values(3) + 4 - (GY1 - 0.1)) < 4 Then
                        PrnTani(PzX1Values(3) + 5, (GY1 - 0.1 + 4), 0, ttl, 0, 3, 0)
                    Else
                        PrnTani(PzX1Values(3) + 5, GY1 - 0.1, 0, ttl, 0, 3, 0)
                    End If
                End If
            End If

        End If
        ' The peak values are printed at the top left, stacked 3 units apart, each in the colour
        ' of its series.
        If POUTY = 1 Then
            ttl = "Qimax=" & format2(PCMAX(CurrentRow, ColumnIndex2), SEIDOS) & "(" + "m3/s" + ")"
            PrnTani(PzX1Values(3) + 5, PzY1Values(3) + 1, 0, ttl, 0, 3, ICOL(4))
            ttl = "Qomax=" & format2(POMAX(CurrentRow, ColumnIndex2, 1), SEIDOS) & "(" + "m3/s" + ")"
            PrnTani(PzX1Values(3) + 5, PzY1Values(3) + 4, 0, ttl, 0, 3, ICOL(5))
            ttl = "qmax=" & format2(SQMAX(CurrentRow, ColumnIndex2), SEIDOS) & "(" + "m3/s" + ")"
            PrnTani(PzX1Values(3) + 5, PzY1Values(3) + 7, 0, ttl, 0, 3, ICOL(6))
            If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                ttl = "Qmax=" & format2(POMAXB2(CurrentRow, ColumnIndex2, 1), SEIDOS) & "(" + "m3/s" + ")"
                PrnTani(PzX1Values(3) + 5, PzY1Values(3) + 10, 0, ttl, 0, 3, ICOL(8))
            End If
        Else
            ttl = "Qimax=" & format2(PCMAX(CurrentRow, ColumnIndex2), SEIDOS) & "(" + "m3/s" + ")"
            PrnTani(PzX1Values(3) + 5, PzY1Values(3) + 4, 0, ttl, 0, 3, ICOL(3))

            ' Outflow peaks are listed only when IndexMain is 4 or 5. In that block, N1 holds the
            ' number of cases, with a minimum of 1.
            If IndexMain = 4 Or IndexMain = 5 Then
                If IORIF(CurrentRow, ColumnIndex2) = 0 Then
                    N1 = 1
                Else
                    N1 = IORIF(CurrentRow, ColumnIndex2)
                End If
                If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                    ttl = "Qomax=" & format2(POMAX(CurrentRow, ColumnIndex2, 1), SEIDOS) & "(" + "m3/s" + ")"
                    PrnTani(PzX1Values(3) + 5, PzY1Values(3) + 20, 0, ttl, 0, 3, ICOL(4))
                End If
                For NC = 1 To N1
                    If N1 = 1 Or ICASEA1 = 1 Or ICASEA1 = 2 And NC = PatternFactor(CurrentRow, ColumnIndex2) Then
                        If ISTCA(CurrentRow, ColumnIndex2, NC) = 1 Then
                            XI = PzX1Values(3) + 5
                            YI = PzY1Values(3) + 20 + (NC - 1) * 3
                            ' The label has no index when only one case can appear, and shows the
                            ' case number otherwise.
                            If N1 = 1 Or ICASEA1 = 2 And NC = PatternFactor(CurrentRow, ColumnIndex2) Then ttl = "Qomax=" Else ttl = "Qomax(" & NC & ")="
                            ttl = ttl & format2(POMAX(CurrentRow, ColumnIndex2, NC), SEIDOS) & "(" + "m3/s" + ")"
                            PrnTani(XI, YI, 0, ttl, 0, 3, ICOL(4))
                            XL = LenMbcs(ttl) * 2 * 3 / 4
                            ' Any IOVER1 text is written after the value, in colour 12 when it is
                            ' not empty.
                            If IOVER1(CurrentRow, ColumnIndex2, NC) <> "" Then
                                IKASE = 12
                            Else
                                IKASE = ICOL(4)
                            End If
                            ttl = IOVER1(CurrentRow, ColumnIndex2, NC)
                            PrnTani(XI + XL, YI, 0, ttl, 0, 4, IKASE)
                        End If
                    End If
                Next NC
            End If
            ' The infiltration labels appear when ISIN is 1, 2 or 5, or when MJ2 = 1. A single
            ' unindexed Qosin goes at x + 34 either in the pump case or when there are no cases.
            If ISIN(CurrentRow, ColumnIndex2) = 1 Or ISIN(CurrentRow, ColumnIndex2) = 2 Or ISIN(CurrentRow, ColumnIndex2) = 5 Or MJ2(CurrentRow, ColumnIndex2) = 1 Then
                If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                    ttl = "Qosin=" & format2(POSIN(CurrentRow, ColumnIndex2, 1), SEIDOS) & "(" + "m3/s" + ")"
                    PrnTani(PzX1Values(3) + 34, PzY1Values(3) + 20, 0, ttl, 0, 3, ICOL(5))
                ElseIf IORIF(CurrentRow, ColumnIndex2) = 0 Then
                    ttl = "Qosin=" & format2(PCSIN(CurrentRow, ColumnIndex2, IPCOMAX(CurrentRow, ColumnIndex2)), SEIDOS) & "(" + "m3/s" + ")"
                    PrnTani(PzX1Values(3) + 34, PzY1Values(3) + 20, 0, ttl, 0, 3, ICOL(5))
                End If

                ' Each case gets one Qosin label at x + 40 and one Qohor label at x + 93, with the
                ' same 3-unit row spacing as the Qomax labels.
                For NC = 1 To IOUTFLAG
                    If ICASEA1 = 1 Or ICASEA1 = 2 And NC = PatternFactor(CurrentRow, ColumnIndex2) Then
                        If ISTCA(CurrentRow, ColumnIndex2, NC) = 1 Then
                            XI = PzX1Values(3) + 40
                            YI = PzY1Values(3) + 20 + (NC - 1) * 3
                            If IOUTFLAG = 1 Or ICASEA1 = 2 And NC = PatternFactor(CurrentRow, ColumnIndex2) Then ttl = "Qosin=" Else ttl = "Qosin(" & NC & ")="
                            If ISIN(CurrentRow, ColumnIndex2) = 1 Or ISIN(CurrentRow, ColumnIndex2) = 2 Or ISIN(CurrentRow, ColumnIndex2) = 5 Then
                                ttl = ttl & format2(POSIN(CurrentRow, ColumnIndex2, NC), SEIDOS) & "(" + "m3/s" + ")"
                            ElseIf MJ2(CurrentRow, ColumnIndex2) = 1 Then
                                ttl = ttl & format2(PCSIN(CurrentRow, ColumnIndex2, IPCOMAX(CurrentRow, ColumnIndex2)), SEIDOS) & "(浸透処理区域内:" + "m3/s" + ")"
                            End If
                            PrnTani(XI, YI, 0, ttl, 0, 3, ICOL(5))
                        End If
                    End If
                Next NC
                For NC = 1 To IOUTFLAG
                    If ICASEA1 = 1 Or ICASEA1 = 2 And NC = PatternFactor(CurrentRow, ColumnIndex2) Then
                        If ISTCA(CurrentRow, ColumnIndex2, NC) = 1 Then
                            XI = PzX1Values(3) + 93
                            YI = PzY1Values(3) + 20 + (NC - 1) * 3
                            If IOUTFLAG = 1 Or ICASEA1 = 2 And NC = PatternFactor(CurrentRow, ColumnIndex2) Then ttl = "Qohor=" Else ttl = "Qohor(" & NC & ")="
                            ttl = ttl & format2(POHOR(CurrentRow, ColumnIndex2, NC), SEIDOS) & "(" + "m3/s" + ")"
                            PrnTani(XI, YI, 0, ttl, 0, 3, ICOL(6))
                        End If
                    End If
                Next NC
            End If
        End If

        ' The warnings are printed in colour 12, 35 units in from the right edge of the plot area
        ' and 3 units apart.
        If POUTY = 1 Then
            If QC(CurrentRow, ColumnIndex2) <> 100 And POMAX(CurrentRow, ColumnIndex2, 1) > QC(CurrentRow, ColumnIndex2) Then
                ttl = "調節後流量Over"
                PrnText(PzX2Values(3) - 35, PzY1Values(3) + 4, 0, ttl, 0, 3, 12)
            End If
            If PHMAX(CurrentRow, ColumnIndex2, 1) > HighWaterLevel(CurrentRow, ColumnIndex2) Then
                ttl = "遊水池水位Over"
                PrnText(PzX2Values(3) - 35, PzY1Values(3) + 7, 0, ttl, 0, 3, 12)
            End If
            ' Both values are rounded to the SEIDOD precision before they are compared, so
            ' differences below the printed precision raise no warning. With SEIDOD = 100, for
            ' example, 1.2349 becomes Int(123.49 + 0.5001) / 100 = 1.23.
            If StorageType(CurrentRow, ColumnIndex2) = 1 AndAlso Int(POMAXB2(CurrentRow, ColumnIndex2, 1) * SEIDOD + 0.5001) / SEIDOD > Int(QC(CurrentRow, ColumnIndex2) * SEIDOD + 0.5001) / SEIDOD Then
                ttl = "遊水池放流量Over"
                PrnText(PzX2Values(3) - 35, PzY1Values(3) + 10, 0, ttl, 0, 3, 12)
            End If
        Else
            ' N1 now counts the warnings printed, so that each one stacks under the last.
            N1 = 0
            For NC = 1 To IOUTFLAG
                If ICASEA1 = 1 Or ICASEA1 = 2 And NC = PatternFactor(CurrentRow, ColumnIndex2) Then
                    If ISTCA(CurrentRow, ColumnIndex2, NC) = 1 Then
                        If QC(CurrentRow, ColumnIndex2) <> 100 And POMAX(CurrentRow, ColumnIndex2, NC) > QC(CurrentRow, ColumnIndex2) Then
                            N1 = N1 + 1
                            XI = PzX2Values(3) - 35
                            YI = PzY1Values(3) + 4 + (N1 - 1) * 3
                            If IOUTFLAG = 1 Or ICASEA1 = 2 And NC = PatternFactor(CurrentRow, ColumnIndex2) Then ttl = "放流量Over" Else ttl = "Case(" & NC & ")放流量Over"
                            PrnText(XI, YI, 0, ttl, 0, 3, 12)
                        End If
                    End If
                End If
            Next NC
        End If

        N1 = 0
        Dim NS As Integer
        ' NS is the first series number, and the legend and the curves cover series NS to
        ' IndexMain. Each legend row is a 4-unit line sample with the text after it, and rows are
        ' 3 units apart from the top of the plot.
        If POUTY = 1 Then NS = 4 Else NS = 3
        For RowIndex = NS To IndexMain
            N1 = N1 + 1

            If POUTY = 1 Then
                Select Case RowIndex
                    Case 4
                        ICOLW = ICOL(4)
                        WIDTHW = LineWidths(4)
                        STYLEW = ISTYLE(4)
                        FileNameKey = "(調節前流量)Qi"
                    Case 5
                        ICOLW = ICOL(5)
                        WIDTHW = LineWidths(5)
                        STYLEW = ISTYLE(5)
                        FileNameKey = "(調節後流量)Qo"
                    Case 6
                        ICOLW = ICOL(6)
                        WIDTHW = LineWidths(6)
                        STYLEW = ISTYLE(6)
                        FileNameKey = "(越流量)Σq"
                    Case 7
                        ICOLW = ICOL(8)
                        WIDTHW = LineWidths(8)
                        STYLEW = ISTYLE(8)
                        FileNameKey = "(放流量)Q"
                End Select
            Else
                Select Case RowIndex
                    Case 3
                        ICOLW = ICOL(3)
                        WIDTHW = LineWidths(3)
                        STYLEW = ISTYLE(3)
                        FileNameKey = "(流入量)Qi"
                    Case 4
                        ICOLW = ICOL(4)
                        WIDTHW = LineWidths(4)
                        STYLEW = ISTYLE(4)
                        FileNameKey = "(流出量)Qo"
                    Case 5
                        ICOLW = ICOL(5)
                        WIDTHW = LineWidths(5)
                        STYLEW = ISTYLE(5)
                        FileNameKey = "(浸透量)Qosin"
                    Case 6
                        ICOLW = ICOL(6)
                        WIDTHW = LineWidths(6)
                        STYLEW = ISTYLE(6)
                        FileNameKey = "(放流量)Qohor"
                End Select
            End If
            GX1 = PzX1Values(3) + 40
            GY1 = PzY1Values(3) + (N1 - 1) * 3
            GX2 = GX1 + 4
            GY2 = GY1
            PrnLine(GX1, GY1, GX2, GY2, WIDTHW, STYLEW, ICOLW)
            ttl = FileNameKey
            PrnText(GX2 + 1, GY1 + 1.5, 0, ttl, 0, 3, ICOLW)
        Next RowIndex

        ' IORDMY is at least 1, so the curves are drawn once even when IORIF is 0.
        IORDMY = IORIF(CurrentRow, ColumnIndex2)
        If IORDMY = 0 Then IORDMY = 1
        For ICT = 1 To IORDMY
            If IORDMY = 1 Or ICASEA1 = 1 Or ICASEA1 = 2 And ICT = PatternFactor(CurrentRow, ColumnIndex2) Then

                For RowIndex = NS To IndexMain

                    GX1 = PzX1Values(3)
                    GY1 = PzY2Values(3)
                    ' IRC is the number of time steps to plot for case ICT.
                    IRC = IDECOSU(CurrentRow, ColumnIndex2, ICT)
                    IYSU = PzY2Values(3)
                    IXPCH = IOTSTP
                    YSTP = IOSTP
                    PZI = OSTP
                    Select Case RowIndex
                        Case 3
                            ICOLW = ICOL(3)
                            WIDTHW = LineWidths(3)
                            STYLEW = ISTYLE(3)
                        Case 4
                            ICOLW = ICOL(4)
                            WIDTHW = LineWidths(4)
                            STYLEW = ISTYLE(4)
                        Case 5
                            ICOLW = ICOL(5)
                            WIDTHW = LineWidths(5)
                            STYLEW = ISTYLE(5)
                        Case 6
                            ICOLW = ICOL(6)
                            WIDTHW = LineWidths(6)
                            STYLEW = ISTYLE(6)
                        Case 7
                            ICOLW = ICOL(8)
                            WIDTHW = LineWidths(8)
                            STYLEW = ISTYLE(8)
                    End Select
                    ' Each point is placed at IXGEN + IOTSTP × (N1 - 1). The first segment starts
                    ' at the lower-left corner, so every curve rises from zero at the left edge.
                    For N1 = 1 To IRC

                        ' The flows are negated because y = bottom + YSTP × XWK / PZI: a negative
                        ' XWK puts a positive flow above the x axis.
                        If POUTY = 1 Then
                            Select Case RowIndex
                                Case 4
                                    XWK = -InflowRate(CurrentRow, ColumnIndex2, N1)    '調節池流入量
                                Case 5
                                    XWK = -DischargeRate(CurrentRow, ColumnIndex2, N1)   '調節池流出量
                                Case 6
                                    XWK = -ExcessFlow(CurrentRow, ColumnIndex2, N1)    'せき越流量
                                Case 7
                                    XWK = -PoXValues(IORSU(CurrentRow, ColumnIndex2) + 5, N1, ICT)  '放流量
                            End Select
                        Else
                            Select Case RowIndex
                                Case 3
                                    If QphTable(CurrentRow, ColumnIndex2) = 9 Or QphTable(CurrentRow, ColumnIndex2) = 10 Then  'ポンプ非洪水時 比流量P29
                                        XWK = -PC(CurrentRow, ColumnIndex2, N1)
                                    Else
                                        If IORIF(CurrentRow, ColumnIndex2) = 0 Then  'からび後処理
                                            XWK = -PCS(CurrentRow, ColumnIndex2, N1)
                                        Else
                                            XWK = -PC(CurrentRow, ColumnIndex2, N1) - PCSIN(CurrentRow, ColumnIndex2, N1) 'からび後処理
                                        End If
                                    End If
                                Case 4
                                    If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then  'ポンプ洪水時 比流量
                                        XWK = -PoXValues(IORSU(CurrentRow, ColumnIndex2) + 5, N1, ICT)
                                    Else
                                        Select Case ITOSHI(CurrentRow, ColumnIndex2)
                                            Case 1
                                                XWK = -PoXValues(IORSU(CurrentRow, ColumnIndex2) + 2, N1, ICT)
                                            Case 2
                                                ' In this branch the first case's data is always
                                                ' used, whatever the value of ICT.
                                                XWK = -PoXValues(1, N1, 1)
                                        End Select
                                    End If
                                Case 5
                                    If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then  'ポンプ洪水時 比流量
                                        XWK = -PoXValues(IORSU(CurrentRow, ColumnIndex2) + 4, N1, ICT)
                                    ElseIf IORIF(CurrentRow, ColumnIndex2) = 0 Then 'からび後処理
                                        XWK = -PCSIN(CurrentRow, ColumnIndex2, N1)
                                    Else
                                        XWK = -PoXValues(IORSU(CurrentRow, ColumnIndex2) + 4, N1, ICT) - PCSIN(CurrentRow, ColumnIndex2, N1)
                                    End If
                            End Select
                        End If

                        GX2 = IXPCH * (N1 - 1) + IXGEN
                        ' When PZI is not positive, GY2 keeps the value it had before.
                        If PZI > 0 Then GY2 = YSTP * XWK / PZI + IYSU
                        ' Points beyond the right edge are not drawn, but GX1 and GY1 still move
                        ' on, so a curve stops at the last point that fits.
                        If GX2 <= PzX2Values(3) Then
                            PrnLine(GX1, GY1, GX2, GY2, WIDTHW, STYLEW, ICOLW)
                        End If
                        GX1 = GX2
                        GY1 = GY2
                    Next N1
                    ' This closes the curve with a vertical drop from its last point down to the x
                    ' axis.
                    If GX2 <= PzX2Values(3) Then
                        PrnLine(GX2, GY2, GX2, PzY2Values(3), WIDTHW, STYLEW, ICOLW)
                    End If
                Next RowIndex
            End If
        Next ICT
        ' The test reads as (stage/column condition Or ISTCO <> 1) And ILASTP = 10. When it fails,
        ' a new page is started only if IPICPRN = 1 and ICOMP <> 4. When it holds, only PRPAGE(1)
        ' is called.
        If Not ((ISTCO(CurrentRow, ColumnIndex2) = 1 And CurrentRow = IDCNTM And ColumnIndex2 = IMCNTM Or ISTCO(CurrentRow, ColumnIndex2) <> 1) And ILASTP = 10) Then
            If IPICPRN = 1 And ICOMP <> 4 Then
                PRPAGE(1)
                Call PrintNewPage()
                Exit Sub
            End If
        Else
            PRPAGE(1)
        End If

    End Sub
End Module
End Namespace
