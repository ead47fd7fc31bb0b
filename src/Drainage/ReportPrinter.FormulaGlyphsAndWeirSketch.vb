' Draws small formula images and a schematic cross-section for a printed report. ruto3 and ruto4
' draw a radical sign over text laid out by xprint and return the point where following text
' should continue; ISIGP1 uses that point to chain "+b" after the root. KIMIP1, ISIGP1, SHERP1 and
' TALBP1 each render "r =" and a fraction with "a" over a denominator into a fresh bitmap sized to
' a PictureBox, then swap it in and dispose the previous image. KIMIP2 and ISIGP2 split the shared
' value RBDMY into a sign character and a magnitude. SisetuDanmenB2 prints the cross-section at a
' vertical slot taken from CurrentValue and then advances CurrentValue.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Namespace Drainage
Partial Module ReportPrinter

	''' <summary>
	''' Builds the root from three strokes: a short tick down, a tall stroke up, and an overbar
	''' whose length is the width xprint reports for Val. The returned point keeps the caller's Y,
	''' so text drawn next stays on the same line. Example with font height 12 at (X, Y): hook
	''' starts at (X, Y+6), bottom at (X+3, Y+10), top at (X+6, Y-2) after rounding Y-1.6, and text
	''' is drawn at (X+8, Y).
	''' </summary>
	Public Function ruto3(ByVal Pict1 As PictureBox, ByVal g As Graphics, ByVal DrawPointX As Integer, ByVal DrawPointY As Integer, ByVal Val As String, ByVal StrFont As Font) As Point
		' 根号（立ち馬）を描画
		
		Dim p As New Pen(Color.Black)
		Dim f As New Font(StrFont.FontFamily, StrFont.Size)
		
		' The halved height is a Double; with Option Strict Off the Point constructor rounds it to
		' Integer.
		Dim hPoint As New Point(DrawPointX, DrawPointY + (f.Height / 2))
		Dim wida As Double = 1.1
		
		Dim p0 As New Point(hPoint.X + 3, hPoint.Y + (f.Height / 2) - 2)
		g.DrawLine(p, hPoint, p0)
		
		Dim p1 As New Point(p0.X + 3, hPoint.Y - (f.Height * 0.8) + 2)
		g.DrawLine(p, p0, p1)
		
		' The text sits 2 pixels right of and below the top of the stroke, so the overbar clears
		' the glyphs.
		Dim StrLen As Integer = xprint(Pict1, Val, g, p1.X + 2, p1.Y + 2, wida, f)
		
		Dim p2 As New Point(p1.X + StrLen, p1.Y)
		g.DrawLine(p, p1, p2)
		
		' The 5-pixel gap after the overbar separates the root from whatever the caller draws
		' next.
		ruto3 = New Point(p2.X + 5, DrawPointY)
		p.Dispose()
		f.Dispose()
		
	End Function
	
	''' <summary>
	''' This is a shorter variant: the top of the root is only 4 pixels above the hook, and the text
	''' starts level with the overbar rather than 2 pixels below it. With font height 12, the bottom
	''' is at Y+11 and the top at Y+2.
	''' </summary>
	Public Function ruto4(ByVal Pict1 As PictureBox, ByVal g As Graphics, ByVal DrawPointX As Integer, ByVal DrawPointY As Integer, ByVal Val As String, ByVal StrFont As Font) As Point
		' 中乗の根号
		Dim p As New Pen(Color.Black)
		Dim f As New Font(StrFont.FontFamily, StrFont.Size)
		
		Dim hPoint As New Point(DrawPointX, DrawPointY + (f.Height / 2))
		Dim Wida As Double = 1.1
		
		Dim p0 As New Point(hPoint.X + 3, hPoint.Y + (f.Height / 2) - 1)
		g.DrawLine(p, hPoint, p0)
		
		Dim p1 As New Point(p0.X + 3, hPoint.Y - 4)
		g.DrawLine(p, p0, p1)
		
		Dim StrLen As Integer = xprint(Pict1, Val, g, p1.X + 2, p1.Y, Wida, f)
		
		Dim p2 As New Point(p1.X + StrLen, p1.Y)
		g.DrawLine(p, p1, p2)
		
		' The 2-pixel Y offset keeps the following text aligned with this root's text, which is
		' drawn 2 pixels lower than in ruto3.
		ruto4 = New Point(p2.X + 5, DrawPointY + 2)
		p.Dispose()
		f.Dispose()
		
	End Function
	''' <summary>
	''' Draws onto a new bitmap rather than the existing image, so a partly drawn picture is never
	''' shown.
	''' </summary>
	Public Sub KIMIP1(ByVal Pict As PictureBox)
		' 計画流量
		Dim bmp As New Bitmap(Pict.Width, Pict.Height)
		Dim g As Graphics = Graphics.FromImage(bmp)
		Dim p As New Pen(Color.Black)
		Dim a As Integer = 2

		' The fraction bar runs from a quarter of the width plus 2 to 2 pixels short of the right
		' edge. The left quarter holds "r =".
		Dim p1 As New Point(CInt(Pict.Width * 1 / 4 + a), CInt(Pict.Height / 2))
		Dim p2 As New Point(Pict.Width - a, CInt(Pict.Height / 2))
		Dim Wida As Double = 1.1
		Dim WSIZ As Integer = p2.X - p1.X
		' WStr1len is an estimated denominator width, used only for centring. Example: width 200
		' and font size 9 give p1.X 52, WSIZ 146, WStr1len CInt(35.3) = 35, and p3.X CInt(107.5) =
		' 108.
		Dim WStr1len As Integer = CInt(Pict.Font.Size * 3 + 5 + Wida * 3)
		Dim WStr2len As Integer = CInt(Pict.Font.Size)

		Dim p3 As New Point(CInt(p1.X + WSIZ / 2 - WStr1len / 2), p1.Y + 5)
		' The numerator sits one font height plus 4 pixels above the bar; the denominator sits 5
		' pixels below it.
		Dim p4 As New Point(CInt(p1.X + WSIZ / 2 - WStr2len / 2), p1.Y - 4 - Pict.Font.Height)

		g.DrawLine(p, p1, p2)

		Dim p5 As New Point(CInt(p1.X - Pict.Font.Size * 2 - Wida * 2), CInt(p1.Y - Pict.Font.Height / 2))
		g.DrawString("r", Pict.Font, Brushes.Black, p5)
		p5 = New Point(CInt(p5.X + Wida + Pict.Font.Size), p5.Y)
		g.DrawString("=", Pict.Font, Brushes.Black, p5)

		p5 = p3
		' The %S and %N sequences are markup that xprint interprets inside the string.
		Dim length1 As Integer = xprint(Pict, "t%Sn%N+b", g, p5.X, p5.Y, Wida, Pict.Font)
		p5 = p4
		Dim length3 As Integer = xprint(Pict, "a", g, p5.X, p5.Y, Wida, Pict.Font)
		g.Dispose()
		' The old image is released only after the new bitmap is assigned, so the box never points
		' at a disposed image.
		Dim oldImage As Image = Pict.Image
		Pict.Image = bmp
		If oldImage IsNot Nothing Then oldImage.Dispose()

	End Sub
	''' <summary>
	''' Math.Sign returns 0 for zero, so a zero RBDMY is stored as "+".
	''' </summary>
	Public Sub KIMIP2()
		
		If System.Math.Sign(RBDMY) >= 0 Then
			FileNameKey = "+"
		Else
			FileNameKey = "-"
		End If
		
		RBDMY1 = System.Math.Abs(RBDMY)
		
	End Sub
	Public Sub ISIGP1(ByVal Pict As PictureBox)
		' 計画流量
		Dim bmp As New Bitmap(Pict.Width, Pict.Height)
		Dim g As Graphics = Graphics.FromImage(bmp)
		Dim p As New Pen(Color.Black)
		Dim a As Integer = 2

		Dim p1 As New Point(CInt(Pict.Width * 1 / 4 + a), CInt(Pict.Height / 2))
		Dim p2 As New Point(Pict.Width - a, CInt(Pict.Height / 2))
		Dim Wida As Double = 1.1
		Dim WSIZ As Integer = p2.X - p1.X
		' This estimate is sized for a root over "t" plus "+b", not for plain text.
		Dim WStr1len As Integer = CInt(Pict.Font.Size * 3 + Wida * 2 + 8)
		Dim WStr2len As Integer = CInt(Pict.Font.Size)

		Dim p3 As New Point(CInt(p1.X + WSIZ / 2 - WStr1len / 2), p1.Y + 5)
		Dim p4 As New Point(CInt(p1.X + WSIZ / 2 - WStr2len / 2), p1.Y - 4 - Pict.Font.Height)

		g.DrawLine(p, p1, p2)

		Dim p5 As New Point(CInt(p1.X - Pict.Font.Size * 2 - Wida * 2), CInt(p1.Y - Pict.Font.Height / 2))
		g.DrawString("r", Pict.Font, Brushes.Black, p5)
		p5 = New Point(CInt(p5.X + Wida + Pict.Font.Size), p5.Y)
		g.DrawString("=", Pict.Font, Brushes.Black, p5)

		p5 = p3
		' ruto3 returns the point just past the overbar, so "+b" continues after the root on the
		' same line.
		p5 = ruto3(Pict, g, p5.X, p5.Y, "t", Pict.Font)
		Dim length2 As Integer = xprint(Pict, "+b", g, p5.X, p5.Y, Wida, Pict.Font)
		p5 = p4
		Dim length3 As Integer = xprint(Pict, "a", g, p5.X, p5.Y, Wida, Pict.Font)
		g.Dispose()
		Dim oldImage As Image = Pict.Image
		Pict.Image = bmp
		If oldImage IsNot Nothing Then oldImage.Dispose()
	End Sub
	Public Sub ISIGP2()
		
		If System.Math.Sign(RBDMY) >= 0 Then
			FileNameKey = "+"
		Else
			FileNameKey = "-"
		End If
		
		RBDMY1 = System.Math.Abs(RBDMY)
		
	End Sub
	Public Sub SHERP1(ByVal Pict As PictureBox)
		' 中乗の根号
		Dim bmp As New Bitmap(Pict.Width, Pict.Height)
		Dim g As Graphics = Graphics.FromImage(bmp)
		Dim p As New Pen(Color.Black)
		Dim a As Integer = 2

		Dim p1 As New Point(CInt(Pict.Width * 1 / 4 + a), CInt(Pict.Height / 2))
		Dim p2 As New Point(Pict.Width - a, CInt(Pict.Height / 2))
		Dim Wida As Double = 1.1
		Dim WSIZ As Integer = p2.X - p1.X
		' This estimate is narrower because the denominator holds only the marked-up "t" term.
		Dim WStr1len As Integer = CInt(Pict.Font.Size * 1 + 5 + Wida * 1)
		Dim WStr2len As Integer = CInt(Pict.Font.Size)

		Dim p3 As New Point(CInt(p1.X + WSIZ / 2 - WStr1len / 2), p1.Y + 5)
		Dim p4 As New Point(CInt(p1.X + WSIZ / 2 - WStr2len / 2), p1.Y - 4 - Pict.Font.Height)

		g.DrawLine(p, p1, p2)

		Dim p5 As New Point(CInt(p1.X - Pict.Font.Size * 2 - Wida * 2), CInt(p1.Y - Pict.Font.Height / 2))
		g.DrawString("r", Pict.Font, Brushes.Black, p5)
		p5 = New Point(CInt(p5.X + Wida + Pict.Font.Size), p5.Y)
		g.DrawString("=", Pict.Font, Brushes.Black, p5)

		p5 = p3
		Dim length1 As Integer = xprint(Pict, "t%Sn%N", g, p5.X, p5.Y, Wida, Pict.Font)
		p5 = p4
		Dim length3 As Integer = xprint(Pict, "a", g, p5.X, p5.Y, Wida, Pict.Font)
		g.Dispose()
		Dim oldImage As Image = Pict.Image
		Pict.Image = bmp
		If oldImage IsNot Nothing Then oldImage.Dispose()
	End Sub
	Public Sub TALBP1(ByVal Pict As PictureBox)
		' 台形分布部
		Dim bmp As New Bitmap(Pict.Width, Pict.Height)
		Dim g As Graphics = Graphics.FromImage(bmp)
		Dim p As New Pen(Color.Black)
		Dim a As Integer = 2

		Dim p1 As New Point(CInt(Pict.Width * 1 / 4 + a), CInt(Pict.Height / 2))
		Dim p2 As New Point(Pict.Width - a, CInt(Pict.Height / 2))
		Dim Wida As Double = 1.1
		Dim WSIZ As Integer = p2.X - p1.X
		' This estimate fits the plain string "t+b".
		Dim WStr1len As Integer = CInt(Pict.Font.Size * 3 + Wida * 2)
		Dim WStr2len As Integer = CInt(Pict.Font.Size)

		Dim p3 As New Point(CInt(p1.X + WSIZ / 2 - WStr1len / 2), p1.Y + 5)
		Dim p4 As New Point(CInt(p1.X + WSIZ / 2 - WStr2len / 2), p1.Y - 4 - Pict.Font.Height)

		g.DrawLine(p, p1, p2)

		Dim p5 As New Point(CInt(p1.X - Pict.Font.Size * 2 - Wida * 2), CInt(p1.Y - Pict.Font.Height / 2))
		g.DrawString("r", Pict.Font, Brushes.Black, p5)
		p5 = New Point(CInt(p5.X + Wida + Pict.Font.Size), p5.Y)
		g.DrawString("=", Pict.Font, Brushes.Black, p5)

		p5 = p3
		Dim length1 As Integer = xprint(Pict, "t+b", g, p5.X, p5.Y, Wida, Pict.Font)
		p5 = p4
		Dim length3 As Integer = xprint(Pict, "a", g, p5.X, p5.Y, Wida, Pict.Font)
		g.Dispose()
		Dim oldImage As Image = Pict.Image
		Pict.Image = bmp
		If oldImage IsNot Nothing Then oldImage.Dispose()
	End Sub
	''' <summary>
	''' Each CurrentValue step moves the sketch 5 units down the page.
	''' </summary>
	Public Sub SisetuDanmenB2(ByVal Pict1 As Control)
		' 施設の設置
		Dim cPoint As New PointF(PageX1 + 10, PageY1 + CurrentValue * 5)
		' The outline traced in order is (0,0), (5,0), (10,17), (25,17), (30,5), (40,5), (45,20),
		' (55,20), (65,0), (70,0), all relative to cPoint. This gives a pond 17 deep on the left,
		' a weir crest at 5, and a channel bottom at 20 on the right.
		PrnLine(cPoint.X, cPoint.Y, cPoint.X + 5, cPoint.Y, PRITPP, 0, 0)
		PrnLine(cPoint.X + 5, cPoint.Y, cPoint.X + 10, cPoint.Y + 17, PRITPP, 0, 0)
		PrnLine(cPoint.X + 10, cPoint.Y + 17, cPoint.X + 25, cPoint.Y + 17, PRITPP, 0, 0)
		PrnLine(cPoint.X + 25, cPoint.Y + 17, cPoint.X + 30, cPoint.Y + 5, PRITPP, 0, 0)
		PrnLine(cPoint.X + 30, cPoint.Y + 5, cPoint.X + 40, cPoint.Y + 5, PRITPP, 0, 0)
		PrnLine(cPoint.X + 40, cPoint.Y + 5, cPoint.X + 45, cPoint.Y + 20, PRITPP, 0, 0)
		PrnLine(cPoint.X + 45, cPoint.Y + 20, cPoint.X + 55, cPoint.Y + 20, PRITPP, 0, 0)
		PrnLine(cPoint.X + 55, cPoint.Y + 20, cPoint.X + 65, cPoint.Y, PRITPP, 0, 0)
		PrnLine(cPoint.X + 65, cPoint.Y, cPoint.X + 70, cPoint.Y, PRITPP, 0, 0)
		' The pond water line is drawn level with the weir crest at offset 5, and the channel
		' water line one unit lower.
		PrnLine(cPoint.X + 7, cPoint.Y + 5, cPoint.X + 30, cPoint.Y + 5, PRITPP, 2, 0)
		Water(Pict1, cPoint.X + 16, cPoint.Y + 5, "HWL")
		PrnLine(cPoint.X + 40, cPoint.Y + 4, cPoint.X + 63, cPoint.Y + 4, PRITPP, 2, 0)
		Water(Pict1, cPoint.X + 49, cPoint.Y + 4, " ")
		' A short horizontal stroke with two head strokes at its left end forms an arrow pointing
		' from the crest toward the pond.
		PrnLine(cPoint.X + 32, cPoint.Y + 2, cPoint.X + 38, cPoint.Y + 2, PRITPB, 0, 0)
		PrnLine(cPoint.X + 32, cPoint.Y + 2, cPoint.X + 33, cPoint.Y + 1, PRITPB, 0, 0)
		PrnLine(cPoint.X + 32, cPoint.Y + 2, cPoint.X + 33, cPoint.Y + 3, PRITPB, 0, 0)
		ttl = "河道"
		PrnText(cPoint.X + 47, cPoint.Y + 14, 0, ttl, 0, 3, 0)
		ttl = "堰"
		PrnText(cPoint.X + 34, cPoint.Y + 8, 0, ttl, 0, 3, 0)
		ttl = "遊水池"
		PrnText(cPoint.X + 13, cPoint.Y + 12, 0, ttl, 0, 3, 0)
		' The flag picks where the outlet leader goes. At 1 it runs from the pond's right bottom
		' corner to the channel bed. Otherwise it runs left from the pond's left bottom corner,
		' with the label placed at the left.
		If IKASENB2(CurrentRow, ColumnIndex2) = 1 Then
			PrnLine(cPoint.X + 25, cPoint.Y + 16.5, cPoint.X + 45, cPoint.Y + 19.5, PRITP, 0, 1)
			ttl = "放流施設"
			PrnText(cPoint.X + 28, cPoint.Y + 22, 0, ttl, 0, 3, 0)
		Else
			PrnLine(cPoint.X + 10, cPoint.Y + 17, cPoint.X, cPoint.Y + 19.5, PRITP, 0, 1)
			ttl = "放流施設"
			PrnText(cPoint.X - 2.5, cPoint.Y + 17, 0, ttl, 0, 3, 0)
		End If
		' Advancing afterwards reserves this sketch's 25-unit band, so the next item prints below
		' it.
		CurrentValue = CurrentValue + 5
	End Sub
End Module
End Namespace
