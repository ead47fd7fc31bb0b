' Draws a report sketch of a rectangular infiltration pit and then the rows of its calculation
' formulas, using the module's Prn* drawing helpers in coordinates scaled by BAI. With IHONKAN = 1
' it draws an oblique box with a pipe, rubble and dimension labels, reading the *OLD arrays at
' (CurrentRow, ColumnIndex2, I1D, 1). Any other IHONKAN draws a section view and a plan view,
' labelled from the SIN* arrays. A caller passing GX1 = 0 gets an origin and text size chosen here
' and, in the oblique sketch, placeholder symbols instead of stored values. The formula rows are
' drawn by the SUBW*, SITA* and MIGISITA* routines, chosen by the infiltration case IT and by
' whether the width equals the length, and GX1, GY1 and Mojisize are ByRef, so the caller sees the
' positions and size left here.
Namespace Drainage
Partial Module ReportPrinter
	''' <summary>
	''' IHONKAN selects the drawing mode, BAI scales every offset, I1D is the stage index, and UNo
	''' is the second index into the SIN* arrays. GX1 = 0 on entry means "choose the origin and text
	''' size here".
	''' </summary>
	Public Sub HoSintoBoxMasu(ByVal Pict2 As Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByRef GX1 As Single, ByRef GY1 As Single, ByRef Mojisize As Single, ByVal I1D As Integer, ByVal UNo As Integer)

		Dim STR1, tani As String
		Dim KEISUSTR As String
		Dim SITATEMOJI, SITAYOKOMOJI As String
		Dim ttl1 As String
		Dim tankt As String
		Dim IT, IND1, IROW As Integer
		Dim I, J, I2, J2 As Integer
		Dim X1, Y1, X2, Y2, X3, Y3, X4, Y4 As Single
		Dim YOKOMOJI, TATEMOJI As Single
		Dim N As Single
		Dim M, N1, N2 As Integer
		Dim R, ZWLH, kugeki As Single
		Dim W, W2, W3 As Single
		Dim ITokusyu As Long

		' These defaults serve the IHONKAN = 1 path; the other path overwrites all four.
		SITATEMOJI = "設計浸透量Q(m3/s)"
		SITAYOKOMOJI = "×N/3600"
		tani = "Q"
		ttl1 = "H"
		If IHONKAN = 1 Then
			' A stage index of zero or below reads no arrays: widths come out as 0 and IT = 1, so
			' the combined side-and-bottom case is still drawn.
			If I1D > 0 Then
				KEISUSTR = format2(EIKYOKEISU1OLD(CurrentRow, ColumnIndex2, I1D, 1), "0.0##") & "×" & format2(EIKYOKEISU2OLD(CurrentRow, ColumnIndex2, I1D, 1), "0.0##")
				W = DLOLD(CurrentRow, ColumnIndex2, I1D, 1)
				W2 = LBOLD(CurrentRow, ColumnIndex2, I1D, 1)
				W3 = KEIC1OLD(CurrentRow, ColumnIndex2, I1D, 1)
				IT = ISINICHID(CurrentRow, ColumnIndex2, I1D, 1)
				ApplicableHeadCode = TEKIGOSUITO(CurrentRow, ColumnIndex2, I1D, 1)
			Else
				KEISUSTR = ""
				W = 0
				W2 = 0
				W3 = 0
				IT = 1
				ApplicableHeadCode = 1
			End If
		Else
			SITATEMOJI = "単位設計浸透量Qo(m3/hr/個)"
			SITAYOKOMOJI = ""
			' The coefficient text is two values joined by "×", each formatted to three decimals.
			KEISUSTR = format2(SINSUI(I1D, UNo), "0.000") & "×" & format2(SINME(I1D, UNo), "0.000")
			tani = "Qo"
			ttl1 = "D"
			' In this mode UNo doubles as the infiltration case, so only UNo values 1 to 3 get a
			' case label from the Select below.
			IT = UNo
			W = SINTATE(I1D, UNo)
			W2 = SINTATY(I1D, UNo)
			W3 = SINYOKO(I1D, UNo)
			ApplicableHeadCode = 1
		End If

		' IT 1 is side-and-bottom infiltration, 2 is bottom only and 3 is side only; the same code
		' later chooses which formula routines run.
		Select Case IT
			Case 1
				tankt = "側面･底面浸透"
			Case 2
				tankt = "底面浸透"
			Case 3
				tankt = "側面浸透"
		End Select


		If IHONKAN = 1 Then
			' Origin and text size follow the scale: BAI = 1.5 falls into the second case, giving
			' GX1 = 15, GY1 = 7.5 and Mojisize 3.
			If GX1 = 0 Then
				Select Case BAI
					Case Is <= 1
						GX1 = 5 * BAI
						GY1 = 5 * BAI
						Mojisize = 2
					Case Is <= 2
						GX1 = 10 * BAI
						GY1 = 5 * BAI
						Mojisize = 3
					Case Else
						GX1 = 7 * BAI
						GY1 = 5 * BAI
						Mojisize = 4
				End Select
				' The blank sheet prints its text with ITokusyu 9 and the filled sheet with 0;
				' IND1 records which sheet this is, for every label choice below.
				ITokusyu = 9
				ttl = "浸透矩形ますの入力項目(適用範囲：設計水頭≦2m)"
				PrnText(GX1 - 0 * BAI, GY1 + 0 * BAI, 0, ttl, 0, Mojisize, ITokusyu)
				IND1 = 0

			Else
				ITokusyu = 0
				ttl = "No1-" & I1D & "段目 浸透矩形ます(敷高=施設上面になるように自動セット)"
				PrnText(GX1 - 0 * BAI, GY1 + 0 * BAI, 0, ttl, 0, Mojisize, ITokusyu)
				IND1 = 1
			End If
			' GX2 and GY2 are module-level and mark the far corner of the sketch area, 45 by 37
			' BAI from the origin.
			GX2 = GX1 + 45 * BAI
			GY2 = GY1 + 37 * BAI
			' The box is drawn obliquely: the front face is a 15-by-15 BAI square from (7,12) to
			' (22,27), and receding edges go 18 right and 10 up. The top face therefore spans from
			' (7,12) back to (40,2).
			X1 = GX1 + 25 * BAI
			Y1 = GY1 + 2 * BAI
			X2 = GX1 + 40 * BAI
			Y2 = GY1 + 2 * BAI
			X3 = GX1 + 22 * BAI
			Y3 = GY1 + 12 * BAI
			X4 = GX1 + 7 * BAI
			Y4 = GY1 + 12 * BAI
			'矩形ます
			Poligon(X1, Y1, X2, Y2, X3, Y3, X4, Y4, PRITPB, 1, 0, 0)        '上
			X1 = GX1 + 7 * BAI
			Y1 = GY1 + 12 * BAI
			X2 = GX1 + 22 * BAI
			Y2 = GY1 + 12 * BAI
			X3 = GX1 + 22 * BAI
			Y3 = GY1 + 27 * BAI
			X4 = GX1 + 7 * BAI
			Y4 = GY1 + 27 * BAI
			Poligon(X1, Y1, X2, Y2, X3, Y3, X4, Y4, PRITPB, 1, 0, 0)        '底
			X1 = GX1 + 22 * BAI
			Y1 = GY1 + 12 * BAI
			X2 = GX1 + 40 * BAI
			Y2 = GY1 + 2 * BAI
			X3 = GX1 + 40 * BAI
			Y3 = GY1 + 17 * BAI
			X4 = GX1 + 22 * BAI
			Y4 = GY1 + 27 * BAI
			Poligon(X1, Y1, X2, Y2, X3, Y3, X4, Y4, PRITPB, 1, 0, 0)        '右
			X1 = GX1 + 22 * BAI
			Y1 = GY1 + 27 * BAI
			X2 = GX1 + 7 * BAI
			Y2 = GY1 + 27 * BAI
			X3 = GX1 + 25 * BAI
			Y3 = GY1 + 17 * BAI
			X4 = GX1 + 40 * BAI
			Y4 = GY1 + 17 * BAI
			' This last quadrilateral joins the rear corners and is drawn with PRITPP rather than
			' PRITPB.
			Poligon(X1, Y1, X2, Y2, X3, Y3, X4, Y4, PRITPP, 1, 0, 0)        '表
			'真鍮パイプ
			PrnEllipse(GX1 + 19 * BAI, GY1 + 5.5 * BAI, GX1 + 29 * BAI, GY1 + 8.5 * BAI, 3.14, 6.28, PRITPB, 0, 0)
			PrnEllipse(GX1 + 19 * BAI, GY1 + 4 * BAI, GX1 + 29 * BAI, GY1 + 7 * BAI, 0, 6.28, PRITPB, 0, 0)
			PrnEllipse(GX1 + 19 * BAI, GY1 + 20 * BAI, GX1 + 29 * BAI, GY1 + 23 * BAI, 0, 6.28, PRITPP, 0, 0)
			PrnLine(GX1 + 19 * BAI, GY1 + 5 * BAI, GX1 + 19 * BAI, GY1 + 22 * BAI, PRITPP, 0, 0)
			PrnLine(GX1 + 29 * BAI, GY1 + 5 * BAI, GX1 + 29 * BAI, GY1 + 22 * BAI, PRITPP, 0, 0)
			'砕石
			For I = 1 To 5
				N = 0
				For J = 1 To 8 - I
					N = N + 1
					PrnCircle(GX1 + 7 * BAI + 1 * BAI + (N - 1) * 1.5 * BAI, GY1 + 15 * BAI + 0.75 * BAI + (I - 1) * 1.5 * BAI, 0.3 * BAI, 0, 0, PRITPP, 0, 0)
				Next J
			Next I
			' A smaller triangle of 4, 3 and 2 circles steps left and up from the front face's
			' lower right corner (19,27).
			For I = 1 To 3
				N = 0
				For J = 1 To 5 - I
					N = N + 1
					PrnCircle(GX1 + 19 * BAI - 0.75 * BAI - (N - 1) * 1.5 * BAI, GY1 + 27 * BAI - 0.75 * BAI - (I - 1) * 1.5 * BAI, 0.3 * BAI, 0, 0, PRITPP, 0, 0)
				Next J
			Next I
			' The same 25-circle triangle as the first, mirrored so it steps left from the back
			' edge at x 40.
			For I = 1 To 5
				N = 0
				For J = 1 To 8 - I
					N = N + 1
					PrnCircle(GX1 + 40 * BAI - 0.9 * BAI - (N - 1) * 1.5 * BAI, GY1 + 7 * BAI + 0.75 * BAI + (I - 1) * 1.5 * BAI, 0.3 * BAI, 0, 0, PRITPP, 0, 0)
				Next J
			Next I
			If IND1 = 1 Then
				ttl = "ます個数N=" & format2(DRAINLOLD(CurrentRow, ColumnIndex2, I1D, 1), "#####0")
			Else
				ttl = "矩形ますの個数N"
			End If
			PrnText(GX1 - 0 * BAI, GY1 + 8 * BAI, 0, ttl, 0, Mojisize, ITokusyu)
			'敷高
			ITangle = 1
			If IND1 = 1 Then
				STR1 = "D=" & format2(W, "#0.000") & "(m)"
			Else
				STR1 = "  D(m)≦2"
			End If
			' In this file SunposenP gets 2 for vertical runs (equal x), and 1 for horizontal or
			' slanted runs.
			SunposenP(2, GX1 - 0 * BAI, GY1 + 12 * BAI, GX1 - 0 * BAI, GY1 + 27 * BAI, STR1, 1, 1, Mojisize, ITokusyu)
			ITangle = 0
			'敷高矢印
			PrnLine(GX1 + 41 * BAI, GY1 + 2 * BAI, GX1 + 43 * BAI, GY1 + 2 * BAI, PRITPP, 0, 0)
			If IND1 = 1 Then
				ttl = "敷高HL=" & format2(HLLOLD(CurrentRow, ColumnIndex2, I1D, 1), "###0.000") & "(m)"
			Else
				ttl = "敷高(HL)"
			End If
			PrnText(GX1 + 44 * BAI, GY1 + 3 * BAI, 0, ttl, 0, Mojisize, ITokusyu)
			'幅
			If IND1 = 1 Then
				STR1 = "W=" & format2(W2, "###0.000") & "(m)"
			Else
				STR1 = "W(m)"
			End If
			SunposenP(1, GX1 + 7 * BAI, GY1 + 34 * BAI, GX1 + 22 * BAI, GY1 + 34 * BAI, STR1, 1, 1, Mojisize, ITokusyu)
			' The limits on width and length appear only on the blank sheet.
			If IND1 <> 1 Then
				ttl = "正方形ます(W≦80m),矩形ます(W≦4m)"
				PrnText(GX1 - 4 * BAI, GY1 + 37 * BAI, 0, ttl, 0, Mojisize, 0)
			End If
			PrnLine(GX1 + 40 * BAI, GY1 + 23 * BAI, GX1 + 40 * BAI, GY1 + 25 * BAI, PRITPP, 0, 0)
			'長さ
			If IND1 = 1 Then
				STR1 = "L=" & format2(W3, "###0.000") & "(m)"
			Else
				STR1 = "L(m)"
			End If
			ITangle = 2
			' This dimension runs diagonally along the receding bottom edge, from (22,34) up to
			' (40,24).
			SunposenP(1, GX1 + 22 * BAI, GY1 + 34 * BAI, GX1 + 40 * BAI, GY1 + 24 * BAI, STR1, 2, 1, Mojisize, ITokusyu)
			ITangle = 0
			If IND1 <> 1 Then
				ttl = "正方形ます(L≦80m),矩形ます(L≦200m)"
				PrnText(GX1 + 33 * BAI, GY1 + 34 * BAI, 0, ttl, 0, Mojisize, 0)
			End If
			'空隙率
			If IND1 = 1 Then
				ttl = "空隙率=" & format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, 1), "##0.0") & "(%)"
			Else
				ttl = "空隙率(%)"
			End If
			PrnText(GX1 + 27 * BAI, GY1 + 17 * BAI, 0, ttl, 0, Mojisize, ITokusyu)
			'地盤の飽和透水係数
			If IND1 = 1 Then
				ttl = "土壌の飽和透水係数ko(Qt/Kt)=" & format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.0###") & "(m/hr)"
			Else
				ttl = "土壌の飽和透水係数ko(Qt/Kt)(m/hr)"
			End If
			PrnText(GX1 + 24 * BAI, GY1 + 39 * BAI, 0, ttl, 0, Mojisize, ITokusyu)
			'測線記入
			If IND1 = 1 Then
				ttl = tankt
				ITokusyu = 0
				YOKOMOJI = 2
				TATEMOJI = 3
			Else
				ttl = "側面･底面､底面､側面の浸透箇所別"
				ITokusyu = 9
				YOKOMOJI = -3
				TATEMOJI = 2
			End If
			PrnText(GX1 + YOKOMOJI * BAI, GY1 + TATEMOJI * BAI, 0, ttl, 0, Mojisize, ITokusyu)
		Else
			' In this mode the origin is 10 by 15 BAI whatever the scale; only the text size
			' changes with BAI.
			If GX1 = 0 Then
				Select Case BAI
					Case Is <= 1
						GX1 = 10 * BAI
						GY1 = 15 * BAI
						Mojisize = 2
					Case Is <= 2
						GX1 = 10 * BAI
						GY1 = 15 * BAI
						Mojisize = 3
					Case Else
						GX1 = 10 * BAI
						GY1 = 15 * BAI
						Mojisize = 4
				End Select
				IND1 = 0
			Else
				IND1 = 1
			End If

			' The section box is 25 BAI wide and 30 BAI deep, with a 3 BAI band under it.
			GX2 = GX1 + 25 * BAI
			GY2 = GY1 + 30 * BAI

			'矩形ます
			PrnLine(GX1 - 5 * BAI, GY1 - 5 * BAI, GX2 + 5 * BAI, GY1 - 5 * BAI, PRITPP, 0, 0)
			GimenSirusiP(Pict2, GX1 - 3 * BAI, GY1 - 5 * BAI)
			GimenSirusiP(Pict2, GX2 - 1 * BAI, GY1 - 5 * BAI)
			PrnBox(GX1, GY1, GX2, GY2, PRITPB, 0, 0)
			PrnBox(GX1, GY2, GX2, GY2 + 3 * BAI, PRITPB, 0, 0)
			' Two U-shaped polylines inset 3 and 4 BAI from the walls drop from the ground line to
			' 4 and 5 BAI above the box floor.
			PrnLine(GX1 + 3 * BAI, GY1 - 5 * BAI, GX1 + 3 * BAI, GY2 - 4 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 3 * BAI, GY2 - 4 * BAI, GX2 - 3 * BAI, GY2 - 4 * BAI, PRITPB, 0, 0)
			PrnLine(GX2 - 3 * BAI, GY2 - 4 * BAI, GX2 - 3 * BAI, GY1 - 5 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 4 * BAI, GY1 - 5 * BAI, GX1 + 4 * BAI, GY2 - 5 * BAI, PRITPB, 0, 0)
			PrnLine(GX1 + 4 * BAI, GY2 - 5 * BAI, GX2 - 4 * BAI, GY2 - 5 * BAI, PRITPB, 0, 0)
			PrnLine(GX2 - 4 * BAI, GY2 - 5 * BAI, GX2 - 4 * BAI, GY1 - 5 * BAI, PRITPB, 0, 0)
			Water(Pict2, GX1 + 12 * BAI, GY1 + 0 * BAI, " ")
			'敷高
			ITangle = 1
			' Every dimension in this view reads the fixed index (3,1), not I1D or UNo.
			STR1 = "D=" & format2(SINTATE(3, 1), "#0.000") & "(m)"
			SunposenP(2, GX2 + 3 * BAI, GY1 + 0 * BAI, GX2 + 3 * BAI, GY2 + 0 * BAI, STR1, 2, 1, Mojisize, 0)
			ITangle = 0
			STR1 = format2(SINKANEN(3, 1), "#0.000") & "(m)"
			SunposenP(1, GX1 + 3 * BAI, GY1 - 8 * BAI, GX2 - 3 * BAI, GY1 - 8 * BAI, STR1, 2, 1, Mojisize, 0)
			STR1 = format2(SINKANTAKASA(3, 1), "#0.000") & "(m)"
			SunposenP(2, GX1 + 8 * BAI, GY1 + 0 * BAI, GX1 + 8 * BAI, GY2 - 5 * BAI, STR1, 2, 1, Mojisize, 0)
			'砕石
			For I = 1 To 2
				N = 0
				For J = 1 To 3 - I
					N = N + 1
					PrnCircle(GX1 + 0.9 * BAI + (N - 1) * 1.5 * BAI, GY1 + 0.75 * BAI + (I - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next J
			Next I
			For I = 1 To 2
				N = 0
				For J = 1 To 3 - I
					N = N + 1
					PrnCircle(GX1 + 0.9 * BAI + (N - 1) * 1.5 * BAI, GY2 - 0.75 * BAI - (I - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next J
			Next I
			For I = 1 To 2
				N = 0
				For J = 1 To 3 - I
					N = N + 1
					PrnCircle(GX2 - 0.9 * BAI - (N - 1) * 1.5 * BAI, GY1 + 0.75 * BAI + (I - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next J
			Next I
			For I = 1 To 2
				N = 0
				For J = 1 To 3 - I
					N = N + 1
					PrnCircle(GX2 - 0.9 * BAI - (N - 1) * 1.5 * BAI, GY2 - 0.75 * BAI - (I - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next J
			Next I
			PrnLine(GX1 + 2 * BAI, GY1 + 20 * BAI, GX1 - 3 * BAI, GY2 + 8 * BAI, PRITPP, 0, 0)
			ttl = "砕石空隙率=" & format2(SINKUGEKI(3, 1), "#0.0") & "(%)"
			PrnText(GX1 - 3 * BAI, GY2 + 11 * BAI, 0, ttl, 0, Mojisize, 0)
			' A 5 by 10 grid of dots, spaced 0.5 BAI, fills the band below the box.
			For I2 = 1 To 5
				For J2 = 1 To 10
					PrnCircle(GX1 + J2 * 0.5 * BAI, GY2 + I2 * 0.5 * BAI, 0.1 * BAI, 0, 0, PRITPP, 0, 0)
				Next J2
			Next I2
			ttl = "フィルター層"
			PrnText(GX1 + 5 * BAI, GY2 + 3 * BAI, 0, ttl, 0, Mojisize, 0)
			'槽の部分板
			GX1 = GX1 + 35 * BAI
			GX2 = GX1 + 25 * BAI
			GY2 = GY1 + 25 * BAI
			PrnBox(GX1, GY1, GX2, GY2, PRITPB, 0, 0)
			' A circle of radius 8 BAI is centred in the 25 BAI square, with two narrow ellipses
			' inside it.
			PrnCircle(GX1 + 12.5 * BAI, GY1 + 12.5 * BAI, 8 * BAI, 0, 0, PRITPB, 0, 0)
			PrnEllipse(GX1 + 9.5 * BAI, GY1 + 9.5 * BAI, GX1 + 11.5 * BAI, GY1 + 15.5 * BAI, 0, 6.28, PRITPP, 0, 0)
			PrnEllipse(GX1 + 13.5 * BAI, GY1 + 9.5 * BAI, GX1 + 15.5 * BAI, GY1 + 15.5 * BAI, 0, 6.28, PRITPP, 0, 0)
			ITangle = 1
			STR1 = "L=" & format2(SINTATY(3, 1), "#0.000") & "(m)"
			SunposenP(2, GX2 + 3 * BAI, GY1 + 0 * BAI, GX2 + 3 * BAI, GY2 + 0 * BAI, STR1, 2, 1, Mojisize, 0)
			ITangle = 0
			STR1 = "W=" & format2(SINYOKO(3, 1), "#0.000") & "(m)"
			SunposenP(1, GX1 + 0 * BAI, GY2 + 5 * BAI, GX2 - 0 * BAI, GY2 + 5 * BAI, STR1, 2, 1, Mojisize, 0)
			STR1 = format2(SINKANEN(3, 1), "#0.000") & "(m)"
			SunposenP(1, GX1 + 4.25 * BAI, GY1 - 5 * BAI, GX2 - 4.25 * BAI, GY1 - 5 * BAI, STR1, 2, 0, Mojisize, 0)
			' These corner triangles have 4, 3 and 2 circles, so 9 per corner. The first corner
			' uses 1.8 BAI spacing and radius 0.8; the other three use 1.5 and 0.7.
			For I2 = 1 To 3
				N = 0
				For J2 = 1 To 5 - I2
					N = N + 1
					PrnCircle(GX1 + 0.9 * BAI + (N - 1) * 1.8 * BAI, GY1 + 0.75 * BAI + (I2 - 1) * 1.5 * BAI, 0.8 * BAI, 0, 0, PRITPP, 0, 0)
				Next J2
			Next I2
			For I2 = 1 To 3
				N = 0
				For J2 = 1 To 5 - I2
					N = N + 1
					PrnCircle(GX1 + 0.9 * BAI + (N - 1) * 1.5 * BAI, GY2 - 0.75 * BAI - (I2 - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next J2
			Next I2
			For I2 = 1 To 3
				N = 0
				For J2 = 1 To 5 - I2
					N = N + 1
					PrnCircle(GX2 - 0.9 * BAI - (N - 1) * 1.5 * BAI, GY1 + 0.75 * BAI + (I2 - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next J2
			Next I2
			For I2 = 1 To 3
				N = 0
				For J2 = 1 To 5 - I2
					N = N + 1
					PrnCircle(GX2 - 0.9 * BAI - (N - 1) * 1.5 * BAI, GY2 - 0.75 * BAI - (I2 - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next J2
			Next I2
		End If

		If IHONKAN = 1 Then
			If IND1 = 1 Then
				' IROW counts rows in BAI units below GY1, where the formula block starts.
				IROW = 41
				Select Case IT
					Case 1
						' X1 and Y1 still hold the first corner of the last quadrilateral drawn
						' above, that is GX1 + 22*BAI and GY1 + 27*BAI.
						MIGISITA1_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)
						MIGISITA2_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)
						SITA_HoSintoBoxMasu(BAI, GX1, GY1)
						SITA2_HoSintoBoxMasu(BAI, GX1, GY1)
					Case 2
						SITA_HoSintoBoxMasu(BAI, GX1, GY1)
						SITA2_HoSintoBoxMasu(BAI, GX1, GY1)
					Case 3
						MIGISITA1_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)
						MIGISITA2_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)
				End Select

				' Width and length are compared after rounding to three decimals. For example,
				' 1.2344 and 1.2341 both become 1.234 and count as square, while 1.2346 becomes
				' 1.235 and does not.
				If Int(W2 * 1000 + 0.5001) / 1000 = Int(W3 * 1000 + 0.5001) / 1000 Then
					' 正方形ます
					Select Case IT
						Case 1
							J = 20
							SUBW1_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
							SUBW4_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)
						Case 2
							J = 20
							SUBW2_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
							SUBW4_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)
						Case 3
							J = 20
							' For the side-only case SUBW3 runs first and is followed by both
							' SUBW1 and SUBW2 before SUBW4; the other cases run one of SUBW1 or
							' SUBW2 and then SUBW4.
							SUBW3_HoSintoBoxMasu(IT, IROW, SITATEMOJI, BAI, GX1, GY1)

							SUBW1_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
							SUBW2_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
							SUBW4_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)
					End Select

				Else
					' 矩形ます
					SUBW5_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)
				End If
			Else
				' The blank sheet draws every annotation and both formula sets, each under its own
				' heading, with the square set starting two rows down.
				IROW = 41

				MIGISITA1_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)
				MIGISITA2_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)
				SITA_HoSintoBoxMasu(BAI, GX1, GY1)
				SITA2_HoSintoBoxMasu(BAI, GX1, GY1)

				J = 20
				IROW = IROW + 2
				ttl = " 正方形ます(W=L)"
				PrnTani(GX1 - 3 * BAI, GY1 + IROW * BAI, 0, ttl, 0, Mojisize, 0)

				SUBW1_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
				SUBW2_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
				SUBW3_HoSintoBoxMasu(IT, IROW, SITATEMOJI, BAI, GX1, GY1)
				SUBW4_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)

				' The rectangular heading goes four rows below wherever IROW stands after the
				' square set.
				IROW = IROW + 4
				ttl = " 矩形ます(W<L)"
				PrnTani(GX1 - 3 * BAI, GY1 + IROW * BAI, 0, ttl, 0, Mojisize, 0)

				SUBW5_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)

			End If

		Else

			' HINAGATA
			GX1 = GX1 - 35 * BAI
			If IND1 = 1 Then

				' Formulas start at row 43 in this mode; the heading takes the next two rows and
				' the formulas start two rows after that.
				IROW = 43

				If Int(W2 * 1000 + 0.5001) / 1000 = Int(W3 * 1000 + 0.5001) / 1000 Then
					' 正方形ます

					IROW = IROW + 2
					STR1 = "(" & tankt & "の場合)"
					ttl = "正方形ます(W=L)" & STR1
					' These headings use a fixed text size of 3 instead of Mojisize.
					PrnTani(GX1 - 3 * BAI, GY1 + IROW * BAI, 0, ttl, 0, 3, 0)

					IROW = IROW + 2
					Select Case IT
						Case 1
							' J = 20 set here is the value the MIGISITA calls below receive.
							J = 20
							SUBW1_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
							SUBW4_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)
						Case 2
							J = 20
							SUBW2_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
							SUBW4_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)
						Case 3
							J = 20
							SUBW3_HoSintoBoxMasu(IT, IROW, SITATEMOJI, BAI, GX1, GY1)
							SUBW1_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
							SUBW2_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
							SUBW4_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)
					End Select
				Else
					' 矩形ます
					IROW = IROW + 2
					STR1 = "(" & tankt & "の場合)"
					ttl = "矩形ます(W<L)" & STR1
					PrnTani(GX1 - 3 * BAI, GY1 + IROW * BAI, 0, ttl, 0, 3, 0)

					IROW = IROW + 2
					SUBW5_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)
				End If

				' The offsets add up so that the MIGISITA drawings land in the same place in case
				' 1 and case 3. Case 1 moves -2 then -8 (net -10) and +6 then +8 (net +14), which
				' matches case 3's single -10 and +14.
				Select Case IT
					Case 1
						GX1 = GX1 - 2 * BAI
						GY1 = GY1 + 6 * BAI
						SITA_HoSintoBoxMasu(BAI, GX1, GY1)

						GX1 = GX1 - 8 * BAI
						GY1 = GY1 + 8 * BAI

						MIGISITA1_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)
						' The second MIGISITA drawing sits 11 BAI higher; these moves stay in the
						' ByRef GX1 and GY1 the caller gets back.
						GY1 = GY1 - 11 * BAI
						MIGISITA2_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)

					Case 2
						GX1 = GX1 - 2 * BAI
						GY1 = GY1 + 6 * BAI
						SITA_HoSintoBoxMasu(BAI, GX1, GY1)

					Case 3
						GX1 = GX1 - 10 * BAI
						GY1 = GY1 + 14 * BAI

						MIGISITA1_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)
						GY1 = GY1 - 11 * BAI
						MIGISITA2_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)

				End Select
			Else
				IROW = 43

				' IROW advances by whole rows, so it is 45, the same row as the filled-in template
				' heading.
				IROW = IROW + 2
				ttl = " 正方形ます(W=L)"
				PrnTani(GX1 - 3 * BAI, GY1 + IROW * BAI, 0, ttl, 0, Mojisize, 0)

				' As in the filled branch, J is 20 by the time the MIGISITA calls are reached.
				J = 20

				Select Case IT
					Case 1
						J = 20
						SUBW1_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
						SUBW4_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)

					Case 2
						J = 20
						SUBW2_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
						SUBW4_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)

					Case 3
						J = 20
						SUBW3_HoSintoBoxMasu(IT, IROW, SITATEMOJI, BAI, GX1, GY1)
						SUBW1_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
						SUBW2_HoSintoBoxMasu(IROW, IT, SITATEMOJI, BAI, W2, tani, ttl1, KEISUSTR, SITAYOKOMOJI)
						SUBW4_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)

				End Select

				' The rectangular set follows four rows after the square set, as on the blank
				' sheet in the other mode.
				IROW = IROW + 4
				ttl = " 矩形ます(W<L)"
				PrnTani(GX1 - 3 * BAI, GY1 + IROW * BAI, 0, ttl, 0, Mojisize, 0)

				SUBW5_HoSintoBoxMasu(tankt, IROW, SITATEMOJI, BAI, tani, ttl1, KEISUSTR, SITAYOKOMOJI, IHONKAN, IT, W, W2, W3, I1D, M, N1, N2, R, ZWLH, kugeki, GX1, GY1)

				' The same case offsets as in the filled branch are applied here, so GX1 and GY1
				' return to the caller moved by them.
				Select Case IT
					Case 1
						GX1 = GX1 - 2 * BAI
						GY1 = GY1 + 6 * BAI
						SITA_HoSintoBoxMasu(BAI, GX1, GY1)

						GX1 = GX1 - 8 * BAI
						GY1 = GY1 + 8 * BAI

						MIGISITA1_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)
						GY1 = GY1 - 11 * BAI
						MIGISITA2_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)

					Case 2
						GX1 = GX1 - 2 * BAI
						GY1 = GY1 + 6 * BAI
						SITA_HoSintoBoxMasu(BAI, GX1, GY1)

					Case 3
						GX1 = GX1 - 10 * BAI
						GY1 = GY1 + 14 * BAI

						MIGISITA1_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)
						GY1 = GY1 - 11 * BAI
						MIGISITA2_HoSintoBoxMasu(BAI, X1, GX1, Y1, J)

				End Select
			End If
		End If
	End Sub
End Module
End Namespace
