' Builds and prints the per-time outflow table for the item picked by DrainageState.CurrentRow and
' ColumnIndex2, with one column per discharge facility, then the spillway, the total and some
' optional columns. PrintOutflowReport prints the title lines and counts the optional columns to
' choose a font size. It then calls PrintHeaderRows to fill rows 1 to 4 of the Naiyo grid and
' writes one Naiyo row per selected time step from PoXValues, starting at row 5. When a block
' fills, or the last step is reached, it draws the grid with DrawTable, places blocks side by side
' or on a new page, and rebuilds the header. Both routines test the same conditions on their own
' to decide which optional columns exist, so those tests must stay in step.
Option Strict Off
Option Explicit On
Namespace Drainage
Partial Module ReportPrinter
		' The code writes 1 for a setting that is on.
		Private Enum Flag
			[ON] = 1
		End Enum
		''' <summary>
		''' Prints the outflow table for the current item, splitting it into blocks sized by Igyosu.
		''' It ends by closing the page, and starts a new one unless this is the last item.
		''' </summary>
		Public Sub PrintOutflowReport(ByVal Pict As System.Windows.Forms.Control) 'p.841((KKEKKA7)
			
			Dim IXPHSHOJ0, IXX As Integer
			Dim I1 As Long
			Dim Iflag As Integer
			Dim ANSP As Integer
			Dim MP1,MP2 As Integer
			Dim Rate1 As Double
			Dim IXPA1, IXPA2 As Long
			
			'            'ｻﾌﾞﾙｰﾁﾝ機能：計算結果表
			'            'p.841〜844
			
			If BasinState.SideWeirCalcMode = 1 And (DrainageState.QphTable(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 11 Or DrainageState.QphTable(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 12) Then
				IXPHSHOJ0 = 1
			Else
				IXPHSHOJ0 = 2
			End If
			
			If IXPHSHOJ0 <> 1 Then
				' ICHC8 is only set here and is not read in this routine.
				If DrainageState.CurrentRow = DrainageState.MIKEDAN Or DrainageState.III5 = 1 Then DrainageState.ICHC8 = 7
			End If
			' CurrentValue counts printed text lines; each line is placed at PageY1 + CurrentValue
			' * 5.
			DrainageState.CurrentValue = 0
			DrainageState.ttl = PrintRenderer.format2(DrainageState.IPG, "0") & ". 計算時刻における各放流施設､洪水吐ごとの流出量  "
			' And binds tighter than Or, so the case numbers are left off when IORIF is on, or
			' when ICASEA1 is 2 and ICT equals PatternFactor.
			If DrainageState.IORIF(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = Flag.ON Or DrainageState.ICASEA1 = 2 And DrainageState.ICT = DrainageState.PatternFactor(DrainageState.CurrentRow, DrainageState.ColumnIndex2) Then
			Else
				DrainageState.ttl = DrainageState.ttl & "Case No." & PrintRenderer.format2(DrainageState.ICT, "0") & " / Case No." & PrintRenderer.format2(DrainageState.IORIF(DrainageState.CurrentRow, DrainageState.ColumnIndex2), "0")
			End If
			PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)
			DrainageState.CurrentValue = DrainageState.CurrentValue + 1
			' The tier line reuses the current line number without advancing it. The note below
			' advances first, so both can be printed without overlapping.
			If DrainageState.MIKEDAN > 1 Then
				DrainageState.ttl = Space(3) & Format(CStr(DrainageState.CurrentRow), "#0") & "段目" & DrainageState.BANGOS(DrainageState.ColumnIndex2) & "(" & DrainageState.HydroMinMatrix(DrainageState.CurrentRow, DrainageState.ColumnIndex2) & ")"
				PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)
			End If
			' The note is printed only when the output interval TPCHP is longer than the
			' calculation step.
			If DrainageState.TPCHP <= DrainageState.CalcTimeStep Then
			Else
				DrainageState.CurrentValue = DrainageState.CurrentValue + 1
				DrainageState.ttl = Space(2) & "計算は" & PrintRenderer.format2(DrainageState.CalcTimeStep, DrainageState.JIKOKUS1) & "(分)毎に行っていますが､出力はピーク時間前後を除き" & PrintRenderer.format2(DrainageState.TPCHP, DrainageState.JIKOKUS3) & "(分)毎に行っています"
				PrintRenderer.PrnText(DrainageState.PageX1, DrainageState.PageY1 + (DrainageState.CurrentValue * 5), 0, DrainageState.ttl, 0, 4, 0)
			End If
			
			PRZERO()
			_pageRow = 0
			DrainageState.IyokoS = 1
			_columnIndex = 0
			' The file-output column is counted unless LevelIndex is 1, CurrentRow > 1, MIKEBANGO2
			' is 5 and IFILPP is not 1. PrintHeaderRows and the data loop apply the same rule.
			If (DrainageState.LevelIndex(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.CurrentRow > 1 And DrainageState.MIKEBANGO2(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 5) <> True Then GoTo lin1200
			If (DrainageState.LevelIndex(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.CurrentRow > 1 And DrainageState.MIKEBANGO2(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 5 And DrainageState.IFILPP(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1) <> True Then GoTo lin1210
lin1200: 
			_columnIndex = _columnIndex + 1
lin1210: 
			' The peak-cut column exists only when peak cut is enabled for this item and QC lies
			' strictly between 0 and 100.
			If (DrainageState.IPEAKCUT = 1 And DrainageState.IPEAKCUTV(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.QC(DrainageState.CurrentRow, DrainageState.ColumnIndex2) > 0 And DrainageState.QC(DrainageState.CurrentRow, DrainageState.ColumnIndex2) < 100) <> True Then GoTo lin1295
			_columnIndex = _columnIndex + 1
lin1295: 
			' ISIN = 2 adds the two sum columns, infiltration and discharge.
			If (DrainageState.ISIN(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 2) <> True Then GoTo lin1299
			_columnIndex = _columnIndex + 2
lin1299: 
			' The font shrinks as facility plus optional columns grow; for example, 3 facilities +
			' 1 optional = 4 gives 3. Without IyoshiTY only a sum of 9 or 10 gets the smaller
			' size.
			If DrainageState.IyoshiTY = Flag.ON Then
				Dim IO0_Renamed As Integer
				IO0_Renamed = DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + _columnIndex
				Select Case IO0_Renamed
					Case 0, 1, 2, 3
						DrainageState.Mojisize = 3.8
					Case 4, 5, 6
						DrainageState.Mojisize = 3
					Case 7, 8, 9, 10, 11
						DrainageState.Mojisize = 2.3
					Case Is >= 12
						DrainageState.Mojisize = 2.1
				End Select
			Else
				Select Case DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + _columnIndex
					Case 9, 10
						DrainageState.Mojisize = 3
					Case Else
						DrainageState.Mojisize = 3.8
				End Select
			End If
			' IPTR counts data rows in the current block and is reset after each block is drawn.
			DrainageState.IPTR = 0
			PrintHeaderRows(MP1, MP2, Iflag, ANSP)
lin1300: 
			' If IXPHSHOJ0 is 1 and StorageType is not on, every step up to DataCount is listed.
			' Otherwise the list is capped at ID66 / TtpchValue.
			If IXPHSHOJ0 <> 1 Then GoTo lin1360
			If BasinState.StorageType(DrainageState.CurrentRow, DrainageState.ColumnIndex2) <> Flag.ON Then GoTo lin1350
lin1360: 
			' The quotient is rounded when stored in the Long, half to even; for example, 12.5
			' becomes 12.
			IXPA2 = DrainageState.ID66 / DrainageState.TtpchValue
			If IXPA2 < DrainageState.DataCount Then
				IXPA1 = IXPA2
			Else
				IXPA1 = DrainageState.DataCount
			End If
			GoTo lin1370
lin1350: 
			IXPA1 = DrainageState.DataCount
lin1370: 
			For I1 = 1 To IXPA1
				' And binds before Or. A step is listed if it is within 9 steps of _peakIndex, if
				' (I1 - 1) is a multiple of TPCHDV, or if it is the last. With TPCHDV = 3, steps
				' 1, 4, 7 and so on are listed.
				If I1 >= _peakIndex - 9 And I1 <= _peakIndex + 9 Or (I1 - 1) Mod DrainageState.TPCHDV = 0 Or I1 = IXPA1 Then
					' Step 1 is time 0, so T1 = (I1 - 1) * CalcTimeStep.
					DrainageState.T1 = (I1 - 1) * DrainageState.CalcTimeStep
					DrainageState.IPTR = DrainageState.IPTR + 1
					' Rows 1 to 4 hold the header, so the first data row (IPTR = 1) goes to Naiyo
					' row 5, and column 1 holds the time.
					DrainageState.Naiyo(1 + DrainageState.IPTR + 3, 1) = PrintRenderer.format2(DrainageState.T1, DrainageState.JIKOKUS1)
					' PoXValues slots run 1..IORSU for facilities, then spillway, total and file
					' total. Two more slots are added when ISIN = 2.
					If DrainageState.ISIN(DrainageState.CurrentRow, DrainageState.ColumnIndex2) <> 2 Then GoTo lin2191
					DrainageState.IndexMain = DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + 5
					GoTo lin2192
lin2191: 
					DrainageState.IndexMain = DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + 3
lin2192: 
					_columnIndex = 1
					For DrainageState.ColumnIndex = 1 To DrainageState.IndexMain
						' Only slot IORSU + 3, the file total, is conditional. It is skipped
						' exactly when the header omitted that column, so both stay aligned.
						If DrainageState.ColumnIndex <> DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + 3 Then GoTo lin2192_1
						If (DrainageState.LevelIndex(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.CurrentRow > 1 And DrainageState.MIKEBANGO2(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 5) <> True Then GoTo lin2192_1
						If (DrainageState.LevelIndex(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.CurrentRow > 1 And DrainageState.MIKEBANGO2(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 5 And DrainageState.IFILPP(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1) <> True Then GoTo lin2194
lin2192_1: 
						_columnIndex = _columnIndex + 1
						DrainageState.Naiyo(1 + DrainageState.IPTR + 3, _columnIndex) = PrintRenderer.format2(DrainageState.PoXValues(DrainageState.ColumnIndex, I1, DrainageState.ICT), DrainageState.SEIDOS)
lin2194: 
						' Right after the total slot (IORSU + 2), the peak-cut column is filled,
						' matching its place after the total in the header.
						If (DrainageState.IPEAKCUT = 1 And DrainageState.IPEAKCUTV(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.QC(DrainageState.CurrentRow, DrainageState.ColumnIndex2) > 0 And DrainageState.QC(DrainageState.CurrentRow, DrainageState.ColumnIndex2) < 100) <> True Then GoTo lin2197
						If DrainageState.ColumnIndex <> DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + 2 Then GoTo lin2197
						_columnIndex = _columnIndex + 1
						If DrainageState.IFILP(DrainageState.CurrentRow, DrainageState.ColumnIndex2, DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + 2) <> Flag.ON Then GoTo lin2196
						' The peak-cut value is PC capped at QC; for example, QC = 50 gives 50
						' when PC = 70 and 30 when PC = 30. It is 0 when IFILP for the total slot
						' is off.
						If DrainageState.PC(DrainageState.CurrentRow, DrainageState.ColumnIndex2, I1) >= DrainageState.QC(DrainageState.CurrentRow, DrainageState.ColumnIndex2) Then
							Rate1 = DrainageState.QC(DrainageState.CurrentRow, DrainageState.ColumnIndex2)
						Else
							Rate1 = DrainageState.PC(DrainageState.CurrentRow, DrainageState.ColumnIndex2, I1)
						End If
						GoTo lin2195
lin2196: 
						Rate1 = 0
lin2195: 
						DrainageState.Naiyo(1 + DrainageState.IPTR + 3, _columnIndex) = PrintRenderer.format2(Rate1, DrainageState.SEIDOS)
lin2197: 
					Next DrainageState.ColumnIndex
					' A block is closed when the last step is reached, or when rows plus used
					' lines plus 6 reach Igyosu.
					If I1 = IXPA1 Or DrainageState.IPTR + DrainageState.CurrentValue + 6 >= DrainageState.Igyosu Then
						_pageRow = _pageRow + 1
						If _pageRow = 2 Then
							' IyokoS is how many blocks of width Xfx2 - Xfx1 + 10 fit in Iinelong,
							' with a minimum of 1.
							DrainageState.IyokoS = Int(DrainageState.Iinelong / (DrainageState.Xfx2 - DrainageState.Xfx1 + 10) + 0.1)
							If DrainageState.IyokoS <= 0 Then DrainageState.IyokoS = 1
						End If
						DrainageState.Itate = 2
						DrainageState.TATEP(1) = 3
						DrainageState.TATEP(2) = DrainageState.IPTR
						' A page break happens when the block number passes IyokoS. With a fit of
						' 2, blocks alternate left and right and the third block starts a new
						' page. With a fit of 1, every block after the first starts a new page.
						If _pageRow > DrainageState.IyokoS Then
							_pageRow = 1
							PrintRenderer.PRPAGE(1)
							GeneralUtilities.PrintNewPage()
							DrainageState.CurrentValue = 0
						End If
						' Each later block on a page is shifted right by one table width plus a
						' gap of 10, from a base offset of 6.
						IXX = 6 + (_pageRow - 1) * (DrainageState.Xfx2 - DrainageState.Xfx1 + 10)
						DrawTable(DrainageState.PageX1 + IXX, 0, 0, DrainageState.Mojisize, 0, 0, False, Nothing)
						If _pageRow = 1 Then DrainageState.IyokoS = Int(DrainageState.Iinelong / (DrainageState.Xfx2 - DrainageState.Xfx1 + 10) + 0.1)
						' IyokoS is forced back to 1 after each block; only the recalculation when
						' _pageRow is 2 lets a second block sit beside the first.
						If DrainageState.IyokoS > 1 Then
							DrainageState.CurrentValue = DrainageState.CurrentValue - 1
							DrainageState.IyokoS = 1
						End If
						DrainageState.IPTR = 0
						If DrainageState.IyokoS <= 0 Then
							DrainageState.CurrentValue = 0
						Else
							If _pageRow > 1 And _pageRow Mod DrainageState.IyokoS = 0 Then DrainageState.CurrentValue = 0
						End If
						' The header is rebuilt after PRZERO so the next block starts with rows 1
						' to 4 filled.
						PRZERO()
						PrintHeaderRows(MP1, MP2, Iflag, ANSP)
					End If
lin2000: 
				End If
lin2100: 
			Next I1
lin2500: 
			' Unless this is the last case, row and column with ILASTP = 7, a new page is started
			' after closing this one.
			If (DrainageState.ICT <> DrainageState.IORDMY Or DrainageState.CurrentRow <> DrainageState.IDCNTM Or DrainageState.ColumnIndex2 <> DrainageState.IMCNTM Or BasinState.ILASTP <> 7) = True Then
				PrintRenderer.PRPAGE(1)
				GeneralUtilities.PrintNewPage()
			Else
				PrintRenderer.PRPAGE(1)
			End If
		End Sub
		
		''' <summary>
		''' Fills the four header rows of Naiyo. J33 and J44 are scratch values for centring. On
		''' return, J is 6 when the file-output column was added and 9 otherwise, and i holds the
		''' last loop value.
		''' </summary>
		Public Sub PrintHeaderRows(ByRef J33 As Integer, ByRef J44 As Integer, ByRef J As Integer, ByRef i As Integer)
			'p.841(PR6S1)
			DrainageState.Naiyo(1, 1) = " 時  刻 "
			_columnIndex2 = 1
			i = 1
			' Row 1 names each facility, preferring HORYUNAME and otherwise a label chosen by the
			' facility type in IORDMN. A type with no case here writes no label.
			Do While i <= DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2)
				_columnIndex2 = _columnIndex2 + 1
				' An '&' marks a facility whose IFILP is on, and it prefixes the label.
				If DrainageState.IFILP(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i) = Flag.ON Then
					DrainageState.FileNameKey = "&"
				Else
					DrainageState.FileNameKey = ""
				End If
				If DrainageState.HORYUNAME(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT) <> "" Then
					DrainageState.Naiyo(1, _columnIndex2) = DrainageState.HORYUNAME(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT)
				Else
					Select Case DrainageState.IORDMN(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT)
						Case 0, 1, 2, 7
							DrainageState.Naiyo(1, _columnIndex2) = DrainageState.FileNameKey & " ｵﾘﾌｨｽ" & PrintRenderer.format2(i, "#0 ")
						Case 3
							DrainageState.Naiyo(1, _columnIndex2) = DrainageState.FileNameKey & "  浸 透  "
						Case 4
							DrainageState.Naiyo(1, _columnIndex2) = DrainageState.FileNameKey & "  ﾎﾟﾝﾌﾟ  "
						Case 5
							DrainageState.Naiyo(1, _columnIndex2) = DrainageState.FileNameKey & "  ﾄﾚﾝﾁ   "
						Case 6
							DrainageState.Naiyo(1, _columnIndex2) = DrainageState.FileNameKey & "  池 底  "
						Case 9
							DrainageState.Naiyo(1, _columnIndex2) = DrainageState.FileNameKey & " 浸透池  "
						Case 10
							DrainageState.Naiyo(1, _columnIndex2) = DrainageState.FileNameKey & " 円筒ます"
						Case 11
							DrainageState.Naiyo(1, _columnIndex2) = DrainageState.FileNameKey & " 矩形ます"
						Case 12
							DrainageState.Naiyo(1, _columnIndex2) = DrainageState.FileNameKey & " 大型浸透"
					End Select
				End If
				' Names are centred in a width of 10 by LenMbcs. For example, a length of 7 gives
				' J33 = 3 and J44 = CInt(1.5) = 2, so two spaces go before and one after.
				J33 = 10 - CInt(PrintRenderer.LenMbcs(DrainageState.Naiyo(1, _columnIndex2)))
				If J33 > 0 Then
					J44 = CInt(J33 / 2)
					DrainageState.Naiyo(1, _columnIndex2) = DrainageState.FileNameKey & Space(J44) & DrainageState.Naiyo(1, _columnIndex2) & Space(J33 - J44)
				End If
				' Clearing the marker keeps it from prefixing a later column.
				If DrainageState.IFILP(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i) = Flag.ON Then DrainageState.FileNameKey = ""
				i = i + 1
			Loop 
			
			' The spillway column uses slot IORSU + 1 and is centred in a width of 12.
			If DrainageState.IFILP(DrainageState.CurrentRow, DrainageState.ColumnIndex2, DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + 1) = Flag.ON Then
				DrainageState.FileNameKey = "&"
			Else
				DrainageState.FileNameKey = ""
			End If
			_columnIndex2 = _columnIndex2 + 1
			If DrainageState.HORYUNAME(DrainageState.CurrentRow, DrainageState.ColumnIndex2, DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + 1, DrainageState.ICT) <> "" Then
				DrainageState.Naiyo(1, _columnIndex2) = DrainageState.HORYUNAME(DrainageState.CurrentRow, DrainageState.ColumnIndex2, DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + 1, DrainageState.ICT)
			Else
				DrainageState.Naiyo(1, _columnIndex2) = DrainageState.FileNameKey & "洪水吐放流量"
			End If
			J33 = 12 - CInt(PrintRenderer.LenMbcs(DrainageState.Naiyo(1, _columnIndex2)))
			If J33 > 0 Then
				J44 = CInt(J33 / 2)
				DrainageState.Naiyo(1, _columnIndex2) = DrainageState.FileNameKey & Space(J44) & DrainageState.Naiyo(1, _columnIndex2) & Space(J33 - J44)
			End If
			If DrainageState.IFILP(DrainageState.CurrentRow, DrainageState.ColumnIndex2, DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + 1) = Flag.ON Then DrainageState.FileNameKey = ""
			
			' The total's label depends on ISIN being 1; any other value gives the outflow
			' wording.
			If DrainageState.ISIN(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = Flag.ON Then
				_columnIndex2 = _columnIndex2 + 1
				DrainageState.Naiyo(1, _columnIndex2) = "放流量合計"
			Else
				_columnIndex2 = _columnIndex2 + 1
				DrainageState.Naiyo(1, _columnIndex2) = "流出量合計"
			End If
			' The same conditions as in PrintOutflowReport decide the peak-cut and file-output
			' columns, in the same order.
			If (DrainageState.IPEAKCUT = 1 And DrainageState.IPEAKCUTV(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.QC(DrainageState.CurrentRow, DrainageState.ColumnIndex2) > 0 And DrainageState.QC(DrainageState.CurrentRow, DrainageState.ColumnIndex2) < 100) <> True Then GoTo lin2198
			_columnIndex2 = _columnIndex2 + 1
			DrainageState.Naiyo(1, _columnIndex2) = "ﾋﾟｰｸｶｯﾄ量"
lin2198: 
			If (DrainageState.LevelIndex(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.CurrentRow > 1 And DrainageState.MIKEBANGO2(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 5) <> True Then GoTo lin2194_2
			If (DrainageState.LevelIndex(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.CurrentRow > 1 And DrainageState.MIKEBANGO2(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 5 And DrainageState.IFILPP(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1) <> True Then GoTo lin2194_1
lin2194_2: 
			_columnIndex2 = _columnIndex2 + 1
			DrainageState.Naiyo(1, _columnIndex2) = "ﾌｧｲﾙ出力計"
			J = 6
			GoTo lin2199
lin2194_1: 
			J = 9
lin2199: 
			If DrainageState.ISIN(DrainageState.CurrentRow, DrainageState.ColumnIndex2) <> 2 Then GoTo lin2240
			_columnIndex2 = _columnIndex2 + 1
			DrainageState.Naiyo(1, _columnIndex2) = " (浸透計) "
			_columnIndex2 = _columnIndex2 + 1
			DrainageState.Naiyo(1, _columnIndex2) = "(放流量計)"
lin2240: 
			i = 1
			' Every row-1 cell that was filled is flagged in CellFlags.
			Do While i <= _columnIndex2
				CellFlags(1, i) = 1
				i = i + 1
			Loop 
			
			' Row 2 holds units and must have as many columns as row 1.
			DrainageState.Naiyo(2, 1) = " T(分) "
			_columnIndex2 = 1
			i = 1
			Do While i <= DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2)
				_columnIndex2 = _columnIndex2 + 1
				DrainageState.Naiyo(2, _columnIndex2) = "  (m3/s)  "
				i = i + 1
			Loop 
			_columnIndex2 = _columnIndex2 + 1
			DrainageState.Naiyo(2, _columnIndex2) = "   (m3/s)   "
			_columnIndex2 = _columnIndex2 + 1
			DrainageState.Naiyo(2, _columnIndex2) = "  (m3/s)  "
			If (DrainageState.IPEAKCUT = 1 And DrainageState.IPEAKCUTV(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.QC(DrainageState.CurrentRow, DrainageState.ColumnIndex2) > 0 And DrainageState.QC(DrainageState.CurrentRow, DrainageState.ColumnIndex2) < 100) <> True Then GoTo lin2241
			_columnIndex2 = _columnIndex2 + 1
			DrainageState.Naiyo(2, _columnIndex2) = "  (m3/s)  "
lin2241: 
			If (DrainageState.LevelIndex(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.CurrentRow > 1 And DrainageState.MIKEBANGO2(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 5) <> True Then GoTo lin2240_2
			If (DrainageState.LevelIndex(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1 And DrainageState.CurrentRow > 1 And DrainageState.MIKEBANGO2(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 5 And DrainageState.IFILPP(DrainageState.CurrentRow, DrainageState.ColumnIndex2) = 1) <> True Then GoTo lin2248_1
lin2240_2: 
			_columnIndex2 = _columnIndex2 + 1
			DrainageState.Naiyo(2, _columnIndex2) = "(-の計:m3/s)"
lin2248_1: 
			If DrainageState.ISIN(DrainageState.CurrentRow, DrainageState.ColumnIndex2) <> 2 Then GoTo lin2245
			_columnIndex2 = _columnIndex2 + 1
			DrainageState.Naiyo(2, _columnIndex2) = "  (m3/s)  "
			_columnIndex2 = _columnIndex2 + 1
			DrainageState.Naiyo(2, _columnIndex2) = "  (m3/s)  "
lin2245: 
			_columnIndex2 = 1
			i = 1
			Do While i <= DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2)
				_columnIndex2 = _columnIndex2 + 1
				' Row 3 gives each facility's HL and the spillway's HWL; the remaining cells of
				' row 3 are left untouched.
				DrainageState.Naiyo(3, _columnIndex2) = "HL" & PrintRenderer.format2(i, "#0") & "=" & PrintRenderer.format2(DrainageState.HLL(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT), "###0.000")
				i = i + 1
			Loop 
			_columnIndex2 = _columnIndex2 + 1
			DrainageState.Naiyo(3, _columnIndex2) = "HWL=" & PrintRenderer.format2(DrainageState.HeightLevel(DrainageState.CurrentRow, DrainageState.ColumnIndex2, DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + 1), "###0.000  ")
			
			DrainageState.Naiyo(4, 1) = "断面"
			_columnIndex2 = 1
			i = 1
			Do While i <= DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2)
				_columnIndex2 = _columnIndex2 + 1
				' Row 4 describes each facility's section: types 0 and 1 as LimitBound *
				' DepthLevel, and type 2 as one value from EN or LimitBound. Other types leave an
				' empty cell but still take a column.
				Select Case DrainageState.IORDMN(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT)
					Case 0, 1
						DrainageState.Naiyo(4, _columnIndex2) = "ﾛ" & PrintRenderer.format2(DrainageState.LimitBound(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT), "0.000") & "*" & PrintRenderer.format2(DrainageState.DepthLevel(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT), "0.000 ")
					Case 2
						If DrainageState.IENORIFIS = Flag.ON Then
							DrainageState.Naiyo(4, _columnIndex2) = "o" & PrintRenderer.format2(DrainageState.EN(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT), "0.000")
						Else
							DrainageState.Naiyo(4, _columnIndex2) = "o" & PrintRenderer.format2(DrainageState.LimitBound(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT), "0.000")
						End If
					Case 3
					Case 4
					Case 5
					Case 6
					Case 7
					Case 8
					Case 9
					Case 10
					Case 11
					Case 12
				End Select
				i = i + 1
			Loop 
			
			' The spillway's section covers types 1, 8, 2 and 7. Type 7 adds the "1:" Impact
			' value. Any other type writes nothing and does not advance the column.
			i = DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2) + 1
			Select Case DrainageState.IORDMN(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT)
				Case 1, 8
					_columnIndex2 = _columnIndex2 + 1
					DrainageState.Naiyo(4, _columnIndex2) = "ﾛ" & PrintRenderer.format2(DrainageState.LimitBound(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT), "##0.000") & "*" & PrintRenderer.format2(DrainageState.DepthLevel(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT), "0.000")
				Case 2
					_columnIndex2 = _columnIndex2 + 1
					If DrainageState.IENORIFIS = Flag.ON Then
						DrainageState.Naiyo(4, _columnIndex2) = "o" & PrintRenderer.format2(DrainageState.EN(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT), "##0.000")
					Else
						DrainageState.Naiyo(4, _columnIndex2) = "o" & PrintRenderer.format2(DrainageState.LimitBound(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT), "##0.000")
					End If
				Case 7
					_columnIndex2 = _columnIndex2 + 1
					DrainageState.Naiyo(4, _columnIndex2) = "v" & PrintRenderer.format2(DrainageState.LimitBound(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT), "##0.000 ") & "1:" & PrintRenderer.format2(DrainageState.Impact(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT), "##0.00")
				Case Else
			End Select
			
			' With IFUGISHI on, each type-0 facility's Impact value is written, in order, into the
			' next free row-4 columns after the last section written.
			If DrainageState.IFUGISHI <> Flag.ON Then GoTo lin2400
			i = 1
			Do While i <= DrainageState.IORSU(DrainageState.CurrentRow, DrainageState.ColumnIndex2)
				If DrainageState.IORDMN(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT) <> 0 Then GoTo lin2370
				_columnIndex2 = _columnIndex2 + 1
				DrainageState.Naiyo(4, _columnIndex2) = PrintRenderer.format2(DrainageState.Impact(DrainageState.CurrentRow, DrainageState.ColumnIndex2, i, DrainageState.ICT), "(0.000)")
lin2370: 
				i = i + 1
			Loop 
lin2400: 
		End Sub
End Module
End Namespace
