' Prints two parts of a drainage report into the shared DrainageState print area: a grid of outlet
' structure figures, and tables of water level against ponded area and volume. Each routine reads
' one of two data sets, chosen by ITOSHIDD (1 for the saved arrays, 2 for the MASU arrays), at
' CurrentRow and ColumnIndex2. The vertical cursor CurrentValue is shared with the rest of the
' report. Before a block would reach Igyosu, a routine starts a new page with PRPAGE and
' PrintNewPage and resets the cursor to 0, and afterwards it moves the cursor past what it drew.
' The table routines fill DrainageState.Naiyo, with headings in row 2 from pgjoken22pr11s2 and
' data from row 3, and pass it to DrawTable one block at a time.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Namespace Drainage
Partial Module ReportPrinter
	'********************************************************
	'*   　定数、構造体、関数、サブルーチン　設定　　       *
	'********************************************************

	'******************************************************亜
	Public Sub PGJoken21Sub6(ByVal Pict216 As System.Windows.Forms.Control, ByVal ITOSHIDD As Integer)
		' Holds the line height of each row of figures, filled by the first pass and read by the
		' second; the first slot used is 1.
		Dim Ichiretsu(7) As Integer
		Dim DANSU As Integer
		Dim Handan As Integer
		Dim Tatesu As Integer
		' Number of figures placed side by side in one row: 2 when IyoshiTY is 1, otherwise 3.
		Dim TATEMAX As Integer
		Dim GIJYUSU As Integer
		Dim IIY As Integer
		Dim IMASU As Integer
		Dim ic1, Ich1, Ich2 As Integer
		Select Case ITOSHIDD
			Case 1
				DANSU = DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2)
			Case 2
				DANSU = DrainageState.IORSUMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, 1)
		End Select
		If DrainageState.IyoshiTY = 1 Then
			TATEMAX = 2
		Else
			TATEMAX = 3
		End If
		Tatesu = 0
		IMASU = 0
		GIJYUSU = 0

		' First pass lays out the DANSU + 1 figures in rows of TATEMAX. For each row it records
		' the largest line height. Example: TATEMAX 3 with codes 0, 5, 2, 6, 11 gives Ichiretsu(1)
		' = max(8, 12, 10) = 12 and Ichiretsu(2) = max(6, 17) = 17.
		For ic1 = 1 To DANSU + 1
			Select Case ITOSHIDD
				Case 1
					If DrainageState.IUSUISINTO = 2 Then
						IMASU = DrainageState.IORDMNOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1)
					ElseIf ic1 = DANSU + 1 And DrainageState.IORDMNOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1) = 1 Then
						IMASU = 8
					Else
						IMASU = DrainageState.IORDMNOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1)
					End If
				Case 2
					IMASU = DrainageState.IORDMNMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1)
			End Select
			Tatesu = Tatesu + 1
			' Handan is the line height of each figure kind. A code outside 0 to 13 matches no
			' case and keeps the previous figure's Handan.
			Select Case IMASU
				Case 0 ' ＨＯ
					Handan = 8
				Case 1 ' IMASU = 2, 3, 1
					Handan = 8
				Case 2 ' 円形オリフィス
					Handan = 10
				Case 3 'HoSintoIttei
					Handan = 8
				Case 4 ' HoPonp
					Handan = 7
				Case 5 ' HoSintoTrench
					Handan = 12
				Case 6 'HoAnanashi
					Handan = 6
				Case 7 'HoSekiDaikei
					Handan = 8
				Case 8 'HoSekiKukei
					Handan = 8
				Case 9 'HoSintoIke
					Handan = 9
				Case 10 'HoSintoEnMasu
					Handan = 13
				Case 11 'HoSintoBoxMasu
					Handan = 17
				Case 12 'HoSintoBigBoxMasu
					Handan = 14
				Case 13 ' HoSRゲート
					Handan = 6
			End Select
			If GIJYUSU < Handan Then GIJYUSU = Handan
			' A row closes when it is full or at the last figure, so a short final row still gets
			' its own height entry.
			If Tatesu = TATEMAX Or ic1 = DANSU + 1 Then
				IIY = IIY + 1
				Ichiretsu(IIY) = GIJYUSU
				Tatesu = 0
				GIJYUSU = 0
			End If
		Next ic1

		DrainageState.Mojisize = 2
		Tatesu = 0
		IIY = 0
		' Second pass repeats the same code choice as the first, so the figures line up with the
		' heights recorded in Ichiretsu.
		For ic1 = 1 To DANSU + 1
			Select Case ITOSHIDD
				Case 1
					If DrainageState.IUSUISINTO = 2 Then
						IMASU = DrainageState.IORDMNOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1)
					ElseIf ic1 = DANSU + 1 And DrainageState.IORDMNOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1) = 1 Then
						IMASU = 8
					Else
						IMASU = DrainageState.IORDMNOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1)
					End If
				Case 2
					IMASU = DrainageState.IORDMNMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1)
			End Select
			Tatesu = Tatesu + 1
			' At the start of each row, it checks whether the whole row height fits before Igyosu
			' and starts a new page if not.
			If Tatesu = 1 Then
				DrainageState.Ikosu = Ichiretsu(IIY + 1)
				'コピーコード5901

				If ic1 = 1 And DrainageState.ITOSHI(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 2 Then
					DrainageState.Ikosu = DrainageState.Ikosu + 1
				End If

				If DrainageState.CurrentValue + DrainageState.Ikosu >= DrainageState.Igyosu Then
					Call PrintRenderer.PRPAGE(1)
					GeneralUtilities.PrintNewPage()
					DrainageState.CurrentValue = 0
				End If
				'コピーコード5901
				If ic1 = 1 And DrainageState.ITOSHI(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 2 Then
					DrainageState.CurrentValue = DrainageState.CurrentValue + 1
					Select Case ITOSHIDD
						Case 1
							DrainageState.ttl = VB.Space(3) + "(調節池)"
						Case 2
							DrainageState.ttl = VB.Space(3) + "(流入槽)"
					End Select
					Call PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + DrainageState.CurrentValue * 5, 0, DrainageState.ttl, 0, 4, 0)
				End If
			End If

			' Columns are 75 units apart starting 20 units in, so the third column of a row is at
			' PageX1 + 170. Each cursor line is 5 units down.
			DrainageState.GX1 = DrainageState.PageX1 + 20 + (Tatesu - 1) * 75 '取込み座標
			DrainageState.GY1 = DrainageState.PageY1 + DrainageState.CurrentValue * 5

			Select Case IMASU
				Case 0 ' ＨＯ
					Call HoOrifisFujishi(Pict216, 1, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1)
				Case 1

					'コピーコード5901'コピーコード5902
					If DrainageState.ITOSHI(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 2 Then
						If DrainageState.IORDMNMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1) = 2 And DrainageState.IENORIFIS = 2 Then
							Ich1 = 2
						Else
							Ich1 = 1
						End If
						If DrainageState.IORDMNOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1) = 2 And DrainageState.IENORIFIS = 2 Then
							Ich2 = 2
						Else
							Ich2 = 1
						End If
						Call HoOrifisToshiGata(Pict216, 2, 3 - ITOSHIDD, Ich1, Ich2, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1, 1)
					Else
						Call HoOrifisBox(Pict216, 1, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1)
					End If
				Case 2

					'コピーコード5901'コピーコード5902
					If DrainageState.ITOSHI(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 2 Then
						If DrainageState.IORDMNMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1) = 2 And DrainageState.IENORIFIS = 2 Then
							Ich1 = 2
						Else
							Ich1 = 1
						End If
						If DrainageState.IORDMNOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1) = 2 And DrainageState.IENORIFIS = 2 Then
							Ich2 = 2
						Else
							Ich2 = 1
						End If
						Call HoOrifisToshiGata(Pict216, 2, 3 - ITOSHIDD, Ich1, Ich2, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1, 1)
					Else
						Call HoOrifisEn(Pict216, 1, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1)
					End If
				Case 3
					Call HoSintoIttei(Pict216, 1, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1)
				Case 4

					If DrainageState.ITOSHI(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 2 Then
						' This figure takes the MASU code of the first position, not the current
						' one.
						Call HoPonpToshiGata(Pict216, DrainageState.IORDMNMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, 1, 1), 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1)
					Else
						Call HoPonp(Pict216, 1, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1)
					End If
				Case 5 'トレンチ
					' With two figures per row, a trench in the second column is moved 8 units
					' left.
					If TATEMAX = 2 And Tatesu = 2 Then DrainageState.GX1 = DrainageState.GX1 - 8
					HoSintoTrench(Pict216, 1, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1, 0)
				Case 6
					HoAnanashi(Pict216, 1, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1)
				Case 7
					HoSekiDaikei(Pict216, 1, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1)
				Case 8
					HoSekiKukei(Pict216, 1, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1)
				Case 9
					HoSintoIke(Pict216, 1, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1)
				Case 10
					HoSintoEnMasu(Pict216, 1, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1, 0)
				Case 11
					HoSintoBoxMasu(Pict216, 1, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1, 0)
				Case 12
					HoSintoBigBoxMasu(Pict216, 1, 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1, 0)
				Case 13
					' Passes the raw MASU and OLD codes at this position instead of the 1/2 flags
					' used for codes 1 and 2.
					Call HoOrifisToshiGata(Pict216, 2, 3, DrainageState.IORDMNMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1), DrainageState.IORDMNOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1), 1, DrainageState.GX1, DrainageState.GY1, DrainageState.Mojisize, ic1, 1)
			End Select

			' When a row closes, the cursor moves down by that row's recorded height so the next
			' row starts below the tallest figure.
			If Tatesu = TATEMAX Or ic1 = DANSU + 1 Then
				IIY = IIY + 1
				DrainageState.CurrentValue = DrainageState.CurrentValue + Ichiretsu(IIY)
				Tatesu = 0
			End If
		Next ic1
	End Sub

	'------------------------------------------------------ 亜
	Public Sub PGJoken22Sub1(ByVal Pict221 As System.Windows.Forms.Control, ByVal ITOSHIDD As Integer)
		' Number of water level entries to tabulate, taken from the saved count or the MASU count
		' by ITOSHIDD.
		Dim HVDANSU As Integer
		Dim HVY, HVS, HVV As Double
		Dim ITX As Integer
		Dim Max As Integer

		Max = 10

		Select Case ITOSHIDD
			Case 1
				HVDANSU = DrainageState.HvCountSaved(DrainageState.CurrentRow, DrainageState.ColumnIndex2)
			Case 2
				HVDANSU = DrainageState.IHVCSUMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, 1)
		End Select
		' Naiyo needs a row for the heading (row 2) and for each level from row 3 on. Without
		' Preserve, the ReDim clears its contents, so it must come before the heading is written.
		If UBound(DrainageState.Naiyo, 1) < HVDANSU + 2 Then ReDim DrainageState.Naiyo(1 + HVDANSU + 1, 20)

		Call PRZERO()
		_pageRow = 0
		DrainageState.IPTR = 0
		' Extra rows reserved for the table heading in the page-fit test below.
		_rowsUsed = 2
		ITX = 0

		Call pgjoken22pr11s2()

		DrainageState.Mojisize = 3.7F
		' Each level adds one data row. The data rows go to Naiyo row IPTR + 2, so the first level
		' goes to row 3.
		For ic1 As Integer = 1 To HVDANSU
			Select Case ITOSHIDD
				Case 1
					HVY = DrainageState.FlowHorizontalSaved(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1)
					HVS = DrainageState.FlowFrontSaved(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1)
					HVV = DrainageState.FlowVerticalSaved(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1)
				Case 2
					HVY = DrainageState.HFVHMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1)
					HVS = DrainageState.HFVFMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1)
					HVV = DrainageState.HFVVMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1)
			End Select
			'集計
			DrainageState.IPTR = DrainageState.IPTR + 1
			'改行
			'input
			If DrainageState.IHFV(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 Then
				DrainageState.Naiyo((1 + DrainageState.IPTR) + 1, 1) = PrintRenderer.format2(HVY, "###0.000")
				DrainageState.Naiyo((1 + DrainageState.IPTR) + 1, 2) = PrintRenderer.format2(HVS, "#,###,##0.00")
				DrainageState.Naiyo((1 + DrainageState.IPTR) + 1, 3) = PrintRenderer.format2(HVV, "#,###,###,##0.00")
				If DrainageState.IyoshiTY = 1 Then
					Max = 10
				Else
					Max = 10
				End If
			Else
				DrainageState.Naiyo((1 + DrainageState.IPTR) + 1, 1) = PrintRenderer.format2(HVY, "###0.000")
				DrainageState.Naiyo((1 + DrainageState.IPTR) + 1, 2) = PrintRenderer.format2(HVV, "#,###,###,##0.00")
				If DrainageState.IyoshiTY = 1 Then
					Max = 10
				Else
					Max = 10
				End If
			End If
			'output
			If ic1 = HVDANSU Or (DrainageState.CurrentValue + DrainageState.IPTR + _rowsUsed) >= DrainageState.Igyosu Then
				_rowsUsed = 2
				_pageRow = _pageRow + 1
				' On the second block, IyokoS is set to the number of blocks that fit across the
				' line width. Example: Iinelong 180 with a table 50 wide gives Int(180 / 60 + 0.1)
				' = 3. It never drops below 1.
				If _pageRow = 2 Then
					DrainageState.IyokoS = VB.Int(DrainageState.Iinelong / (DrainageState.Xfx2 - DrainageState.Xfx1 + 10.0F) + 0.1)
					If DrainageState.IyokoS = 0 Then DrainageState.IyokoS = 1
				End If
				DrainageState.Itate = 2
				' TATEP gives DrawTable the row split: one heading row followed by IPTR data rows.
				DrainageState.TATEP(1) = 1
				DrainageState.TATEP(2) = DrainageState.IPTR
				' When the blocks across would pass IyokoS, a new page starts and placement
				' returns to the first column.
				If _pageRow > DrainageState.IyokoS Then
					_pageRow = 1
					Call PrintRenderer.PRPAGE(1)
					GeneralUtilities.PrintNewPage()
					DrainageState.CurrentValue = 0
					ITX = 0
				End If

				' Each later block is shifted right by the table width plus 2. ITX keeps the
				' largest row count of the blocks on this page.
				_columnOffset = Max + (_pageRow - 1) * (DrainageState.Xfx2 - DrainageState.Xfx1 + 2.0F)
				If ITX < DrainageState.TATEP(1) + DrainageState.TATEP(2) Then ITX = DrainageState.TATEP(1) + DrainageState.TATEP(2)
				DrawTable(DrainageState.PageX1 + _columnOffset, 0, 0, DrainageState.Mojisize, 0, 1, False, Nothing)
				DrainageState.IPTR = 0
				' After the last block column of a page is filled, with levels still left, the
				' cursor goes back to 0.
				If ic1 < HVDANSU And _pageRow > 1 And (_pageRow Mod DrainageState.IyokoS) = 0 Then DrainageState.CurrentValue = 0
				' It clears the table and rewrites the heading so the next block starts from row 3
				' again.
				Call PRZERO()
				Call pgjoken22pr11s2()
			End If
		Next ic1
		' Moves the cursor below the tallest block plus two rows, each a quarter of Mojisize.
		' Example: ITX 9 with Mojisize 3.7 adds 11 × 3.7 / 4 = 10.175.
		DrainageState.CurrentValue = DrainageState.CurrentValue + (ITX + 2) * DrainageState.Mojisize / 4
	End Sub
	'------------------------------------------------------亜
	Public Sub PGJoken22Sub2(ByVal Pict222 As System.Windows.Forms.Control, ByVal ITOSHIDD As Integer)
		Dim ic1 As Integer
		Dim ITX As Integer
		_pageRow = 0
		ITX = 0 '思案
		DrainageState.Mojisize = 3.7F
		Call pgjoken22pr11s2()
		' Same block layout as PGJoken22Sub1 but always uses the MASU arrays. It also does not
		' reset IPTR or resize Naiyo, so counting continues from IPTR's value on entry.
		For ic1 = 1 To DrainageState.IHVCSUMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, 1)
			'集計
			DrainageState.IPTR = DrainageState.IPTR + 1
			'改行
			'input
			If DrainageState.IHFV(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 Then
				DrainageState.Naiyo(1 + DrainageState.IPTR + 1, 1) = PrintRenderer.format2(DrainageState.HFVHMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1), "###0.000")
				DrainageState.Naiyo(1 + DrainageState.IPTR + 1, 2) = PrintRenderer.format2(DrainageState.HFVFMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1), "#,###,##0.00")
				DrainageState.Naiyo(1 + DrainageState.IPTR + 1, 3) = PrintRenderer.format2(DrainageState.HFVVMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1), "#,###,###,##0.00")
			Else
				DrainageState.Naiyo(1 + DrainageState.IPTR + 1, 1) = PrintRenderer.format2(DrainageState.HFVHMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1), "###0.000")
				DrainageState.Naiyo(1 + DrainageState.IPTR + 1, 2) = PrintRenderer.format2(DrainageState.HFVVMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, ic1, 1), "#,###,###,##0.00")
			End If
			'output
			If ic1 = DrainageState.IHVCSUMASU(DrainageState.CurrentRow, DrainageState.ColumnIndex2, 1) Or (DrainageState.IPTR + DrainageState.CurrentValue + 3) >= DrainageState.Igyosu Then '最後か改行 if3
				_pageRow = _pageRow + 1
				If _pageRow = 2 Then
					DrainageState.IyokoS = VB.Int(DrainageState.Iinelong / (DrainageState.Xfx2 - DrainageState.Xfx1 + 5.0F) + 0.1)

					If DrainageState.IyokoS = 0 Then DrainageState.IyokoS = 1
				End If
				DrainageState.Itate = 2
				DrainageState.TATEP(1) = 1
				DrainageState.TATEP(2) = DrainageState.IPTR
				If _pageRow > DrainageState.IyokoS Then
					_pageRow = 1
					Call PrintRenderer.PRPAGE(1)
					GeneralUtilities.PrintNewPage()
					DrainageState.CurrentValue = 0
					ITX = 0
				End If
				_columnOffset = 10 + (_pageRow - 1) * (DrainageState.Xfx2 - DrainageState.Xfx1 + 5.0F)
				If ITX < DrainageState.TATEP(1) + DrainageState.TATEP(2) Then ITX = DrainageState.TATEP(1) + DrainageState.TATEP(2)
				DrawTable(DrainageState.PageX1 + _columnOffset, 0, 0, DrainageState.Mojisize, 0, 1, False, Nothing)
				DrainageState.IPTR = 0
				' It starts the cursor again at the top, and also resets ITX, so the final advance
				' covers only the blocks of the latest band.
				If ic1 < SelectedHeightIndex And _pageRow > 1 And (_pageRow Mod DrainageState.IyokoS) = 0 Then
					DrainageState.CurrentValue = 0
					ITX = 0
				End If
				Call PRZERO()
				Call pgjoken22pr11s2()
			End If
		Next ic1
		' The final advance uses ITX + 1 rows and is also scaled by POINTSET.
		DrainageState.CurrentValue = DrainageState.CurrentValue + (ITX + 1) * DrainageState.Mojisize / 4 * DrainageState.POINTSET
	End Sub
	'----------------------------------------------------------- 亜
	Public Sub pgjoken22pr11s2()
		' Writes the table headings into row 2 of Naiyo. There are three columns when IHFV is 1
		' and two otherwise, the same layout the data rows use.
		If DrainageState.IHFV(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 Then
			DrainageState.Naiyo(2, 1) = "水位h(m) "
			DrainageState.Naiyo(2, 2) = "湛水面積f(m2)"
			DrainageState.Naiyo(2, 3) = "  湛水容量v(m3)  "
		Else
			DrainageState.Naiyo(2, 1) = "水位h(m) "
			DrainageState.Naiyo(2, 2) = "  湛水容量v(m3)  "
		End If
	End Sub

End Module
End Namespace
