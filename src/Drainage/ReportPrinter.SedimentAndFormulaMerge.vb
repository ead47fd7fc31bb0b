' Prints two report sections onto the shared page layout: the planned sediment volume worked out
' from construction-area land use, and the merging of two rainfall intensity formulas into one
' fitted formula. Both printers track the vertical position in the module-level row counter
' CurrentValue, turning it into a y coordinate as PageY1 + CurrentValue * 5. Before each block
' they compare CurrentValue plus the block's row need (Ikosu) against Igyosu to decide on a page
' break. Tables are built by clearing the shared cell grid Naiyo with PRZERO, filling header and
' data cells, setting the row-band heights in Itate and TATEP, and then calling DrawTable. Long
' intensity tables are split into column blocks laid side by side before a new page starts.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Namespace Drainage
Partial Module ReportPrinter

	''' <summary>
	''' Writes the sediment report in three parts: the yearly formulas, the conditions table per
	''' land-use item and year, and one result table per item plus a totals table. The area,
	''' sediment and total arrays it reads must already be filled.
	''' </summary>
	Public Sub PtaisaKprint(ByVal Pict As System.Windows.Forms.Control)
		DirD2(PNA)
		' Start at the top row; one row is 5 units of y.
		CurrentValue = 0
		ttl = "計画堆砂量の計算(工事工区面積により算出する場合)"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 5, 0)
		ttl = "ファイル名 " & Extension
		If IyoshiTY = 1 Then
			PrnText(PageX1 + 120, PageY1 + CurrentValue * 5, 40, ttl, 0, 4, 0)
		Else
			PrnText(PageX1 + 120, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		End If
		CurrentValue = CurrentValue + 3
		ttl = Space(1) & "１．年間堆砂量の計算方法"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		CurrentValue = CurrentValue + 2
		ttl = Space(2) & "(1)１年目(k=1)"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		CurrentValue = CurrentValue + 2
		ttl = Space(6) & "V(k)=Vt" & ChrW(215) & "A(k)"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		CurrentValue = CurrentValue + 2
		ttl = Space(2) & "(2)２年目以降(k=2～)"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		CurrentValue = CurrentValue + 2
		' The Σ limits are printed in the small font at PageX1 + 63: k-1 a row above the formula,
		' and i=1 below it, pulled up 3 units so it sits just under the Σ.
		ttl = "k-1"
		PrnText(PageX1 + 63, PageY1 + CurrentValue * 5, 0, ttl, 0, 2, 0)
		CurrentValue = CurrentValue + 1
		_formulaLabel = Space(6) & "開発期間" & ChrW(12288) & "V(k)＝Vt×{A(k)+Σ[("
		_valueLabel = "1"
		_formulaTail = "2"
		' Draws the first half of the development-period formula with 1 and 2 stacked as the
		' fraction in (1/2)^i; the rest and the post-development formula continue on the same row.
		DrawFraction(Pict, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
		ttl = ")^^i ×A(k-i)]}" & Space(5) & "開発後" & ChrW(12288) & "V(k)＝Vt×A(k)"
		PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		CurrentValue = CurrentValue + 1
		ttl = "i=1"
		PrnText(PageX1 + 63, PageY1 + CurrentValue * 5 - 3, 0, ttl, 0, 2, 0)
		'-- -- -
		Ikosu = 6
		' Page-break rule used throughout: if Ikosu more rows do not fit under Igyosu, close the
		' page and restart at -2, so the usual +2 step lands on row 0.
		If CurrentValue + Ikosu > Igyosu Then
			PRPAGE(1)
			PrintNewPage()
			CurrentValue = -2
		End If
		CurrentValue = CurrentValue + 2
		ttl = Space(1) & "２．計算条件"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		CurrentValue = CurrentValue + 2
		ttl = Space(2) & "設計堆積年数   N=" & format2(PINEN, "#0") & "(年)"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		CurrentValue = CurrentValue + 1
		ttl = Space(2) & "開発年数" & ChrW(12288) & ChrW(12288) & ChrW(12288) & "NK=" & format2(PINENK, "#0") & "(年)"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		'-- -- -
		Ikosu = 5 + PINEN
		If CurrentValue + Ikosu > Igyosu Then
			PRPAGE(1)
			PrintNewPage()
			CurrentValue = -2
		End If
		Call PRZERO()
		Naiyo(2, 1) = "    土地利用      "
		Naiyo(2, 2) = "   年数    "
		For J = 1 To PIKOMOKU + 1
			If J < PIKOMOKU + 1 Then
				RowIndex = 0
				ColumnIndex = 1
				' Leaves RowIndex at the largest start from 1 to 10 that still finds a full-width
				' space. When the last such space lies within the first 10 characters, the label
				' keeps only the text after it; with no full-width space RowIndex stays 0 and the
				' whole name is used.
				Do 
					If VB.InStr(ColumnIndex, ParameterItems(J), ChrW(12288)) <> 0 Then
						RowIndex = ColumnIndex
					End If
					ColumnIndex = ColumnIndex + 1
				Loop While ColumnIndex <= 10
                
				_columnIndex = 0
				_columnIndex2 = 0
				_pageRow = 0
				FileNameKey = VB.Mid(ParameterItems(J), RowIndex + 1, 10)
				' Centers the label in a 10-unit cell: if LenMbcs gives 5, the 5 units of padding
				' split as 2 spaces before and 3 after; labels of 10 or more get none.
				_columnIndex = Math.Max(0, 10 - LenMbcs(FileNameKey))
				_columnIndex2 = _columnIndex \ 2
				_pageRow = _columnIndex - _columnIndex2
				Naiyo(2, J + 2) = Space(_columnIndex2) & VB.Mid(ParameterItems(J), RowIndex + 1, 10) & Space(_pageRow)
			Else
				Naiyo(2, J + 2) = "    計    "
			End If
		Next J

		Naiyo(3, 1) = "単位堆砂量Vt"
		Naiyo(3, 2) = "(m3/ha･年)"
		For J = 1 To PIKOMOKU

            Naiyo(3,J+2) = Format2(PTANI(J),"###0.000")

		Next J
		Naiyo(4, 1) = "集水域内面積A(ha)"
		
		' Year k goes to grid row k + 3, so year 1 shares row 4 with the area label in column 1;
		' the last column holds the yearly total.
		For RowIndex = 1 To PINEN
			Naiyo(1 + RowIndex + 2, 2) = Format2(RowIndex, "#0") & "年目"
			For ColumnIndex = 1 To PIKOMOKU + 1
				If ColumnIndex < PIKOMOKU + 1 Then
                    Naiyo(1+RowIndex+2,ColumnIndex+2) = Format2(PercentCapacity(ColumnIndex,RowIndex),SEIDOSM2)
                Else
                    Naiyo(1+RowIndex+2,ColumnIndex+2) = Format2(PCTOTL(RowIndex),"###0.000")
                End If
            Next ColumnIndex
        Next RowIndex
		
        ' The total row follows the last year at row PINEN + 4. It is left empty when PINEN is 0,
        ' so year 0 is never read.
        Naiyo(1+PINEN+3,2) = "計"
		For J = 1 To PIKOMOKU + 1
			If PINEN > 0 Then
				If J < PIKOMOKU + 1 Then
                    Naiyo(1+PINEN+3,J+2) = Format2(PcAccumulated(J,PINEN),"###0.000")
                Else
                    Naiyo(1+PINEN+3,J+2) = Format2(PCRTOTL(PINEN),"###0.000")
                End If
            End If
		Next J
		Mojisize = 4
		Itate = 4
		' Bands are header, unit sediment, PINEN year rows and total; CurrentValue then moves past
		' their sum.
		TATEP(1) = 1
		TATEP(2) = 1
		TATEP(3) = PINEN
		TATEP(4) = 1
		DrawTable(PageX1 + 5, 0, 0, Mojisize, 0, 0, False, Nothing)
		CurrentValue = CurrentValue + TATEP(1) + TATEP(2) + TATEP(3) + TATEP(4)
		'-- -- -
		Ikosu = 8 + PINEN
		If CurrentValue + Ikosu > Igyosu Then
			PRPAGE(1)
			PrintNewPage()
			CurrentValue = -2
		End If
		CurrentValue = CurrentValue + 2
		ttl = Space(1) & "３．計算結果"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		CurrentValue = CurrentValue + 2
		
		' One block per land-use item, then one for the totals. With a single item the totals
		' block is skipped because it would repeat that item's table, but the trailing +2 still
		' runs.
		For RowIndex = 1 To PIKOMOKU + 1
			If Not (PIKOMOKU = 1 And RowIndex = 2) Then
				' In mode 2 an even block moves back the 4 rows the odd block advanced (heading,
				' unit-sediment line and the trailing +2), then is indented 58 spaces to print
				' beside it.
				If IyoshiTY = 2 And RowIndex Mod 2 = 0 Then
					CurrentValue = CurrentValue - 4
					_columnIndex2 = 58
				Else
					_columnIndex2 = 5
				End If
				' Numbered 3-k headings appear only with several items; a lone item gets the same
				' indent without a number.
				If PIKOMOKU > 1 Then
					ttl = Space(_columnIndex2) & "3-" & format2(RowIndex, "0") & "."
				Else
					ttl = Space(_columnIndex2 + 4)
				End If
				If RowIndex < PIKOMOKU + 1 Then
					IndexFour = 0
					CaseIndex = 1
					' Same trimming as the column headers: only the text after the last full-width
					' space within the first 10 characters.
					Do 
						If VB.InStr(CaseIndex, ParameterItems(RowIndex), ChrW(12288)) <> 0 Then
							IndexFour = CaseIndex
						End If
						CaseIndex = CaseIndex + 1
					Loop While CaseIndex <= 10
					ttl = ttl & VB.Mid(ParameterItems(RowIndex), IndexFour + 1, 10)
				Else
					ttl = ttl & "求める計画堆砂量（各項目の計）"
				End If
				PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
				CurrentValue = CurrentValue + 1
				If RowIndex < PIKOMOKU + 1 Then
					CurrentValue = CurrentValue + 1
					ttl = Space(_columnIndex2 + 4) & "設計単位堆砂量　Vt=" & format2(PTANI(RowIndex),"###0.000") & "(m3/ha･年)"
					PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
				End If
				Call PRZERO()
				Naiyo(2, 1) = "年数"
				Naiyo(2, 2) = "年造成面積"
                Naiyo(2, 3) = "累計造成面積"
                Naiyo(2, 4) = "年間堆砂量"
                Naiyo(2, 5) = "累計堆砂量"
				Naiyo(3, 1) = "k"
				Naiyo(3, 2) = "A(k)(ha)"
				Naiyo(3, 3) = "A(ha)"
				Naiyo(3, 4) = "V(k)(m3)"
				Naiyo(3, 5) = "V(m3)"
				
				' Year k fills grid row k + 3 under two header rows. Item blocks show that item's
				' yearly and accumulated area and sediment; the totals block shows sums across
				' items.
				For ColumnIndex = 1 To PINEN
					If RowIndex < PIKOMOKU + 1 Then
                        Naiyo(1+ColumnIndex+2,1) = Format2(ColumnIndex,"#0")
                        Naiyo(1+ColumnIndex+2,2) = Format2(PercentCapacity(RowIndex,ColumnIndex),SEIDOSM2)
                        Naiyo(1+ColumnIndex+2,3) = Format2(PcAccumulated(RowIndex,ColumnIndex),"###0.000")
                        Naiyo(1+ColumnIndex+2,4) = Format2(PeakValues(RowIndex,ColumnIndex),"###,##0")
                        Naiyo(1+ColumnIndex+2,5) = Format2(PvAccumulated(RowIndex,ColumnIndex),"#,###,##0")
                    Else
                        Naiyo(1+ColumnIndex+2,1) = Format2(ColumnIndex,"#0")
                        Naiyo(1+ColumnIndex+2,2) = Format2(PCTOTL(ColumnIndex),"###0.000")
                        Naiyo(1+ColumnIndex+2,3) = Format2(PCRTOTL(ColumnIndex),"###0.000")
                        Naiyo(1+ColumnIndex+2,4) = Format2(PvTotals(ColumnIndex),"###,##0")
                        Naiyo(1+ColumnIndex+2,5) = Format2(PvRateTotals(ColumnIndex),"#,###,##0")
                    End If
                Next ColumnIndex
                Mojisize = 4
                Itate = 2
                TATEP(1) = 2
                TATEP(2) = PINEN
				' x offset 18 for the left or only table, 126 for the right-hand table of a pair.
				If IyoshiTY = 1 Then
					_columnIndex = 18
				ElseIf RowIndex Mod 2 = 0 Then 
					_columnIndex = 126
				Else
					_columnIndex = 18
				End If
				DrawTable(PageX1 + _columnIndex, 0, 0, Mojisize, 0, 0, False, Nothing)
				' In mode 2 the row only advances after the right-hand table, the final total or
				' the only table, so the pair shares one height.
				If IyoshiTY = 1 Or (IyoshiTY = 2 And (RowIndex Mod 2 = 0 Or RowIndex = PIKOMOKU + 1 Or PIKOMOKU = 1)) Then
					CurrentValue = CurrentValue + TATEP(1) + TATEP(2)
				End If
				' Room reserved for what follows: only the summary lines after the totals,
				' otherwise 6 rows plus one per year for the next item block.
				If RowIndex = PIKOMOKU + 1 Then
					Ikosu = 3
				Else
					Ikosu = 6 + PINEN
				End If
				If CurrentValue + Ikosu > Igyosu Then
					PRPAGE(1)
					PrintNewPage()
					CurrentValue = -2
				End If
			End If
			CurrentValue = CurrentValue + 2
			'-- -- -
		Next RowIndex

		ttl = Space(9) & "年間最大堆砂量 Vnmax=" & format2(PSVMAX, "#,###,##0") & "(m3) " & " (" & format2(PNENMAX, "#0 ") & "年目)"
		PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		CurrentValue = CurrentValue + 1
		If PINEN > 0 Then
			' Vmax is the accumulated total at the last year, so it is printed only when PINEN >
			' 0.
			ttl = Space(9) & "最大堆砂量" & ChrW(12288) & ChrW(12288) & " " & " Vmax=" & format2(PvRateTotals(PINEN), "#,###,##0") & "(m3)"
			PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		End If
		PRPAGE(1)
	End Sub
	
	''' <summary>
	''' Prints the merge of two rainfall intensity formulas: procedure text, stepwise intensities,
	''' the ten candidate fits with the adopted one marked, and original against fitted intensities.
	''' </summary>
	Public Sub PIkyodo1print(ByVal Pict As System.Windows.Forms.Control)
		Dim IPT As Integer
		Dim IR1 As Double
		Dim II As Single
		Dim WI1 As Single
		Dim J As Integer
		Dim J0 As Integer
		Dim JJA As Single
		Dim J3, JR As Integer
		' Prints nothing unless a merge method is set, the step and all six formula constants are
		' positive, and the switch time IRRT lies strictly between 0 and ItTk.
		If (IITAN = 0) Or (Kyodo1Index = 0) Or (ITTPCH <= 0) Or (IRRT <= 0) Or (IRRT >= ItTk) Or (ItTk <= 0) Or (Kyodo1RateA <= 0) Or (Kyodo1RateA2 <= 0) Or (Kyodo1RateN <= 0) Or (Kyodo1RateN2 <= 0) Or (Kyodo1RateM <= 0) Or (Kyodo1RateM2 <= 0) Then Exit Sub
        CurrentValue = 0
		ttl = "２つの降雨強度式の合成"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 5, 0)
		CurrentValue = CurrentValue + 3
		ttl = Space(2) & "１．計算手順"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        Dim PrintText As System.Windows.Forms.PictureBox
        ' Method 1 uses formula 1 up to IRRT and formula 2 from there to ItTk; method 2 evaluates
        ' both over 0 to ItTk and fits their average.
        Select Case Kyodo1Index
			
			Case 1
				CurrentValue = CurrentValue + 1
				PrintWrappedTitle(Space(4) & "（１）降雨強度式１による降雨強度を降雨継続時間" & format2(0, "####0.00000") & "≦t" & IIT & "≦" & format2(IRRT, "####0.00000") & "において" & format2(ITTPCH, "####0.00000") & IIT & "ごとに計算する。", 10)
				CurrentValue = CurrentValue + 1
				PrintWrappedTitle(Space(4) & "（２）降雨強度式２による降雨強度を降雨継続時間" & format2(IRRT, "####0.00000") & "≦t" & IIT & "≦" & format2(ItTk, "####0.00000") & "において" & format2(ITTPCH, "####0.00000") & IIT & "ごとに計算する。", 10)
				CurrentValue = CurrentValue + 1
				PrintWrappedTitle(Space(4) & "（３）①及び②より求めた降雨継続時間ごとの降雨強度の関係を最小二乗法を使って君島型の降雨強度式に近似させる。", 10)
				CurrentValue = CurrentValue + 2
				ttl = Space(4) & ChrW(12288) & ChrW(12288) & ChrW(12288) & "○君島型降雨強度式"
				PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
				J = 21
				' With Option Strict Off the Control is narrowed implicitly, so Pict must be a
				' PictureBox; it is copied back after the call.
				PrintText = Pict
				KIMILP1_PIkyodo1print(PrintText)
				Pict = PrintText
                CurrentValue = CurrentValue + 2
                PrintWrappedTitle(Space(4) & ChrW(12288) & ChrW(12288) & ChrW(12288) & "○ｎの値（n=1.0,4/5,3/4,2/3,3/5,1/2,2/5,1/3,1/4,1/5）ごとに a,bの値を求め、もとの数値との偏差が最小の式を決定した。", 12)
                
			Case 2
				CurrentValue = CurrentValue + 1
				PrintWrappedTitle(Space(4) & "（１）降雨強度式１による降雨強度を降雨継続時間" & "0" & "≦t" & IIT & "≦" & format2(ItTk, "####0.00000") & "において" & format2(ITTPCH, "####0.00000") & IIT & "ごとに計算する。", 10)
				CurrentValue = CurrentValue + 1
				PrintWrappedTitle(Space(4) & "（２）降雨強度式２による降雨強度を降雨継続時間" & "0" & "≦t" & IIT & "≦" & format2(ItTk, "####0.00000") & "において" & format2(ITTPCH, "####0.00000") & IIT & "ごとに計算する。", 10)
				CurrentValue = CurrentValue + 1
				PrintWrappedTitle(Space(4) & "（３）①及び②の降雨継続時間ごとの降雨強度の平均値を求め、降雨継続時間と平均値との関係を最小二乗法を使って君島型の降雨強度式に近似させる。", 10)
                CurrentValue = CurrentValue + 2
                ttl = Space(4) & ChrW(12288) & ChrW(12288) & ChrW(12288) & "○君島型降雨強度式"
				PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
				J = 21
				PrintText = Pict
				KIMILP1_PIkyodo1print(PrintText)
				Pict = PrintText
                CurrentValue = CurrentValue + 2
                PrintWrappedTitle(Space(4) & ChrW(12288) & ChrW(12288) & ChrW(12288) & "○ｎの値（n=1.0,4/5,3/4,2/3,3/5,1/2,2/5,1/3,1/4,1/5）ごとに a,bの値を求め、もとの数値との偏差が最小の式を採用した。", 12)
        End Select
'-- --- -
        CurrentValue = CurrentValue + 2
		ttl = Space(2) & "２．計算結果"
		If Kyodo1Index = 1 Then ttl = ttl & "(数値のｱﾝﾀﾞｰﾗｲﾝは、採用値)"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		CurrentValue = CurrentValue + 1
		Call PRZERO()
		_pageRow = 0
		IyokoS = 1
		IPTR = 0
		' Fills the first block's header rows; data rows start at grid row 6.
		PR1_PIkyodo1print(IR1, J0, J, II, JJA, WI1)
		For J1 = 1 To IIKEI
			IPTR = IPTR + 1
			Naiyo(5 + IPTR, 1) = format2(IKKEI(J1), "####0.00000")
			' With method 1 the '&' prefix marks the value used: formula 1 while J1 * ITTPCH ≤
			' IRRT, formula 2 after. For example, ITTPCH 10 and IRRT 60 mark formula 1 for steps 1
			' to 6 and formula 2 from step 7.
			If Kyodo1Index = 1 And J1 * ITTPCH <= IRRT Then
				FileNameKey = "&"
			Else
				FileNameKey = ""
			End If
            Naiyo(5+IPTR,2) = FileNameKey & format2(IXX1(J1),"#####0.000")
            If Kyodo1Index = 1 And J1 * ITTPCH > IRRT Then
				FileNameKey = "&"
			Else
				FileNameKey = ""
			End If
            Naiyo(5+IPTR,3) = FileNameKey & format2(IXX2(J1),"#####0.000")
			BestYearText = ""
            Naiyo(5+IPTR,4) = BestYearText & format2(IXX3(J1),"#####0.000")
            ' A block is flushed at the last step or when its rows plus 5 would reach Igyosu;
            ' _pageRow counts blocks placed across the current page.
            If J1 = IIKEI Or IPTR + CurrentValue + 5 >= Igyosu Then
				_pageRow = _pageRow + 1
				If J1 = IIKEI Then
					' Height of the last block, 4 header rows plus its data rows, used after the
					' loop.
					IR1 = IPTR + 4
				End If
				If _pageRow = 2 Then
					' Blocks that fit across the page width: Iinelong over one block span plus a
					' 5-unit gap, for example Int(180 / (55 + 5) + 0.1) = 3.
					IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 5) + 0.1)
				End If
				Mojisize = 4
				Itate = 4
				TATEP(1) = 1
				TATEP(2) = 2
				TATEP(3) = 1
                TATEP(4) = IPTR

                ' Once the blocks across are used up, the next block starts a new page in the
                ' first column.
                If _pageRow > IyokoS Then
					_pageRow = 1
					PRPAGE(1)
					PrintNewPage()
					CurrentValue = 0
				End If
                IPT = 12 + (_pageRow - 1) * (Xfx2 - Xfx1 + 5)
				Mojisize = 4
                DrawTable(PageX1 + IPT, 0, 0, Mojisize, 0, 0, False, Nothing)

                ' Later blocks start at the top of the page, and the grid is cleared and given
                ' fresh headers for them.
                CurrentValue = 0
				IPTR = 0
				Call PRZERO()
				PR1_PIkyodo1print(IR1, J0, J, II, JJA, WI1)
			End If
		Next J1
        ' CurrentValue was reset after the last block, so this puts it just below that block.
        CurrentValue = CurrentValue + IR1
        '-- -- -
        Ikosu = 17
		PRPAGE(1)
		' Section 3 always starts on a fresh page, and the page is counted.
		PrintNewPage()
		CurrentValue = -2
		CurrentValue = CurrentValue + 2
		ttl = Space(2) & "３．計算結果の詳細"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        J = 16
        PrintText = Pict
        KIMILP1_PIkyodo1print(PrintText)
        Pict = PrintText
        CurrentValue = CurrentValue + 1
		Call PRZERO()
		Naiyo(2, 1) = "式番号"
		Naiyo(2, 2) = "aの値"
		Naiyo(2, 3) = "bの値"
		Naiyo(2, 4) = "nの値"
		Naiyo(2, 5) = "標準偏差(σ)"
		Naiyo(2, 6) = "採用"
		' Ten candidate fits in grid rows 3 to 12. The row equal to IJA gets '&' on every cell and
		' ◎ in the adoption column; the other rows get a full-width space.
		For RowIndex = 1 To 10
			If IJA = RowIndex Then
				FileNameKey = ChrW(9678)
			Else
				FileNameKey = ChrW(12288)
			End If
			If IJA = RowIndex Then
				BestYearText = "&"
			Else
				BestYearText = ""
			End If
            Naiyo(1+RowIndex+1,1) = BestYearText & format2(RowIndex,"#0")
            Naiyo(1+RowIndex+1,2) = BestYearText & "a=" & format2(IRRA(RowIndex),"#####0.000")
            Naiyo(1+RowIndex+1,3) = BestYearText & "b=" & format2(IrrigationB(RowIndex),KOUUBS)
            Naiyo(1+RowIndex+1,4) = BestYearText & "n=" & IRNN(RowIndex)
            Naiyo(1+RowIndex+1,5) = BestYearText & "σ=" & format2(SpacingDistances(RowIndex),"###0.00000")
            Naiyo(1+RowIndex+1,6) = BestYearText & FileNameKey
        Next RowIndex
		Mojisize = 4
		Itate = 2
		TATEP(1) = 1
        TATEP(2) = 10
        DrawTable(PageX1 + 10, 0, 0, Mojisize, 0, 0, False, Nothing)
		CurrentValue = CurrentValue + TATEP(1) + TATEP(2)
		'-- -- -
		Ikosu = 13
		If CurrentValue + Ikosu > Igyosu Then
			PRPAGE(1)
			PrintNewPage()
			CurrentValue = -2
		End If
		CurrentValue = CurrentValue + 2
		ttl = Space(3) & "元の降雨強度(mm/hr)と各降雨強度式による降雨強度(mm/hr)"
		PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
		Call PRZERO()
		_pageRow = 0
		IyokoS = 1
		IPTR = 0
		' Twelve columns (time, original and ten fits) need a smaller font in layout mode 1.
		If IyoshiTY = 1 Then
			Mojisize = 2.2
		Else
            Mojisize = 3.5
        End If
        PR2_PIkyodo1print()
        J3 = 0
		JR = 0
		For J1 = 1 To IIKEI
			IPTR = IPTR + 1
            Naiyo(3+IPTR,1) = format2(IKKEI(J1),"####0.00000")
            Naiyo(3+IPTR,2) = format2(IXX(J1),"####0.000")
            For J2 = 1 To 10
                Naiyo(3+IPTR,J2+2) = format2(IRRI(J1,J2),"####0.000")
            Next J2
			' Same block splitting as section 2, with data from grid row 4, 4 reserved rows and
			' blocks starting 6 units in.
			If J1 = IIKEI Or IPTR + CurrentValue + 4 >= Igyosu Then
				_pageRow = _pageRow + 1
				If _pageRow = 2 Then IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 5) + 0.1)
                Itate = 2
                TATEP(1) = 2
				TATEP(2) = IPTR

                If _pageRow > IyokoS Then
					_pageRow = 1
					PRPAGE(1)
					PrintNewPage()
					CurrentValue = 0
				End If

                IPT = 6 + (_pageRow - 1) * (Xfx2 - Xfx1 + 5)
                DrawTable(PageX1+IPT,0,0,Mojisize,0,0,False,Nothing)

                CurrentValue = 0
				IPTR = 0
                Call PRZERO()
                PR2_PIkyodo1print()
            End If

        Next J1
		PRPAGE(1)
		On Error GoTo 0
	End Sub


	'-- -- -- - -- -
	Public Sub PR1_PIkyodo1print(ByRef IRBDMY As Double, ByRef J0 As Integer, ByRef J As Integer, ByRef BUNBOL As Single, ByRef JJA As Single, ByRef BUNSHIL As Single)
		' Rebuilds the section 2 header: titles in grid row 2, KIMILP2_PIkyodo1print with the
		' caller's by-reference values, and units in row 5 with the time unit IIT.
		Naiyo(2, 1) = "    継続時間     "
		Naiyo(2, 2) = " 降雨強度式（１） "
		Naiyo(2, 3) = " 降雨強度式（２） "
		Naiyo(2, 4) = " 求める降雨強度式 "
        Call KIMILP2_PIkyodo1print(IRBDMY, J0, J, BUNBOL, JJA, BUNSHIL)
        Naiyo(5, 1) = "(" & IIT & ")"
		Naiyo(5, 2) = "強度(mm/hr)"
		Naiyo(5, 3) = "強度(mm/hr)"
		Naiyo(5, 4) = "強度(mm/hr)"
	End Sub
	'-- -- -- - -- -
	
End Module
End Namespace
