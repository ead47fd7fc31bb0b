' Draws an exceedance-probability chart through PrintRenderer in millimetre coordinates, and draws
' a return-period formula label. RitKakuritugraph sizes the grid from the CellOffsetX/CellOffsetY
' ranges and draws the title, the T and F label columns, and the grid lines with their axis
' numbers. It then traces one curve per selected distribution, choosing all five or one by
' CalcPhase, and finally marks observed URYO values as small circles. The module fields
' _columnIndex, _columnIndex2 and _pageRow serve as scratch values and loop counters, so any value
' they held before a call is lost. RitKimip2 reads the GX1/GY1 anchor, which RitKakuritugraph also
' writes while placing its legend.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6.Support

Namespace Drainage
Partial Module ReportPrinter
    '---------------------
    '   Ritkakuritugraph                     '確率ペーパーに出力する
    '      (output to probability paper)
    '引　数 Pict1, Pict2 : 確率紙のON,OFF時のピクチャーボックス
    '       pict3  : ピクチャーボックス                (combo 1.05)
    '       Pict4:ピクチャーボックス               (combo 1.05)
    '---------------------
	Public Sub RitKakuritugraph(ByVal Pict1 As Control, ByVal Pict2 As Control, ByVal pict3 As Control, ByVal Pict4 As Control)
		' Millimetres per unit of CellOffsetX along the horizontal axis. It stays 0 when
		' CellOffsetX(1) and CellOffsetX(30) are equal, and then every curve collapses onto the
		' left edge.
		Dim GRAFHI As Single ' 確率値の高い点を表す図の横方向幅
		' Millimetres per unit of CellOffsetY along the vertical axis. It also scales the
		' GR2-to-millimetre mapping used by every curve.
		Dim GRAFYO As Single
		' First and last distribution numbers (1 to 5) traced by the curve loop.
		Dim YK1 As Integer
		Dim YK2 As Integer
		' Gap in millimetres between the bottom grid edge and the axis numbers. It is also the
		' starting offset of the legend list.
		Dim IMOJI As Integer

		' Top-left corner of the grid in millimetres. Every plotted point is measured from here.
		Dim MGX As Single, MGY As Single
		' Position of the point currently being drawn. The loops reuse it for grid lines, labels
		' and curve points.
		Dim MGXP As Single, MGYP As Single

		' Vertical position in the unit that the curve mapping converts to millimetres. The
		' mapping is Y2 - (GR2 - PXdmy) / 0.1 * GRAFYO * PYdmy, so a larger GR2 lies higher on the
		' page.
		Dim GR2 As Single ' aXの出力位置を示す
		Dim PXdmy As Single
		Dim PYdmy As Single

		' Range of grid columns that a curve is traced across.
		Dim x_MAX As Integer
		Dim x_MIN As Integer
		Dim flg_min As Boolean
		Dim flg_max As Boolean
		Dim sign_x As Int32

		' Per-point value used by the curve cases. After the curves are drawn, it holds the lower
		' threshold for plotting observed values.
		Dim U1 As Single
		Dim WORK1 As Single
		Dim WORK2 As Single
		Dim WORK3 As Single
		Dim RYO As Single
		Dim PRI As Single
		Dim xdmy As Single
		Dim ydmy As Single
		Dim HOKAN As Single

		' End of the previous curve point, where the next connected segment starts.
		Dim X1Old As Double
		Dim Y1old As Double
		' PageXw becomes the vertical extent of the grid (Y2 - Y1), and PageYw becomes the
		' horizontal extent (X2 - X1).
		Dim PageXw As Single
		Dim PageYw As Single


		IMOJI = 2 ' 実数の出力文字数


		'初期化
		GRAFHI = 0
		GRAFYO = 0
		' Default top edge. Both branches below replace it.
		MGY = DrainageState.PageY1


		' A 1×1 bitmap used only for measuring text. Because its PageUnit is millimetres,
		' MeasureOnPage heights match the millimetre coordinates passed to PrnText. It is disposed
		' at the end of the method.
		Dim mg As Graphics = Graphics.FromImage(New Bitmap(1, 1))
		mg.PageUnit = GraphicsUnit.Millimeter


		' IyoshiTY = 1 gives a 120 mm wide grid with a 5 mm top margin; any other value gives 150
		' mm and 3 mm. The same flag later decides where the legend goes.
		If DrainageState.IyoshiTY = 1 Then
			PageXw = 130
			PageYw = 120
			MGY = DrainageState.PageY1 + 5
		Else
			PageXw = 130
			PageYw = 150
			MGY = DrainageState.PageY1 + 3
		End If

		' The 30 mm left margin leaves room for the T column at PageX1 and the F column at PageX1
		' + 18/19.
		MGX = DrainageState.PageX1 + 30 ' X軸の最小値を出力する位置


		' ①出力する図の大きさから縮尺を決定する
		' 縮尺を求める
		If (DrainageState.CellOffsetY(35) - DrainageState.CellOffsetY(1)) <> 0 Then
			' Worked example: if CellOffsetY(35) - CellOffsetY(1) = 6.5, then GRAFYO = 130 / 6.5 =
			' 20 mm per unit.
			GRAFYO = PageXw / (DrainageState.CellOffsetY(35) - DrainageState.CellOffsetY(1)) ' 対数確率紙の値の高い方向にのびる軸の縮尺（mm/目盛）
		End If
		If (DrainageState.CellOffsetX(30) - DrainageState.CellOffsetX(1)) <> 0 Then
			' CellOffsetX is compared with base-10 logarithms further down, so the horizontal axis
			' is logarithmic. Example: an offset range of 3 with PageYw = 150 gives 50 mm per
			' decade.
			GRAFHI = PageYw / (DrainageState.CellOffsetX(30) - DrainageState.CellOffsetX(1)) ' 対数確率紙の横にのびる軸の縮尺（mm/目盛）

		End If
		' When the offset ranges are nonzero, X2 = MGX + PageYw and Y2 = MGY + PageXw. Y2 is the
		' bottom edge, because page y grows downward.
		Dim X1 As Single = MGX, X2 As Single = (MGX + GRAFHI * (DrainageState.CellOffsetX(30) - DrainageState.CellOffsetX(1)))
		Dim Y1 As Single = MGY, Y2 As Single = (MGY + GRAFYO * (DrainageState.CellOffsetY(35) - DrainageState.CellOffsetY(1)))


		' ②目盛を出力するずれ量を決定する
		PXdmy = -3.09 ' 横軸に出力する目盛のずれ量（mm）
		PYdmy = 5

		'タイトルの出力
		DrainageState.CurrentValue = 0.0#

		' The title combines the duration selected by ColumnIndex with the unit text ITANIS.
		DrainageState.ttl = "超過確率図(" & DrainageState.Durations(DrainageState.ColumnIndex) & DrainageState.ITANIS & ")"

		' The title width is estimated as LenMbcs × 2 × 5 / 4 × POINTSET mm, and half the leftover
		' width becomes its indent. Example: 20 units at POINTSET 1 gives 50 mm, so (150 - 50) / 2
		' = 50 mm. A title wider than the grid starts at the left edge instead.
		If (PageYw - (PrintRenderer.LenMbcs(DrainageState.ttl) * 2 * 5) / 4 * DrainageState.POINTSET) >= 0 Then
			_columnIndex = CInt((PageYw - (PrintRenderer.LenMbcs(DrainageState.ttl) * 2 * 5) / 4 * DrainageState.POINTSET) / 2)
		Else
			_columnIndex = 0
		End If

		' The title is raised by half its measured height, at the same 5 mm font size passed to
		' PrnText.
		PrintRenderer.PrnText(MGX + _columnIndex, DrainageState.PageY1 - mg.MeasureOnPage(DrainageState.ttl, New Font(PrintRenderer.NowPictureBox.Font.FontFamily, 5, GraphicsUnit.Millimeter)).Height / 2, 0, DrainageState.ttl, 0, 5, 0)

		'２）Ｔの出力
		DrainageState.ttl = "T(年)"
		' Column headers. The row labels under them come from CellTypes and CellFlags in the loop
		' below.
		PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1, 0, DrainageState.ttl, 0, 4, 0)

		'３）Ｆ出力
		DrainageState.ttl = "F(%)"
		PrintRenderer.PrnText(DrainageState.PageX1 + 19, DrainageState.PageY1, 0, DrainageState.ttl, 0, 4, 0)

        ' 基本方眼の出力
        ' 縦軸
        For _columnIndex = 1 To 35
            If (DrainageState.CellNumbers(_columnIndex) = 1) Or (DrainageState.CellNumbers(_columnIndex) = 3) Then
                MGYP = MGY + GRAFYO * (DrainageState.CellOffsetY(_columnIndex) - DrainageState.CellOffsetY(1))

                PrintRenderer.PrnLine(X1, MGYP, X2, MGYP, DrainageState.PRITPP, 0, 0)
                DrainageState.ttl = DrainageState.CellTypes(_columnIndex)
                PrintRenderer.PrnText(DrainageState.PageX1, MGYP, 0, DrainageState.ttl, 0, 4, 0)


				'３）Ｆ出力
				DrainageState.ttl = DrainageState.CellFlags(_columnIndex)
				PrintRenderer.PrnText(DrainageState.PageX1 + 18, MGYP, 0, DrainageState.ttl, 0, 4, 0)
			End If
		Next

		' 横軸への数字形式の出力
		'   横軸への単位の出力

		DrainageState.ttl = "X(mm)"
		' The unit label goes 10 mm below the bottom edge, starting half a grid width to the right
		' of MGX.
		_columnIndex = CInt(PageYw / 2)
		PrintRenderer.PrnText(DrainageState.PageX1 + 30 + _columnIndex, Y2 + 10, 0, DrainageState.ttl, 0, 4, 0)


		' 横軸への数字の出力

		For _columnIndex2 = 1 To 30
			Select Case _columnIndex2
				Case 1, 5, 10, 15, 17, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30
					_columnIndex = _columnIndex2
					MGXP = MGX + GRAFHI * (DrainageState.CellOffsetX(_columnIndex) - DrainageState.CellOffsetX(1))

					' The line runs from the top edge to MGY + GRAFYO × full range, which equals
					' Y2.
					PrintRenderer.PrnLine(MGXP, Y1, MGXP, MGY + GRAFYO * (DrainageState.CellOffsetY(35) - DrainageState.CellOffsetY(1)), DrainageState.PRITPP, 0, 0)

					Select Case _columnIndex
						Case 1, 5, 10, 15, 17, 20, 22, 25, 27, 29, 30

							' Str puts a leading space before a non-negative number, so Mid
							' starting at 2 drops the space. It then keeps 3 characters, or 4 for
							' column 30.
							If _columnIndex = 30 Then
								' 0.9がShtr(0.9)で９９０とかになるため場合分け 
								DrainageState.ttl = Mid(Str(DrainageState.CellUnitScale(_columnIndex)), 2, 4)
							Else
								DrainageState.ttl = Mid(Str(DrainageState.CellUnitScale(_columnIndex)), 2, 3)
							End If

							' _pageRow is reused to hold the printed length (Str length minus the
							' space). The label is shifted left by 1, 2, 3 or 3 mm for lengths 1
							' to 4, and longer labels are not shifted. Example: Str(100) is "
							' 100", so the length is 3 and the shift is 3 mm.
							_pageRow = Len(Str(DrainageState.CellUnitScale(_columnIndex))) - 1
							Select Case _pageRow
								Case 1
									MGXP = MGXP - 1
								Case 2
									MGXP = MGXP - (2)
								Case 3
									MGXP = MGXP - (3)
								Case 4
									MGXP = MGXP - (3)
							End Select

							PrintRenderer.PrnText(MGXP, Y2 + IMOJI, 0, DrainageState.ttl, 0, 4, 0)
					End Select
			End Select

		Next

		' ITOMASHAZEN selects which name is shown. The note sits just above the top edge, raised
		' by its own measured height.
		If DrainageState.ITOMASHAZEN = 1 Then
			DrainageState.ttl = "F(%)は､ﾄｰﾏｽ分布"
		Else
			DrainageState.ttl = "F(%)は､ﾍｲｽﾞﾝ分布"
		End If
		PrintRenderer.PrnText(X1 + 1, MGY - mg.MeasureOnPage(DrainageState.ttl, New Font(PrintRenderer.NowPictureBox.Font.FontFamily, 3.5F, GraphicsUnit.Millimeter)).Height, 0, DrainageState.ttl, 0, 3.5, 0)

		' CalcPhase 1 draws every distribution from 1 to 5; any other value draws only CalcPhase -
		' 1. For example, CalcPhase 4 draws distribution 3 alone.
		If DrainageState.CalcPhase = 1 Then
			YK1 = 1
			YK2 = 5
		Else
			YK1 = DrainageState.CalcPhase - 1
			YK2 = DrainageState.CalcPhase - 1
		End If

        ' Each legend entry advances str_x by 7 mm, starting at 2. str_list holds the distribution
        ' numbers that have no legend entry yet, so each curve adds at most one entry.
        Dim str_haba As Double = 7
        Dim str_x As Double = IMOJI
        Dim str_list = New List(Of Integer) From {1, 2, 3, 4, 5}


        For _columnIndex2 = YK1 To YK2
            Select Case _columnIndex2
                Case 1, 3, 4, 5
                    Select Case _columnIndex2
                        Case 1
                            ' Column 25 of the estimate table becomes the low end of the curve and
                            ' column 1 the high end.
                            WORK1 = DrainageState.EstimateTable1(DrainageState.IJKN, 25)
                            RYO = DrainageState.EstimateTable1(DrainageState.IJKN, 1)
                        Case 3
                            WORK1 = DrainageState.EstimateTable3(DrainageState.IJKN, 25)
                            RYO = DrainageState.EstimateTable3(DrainageState.IJKN, 1)
                        Case 4
                            WORK1 = DrainageState.EstimateTable4(DrainageState.IJKN, 25)
                            RYO = DrainageState.EstimateTable4(DrainageState.IJKN, 1)

                        Case 5
                            WORK1 = DrainageState.EstimateTable5(DrainageState.IJKN, 25)
                            RYO = DrainageState.EstimateTable5(DrainageState.IJKN, 1)
                    End Select


                    ' x_MIN is the index just before the first column whose CellUnitScale exceeds
                    ' WORK1. Example: scales 10, 20, 30 with WORK1 = 25 give x_MIN = 2. If no
                    ' column exceeds WORK1, x_MIN falls back to 1.
                    flg_min = False
                    For _columnIndex = 1 To 30
                        If (DrainageState.CellUnitScale(_columnIndex) > WORK1) Then
                            x_MIN = _columnIndex - 1
                            flg_min = True
                            Exit For
                        End If
                    Next

                    If (flg_min = False) Then
                        x_MIN = 1
                    End If

                    ' x_MAX is the first column from x_MIN upward whose scale exceeds RYO, or 30
                    ' if none does. Together with x_MIN, this brackets the estimate range by whole
                    ' grid columns.
                    flg_max = False
                    For _columnIndex = x_MIN To 30
                        If (DrainageState.CellUnitScale(_columnIndex) > RYO) Then
                            x_MAX = _columnIndex
                            flg_max = True
                            Exit For
                        End If
                    Next

                    If (flg_max = False) Then
                        x_MAX = 30
                    End If

                ' The case 2 curve walks all 35 rows instead, because its points come from the
                ' rows flagged in CSS.
                Case 2
                    x_MIN = 1
                    x_MAX = 35
            End Select

            ' _pageRow restarts at 0 for each curve. It counts CSS rows in case 2, and the connect
            ' test below checks it.
            _pageRow = 0
            _columnOffset = 0
            U1 = 0

            For _columnIndex = x_MIN To x_MAX

                Select Case _columnIndex2
                    Case 1
                        ' Straight line: GR2 is linear in the log offset of the column, using
                        ' SlopeValues and InterceptValues for IJKN.
                        U1 = 1
                        MGXP = MGX + GRAFHI * (DrainageState.CellOffsetX(_columnIndex) - DrainageState.CellOffsetX(1))

                        GR2 = DrainageState.SlopeValues(DrainageState.IJKN) * (DrainageState.CellOffsetX(_columnIndex) - DrainageState.CellOffsetX(1)) + DrainageState.InterceptValues(DrainageState.IJKN)

                        MGYP = CSng(Y2 - (GR2 - PXdmy) / 0.1 * GRAFYO * PYdmy)
                    Case 2
                        ' Only rows with CSS = 1 give a point, and the _pageRow-th ReducedVariates
                        ' entry is paired with that row. The value is BaseValues + Angles ×
                        ' variate, plotted at its log10 horizontally and at the row's CellOffsetY
                        ' height. A value that is not positive is skipped, because its logarithm
                        ' is undefined.
                        If DrainageState.CSS(_columnIndex) = 1 Then
                            _pageRow += 1
                            U1 = DrainageState.BaseValues(DrainageState.IJKN) + DrainageState.Angles(DrainageState.IJKN) * DrainageState.ReducedVariates(_pageRow)
                            If (DrainageState.BaseValues(DrainageState.IJKN) + DrainageState.Angles(DrainageState.IJKN) * DrainageState.ReducedVariates(_pageRow)) > 0 Then
                                MGXP = CSng(MGX + ((Math.Log(DrainageState.BaseValues(DrainageState.IJKN) + DrainageState.Angles(DrainageState.IJKN) * DrainageState.ReducedVariates(_pageRow)) * 0.434294481 - DrainageState.CellOffsetX(1)) * GRAFHI))
                                MGYP = MGY + GRAFYO * (DrainageState.CellOffsetY(_columnIndex) - DrainageState.CellOffsetY(1))
                            Else
                                ' Continue For also skips the update of X1Old/Y1old, so the next
                                ' drawn point joins the last drawn one.
                                Continue For
                            End If
                        Else
                            U1 = 0
                            Continue For
                        End If
                    Case 3
                        U1 = 1
                        MGXP = MGX + GRAFHI * (DrainageState.CellOffsetX(_columnIndex) - DrainageState.CellOffsetX(1))
                        If DrainageState.ErrorSpread3(DrainageState.IJKN) <> 0 Then
                            ' GR2 is the log offset standardised by MeanLogValues and
                            ' ErrorSpread3. If ErrorSpread3 is 0, GR2 keeps the value left from
                            ' the previous point.
                            GR2 = (DrainageState.CellOffsetX(_columnIndex) - DrainageState.CellOffsetX(1) - DrainageState.MeanLogValues(DrainageState.IJKN)) / DrainageState.ErrorSpread3(DrainageState.IJKN)
                        End If
                        MGYP = CSng(Y2 - (GR2 - PXdmy) / 0.1 * GRAFYO * PYdmy)
                    Case 4
                        ' At the curve ends, the exact estimate values (table columns 25 and 1)
                        ' replace the grid column, so the curve starts and stops at the estimates.
                        ' Every U1 in this case is shifted by BoundsTwo.
                        If (x_MIN <> 1) And (_columnIndex = x_MIN) Then
                            If DrainageState.EstimateTable4(DrainageState.IJKN, 25) > 0 Then MGXP = CSng(MGX + GRAFHI * (Math.Log(DrainageState.EstimateTable4(DrainageState.IJKN, 25)) * 0.434294481 - DrainageState.CellOffsetX(1)))
                            U1 = DrainageState.EstimateTable4(DrainageState.IJKN, 25) + DrainageState.BoundsTwo(DrainageState.IJKN)

                        ElseIf (x_MAX <> 1) And (_columnIndex = x_MAX) Then
                            If DrainageState.EstimateTable4(DrainageState.IJKN, 1) > 0 Then MGXP = CSng(MGX + GRAFHI * (Math.Log(DrainageState.EstimateTable4(DrainageState.IJKN, 1)) * 0.434294481 - DrainageState.CellOffsetX(1)))
                            U1 = DrainageState.EstimateTable4(DrainageState.IJKN, 1) + DrainageState.BoundsTwo(DrainageState.IJKN)

                        Else
                            MGXP = MGX + GRAFHI * (DrainageState.CellOffsetX(_columnIndex) - DrainageState.CellOffsetX(1))
                            U1 = DrainageState.CellUnitScale(_columnIndex) + DrainageState.BoundsTwo(DrainageState.IJKN)

                        End If

                        ' xdmy = (log10(U1) - MeanOfLogs) / ErrorSpread1. When the guard fails,
                        ' xdmy keeps its previous value.
                        If (DrainageState.ErrorSpread1(DrainageState.IJKN) <> 0) And (U1 > 0) Then
                            xdmy = CSng(((Math.Log(CDbl(U1))) * 0.434294481 - DrainageState.MeanOfLogs(DrainageState.IJKN)) / DrainageState.ErrorSpread1(DrainageState.IJKN))
                        End If

                        ' Rounds to 4 decimals. Example: 1.23456 becomes 1.2346.
                        xdmy = CSng(Int(xdmy * 10000 + 0.5) / 10000)
                        If xdmy < 0 Then
                            sign_x = -1
                        Else
                            sign_x = 1
                        End If

                        ' 1.128381618663432 is 2/√π. The term (1 - sign_x) / 2 adds 1 only when
                        ' xdmy is negative. Subtracting the result from 0.5 gives WORK2.
                        WORK2 = CSng(0.5 * (1 - 1.128381618663432# * DrainageState.RitSekiBun2(xdmy)) + 1 * (1 - sign_x) / 2#)
                        WORK2 = CSng(0.5 - WORK2)
                        ' Worked example for IPURAS = 1: WORK2 = 0.3 gives 80, so PRI = 100 / 20 -
                        ' 1 = 4. Then (1 - 1/4) × 100 = 75, and with sign_x = 1 it becomes (75 -
                        ' 50) / 100 = 0.25. Any other IPURAS value uses WORK2 directly.
                        If DrainageState.IPURAS = 1 Then
                            If (100 - (WORK2 * 100 + 50)) <> 0 Then
                                PRI = CSng(100 / (100 - (WORK2 * 100 + 50)) - 1)
                            End If
                            If PRI <> 0 Then
                                ydmy = CSng((((1 - 1 / PRI) * 100) - (50 * (sign_x + 1)) / 2#) / 100)
                            End If
                        Else
                            ydmy = WORK2
                        End If
                        ' GR2 comes from SolveRitU1, rounded to 4 decimals. Its sign is then
                        ' forced negative when xdmy or WORK2 is negative.
                        GR2 = CSng(Int(DrainageState.SolveRitU1(ydmy) * 10000 + 0.5) / 10000)
                        If (xdmy < 0) Or (WORK2 < 0) Then
                            GR2 = -1 * GR2
                        End If
                        MGYP = CSng(Y2 - (GR2 - PXdmy) / 0.1 * GRAFYO * PYdmy)


                        ' Under IPURAS = 1, PRI = 1 pins the point to the bottom edge. Under
                        ' IPURAS = 2, a negative ydmy pins it to the bottom edge at the x_MIN
                        ' column.
                        If DrainageState.IPURAS = 1 And PRI = 1 Then
                            MGYP = Y2

                        ElseIf DrainageState.IPURAS = 2 And ydmy < 0 Then
                            MGYP = Y2
                            MGXP = MGX + GRAFHI * (DrainageState.CellOffsetX(x_MIN) - DrainageState.CellOffsetX(1))
                        End If

                    Case 5
                        If (x_MIN <> 1) And (_columnIndex = x_MIN) Then
                            If DrainageState.EstimateTable5(DrainageState.IJKN, 25) > 0 Then MGXP = CSng(MGX + (Math.Log(DrainageState.EstimateTable5(DrainageState.IJKN, 25)) * 0.434294481 - DrainageState.CellOffsetX(1)) * GRAFHI)

                            If (DrainageState.SecondMeanOfLogs(DrainageState.IJKN) * (DrainageState.BoundsThree(DrainageState.IJKN) - DrainageState.EstimateTable5(DrainageState.IJKN, 25))) <> 0 Then
                                ' U1 = value / (SecondMeanOfLogs × (BoundsThree - value)).
                                ' Example: value 50, SecondMeanOfLogs 0.01 and BoundsThree 250
                                ' give 50 / 2 = 25. If the divisor is 0, U1 keeps its previous
                                ' value.
                                U1 = DrainageState.EstimateTable5(DrainageState.IJKN, 25) / (DrainageState.SecondMeanOfLogs(DrainageState.IJKN) * (DrainageState.BoundsThree(DrainageState.IJKN) - DrainageState.EstimateTable5(DrainageState.IJKN, 25)))
                            End If

                        ElseIf (x_MAX <> 1) And (_columnIndex = x_MAX) Then
                            If DrainageState.EstimateTable5(DrainageState.IJKN, 1) > 0 Then
                                MGXP = CSng(MGX + (Math.Log(DrainageState.EstimateTable5(DrainageState.IJKN, 1)) * 0.434294481 - DrainageState.CellOffsetX(1)) * GRAFHI)
                            End If

                            If (DrainageState.SecondMeanOfLogs(DrainageState.IJKN) * (DrainageState.BoundsThree(DrainageState.IJKN) - DrainageState.EstimateTable5(DrainageState.IJKN, 1))) <> 0 Then
                                U1 = DrainageState.EstimateTable5(DrainageState.IJKN, 1) / (DrainageState.SecondMeanOfLogs(DrainageState.IJKN) * (DrainageState.BoundsThree(DrainageState.IJKN) - DrainageState.EstimateTable5(DrainageState.IJKN, 1)))
                            End If

                        Else
                            MGXP = MGX + ((DrainageState.CellOffsetX(_columnIndex) - DrainageState.CellOffsetX(1)) * GRAFHI)
                            If DrainageState.SecondMeanOfLogs(DrainageState.IJKN) * (DrainageState.BoundsThree(DrainageState.IJKN) - DrainageState.CellUnitScale(_columnIndex)) <> 0 Then U1 = DrainageState.CellUnitScale(_columnIndex) / (DrainageState.SecondMeanOfLogs(DrainageState.IJKN) * (DrainageState.BoundsThree(DrainageState.IJKN) - DrainageState.CellUnitScale(_columnIndex)))
                        End If

                        ' Example: U1 = 25 gives log10 ≈ 1.398, which is then scaled by
                        ' ErrorSpread2. From here on, the steps match the case 4 conversion
                        ' exactly.
                        If U1 > 0 Then xdmy = CSng(DrainageState.ErrorSpread2(DrainageState.IJKN) * Math.Log(U1) * 0.434294481)

                        xdmy = CSng(Int(xdmy * 10000 + 0.5) / 10000)
                        If xdmy < 0 Then sign_x = -1 Else sign_x = 1

                        WORK2 = CSng(0.5 * (1 - 1.128381618663432# * DrainageState.RitSekiBun2(xdmy)) + 1 * (1 - sign_x) / 2#)
                        WORK2 = CSng(0.5 - WORK2)

                        If DrainageState.IPURAS = 1 Then
                            If (100 - (WORK2 * 100 + 50)) <> 0 Then
                                PRI = CSng(100 / (100 - (WORK2 * 100 + 50)) - 1)
                            End If
                            If PRI <> 0 Then
                                ydmy = CSng((((1 - 1 / PRI) * 100) - (50 * (sign_x + 1)) / 2#) / 100)
                            End If
                        Else
                            ydmy = WORK2
                        End If

                        GR2 = CSng(Int(DrainageState.SolveRitU1(ydmy) * 10000 + 0.5) / 10000)
                        If (xdmy < 0) Or (WORK2 < 0) Then
                            GR2 = -1 * GR2
                        End If

                        MGYP = CSng(Y2 - (GR2 - PXdmy) / 0.1 * GRAFYO * PYdmy)

                        If DrainageState.IPURAS = 1 And PRI = 1 Then
                            MGYP = Y2
                        ElseIf DrainageState.IPURAS = 2 And ydmy < 0 Then
                            MGYP = Y2
                            MGXP = MGX + GRAFHI * (DrainageState.CellOffsetX(x_MIN) - DrainageState.CellOffsetX(1))
                        End If

                End Select

                ' The first column of a curve, the first CSS row in case 2, and any point below
                ' the bottom edge (MGYP > Y2) are drawn as a zero-length line. Such a point is not
                ' joined to the previous one.
                If _columnIndex = x_MIN Or _pageRow = 1 Or MGYP > Y2 Then
                    ' X軸の位置（x_MIN）の描画なので表示されるから　または既にprintされている
                    PrintRenderer.PrnLine(MGXP, MGYP, MGXP, MGYP, DrainageState.PRITPP, 0, 0)
                Else
                    ' The legend anchor is written into the shared GX1/GY1: below the right part
                    ' of the grid when IyoshiTY = 1, otherwise beside its right edge.
                    If DrainageState.IyoshiTY = 1 Then
                        DrainageState.GX1 = X2 - 30
                        DrainageState.GY1 = Y2 + 15

                    Else
                        DrainageState.GX1 = X2 + 2
                        DrainageState.GY1 = Y2 - 57

                    End If

                    Select Case _columnIndex2
                        Case 1
                            ' Each distribution n uses ISTYLER(n) and ICOLR(n), for both its curve
                            ' and its legend sample.
                            PrintRenderer.PrnLine(X1Old, Y1old, MGXP, MGYP, DrainageState.PRITPP, DrainageState.ISTYLER(1), DrainageState.ICOLR(1))
                            If str_list.Where(Function(x) x = 1).Count() > 0 Then
                                If DrainageState.ITOMASHAZEN = 1 Then
                                    DrainageState.ttl = "ﾄｰﾏｽ"
                                Else
                                    DrainageState.ttl = "ﾍｲｽﾞﾝ"
                                End If
                                ' The legend entry is a 12 mm sample line, with its name 13 mm to
                                ' the right, centred vertically on the line.
                                PrintRenderer.PrnLine(DrainageState.GX1, DrainageState.GY1 + str_x, DrainageState.GX1 + 12, DrainageState.GY1 + str_x, DrainageState.PRITPP, DrainageState.ISTYLER(1), DrainageState.ICOLR(1))
                                PrintRenderer.PrnText(DrainageState.GX1 + 13, DrainageState.GY1 + str_x - mg.MeasureOnPage(DrainageState.ttl, New Font(PrintRenderer.NowPictureBox.Font.FontFamily, 4, GraphicsUnit.Millimeter)).Height / 2, 0, DrainageState.ttl, 0, 4, DrainageState.ICOLR(1))

                                str_x += str_haba
                            End If
                        Case 2
                            PrintRenderer.PrnLine(X1Old, Y1old, MGXP, MGYP, DrainageState.PRITPP, DrainageState.ISTYLER(2), DrainageState.ICOLR(2))
                            If str_list.Where(Function(x) x = 2).Count() > 0 Then

                                DrainageState.ttl = "ｶﾞﾝﾍﾞﾙ"
                                PrintRenderer.PrnLine(DrainageState.GX1, DrainageState.GY1 + str_x, DrainageState.GX1 + 12, DrainageState.GY1 + str_x, DrainageState.PRITPP, DrainageState.ISTYLER(2), DrainageState.ICOLR(2))
                                PrintRenderer.PrnText(DrainageState.GX1 + 13, DrainageState.GY1 + str_x - mg.MeasureOnPage(DrainageState.ttl, New Font(PrintRenderer.NowPictureBox.Font.FontFamily, 4, GraphicsUnit.Millimeter)).Height / 2, 0, DrainageState.ttl, 0, 4, DrainageState.ICOLR(2))

                                str_x += str_haba
                            End If

                        Case 3
                            PrintRenderer.PrnLine(X1Old, Y1old, MGXP, MGYP, DrainageState.PRITPP, DrainageState.ISTYLER(3), DrainageState.ICOLR(3))
                            If str_list.Where(Function(x) x = 3).Count() > 0 Then

                                DrainageState.ttl = "対数正規"
                                PrintRenderer.PrnLine(DrainageState.GX1, DrainageState.GY1 + str_x, DrainageState.GX1 + 12, DrainageState.GY1 + str_x, DrainageState.PRITPP, DrainageState.ISTYLER(3), DrainageState.ICOLR(3))
                                PrintRenderer.PrnText(DrainageState.GX1 + 13, DrainageState.GY1 + str_x - mg.MeasureOnPage(DrainageState.ttl, New Font(PrintRenderer.NowPictureBox.Font.FontFamily, 4, GraphicsUnit.Millimeter)).Height / 2, 0, DrainageState.ttl, 0, 4, DrainageState.ICOLR(3))

                                str_x += str_haba
                            End If

                        Case 4
                            PrintRenderer.PrnLine(X1Old, Y1old, MGXP, MGYP, DrainageState.PRITPP, DrainageState.ISTYLER(4), DrainageState.ICOLR(4))
                            If str_list.Where(Function(x) x = 4).Count() > 0 Then

                                DrainageState.ttl = "岩井(片側)"
                                PrintRenderer.PrnLine(DrainageState.GX1, DrainageState.GY1 + str_x, DrainageState.GX1 + 12, DrainageState.GY1 + str_x, DrainageState.PRITPP, DrainageState.ISTYLER(4), DrainageState.ICOLR(4))
                                PrintRenderer.PrnText(DrainageState.GX1 + 13, DrainageState.GY1 + str_x - mg.MeasureOnPage(DrainageState.ttl, New Font(PrintRenderer.NowPictureBox.Font.FontFamily, 4, GraphicsUnit.Millimeter)).Height / 2, 0, DrainageState.ttl, 0, 4, DrainageState.ICOLR(4))

                                str_x += str_haba
                            End If

                        Case 5
                            PrintRenderer.PrnLine(X1Old, Y1old, MGXP, MGYP, DrainageState.PRITPP, DrainageState.ISTYLER(5), DrainageState.ICOLR(5))
                            If str_list.Where(Function(x) x = 5).Count() > 0 Then

                                DrainageState.ttl = "岩井(両側)"
                                PrintRenderer.PrnLine(DrainageState.GX1, DrainageState.GY1 + str_x, DrainageState.GX1 + 12, DrainageState.GY1 + str_x, DrainageState.PRITPP, DrainageState.ISTYLER(5), DrainageState.ICOLR(5))
                                PrintRenderer.PrnText(DrainageState.GX1 + 13, DrainageState.GY1 + str_x - mg.MeasureOnPage(DrainageState.ttl, New Font(PrintRenderer.NowPictureBox.Font.FontFamily, 4, GraphicsUnit.Millimeter)).Height / 2, 0, DrainageState.ttl, 0, 4, DrainageState.ICOLR(5))

                                str_x += str_haba
                            End If
                    End Select

                    ' The number leaves str_list after its first connected segment, so later
                    ' segments add no further legend entries.
                    str_list.RemoveAll(Function(x) x = _columnIndex2)

                End If

                ' The previous point is updated even for unconnected points, so the next segment
                ' starts from here.
                X1Old = MGXP
                Y1old = MGYP

            Next

        Next

        ' 戻り期間の図上表示
        If DrainageState.CalcPhase = 1 Then
            WORK3 = 0
            U1 = DrainageState.EstimateTable1(DrainageState.IJKN, 25)
            For _columnIndex2 = 1 To 5
                Select Case _columnIndex2
                    Case 1
                        WORK3 = DrainageState.EstimateTable1(DrainageState.IJKN, 25)
                    Case 2
                        WORK3 = DrainageState.EstimateTable2(DrainageState.IJKN, 25)
                    Case 3
                        WORK3 = DrainageState.EstimateTable3(DrainageState.IJKN, 25)
                    Case 4
                        WORK3 = DrainageState.EstimateTable4(DrainageState.IJKN, 25)
                End Select
                If U1 > WORK3 Then
                    U1 = WORK3
                End If
            Next
        Else
            ' Otherwise, the threshold comes from the one table that was drawn.
            Select Case DrainageState.CalcPhase - 1
                Case 1
                    U1 = DrainageState.EstimateTable1(DrainageState.IJKN, 25)
                Case 2
                    U1 = DrainageState.EstimateTable2(DrainageState.IJKN, 25)
                Case 3
                    U1 = DrainageState.EstimateTable3(DrainageState.IJKN, 25)
                Case 4
                    U1 = DrainageState.EstimateTable4(DrainageState.IJKN, 25)
                Case 5
                    U1 = DrainageState.EstimateTable5(DrainageState.IJKN, 25)
            End Select
        End If

        ' Only observed values at or above U1 are marked. The horizontal position is the log10 of
        ' the value; a value that is not positive leaves WORK1 at its previous position.
        For _columnIndex2 = 1 To DrainageState.INENR
            If DrainageState.URYO(DrainageState.IJKN, _columnIndex2) >= U1 Then
                If (DrainageState.URYO(DrainageState.IJKN, _columnIndex2)) > 0 Then
                    WORK1 = CSng(MGX + ((Math.Log(DrainageState.URYO(DrainageState.IJKN, _columnIndex2)) * 0.434294481 - DrainageState.CellOffsetX(1)) * GRAFHI))
                End If

                If DrainageState.ITOMASHAZEN = 1 Then
                    ' The percentage comes from CValues or CoefficientsCd, chosen by ITOMASHAZEN.
                    ' Example: 0.2 gives 80.
                    RYO = (1 - DrainageState.CValues(_columnIndex2)) * 100
                Else
                    RYO = (1 - DrainageState.CoefficientsCd(_columnIndex2)) * 100

                End If
                ' IPURAS = 1 maps the percentage the same way as the curves: RYO = 80 gives PRI =
                ' 4 and ydmy = 75. Otherwise the percentage is used unchanged.
                If DrainageState.IPURAS = 1 Then
                    If (100 - RYO) <> 0 Then
                        PRI = 100 / (100 - RYO) - 1
                    End If
                    ydmy = (1 - 1 / PRI) * 100
                Else
                    ydmy = RYO
                End If


                ' CellFlags falls with index. This finds the pair bracketing ydmy and interpolates
                ' CellUnits linearly. For example, flags 50/40, units 0/0.25 and ydmy 45 give HOKAN
                ' = 0.125. If no pair brackets ydmy, no circle is drawn.
                For _columnIndex = 2 To 35
                    If ydmy <= DrainageState.CellFlags(_columnIndex - 1) And ydmy >= DrainageState.CellFlags(_columnIndex) Then
                        If (DrainageState.CellFlags(_columnIndex - 1) - DrainageState.CellFlags(_columnIndex)) <> 0 Then
                            HOKAN = ((DrainageState.CellUnits(_columnIndex) - DrainageState.CellUnits(_columnIndex - 1)) * (DrainageState.CellFlags(_columnIndex - 1) - ydmy) + DrainageState.CellUnits(_columnIndex - 1) * (DrainageState.CellFlags(_columnIndex - 1) - DrainageState.CellFlags(_columnIndex))) / (DrainageState.CellFlags(_columnIndex - 1) - DrainageState.CellFlags(_columnIndex))
                        End If

                        ' Here WORK3 only marks that a bracket was found; it is replaced by the
                        ' HOKAN position right after the loop.
                        WORK3 = CSng(Y2 - (GR2 - PXdmy) / 0.1 * GRAFYO * PYdmy)

                        Exit For
                    End If
                    ' The reset on each non-matching step means that only an exit through a match
                    ' leaves WORK3 nonzero.
                    WORK3 = 0
                Next

                ' HOKAN goes through the same mapping as GR2. Example: HOKAN = -2.99 places the
                ' mark 5 × GRAFYO mm above the bottom edge.
                If WORK3 <> 0 Then WORK3 = CSng(Y2 - (HOKAN - PXdmy) / 0.1 * GRAFYO * PYdmy)

                DrainageState.ID1R = 1.0#
                If (WORK3 <> 0) Then
                    ' Each observation is drawn as a 0.5 mm circle in the colour of distribution
                    ' 4.
                    PrintRenderer.PrnCircle(WORK1, WORK3, 0.5, 0, 0, DrainageState.PRITPP * 20, 0, DrainageState.ICOLR(4))
                End If
            End If
        Next

        ' Frees the measuring Graphics created at the start.
        mg.Dispose()

    End Sub

	''' <summary>
	''' Draws the "(T)" label, a fraction with RADMY above a bar, and a t-power term with a signed
	''' RBDMY. With IPICPRN = 1, it hands the three strings to DrawFraction at IX/IY. Otherwise it
	''' draws with g, placing each part at a twip offset from GX1/GY1 converted to pixels.
	''' </summary>
	Public Sub RitKIMIP2(ByVal Pict As PictureBox, ByVal IX As Single, ByVal IY As Single, ByVal g As System.Drawing.Graphics)
		Dim X As Integer = 0
		Dim Y As Integer = 0
		Dim penNew As New Pen(Color.Black)
		Dim pt1, pt2, pt3 As System.Drawing.Point

		Dim fnt As Font = New Font(Pict.Font.FontFamily, Pict.Font.Size)
		Dim FontScale As Double = 0.7 '縮尺率
		If DrainageState.IPICPRN = 1 Then
			' The sign is kept as "+" or "-" text in FileNameKey and the magnitude in RBDMY1, so
			' the term reads as "± value". Zero counts as "+".
			If Math.Sign(DrainageState.RBDMY) >= 0 Then
				DrainageState.FileNameKey = "+"
			Else
				DrainageState.FileNameKey = "-"
            End If
            DrainageState.RBDMY1 = Math.Abs(DrainageState.RBDMY)

            ' Example: RTTDMY 50 gives "(50)", which PadLeft(5) turns into " (50)".
            _formulaLabel = ("(" & PrintRenderer.format2(DrainageState.RTTDMY, "0") & ")").PadLeft(5)
            _valueLabel = PrintRenderer.format2(DrainageState.RADMY, "0.000")
            ' The exponent text is RNDMYS, and RBDMY1 is formatted with the KOUUBS pattern.
            _formulaTail = "t^^" & DrainageState.RNDMYS & " " & DrainageState.FileNameKey & PrintRenderer.format2(DrainageState.RBDMY1, DrainageState.KOUUBS)

            PrintRenderer.DrawFraction(Pict, IX, IY, _formulaLabel, _valueLabel, _formulaTail, DrainageState.Mojisize)

        Else
			'(91.9)年
			DrainageState.ID1R = 1100 '文字の大きさ(足の取れ入り)
			' ID1R here sets the right end of the fraction bar at GX1 + 1100 twips. The "(T)"
			' label sits 320 twips left of GX1 and 40 below GY1.
			X = CInt(DrainageState.GX1 - 320) : Y = CInt((DrainageState.GY1 + 40))
			pt1 = New System.Drawing.Point(CInt(TwipsToPixelsX(X)), CInt(TwipsToPixelsY(Y)))
			g.DrawString(("(" & PrintRenderer.format2(DrainageState.RTTDMY, "0") & ")").PadLeft(5), fnt, Brushes.Black, pt1)

			'RAD
			X = CInt(DrainageState.GX1 + 200) : Y = CInt(DrainageState.GY1 - 50 - 20)
			pt1 = New System.Drawing.Point(CInt(TwipsToPixelsX(X)), CInt(TwipsToPixelsY(Y)))
			g.DrawString(PrintRenderer.format2(DrainageState.RADMY, "0.000"), fnt, Brushes.Black, pt1)
			penNew.Dispose()
			' The default pen is disposed before being replaced with one of width LineWidths2(3).
			' The bar runs at GY1 + 95, from GX1 + 70 to GX1 + ID1R.
			penNew = New Pen(Color.Black, DrainageState.LineWidths2(3))
			pt2 = New System.Drawing.Point(CInt(TwipsToPixelsX(DrainageState.GX1 + 70)), CInt(TwipsToPixelsY(DrainageState.GY1 + 95)))
			pt3 = New System.Drawing.Point(CInt(TwipsToPixelsX(DrainageState.GX1 + DrainageState.ID1R)), CInt(TwipsToPixelsY(DrainageState.GY1 + 95)))
			g.DrawLine(penNew, pt2, pt3)

			'(1-1/TD)*100%
			If Math.Sign(DrainageState.RBDMY) >= 0 Then
				DrainageState.FileNameKey = "+"
			Else
				DrainageState.FileNameKey = "-"
			End If
			DrainageState.RBDMY1 = Math.Abs(DrainageState.RBDMY)
			' The term goes 160 twips right of GX1 and 110 below GY1, under the bar. All spaces
			' are removed from the string before xprint draws it, and this path formats RBDMY1
			' with "0.000" rather than KOUUBS.
			X = CInt(DrainageState.GX1 + 100 + 60) : Y = CInt(DrainageState.GY1 + 100 + 10)

            DrainageState.xprint(Pict, ("t%M" & DrainageState.RNDMYS & "%N" & DrainageState.FileNameKey & PrintRenderer.format2(DrainageState.RBDMY1, "0.000")).Replace(Space(1), String.Empty), g, _
CInt(TwipsToPixelsX(X)), CInt(TwipsToPixelsY(Y)), FontScale, fnt)
		End If
		' Disposes whichever pen is current, along with the font created at the start.
		penNew.Dispose() : fnt.Dispose()
	End Sub

End Module
End Namespace
