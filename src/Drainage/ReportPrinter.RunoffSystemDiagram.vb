' Draws two runoff diagrams for the printed report through PrnLine, PrnBox, PrnText and PrnTani,
' reading results from variables declared outside these procedures. DrawOutflowDiagram draws a
' fixed schematic: an infiltration catchment and a direct-runoff catchment drain through an
' infiltration facility and a pond, labelled with areas, coefficients, flows and volumes. FlowMap
' sizes and places a grid of catchment symbols from MIKEDAN, MikeRowCounts, MIKEBANGO2 and
' FlowAreaMatrix, which must be filled before it runs. Both procedures overwrite the shared ttl,
' ColumnIndex, RowIndex and CaseIndex, so callers must not expect those to survive either call.
Option Strict Off
Option Explicit On

Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' IYGEN is the top of the diagram. Fixed offsets such as +11 and +2.5 are added unscaled,
    ''' while drawing offsets are multiplied by mmPertwip.
    ''' </summary>
    Sub DrawOutflowDiagram(ByVal IYGEN As Single)
		Dim KARA1 As Long
		Dim KARA2 As Long

		'枠
		IXGEN = PageX1 + 15

		ttl = "流出系統図と計算結果"
		Call PrnText(IXGEN - 600 * mmPertwip, IYGEN, 0, ttl, 0, 4, 0)

		IYGEN = IYGEN + 11

		' Two triangles, one per catchment. Each has a top edge 2000 units wide and its apex 1200
		' units down at the midpoint, where the connector lines start.
		Call PrnLine(IXGEN, IYGEN, IXGEN + 2000 * mmPertwip, IYGEN, PRITPP * 2, 0, 0)
		Call PrnLine(IXGEN + 2000 * mmPertwip, IYGEN, IXGEN + 1000 * mmPertwip, IYGEN + 1200 * mmPertwip, PRITPP * 2, 0, 0)
		Call PrnLine(IXGEN + 1000 * mmPertwip, IYGEN + 1200 * mmPertwip, IXGEN, IYGEN, PRITPP * 2, 0, 0)

		Call PrnLine(IXGEN + 3000 * mmPertwip, IYGEN, IXGEN + 5000 * mmPertwip, IYGEN, PRITPP * 2, 0, 0)
		Call PrnLine(IXGEN + 5000 * mmPertwip, IYGEN, IXGEN + 4000 * mmPertwip, IYGEN + 1200 * mmPertwip, PRITPP * 2, 0, 0)
		Call PrnLine(IXGEN + 4000 * mmPertwip, IYGEN + 1200 * mmPertwip, IXGEN + 3000 * mmPertwip, IYGEN, PRITPP * 2, 0, 0)

		Call PrnBox(IXGEN + 700 * mmPertwip, IYGEN + 1700 * mmPertwip, IXGEN + 1300 * mmPertwip, IYGEN + 2000 * mmPertwip, PRITPP * 2, 0, 0)

		' With equal top and bottom y, this call gives only the pond's top edge at 3000. The next
		' three lines close it into a trapezoid whose bottom edge, at 3500, runs from 2200 to
		' 2800.
		Call PrnBox(IXGEN + 2000 * mmPertwip, IYGEN + 3000 * mmPertwip, IXGEN + 3000 * mmPertwip, IYGEN + 3000 * mmPertwip, PRITPP * 2, 0, 0)
		Call PrnLine(IXGEN + 3000 * mmPertwip, IYGEN + 3000 * mmPertwip, IXGEN + 2800 * mmPertwip, IYGEN + 3500 * mmPertwip, PRITPP * 2, 0, 0)
		Call PrnLine(IXGEN + 2800 * mmPertwip, IYGEN + 3500 * mmPertwip, IXGEN + 2200 * mmPertwip, IYGEN + 3500 * mmPertwip, PRITPP * 2, 0, 0)
		Call PrnLine(IXGEN + 2200 * mmPertwip, IYGEN + 3500 * mmPertwip, IXGEN + 2000 * mmPertwip, IYGEN + 3000 * mmPertwip, PRITPP * 2, 0, 0)

		' Connectors run from catchment 1's apex to the facility box and on to the collector at
		' 2500, and from catchment 2's apex straight to 2500. A single line at 2500 joins them,
		' then drops into the pond and out below it.
		Call PrnLine(IXGEN + 1000 * mmPertwip, IYGEN + 1200 * mmPertwip, IXGEN + 1000 * mmPertwip, IYGEN + 1700 * mmPertwip, PRITPP, 0, 0)
		Call PrnLine(IXGEN + 4000 * mmPertwip, IYGEN + 1200 * mmPertwip, IXGEN + 4000 * mmPertwip, IYGEN + 2500 * mmPertwip, PRITPP, 0, 0)
		Call PrnLine(IXGEN + 1000 * mmPertwip, IYGEN + 2000 * mmPertwip, IXGEN + 1000 * mmPertwip, IYGEN + 2500 * mmPertwip, PRITPP, 0, 0)

		Call PrnLine(IXGEN + 1000 * mmPertwip, IYGEN + 2500 * mmPertwip, IXGEN + 4000 * mmPertwip, IYGEN + 2500 * mmPertwip, PRITPP, 0, 0)
		Call PrnLine(IXGEN + 2500 * mmPertwip, IYGEN + 2500 * mmPertwip, IXGEN + 2500 * mmPertwip, IYGEN + 3000 * mmPertwip, PRITPP, 0, 0)
		Call PrnLine(IXGEN + 2500 * mmPertwip, IYGEN + 3500 * mmPertwip, IXGEN + 2500 * mmPertwip, IYGEN + 4000 * mmPertwip, PRITPP, 0, 0)

		' Of these four offsets, this method reads only ColumnIndex, which moves the
		' allowable-discharge label right by 400 units when IPICPRN is 1.
		If (IPICPRN = 1) Then
			ColumnIndex = 400 * mmPertwip
			RowIndex = 1500 * mmPertwip
			CaseIndex = 200 * mmPertwip
			IndexFour = 500 * mmPertwip
		Else
			ColumnIndex = 0
			RowIndex = 0
			CaseIndex = 0
			IndexFour = 0
		End If
		' Dividing the area by 10000 turns square metres into hectares, e.g. 25000 becomes
		' "2.5000".
		ttl = "浸透処理区域 A1=" + format2(SMENSEKI1 / 10000.0#, "##0.0000") + "ha､f1=" + format2(SFCAS1, "0.000")
		Call PrnText(IXGEN - 500 * mmPertwip, IYGEN - 500 * mmPertwip + 2.5, 0, ttl, 0, 3, 0)

		ttl = "直接流出域 A2=" + format2(SMENSEKI2 / 10000.0#, "##0.0000") + "ha､f2=" + format2(SFCAS2, "0.000")
		Call PrnText(IXGEN + 2700 * mmPertwip, IYGEN - 500 * mmPertwip + 2.5, 0, ttl, 0, 3, 0)

		ttl = "区域計 A=" + format2(SMENSEKI / 10000.0#, "##0.0000") + "ha､f=" + format2(SFCASM, "0.000")
		Call PrnText(IXGEN + 1400 * mmPertwip, IYGEN - 300 * mmPertwip + 2.5, 0, ttl, 0, 3, 0)

		ttl = "浸透施設"
		Call PrnText(IXGEN + 700 * mmPertwip, IYGEN + 1800 * mmPertwip + 2.5, 0, ttl, 0, 3, 0)

		ttl = "調整池"
		Call PrnText(IXGEN + 2200 * mmPertwip, IYGEN + 3200 * mmPertwip + 2.5, 0, ttl, 0, 3, 0)

		' KARA1 and KARA2 are 0 only when IPICPRN is 1 and ICOLOR is not 1. Otherwise flow labels
		' pass 13 and storage labels pass 9 as PrnTani's last argument.
		If (IPICPRN = 1 And ICOLOR = 1) Or Not (IPICPRN = 1) Then
			KARA1 = 13
			KARA2 = 9
		Else
			KARA1 = 0
			KARA2 = 0
		End If

		ttl = "▼流出量①" + format2(SMQO10, "###0.000") + "(m3/s)"
		Call PrnTani(IXGEN + 500 * mmPertwip, IYGEN + 1300 * mmPertwip + 2.5, 0, ttl, 0, 3, KARA1)

		ttl = "◆浸透量(Fc)" + format2(SMIR, "###0.000") + "(m3/s)"
		Call PrnTani(IXGEN + 1500 * mmPertwip, IYGEN + 1800 * mmPertwip + 2.5, 0, ttl, 0, 3, KARA2)

		' Values in parentheses are the no-infiltration case, per the footnote drawn last. Here
		' that case equals flow ①.
		ttl = "▼流出量②" + format2(SMQO1, "###0.000") + "(" + format2(SMQO10, "###0.000") + ")(m3/s)"
		Call PrnTani(IXGEN + 500 * mmPertwip, IYGEN + 2100 * mmPertwip + 2.5, 0, ttl, 0, 3, KARA1)
		' The no-infiltration storage for V1 is the total pond capacity, MaxVelocityMatrix(3, 1),
		' minus V2.
		ttl = "▽貯留量(V1)" + format2(SVMAX1, "#####0.000") + "(" +
		format2(MaxVelocityMatrix(3, 1) - SVMAX2, "#####0.000") + ")(m3)"
		Call PrnTani(IXGEN + 500 * mmPertwip, IYGEN + 2300 * mmPertwip + 2.5, 0, ttl, 0, 3, KARA2)

		ttl = "▼流出量③" + format2(SMQO2, "###0.000") + "(同)(m3/s)"
		Call PrnTani(IXGEN + 3500 * mmPertwip, IYGEN + 1300 * mmPertwip + 2.5, 0, ttl, 0, 3, KARA1)

		ttl = "▽貯留量(V2)" + format2(SVMAX2, "#####0.000") + "(同)(m3)"
		Call PrnTani(IXGEN + 3500 * mmPertwip, IYGEN + 1500 * mmPertwip + 2.5, 0, ttl, 0, 3, KARA2)

		' Without infiltration, the combined flow is the sum of flows ① and ③.
		ttl = "▼流出量④" + format2(SMQOM, "###0.000") + "(" + format2(SMQO10 + SMQO2, "###0.000") + ")(m3/s)"
		Call PrnTani(IXGEN + 2000 * mmPertwip, IYGEN + 2600 * mmPertwip + 2.5, 0, ttl, 0, 3, KARA1)

		ttl = "▼許容放流量⑤" + format2(QcValue, "###0.000") + "(m3/s)"
		Call PrnTani(IXGEN + 1400 * mmPertwip + ColumnIndex, IYGEN + 4100 * mmPertwip + 2.5, 0, ttl, 0, 3, KARA1)

		' Unless IndexSeven is 1, the pond label is replaced by a note that no pond is needed.
		If (IndexSeven = 1) Then
			ttl = "▽調整池容量(V)" + format2(SVMAX, "#####0.000") + "(" + format2(MaxVelocityMatrix(3, 1), "#####0.000") + ")(m3)"
		Else
			ttl = "調整池は必要なし"
		End If
		Call PrnTani(IXGEN + 3100 * mmPertwip, IYGEN + 3250 * mmPertwip + 2.5, 0, ttl, 0, 3, KARA2)

		ttl = "( )は、浸透施設なしの場合"
		Call PrnTani(IXGEN + 4000 * mmPertwip, IYGEN + 4200 * mmPertwip + 2.5, 0, ttl, 0, 3, 0)

	End Sub
	''' <summary>
	''' Ileft and Iright bound the column numbers shown, so MIKEBANGO2 entries are shifted by Ileft
	''' to index XAxis and XGrid1.
	''' </summary>
	Sub FlowMap(ByVal Pict As System.Windows.Forms.PictureBox, ByVal Ileft As Integer, ByVal Iright As Integer)
		Dim KKX As Single
		Dim KKY As Single

		' The heading is drawn only when ICOMP is not 1. When HydroJudgeCode is 1, the subtitle
		' also explains the braces notation.
		If ICOMP <> 1 Then
			'見出し
			ttl = "流出抑制評価"
			Call PrnText(PageX1, PageY1, 0, ttl, 0, 7, 0)
			ttl = "(数値:流量(m3/s)､(数値):各池最大の放流量"
			If HydroJudgeCode = 1 Then
				ttl = ttl & "､{数値}:施設無流量"
			End If
			Call PrnTani(PageX1 + 42, PageY1, 0, ttl, 0, 4, 0)
		End If

		' The grid has two more columns than the Ileft..Iright range.
		YOKOSU = Iright - Ileft + 2
		'長さ
		ColumnIndex = 16
		RowIndex = 20
		' Shrinks the symbol until the grid fits. Each pass cuts the triangle side (RowIndex) by 1
		' and the stem length (CaseIndex, half of ColumnIndex) together. At most 16 passes run,
		' from RowIndex 20 down to 5.
		Do
			ColumnIndex = ColumnIndex - 1
			CaseIndex = ColumnIndex / 2
			LHABA = RowIndex + CaseIndex
			' Row height is the triangle's height (side times 1.732 / 2), plus stem allowance,
			' plus 0.9 times the side. For example, RowIndex 19 and CaseIndex 7 give LHABA = 26
			' and LTAKASA = 16.454 + 56 + 17.1 = 89.554.
			LTAKASA = CSng(RowIndex * 1.732 / 2.0# + CaseIndex * 8 + RowIndex * 0.9)

			If (LHABA <> 0) Then
				' YOKOSU2 is the number of columns that fit across Iinelong. For example, 260 / 26
				' gives 10.
				YOKOSU2 = Int(Iinelong / LHABA)
			End If

			' A size is accepted only if every column fits across and Igyosu * 5 divided by the
			' row height allows at least MIKEDAN rows. LLA, LLB and LLC are set only here; if no
			' size fits, they keep their earlier values.
			If (YOKOSU2 >= YOKOSU And Igyosu * 5 / LTAKASA >= MIKEDAN) Then
				LLA = RowIndex
				LLB = CSng(RowIndex * 0.9)
				LLC = CaseIndex
				ZZZ = CaseIndex
				Exit Do
			End If
			RowIndex = RowIndex - 1

		Loop Until RowIndex < 5

		' Spare columns centre the grid. For example, YOKOSU2 = 10 and YOKOSU = 6 shift the grid
		' by Int(2 + 0.5) = 2 columns, so XAxis(0) = 25 + 2 * LHABA.
		If (YOKOSU2 - YOKOSU > 0) Then
			ColumnIndex = Int((YOKOSU2 - YOKOSU) / 2 + 0.5)
			RowIndex = -1
			For i As Single = 0 To YOKOSU - 1
				RowIndex = RowIndex + 1
				' A single row of two columns uses a left margin of 20 instead of 25.
				If (MIKEDAN = 1 And YOKOSU = 2) Then
					XAxis(RowIndex) = 20 + LHABA * (i + ColumnIndex)
				Else
					XAxis(RowIndex) = 25 + LHABA * (i + ColumnIndex)
				End If
			Next
		Else
			For i As Single = 0 To YOKOSU - 1
				If (MIKEDAN = 1 And YOKOSU = 2) Then
					XAxis(i) = 20 + LHABA * i
				Else
					XAxis(i) = 25 + LHABA * i
				End If
			Next
		End If

		' The top margin is 45 when IPICPRN is 1 and 35 otherwise. Rows then step down by LTAKASA.
		If IPICPRN = 1 Then
			_columnIndex = 45
		Else
			_columnIndex = 35
		End If

		For j As Single = 1 To MIKEDAN
			YAxis(j) = _columnIndex + LTAKASA * (j - 1)
		Next
		' Builds a table of anchor points per column (XGrid1) and per row (YGrid1). The X values
		' are rewritten identically for each row.
		For RowIndex = 1 To MIKEDAN
			For ColumnIndex = 0 To YOKOSU - 1
				XGrid1(1, ColumnIndex) = XAxis(ColumnIndex)
				YGrid1(1, RowIndex) = YAxis(RowIndex)

				XGrid1(2, ColumnIndex) = XAxis(ColumnIndex) + LLA
				YGrid1(2, RowIndex) = YAxis(RowIndex)

				XGrid1(3, ColumnIndex) = XAxis(ColumnIndex) + LLA / 2
				' Point 3 is the apex of an equilateral triangle with side LLA on points 1 and 2.
				' Point 4 ends the stem, LLC further on.
				YGrid1(3, RowIndex) = YAxis(RowIndex) + LLA * Math.Sqrt(3) / 2.0#

				XGrid1(4, ColumnIndex) = XGrid1(3, ColumnIndex)
				YGrid1(4, RowIndex) = YGrid1(3, RowIndex) + LLC

				' Points 5 and 6 are opposite corners of the infiltration box, LLB wide and LLB/2
				' high. Points 9 to 12 form the storage trapezoid, whose bottom is 2·LLB/3 wide.
				XGrid1(5, ColumnIndex) = XGrid1(3, ColumnIndex) - LLB / 2
				YGrid1(5, RowIndex) = YGrid1(4, RowIndex)

				XGrid1(6, ColumnIndex) = XGrid1(3, ColumnIndex) + LLB / 2
				YGrid1(6, RowIndex) = YGrid1(5, RowIndex) + LLB / 2

				XGrid1(7, ColumnIndex) = XGrid1(3, ColumnIndex)
				YGrid1(7, RowIndex) = YGrid1(6, RowIndex)

				XGrid1(8, ColumnIndex) = XGrid1(7, ColumnIndex)
				YGrid1(8, RowIndex) = YGrid1(7, RowIndex) + LLC

				XGrid1(9, ColumnIndex) = XGrid1(8, ColumnIndex) - LLB / 2
				YGrid1(9, RowIndex) = YGrid1(8, RowIndex)

				XGrid1(10, ColumnIndex) = XGrid1(9, ColumnIndex) + LLB
				YGrid1(10, RowIndex) = YGrid1(9, RowIndex)

				XGrid1(11, ColumnIndex) = XGrid1(8, ColumnIndex) - LLB / 3
				YGrid1(11, RowIndex) = YGrid1(10, RowIndex) + LLB / 2

				XGrid1(12, ColumnIndex) = XGrid1(8, ColumnIndex) + LLB / 3
				YGrid1(12, RowIndex) = YGrid1(10, RowIndex) + LLB / 2

				XGrid1(13, ColumnIndex) = XGrid1(8, ColumnIndex)
				YGrid1(13, RowIndex) = YGrid1(10, RowIndex) + LLB / 2

				XGrid1(14, ColumnIndex) = XGrid1(8, ColumnIndex)
				YGrid1(14, RowIndex) = YGrid1(10, RowIndex) + LLB / 2 + LLC

				XGrid1(15, ColumnIndex) = XGrid1(9, ColumnIndex)
				YGrid1(15, RowIndex) = YGrid1(9, RowIndex) + LLB / 2

				XGrid1(16, ColumnIndex) = XGrid1(10, ColumnIndex)
				YGrid1(16, RowIndex) = YGrid1(10, RowIndex) + LLB / 2

				' Point 17 is the midpoint of the triangle's top edge. Points 18 and 21 lie LLC *
				' 1.5 and 3 * LLC beyond point 14.
				XGrid1(17, ColumnIndex) = XAxis(ColumnIndex) + LLA / 2
				YGrid1(17, RowIndex) = YAxis(RowIndex)
				' 調整池
				XGrid1(18, ColumnIndex) = XGrid1(14, ColumnIndex)
				YGrid1(18, RowIndex) = YGrid1(14, RowIndex) + LLC * 1.5
				' 浸透
				XGrid1(19, ColumnIndex) = XGrid1(9, ColumnIndex)
				YGrid1(19, RowIndex) = YGrid1(8, RowIndex) + LLB / 4
				XGrid1(20, ColumnIndex) = XGrid1(9, ColumnIndex)
				YGrid1(20, RowIndex) = YGrid1(5, RowIndex) + LLB / 4
				' 側溝
				XGrid1(21, ColumnIndex) = XGrid1(18, ColumnIndex)
				YGrid1(21, RowIndex) = YGrid1(18, RowIndex) + LLC * 1.5
			Next
		Next

		' Column 0 of each row, except the last row, is an extra catchment one slot left of the
		' first listed entry, because its index omits the +1.
		For RowIndex = 1 To MIKEDAN
			For ColumnIndex = 0 To MikeRowCounts(RowIndex)

				If Not (RowIndex = MIKEDAN And ColumnIndex = 0) Then

					If (ColumnIndex = 0) Then
						CaseIndex = MIKEBANGO2(RowIndex, 1) - Ileft
						Call PrnLine(XGrid1(1, CaseIndex), YGrid1(1, RowIndex), XGrid1(2, CaseIndex), YGrid1(2, RowIndex), PRITPP, 0, 0)
						Call PrnLine(XGrid1(1, CaseIndex), YGrid1(1, RowIndex), XGrid1(3, CaseIndex), YGrid1(3, RowIndex), PRITPP, 0, 0)
						Call PrnLine(XGrid1(2, CaseIndex), YGrid1(2, RowIndex), XGrid1(3, CaseIndex), YGrid1(3, RowIndex), PRITPP, 0, 0)
					Else
						CaseIndex = MIKEBANGO2(RowIndex, ColumnIndex) - Ileft + 1
						' Below the first row, entry 5 draws only a vertical line into the apex
						' instead of a triangle.
						If (RowIndex > 1 And MIKEBANGO2(RowIndex, ColumnIndex) = 5) Then
							Call PrnLine(XGrid1(17, CaseIndex), YGrid1(17, RowIndex), XGrid1(3, CaseIndex), YGrid1(3, RowIndex), PRITPP, 0, 0)
						Else
							Call PrnLine(XGrid1(1, CaseIndex), YGrid1(1, RowIndex), XGrid1(2, CaseIndex), YGrid1(2, RowIndex), PRITPP, 0, 0)
							Call PrnLine(XGrid1(1, CaseIndex), YGrid1(1, RowIndex), XGrid1(3, CaseIndex), YGrid1(3, RowIndex), PRITPP, 0, 0)
							Call PrnLine(XGrid1(2, CaseIndex), YGrid1(2, RowIndex), XGrid1(3, CaseIndex), YGrid1(3, RowIndex), PRITPP, 0, 0)
						End If
					End If
					Call PrnLine(XGrid1(3, CaseIndex), YGrid1(3, RowIndex), XGrid1(4, CaseIndex), YGrid1(4, RowIndex), PRITPP, 0, 0)
					If ColumnIndex = 0 Then
						Call PrnLine(XGrid1(4, CaseIndex), YGrid1(4, RowIndex), XGrid1(13, CaseIndex), YGrid1(13, RowIndex), PRITPP, 0, 0)
					Else
						' A FlowAreaMatrix code of 5 draws a plain stem, 3 a box then a trapezoid,
						' 2 a trapezoid only, and 1 a box only. Any other code draws nothing below
						' the stem. KKX and KKY remember the bottom of the last symbol drawn.
						Select Case FlowAreaMatrix(RowIndex, ColumnIndex)
							Case = 5
								Call PrnLine(XGrid1(4, CaseIndex), YGrid1(4, RowIndex), XGrid1(13, CaseIndex), YGrid1(13, RowIndex), PRITPP, 0, 0)
								KKX = XGrid1(13, CaseIndex)
								KKY = YGrid1(13, RowIndex)
							Case = 3
								Call PrnBox(XGrid1(5, CaseIndex), YGrid1(5, RowIndex), XGrid1(6, CaseIndex), YGrid1(6, RowIndex), PRITPP, 0, 0)
								Call PrnLine(XGrid1(7, CaseIndex), YGrid1(7, RowIndex), XGrid1(8, CaseIndex), YGrid1(8, RowIndex), PRITPP, 0, 0)

								Call PrnLine(XGrid1(9, CaseIndex), YGrid1(9, RowIndex), XGrid1(10, CaseIndex), YGrid1(10, RowIndex), PRITPP, 0, 0)
								Call PrnLine(XGrid1(9, CaseIndex), YGrid1(9, RowIndex), XGrid1(11, CaseIndex), YGrid1(11, RowIndex), PRITPP, 0, 0)
								Call PrnLine(XGrid1(10, CaseIndex), YGrid1(10, RowIndex), XGrid1(12, CaseIndex), YGrid1(12, RowIndex), PRITPP, 0, 0)
								Call PrnLine(XGrid1(11, CaseIndex), YGrid1(11, RowIndex), XGrid1(12, CaseIndex), YGrid1(12, RowIndex), PRITPP, 0, 0)
								KKX = XGrid1(13, CaseIndex)
								KKY = YGrid1(11, RowIndex)
							Case = 2
								Call PrnLine(XGrid1(4, CaseIndex), YGrid1(4, RowIndex), XGrid1(8, CaseIndex), YGrid1(8, RowIndex), PRITPP, 0, 0)
								Call PrnLine(XGrid1(9, CaseIndex), YGrid1(9, RowIndex), XGrid1(10, CaseIndex), YGrid1(10, RowIndex), PRITPP, 0, 0)
								Call PrnLine(XGrid1(9, CaseIndex), YGrid1(9, RowIndex), XGrid1(11, CaseIndex), YGrid1(11, RowIndex), PRITPP, 0, 0)
								Call PrnLine(XGrid1(10, CaseIndex), YGrid1(10, RowIndex), XGrid1(12, CaseIndex), YGrid1(12, RowIndex), PRITPP, 0, 0)
								Call PrnLine(XGrid1(11, CaseIndex), YGrid1(11, RowIndex), XGrid1(12, CaseIndex), YGrid1(12, RowIndex), PRITPP, 0, 0)
								KKX = XGrid1(13, CaseIndex)
								KKY = YGrid1(11, RowIndex)
							Case = 1
								Call PrnLine(XGrid1(4, CaseIndex), YGrid1(4, RowIndex), XGrid1(8, CaseIndex), YGrid1(8, RowIndex), PRITPP, 0, 0)
								Call PrnBox(XGrid1(9, CaseIndex), YGrid1(9, RowIndex), XGrid1(16, CaseIndex), YGrid1(16, RowIndex), PRITPP, 0, 0)

								KKX = XGrid1(13, CaseIndex)
								KKY = YGrid1(16, RowIndex)
						End Select
					End If
					' Only rows above the last get the drop from point 13 to the collector level
					' at point 14.
					If RowIndex < MIKEDAN Then
						Call PrnLine(XGrid1(13, CaseIndex), YGrid1(13, RowIndex), XGrid1(14, CaseIndex), YGrid1(14, RowIndex), PRITPP, 0, 0)
					End If
					If ColumnIndex = 0 Then
						Call PrnLine(XGrid1(14, CaseIndex), YGrid1(14, RowIndex), XGrid1(18, CaseIndex), YGrid1(18, RowIndex), PRITPP, 0, 0)
					End If
				End If
			Next
		Next
		' A short tail is drawn below the last symbol drawn; the legend is placed relative to that
		' point.
		Call PrnLine(KKX, KKY, KKX, KKY + 2, PRITPP, 0, 0)

		For RowIndex = 1 To MIKEDAN
			' The collector runs along point 14's level from the first to the last listed column
			' of the row.
			ColumnIndex = MIKEBANGO2(RowIndex, 1) - Ileft + 1
			CaseIndex = MIKEBANGO2(RowIndex, MikeRowCounts(RowIndex)) - Ileft + 1
			Call PrnLine(XGrid1(14, ColumnIndex), YGrid1(14, RowIndex), XGrid1(14, CaseIndex), YGrid1(14, RowIndex), PRITPP, 0, 0)
			' The column holding entry 5 is the outlet. Each non-final row drains from it down to
			' the next row's top, and a line at point 18 links the column-0 slot to it.
			Dim outletIndex As Integer = 5 - Ileft + 1
			If (RowIndex < MIKEDAN) Then
				Call PrnLine(XGrid1(14, outletIndex), YGrid1(14, RowIndex), XGrid1(14, outletIndex), YGrid1(1, RowIndex + 1), PRITPP, 0, 0)
				Call PrnLine(XGrid1(18, MIKEBANGO2(RowIndex, 1) - Ileft), YGrid1(18, RowIndex), XGrid1(18, outletIndex), YGrid1(18, RowIndex), PRITPP, 0, 0)
			End If

		Next


		' The legend starts 90 units left of the tail, but never left of PageX1.
		If (ICOMP <> 1) Then
			KKX = KKX - 90
			If (KKX < PageX1) Then
				KKX = PageX1
			End If
			Call PrnText(KKX, KKY, 0, "凡例", 0, 4, 0)
			KKX = KKX + 10
			KKY = KKY - 4

			' Legend symbols match the map: a triangle for a catchment, a box for an infiltration
			' facility, and a trapezoid for a storage facility.
			Call PrnLine(KKX, KKY, KKX + 5, KKY, PRITPP, 0, 0)
			Call PrnLine(KKX + 5, KKY, KKX + 2.5, KKY + 5, PRITPP, 0, 0)
			Call PrnLine(KKX + 2.5, KKY + 5, KKX, KKY, PRITPP, 0, 0)
			Call PrnText(KKX + 5.1, KKY + 4, 0, "流域", 0, 3.5, 0)
			KKX = KKX + 13
			Call PrnBox(KKX, KKY, KKX + 7, KKY + 5, PRITPP, 0, 0)
			Call PrnText(KKX + 7.5, KKY + 4, 0, "浸透施設", 0, 3.5, 0)
			KKX = KKX + 23
			Call PrnLine(KKX, KKY, KKX + 7, KKY, PRITPP, 0, 0)
			Call PrnLine(KKX + 7, KKY, KKX + 5, KKY + 5, PRITPP, 0, 0)
			Call PrnLine(KKX, KKY, KKX + 2, KKY + 5, PRITPP, 0, 0)
			Call PrnLine(KKX + 5, KKY + 5, KKX + 2, KKY + 5, PRITPP, 0, 0)
			Call PrnText(KKX + 7, KKY + 4, 0, "貯留施設", 0, 3.5, 0)
		End If

	End Sub

End Module
End Namespace
