' Draws two explanatory sketches of an orifice outlet onto a print surface, one for a circular
' opening and one for a rectangular one, each scaled by BAI from an origin (GX1, GY1). When GX1 is
' zero a sub draws a generic legend with field names and typical coefficients. Otherwise it draws
' a numbered stage sketch whose values are read from DrainageState arrays indexed by CurrentRow,
' ColumnIndex2 and I1D. Each piece of text is staged in the shared DrainageState.ttl before a
' PrintRenderer call, and equation fragments are staged in the module-level _formulaLabel,
' _valueLabel and _formulaTail before RutoQ. ITangle is raised to 1 only around vertical SunposenP
' dimension calls and set back to 0 afterwards.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace Drainage
Partial Module ReportPrinter
	
	''' <summary>
	''' Circular orifice sketch. Only IHONKAN = 1 draws anything. GX1 = 0 selects legend mode; any
	''' other GX1 is used as the origin of a numbered sketch for stage I1D.
	''' </summary>
	Public Sub HoOrifisEn(ByVal Pict2 As Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByVal GX1 As Single, ByVal GY1 As Single, ByVal Mojisize As Single, ByVal I1D As Integer)
		Dim labelText As String
		Dim coef2Text As String
		Dim textMode As Long
		Dim FLGNEW As Integer
		
		If IHONKAN <> 1 Then Exit Sub
		' In legend mode the origin and text size come from BAI. All three cases place the origin
		' at 5·BAI, and only Mojisize changes: BAI 0.8 gives 2, BAI 1.5 gives origin 7.5 and
		' Mojisize 3, and BAI 3 gives 4.
		If GX1 = 0 Then 
			Select Case BAI
				Case Is <= 1
					GX1 = 5 * BAI
					GY1 = 5 * BAI
					Mojisize = 2
				Case Is <= 2
					GX1 = 5 * BAI
					GY1 = 5 * BAI
					Mojisize = 3
				Case Else
					GX1 = 5 * BAI
					GY1 = 5 * BAI
					Mojisize = 4
			End Select
			' Label PrnText calls receive textMode 9 in legend mode and 0 in numbered mode.
			' Formula lines printed with PrnTani always receive 0.
			textMode = 9
			DrainageState.ttl = "円形オリフィスの入力項目"
			PrintRenderer.PrnText((GX1 - 0 * BAI), (GY1 - 0 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
			' FLGNEW records the mode for the rest of the sub: 0 prints field names and 1 prints
			' actual values.
			FLGNEW = 0
		Else
			textMode = 0
			' Puts the stage number into the title, e.g. I1D = 2 gives "No1-2段目 円形オリフィス".
			DrainageState.ttl = "No1-" & I1D & "段目 円形オリフィス"
			PrintRenderer.PrnText((GX1 - 0 * BAI), (GY1 - 0 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
			FLGNEW = 1
		End If
		' The seven segments form one connected channel profile in pen PRITPB, with each end point
		' starting the next segment. In BAI units it runs from (5,6) down to the bed at y 16
		' between x 13 and 23, then up to 13 and back to y 6 at x 34. HoOrifisBox draws the same
		' profile.
		PrintRenderer.PrnLine((GX1 + 5 * BAI), (GY1 + 6 * BAI), (GX1 + 8 * BAI), (GY1 + 6 * BAI), DrainageState.PRITPB, 0, 0)
		PrintRenderer.PrnLine((GX1 + 8 * BAI), (GY1 + 6 * BAI), (GX1 + 13 * BAI), (GY1 + 16 * BAI), DrainageState.PRITPB, 0, 0)
		PrintRenderer.PrnLine((GX1 + 13 * BAI), (GY1 + 16 * BAI), (GX1 + 23 * BAI), (GY1 + 16 * BAI), DrainageState.PRITPB, 0, 0)
		PrintRenderer.PrnLine((GX1 + 23 * BAI), (GY1 + 16 * BAI), (GX1 + 24.5 * BAI), (GY1 + 13 * BAI), DrainageState.PRITPB, 0, 0)
		PrintRenderer.PrnLine((GX1 + 24.5 * BAI), (GY1 + 13 * BAI), (GX1 + 27.5 * BAI), (GY1 + 13 * BAI), DrainageState.PRITPB, 0, 0)
		PrintRenderer.PrnLine((GX1 + 27.5 * BAI), (GY1 + 13 * BAI), (GX1 + 31 * BAI), (GY1 + 6 * BAI), DrainageState.PRITPB, 0, 0)
		PrintRenderer.PrnLine((GX1 + 31 * BAI), (GY1 + 6 * BAI), (GX1 + 34 * BAI), (GY1 + 6 * BAI), DrainageState.PRITPB, 0, 0)
		
		' Wall and section detail in pen PRITPP. The circle of radius BAI centred at (32,12) sits
		' inside the box spanning 30.5–33.5 by 10.5–14 and shows the opening. 6.28 is roughly 2π,
		' so the full circle is drawn.
		PrintRenderer.PrnBox((GX1 + 26.5 * BAI), (GY1 + 10.5 * BAI), (GX1 + 27.5 * BAI), (GY1 + 14 * BAI), DrainageState.PRITPP, 0, 0)
		PrintRenderer.PrnLine((GX1 + 27.5 * BAI), (GY1 + 13 * BAI), (GX1 + 30 * BAI), (GY1 + 15 * BAI), DrainageState.PRITPP, 0, 0)
		PrintRenderer.PrnLine((GX1 + 27.7 * BAI), (GY1 + 12.5 * BAI), (GX1 + 30.5 * BAI), (GY1 + 14.8 * BAI), DrainageState.PRITPP, 0, 0)
		PrintRenderer.PrnBox((GX1 + 30.5 * BAI), (GY1 + 10.5 * BAI), (GX1 + 33.5 * BAI), (GY1 + 14 * BAI), DrainageState.PRITPP, 0, 0)
		PrintRenderer.PrnCircle((GX1 + 32 * BAI), (GY1 + 12 * BAI), BAI, 0, 6.28!, DrainageState.PRITPP, 0, 0)
		PrintRenderer.PrnLine((GX1 + 37 * BAI), (GY1 + 13 * BAI), (GX1 + 39 * BAI), (GY1 + 13 * BAI), DrainageState.PRITPP, 0, 0)
		If FLGNEW = 1 Then 
			' IENORIFIS picks the source arrays. With 1, the sill comes from HeightLevel (three
			' subscripts) and the diameter from ENOLD. Otherwise they come from HLLOLD and LBOLD,
			' both with fourth subscript 1.
			If DrainageState.IENORIFIS = 1 Then 
				' Three decimals are kept, so a sill of 1.2 prints as "敷高HL=1.200(m)".
				DrainageState.ttl = "敷高HL=" & PrintRenderer.format2(DrainageState.HeightLevel(DrainageState.CurrentRow, DrainageState.ColumnIndex2, I1D), "###0.000") & "(m)"
			Else
				DrainageState.ttl = "敷高HL=" & PrintRenderer.format2(DrainageState.HLLOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, I1D, 1), "###0.000") & "(m)"
			End If
		Else
			DrainageState.ttl = "敷高(HL)"
		End If
		PrintRenderer.PrnText((GX1 + 40 * BAI), (GY1 + 14 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
		If FLGNEW = 1 Then 
			If DrainageState.IENORIFIS = 1 Then 
				DrainageState.ttl = "直径R=" & PrintRenderer.format2(DrainageState.ENOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, I1D, 1), "#0.000") & "(m)"
			Else
				DrainageState.ttl = "直径R=" & PrintRenderer.format2(DrainageState.LBOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, I1D, 1), "#0.000") & "(m)"
			End If
		Else
			DrainageState.ttl = "呑口断面径(R:直径)"
		End If
		PrintRenderer.PrnText((GX1 + 40 * BAI), (GY1 + 11.5 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
		
		' Vertical dimension at x 35 from y 11 to 13, spanning the opening and labelled R. ITangle
		' is 1 only for this call.
		DrainageState.ITangle = 1
		labelText = "   R"
		PrintRenderer.SunposenP(2, (GX1 + 35 * BAI), (GY1 + 11 * BAI), (GX1 + 35 * BAI), (GY1 + 13 * BAI), labelText, 2, 1, Mojisize, textMode)
		DrainageState.ITangle = 0
		' Water surface line at y 9 from x 9.5 to 29.5, with PrintRenderer.Water placed on it at x
		' 15.
		PrintRenderer.PrnLine((GX1 + 9.5 * BAI), (GY1 + 9 * BAI), (GX1 + 29.5 * BAI), (GY1 + 9 * BAI), DrainageState.PRITPP, 0, 0)
		PrintRenderer.Water(Pict2, (GX1 + 15 * BAI), (GY1 + 9 * BAI), " ")
		If FLGNEW = 1 Then 
			' C1 and C2 are each formatted once to three decimals and then reused inside the
			' formula strings below.
			labelText = PrintRenderer.format2(DrainageState.KEIC1OLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, I1D, 1), "#0.000")
			coef2Text = PrintRenderer.format2(DrainageState.KEIC2OLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, I1D, 1), "#0.000")
			' With IENORIFIS = 1 the formula text is written in DL and BL with three regimes of H.
			' The orifice form applies at or above HL+1.8·DL, the weir form at or below HL+1.2·DL,
			' and linear interpolation between them.
			If DrainageState.IENORIFIS = 1 Then 
				_formulaLabel = "放流量Q (HL+1.8･DL≦H) Q=" & labelText & "･DL･BL"
				_valueLabel = "2g(H-HL-0.5･DL)"
				_formulaTail = ""
				' RutoQ receives the leading text, the expression 2g(H−HL−0.5·DL) of the orifice
				' formula, and an empty tail.
				PrintRenderer.RutoQ(Pict2, (GX1 - 0 * BAI), (GY1 + 21 * BAI), _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
				DrainageState.ttl = "　　　  (H≦HL+1.2･DL) Q=" & coef2Text & "･BL(H-HL)^^3/2 "
				PrintRenderer.PrnTani((GX1 - 0 * BAI), (GY1 + 25 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				DrainageState.ttl = "　　　  (HL+1.2･DL<H<HL+1.8･DL) 直線近似"
				PrintRenderer.PrnTani((GX1 - 0 * BAI), (GY1 + 29 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
			Else
				DrainageState.ttl = "(HL+1.8･R≦H) Q=" & labelText & "･π･(R/2)**2･"
				PrintRenderer.PrnTani((GX1 - 0 * BAI), (GY1 + 21 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				' The radical must continue right after the printed text, so its x is derived from
				' the text's LenMbcs width. For example, Mojisize 3 and a LenMbcs of 40 give XXX1
				' = GX1 + 60 − 6 = GX1 + 54.
				DrainageState.XXX1 = GX1 + PrintRenderer.LenMbcs(DrainageState.ttl) * Mojisize / 2 - 8 * Mojisize / 4
				_formulaLabel = ""
				_valueLabel = "2g(H-HL-0.5･R)"
				_formulaTail = ""
				PrintRenderer.RutoQ(Pict2, DrainageState.XXX1, (GY1 + 21 * BAI), _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
				' The small-orifice summation regime applies for H ≤ HL+R. Its radical is placed
				' after this text by the same width rule.
				DrainageState.ttl = "(H≦HL+R) Q=Σ(" & coef2Text & "･BL･dZ･"
				PrintRenderer.PrnTani((GX1 - 0 * BAI), (GY1 + 26 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				DrainageState.XXX1 = (GX1 - 0 * BAI) + PrintRenderer.LenMbcs(DrainageState.ttl) * Mojisize / 2 - 2
				_formulaLabel = ""
				_valueLabel = "2g･Z"
				_formulaTail = ""
				PrintRenderer.RutoQ(Pict2, DrainageState.XXX1, (GY1 + 26 * BAI), _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
				' The closing parenthesis is printed at the same XXX1 that was passed to RutoQ.
				DrainageState.ttl = ")"
				PrintRenderer.PrnTani(DrainageState.XXX1, (GY1 + 26 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				DrainageState.ttl = "(微小ｵﾘﾌｨｽの集合で計算 BL:幅 dZ:高さ Z:水位-ｵﾘﾌｨｽ間の高さ)"
				PrintRenderer.PrnTani((GX1 + 5 * BAI), (GY1 + 30 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				DrainageState.ttl = "(HL+R<H<HL+1.8･R) 直線近似"
				PrintRenderer.PrnTani((GX1 - 0 * BAI), (GY1 + 35 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
			End If
		Else
			' Legend mode names each coefficient on the left and shows its formula from x =
			' GX1+25·BAI on the same row.
			DrainageState.ttl = "ｵﾘﾌｨｽの流量係数(C1)"
			PrintRenderer.PrnText((GX1 - 0 * BAI), (GY1 + 21 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
			If DrainageState.IENORIFIS = 1 Then 
				_formulaLabel = "Q=C1･DL･BL"
				_valueLabel = "2g(H-HL-0.5･DL)"
				_formulaTail = ""
				PrintRenderer.RutoQ(Pict2, (GX1 + 25 * BAI), (GY1 + 21 * BAI), _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
				DrainageState.ttl = "(一般にC1=0.6)"
				' This branch does not assign XXX1, so the note is placed at whatever XXX1 earlier
				' code left in DrainageState.
				PrintRenderer.PrnText(DrainageState.XXX1, (GY1 + 21 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				DrainageState.ttl = "堰の流量係数(C2)"
				PrintRenderer.PrnText((GX1 - 0 * BAI), (GY1 + 25 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
				DrainageState.ttl = "Q=C2･BL(H-HL)^^3/2  (一般にC2=1.8)"
				PrintRenderer.PrnTani((GX1 + 25 * BAI), (GY1 + 25 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
			Else
				DrainageState.ttl = "Q=C1･π･(R/2)**2･"
				PrintRenderer.PrnTani((GX1 + 25 * BAI), (GY1 + 21 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				DrainageState.XXX1 = (GX1 + 25 * BAI) + PrintRenderer.LenMbcs(DrainageState.ttl) * Mojisize / 2 - 7 * Mojisize / 4
				_formulaLabel = ""
				_valueLabel = "2g(H-HL-0.5･R)"
				_formulaTail = ""
				PrintRenderer.RutoQ(Pict2, DrainageState.XXX1, (GY1 + 21 * BAI), _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
				DrainageState.ttl = "  (HL+1.8･R≦H)"
				PrintRenderer.PrnTani(DrainageState.XXX1, (GY1 + 21 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				DrainageState.ttl = "微小ｵﾘﾌｨｽスの流量係数(C2)"
				PrintRenderer.PrnText((GX1 - 0 * BAI), (GY1 + 29 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
				DrainageState.ttl = "Q=Σ(C2･BL･dZ･"
				PrintRenderer.PrnTani((GX1 + 25 * BAI), (GY1 + 29 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				DrainageState.XXX1 = (GX1 + 25 * BAI) + PrintRenderer.LenMbcs(DrainageState.ttl) * Mojisize / 2
				_formulaLabel = ""
				_valueLabel = "2g･Z"
				_formulaTail = ""
				PrintRenderer.RutoQ(Pict2, DrainageState.XXX1, (GY1 + 29 * BAI), _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
				DrainageState.ttl = ")  (H≦HL+R)"
				PrintRenderer.PrnTani(DrainageState.XXX1, (GY1 + 29 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				DrainageState.ttl = "(微小ｵﾘﾌｨｽの集合で計算)"
				PrintRenderer.PrnTani((GX1 + 27 * BAI), (GY1 + 34 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
			End If
		End If
		' Vertical dimension labelled 水位, drawn from the water line (y 9) to the bed (y 16) at x
		' 7, with ITangle raised only for the call.
		DrainageState.ITangle = 1
		labelText = "  水位"
		PrintRenderer.SunposenP(2, (GX1 + 7 * BAI), (GY1 + 9 * BAI), (GX1 + 7 * BAI), (GY1 + 16 * BAI), labelText, 1, 1, Mojisize, 0)
		DrainageState.ITangle = 0
	End Sub
	
	''' <summary>
	''' Rectangular orifice sketch. The gate, scaling rule, title and channel profile are the same
	''' as in HoOrifisEn, but the opening is drawn as a box with both width and height dimensions.
	''' </summary>
	Public Sub HoOrifisBox(ByVal Pict2 As Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByVal GX1 As Single, ByVal GY1 As Single, ByVal Mojisize As Single, ByVal I1D As Integer)
		Dim labelText As String
		Dim coef2Text As String
		Dim textMode As Long
		Dim FLGNEW As Integer
		
		If IHONKAN <> 1 Then Exit Sub
		If GX1 = 0 Then 
			Select Case BAI
				Case Is <= 1
					GX1 = 5 * BAI
					GY1 = 5 * BAI
					Mojisize = 2
				Case Is <= 2
					GX1 = 5 * BAI
					GY1 = 5 * BAI
					Mojisize = 3
				Case Else
					GX1 = 5 * BAI
					GY1 = 5 * BAI
					Mojisize = 4
			End Select
			textMode = 9
			DrainageState.ttl = "矩形オリフィスの入力項目"
			PrintRenderer.PrnText((GX1 - 0 * BAI), (GY1 - 0 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
			FLGNEW = 0
		Else
			textMode = 0
			DrainageState.ttl = "No1-" & I1D & "段目 矩形オリフィス"
			PrintRenderer.PrnText((GX1 - 0 * BAI), (GY1 - 0 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
			FLGNEW = 1
		End If
		PrintRenderer.PrnLine((GX1 + 5 * BAI), (GY1 + 6 * BAI), (GX1 + 8 * BAI), (GY1 + 6 * BAI), DrainageState.PRITPB, 0, 0)
		PrintRenderer.PrnLine((GX1 + 8 * BAI), (GY1 + 6 * BAI), (GX1 + 13 * BAI), (GY1 + 16 * BAI), DrainageState.PRITPB, 0, 0)
		PrintRenderer.PrnLine((GX1 + 13 * BAI), (GY1 + 16 * BAI), (GX1 + 23 * BAI), (GY1 + 16 * BAI), DrainageState.PRITPB, 0, 0)
		PrintRenderer.PrnLine((GX1 + 23 * BAI), (GY1 + 16 * BAI), (GX1 + 24.5 * BAI), (GY1 + 13 * BAI), DrainageState.PRITPB, 0, 0)
		PrintRenderer.PrnLine((GX1 + 24.5 * BAI), (GY1 + 13 * BAI), (GX1 + 27.5 * BAI), (GY1 + 13 * BAI), DrainageState.PRITPB, 0, 0)
		PrintRenderer.PrnLine((GX1 + 27.5 * BAI), (GY1 + 13 * BAI), (GX1 + 31 * BAI), (GY1 + 6 * BAI), DrainageState.PRITPB, 0, 0)
		PrintRenderer.PrnLine((GX1 + 31 * BAI), (GY1 + 6 * BAI), (GX1 + 34 * BAI), (GY1 + 6 * BAI), DrainageState.PRITPB, 0, 0)
		
		PrintRenderer.PrnBox((GX1 + 26.5 * BAI), (GY1 + 10.5 * BAI), (GX1 + 27.5 * BAI), (GY1 + 14 * BAI), DrainageState.PRITPP, 0, 0)
		PrintRenderer.PrnLine((GX1 + 27.5 * BAI), (GY1 + 13 * BAI), (GX1 + 30 * BAI), (GY1 + 15 * BAI), DrainageState.PRITPP, 0, 0)
		PrintRenderer.PrnLine((GX1 + 27.7 * BAI), (GY1 + 12.5 * BAI), (GX1 + 30.5 * BAI), (GY1 + 14.8 * BAI), DrainageState.PRITPP, 0, 0)
		PrintRenderer.PrnBox((GX1 + 30.5 * BAI), (GY1 + 10.5 * BAI), (GX1 + 33.5 * BAI), (GY1 + 14 * BAI), DrainageState.PRITPP, 0, 0)
		PrintRenderer.PrnBox((GX1 + 31 * BAI), (GY1 + 11 * BAI), (GX1 + 33 * BAI), (GY1 + 13 * BAI), DrainageState.PRITPP, 0, 0)
		PrintRenderer.PrnLine((GX1 + 37 * BAI), (GY1 + 13 * BAI), (GX1 + 39 * BAI), (GY1 + 13 * BAI), DrainageState.PRITPP, 0, 0)
		If FLGNEW = 1 Then 
			' The values always come from HLLOLD, LBOLD and DLOLD, and IENORIFIS is not consulted
			' in this sub.
			DrainageState.ttl = "敷高HL=" & PrintRenderer.format2(DrainageState.HLLOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, I1D, 1), "###0.000") & "(m)"
		Else
			DrainageState.ttl = "敷高(HL)"
		End If
		PrintRenderer.PrnText((GX1 + 40 * BAI), (GY1 + 14 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
		If FLGNEW = 1 Then 
			DrainageState.ttl = "BL=" & PrintRenderer.format2(DrainageState.LBOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, I1D, 1), "#0.000") & "(m)"
		Else
			DrainageState.ttl = "呑口断面幅(BL)"
		End If
		PrintRenderer.PrnText((GX1 + 40 * BAI), (GY1 + 9.5 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
		
		labelText = " BL"
		' Horizontal dimension, kind 1, with equal y at both ends. ITangle stays 0 here, whereas
		' the vertical kind-2 calls raise it to 1.
		PrintRenderer.SunposenP(1, (GX1 + 31 * BAI), (GY1 + 16 * BAI), (GX1 + 33 * BAI), (GY1 + 16 * BAI), labelText, 2, 1, Mojisize, textMode)
		If FLGNEW = 1 Then 
			DrainageState.ttl = "DL=" & PrintRenderer.format2(DrainageState.DLOLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, I1D, 1), "#0.000") & "(m)"
		Else
			DrainageState.ttl = "呑口断面高さ(DL)"
		End If
		PrintRenderer.PrnText((GX1 + 40 * BAI), (GY1 + 11.5 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
		
		DrainageState.ITangle = 1
		labelText = "   DL"
		PrintRenderer.SunposenP(2, (GX1 + 35 * BAI), (GY1 + 11 * BAI), (GX1 + 35 * BAI), (GY1 + 13 * BAI), labelText, 2, 1, Mojisize, textMode)
		DrainageState.ITangle = 0
		PrintRenderer.PrnLine((GX1 + 9.5 * BAI), (GY1 + 9 * BAI), (GX1 + 29.5 * BAI), (GY1 + 9 * BAI), DrainageState.PRITPP, 0, 0)
		PrintRenderer.Water(Pict2, (GX1 + 15 * BAI), (GY1 + 9 * BAI), " ")
		' IMIEKEN = 1 swaps in a different formula set. Numbered mode shows 0.6·√g·BL(H−HL)^1.5
		' for HL ≤ H ≤ HL+DL and the orifice form above HL+DL. Legend mode explains the special C1
		' inputs 9.0 and 9.9.
		If DrainageState.IMIEKEN = 1 Then 
			If FLGNEW = 1 Then 
				_formulaLabel = "放流量Q (HL≦H≦HL+DL) Q=0.6･"
				_valueLabel = "g"
				_formulaTail = ""
				PrintRenderer.RutoQ(Pict2, (GX1 - 0 * BAI), (GY1 + 21 * BAI), _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
				DrainageState.ttl = "･BL(H-HL)**1.5"
				' This branch does not assign XXX1, so the text uses the value already in
				' DrainageState when it is reached.
				PrintRenderer.PrnTani(DrainageState.XXX1, (GY1 + 21 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				_formulaLabel = "　　　  (HL+DL＜H) Q=C1･DL･BL"
				_valueLabel = "2g(H-HL-0.5･DL)"
				_formulaTail = ""
				PrintRenderer.RutoQ(Pict2, (GX1 - 0 * BAI), (GY1 + 25 * BAI), _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
			Else
				DrainageState.ttl = "オリフィスの流量係数(C1)"
				PrintRenderer.PrnText((GX1 - 0 * BAI), (GY1 + 21 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
				DrainageState.ttl = " C1=9.0を入力した場合 hi/aによりC1が変化"
				PrintRenderer.PrnTani((GX1 - 0 * BAI), (GY1 + 25 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				DrainageState.ttl = " C1=9.9を入力した場合 C1=0.85(ﾍﾞﾙﾏｳｽ)固定"
				PrintRenderer.PrnTani((GX1 - 0 * BAI), (GY1 + 29 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
			End If
		Else
			' Without IMIEKEN, numbered mode prints the same three-regime text as the circular
			' IENORIFIS = 1 case. Here the third line sits at y+28 rather than y+29.
			If FLGNEW = 1 Then 
				labelText = PrintRenderer.format2(DrainageState.KEIC1OLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, I1D, 1), "#0.000")
				coef2Text = PrintRenderer.format2(DrainageState.KEIC2OLD(DrainageState.CurrentRow, DrainageState.ColumnIndex2, I1D, 1), "#0.000")
				_formulaLabel = "放流量Q (HL+1.8･DL≦H) Q=" & labelText & "･DL･BL"
				_valueLabel = "2g(H-HL-0.5･DL)"
				_formulaTail = ""
				PrintRenderer.RutoQ(Pict2, (GX1 - 0 * BAI), (GY1 + 21 * BAI), _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
				DrainageState.ttl = "　　　  (H≦HL+1.2･DL) Q=" & coef2Text & "･BL(H-HL)^^3/2 "
				PrintRenderer.PrnTani((GX1 - 0 * BAI), (GY1 + 25 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				DrainageState.ttl = "　　　  (HL+1.2･DL<H<HL+1.8･DL) 直線近似"
				PrintRenderer.PrnTani((GX1 - 0 * BAI), (GY1 + 28 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
			Else
				DrainageState.ttl = "オリフィスの流量係数(C1)"
				PrintRenderer.PrnText((GX1 - 0 * BAI), (GY1 + 21 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
				_formulaLabel = "Q=C1･DL･BL"
				_valueLabel = "2g(H-HL-0.5･DL)"
				_formulaTail = ""
				PrintRenderer.RutoQ(Pict2, (GX1 + 25 * BAI), (GY1 + 21 * BAI), _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
				DrainageState.XXX1 = (GX1 + 25 * BAI) + PrintRenderer.LenMbcs(DrainageState.ttl)
				DrainageState.ttl = Space(CInt(7 * BAI)) & "(一般にC1=0.6)"
				PrintRenderer.PrnText(DrainageState.XXX1, (GY1 + 21 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
				DrainageState.ttl = "堰の流量係数(C2)"
				PrintRenderer.PrnText((GX1 - 0 * BAI), (GY1 + 25 * BAI), 0, DrainageState.ttl, 0, Mojisize, textMode)
				DrainageState.ttl = "Q=C2･BL(H-HL)^^3/2  (一般にC2=1.8)"
				PrintRenderer.PrnTani((GX1 + 25 * BAI), (GY1 + 25 * BAI), 0, DrainageState.ttl, 0, Mojisize, 0)
			End If
		End If
		' The same water-level dimension as the circular sketch, from y 9 to 16 at x 7.
		DrainageState.ITangle = 1
		labelText = "  水位"
		PrintRenderer.SunposenP(2, (GX1 + 7 * BAI), (GY1 + 9 * BAI), (GX1 + 7 * BAI), (GY1 + 16 * BAI), labelText, 1, 1, Mojisize, 0)
		DrainageState.ITangle = 0
	End Sub
	
End Module
End Namespace
