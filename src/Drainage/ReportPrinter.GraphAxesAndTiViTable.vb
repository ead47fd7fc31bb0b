' Draws the graph series and axis ticks for a drainage report and prints a paged table of ti
' against Vi. All of it works through module-wide state: the CurrentRow/ColumnIndex2 cell
' selectors, panel coordinates and scale steps, the Naiyo table buffer and the CurrentValue line
' counter, with every mark going through PrnLine and PrnText. DrawColumnGraph plots each series of
' the selected cell across up to three panels, while graphtateP and graphyokoP lay tick marks and
' labels along vertical and horizontal axes. ComputeGridStep picks a rows-per-block size and a
' block count for an item count, and Multiline wraps a long string over several printed lines.
' PKANBNSUBA fills Naiyo block by block, placing blocks side by side and then onto new pages, and
' calls FillTableHeader each time it prepares the buffer for a block.
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' Plots each series of the cell at (CurrentRow, ColumnIndex2) as a polyline, once per selected
    ''' pattern ICT. Series 1 hangs downward from the top of panel 1. Series 0 and 2, and series 3
    ''' in side-weir mode, rise from panel 2's baseline by their height above IHMIN; the other
    ''' series rise from panel 3's baseline. IHYOJID = 0 adds the horizontal treads to the series-1
    ''' steps; any other value draws only the risers.
    ''' </summary>
    Public Sub DrawColumnGraph(ByVal IHYOJID As Integer)
        Dim i2, IYOKO As Integer
        Dim g, g1, g2 As Single
        Dim kk As Double
        Dim jj As Long
        Dim COL As Long

        ' Series 0 (KASENSUII) is drawn only when IKASENSUII = 1 and this cell's IKASEN flag is 1;
        ' otherwise drawing starts at series 1.
        i2 = 1
        If IKASENSUII = 1 Then
            If IKASEN(CurrentRow, ColumnIndex2) = 1 Then i2 = 0
        End If

        ' IYOKO = 1 selects the side-weir layout (SideWeirCalcMode = 1 with QphTable 11 or 12),
        ' and most later branches key off it.
        If SideWeirCalcMode = 1 And (QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12) Then
            IYOKO = 1
        Else
            IYOKO = 2
        End If

        ' IORDMY is the number of patterns to walk: always at least 1, and exactly 1 for a
        ' side-weir cell with IORIF = 0.
        If IYOKO = 1 And IORIF(CurrentRow, ColumnIndex2) = 0 Then
            IORDMY = 1
        Else
            IORDMY = IORIF(CurrentRow, ColumnIndex2)
        End If
        If IORDMY = 0 Then IORDMY = 1

        g1 = 2

        For ICT = 1 To IORDMY
            ' A pattern is drawn when it is the only one, when ICASEA1 = 1, or when ICASEA1 = 2
            ' and it equals this cell's PatternFactor; it also needs ISTCA = 1 unless QphTable is
            ' 9 or 10.
            If IORDMY = 1 Or ICASEA1 = 1 Or (ICASEA1 = 2 And ICT = PatternFactor(CurrentRow, ColumnIndex2)) Then
                If ISTCA(CurrentRow, ColumnIndex2, ICT) = 1 Or QphTable(CurrentRow, ColumnIndex2) = 9 Or QphTable(CurrentRow, ColumnIndex2) = 10 Then
                    For RowIndex = i2 To IndexMain

                        ' Series 2 is skipped for non-side-weir cells with IORIF = 0, and series 1
                        ' is skipped in side-weir mode when CalcMethod = 2.
                        If Not ((IYOKO = 2 And IORIF(CurrentRow, ColumnIndex2) = 0 And RowIndex = 2) _
                                    Or (IYOKO = 1 And CalcMethod(CurrentRow, ColumnIndex2) = 2 And RowIndex = 1)) Then
                            ' Each case sets the start point (GX1, GY1), the point count IRC, the
                            ' baseline IYSU, the x pitch IXPCH and the scale pair YSTP/g (plot
                            ' units per g data units), plus width g1, style g2 and colour COL.
                            Select Case RowIndex
                                Case 1
                                    If IYOKO = 2 Or (IYOKO = 1 And CalcMethod(CurrentRow, ColumnIndex2) = 1) Then
                                        GX1 = PzX1Values(1)
                                        GY1 = PzY1Values(1)
                                        IRC = IRSU
                                        IYSU = PzY1Values(1)
                                        IXPCH = IRTSTP
                                        YSTP = IRSTP
                                        g = RSTP
                                        g1 = LineWidths(1)
                                        g2 = ISTYLE(1)
                                        COL = ICOL(1)
                                    Else
                                        GX1 = PzX1Values(1)
                                        GY1 = PzY1Values(1)
                                        IRC = IRSU
                                        IYSU = PzY1Values(1)
                                        IXPCH = IRTSTP
                                        YSTP = IRSTP
                                        g = RSTP

                                    End If
                                Case 2
                                    GX1 = PzX1Values(2)
                                    IRC = IDECOSU(CurrentRow, ColumnIndex2, ICT)
                                    IYSU = PzY2Values(2)
                                    IXPCH = IHTSTP
                                    YSTP = IHSTP
                                    g = HSTP
                                    If IYOKO = 1 Then
                                        ' A height becomes an upward offset as kk = -(value -
                                        ' IHMIN). For example, YSTP 10, g 0.5 and value IHMIN + 1
                                        ' give kk = -1, so GY1 = IYSU - 20.
                                        kk = -(HeadKd(CurrentRow, ColumnIndex2, 1) - IHMIN)
                                    Else
                                        Select Case ITOSHI(CurrentRow, ColumnIndex2)
                                            Case 1
                                                kk = -(PhValues(1, ICT) - IHMIN)
                                            Case 2
                                                kk = -(PhValues(1, 2) - IHMIN)
                                        End Select
                                    End If
                                    ' When g is zero or negative, GY1 is not recomputed and keeps
                                    ' its previous value; GY2 below behaves the same way.
                                    If g > 0 Then GY1 = YSTP * kk / g + IYSU
                                    g1 = LineWidths(2)
                                    g2 = ISTYLE(2)
                                    COL = ICOL(2)
                                Case 3, 4, 5, 6, 7
                                    IRC = IDECOSU(CurrentRow, ColumnIndex2, ICT)
                                    If IYOKO = 1 And RowIndex = 3 Then
                                        GX1 = PzX1Values(2)
                                        IYSU = PzY2Values(2)
                                        IXPCH = IHTSTP
                                        YSTP = IHSTP
                                        g = HSTP
                                        ' The row-3 start point in side-weir mode is placed
                                        ' from the first water-height value.
                                        kk = -(WaterHeight(CurrentRow, ColumnIndex2, 1) - IHMIN)
                                        If g > 0 Then GY1 = YSTP * kk / g + IYSU
                                    Else
                                        ' Flow series start exactly on panel 3's baseline, since
                                        ' GY1 and IYSU are the same value here.
                                        GX1 = PzX1Values(3)
                                        GY1 = PzY2Values(3)
                                        IYSU = PzY2Values(3)
                                        IXPCH = IOTSTP
                                        YSTP = IOSTP
                                        g = OSTP
                                    End If
                                    Select Case RowIndex
                                        Case 3
                                            If IYOKO = 1 Then kk = -(WaterHeight(CurrentRow, ColumnIndex2, 1) - IHMIN)
                                            COL = ICOL(3)
                                            g1 = LineWidths(3)
                                            g2 = ISTYLE(3)
                                        Case 4
                                            COL = ICOL(4)
                                            g1 = LineWidths(4)
                                            g2 = ISTYLE(4)
                                        Case 5
                                            COL = ICOL(5)
                                            g1 = LineWidths(5)
                                            g2 = ISTYLE(5)
                                        Case 6
                                            COL = ICOL(6)
                                            g1 = LineWidths(6)
                                            g2 = ISTYLE(6)
                                        Case 7
                                            ' Series 7 takes style slot 8; slot 7's line width is
                                            ' the one the tick routines below use.
                                            COL = ICOL(8)
                                            g1 = LineWidths(8)
                                            g2 = ISTYLE(8)
                                    End Select
                                Case 0
                                    GX1 = PzX1Values(2)
                                    IRC = IDECOSU(CurrentRow, ColumnIndex2, ICT)
                                    IYSU = PzY2Values(2)
                                    IXPCH = IHTSTP
                                    YSTP = IHSTP
                                    g = HSTP
                                    ' Series 0 starts on panel 2 at the first KASENSUII level,
                                    ' measured above IHMIN like series 2.
                                    kk = -(KASENSUII(CurrentRow, ColumnIndex2, 1) - IHMIN)
                                    If g > 0 Then GY1 = YSTP * kk / g + IYSU
                                    g1 = LineWidths(1)
                                    g2 = ISTYLE(1)
                                    COL = ICOL(1)
                            End Select
                            ' Computes the value kk of point jj. Series 1 keeps its positive sign,
                            ' so it plots below the top baseline; the others are negated, so
                            ' larger values plot higher.
                            For jj = 1 To IRC
                                Select Case RowIndex
                                    Case 1
                                        If IYOKO = 2 Or (IYOKO = 1 And CalcMethod(CurrentRow, ColumnIndex2) = 1) Then
                                            kk = R(CurrentRow, ColumnIndex2, jj)
                                        End If
                                    Case 2
                                        If IYOKO = 1 Then
                                            kk = -(HeadKd(CurrentRow, ColumnIndex2, jj) - IHMIN)
                                            ' Clamping kk to 0 pins heights below IHMIN onto the
                                            ' baseline instead of letting them drop beneath it.
                                            If kk > 0 Then kk = 0
                                        Else
                                            Select Case ITOSHI(CurrentRow, ColumnIndex2)
                                                Case 1
                                                    kk = -(PhValues(jj, ICT) - IHMIN)
                                                Case 2
                                                    kk = -(PhValues(jj, 2) - IHMIN)
                                            End Select
                                        End If
                                        If kk > 0 Then kk = 0
                                    Case 3
                                        If IYOKO = 1 Then
                                            kk = -(WaterHeight(CurrentRow, ColumnIndex2, jj) - IHMIN)
                                            If kk > 0 Then kk = 0
                                        Else
                                            ' QphTable 9 and 10 plot PC directly. Otherwise IORIF
                                            ' = 0 plots PCS, and a nonzero IORIF plots PC plus
                                            ' PCSIN.
                                            If QphTable(CurrentRow, ColumnIndex2) = 9 Or QphTable(CurrentRow, ColumnIndex2) = 10 Then
                                                kk = -PC(CurrentRow, ColumnIndex2, jj)
                                            ElseIf QphTable(CurrentRow, ColumnIndex2) = 10 Then
                                                kk = -PC(CurrentRow, ColumnIndex2, jj)
                                            Else
                                                If IORIF(CurrentRow, ColumnIndex2) = 0 Then
                                                    kk = -(PCS(CurrentRow, ColumnIndex2, jj))
                                                Else
                                                    kk = -(PC(CurrentRow, ColumnIndex2, jj) + PCSIN(CurrentRow, ColumnIndex2, jj))
                                                End If
                                            End If
                                        End If
                                    Case 4
                                        If IYOKO = 1 Then
                                            kk = -InflowRate(CurrentRow, ColumnIndex2, jj)
                                        Else
                                            ' PoXValues is indexed relative to IORSU: +5 when
                                            ' IUSUISINTO = 2 and QphTable = 9, +2 for ITOSHI = 1,
                                            ' and the fixed slot 1 of pattern 1 for ITOSHI = 2.
                                            If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                                                kk = -(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 5, jj, ICT))
                                            Else
                                                Select Case ITOSHI(CurrentRow, ColumnIndex2)
                                                    Case 1
                                                        kk = -(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 2, jj, ICT))
                                                    Case 2
                                                        kk = -(PoXValues(1, jj, 1))
                                                End Select
                                            End If
                                        End If
                                    Case 5
                                        If IYOKO = 1 Then
                                            kk = -DischargeRate(CurrentRow, ColumnIndex2, jj)
                                        ElseIf IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                                            kk = -(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 4, jj, ICT))

                                        ElseIf IORIF(CurrentRow, ColumnIndex2) = 0 Then
                                            kk = -(PCSIN(CurrentRow, ColumnIndex2, jj))
                                        Else
                                            kk = -(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 4, jj, ICT) + PCSIN(CurrentRow, ColumnIndex2, jj))
                                        End If
                                    Case 6
                                        ' Series 6 and 7 get new values only in side-weir mode;
                                        ' otherwise kk keeps its last value.
                                        If IYOKO = 1 Then kk = -ExcessFlow(CurrentRow, ColumnIndex2, jj)
                                    Case 7
                                        If IYOKO = 1 Then kk = -(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 5, jj, ICT))

                                    Case 0
                                        kk = -(KASENSUII(CurrentRow, ColumnIndex2, jj) - IHMIN)
                                        If kk > 0 Then kk = 0
                                End Select
                                ' Series 1 puts point jj at the end of interval jj, which makes a
                                ' step bar; the others put it at the interval's start. With IXPCH
                                ' 4, IXGEN 20 and jj 3, x is 32 for series 1 and 28 otherwise.
                                Select Case RowIndex
                                    Case 1
                                        GX2 = IXPCH * jj + IXGEN
                                    Case Else
                                        GX2 = IXPCH * (jj - 1) + IXGEN
                                End Select
                                If g > 0 Then GY2 = YSTP * kk / g + IYSU
                                ' Series 1 is drawn as a step: a riser at GX1 from the previous
                                ' level to the new one, then, when IHYOJID = 0, a tread across to
                                ' GX2.
                                If RowIndex = 1 And (IYOKO = 2 Or (IYOKO = 1 And CalcMethod(CurrentRow, ColumnIndex2) = 1)) Then
                                    ' A segment whose end passes panel 3's right edge
                                    ' PzX2Values(3) is not drawn, but GX1 and GY1 still advance.
                                    If GX2 <= PzX2Values(3) Then
                                        PrnLine(GX1, GY1, GX1, GY2, g1, g2, COL)
                                        If IHYOJID = 0 Then PrnLine(GX1, GY2, GX2, GY2, g1, g2, COL)
                                    End If
                                Else
                                    If GX2 <= PzX2Values(3) Then
                                        PrnLine(GX1, GY1, GX2, GY2, g1, g2, COL)
                                    End If
                                End If
                                GX1 = GX2
                                GY1 = GY2
                            Next jj
                            ' After the last point the curve is closed with a vertical drop to its
                            ' baseline: the top of panel 1 for series 1, panel 2's baseline for
                            ' series 0 outside side-weir mode, and panel 3's baseline for the flow
                            ' series. Series 2, and in side-weir mode series 0 and 3, stay open.
                            If GX2 <= PzX2Values(3) Then
                                If IYOKO = 1 Then
                                    Select Case RowIndex
                                        Case 0, 2, 3
                                        Case 1
                                            If CalcMethod(CurrentRow, ColumnIndex2) = 1 Then
                                                PrnLine(GX2, GY2, GX2, PzY1Values(1), g1, g2, COL)
                                            End If
                                        Case Else
                                            PrnLine(GX2, GY2, GX2, PzY2Values(3), g1, g2, COL)
                                    End Select
                                Else
                                    Select Case RowIndex
                                        Case 2
                                        Case 1
                                            PrnLine(GX2, GY2, GX2, PzY1Values(1), g1, g2, COL)
                                        Case 0
                                            PrnLine(GX2, GY2, GX2, PzY2Values(2), g1, g2, COL)
                                        Case Else
                                            PrnLine(GX2, GY2, GX2, PzY2Values(3), g1, g2, COL)
                                    End Select
                                End If
                            End If

                        End If
                    Next RowIndex
                    g1 = 2 'もどす
                End If
            End If
        Next ICT
    End Sub
    ''' <summary>
    ''' Draws ticks along a vertical axis at x = ZX1, from y = I1 toward I2 in steps of I3. Every
    ''' tenth tick, starting with the first, is 2 units long and labelled; the rest are 1 unit. Dmy
    ''' "L" draws ticks leftward, "LR" centres them on the axis, and any other value draws labels
    ''' with no tick lines.
    ''' </summary>
    Public Sub graphtateP(ByVal Dmy As String, ByVal I1 As Single, ByVal I2 As Single, ByVal I3 As Single, ByVal ZX1 As Single)
        Dim g_I1 As Integer = -1
        Dim S1, s2, S4, i1w As Single
        Dim str4 As String
        Dim p4 As Integer
        Dim ymdmy As Single
        Dim S6, S5 As Single

        S1 = I1 : s2 = I2 : S4 = I3
        ' The sign of the step picks the loop test, so a negative I3 walks downward to I2.
        Dim loopCheck = (S4 >= 0)

        i1w = S1

        While If(loopCheck, i1w <= s2, i1w >= s2)
            g_I1 = g_I1 + 1
            ' The 10000-tick cap ends the loop when I3 is zero or I2 can't be reached.
            If g_I1 > 10000 Then Exit While
            If g_I1 Mod 10 = 0 Then
                p4 = 2
                S5 = ZX1 - 8.5
                S6 = i1w + 10 * 6 * mmPertwip
                Select Case IRHQ
                    Case 2, 4
                        ' The label is the tick index times STPTANI, offset by IHMIN when IRHQ is
                        ' 2 or 4. With STPTANI 0.05, the 10th tick gives 0.5, formatted "##0.00"
                        ' as 0.50.
                        ymdmy = IHMIN + STPTANI * g_I1
                    Case Else
                        ymdmy = STPTANI * g_I1
                End Select
                ' The number of decimals follows the step size: three below 0.01, two below 0.1,
                ' and one otherwise.
                Select Case STPTANI
                    Case Is < 0.01
                        str4 = "##0.000"
                    Case Is < 0.1
                        str4 = "##0.00"
                    Case Is < 1
                        str4 = "###0.0"
                    Case Else
                        str4 = "###0.0"
                End Select
                ttl = format2(ymdmy, str4)
                ' With "LR" the label whose value is exactly 0 is left out, but its tick is still
                ' drawn.
                If Dmy = "LR" And ymdmy = 0 Then GoTo notmoji
                PrnText(S5, S6, 0, ttl, 0, 2, 0)
notmoji:
            Else
                p4 = 1
            End If
            If Dmy = "L" Then
                PrnLine(ZX1, i1w, ZX1 - p4, i1w, LineWidths(7), 0, 0)
            ElseIf Dmy = "LR" Then
                PrnLine(ZX1 - p4 / 2, i1w, ZX1 + p4 / 2, i1w, LineWidths(7), 0, 0)
            End If
            i1w = i1w + S4
        End While
    End Sub
    ''' <summary>
    ''' Draws ticks along a horizontal axis at y = I1, from x = I2 toward I3 in steps of I4, with a
    ''' labelled 2-unit major tick every fifth step. Dmy "U" draws ticks toward smaller y, "D"
    ''' toward larger y and "UD" centred on the axis. I5 = 1 sets ITangle for the labels and shifts
    ''' them right of the tick.
    ''' </summary>
    Public Sub graphyokoP(ByVal Dmy As String, ByVal I1 As Single, ByVal I2 As Single, ByVal I3 As Single, ByVal I4 As Single, ByVal I5 As Single)
        Dim g_I1 As Integer = -1

        Dim S1, s2, S4, i1w As Single
        Dim p4 As Integer
        Dim ymdmy As Single
        Dim S5, S6 As Single
        Dim str4 As String

        S1 = I2 : s2 = I3 : S4 = I4
        Dim loopCheck = (S4 >= 0)

        i1w = S1

        While If(loopCheck, i1w <= s2, i1w >= s2)
            g_I1 = g_I1 + 1
            ' This is the same 10000-tick cap as in graphtateP, here leaving through endsub.
            If g_I1 > 10000 Then GoTo endsub
            If g_I1 Mod 5 = 0 Then
                p4 = 2
                If I5 = 1 Then
                    S5 = i1w + 1
                Else
                    S5 = i1w - 0.8
                End If
                If Dmy = "U" Then
                    If I5 = 1 Then
                        S6 = I1 - 5
                    Else
                        S6 = I1 - 2.5
                    End If
                ElseIf Dmy = "D" Then
                    S6 = I1 + 5
                ElseIf Dmy = "UD" Then
                    S6 = I1 + 3
                End If
                ' Labels are STPTANI times the tick index, with no IHMIN offset; steps of 1 or
                ' more print without decimals.
                ymdmy = STPTANI * g_I1

                Select Case STPTANI
                    Case Is < 0.01
                        str4 = "##0.000"
                    Case Is < 0.1
                        str4 = "##0.00"
                    Case Is < 1
                        str4 = "###0.0"
                    Case Else
                        str4 = "###0"
                End Select
                ttl = format2(ymdmy, str4)
                If I5 = 1 Then
                    ' ITangle is 1 only around this label's PrnText call and goes back to 0
                    ' straight after, including when the zero label is skipped.
                    ITangle = 1
                Else
                    ITangle = 0
                End If

                If Dmy = "UD" And ymdmy = 0 Then GoTo notmoji
                PrnText(S5, S6, 0, ttl, 0, 2, 0)
notmoji:
                ITangle = 0
            Else
                p4 = 1
            End If

            If Dmy = "U" Then
                PrnLine(i1w, I1, i1w, I1 - p4, LineWidths(7), 0, 0)
            ElseIf Dmy = "D" Then
                PrnLine(i1w, I1, i1w, I1 + p4, LineWidths(7), 0, 0)
            ElseIf Dmy = "UD" Then
                PrnLine(i1w, I1 - p4 / 2, i1w, I1 + p4 / 2, LineWidths(7), 0, 0)
            End If
            i1w = i1w + S4
        End While
endsub:
    End Sub
    ''' <summary>
    ''' Sets _pageRow, the rows per block for Cosu items, and stores the block count in
    ''' _columnIndex. Up to 40 items use fixed sizes. From 41 to 100 the count is divided by 2
    ''' (IyoshiTY = 1) or 3, rounded up to a multiple of 5 and capped at 40 or 25. Cosu outside 0 to
    ''' 100 leaves _pageRow unchanged.
    ''' </summary>
    Public Sub ComputeGridStep(ByVal Cosu As Integer)
        PRZERO()
        Select Case Cosu
            Case 0 To 12
                _pageRow = 12
            Case 13 To 20
                _pageRow = 10
            Case 21 To 30
                _pageRow = 15
            Case 31 To 40
                _pageRow = 20
            Case 41 To 100
                Dim sep As Integer
                If IyoshiTY = 1 Then
                    sep = 2
                Else
                    sep = 3
                End If
                _pageRow = Int(Cosu / sep)
                ' _columnIndex and _columnIndex2 hold scratch values here: the tens part and the
                ' remainder. Cosu 64 with sep 2 gives 32, tens 30 and remainder 2, so _pageRow
                ' becomes 35.
                _columnIndex = Int(_pageRow / 10) * 10
                _columnIndex2 = _pageRow - _columnIndex
                If _columnIndex2 <> 0 Then
                    If _columnIndex2 > 5 Then
                        _pageRow = _columnIndex + 10
                    Else
                        _pageRow = _columnIndex + 5
                    End If
                End If
                If IyoshiTY = 1 Then
                    If _pageRow > 40 Then _pageRow = 40
                Else
                    If _pageRow > 25 Then _pageRow = 25
                End If
        End Select
        ' The block count is the ceiling of Cosu / _pageRow. Adding 0.99 is enough because, within
        ' these ranges, any nonzero fraction is at least 1/40. Cosu 64 over 35 is 1.83, giving 2
        ' blocks.
        _columnIndex = Int(Cosu / _pageRow + 0.99)
    End Sub

    ''' <summary>
    ''' Prints JJ4 starting on the next line (CurrentValue + 1, 5 units per line), wrapping at ij1
    ''' characters. The first line is indented by I1 spaces and continuation lines by I2. Width is
    ''' measured as LenMbcs / 2, while the cuts use Mid character positions.
    ''' </summary>
    Public Sub Multiline(ByVal JJ4 As String, ByVal I1 As Integer, ByVal I2 As Integer)
        Dim ij1 As Integer
        ' ij1 is the width left after the first-line indent: Icolumsu minus I1 × POINTSET / 2.
        ' Icolumsu 80, I1 4 and POINTSET 1 give 78.
        ij1 = Icolumsu - Int(I1 * 2 / 4 * POINTSET)
        Select Case LenMbcs(JJ4) / 2
            Case Is > ij1
                ' The line count is the width divided by ij1, rounded up. A width of 100 with ij1
                ' 78 gives Int(1.28 + 0.99) = 2 lines.
                Select Case Int(LenMbcs(JJ4) / 2 / ij1 + 0.99)
                    Case 1, 2
                        CurrentValue = CurrentValue + 1
                        ttl = Space(I1) & Mid(JJ4, 1, ij1)
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ' Passing Len(JJ4) as the length makes the last line take everything that
                        ' remains.
                        ttl = Space(I2) & Mid(JJ4, ij1 + 1, Len(JJ4))
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    Case 3
                        CurrentValue = CurrentValue + 1
                        ttl = Space(I1) & Mid(JJ4, 1, ij1)
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(I2) & Mid(JJ4, ij1 + 1, ij1)
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(I2) & Mid(JJ4, ij1 * 2 + 1, Len(JJ4))
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    Case Else
                        Dim nLines As Integer = Int(LenMbcs(JJ4) / 2 / ij1 + 0.99)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(I1) & Mid(JJ4, 1, ij1)
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        For m As Integer = 1 To nLines - 2
                            CurrentValue = CurrentValue + 1
                            ttl = Space(I2) & Mid(JJ4, ij1 * m + 1, ij1)
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                        Next m
                        CurrentValue = CurrentValue + 1
                        ttl = Space(I2) & Mid(JJ4, ij1 * (nLines - 1) + 1, Len(JJ4))
                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End Select
            ' Text that fits is printed on one line with the I1 indent.
            Case Else
                CurrentValue = CurrentValue + 1
                ttl = Space(I1) & JJ4
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End Select
    End Sub
    Public Sub PKANBNSUBA(ByVal Pict1 As System.Windows.Forms.Control)
        Dim D1 As Double
        Dim yoko, I, j, i3 As Integer

        CurrentValue = 0
        ttl = Space(2) & "tiとViの関係"
        CurrentValue = CurrentValue + 1
        PrnText(PageX1, PageY1 + 5 * CurrentValue, 0, ttl, 0, 4, 0)
        PRZERO()
        Mojisize = 4
        FillTableHeader()
        yoko = 0
        IyokoS = 1
        ' The loop runs to SIEND + 1 so the final pass only flushes the last block, then exits at
        ' the check below.
        For I = 1 To SIEND + 1
            ' A block is flushed after the last entry or when the next row would pass the page's line
            ' limit Igyosu.
            If I = SIEND + 1 Or i3 + CurrentValue + 4 >= Igyosu Then
                yoko = yoko + 1
                If yoko = 2 Then
                    ' Blocks per page width is Iinelong divided by one block's width plus a
                    ' 10-unit gap, with a minimum of 1. It is set when the second block comes up,
                    ' after the first DrawTable call.
                    IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                    If IyokoS = 0 Then IyokoS = 1
                End If
                ' Before each DrawTable call, Itate and TATEP(1) are set to 2 and TATEP(2) to i3,
                ' the number of rows collected.
                Itate = 2
                TATEP(1) = 2
                TATEP(2) = i3
                ' When more than IyokoS blocks would sit across, the page is printed and a new one
                ' starts at block 1.
                If yoko > IyokoS Then
                    yoko = 1
                    PRPAGE(1)
                    Call PrintNewPage()
                    CurrentValue = 0
                End If
                ' The block's x offset is 6 plus one block width and gap for each earlier block. A
                ' width of 60 puts block 2 at 6 + 70 = 76.
                j = 6 + (yoko - 1) * (Xfx2 - Xfx1 + 10)
                DrawTable(PageX1 + j, 0, 0, Mojisize, 0, 0, False, Nothing)
                i3 = 0
                ' CurrentValue goes back to 0 once the block just placed is the last that fits
                ' across (yoko past 1 and a multiple of IyokoS), so the row limit for later blocks
                ' is measured from the top.
                If yoko > 1 And yoko Mod IyokoS = 0 Then CurrentValue = 0
                ' PRZERO and FillTableHeader prepare Naiyo for the next block, whose data starts
                ' at row 4.
                PRZERO()
                FillTableHeader()
            End If
            If I > SIEND Then Exit For
            ' With STPCH 60, SKTAN 60 and I 5, D1 is 5, printed as 5.00000.
            D1 = STPCH / SKTAN * I
            ' A step with zero volume leaves its row unfilled but still uses a row, since i3
            ' advances either way.
            If SVVS(I) <> 0 Then
                Naiyo(1 + i3 + 3, 1) = format2(I, "###0 ")
                Naiyo(1 + i3 + 3, 2) = format2(D1, "####0.00000")
                ' The volume is cut to its integer part and printed with thousands separators.
                Naiyo(1 + i3 + 3, 3) = format2(Int(SVVS(I)), "####,##0")
            End If
            i3 = i3 + 1
        Next I
        ' Prints the page that holds the last block.
        PRPAGE(1)
    End Sub


    ''' <summary>
    ''' Writes the two header rows of the ti–Vi table into Naiyo rows 2 and 3: column labels (No,
    ''' time ti, volume Vi), then units, with the time unit taken from SST and volume given in m3.
    ''' </summary>
    Public Sub FillTableHeader()

        Naiyo(2, 1) = " No  "
        Naiyo(2, 2) = "    時間ti   "
        Naiyo(2, 3) = " 容量Ｖｉ "
        Naiyo(3, 1) = ""
        Naiyo(3, 2) = "(" & SST & ")"
        Naiyo(3, 3) = "(m3)"

    End Sub


End Module
End Namespace
