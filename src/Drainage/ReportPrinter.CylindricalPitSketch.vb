' Draws one report panel for a cylindrical infiltration pit: an elevation and plan sketch, then
' labelled dimensions and the flow-formula blocks that follow it. HoSintoEnMasu fills the shared
' JJ3, picks a mode and calls the SUBW1/SUBW2/SUBW3 helpers, which read JJ3. Each helper moves the
' text row IYC down the page. The caller passes GX1 = 0 to get a blank input-item template with
' labels. A nonzero GX1 gives a filled-in sheet built from the stored arrays. GX1, GY1 and
' Mojisize are ByRef and come back with the origin and text size that were used.
Option Strict Off
Option Explicit On

Namespace Drainage
Partial Module ReportPrinter
	
	''' <summary>
	''' IHONKAN 1 reads per-stage data at (CurrentRow, ColumnIndex2, I1D, 1). Any other value reads
	''' the SIN* tables at (I1D, UNo) and draws the section-and-plan layout. JJ3 through JJ7 are the
	''' label pieces that the formula helpers print.
	''' </summary>
	Public Sub HoSintoEnMasu(ByVal Pict2 As System.Windows.Forms.Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByRef GX1 As Single, ByRef GY1 As Single, ByRef Mojisize As Single, ByVal I1D As Integer, ByVal UNo As Integer)
		Dim I1 As Integer
		Dim J1 As Integer
		Dim KOUSUU As Single
		Dim ICOLOR As Long
		Dim KBF As String
		Dim JJ4 As String
		Dim JJ5 As String
		Dim JJ6 As String
		Dim JJ7 As String
		Dim TMPKN As String
		Dim socchi As Integer
		Dim IYC As Integer
		Dim ISOKUTEI As Integer
		Dim LBDDD As Single
		Dim GX_Renamed As Single
		Dim GY_Renamed As Single
		Dim IP As Integer
		Dim J_Renamed As Integer
		Dim BHA1 As Single
		Dim BHA2 As Single
		Dim BHA3 As Single
		Dim X1 As Integer
		
		If IHONKAN = 1 Then
			JJ3 = "設計浸透量Q(m3/s)"
			JJ4 = "×N/3600"
			JJ5 = "Q"
			JJ7 = "H"
			' An I1D of 0 or less has no stage to read. The factor text is left empty, the
			' diameter is 0, and the case falls back to seepage type 1 and head code 1.
			If I1D > 0 Then 
				JJ6 = format2(EIKYOKEISU1OLD(CurrentRow, ColumnIndex2, I1D, 1), "0.0##") & "×" & format2(EIKYOKEISU2OLD(CurrentRow, ColumnIndex2, I1D, 1), "0.0##")
				LBDDD = LBOLD(CurrentRow, ColumnIndex2, I1D, 1)
				ISOKUTEI = ISINICHID(CurrentRow, ColumnIndex2, I1D, 1)
				ApplicableHeadCode = TEKIGOSUITO(CurrentRow, ColumnIndex2, I1D, 1)
			Else 
				JJ6 = ""
				LBDDD = 0
				ISOKUTEI = 1
				ApplicableHeadCode = 1
			End If
		Else 
			JJ3 = "単位設計浸透量Qo(m3/hr/個)"
			JJ4 = ""
			JJ5 = "Qo"
			JJ6 = format2(SINSUI(I1D, UNo), "0.000") & "×" & format2(SINME(I1D, UNo), "0.000")
			LBDDD = SINTATY(I1D, UNo)
			JJ7 = "D"
			' In this branch UNo itself becomes the seepage-type selector for the Select below.
			ISOKUTEI = UNo
			ApplicableHeadCode = 1
		End If
		
		' ISOKUTEI 1, 2 and 3 mean side+bottom, bottom only, and side only. KBF holds the matching
		' caption, and the same value later picks which formula blocks and sketches are drawn.
		Select Case ISOKUTEI
			Case 1
				KBF = "側面･底面浸透"
			Case 2
				KBF = "底面浸透"
			Case 3
				KBF = "側面浸透"
		End Select
		
		If IHONKAN = 1 Then
			
			' A zero GX1 means template mode (socchi = 0). The origin and text size come from the
			' scale BAI. For example, BAI = 1.5 falls in Case Is <= 2, giving GX1 = GY1 = 7.5 and
			' Mojisize = 3. A nonzero GX1 keeps the caller's origin and size, and the panel shows
			' values (socchi = 1).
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
				' Template captions use colour 9 and filled-in captions use 0. ICOLOR carries this
				' choice to every later PrnText in this branch.
				ICOLOR = 9
				ttl = "浸透円筒ますの入力項目(適用範囲：設計水頭≦2m)"
				PrnText((GX1 - 0 * BAI), (GY1 - 0 * BAI), 0, ttl, 0, Mojisize, ICOLOR)
				socchi = 0
			Else 
				ICOLOR = 0
				ttl = I1D & "段目 浸透円筒ます(敷高=施設上面になるように自動セット)"
				PrnText((GX1 - 0 * BAI), (GY1 - 0 * BAI), 0, ttl, 0, Mojisize, ICOLOR)
				socchi = 1
			End If
			
			'(1)平面図の作成
			GX2 = GX1 + 27 * BAI
			GY2 = GY1 + 11 * BAI
			' The outer cylinder is drawn as top and bottom ellipses joined by two side lines. The
			' inner cylinder sits 13 to 24 BAI across, with a half-ellipse for its visible lower
			' rim.
			PrnEllipse((GX1 + 10 * BAI), (GY1 + 5 * BAI), GX2, GY2, 0, 2 * 3.14, PRITPB, 0, 0)
			PrnEllipse((GX1 + 10 * BAI), (GY1 + 25 * BAI), GX2, (GY2 + 20 * BAI), 0, 2 * 3.14, PRITPB, 0, 0)
			PrnLine((GX1 + 10 * BAI), (GY1 + 7.5 * BAI), (GX1 + 10 * BAI), (GY2 + 17.5 * BAI), PRITPP, 0, 0)
			PrnLine(GX2, (GY1 + 7.5 * BAI), GX2, (GY2 + 17.5 * BAI), PRITPP, 0, 0)
			PrnEllipse((GX1 + 13 * BAI), (GY1 + 5 * BAI), (GX1 + 24 * BAI), (GY1 + 8 * BAI), 0, 2 * 3.14, PRITPB, 0, 0)
			PrnEllipse((GX1 + 13 * BAI), (GY1 + 6.5 * BAI), (GX1 + 24 * BAI), (GY1 + 9.5 * BAI), 3.14, 2 * 3.14, PRITPB, 0, 0)
			PrnEllipse((GX1 + 13 * BAI), (GY1 + 26.5 * BAI), (GX1 + 24 * BAI), (GY1 + 29.5 * BAI), 0, 2 * 3.14, PRITPB, 0, 0)
			PrnLine((GX1 + 13 * BAI), (GY1 + 6.5 * BAI), (GX1 + 13 * BAI), (GY2 + 17.5 * BAI), PRITPP, 0, 0)
			PrnLine((GX1 + 24 * BAI), (GY1 + 6.5 * BAI), (GX1 + 24 * BAI), (GY2 + 17.5 * BAI), PRITPP, 0, 0)
			' This marks the wall with 15 rows of 2 small circles, spaced 1.5*BAI apart
			' vertically, starting at GY1 + 7.75*BAI. The next loop mirrors the rows on the right
			' wall by stepping leftward from GX1 + 26*BAI.
			For J1 = 1 To 15
				KOUSUU = 0
				For I1 = 1 To 2
					KOUSUU = KOUSUU + 1
					PrnCircle((GX1 + 11 * BAI) + (KOUSUU - 1) * 1 * BAI, (GY1 + 7 * BAI) + 0.75 * BAI + (J1 - 1) * 1.5 * BAI, 0.3 * BAI, 0, 0, PRITPP, 0, 0)
				Next I1
			Next J1
			
			For J1 = 1 To 15
				KOUSUU = 0
				For I1 = 1 To 2
					KOUSUU = KOUSUU + 1
					PrnCircle((GX1 + 26 * BAI) - (KOUSUU - 1) * 1 * BAI, (GY1 + 7 * BAI) + 0.75 * BAI + (J1 - 1) * 1.5 * BAI, 0.3 * BAI, 0, 0, PRITPP, 0, 0)
				Next I1
			Next J1
			
			' The single outer pass draws 2 circles, 1.5*BAI apart, just under the inner bottom
			' rim.
			For J1 = 1 To 1
				KOUSUU = 0
				For I1 = 1 To 2
					KOUSUU = KOUSUU + 1
					PrnCircle((GX1 + 18 * BAI) + (KOUSUU - 1) * 1.5 * BAI, (GY1 + 29.5 * BAI) + 0.75 * BAI + (J1 - 1) * 1.5 * BAI, 0.3 * BAI, 0, 0, PRITPP, 0, 0)
				Next I1
			Next J1
			
			' Each caption below follows the same pattern. With values (socchi = 1) it formats the
			' stored figure for stage I1D. In template mode it prints the bare label or the
			' allowed range.
			If socchi = 1 Then
				ttl = "ます個数N=" & format2(DRAINLOLD(CurrentRow, ColumnIndex2, I1D, 1), "#####0")
			Else 
				ttl = "円筒ますの個数N"
			End If
			PrnText((GX1 + 32 * BAI), (GY1 + 6 * BAI), 0, ttl, 0, Mojisize, ICOLOR)
			
			' ITangle is the shared flag read while drawing. It is raised only for the vertical
			' depth dimension and reset right after, so later SunposenP calls see 0.
			ITangle = 1
			If socchi = 1 Then
				TMPKN = "D=" & format2(DLOLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000") & "(m)"
			Else 
				TMPKN = "  D(m)≦2"
			End If
			
			SunposenP(2, (GX1 + 4 * BAI), (GY1 + 8 * BAI), (GX1 + 4 * BAI), (GY1 + 28 * BAI), TMPKN, 1, 1, Mojisize, ICOLOR)
			ITangle = 0
			
			PrnLine((GX1 + 28 * BAI), (GY1 + 8 * BAI), (GX1 + 31 * BAI), (GY1 + 8 * BAI), PRITPP, 0, 0)
			If socchi = 1 Then
				ttl = "敷高HL=" & format2(HLLOLD(CurrentRow, ColumnIndex2, I1D, 1), "###0.000") & "(m)"
			Else 
				ttl = "敷高(HL)"
			End If
			
			PrnText((GX1 + 32 * BAI), (GY1 + 9 * BAI), 0, ttl, 0, Mojisize, ICOLOR)
			If socchi = 1 Then
				TMPKN = "直径R=" & format2(LBDDD, "###0.000") & "(m)"
			Else 
				TMPKN = "  R(m)≦10"
			End If
			
			' The horizontal diameter dimension spans the outer cylinder, from GX1 + 10*BAI to
			' GX2, and sits 37*BAI below the origin.
			SunposenP(1, (GX1 + 10 * BAI), (GY1 + 37 * BAI), GX2, (GY1 + 37 * BAI), TMPKN, 1, 1, Mojisize, ICOLOR)
			
			If socchi = 1 Then
				ttl = "空隙率=" & format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, 1), "##0.0") & "(%)"
			Else 
				ttl = "空隙率(%)"
			End If
			
			PrnText((GX1 + 28 * BAI), (GY1 + 12 * BAI), 0, ttl, 0, Mojisize, ICOLOR)
			
			If socchi = 1 Then
				ttl = "土壌の飽和透水係数ko(Qt/Kt)=" & format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.0###") & "(m/hr)"
			Else 
				ttl = "土壌の飽和透水係数ko(Qt/Kt)(m/hr)"
			End If
			
			PrnText((GX1 + 25 * BAI), (GY1 + 33 * BAI), 0, ttl, 0, Mojisize, ICOLOR)
			' The seepage-type caption at the top left shows KBF when there are values, or lists
			' all three options in template colour.
			If socchi = 1 Then
				ttl = KBF
				ICOLOR = 0
			Else 
				ttl = "側面･底面浸透､底面浸透､側面浸透の別"
				ICOLOR = 9
			End If
			PrnText((GX1 + 2 * BAI), (GY1 + 3 * BAI), 0, ttl, 0, Mojisize, ICOLOR)
			
		Else 
			
			' In this layout, template mode puts the origin at (10, 15)*BAI, which leaves room
			' above it for the ground line at GY1 - 5*BAI.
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
				socchi = 0
			Else 
				socchi = 1
			End If
			
			'(1)平面図の作成
			GX2 = GX1 + 25 * BAI
			GY2 = GY1 + 30 * BAI
			' The section view is a ground line with two ground marks and the pit box, 25 by 30
			' BAI. Below it is a 3*BAI filter-layer strip. Two nested U-shaped lines, inset 3 and
			' 4 BAI, draw the inner pipe.
			PrnLine((GX1 - 5 * BAI), (GY1 - 5 * BAI), (GX2 + 5 * BAI), (GY1 - 5 * BAI), PRITPP, 0, 0)
			GimenSirusiP(Pict2, (GX1 - 3 * BAI), (GY1 - 5 * BAI))
			GimenSirusiP(Pict2, (GX2 - 1 * BAI), (GY1 - 5 * BAI))
			PrnBox(GX1, GY1, GX2, GY2, PRITPB, 0, 0)
			PrnBox(GX1, GY2, GX2, (GY2 + 3 * BAI), PRITPB, 0, 0)
			PrnLine((GX1 + 3 * BAI), (GY1 - 5 * BAI), (GX1 + 3 * BAI), (GY2 - 4 * BAI), PRITPB, 0, 0)
			PrnLine((GX1 + 3 * BAI), (GY2 - 4 * BAI), (GX2 - 3 * BAI), (GY2 - 4 * BAI), PRITPB, 0, 0)
			PrnLine((GX2 - 3 * BAI), (GY2 - 4 * BAI), (GX2 - 3 * BAI), (GY1 - 5 * BAI), PRITPB, 0, 0)
			PrnLine((GX1 + 4 * BAI), (GY1 - 5 * BAI), (GX1 + 4 * BAI), (GY2 - 5 * BAI), PRITPB, 0, 0)
			PrnLine((GX1 + 4 * BAI), (GY2 - 5 * BAI), (GX2 - 4 * BAI), (GY2 - 5 * BAI), PRITPB, 0, 0)
			PrnLine((GX2 - 4 * BAI), (GY2 - 5 * BAI), (GX2 - 4 * BAI), (GY1 - 5 * BAI), PRITPB, 0, 0)
			
			Water(Pict2, (GX1 + 12 * BAI), GY1, " ")
			ITangle = 1
			' JJ7 is "D" in this branch. The height, width and pipe-height figures are read from
			' entry (2, 1) of their tables, not from I1D and UNo.
			TMPKN = JJ7 & "=" & format2(SINTATE(2, 1), "#0.000") & "(m)"
			SunposenP(2, (GX2 + 3 * BAI), GY1, (GX2 + 3 * BAI), GY2, TMPKN, 2, 1, Mojisize, 0)
			
			
			ITangle = 0
			TMPKN = format2(SINKANEN(2, 1), "#0.000") & "(m)"
			SunposenP(1, (GX1 + 3 * BAI), (GY2 - 3 * BAI), (GX2 - 3 * BAI), (GY2 - 3 * BAI), TMPKN, 2, 1, Mojisize, 0)
			TMPKN = format2(SINKANTAKASA(2, 1), "#0.000") & "(m)"
			SunposenP(2, (GX1 + 8 * BAI), GY1, (GX1 + 8 * BAI), (GY2 - 5 * BAI), TMPKN, 2, 1, Mojisize, 0)
			
			
			
			' Row J1 gets 3 - J1 circles, so each of the four loops draws a 2+1 triangle of gravel
			' in one corner of the box.
			For J1 = 1 To 2
				KOUSUU = 0
				For I1 = 1 To 3 - J1
					KOUSUU = KOUSUU + 1
					PrnCircle((GX1 + 0.9 * BAI) + (KOUSUU - 1) * 1.5 * BAI, (GY1 + 0.75 * BAI) + (J1 - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next I1
			Next J1
			
			For J1 = 1 To 2
				KOUSUU = 0
				For I1 = 1 To 3 - J1
					KOUSUU = KOUSUU + 1
					PrnCircle((GX1 + 0.9 * BAI) + (KOUSUU - 1) * 1.5 * BAI, (GY2 - 0.75 * BAI) - (J1 - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next I1
			Next J1
			
			
			For J1 = 1 To 2
				KOUSUU = 0
				For I1 = 1 To 3 - J1
					KOUSUU = KOUSUU + 1
					PrnCircle((GX2 - 0.9 * BAI) - (KOUSUU - 1) * 1.5 * BAI, (GY1 + 0.75 * BAI) + (J1 - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next I1
			Next J1
			
			For J1 = 1 To 2
				KOUSUU = 0
				For I1 = 1 To 3 - J1
					KOUSUU = KOUSUU + 1
					PrnCircle((GX2 - 0.9 * BAI) - (KOUSUU - 1) * 1.5 * BAI, (GY2 - 0.75 * BAI) - (J1 - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next I1
			Next J1
			
			PrnLine((GX1 + 2 * BAI), (GY1 + 20 * BAI), (GX1 - 3 * BAI), (GY2 + 8 * BAI), PRITPP, 0, 0)
			ttl = "砕石空隙率=" & format2(SINKUGEKI(2, 1), "#0.0") & "(%)"
			PrnText((GX1 - 3 * BAI), (GY2 + 11 * BAI), 0, ttl, 0, Mojisize, 0)
			
			' This fills the filter strip with a 10 by 5 grid of dots, 0.5*BAI apart.
			For J1 = 1 To 5
				For I1 = 1 To 10
					PrnCircle((GX1 + (I1) * 0.5 * BAI), (GY2 + (J1) * 0.5 * BAI), 0.1 * BAI, 0, 0, PRITPP, 0, 0)
				Next I1
			Next J1
			
			
			ttl = "フィルター層"
			PrnText((GX1 + 5 * BAI), (GY2 + 3 * BAI), 0, ttl, 0, Mojisize, 0)
			
			' GX1 is moved 35*BAI right so the plan view can reuse the same offsets. GX2 and GY2
			' are recomputed for a 25 by 25 BAI square around the circles.
			GX1 = GX1 + 35 * BAI
			GX2 = GX1 + 25 * BAI
			GY2 = GY1 + 25 * BAI
			PrnCircle((GX1 + 12.5 * BAI), (GY1 + 12.5 * BAI), 12.5 * BAI, 0, 0, PRITPB, 0, 0)
			PrnCircle((GX1 + 12.5 * BAI), (GY1 + 12.5 * BAI), 8 * BAI, 0, 0, PRITPB, 0, 0)
			PrnEllipse((GX1 + 9.5 * BAI), (GY1 + 9.5 * BAI), (GX1 + 11.5 * BAI), (GY1 + 15.5 * BAI), 0, 2 * 3.14, PRITPP, 0, 0)
			PrnEllipse((GX1 + 13.5 * BAI), (GY1 + 9.5 * BAI), (GX1 + 15.5 * BAI), (GY1 + 15.5 * BAI), 0, 2 * 3.14, PRITPP, 0, 0)
			TMPKN = "R=" & format2(SINTATY(2, 1), "#0.000") & "(m)"
			SunposenP(1, GX1, (GY2 + 5 * BAI), GX2, (GY2 + 5 * BAI), TMPKN, 2, 1, Mojisize, 0)
			TMPKN = format2(SINKANEN(2, 1), "#0.000") & "(m)"
			SunposenP(1, (GX1 + 4.25 * BAI), (GY1 - 5 * BAI), (GX2 - 4.25 * BAI), (GY1 - 5 * BAI), TMPKN, 2, 0, Mojisize, 0)
			
			
			
			' Row J1 runs 5 - J1 passes, that is 4, 3 and 2. Skipping the first pass here, or the
			' last pass on the right-hand loops, leaves 3, 2 and 1 gravel circles per row in each
			' quadrant.
			For J1 = 1 To 3
				KOUSUU = 0
				For I1 = 1 To 5 - J1
					KOUSUU = KOUSUU + 1
					If I1 > 1 Then PrnCircle((GX1 + 5 * BAI) + (KOUSUU - 1) * 1.8 * BAI, (GY1 + 2.8 * BAI) + (J1 - 1) * 1.5 * BAI, 0.8 * BAI, 0, 0, PRITPP, 0, 0)
				Next I1
			Next J1
			
			For J1 = 1 To 3
				KOUSUU = 0
				For I1 = 1 To 5 - J1
					KOUSUU = KOUSUU + 1
					If I1 > 1 Then PrnCircle((GX1 + 5 * BAI) + (KOUSUU - 1) * 1.5 * BAI, (GY2 - 2.8 * BAI) - (J1 - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next I1
			Next J1
			
			
			For J1 = 1 To 3
				KOUSUU = 0
				For I1 = 1 To 5 - J1
					KOUSUU = KOUSUU + 1
					If I1 < 5 - J1 Then PrnCircle((GX2 - 7 * BAI) - (KOUSUU - 1) * 1.5 * BAI, (GY1 + 2.8 * BAI) + (J1 - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next I1
			Next J1
			
			For J1 = 1 To 3
				KOUSUU = 0
				For I1 = 1 To 5 - J1
					KOUSUU = KOUSUU + 1
					If I1 < 5 - J1 Then PrnCircle((GX2 - 7 * BAI) - (KOUSUU - 1) * 1.5 * BAI, (GY2 - 2.5 * BAI) - (J1 - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
				Next I1
			Next J1
			
			
			
			' This undoes the 35*BAI shift so that GX1, which is ByRef, returns to the
			' section-view origin. GX2 and GY2 keep their plan-view values.
			GX1 = GX1 - 35 * BAI
		End If
		
		' IYC counts text rows in BAI units below GY1. Each helper adds to it through ByRef, so
		' the blocks stack downward in call order.
		If socchi = 1 Then
			IYC = 41
			' For IHONKAN = 2 with ISOKUTEI = 3, the heading goes at row 45 and IYC becomes 47.
			' SUBW3 then adds 2 and 2 (rows 49 and 51), SUBW1 prints at 53, and SUBW2 prints at
			' 55.
			If IHONKAN = 2 Then
				IYC = IYC + 4
				ttl = "浸透円筒ます(" & KBF & "の場合)"
				PrnTani(GX1, (GY1 + IYC * BAI), 0, ttl, 0, 3, 0)
				IYC = IYC + 2
			End If
			
			' Side-only seepage is printed as a difference. The ③ heading and formula come first,
			' then ① side+bottom and ② bottom, then the common SUBW4 block.
			Select Case ISOKUTEI
				Case 1
					I1 = 20
					SUBW1_HoSintoEnMasu(IYC, ISOKUTEI, BAI, LBDDD, JJ5, JJ7, JJ6, JJ4, IHONKAN)
					SUBW4_HoSintoEnMasu(IP, IHONKAN, I1D, X1, IYC, BAI, ISOKUTEI, J_Renamed, BHA1, BHA2, BHA3, LBDDD)
				Case 2
					I1 = 20
					SUBW2_HoSintoEnMasu(IYC, ISOKUTEI, BAI, LBDDD, JJ5, JJ7, JJ6, JJ4, IHONKAN)
					SUBW4_HoSintoEnMasu(IP, IHONKAN, I1D, X1, IYC, BAI, ISOKUTEI, J_Renamed, BHA1, BHA2, BHA3, LBDDD)
				Case 3
					I1 = 20
					SUBW3_HoSintoEnMasu(ISOKUTEI, IYC, BAI)
					SUBW1_HoSintoEnMasu(IYC, ISOKUTEI, BAI, LBDDD, JJ5, JJ7, JJ6, JJ4, IHONKAN)
					SUBW2_HoSintoEnMasu(IYC, ISOKUTEI, BAI, LBDDD, JJ5, JJ7, JJ6, JJ4, IHONKAN)
					SUBW4_HoSintoEnMasu(IP, IHONKAN, I1D, X1, IYC, BAI, ISOKUTEI, J_Renamed, BHA1, BHA2, BHA3, LBDDD)
			End Select
			
			' For IHONKAN 1, the sketches match the seepage type: both MIGISITA sketches for side
			' seepage, SITA for bottom seepage, and all three for type 1.
			If IHONKAN = 1 Then
				Select Case ISOKUTEI
					Case 1
						MIGISITA1_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
						MIGISITA2_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
						SITA_HoSintoEnMasu(GX1, GY1, BAI)
					Case 2
						SITA_HoSintoEnMasu(GX1, GY1, BAI)
					Case 3
						MIGISITA1_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
						MIGISITA2_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
				End Select
			Else 
				Select Case ISOKUTEI
					Case 1
						' These shifts change the ByRef GX1 and GY1 themselves. The caller gets
						' the moved origin back, and each later sketch starts from the position
						' the previous shift left.
						GX1 = GX1 - 5 * BAI
						GY1 = GY1 + 2 * BAI
						SITA_HoSintoEnMasu(GX1, GY1, BAI)
						GX2 = GX2 - 28 * BAI
						GY1 = GY1 + 2 * BAI
						MIGISITA1_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
						GX1 = GX1 - 8 * BAI
						MIGISITA2_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
					' With IHONKAN other than 1 and values present, bottom-only seepage draws no
					' extra sketch.
					Case 2
					Case 3
						GX2 = GX2 - 29 * BAI
						GY1 = GY1 + 2 * BAI
						MIGISITA1_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
						GX1 = GX1 - 13 * BAI
						MIGISITA2_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
				End Select
			End If
		Else 
			' The IHONKAN 1 template shows every sketch and every formula block, since no seepage
			' type has been chosen yet.
			If IHONKAN = 1 Then
				IYC = 41
				MIGISITA1_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
				MIGISITA2_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
				SITA_HoSintoEnMasu(GX1, GY1, BAI)
				I1 = 20
				SUBW1_HoSintoEnMasu(IYC, ISOKUTEI, BAI, LBDDD, JJ5, JJ7, JJ6, JJ4, IHONKAN)
				SUBW2_HoSintoEnMasu(IYC, ISOKUTEI, BAI, LBDDD, JJ5, JJ7, JJ6, JJ4, IHONKAN)
				SUBW3_HoSintoEnMasu(ISOKUTEI, IYC, BAI)
				SUBW4_HoSintoEnMasu(IP, IHONKAN, I1D, X1, IYC, BAI, ISOKUTEI, J_Renamed, BHA1, BHA2, BHA3, LBDDD)
			Else 
				' In the other template layout only types 1 and 3 produce output. Type 2 prints
				' neither formulas nor sketches.
				IYC = 43
				Select Case ISOKUTEI
					Case 1
						I1 = 20
						SUBW1_HoSintoEnMasu(IYC, ISOKUTEI, BAI, LBDDD, JJ5, JJ7, JJ6, JJ4, IHONKAN)
						SUBW4_HoSintoEnMasu(IP, IHONKAN, I1D, X1, IYC, BAI, ISOKUTEI, J_Renamed, BHA1, BHA2, BHA3, LBDDD)
						GX1 = GX1 - 5 * BAI
						GY1 = GY1 + 2 * BAI
						SITA_HoSintoEnMasu(GX1, GY1, BAI)
						GX2 = GX2 - 28 * BAI
						GY1 = GY1 + 2 * BAI
						MIGISITA1_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
						GX1 = GX1 - 8 * BAI
						MIGISITA2_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
					Case 3
						I1 = 20
						SUBW3_HoSintoEnMasu(ISOKUTEI, IYC, BAI)
						SUBW1_HoSintoEnMasu(IYC, ISOKUTEI, BAI, LBDDD, JJ5, JJ7, JJ6, JJ4, IHONKAN)
						SUBW2_HoSintoEnMasu(IYC, ISOKUTEI, BAI, LBDDD, JJ5, JJ7, JJ6, JJ4, IHONKAN)
						SUBW4_HoSintoEnMasu(IP, IHONKAN, I1D, X1, IYC, BAI, ISOKUTEI, J_Renamed, BHA1, BHA2, BHA3, LBDDD)
						GX2 = GX2 - 29 * BAI
						GY1 = GY1 + 2 * BAI
						MIGISITA1_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
						GX1 = GX1 - 13 * BAI
						MIGISITA2_HoSintoEnMasu(GX_Renamed, GY_Renamed, GX1, GY1, BAI)
				End Select
			End If
		End If
	End Sub
	''' <summary>
	''' Prints the side+bottom formula heading one step (2 rows) below the current IYC. _pageRow is
	''' set to 3 when the block is part of the numbered ①–③ sequence and to 5 otherwise. GX1, GY1
	''' and Mojisize resolve to module-scope members here, not the caller's parameters. JJ3 must
	''' already be set by HoSintoEnMasu.
	''' </summary>
	Public Sub SUBW1_HoSintoEnMasu(ByRef IYC As Integer, ByRef ISOKUTEI As Integer, ByRef BAI As Single, ByRef LBDDD As Single, ByRef JJ5 As String, ByRef JJ7 As String, ByRef JJ6 As String, ByRef JJ4 As String, ByRef IHONKAN As Integer)
		
		
		IYC = IYC + 2
		If ISOKUTEI = 3 Then
			FileNameKey = "①"
			_pageRow = 3
		Else 
			FileNameKey = ""
			_pageRow = 5
		End If
		
		ttl = FileNameKey & "側面･底面浸透の場合の" & JJ3
		PrnTani(GX1, (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		' When IndexMain is 1, only one formula variant is printed, chosen by the diameter. LBDDD
		' = 0.8 uses WA1, and LBDDD = 1.2 uses WA10. Any other IndexMain prints both variants.
		If IndexMain = 1 Then
			If LBDDD <= 1 Then
				WA1_HoSintoEnMasu(GX1, GY1, IYC, JJ5, JJ7, BAI, JJ6, JJ4, IHONKAN)
			Else 
				WA10_HoSintoEnMasu(GX1, GY1, IYC, JJ5, JJ7, BAI, JJ6, JJ4)
			End If
		Else 
			WA1_HoSintoEnMasu(GX1, GY1, IYC, JJ5, JJ7, BAI, JJ6, JJ4, IHONKAN)
			WA10_HoSintoEnMasu(GX1, GY1, IYC, JJ5, JJ7, BAI, JJ6, JJ4)
		End If
	End Sub
	''' <summary>
	''' Does the same job as SUBW1 for bottom-only seepage. It uses the ② prefix and the WB1/WB10
	''' pair with the same diameter threshold of 1.
	''' </summary>
	Public Sub SUBW2_HoSintoEnMasu(ByRef IYC As Integer, ByRef ISOKUTEI As Integer, ByRef BAI As Single, ByRef LBDDD As Single, ByRef JJ5 As String, ByRef JJ7 As String, ByRef JJ6 As String, ByRef JJ4 As String, ByRef IHONKAN As Integer)
		
		
		IYC = IYC + 2
		If ISOKUTEI = 3 Then
			FileNameKey = "②"
			_pageRow = 3
		Else 
			FileNameKey = ""
			_pageRow = 5
		End If
		
		ttl = FileNameKey & "底面浸透の場合の" & JJ3
		PrnTani(GX1, (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		If IndexMain = 1 Then
			If LBDDD <= 1 Then
				WB1_HoSintoEnMasu(GX1, GY1, IYC, JJ5, JJ7, BAI, JJ6, JJ4, IHONKAN)
			Else 
				WB10_HoSintoEnMasu(GX1, GY1, IYC, JJ5, JJ7, BAI, JJ6, JJ4)
			End If
		Else 
			WB1_HoSintoEnMasu(GX1, GY1, IYC, JJ5, JJ7, BAI, JJ6, JJ4, IHONKAN)
			WB10_HoSintoEnMasu(GX1, GY1, IYC, JJ5, JJ7, BAI, JJ6, JJ4)
		End If
	End Sub
	''' <summary>
	''' Prints the side-only heading and, 2 rows lower and indented 2*BAI, the line saying it equals
	''' ① minus ②. IYC advances by 4 in total, and _pageRow is left unchanged.
	''' </summary>
	Public Sub SUBW3_HoSintoEnMasu(ByRef ISOKUTEI As Integer, ByRef IYC As Integer, ByRef BAI As Single)
		
		If ISOKUTEI = 3 Then
			FileNameKey = "③"
		Else 
			FileNameKey = ""
		End If
		IYC = IYC + 2
		ttl = FileNameKey & "側面浸透の場合の" & JJ3
		PrnTani(GX1, (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
		IYC = IYC + 2
		ttl = JJ3 & "=側面･底面浸透量①-底面浸透量②"
		PrnTani((GX1 + 2 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
	End Sub
End Module
End Namespace
