' Draws a water-level versus storage-volume graph for the cell selected by CurrentRow and
' ColumnIndex2. When IHFV is 1, it also draws a level versus flooded-area curve, and it can print
' a table of the same values. PrintLevelVolumeGraph sizes the frame, picks the last point, chooses
' unit divisors and calls grjokenP once per axis. After each call it copies ISTP and STPTANI into
' shared scale variables, because the next call overwrites them. DrawLevelAreaVolumeGraph reads
' those scales (IHVSTP, HVSTP, IFSTP, FTANI, IVSTP, VTANI, KETA1, KETA2, IHMIN) to turn data into
' page coordinates, so it must run after the axis setup.
Namespace Drainage
Partial Module ReportPrinter
    Private MarkerCount As Integer
    Private LabelCount As Integer
    Private TickCount As Integer
    Private _columnIndex As Integer
    Private _columnIndex2 As Integer
    ''' <summary>
    ''' Position of the current table block across the page while values are printed; it goes back
    ''' to 1 when a new page is started.
    ''' </summary>
    Private _pageRow As Integer
    ''' <summary>
    ''' Horizontal offset of the current table block from PageX1: 25 plus one block width for each
    ''' earlier block on the page.
    ''' </summary>
    Private _columnOffset As Integer
    Private LineCount As Integer
    Private _rowsUsed As Integer
    Private LabelSpacing As Single
    Private _formulaLabel As String
    Private _valueLabel As String
    Private _formulaTail As String
    Private FormulaExtra1 As String
    Private FormulaExtra2 As String
    Private FooterText As String
    Private FormulaCoefficient As String
    Private FormulaExtra4 As String
    Private FormulaExponent As String
    Private ValueCount As Integer
    Private GridValuesA(10, 10) As Integer
    Private CellKinds(10, 10) As Integer
    Private _pageNumber As Integer
    Private _pageLimit As Integer
    Private LabelX As Single
    Private CellFlags(1, 14) As Single
    Private LineColor As Long 'パーカラー用
    Private ScaleFactor As Single
    ''' <summary>
    ''' Last point index used for the curves and the printed table; PrintLevelVolumeGraph sets it
    ''' before DrawLevelAreaVolumeGraph reads it.
    ''' </summary>
    Private SelectedHeightIndex As Integer
    Private AxisStepX As Single
    Private AxisStepY As Single
    Private AxisOffset As Single
    Private _rowNumber As Long
    Private _peakIndex As Long
    Private PeakEndStep As Long
    Private PlotCount As Integer
    Private ApplicableHeadCode As Long

    ''' <summary>
    ''' Plots the curves as polylines in a frame whose left edge is ZX1 and bottom edge is ZY2; ZY1
    ''' and ZX2 are not read.
    ''' </summary>
    Public Sub DrawLevelAreaVolumeGraph(Pict3DDD As Control, ZX1 As Single, ZY1 As Single,
                                       ZX2 As Single, ZY2 As Single, ByRef i As Integer)
        Dim GRENSU As Single
        Dim GSTYLE As Single
        RowIndex = 1
        ' The loop makes 3 - IHFV passes: with IHFV 1 it draws the area pass first, then the
        ' volume pass; with IHFV 2 it draws only the volume pass.
        Do While RowIndex <= (3 - IHFV(CurrentRow, ColumnIndex2))
            If IHFV(CurrentRow, ColumnIndex2) = 1 And RowIndex = 1 Then
                If KETA1 <> 0 And FTANI <> 0 Then
                    ' The x offset is the value divided by the unit divisor and by the data per
                    ' tick, times page units per tick. Example: area 25000 with KETA1 1000, FTANI
                    ' 1 and IFSTP 4 gives 25 ticks, so x = ZX1 + 100. If a divisor is zero, GX
                    ' keeps its previous value.
                    GX1 = IFSTP * FlowFront(CurrentRow, ColumnIndex2, 1) / KETA1 / FTANI + ZX1
                End If
            Else
                If KETA2 <> 0 And VTANI <> 0 Then
                    GX1 = IVSTP * FlowVertical(CurrentRow, ColumnIndex2, 1) / KETA2 / VTANI + ZX1
                End If
            End If
            If HVSTP <> 0 Then
                ' The height above IHMIN is divided by metres per tick, multiplied by page units
                ' per tick, then negated, because page y grows downward from the bottom edge ZY2.
                GY1 = -IHVSTP / HVSTP * (FlowHorizontal(CurrentRow, ColumnIndex2, 1) - IHMIN) + ZY2
            End If
            For ColumnIndex = 1 To SelectedHeightIndex
                If IHFV(CurrentRow, ColumnIndex2) = 1 And RowIndex = 1 Then
                    If KETA1 <> 0 And FTANI <> 0 Then
                        GX2 = IFSTP * FlowFront(CurrentRow, ColumnIndex2, ColumnIndex) / KETA1 / FTANI + ZX1
                    End If
                    ' The area curve uses twice the PRITPP width with style and colour 4, which
                    ' matches its legend stroke; the volume curve uses entry 1.
                    GRENSU = PRITPP * 2
                    GSTYLE = ISTYLE(4)
                    LineColor = ICOL(4)
                Else
                    If KETA2 <> 0 And VTANI <> 0 Then
                        GX2 = IVSTP * FlowVertical(CurrentRow, ColumnIndex2, ColumnIndex) / KETA2 / VTANI + ZX1
                    End If
                    GRENSU = LineWidths(1)
                    GSTYLE = ISTYLE(1)
                    LineColor = ICOL(1)
                End If
                If HVSTP <> 0 Then
                    GY2 = -IHVSTP / HVSTP * (FlowHorizontal(CurrentRow, ColumnIndex2, ColumnIndex) - IHMIN) + ZY2
                End If
                ' When both ends sit at zero offset on the left edge, the caller is told through
                ' the ByRef i.
                If GX1 = ZX1 And GX2 = ZX1 Then
                    i = 2
                End If

                ' Point 1 only seeds GX1 and GY1, so the first segment starts there and no
                ' zero-length line is drawn.
                If ColumnIndex <> 1 Then
                    PrnLine(GX1, GY1, GX2, GY2, GRENSU, CInt(GSTYLE), LineColor)
                End If
                GX1 = GX2
                GY1 = GY2
            Next
            RowIndex = RowIndex + 1
        Loop
    End Sub
    ''' <summary>
    ''' Chooses axis scaling for the data range MAXDMY spread over YYY page units. It sets STPTANI
    ''' (data per minor tick), IMSU (tick count), ISTP (page units per tick) and IMTOP (axis
    ''' length), all shared values that the caller copies before calling again.
    ''' </summary>
    Public Sub grjokenP(YYY As Single)
        Dim IRX As Single
        ' Select Case takes the first branch that matches, so the exact values 0.1, 1, 10 and so
        ' on get their own coarser density. Example: MAXDMY 3.2 falls to Is < 5.0, which gives IRX
        ' 1 and a minor tick of 0.1.
        Select Case MAXDMY
            Case Is < 5.0E-02
                IRX = 2.0E+02
            Case Is < 1.0E-01
                IRX = 1.0E+02
            Case 1.0E-01
                IRX = 5.0E+01
            Case Is < 5.0E-01
                IRX = 2.0E+01
            Case Is < 1.0
                IRX = 1.0E+01
            Case 1.0
                IRX = 5.0
            Case Is < 5.0
                IRX = 1.0
            Case Is < 1.0E+01
                IRX = 1.0
            Case 1.0E+01
                IRX = 0.5
            Case Is < 5.0E+01
                IRX = 1.0E-01
            Case Is < 1.0E+02
                IRX = 1.0E-01
            Case 1.0E+02
                IRX = 5.0E-02
            Case Is < 5.0E+02
                IRX = 2.0E-02
            Case Is < 1.0E+03
                IRX = 1.0E-02
            Case 1.0E+03
                IRX = 5.0E-03
            Case Is < 5.0E+03
                IRX = 2.0E-03
            Case Is < 1.0E+04
                IRX = 1.0E-03
            Case 1.0E+04
                IRX = 5.0E-04
            Case Is < 5.0E+04
                IRX = 2.0E-04
            Case Is < 1.0E+05
                IRX = 1.0E-04
            Case 1.0E+05
                IRX = 5.0E-05
            Case Else
                IRX = 5.0E-05
        End Select

        '目盛りの細かさの設定 一区分を10等分
        STPTANI = 1 / (IRX * 10)

        '軸の最大目盛値
        IMAXSU = CSng(Int((MAXDMY + STPTANI) * IRX * 10 + 0.5) / (IRX * 10)) * IRX 'プラスにするので、0.5を加える

        'graphが、どのタイプに属するか選択させる K考５頁（４－２－１）
        Select Case IRHQ
            ' Example: MAXDMY 3.2 with IRX 1 gives IMAXSU = Int(33.5)/10 = 3.3 and IMSU 33 ticks.
            ' With YYY 115, ISTP is about 3.48, and IMTOP comes back to 115.
            Case 0.0!
                '１次元（分布図）
                IMSU = IMAXSU * 10
                ISTP = YYY / IMSU
            ' Codes 1 to 5 use the same rule as 0; any other IRHQ keeps IMSU and ISTP from the
            ' previous call, and IMTOP is built from those.
            Case 1.0!, 2.0!, 3.0!, 4.0!, 5.0!
                IMSU = IMAXSU * 10
                ISTP = YYY / IMSU
        End Select
        IMTOP = IMSU * ISTP
    End Sub
    ''' <summary>
    ''' Entry point. IHYOJI 0 is the data-set output layout, which writes the title, axes and
    ''' optional table. IHYOJI 1 is the smaller pond-design layout, which draws no axes. INOD counts
    ''' successive graphs so they can share one scale.
    ''' </summary>
    Public Sub PrintLevelVolumeGraph(Pict As PictureBox, IHYOJI As Integer, INOD As Integer)
        CurrentValue = 0.0R
        Dim ILOOP As Integer
        Dim IHMAX As Single
        Dim IHM2 As Double, IFM2 As Double
        Dim IG01K As Single, IG02K As Single, MESNO As Single
        Dim IYOKO As Integer
        Dim MOJIS As Single
        Dim IX As Integer
        Dim IHMIN1 As Single
        ' XXX1 and YYY1 are the frame width and height, and MOJIS is the caption character size.
        If IHYOJI = 0 Then
            'データセットコマンド時 (縦766 横1096)※画面は、横1096 縦744
            If IyoshiTY = 1 Then
                XXX1 = 150.0
                YYY1 = 115.0
            Else
                XXX1 = 235.0
                YYY1 = 90.0
            End If
            MOJIS = 3
        Else
            '遊水池・調節池設計諸元より
            XXX1 = 180.0
            YYY1 = 50.0
            MOJIS = 8
        End If
        ' IYOKO 1 selects the pond title in side-weir mode when the QphTable code is 11 or 12.
        If SideWeirCalcMode = 1 And (QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12) Then
            IYOKO = 1
        Else
            IYOKO = 2
        End If
        '段数変更対応
        If IHYOJI = 0 AndAlso (CurrentRow = MIKEDAN Or III5 = 1) Then
            ICHC8 = 8
        End If
        SelectedHeightIndex = 0
        ' The plot stops at the first height equal to the sample at index HvCountOld. If no height
        ' matches, all HvCount points are used.
        For ILOOP = 1 To HvCount(CurrentRow, ColumnIndex2)
            If FlowHorizontal(CurrentRow, ColumnIndex2, ILOOP) = FlowHorizontalSample(CurrentRow, ColumnIndex2, HvCountOld(CurrentRow, ColumnIndex2)) Then
                SelectedHeightIndex = ILOOP
                Exit For
            End If
        Next
        If SelectedHeightIndex = 0 Then
            SelectedHeightIndex = HvCount(CurrentRow, ColumnIndex2)
        End If
        '縮小しない時は、0に、縮小する時は1以上
        If IHYOJI = 1 And AutoFlag(CurrentRow, ColumnIndex2) = 3 And INOD > 1 Then
            ' In auto mode, graphs after the first (INOD above 1) reuse the cached maxima, so
            ' every graph in the series has the same horizontal scale.
            IHM2 = HFVVDMYD
            IFM2 = HFVFDMYD
        Else
            If AutoFlag(CurrentRow, ColumnIndex2) = 3 And INEXT = 0 Then
                ' Auto mode widens the range by WidthMax percent: with WidthMax 10, a last volume
                ' of 50000 becomes 55000. The volume maximum is the value at the last point, while
                ' the area maximum is searched over all points.
                IHM2 = FlowVertical(CurrentRow, ColumnIndex2, SelectedHeightIndex) * (1.0R + WidthMax / 100.0R) 'NV(無限大)の時 縮小の時以外の場合
                IFM2 = 0.0R
                For ILOOP = 1 To SelectedHeightIndex
                    If IFM2 < FlowFront(CurrentRow, ColumnIndex2, ILOOP) * (1.0R + WidthMax / 100.0R) Then
                        IFM2 = FlowFront(CurrentRow, ColumnIndex2, ILOOP) * (1.0R + WidthMax / 100.0R)
                    End If
                Next ILOOP
            Else
                If SelectedHeightIndex > 0 Then
                    IHM2 = FlowVertical(CurrentRow, ColumnIndex2, SelectedHeightIndex)
                End If
                IFM2 = 0.0R
                For ILOOP = 1 To SelectedHeightIndex
                    If IFM2 < FlowFront(CurrentRow, ColumnIndex2, ILOOP) Then
                        IFM2 = FlowFront(CurrentRow, ColumnIndex2, ILOOP)
                    End If
                Next ILOOP
            End If
        End If
        ' The first graph of an auto series caches its maxima for the branch above.
        If IHYOJI = 1 And AutoFlag(CurrentRow, ColumnIndex2) = 3 And INOD = 1 Then
            HFVVDMYD = IHM2
            HFVFDMYD = IFM2
        End If

        IX = 0
        If IHYOJI = 0 Then
            '出力
            IXGEN = PageX1 + 10
            ' CurrentValue was zeroed at entry, so this evaluates to PageY1 + 25.
            IYGEN = PageY1 + CurrentValue * 5.0R + 25.0R
            IX = 50
        Else
            IXGEN = 15.0R
            IYGEN = 20.0R
            IX = 10
        End If
        PzX1Values(1) = IXGEN
        PzY1Values(1) = IYGEN
        PzX2Values(1) = IXGEN + XXX1
        PzY2Values(1) = IYGEN + YYY1
        '河川番号
        If IYOKO = 1 Then
            ttl = "遊水池の水位－容量グラフ"
        Else
            ttl = "水位－容量グラフ " & Format(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2) & "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
        End If
        If IHYOJI = 0 Then
            PrnText(IXGEN - 10, IYGEN - 25.0R, 0, ttl, 0, 5.0R, 0)
        End If
        IJNP = 0
        IGRF = 1   '縦軸目盛の場所指定
        GX1 = IXGEN
        ttl = "水"
        PrnText(IXGEN - 15.0R, IYGEN + IX, 0, ttl, 0, MOJIS, 0)
        ttl = "位"
        PrnText(IXGEN - 15.0R, IYGEN + IX + 10.0R, 0, ttl, 0, MOJIS, 0)
        ttl = "(m)"
        PrnText(IXGEN - 15.0R, IYGEN + IX + 20.0R, 0, ttl, 0, MOJIS - 0.5R, 0)
        '面積－容量描画
        If IHFV(CurrentRow, ColumnIndex2) = 1 Then
            ' The caption centre lies below the frame; when there is an area axis, the volume
            ' caption goes lower, under the second axis.
            IG01K = PzX1Values(1) + XXX1 / 2.0R
            IG02K = PzY2Values(1) + 23.5R
        Else
            IG01K = PzX1Values(1) + XXX1 / 2.0R
            IG02K = PzY2Values(1) + 9.0R
        End If
        ' KETA2 is the volume divisor. It is 1 below 1000; otherwise IM = Int(V/1000 + 0.8) picks
        ' it. Example: 250000 gives IM 250 and KETA2 1000. 2,000,000 gives IM 2000, KETA2 100000
        ' and IVMAX 20.
        If IHM2 < 1000.0R Then
            IVMAX = Int(IHM2 + 0.8R)
            IM = IVMAX
            KETA2 = 1.0R
            If KETA2 <> 0 Then
                IVMAX = Int(IHM2 / KETA2 + 0.8R)
            End If
            ttl = "容量 V(m3)"
            ' The caption is shifted left by half its length so that it is centred on IG01K.
            MESNO = LenMbcs(ttl) / 2.0R
            IG01K = IG01K - MESNO
            PrnTani(IG01K, IG02K, 0, ttl, 0, MOJIS, ICOL(1))
        Else
            IVMAX = Int(IHM2 / 1000.0R + 0.8R)
            IM = IVMAX
            Select Case IM
                Case 1 To 500
                    KETA2 = 1.0E+03
                    ttl = "容量 V(×1000 m3)"
                    MESNO = LenMbcs(ttl) / 2.0R
                    IG01K = IG01K - MESNO
                    PrnTani(IG01K, IG02K, 0, ttl, 0, MOJIS, ICOL(1))
                Case 501 To 50000
                    KETA2 = 1.0E+05
                    If KETA2 <> 0 Then
                        IVMAX = Int(IHM2 / KETA2 + 0.8R)
                    End If
                    ttl = "容量 V(×100,000 m3)"
                    MESNO = LenMbcs(ttl) / 2.0R
                    IG01K = IG01K - MESNO
                    PrnTani(IG01K, IG02K, 0, ttl, 0, MOJIS, ICOL(1))
                Case Else
                    KETA2 = 1.0E+07
                    If KETA2 <> 0 Then
                        IVMAX = Int(IHM2 / KETA2 + 0.8R)
                    End If
                    ttl = "容量 V(×10,000,000 m3)"
                    MESNO = LenMbcs(ttl) / 2.0R
                    IG01K = IG01K - MESNO
                    PrnTani(IG01K, IG02K, 0, ttl, 0, MOJIS, ICOL(1))
            End Select
        End If
        If IHFV(CurrentRow, ColumnIndex2) = 1 Then
            ' Short legend stroke left of the caption, in the same width, style and colour as the
            ' volume curve.
            PrnLine(IG01K - 1.0R, IG02K - 1.5R, IG01K - 7.0R, IG02K - 1.5R, LineWidths(1), ISTYLE(1), ICOL(1)) '容量線分
        Else
            PrnLine(IG01K - 1.0R, IG02K - 1.5R, IG01K - 7.0R, IG02K - 1.5R, LineWidths(1), ISTYLE(1), ICOL(1)) '容量線分
        End If
        If IHFV(CurrentRow, ColumnIndex2) = 1 Then
            IG01K = PzX1Values(1) + XXX1 / 2.0R
            IG02K = PzY2Values(1) + 11.0R
            If IFM2 < 0.0R Then
                IFMAX = Int(IFM2 + 0.8R)
                IM = IFMAX
                KETA1 = 1.0R
                If KETA1 <> 0 Then
                    IFMAX = Int(IFM2 / KETA1 + 0.8R)
                End If
                ttl = "面積 F(m2)"
                IG01K = IG01K - MESNO
                PrnTani(IG01K, IG02K, 0, ttl, 0, MOJIS, ICOL(4))
            Else
                ' KETA1 uses the same thresholds as the volume, except that a count of 0 also maps
                ' to 1000.
                IFMAX = Int(IFM2 / 1000.0R + 0.8R)
                IM = IFMAX
                Select Case IM
                    Case 0 To 500
                        KETA1 = 1.0E+03
                        ttl = "面積 F(×1000 m2)"
                        MESNO = LenMbcs(ttl) / 2.0R
                        IG01K = IG01K - MESNO
                        PrnTani(IG01K, IG02K, 0, ttl, 0, MOJIS, ICOL(4))
                    Case 501 To 50000
                        KETA1 = 1.0E+05
                        If KETA1 <> 0 Then
                            IFMAX = Int(IFM2 / KETA1 + 0.8R)
                        End If
                        ttl = "面積 F(×100,000 m2)"
                        MESNO = LenMbcs(ttl) / 2.0R
                        IG01K = IG01K - MESNO
                        PrnTani(IG01K, IG02K, 0, ttl, 0, MOJIS, ICOL(4))
                    Case Else
                        KETA1 = 1.0E+07
                        If KETA1 <> 0 Then
                            IFMAX = Int(IFM2 / KETA1 + 0.8R)
                        End If
                        ttl = " 面積 F(×10,000,000 m2)"
                        MESNO = LenMbcs(ttl) / 2.0R
                        IG01K = IG01K - MESNO
                        PrnTani(IG01K, IG02K, 0, ttl, 0, MOJIS, ICOL(4))
                End Select
            End If
        End If
        If IHFV(CurrentRow, ColumnIndex2) = 1 Then
            ' Legend stroke for the area curve, with its doubled width and colour 4.
            PrnLine(IG01K - 1.0R, IG02K - 1.5R, IG01K - 7.0R, IG02K - 1.5R, PRITPP * 2, ISTYLE(4), ICOL(4)) '湛水面積
        End If
        '描画範囲
        IHMIN1 = FlowHorizontal(CurrentRow, ColumnIndex2, 1)
        If SelectedHeightIndex > 0 Then
            IHMAX = FlowHorizontal(CurrentRow, ColumnIndex2, SelectedHeightIndex)
        End If
        ' The vertical axis starts at the whole-metre floor of the lowest height; for example,
        ' 12.6 gives 12, and MAXDMY is the span up to the last height.
        IHMIN = Int(IHMIN1)
        IRHQ = 4.0R
        MAXDMY = IHMAX - IHMIN
        grjokenP(YYY1)
        ColumnIndex = CInt(PzY2Values(1))
        CaseIndex = CInt(-ISTP)
        RowIndex = CInt(ColumnIndex - YYY1 * ISTP)
        ' The vertical scale is kept here before the next grjokenP call overwrites ISTP and
        ' STPTANI; the curve drawing reads these two values.
        IHVSTP = ISTP
        HVSTP = STPTANI
        IHVMAX = CInt(IMSU * STPTANI + IHMIN)
        If IHYOJI = 0 Then
            ' The axis runs from the bottom edge upward, so its step is negative.
            graphtateP("L", PzY2Values(1), PzY2Values(1) - ISTP * IMSU, -ISTP, PzX1Values(1))
        End If
        '横軸（入力）
        If IHFV(CurrentRow, ColumnIndex2) = 1 Then
            ' Area axis on the bottom edge. MAXDMY is in display units, so each tick counts units
            ' of KETA1.
            IRHQ = 0.0R
            MAXDMY = IFM2 / KETA1
            grjokenP(XXX1)
            ColumnIndex = CInt(PzY2Values(1))
            RowIndex = CInt(PzX1Values(1))
            CaseIndex = CInt(RowIndex + IMTOP)
            IndexFour = CInt(ISTP)
            ' The area scale is saved before the volume-axis call overwrites ISTP and STPTANI.
            IFSTP = ISTP
            FTANI = STPTANI
            If IHYOJI = 0 Then
                graphyokoP("D", PzY2Values(1), PzX1Values(1), PzX1Values(1) + IMTOP, ISTP, 1.0R)
            End If

            IRHQ = 0.0R
            ' The volume axis gets its own scale, drawn 13 units below the area axis.
            MAXDMY = IHM2 / KETA2
            grjokenP(XXX1)
            ColumnIndex = CInt(PzY2Values(1) + 13.0R)
            RowIndex = CInt(PzX1Values(1))
            CaseIndex = CInt(RowIndex + IMTOP)
            IndexFour = CInt(ISTP)
            IVSTP = ISTP
            VTANI = STPTANI
            If IHYOJI = 0 Then
                graphyokoP("D", PzY2Values(1) + 13.0R, PzX1Values(1), PzX1Values(1) + IMTOP, ISTP, 1.0R)
            End If
        Else
            ' Without area data, the volume axis sits directly on the bottom edge.
            IRHQ = 0.0R
            MAXDMY = IHM2 / KETA2
            grjokenP(XXX1)
            ColumnIndex = CInt(PzY2Values(1))
            RowIndex = CInt(PzX1Values(1))
            CaseIndex = CInt(RowIndex + IMTOP)
            IndexFour = CInt(ISTP)
            IVSTP = ISTP
            VTANI = STPTANI
            If IHYOJI = 0 Then
                graphyokoP("D", PzY2Values(1), PzX1Values(1), PzX1Values(1) + IMTOP, ISTP, 1.0R)
            End If
        End If
        'グラフ描画
        DrawLevelAreaVolumeGraph(Pict, PzX1Values(1), PzY1Values(1), PzX2Values(1), PzY2Values(1), ILOOP)
        '枠
        PrnLine(PzX1Values(1), PzY1Values(1), PzX1Values(1), PzY2Values(1), PRITPB, 0, 0)
        ' Only the left and bottom edges are drawn; the extra line below carries the second axis.
        PrnLine(PzX1Values(1), PzY2Values(1), PzX2Values(1), PzY2Values(1), PRITPB, 0, 0)
        If IHFV(CurrentRow, ColumnIndex2) = 1 Then
            PrnLine(PzX1Values(1), PzY2Values(1) + 13.0R, PzX2Values(1), PzY2Values(1) + 13.0R, PRITPB, 0, 0)
        End If
        If IHYOJI = 0 AndAlso IPICPRN = 1 And IHFVO = 1 Then '1:印刷
            ' Values fill Naiyo from row 3, under the header row 2, and a block is drawn every 15
            ' points or at the last point.
            _pageRow = 0
            'ＰＲ共通事項出力
            IyokoS = 1
            PRZERO()
            Mojisize = 2.0!
            'タイトル行
            IPTR = 0
            SetHfvNaiyoHeaders()
            For ILOOP = 1 To SelectedHeightIndex
                IPTR = IPTR + 1
                If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                    ' Height is shown to 3 decimals; area and volume get thousands separators and
                    ' 2 decimals.
                    Naiyo(1 + IPTR + 1, 1) = format2(FlowHorizontal(CurrentRow, ColumnIndex2, ILOOP), "###0.000")
                    Naiyo(1 + IPTR + 1, 2) = format2(FlowFront(CurrentRow, ColumnIndex2, ILOOP), "#,###,##0.00")
                    Naiyo(1 + IPTR + 1, 3) = format2(FlowVertical(CurrentRow, ColumnIndex2, ILOOP), "#,###,###,##0.00")
                Else
                    Naiyo(1 + IPTR + 1, 1) = format2(FlowHorizontal(CurrentRow, ColumnIndex2, ILOOP), "###0.000")
                    Naiyo(1 + IPTR + 1, 2) = format2(FlowVertical(CurrentRow, ColumnIndex2, ILOOP), "#,###,###,##0.00")
                End If
                'ＰＲデータ毎項目行
                If ILOOP = SelectedHeightIndex Or IPTR >= 15 Then
                    ' Blocks are laid side by side. IyokoS, the number that fits across, is
                    ' computed at the second block as the line length over one block width plus 3;
                    ' for example, 180 / (57 + 3) gives 3.
                    _pageRow = _pageRow + 1
                    If _pageRow = 2 Then
                        IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 3) + 0.1R)
                        If IyokoS = 0 Then IyokoS = 1
                    End If
                    Itate = 2
                    TATEP(1) = 1
                    TATEP(2) = IPTR
                    ' When the row of blocks is full, the page is closed and the block starts on a
                    ' new page.
                    If _pageRow > IyokoS Then
                        _pageRow = 1
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = 0.0R
                    End If
                    _columnOffset = 25 + (_pageRow - 1) * (Xfx2 - Xfx1 + 3)
                    DrawTable(PageX1 + _columnOffset, PageY1 + 5, 0, Mojisize, 0.0!, 1, False, Nothing)

                    IPTR = 0
                    If _pageRow > 1 And (_pageRow Mod IyokoS) = 0 Then
                        CurrentValue = 0.0R
                    End If
                    ' Headers are written again after PRZERO so that every block has its own
                    ' header row.
                    PRZERO()
                    SetHfvNaiyoHeaders()
                End If
            Next ILOOP
        End If
        'データセットコマンド時、遊水池調節池では最後にしない
        If IHYOJI = 1 Then
            ' The pond-design layout ends its page here and skips the page-break logic below.
            PRPAGE(1)
            Exit Sub
        End If
        'ﾃﾞｰﾀｾｯﾄｺﾏﾝﾄﾞ時、最後に改頁処理を行うため（他のグラフは1つなので、直後にすると次の縦横座標名が記入）
        If ((ISTCO(CurrentRow, ColumnIndex2) = 1 And CurrentRow = IDCNTM And ColumnIndex2 = IMCNTM) Or ISTCO(CurrentRow, ColumnIndex2) <> 1) And ILASTP = 8 Then
            ' With ILASTP 8, the page is only finished, either at the last ISTCO cell (IDCNTM,
            ' IMCNTM) or whenever ISTCO is not 1. Otherwise, a printed graph not in ICOMP mode 2
            ' also starts a new page.
            PRPAGE(1)
        Else
            '印刷とグラフの時
            If IPICPRN = 1 And ICOMP <> 2 Then
                PRPAGE(1)
                PrintNewPage()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes header row 2 of Naiyo: three columns (height, area, volume) when IHFV is 1, otherwise
    ''' two (height, volume), matching the data columns.
    ''' </summary>
    Public Sub SetHfvNaiyoHeaders()
        If IHFV(CurrentRow, ColumnIndex2) = 1 Then
            Naiyo(2, 1) = " 水位H(m)  "
            Naiyo(2, 2) = " 湛水面積F(m2)  "
            Naiyo(2, 3) = "   湛水容量V(m3)    "
        Else
            Naiyo(2, 1) = " 水位H(m)  "
            Naiyo(2, 2) = "   湛水容量V(m3)    "
        End If
    End Sub
End Module
End Namespace
