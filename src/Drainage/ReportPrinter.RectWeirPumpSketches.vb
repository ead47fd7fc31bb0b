' Draws explanatory cross-section sketches of outlet types for one stage of a discharge structure:
' a rectangular spillway weir, a dug pond bottom with no outlet, a pump, and a pump with a
' separate adjustment tank. Each routine works in a local grid whose units are multiplied by BAI
' and offset by GX1 and GY1. Each routine draws through the shared PrnLine, PrnText, PrnTani,
' SunposenP, Water and box helpers. Passing GX1 = 0 gives a template sketch with generic labels
' and a computed origin. Any other GX1 prints the stored values of stage I1D for the current row
' and column. The module-level ttl string and ITangle flag are reused between calls, so each label
' is built just before it is drawn.
Option Strict Off
Option Explicit On
Namespace Drainage
Partial Module ReportPrinter
	''' <summary>
	''' Draws the rectangular weir (spillway only) when IHONKAN is 1; any other value draws nothing.
	''' GX1 and GY1 are ByVal, so resetting them in template mode affects only this call.
	''' </summary>
	Public Sub HoSekiKukei(ByVal Pict2 As System.Windows.Forms.Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByVal GX1 As Single, ByVal GY1 As Single, ByVal Mojisize As Single, ByVal I1D As Integer)
		If IHONKAN = 1 Then
			Dim caption As String
			Dim ILINE As Long
			Dim IKAISUU As Integer
			' GX1 = 0 is the template switch. Every branch puts the origin at 5*BAI on both axes,
			' and only the text size changes with the scale tier. For example, BAI = 1.5 falls in
			' the second case, giving an origin of 7.5, 7.5 and Mojisize 3.
			If GX1 = 0 Then
				Select Case BAI
					Case Is <= 1
						GX1 = 5 * BAI : GY1 = 5 * BAI : Mojisize = 2
					Case Is <= 2
						GX1 = 5 * BAI : GY1 = 5 * BAI : Mojisize = 3
					Case Else
						GX1 = 5 * BAI : GY1 = 5 * BAI : Mojisize = 4
				End Select
				' Template mode passes ILINE = 9 to the labels that carry input values, and data
				' mode passes 0. Captions that never change are passed 0 in both modes.
				ILINE = 9
				ttl = "矩形堰(洪水吐のみ)断面の入力項目"
				PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ILINE)
				' IKAISUU records the mode for the rest of the routine: 0 prints parameter names,
				' and 1 prints values read at (CurrentRow, ColumnIndex2, I1D, 1).
				IKAISUU = 0
			Else
				ILINE = 0
				ttl = "No1-" & CStr(I1D) & "段目 矩形堰(洪水吐のみ)"
				PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ILINE)
				IKAISUU = 1
			End If

			' Bold outline in grid units: the banks at height 6 meet walls at x 8 and x 28, which
			' drop to the floor at 16. With BAI = 2 and origin 10, the floor spans x 26 to 66.
			PrnLine(GX1 + 5 * BAI, GY1 + 6 * BAI, GX1 + 8 * BAI, GY1 + 6 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 8 * BAI, GY1 + 6 * BAI, GX1 + 8 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 8 * BAI, GY1 + 16 * BAI, GX1 + 28 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 28 * BAI, GY1 + 16 * BAI, GX1 + 28 * BAI, GY1 + 6 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 28 * BAI, GY1 + 6 * BAI, GX1 + 31 * BAI, GY1 + 6 * BAI, PRITPB, 0, 0)
			' Thin water surface at height 9, so the H dimension (9 to 16) is shorter than the DL
			' dimension (6 to 16).
			PrnLine(GX1 + 8 * BAI, GY1 + 9 * BAI, GX1 + 28 * BAI, GY1 + 9 * BAI, PRITPP, 0, 0)

			Water(Pict2, GX1 + 20 * BAI, GY1 + 9 * BAI, " ")

			' ITangle is raised to 1 only around the vertical dimension calls and is set back to 0
			' right after them. This leaves it at 0 for the horizontal dimension and for the other
			' drawing calls.
			ITangle = 1
			If IKAISUU = 1 Then
				caption = "DL=" & format2(DLOLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000") & "(m)"
			Else
				caption = "高さDL(m)"
			End If
			SunposenP(2, GX1 + 2 * BAI, GY1 + 6 * BAI, GX1 + 2 * BAI, GY1 + 16 * BAI, caption, 1, 1, Mojisize, ILINE)
			ITangle = 0

			ITangle = 1
			caption = "水位H(m)"
			SunposenP(2, GX1 + 6 * BAI, GY1 + 9 * BAI, GX1 + 6 * BAI, GY1 + 16 * BAI, caption, 1, 1, Mojisize, 0)
			ITangle = 0

			If IKAISUU = 1 Then
				caption = "BL=" & format2(LBOLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000") & "(m)"
			Else
				caption = "幅BL(m)"
			End If
			' Horizontal dimension (first argument 1) under the floor, spanning the inner width
			' between the walls at 8 and 28.
			SunposenP(1, GX1 + 8 * BAI, GY1 + 18 * BAI, GX1 + 28 * BAI, GY1 + 18 * BAI, caption, 2, 1, Mojisize, ILINE)

			' Leader at floor height to the right of the section; the sill height HL is written
			' beside it.
			PrnLine(GX1 + 30 * BAI, GY1 + 16 * BAI, GX1 + 33 * BAI, GY1 + 16 * BAI, PRITPP, 0, 0)
			If IKAISUU = 1 Then
				ttl = "敷高HL=" & format2(HLLOLD(CurrentRow, ColumnIndex2, I1D, 1), "###0.000") & "(m)"
			Else
				ttl = "敷高(HL)"
			End If
			PrnText(GX1 + 33 * BAI, GY1 + 17 * BAI, 0, ttl, 0, Mojisize, ILINE)

			ttl = "洪水吐"
			PrnText(GX1 + 17 * BAI, GY1 + 13 * BAI, 0, ttl, 0, Mojisize, 0)

			' In data mode, caption becomes the stored coefficient, so the formula shows a number
			' in place of C2. Template mode instead prints an extra line that names C2 with its
			' usual value of 1.8.
			If IKAISUU = 1 Then
				caption = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000")
			Else
				ttl = "堰の流量係数C2(一般にC2=1.8)"
				PrnText(GX1 + 8 * BAI, GY1 + 23 * BAI, 0, ttl, 0, Mojisize, ILINE)
				caption = "C2"
			End If
			' Q = C2·BL·(H−HL)^1.5. For example, C2 = 1.8, BL = 2 and H − HL = 0.5 give 1.8 × 2 ×
			' 0.354, about 1.27.
			ttl = "放流量Q=" & caption & "･BL･(H-HL)**1.5"
			PrnTani(GX1 + 8 * BAI, GY1 + 26 * BAI, 0, ttl, 0, Mojisize, 0)
		End If
	End Sub
	''' <summary>
	''' Uses the same IHONKAN gate and mode switch as HoSekiKukei, drawing a dug pond bottom with no
	''' outlet. Only the water depth and the bottom sill height are labelled.
	''' </summary>
	Public Sub HoAnanashi(ByVal Pict2 As System.Windows.Forms.Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByVal GX1 As Single, ByVal GY1 As Single, ByVal Mojisize As Single, ByVal I1D As Integer)
		If IHONKAN = 1 Then
			Dim caption As String
			Dim ILINE As Long
			Dim IKAISUU As Integer
			If GX1 = 0 Then
				Select Case BAI
					Case Is <= 1
						GX1 = 5 * BAI : GY1 = 5 * BAI : Mojisize = 2
					Case Is <= 2
						GX1 = 5 * BAI : GY1 = 5 * BAI : Mojisize = 3
					Case Else
						GX1 = 5 * BAI : GY1 = 5 * BAI : Mojisize = 4
				End Select
				ILINE = 9
				ttl = "穴無底(施設のない池底)のときの入力項目"
				PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ILINE)
				IKAISUU = 0
			Else
				ILINE = 0
				ttl = "No1-" & CStr(I1D) & "段目 穴無底(施設のない池底)"
				PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ILINE)
				IKAISUU = 1
			End If


			' Two fixed text lines explain when this bottom type applies; they are the same in
			' both modes.
			ttl = "放流施設がなく、堀り込んだ池底を作る場合(ため池を"
			PrnText(GX1 - 0 * BAI, GY1 + 4 * BAI, 0, ttl, 0, Mojisize, 0)
			ttl = "兼用する場合等)に、最下段に使用し、池底の敷高設定"
			PrnText(GX1 - 0 * BAI, GY1 + 6 * BAI, 0, ttl, 0, Mojisize, 0)

			' Trapezoidal pond: banks at height 8, with sloped sides running down to a floor from
			' x 13 to 23 at height 18.
			PrnLine(GX1 + 5 * BAI, GY1 + 8 * BAI, GX1 + 8 * BAI, GY1 + 8 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 8 * BAI, GY1 + 8 * BAI, GX1 + 13 * BAI, GY1 + 18 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 13 * BAI, GY1 + 18 * BAI, GX1 + 23 * BAI, GY1 + 18 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 23 * BAI, GY1 + 18 * BAI, GX1 + 28 * BAI, GY1 + 8 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 28 * BAI, GY1 + 8 * BAI, GX1 + 31 * BAI, GY1 + 8 * BAI, PRITPB, 0, 0)
			' The water line starts at x 9.5 and ends at 26.5, where the sides cross height 11.
			' Each side moves 0.5 across per unit down, so 8 + 3 × 0.5 = 9.5.
			PrnLine(GX1 + 9.5 * BAI, GY1 + 11 * BAI, GX1 + 26.5 * BAI, GY1 + 11 * BAI, PRITPP, 0, 0)

			Water(Pict2, GX1 + 20 * BAI, GY1 + 11 * BAI, " ")

			' Two parallel thin lines lead away from the right bank and are labelled as the
			' discharge facility.
			PrnLine(GX1 + 27 * BAI, GY1 + 10 * BAI, GX1 + 35 * BAI, GY1 + 12 * BAI, PRITPP, 0, 0)
			PrnLine(GX1 + 27 * BAI, GY1 + 10.5 * BAI, GX1 + 35 * BAI, GY1 + 12.5 * BAI, PRITPP, 0, 0)
			ttl = "放流施設"
			PrnText(GX1 + 36 * BAI, GY1 + 13.5 * BAI, 0, ttl, 0, Mojisize, 0)

			ITangle = 1
			caption = "水位H(m)"
			SunposenP(2, GX1 + 7 * BAI, GY1 + 11 * BAI, GX1 + 7 * BAI, GY1 + 18 * BAI, caption, 1, 1, Mojisize, 0)
			ITangle = 0
			PrnLine(GX1 + 25 * BAI, GY1 + 18 * BAI, GX1 + 30 * BAI, GY1 + 18 * BAI, PRITPP, 0, 0)
			' Only the sill height has a stored value here; the water depth caption is the same in
			' both modes.
			If IKAISUU = 1 Then
				ttl = "敷高HL=" & format2(HLLOLD(CurrentRow, ColumnIndex2, I1D, 1), "###0.000") & "(m)"
			Else
				ttl = "池底の敷高(HL)"
			End If
			PrnText(GX1 + 32 * BAI, GY1 + 19 * BAI, 0, ttl, 0, Mojisize, ILINE)

			ttl = "ため池"
			PrnText(GX1 + 17 * BAI, GY1 + 15 * BAI, 0, ttl, 0, Mojisize, 0)

		End If
	End Sub
	''' <summary>
	''' Pump sketch with the same IHONKAN gate and mode switch. The printed note says the pump
	''' starts at sill HL and stops at Hu.
	''' </summary>
	Public Sub HoPonp(ByVal Pict2 As System.Windows.Forms.Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByVal GX1 As Single, ByVal GY1 As Single, ByVal Mojisize As Single, ByVal I1D As Integer)
		If IHONKAN = 1 Then
			Dim caption As String
			Dim ILINE As Long
			Dim IKAISUU As Integer
			If GX1 = 0 Then
				Select Case BAI
					Case Is <= 1
						GX1 = 5 * BAI : GY1 = 5 * BAI : Mojisize = 2
					Case Is <= 2
						GX1 = 5 * BAI : GY1 = 5 * BAI : Mojisize = 3
					Case Else
						GX1 = 5 * BAI : GY1 = 5 * BAI : Mojisize = 4
				End Select
				ILINE = 9
				ttl = "ポンプのときの入力項目"
				PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ILINE)
				IKAISUU = 0
			Else
				ILINE = 0
				ttl = "No1-" & CStr(I1D) & "段目 ポンプ"
				PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ILINE)
				IKAISUU = 1
			End If


			ttl = "ポンプはその敷高から作動開始し、停止敷高で停止する"
			PrnText(GX1 - 0 * BAI, GY1 + 4 * BAI, 0, ttl, 0, Mojisize, 0)

			' Pond outline with a step: the floor sits at height 20 from x 8 to 18, then a shelf
			' at height 17 runs from 19.5 to 22.5 before the right slope.
			PrnLine(GX1 + 0 * BAI, GY1 + 10 * BAI, GX1 + 3 * BAI, GY1 + 10 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 3 * BAI, GY1 + 10 * BAI, GX1 + 8 * BAI, GY1 + 20 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 8 * BAI, GY1 + 20 * BAI, GX1 + 18 * BAI, GY1 + 20 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 18 * BAI, GY1 + 20 * BAI, GX1 + 19.5 * BAI, GY1 + 17 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 19.5 * BAI, GY1 + 17 * BAI, GX1 + 22.5 * BAI, GY1 + 17 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 22.5 * BAI, GY1 + 17 * BAI, GX1 + 26 * BAI, GY1 + 10 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 26 * BAI, GY1 + 10 * BAI, GX1 + 29 * BAI, GY1 + 10 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 4.5 * BAI, GY1 + 13 * BAI, GX1 + 24.5 * BAI, GY1 + 13 * BAI, PRITPP, 0, 0)

			Water(Pict2, GX1 + 10 * BAI, GY1 + 13 * BAI, " ")

			' The pump is two filled rectangles: a base on the floor and a narrower shaft that
			' rises to height 10. The shaft's corners are given lower edge first.
			PrnBoxPaint(GX1 + 16 * BAI, GY1 + 19 * BAI, GX1 + 18 * BAI, GY1 + 20 * BAI, 0, 10)
			PrnBoxPaint(GX1 + 16.5 * BAI, GY1 + 19 * BAI, GX1 + 17.5 * BAI, GY1 + 10 * BAI, 0, 10)
			ttl = "ポンプ"
			PrnText(GX1 + 14 * BAI, GY1 + 9 * BAI, 0, ttl, 0, Mojisize, 0)
			If IKAISUU = 1 Then
				ttl = "ポンプ仕事量Qo=" & format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000000") & "(m3/s)"
			Else
				ttl = "ポンプ仕事量Qo(m3/s)"
			End If
			PrnTani(GX1 + 23 * BAI, GY1 + 9 * BAI, 0, ttl, 0, Mojisize, ILINE)

			ITangle = 1
			caption = "  水位"
			SunposenP(2, GX1 + 2 * BAI, GY1 + 13 * BAI, GX1 + 2 * BAI, GY1 + 20 * BAI, caption, 1, 1, Mojisize, ILINE)
			ITangle = 0

			PrnLine(GX1 + 20 * BAI, GY1 + 20 * BAI, GX1 + 24.5 * BAI, GY1 + 20 * BAI, PRITPP, 0, 0)
			' HL is read from HLLOLD and Hu from DLOLD. Their leaders sit at the floor height (20)
			' and the shelf height (17).
			If IKAISUU = 1 Then
				ttl = "開始敷高HL=" & format2(HLLOLD(CurrentRow, ColumnIndex2, I1D, 1), "###0.000") & "(m)"
			Else
				ttl = "ポンプ開始敷高HL"
			End If
			PrnText(GX1 + 25 * BAI, GY1 + 21 * BAI, 0, ttl, 0, Mojisize, ILINE)

			PrnLine(GX1 + 23 * BAI, GY1 + 17 * BAI, GX1 + 24.5 * BAI, GY1 + 17 * BAI, PRITPP, 0, 0)
			If IKAISUU = 1 Then
				ttl = "停止敷高Hu=" & format2(DLOLD(CurrentRow, ColumnIndex2, I1D, 1), "###0.000") & "(m)"
			Else
				ttl = "ポンプ停止敷高Hu"
			End If
			PrnText(GX1 + 25 * BAI, GY1 + 18 * BAI, 0, ttl, 0, Mojisize, ILINE)

		End If
	End Sub
	''' <summary>
	''' Pump sketch with an adjustment tank beside the pond. Unlike the other routines, it has no
	''' IHONKAN gate and always draws. IENBOX1 picks the shape of the opening in the tank.
	''' </summary>
	Public Sub HoPonpToshiGata(ByVal Pict2 As System.Windows.Forms.Control, ByVal IENBOX1 As Integer, ByVal BAI As Single, ByVal GX1 As Single, ByVal GY1 As Single, ByVal Mojisize As Single, ByVal I1D As Integer)
		'  IENBOX1 = 1 : 長方形
		'          = 2 : 円

		Dim ILINE As Long
		Dim IKAISUU As Integer
		If GX1 = 0 Then
			Select Case BAI
				Case Is <= 1
					GX1 = 5 * BAI : GY1 = 5 * BAI : Mojisize = 2
				Case Is <= 2
					GX1 = 5 * BAI : GY1 = 5 * BAI : Mojisize = 3
				Case Else
					GX1 = 5 * BAI : GY1 = 5 * BAI : Mojisize = 4
			End Select
			ILINE = 9
			ttl = "ポンプのときの入力項目"
			PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ILINE)
			IKAISUU = 0
		Else
			ILINE = 0
			ttl = "No1-" & CStr(I1D) & "段目 ポンプ"
			PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ILINE)
			IKAISUU = 1
		End If


		ttl = "ポンプはその敷高から作動開始し、停止敷高で停止する"
		PrnText(GX1 - 0 * BAI, GY1 + 4 * BAI, 0, ttl, 0, Mojisize, 0)

		' The tank spans x 8 to 15. Its shared wall at x 15 stops at height 9, below the water
		' line at 8, while the outer walls reach height 6.
		PrnLine(GX1 + 8 * BAI, GY1 + 6 * BAI, GX1 + 8 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
		PrnLine(GX1 + 8 * BAI, GY1 + 16 * BAI, GX1 + 15 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
		PrnLine(GX1 + 15 * BAI, GY1 + 16 * BAI, GX1 + 15 * BAI, GY1 + 9 * BAI, PRITPB, 0, 0)

		PrnLine(GX1 + 15 * BAI, GY1 + 16 * BAI, GX1 + 29.5 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
		PrnLine(GX1 + 29.5 * BAI, GY1 + 16 * BAI, GX1 + 29.5 * BAI, GY1 + 6 * BAI, PRITPB, 0, 0)

		PrnLine(GX1 + 6 * BAI, GY1 + 6 * BAI, GX1 + 8 * BAI, GY1 + 6 * BAI, PRITPP, 0, 0)

		ttl = "HHWL"
		PrnText(GX1 + 2 * BAI, GY1 + 7 * BAI, 0, ttl, 0, Mojisize, 0)

		PrnLine(GX1 + 8 * BAI, GY1 + 8 * BAI, GX1 + 29.5 * BAI, GY1 + 8 * BAI, PRITPP, 0, 0)

		Water(Pict2, GX1 + 23 * BAI, GY1 + 8 * BAI, " ")

		ttl = "調整漕"
		PrnText(GX1 + 9 * BAI, GY1 + 13 * BAI, 0, ttl, 0, Mojisize, 0)

		' IENBOX1 = 2 draws a full circle of radius BAI (0 to 6.28 radians) centred at 11.5, 15.
		' Any other value draws a 2 by 2 square in the same place.
		If IENBOX1 = 2 Then
			PrnCircle(GX1 + 11.5 * BAI, GY1 + 15 * BAI, BAI, 0, 6.28, 2, 0, 0)
		Else
			PrnBox(GX1 + 10.5 * BAI, GY1 + 14 * BAI, GX1 + 12.5 * BAI, GY1 + 16 * BAI, PRITPP, 0, 0)
		End If

		ttl = "調節池"
		PrnText(GX1 + 21 * BAI, GY1 + 13 * BAI, 0, ttl, 0, Mojisize, 0)

		PrnBoxPaint(GX1 + 16 * BAI, GY1 + 15 * BAI, GX1 + 18 * BAI, GY1 + 16 * BAI, 0, 10)
		PrnBoxPaint(GX1 + 16.5 * BAI, GY1 + 15 * BAI, GX1 + 17.5 * BAI, GY1 + 10 * BAI, 0, 10)

		ttl = "ポンプ"
		PrnText(GX1 + 15.5 * BAI, GY1 + 10 * BAI, 0, ttl, 0, Mojisize, 0)

		' In data mode, this routine reads KEIC1D, HeightLevelBackup (three indices) and
		' DepthLevelBackup, not the arrays used by HoPonp.
		If IKAISUU = 1 Then
			ttl = "ポンプ仕事量Qo=" & format2(KEIC1D(CurrentRow, ColumnIndex2, I1D, 1), "#0.000000") & "(m3/s)"
		Else
			ttl = "ポンプ仕事量Qo(m3/s)"
		End If

		PrnTani(GX1 + 35 * BAI, GY1 + 8 * BAI, 0, ttl, 0, Mojisize, ILINE)


		' Leaders at heights 16 and 12, right of the pond, carry the start and stop levels, with
		' their text placed at x 35.
		PrnLine(GX1 + 30 * BAI, GY1 + 16 * BAI, GX1 + 33 * BAI, GY1 + 16 * BAI, PRITPP, 0, 0)

		If IKAISUU = 1 Then
			ttl = "開始敷高HL=" & format2(HeightLevelBackup(CurrentRow, ColumnIndex2, I1D), "###0.000") & "(m)"
		Else
			ttl = "ポンプ開始敷高HL"
		End If

		PrnText(GX1 + 35 * BAI, GY1 + 17 * BAI, 0, ttl, 0, Mojisize, ILINE)


		PrnLine(GX1 + 30 * BAI, GY1 + 12 * BAI, GX1 + 33 * BAI, GY1 + 12 * BAI, PRITPP, 0, 0)

		If IKAISUU = 1 Then
			ttl = "停止敷高Hu=" & format2(DepthLevelBackup(CurrentRow, ColumnIndex2, I1D, 1), "###0.000") & "(m)"
		Else
			ttl = "ポンプ停止敷高Hu"
		End If

		PrnText(GX1 + 35 * BAI, GY1 + 13 * BAI, 0, ttl, 0, Mojisize, ILINE)


	End Sub

End Module
End Namespace
