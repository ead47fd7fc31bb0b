' Prints the formula block for a rectangular infiltration pit (矩形ます) in a report: headings, the
' width-banded infiltration formulas for the side-and-bottom and bottom-only cases, the
' correction-coefficient lines, and small arrow illustrations. The text routines share the row
' counter IYC, which is passed ByRef. Each one adds 2 before printing a line at GX1, GY1 +
' IYC*BAI, so callers must thread the same IYC through them in the order the lines should appear.
' IndexMain = 1 prints one formula band chosen by LBDDD and multiplies by JJ7. Any other value
' prints every band with the literal "Cw×Cm". ttl, FileNameKey and BestYearText are shared scratch
' strings that each routine overwrites.
Option Strict Off
Option Explicit On

Namespace Drainage
Partial Module ReportPrinter
	
	''' <summary>
	''' Prints the side-and-bottom heading, then the formula rows. Unlike SUBW3, it positions text
	''' with the shared GX1/GY1 rather than parameters.
	''' </summary>
	Public Sub SUBW1_HoSintoBoxMasu(ByRef IYC As Int32, ByRef ISOKUTEI As Int32, ByRef JJ4 As String, ByRef BAI As Single, ByRef LBDDD As Single, ByRef JJ6 As String, ByRef JJ8 As String, ByRef JJ7 As String, ByRef JJ5 As String)
		
		'U型･Ｌ型･Ｔ型
		IYC = IYC + 2
		' ISOKUTEI = 3 prefixes the ① marker that SUBW3's subtraction line refers to, and it sets
		' _pageRow to 3 instead of 5.
		If ISOKUTEI = 3 Then
			FileNameKey = "①"
			_pageRow = 3
		Else
			FileNameKey = ""
			_pageRow = 5
		End If
		ttl = FileNameKey & "側面･底面浸透の場合の" & JJ4
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
		' Case clauses are tested in order, so "Is <= 10" only catches 1 < LBDDD ≤ 10. For
		' example, LBDDD = 4.5 goes to WA10 and LBDDD = 120 goes to WA80, because nothing caps the
		' top band. The Else branch prints all three bands in order, which adds 12 to IYC.
		If IndexMain = 1 Then
			Select Case LBDDD
				Case Is <= 1
					WA1_HoSintoBoxMasu(IYC, JJ6, JJ8, BAI, JJ7, JJ5, GX1, GY1)
				Case Is <= 10
					WA10_HoSintoBoxMasu(IYC, JJ6, JJ8, BAI, JJ7, JJ5, GX1, GY1)
				Case Else
					WA80_HoSintoBoxMasu(IYC, JJ6, JJ8, BAI, JJ7, JJ5, GX1, GY1)
			End Select
		Else
			'全ての計算式の表記
			WA1_HoSintoBoxMasu(IYC, JJ6, JJ8, BAI, JJ7, JJ5, GX1, GY1)
			WA10_HoSintoBoxMasu(IYC, JJ6, JJ8, BAI, JJ7, JJ5, GX1, GY1)
			WA80_HoSintoBoxMasu(IYC, JJ6, JJ8, BAI, JJ7, JJ5, GX1, GY1)
		End If
		
	End Sub
	''' <summary>
	''' Bottom-only counterpart of SUBW1, using the ② marker and the WB formula rows. The band
	''' selection and the all-bands fallback are the same.
	''' </summary>
	Public Sub SUBW2_HoSintoBoxMasu(ByRef IYC As Int32, ByRef ISOKUTEI As Int32, ByRef JJ4 As String, ByRef BAI As Single, ByRef LBDDD As Single, ByRef JJ6 As String, ByRef JJ8 As String, ByRef JJ7 As String, ByRef JJ5 As String)
		'Ｔ型
		IYC = IYC + 2
		If ISOKUTEI = 3 Then
			FileNameKey = "②"
			_pageRow = 3
		Else
			FileNameKey = ""
			_pageRow = 5
		End If
		ttl = FileNameKey & "底面浸透の場合の" & JJ4
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
		If IndexMain = 1 Then
			Select Case LBDDD
				Case Is <= 1
					WB1_HoSintoBoxMasu(IYC, JJ6, JJ8, BAI, JJ7, JJ5, GX1, GY1)
				Case Is <= 10
					WB10_HoSintoBoxMasu(IYC, JJ6, JJ8, BAI, JJ7, JJ5, GX1, GY1)
				Case Else
					WB80_HoSintoBoxMasu(IYC, JJ6, JJ8, BAI, JJ7, JJ5, GX1, GY1)
			End Select
		Else
			WB1_HoSintoBoxMasu(IYC, JJ6, JJ8, BAI, JJ7, JJ5, GX1, GY1)
			WB10_HoSintoBoxMasu(IYC, JJ6, JJ8, BAI, JJ7, JJ5, GX1, GY1)
			WB80_HoSintoBoxMasu(IYC, JJ6, JJ8, BAI, JJ7, JJ5, GX1, GY1)
		End If
		
	End Sub
	''' <summary>
	''' Prints only the side-only heading (③ when ISOKUTEI = 3) and a line defining it as ① minus ②.
	''' No formula is printed, so it reads correctly only after SUBW1 and SUBW2 output. Here GX1/GY1
	''' are parameters, and _pageRow is left unchanged.
	''' </summary>
	Public Sub SUBW3_HoSintoBoxMasu(ByRef ISOKUTEI As Int32, ByRef IYC As Int32, ByRef JJ4 As String, ByRef BAI As Single, ByRef GX1 As Single, ByRef GY1 As Single)
		'底面浸透量と側面･底面浸透量とで差し引くケース
		
		If ISOKUTEI = 3 Then
			FileNameKey = "③"
		Else
			FileNameKey = ""
		End If
		IYC = IYC + 2
		
		'側面浸透量の計算
		ttl = FileNameKey & "側面浸透の場合の" & JJ4
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
		IYC = IYC + 2
		ttl = JJ4 & "=側面･底面浸透量①-底面浸透量②"
		' Indented by 2*BAI so the definition sits under its heading.
		PrnTani((GX1 + 2 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
	End Sub
	
	''' <summary>
	''' Prints the H=D infiltration value when one is available, the two-line note on additional
	''' water pressure, and the β correction text built by HiSintoHoseiPrint. IDMYD, J11, J21, DA,
	''' DB and DC are ByRef, so the values chosen here stay visible to the caller.
	''' </summary>
	Public Sub SUBW4_HoSintoBoxMasu(ByRef JJ0 As String, ByRef IYC As Int32, ByRef JJ4 As String, ByRef BAI As Single, ByRef JJ6 As String, ByRef JJ8 As String, ByRef JJ7 As String, ByRef JJ5 As String, ByRef IHONKAN As Int32, ByRef ISOKUTEI As Int32, ByRef DLDDD As Single, ByRef LBDDD As Single, ByRef KEIDDD As Single, ByRef I1D As Int32, ByRef IDMYD As Int32, ByRef J11 As Int32, ByRef J21 As Int32, ByRef DA As Single, ByRef DB As Single, ByRef DC As Single, ByRef GX1 As Single, ByRef GY1 As Single)
		
		J11 = 0
		' The H=D value is printed only for IHONKAN = 1 on the single-band view with I1D > 0. It
		' is also skipped when IORNOHEN maps I1D to 0 or less, so SintoryoS is never read with a
		' non-positive index.
		If IHONKAN = 1 And IndexMain = 1 And I1D > 0 Then
			IDMYD = IORNOHEN(I1D)
			If IDMYD > 0 Then
				IYC = DanrakuPrint("H=Dの浸透量Qd=" & SintoryoS(CurrentRow, ColumnIndex2, IDMYD), "@", (GX1 + 2 * BAI), (GY1), (IYC), BAI, 2, Mojisize)
			End If
		End If
		
		IYC = IYC + 2
		
		' IHONKAN = 1 phrases the note in terms of H>D with h = H-D. Otherwise h is the additional
		' water level.
		If IHONKAN = 1 Then
			ttl = "※付加水圧あり(H>D)の場合は､上式にH=Dを代入し求めたQに"
		Else
			ttl = "※付加水圧ありの場合は､求めたQoに"
		End If
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
		'## 2005/01/14 ==========================================================
		IYC = IYC + 2
		If IHONKAN = 1 Then
			ttl = "  次の補正係数βをかけて求める｡(h=H-D)"
		Else
			ttl = "  次の補正係数βをかけて求める｡(h:付加水位(m))"
		End If
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		'## ====================================================================
		
		'付加水圧による補正係数を求める
		'U型･Ｌ型･Ｔ型
		If IHONKAN = 1 Then
			' The argument sets are: IHONKAN = 1 with I1D = 1 gives (ISOKUTEI, 2, actual
			' dimensions). IHONKAN = 1 with any other I1D gives (6, 0, zeros). IHONKAN ≠ 1 gives
			' (ISOKUTEI, 1, zeros).
			If I1D = 1 Then
				J11 = ISOKUTEI
				J21 = 2
				DA = DLDDD
				DB = LBDDD '2005/01/14
				DC = KEIDDD
			Else
				J11 = 6
				J21 = 0
				DA = 0
				DB = 0 '2005/01/14
				DC = 0
			End If
		Else
			J11 = ISOKUTEI
			J21 = 1
			DA = 0
			DB = 0 '2005/01/14
			DC = 0
		End If
		' FileNameKey is reused to hold the returned text, which overwrites any marker set
		' earlier. DanrakuPrint returns the advanced row, and that value is stored back in IYC.
		FileNameKey = HiSintoHoseiPrint(11, J11, J21, DA, DB, DC, 0, 0, 0, 0, 0, 1, IHONKAN, ApplicableHeadCode)
		
		IYC = DanrakuPrint(FileNameKey, "@", (GX1 + 2 * BAI), (GY1), (IYC), BAI, 2, Mojisize)
		
	End Sub
	
	''' <summary>
	''' Prints the general pit formula with α and β, the α condition line, the α coefficients, an
	''' optional H=D value, then the β section and a closing instruction. The IndexMain = 1 branch
	''' uses JJ7 and a label built from JJ0. The other branch uses "Cw×Cm" and a fixed α label.
	''' </summary>
	Public Sub SUBW5_HoSintoBoxMasu(ByRef JJ0 As String, ByRef IYC As Int32, ByRef JJ4 As String, ByRef BAI As Single, ByRef JJ6 As String, ByRef JJ8 As String, ByRef JJ7 As String, ByRef JJ5 As String, ByRef IHONKAN As Int32, ByRef ISOKUTEI As Int32, ByRef DLDDD As Single, ByRef LBDDD As Single, ByRef KEIDDD As Single, ByRef I1D As Int32, ByRef IDMYD As Int32, ByRef J11 As Int32, ByRef J21 As Int32, ByRef DA As Single, ByRef DB As Single, ByRef DC As Single, ByRef GX1 As Single, ByRef GY1 As Single)
		
		'U型･Ｌ型･Ｔ型
		FileNameKey = "(" & JJ0 & "の補正係数)"
		' JJ3 wraps JJ0 in parentheses for the heading, while FileNameKey becomes the α label
		' "(JJ0の補正係数)".
		JJ3 = "(" & JJ0 & ")"
		
		If IndexMain = 1 Then
			IYC = IYC + 2
			ttl = "矩形ます" & JJ3 & "の" & JJ4
			PrnTani((GX1 + 1 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
			
			IYC = IYC + 2
			' One formula spans two PrnTani calls. The continuation starts with Space(8) at 1*BAI,
			' so it lines up under the first part, which starts at 2*BAI.
			ttl = JJ6 & "=ko×{(3.297×L+1.971×W+4.663)×" & JJ8 & "+(1.401×W+0.684)×L+1.214"
			PrnTani((GX1 + 2 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
			
			IYC = IYC + 2
			ttl = Space(8) & "×W-0.834}×α×β×" & JJ7 & JJ5
			PrnTani((GX1 + 1 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
			
			'## 2005/01/14 ==========================================================
			IYC = IYC + 2
			If IHONKAN = 1 Then
				ttl = "(H≦D)の場合 α" & FileNameKey & ",β=1" '2005/01/14
			Else
				ttl = "付加水圧なしの場合 α" & FileNameKey & ",β=1" '2005/01/14
			End If
			'## ====================================================================
			PrnTani((GX1 + 2 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
			
			' The α coefficients come from mode J21 = 2 with the actual dimensions DLDDD, LBDDD
			' and KEIDDD. The result is printed at 4*BAI.
			BestYearText = HiSintoHoseiPrint(11, ISOKUTEI, 2, DLDDD, LBDDD, KEIDDD, 0, 0, 0, 0, 0, 2, IHONKAN, ApplicableHeadCode)
			
			IYC = DanrakuPrint(BestYearText, "@", (GX1 + 4 * BAI), (GY1), (IYC), BAI, 2, Mojisize)
			
			' Same guard as in SUBW4, but the value is printed at the deeper 4*BAI indent.
			If IHONKAN = 1 And IndexMain = 1 And I1D > 0 Then
				IDMYD = IORNOHEN(I1D)
				If IDMYD > 0 Then
					IYC = DanrakuPrint("H=Dの浸透量Qd=" & SintoryoS(CurrentRow, ColumnIndex2, IDMYD), "@", (GX1 + 4 * BAI), (GY1), (IYC), BAI, 2, Mojisize)
				End If
			End If
		Else
			IYC = IYC + 2
			ttl = "矩形ます" & JJ3 & "の" & JJ4
			PrnTani((GX1 + 1 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
			
			IYC = IYC + 2
			ttl = JJ6 & "=ko×{(3.297×L+1.971×W+4.663)×" & JJ8 & "+(1.401×W+0.684)×L+1.214"
			PrnTani((GX1 + 2 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
			
			IYC = IYC + 2
			ttl = Space(8) & "×W-0.834}×α×β×Cw×Cm" & JJ5
			PrnTani((GX1 + 1 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
			
			'## 2005/01/14 ==========================================================
			IYC = IYC + 2
			If IHONKAN = 1 Then
				ttl = "(H≦D)の場合 α(浸透位置による補正係数),β=1" '2005/01/14
			Else
				ttl = "付加水圧なしの場合 α(浸透位置による補正係数),β=1" '2005/01/14
			End If
			'## ====================================================================
			PrnTani((GX1 + 2 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
			
			' In the all-bands view the α text gets no dimensions: (6, 0) when IHONKAN = 1,
			' otherwise (ISOKUTEI, 1).
			If IHONKAN = 1 Then
				BestYearText = HiSintoHoseiPrint(11, 6, 0, 0, 0, 0, 0, 0, 0, 0, 0, 2, IHONKAN, ApplicableHeadCode)
			Else
				BestYearText = HiSintoHoseiPrint(11, ISOKUTEI, 1, 0, 0, 0, 0, 0, 0, 0, 0, 2, IHONKAN, ApplicableHeadCode)
			End If
			IYC = DanrakuPrint(BestYearText, "@", (GX1 + 4 * BAI), (GY1), (IYC), BAI, 2, Mojisize)
		End If
		
		IYC = IYC + 2
		If IHONKAN = 1 Then
			ttl = "(H＞D)付加水圧ありの場合 β(付加水圧による補正係数):h=H-D"
		Else
			ttl = "付加水圧ありの場合 β(付加水圧による補正係数),h:付加水位(m)"
		End If
		PrnTani((GX1 + 2 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
		'付加水圧による補正係数を求める
		'U型･Ｌ型･Ｔ型
		If IHONKAN = 1 Then
			' β arguments follow the same pattern as SUBW4, but with codes 4, 8 and 3 in place of
			' 2, 6 and 1. Output mode 2 is passed instead of 1.
			If I1D = 1 Then
				J11 = ISOKUTEI
				J21 = 4
				DA = DLDDD
				DB = LBDDD '2005/01/14
				DC = KEIDDD
			Else
				J11 = 8
				J21 = 0
				DA = 0
				DB = 0 '2005/01/14
				DC = 0
			End If
		Else
			J11 = ISOKUTEI
			J21 = 3
			DA = 0
			DB = 0 '2005/01/14
			DC = 0
		End If
		BestYearText = HiSintoHoseiPrint(11, J11, J21, DA, DB, DC, 0, 0, 0, 0, 0, 2, IHONKAN, ApplicableHeadCode)
		
		IYC = DanrakuPrint(BestYearText, "@", (GX1 + 4 * BAI), (GY1), (IYC), BAI, 2, Mojisize)
		
		'## 2005/01/14 ==========================================================
		IYC = IYC + 2
		' IHONKAN = 1 adds the instruction to substitute H=D as well as α and β.
		If IHONKAN = 1 Then
			ttl = JJ4 & "の式にH=Dとα,βの値を代入して求める｡" '2005/01/14
		Else
			ttl = JJ4 & "の式にα,βの値を代入して求める｡" '2005/01/14
		End If
		'## ====================================================================
		PrnTani((GX1 + 4 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
	End Sub
	
	''' <summary>
	''' Formula for W ≤ 1 in the side-and-bottom case. The first line carries a 15-character band
	''' label, and Space(18) aligns the continuation after it. JJ5 is appended in both views.
	''' </summary>
	Public Sub WA1_HoSintoBoxMasu(ByRef IYC As Int32, ByRef JJ6 As String, ByRef JJ8 As String, ByRef BAI As Single, ByRef JJ7 As String, ByRef JJ5 As String, ByRef GX1 As Single, ByRef GY1 As Single)
		
		IYC = IYC + 2
		ttl = "     W(m)≦1   " & JJ6 & "=ko×{(0.120×W+0.985)×" & JJ8 & "**2+(7.837×W+0.82)×" & JJ8 & ""
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
		IYC = IYC + 2
		If IndexMain = 1 Then
			ttl = Space(18) & "+2.858×W-0.283}×" & JJ7 & JJ5
		Else
			ttl = Space(18) & "+2.858×W-0.283}×Cw×Cm" & JJ5
		End If
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
	End Sub
	
	''' <summary>
	''' Formula for 1 &lt; W ≤ 10 in the side-and-bottom case. It splits after the W-quadratic
	''' factor, and the continuation begins with "×" JJ8.
	''' </summary>
	Public Sub WA10_HoSintoBoxMasu(ByRef IYC As Int32, ByRef JJ6 As String, ByRef JJ8 As String, ByRef BAI As Single, ByRef JJ7 As String, ByRef JJ5 As String, ByRef GX1 As Single, ByRef GY1 As Single)
		
		IYC = IYC + 2
		ttl = "  1＜W(m)≦10  " & JJ6 & "=ko×{(-0.453×W**2+8.289×W+0.753)"
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
		IYC = IYC + 2
		If IndexMain = 1 Then
			ttl = Space(18) & "×" & JJ8 & "+1.458×W**2+1.27×W+0.362}×" & JJ7 & JJ5
		Else
			ttl = Space(18) & "×" & JJ8 & "+1.458×W**2+1.27×W+0.362}×Cw×Cm" & JJ5
		End If
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
	End Sub
	
	''' <summary>
	''' Formula for 10 &lt; W ≤ 80 in the side-and-bottom case. The offset 0*BAI leaves the first
	''' line at GX1, the same as the other bands.
	''' </summary>
	Public Sub WA80_HoSintoBoxMasu(ByRef IYC As Int32, ByRef JJ6 As String, ByRef JJ8 As String, ByRef BAI As Single, ByRef JJ7 As String, ByRef JJ5 As String, ByRef GX1 As Single, ByRef GY1 As Single)
		
		IYC = IYC + 2
		ttl = "  10＜W(m)≦80 " & JJ6 & "=ko×{(0.747×W+21.355)×" & JJ8 & "+1.263×W**2+4.295×W"
		PrnTani((GX1 - 0 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
		IYC = IYC + 2
		If IndexMain = 1 Then
			ttl = Space(18) & "-7.649}×" & JJ7 & JJ5
		Else
			ttl = Space(18) & "-7.649}×Cw×Cm" & JJ5
		End If
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
	End Sub
	''' <summary>
	''' Bottom-only formula for W ≤ 1. The whole bracket fits on the first line, so the continuation
	''' holds only the multiplier and JJ5.
	''' </summary>
	Public Sub WB1_HoSintoBoxMasu(ByRef IYC As Int32, ByRef JJ6 As String, ByRef JJ8 As String, ByRef BAI As Single, ByRef JJ7 As String, ByRef JJ5 As String, ByRef GX1 As Single, ByRef GY1 As Single)
		
		IYC = IYC + 2
		ttl = "     W(m)≦1   " & JJ6 & "=ko×{(1.676×W-0.137)×" & JJ8 & "+1.496×W**2+0.671×W-0.015}"
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
		IYC = IYC + 2
		If IndexMain = 1 Then
			ttl = Space(18) & "×" & JJ7 & JJ5
		Else
			ttl = Space(18) & "×Cw×Cm" & JJ5
		End If
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
	End Sub
	
	''' <summary>
	''' Bottom-only formula for 1 &lt; W ≤ 10, split like WA10.
	''' </summary>
	Public Sub WB10_HoSintoBoxMasu(ByRef IYC As Int32, ByRef JJ6 As String, ByRef JJ8 As String, ByRef BAI As Single, ByRef JJ7 As String, ByRef JJ5 As String, ByRef GX1 As Single, ByRef GY1 As Single)
		
		IYC = IYC + 2
		ttl = "  1＜W(m)≦10  " & JJ6 & "=ko×{(-0.204×W**2+3.166×W-1.936)"
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
		IYC = IYC + 2
		If IndexMain = 1 Then
			ttl = Space(18) & "×" & JJ8 & "+1.345×W**2+0.736×W+0.251}×" & JJ7 & JJ5
		Else
			ttl = Space(18) & "×" & JJ8 & "+1.345×W**2+0.736×W+0.251}×Cw×Cm" & JJ5
		End If
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
	End Sub
	
	''' <summary>
	''' Bottom-only formula for 10 &lt; W ≤ 80. Only the constant term and the multiplier move to
	''' the second line.
	''' </summary>
	Public Sub WB80_HoSintoBoxMasu(ByRef IYC As Int32, ByRef JJ6 As String, ByRef JJ8 As String, ByRef BAI As Single, ByRef JJ7 As String, ByRef JJ5 As String, ByRef GX1 As Single, ByRef GY1 As Single)
		
		IYC = IYC + 2
		ttl = "  10＜W(m)≦80 " & JJ6 & "=ko×{(1.265×W-15.670)×" & JJ8 & "+1.259×W**2+2.336×W"
		PrnTani((GX1 - 0 * BAI), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
		
		IYC = IYC + 2
		If IndexMain = 1 Then
			ttl = Space(18) & "-8.13}×" & JJ7 & JJ5
		Else
			ttl = Space(18) & "-8.13}×Cw×Cm" & JJ5
		End If
		PrnTani((GX1), (GY1 + IYC * BAI), 0, ttl, 0, Mojisize, 0)
	End Sub
	
	''' <summary>
	''' Draws four vertical arrows for the bottom infiltration illustration. The shaft runs from
	''' GY1+27.5*BAI down to 31*BAI, and two head strokes rise 2*BAI, one to each side. The x
	''' position is GX1+(7+3*ColumnIndex)*BAI, so the arrows sit at 10, 13, 16 and 19. The loop uses
	''' the shared ColumnIndex, which holds 5 afterward.
	''' </summary>
	Public Sub SITA_HoSintoBoxMasu(ByRef BAI As Single, ByRef GX1 As Single, ByRef GY1 As Single)
		For ColumnIndex = 1 To 4
			'底面浸透量分布イラスト*******************************************
			PrnLine((GX1 + 7 * BAI) + (3 * ColumnIndex * BAI), GY1 + (27.5 * BAI), (GX1 + 7 * BAI) + (3 * ColumnIndex * BAI), GY1 + (31 * BAI), PRITPP, 0, 0) '(1)
			'矢尻の部分を表示
			PrnLine((GX1 + 7 * BAI) + (3 * ColumnIndex * BAI), GY1 + (31 * BAI), (GX1 + 7 * BAI) + (3 * ColumnIndex * BAI) - (1 * BAI), GY1 + (31 * BAI) - (2 * BAI), PRITPP, 0, 0) '(2)
			PrnLine((GX1 + 7 * BAI) + (3 * ColumnIndex * BAI), GY1 + (31 * BAI), (GX1 + 7 * BAI) + (3 * ColumnIndex * BAI) + (1 * BAI), GY1 + (31 * BAI) - (2 * BAI), PRITPP, 0, 0) '(3)
			'*****************************************************************
		Next 
	End Sub
	''' <summary>
	''' Draws five arrows starting at x = 25 through 37 (in BAI units). Each top is raised 1.6*BAI
	''' per column, so column 1 starts at 25.9 and column 5 at 19.5, giving a sloped row.
	''' ColumnIndex is left at 6.
	''' </summary>
	Public Sub SITA2_HoSintoBoxMasu(ByRef BAI As Single, ByRef GX1 As Single, ByRef GY1 As Single)
		For ColumnIndex = 1 To 5
			'底面浸透量分布イラスト*******************************************
			PrnLine((GX1 + 22 * BAI) + (3 * ColumnIndex * BAI), GY1 + (27.5 * BAI) - (1.6 * ColumnIndex * BAI), (GX1 + 22 * BAI) + (3 * ColumnIndex * BAI), GY1 + (27.5 * BAI) - (1.6 * ColumnIndex * BAI) + (3.5 * BAI), PRITPP, 0, 0)
			'矢尻の部分を表示
			PrnLine((GX1 + 22 * BAI) + (3 * ColumnIndex * BAI), GY1 + (27.5 * BAI) - (1.6 * ColumnIndex * BAI) + (3.5 * BAI), (GX1 + 22 * BAI) + (3 * ColumnIndex * BAI) - (1 * BAI), GY1 + (27.5 * BAI) - (1.6 * ColumnIndex * BAI) + (3.5 * BAI) - (2 * BAI), PRITPP, 0, 0)
			PrnLine((GX1 + 22 * BAI) + (3 * ColumnIndex * BAI), GY1 + (27.5 * BAI) - (1.6 * ColumnIndex * BAI) + (3.5 * BAI), (GX1 + 22 * BAI) + (3 * ColumnIndex * BAI) + (1 * BAI), GY1 + (27.5 * BAI) - (1.6 * ColumnIndex * BAI) + (3.5 * BAI) - (2 * BAI), PRITPP, 0, 0)
		Next 
	End Sub
	
	''' <summary>
	''' Draws four wall-infiltration arrows running right and down from x 40.5 to 44, with rows
	''' 2.5*BAI apart starting at GY1+5.5*BAI. X1 and Y1 take each arrow tip for the two head
	''' strokes. Being ByRef, the caller receives the last tip and I1 = 5. Vertical positions use
	''' the shared GY1.
	''' </summary>
	Public Sub MIGISITA1_HoSintoBoxMasu(ByRef BAI As Single, ByRef X1 As Single, ByRef GX1 As Single, ByRef Y1 As Single, ByRef I1 As Int32)
		
		For I1 = 1 To 4
			'壁面からの浸透量分布イラスト*******************************************
			PrnLine(GX1 + (40.5 * BAI), (GY1 + (3 * BAI) + (2.5 * I1 * BAI)), (GX1 + (44 * BAI)), (GY1 + (3 * BAI) + (2.5 * I1 * BAI) + (2 * BAI)), PRITPP, 0, 0) '(1)
			X1 = (GX1 + (44 * BAI))
			Y1 = (GY1 + (3 * BAI) + (2.5 * I1 * BAI) + (2 * BAI))
			'矢尻の部分を表示
			PrnLine(X1, Y1, X1 - (2 * BAI), Y1 - (2 * BAI), PRITPP, 0, 0) '(2)
			PrnLine(X1, Y1, X1 - (2.5 * BAI), Y1 - (0.5 * BAI), PRITPP, 0, 0) '(3)
			'*************************************************************
		Next 
	End Sub
	''' <summary>
	''' Mirror of MIGISITA1 on the left wall: the arrows run from x 6.5 to 3, starting at
	''' GY1+15.5*BAI. The head strokes point back up and to the right.
	''' </summary>
	Public Sub MIGISITA2_HoSintoBoxMasu(ByRef BAI As Single, ByRef X1 As Single, ByRef GX1 As Single, ByRef Y1 As Single, ByRef I1 As Int32)
		
		For I1 = 1 To 4
			'壁面からの浸透量分布イラスト*******************************************
			PrnLine((GX1 + (6.5 * BAI)), (GY1 + (13 * BAI) + (2.5 * I1 * BAI)), (GX1 + (3 * BAI)), (GY1 + (13 * BAI) + (2.5 * I1 * BAI) + (2 * BAI)), PRITPP, 0, 0) '(1)
			X1 = (GX1 + (3 * BAI))
			Y1 = (GY1 + (13 * BAI) + (2.5 * I1 * BAI) + (2 * BAI))
			'矢尻の部分を表示
			PrnLine(X1, Y1, X1 + (2 * BAI), Y1 - (2 * BAI), PRITPP, 0, 0) '(2)
			PrnLine(X1, Y1, X1 + (2.5 * BAI), Y1 - (0.5 * BAI), PRITPP, 0, 0) '(3)
			'*************************************************************
		Next 
	End Sub
End Module
End Namespace
