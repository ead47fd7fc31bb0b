' Draws a rainfall intensity against duration chart and the intensity formula printed beside each
' curve. RitKyodosikigraphD paints the axes and one curve per RITRI row into an off-screen bitmap.
' For each curve it stores the return period, scale, offset or exponent in shared module fields
' (RTTDMY, RADMY, RBDMY, RNDMYS) and a text position in GX1/GY1. It then calls the formula routine
' chosen by ISIKIR. Those routines read the shared fields, so the fields must be set before each
' call. When IPICPRN is 1 a routine builds three strings and hands them to DrawFraction; otherwise
' it draws a fraction in twips on the given Graphics.
Imports ClientDll
Imports System.io
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Draws "(T)  a / (t^1/2 ± b)", where T is RTTDMY, a is RADMY and b is RBDMY. On screen it
    ''' positions everything relative to GX1/GY1, which the chart routine also passes in as IX/IY.
    ''' </summary>
    Public Sub RitISIGP2(Pict As Control, IX As Single, IY As Single, g As Graphics)

        Dim X As Integer, Y As Integer
        Dim p As New Pen(Color.Black)
        Dim P1 As Point, P2 As Point
        Dim Font As New Font(Pict.Font.FontFamily, Pict.Font.Size)
        ' In print mode the three pieces go into the shared _formula fields and DrawFraction lays
        ' them out at IX/IY, so nothing is drawn on g.
        If IPICPRN = 1 Then

            ' Zero counts as "+". For example, RBDMY = -2.5 gives "-" with RBDMY1 = 2.5, so the
            ' magnitude is formatted once and the sign is written separately.
            If Math.Sign(RBDMY) >= 0 Then
                FileNameKey = "+"
            Else
                FileNameKey = "-"
            End If
            RBDMY1 = Math.Abs(RBDMY)
            _formulaLabel = ("(" + format2(RTTDMY, "0") + ")").PadLeft(5)
            _valueLabel = format2(RADMY, "0.000")
            _formulaTail = "t^^1/2 " + FileNameKey + format2(RBDMY1, KOUUBS)
            DrawFraction(Pict, IX, IY, _formulaLabel, _valueLabel, _formulaTail, Mojisize)
            p.Dispose() : Font.Dispose()
            Exit Sub
        End If
        ' ID1R is the right end of the fraction bar, 1100 twips past GX1; the numerator sits above
        ' the bar and the denominator below it.
        ID1R = 1100
        X = GX1 - 400 : Y = GY1 + 40
        P1 = New Point(CInt(VB6.TwipsToPixelsX(X)), CInt(VB6.TwipsToPixelsY(Y)))
        ' The period label is padded to five characters, so "(10)" and "(100)" end at the same
        ' place left of the bar.
        g.DrawString(("(" + format2(RTTDMY, "0") + ")").PadLeft(5), Font, Brushes.Black, P1)
        X = GX1 + 200 : Y = GY1 - 50 - 20
        P1 = New Point(CInt(VB6.TwipsToPixelsX(X)), CInt(VB6.TwipsToPixelsY(Y)))
        g.DrawString(format2(RADMY, "0.000"), Font, Brushes.Black, P1)

        ' The bar lies at GY1+95 twips and runs from GX1 to GX1+ID1R.
        P1 = New Point(CInt(VB6.TwipsToPixelsX(GX1 - 50 + 50)), CInt(VB6.TwipsToPixelsY(GY1 + 95)))           '-50修正 GF伸縮対応
        P2 = New Point(CInt(VB6.TwipsToPixelsX(GX1 + ID1R)), CInt(VB6.TwipsToPixelsY(GY1 + 95)))          '-50修正 GF伸縮対応
        g.DrawLine(p, P1, P2)


        If Math.Sign(RBDMY) >= 0 Then
            FileNameKey = "+"
        Else
            FileNameKey = "-"
        End If
        RBDMY1 = Math.Abs(RBDMY)

        X = GX1 + 150 : Y = GY1 + 100                                  '-50修正 GF伸縮対応
        ' ruto4 draws the "t" term and returns a pixel point, which is then used as the start of
        ' the sign and offset text.
        P1 = ruto4(Pict, g, CInt(VB6.TwipsToPixelsX(X)), CInt(VB6.TwipsToPixelsY(Y)), "t", Font)

        ' Converting the pixel point to twips and back keeps it on the same integer grid as the
        ' other positions.
        X = VB6.PixelsToTwipsX(P1.X) : Y = VB6.PixelsToTwipsY(P1.Y)
        P1 = New Point(CInt(VB6.TwipsToPixelsX(X)), CInt(VB6.TwipsToPixelsY(Y)))
        ' Spaces are removed, so any padding from the KOUUBS format cannot open a gap after the
        ' sign, e.g. "+2.5".
        g.DrawString((FileNameKey + format2(RBDMY1, KOUUBS)).Replace(Space(1), String.Empty), Font, Brushes.Black, P1)
        p.Dispose() : Font.Dispose()

    End Sub
    ''' <summary>
    ''' Draws "(T)  a / t^n", where the exponent n comes as the string RNDMYS. No offset or sign is
    ''' involved.
    ''' </summary>
    Public Sub RitSHERP2(Pict As PictureBox, IX As Single, IY As Single, g As Graphics)

        Dim X As Integer, Y As Integer
        Dim p As New Pen(Color.Black)
        Dim P1 As Point, P2 As Point
        Dim Font As New Font(Pict.Font.FontFamily, Pict.Font.Size)
        ' RSU1 is passed to xprint together with the exponent text.
        Dim RSU1 As Double = 0.7
        If IPICPRN = 1 Then
            _formulaLabel = ("(" + format2(RTTDMY, "0") + ")").PadLeft(5)
            _valueLabel = format2(RADMY, "0.000")
            _formulaTail = " t^^" + RNDMYS + " "
            DrawFraction(Pict, IX, IY, _formulaLabel, _valueLabel, _formulaTail, Mojisize)
            p.Dispose() : Font.Dispose()
            Exit Sub
        End If

        ID1R = 1100

        X = GX1 - 320 : Y = GY1 + 40
        P1 = New Point(CInt(VB6.TwipsToPixelsX(X)), CInt(VB6.TwipsToPixelsY(Y)))
        g.DrawString(("(" + format2(RTTDMY, "0") + ")").PadLeft(5), Font, Brushes.Black, P1)
        X = GX1 + 200 : Y = GY1 - 50 - 20
        P1 = New Point(CInt(VB6.TwipsToPixelsX(X)), CInt(VB6.TwipsToPixelsY(Y)))
        g.DrawString(format2(RADMY, "0.000"), Font, Brushes.Black, P1)

        ' The bar starts at GX1+150, further right than in RitISIGP2, because the period label is
        ' placed at GX1-320.
        P1 = New Point(CInt(VB6.TwipsToPixelsX(GX1 + 150)), CInt(VB6.TwipsToPixelsY(GY1 + 95)))
        P2 = New Point(CInt(VB6.TwipsToPixelsX(GX1 + ID1R)), CInt(VB6.TwipsToPixelsY(GY1 + 95)))
        g.DrawLine(p, P1, P2)


        X = GX1 + 600 : Y = GY1 + 100
        ' The %S and %N markers around RNDMYS are interpreted by xprint. Spaces are removed first
        ' so the exponent cannot contain gaps.
        xprint(Pict, ("t%S" + RNDMYS + "%N").Replace(Space(1), String.Empty), g, CInt(VB6.TwipsToPixelsX(X)), CInt(VB6.TwipsToPixelsY(Y)), RSU1, Font)
        p.Dispose() : Font.Dispose()

    End Sub

    ''' <summary>
    ''' Draws "(T)  a / (t ± b)", the same layout as RitISIGP2 but without the root on t.
    ''' </summary>
    Public Sub RitTALBP2(Pict As Control, IX As Single, IY As Single, g As Graphics)
        Dim X As Integer, Y As Integer
        Dim p As New Pen(Color.Black)
        Dim P1 As Point, P2 As Point
        Dim Font As New Font(Pict.Font.FontFamily, Pict.Font.Size)
        Dim RSU1 As Double = 0.7
        If IPICPRN = 1 Then

            If Math.Sign(RBDMY) >= 0 Then
                FileNameKey = "+"
            Else
                FileNameKey = "-"
            End If
            RBDMY1 = Math.Abs(RBDMY)

            _formulaLabel = ("(" + format2(RTTDMY, "0") + ")").PadLeft(5)
            _valueLabel = format2(RADMY, "0.000")
            ' In print mode the tail keeps a space after "t"; DrawFraction receives it unchanged.
            _formulaTail = "t " + FileNameKey + format2(RBDMY1, KOUUBS)

            DrawFraction(Pict, IX, IY, _formulaLabel, _valueLabel, _formulaTail, Mojisize)
            p.Dispose() : Font.Dispose()
            Exit Sub
        End If


        ID1R = 1100

        X = GX1 - 320 : Y = GY1 + 40
        P1 = New Point(CInt(VB6.TwipsToPixelsX(X)), CInt(VB6.TwipsToPixelsY(Y)))
        g.DrawString(("(" + format2(RTTDMY, "0") + ")").PadLeft(5), Font, Brushes.Black, P1)
        X = GX1 + 200 - 20 : Y = GY1 - 50 - 20
        P1 = New Point(CInt(VB6.TwipsToPixelsX(X)), CInt(VB6.TwipsToPixelsY(Y)))
        g.DrawString(format2(RADMY, "0.000"), Font, Brushes.Black, P1)

        ' The bar starts at GX1+70, and the numerator is shifted 20 twips left compared with the
        ' other formulas.
        P1 = New Point(CInt(VB6.TwipsToPixelsX(GX1 + 70)), CInt(VB6.TwipsToPixelsY(GY1 + 95)))
        P2 = New Point(CInt(VB6.TwipsToPixelsX(GX1 + ID1R)), CInt(VB6.TwipsToPixelsY(GY1 + 95)))
        g.DrawLine(p, P1, P2)


        If Math.Sign(RBDMY) >= 0 Then
            FileNameKey = "+"
        Else
            FileNameKey = "-"
        End If
        RBDMY1 = Math.Abs(RBDMY)


        X = GX1 + 150 + 60 : Y = GY1 + 100
        P1 = New Point(CInt(VB6.TwipsToPixelsX(X)), CInt(VB6.TwipsToPixelsY(Y)))
        ' On screen the spaces are stripped, giving e.g. "t+2.5" or "t-2.5".
        xprint(Pict, ("t " + FileNameKey + format2(RBDMY1, KOUUBS)).Replace(Space(1), String.Empty), g, CInt(VB6.TwipsToPixelsX(X)), CInt(VB6.TwipsToPixelsY(Y)), RSU1, Font)
        p.Dispose() : Font.Dispose()
    End Sub
    ''' <summary>
    ''' Builds the whole chart on a new bitmap sized to Pict1 and assigns it to Pict1.Image only at
    ''' the end, so the box shows no partly drawn chart.
    ''' </summary>
    Public Sub RitKyodosikigraphD(Pict1 As PictureBox, Pict2 As Label, pict3 As Label, Pict4 As Label)
        Dim Y1 As Integer
        Dim X2 As Integer, Y2 As Integer
        Dim Gr As Double
        Dim i As Integer
        Dim p As Pen
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor      ' 砂時計の表示
        ' Screen mode clears the old image and sets the captions from IJKM: 1 means every return
        ' period, and any other value selects RITT(IJKM-1). Print mode always draws every period.
        If IPICPRN <> 1 Then
            If Pict1.Image IsNot Nothing Then Pict1.Image.Dispose()
            Pict1.Image = Nothing
            If IJKM = 1 Then
                FileNameKey = "全確率"
            Else
                FileNameKey = "確率 1/" + CStr(RITT(IJKM - 1))
            End If
            Pict2.Text = "降雨強度(" + FileNameKey + ")"
            pict3.Text = FileNameKey
            Pict4.Text = "確率年"
            IGRAF = IJKM
        Else
            IGRAF = 1
        End If

        ' Gr holds the previous sample's intensity. Starting at 0 keeps the first range check from
        ' failing on an unset value.
        Gr = 0

        Dim ix As Integer, iy As Integer
        Dim Pic As New Bitmap(Pict1.Width, Pict1.Height)
        Dim gPic As Graphics = Graphics.FromImage(Pic)
        p = New Pen(Color.Black)
        ' Chart units map to twips as IXGEN + u*XGIKU across and IYGEN + (350 - v)*YGIKU down.
        ' Intensity 0 therefore sits at v = 350 and 300 mm/hr sits at v = 50.
        IXGEN = 300 : IYGEN = -200
        ix = 3500 : iy = 5500
        Dim P1 As Point, P2 As Point
        Dim ff2 As Font = New Font(Pict1.Font.FontFamily, 12)
        P1 = New Point(CInt(VB6.TwipsToPixelsX(ix)), CInt(VB6.TwipsToPixelsY(iy)))
        gPic.DrawString("降雨継続時間(t:" + ITANIS + ")", ff2, Brushes.Black, P1)
        ' The vertical axis caption is drawn one character per line, 500 twips apart.
        ix = 100 : iy = 1000
        P1 = New Point(CInt(VB6.TwipsToPixelsX(ix)), CInt(VB6.TwipsToPixelsY(iy)))
        gPic.DrawString("降", ff2, Brushes.Black, P1)
        ix = 100 : iy = 1500
        P1 = New Point(CInt(VB6.TwipsToPixelsX(ix)), CInt(VB6.TwipsToPixelsY(iy)))
        gPic.DrawString("雨", ff2, Brushes.Black, P1)
        ix = 100 : iy = 2000
        P1 = New Point(CInt(VB6.TwipsToPixelsX(ix)), CInt(VB6.TwipsToPixelsY(iy)))
        gPic.DrawString("強", ff2, Brushes.Black, P1)
        ix = 100 : iy = 2500
        P1 = New Point(CInt(VB6.TwipsToPixelsX(ix)), CInt(VB6.TwipsToPixelsY(iy)))
        gPic.DrawString("度", ff2, Brushes.Black, P1)
        ix = 0 : iy = 3000
        ff2.Dispose()
        ff2 = New Font(Pict1.Font.FontFamily, 9)
        P1 = New Point(CInt(VB6.TwipsToPixelsX(ix)), CInt(VB6.TwipsToPixelsY(iy)))
        gPic.DrawString("(mm/hr)", ff2, Brushes.Black, P1)

        If IPICPRN <> 1 Then Pict1.Refresh()
        ' IGRAF 1 draws rows 1 to 25; otherwise only row IGRAF-1 is drawn, matching RITT(IJKM-1)
        ' in the caption.
        If IGRAF = 1 Then
            IGR1 = 1
            IGR2 = 25
        Else
            IGR1 = IGRAF - 1
            IGR2 = IGRAF - 1
        End If

        Dim YY As Integer = 0
        For RowIndex = IGR1 To IGR2
            ' In print mode with all periods, rows whose ItemPositions entry is 0 are skipped
            ' entirely, including their formula and layout slot.
            If Not (IGRAF = 1 And IPICPRN = 1 And (ItemPositions(RowIndex) = 0)) Then
                CaseIndex = 0
                ' Samples are taken at minutes 1, 11, ..., 1431, which is 144 points per curve.
                For ColumnIndex = 1 To 1440 Step 10
                    ' Each segment joins the previous sample (Y1, Gr) to this one. Gr and Y1 carry
                    ' over from the last row, so the ColumnIndex < 5 test, true only for the first
                    ' sample at 1, keeps one curve from joining the next. Segments with either end
                    ' outside 0 to 300 mm/hr are left out, clipping at the axis top.
                    If Not (ColumnIndex < 5 Or RITRI(RowIndex, ColumnIndex) < 0 Or RITRI(RowIndex, ColumnIndex) > 300 Or Gr < 0 Or Gr > 300) Then
                        Using curvePen As New Pen(QBColorToColor(ICOLR(3)))
                        ' Minutes map at 0.4 units each. For example, minute 1431 lands at u = 40
                        ' + 572.4 = 612.4, inside the axis that ends at 640.
                        P1 = New Point(CInt(VB6.TwipsToPixelsX(IXGEN + (40 + Y1 * 0.4) * XGIKU)), CInt(VB6.TwipsToPixelsY(IYGEN + (350 - Gr) * YGIKU)))
                        P2 = New Point(CInt(VB6.TwipsToPixelsX(IXGEN + (40 + ColumnIndex * 0.4) * XGIKU)), CInt(VB6.TwipsToPixelsY(IYGEN + (350 - RITRI(RowIndex, ColumnIndex)) * YGIKU)))
                        gPic.DrawLine(curvePen, P1, P2)
                        End Using
                    End If
                    ' These are updated even for skipped segments, so the next segment always
                    ' starts from the true previous sample.
                    Gr = RITRI(RowIndex, ColumnIndex) : Y1 = ColumnIndex
                Next ColumnIndex
                If IPICPRN = 1 Then                 '[[2006/6/14]] ｼﾘｱﾙﾐｽ代替処理を行わない場合BUG発生
                    Pict1.Font = New Font(Pict1.Font.FontFamily, 9)
                End If
                ' CalcPhase 1 takes the comment for each row's best fit; any other value uses one
                ' fixed entry for every row.
                If CalcPhase = 1 Then FileNameKey = ACOM2(BestRowIndex(RowIndex)) Else FileNameKey = ACOM2(CalcPhase - 1)
                RTTDMY = RITT(RowIndex)
                ' RADMY, RBDMY and RNDMYS are read from the row's best row and column indexes.
                ' Only the fields used by the current ISIKIR formula are refreshed.
                RADMY = ResponseScale(BestRowIndex(RowIndex), RowIndex, BestColumnIndex(RowIndex))

                Select Case ISIKIR
                    Case 1
                        RBDMY = ResponseOffset(BestRowIndex(RowIndex), RowIndex, BestColumnIndex(RowIndex))
                        RNDMYS = FormulaTable(BestRowIndex(RowIndex), RowIndex)
                    Case 2, 4
                        RBDMY = ResponseOffset(BestRowIndex(RowIndex), RowIndex, BestColumnIndex(RowIndex))
                    Case 3
                        RNDMYS = FormulaTable(BestRowIndex(RowIndex), RowIndex)
                End Select
                ' YY counts only the curves actually drawn and places formulas in columns of
                ' eight, 400 twips apart. For example, YY = 10 gives GX1 = 5500 and GY1 = 650; the
                ' third column takes nine.
                YY = YY + 1
                Select Case YY
                    Case 1 To 8 : GX1 = 4000 : GY1 = 250 + (YY - 1) * 400
                    Case 9 To 16 : GX1 = 5500 : GY1 = 250 + (YY - 9) * 400
                    Case 17 To 25 : GX1 = 7000 : GY1 = 250 + (YY - 17) * 400
                End Select

                ' Each routine reads the shared fields just set, so those assignments must come
                ' before this call.
                Select Case ISIKIR
                    Case 1
                        RitKIMIP2(Pict1, GX1, GY1, gPic)                         '日下部式　基本
                    Case 2
                        RitISIGP2(Pict1, GX1, GY1, gPic)                         '石黒式
                    Case 3
                        RitSHERP2(Pict1, GX1, GY1, gPic)                         'シェルマン式継続時間は文字と上付き文字の混合のため
                    Case 4
                        RitTALBP2(Pict1, GX1, GY1, gPic)                         'タルボット式
                End Select
                If IPICPRN = 1 Then
                    Pict1.Font = New Font(Pict1.Font.FontFamily, 4 / mmPerPoint)
                End If
            End If
        Next RowIndex

        ' The time axis runs from u = 40 to 640 at the zero-intensity line v = 350.
        P1 = New Point(CInt(VB6.TwipsToPixelsX(IXGEN + 40 * XGIKU)), CInt(VB6.TwipsToPixelsY(IYGEN + 350 * YGIKU)))
        P2 = New Point(CInt(VB6.TwipsToPixelsX(IXGEN + 640 * XGIKU)), CInt(VB6.TwipsToPixelsY(IYGEN + 350 * YGIKU)))
        gPic.DrawLine(p, P1, P2)

        ' There are fifteen ticks, 40 units apart, labelled 0 to 1400 minutes. Each tick hangs 5
        ' units below the axis.
        For i = 1 To 15
            P1 = New Point(CInt(VB6.TwipsToPixelsX(IXGEN + (40 + 40 * (i - 1)) * XGIKU)), CInt(VB6.TwipsToPixelsY(IYGEN + 350 * YGIKU)))
            P2 = New Point(CInt(VB6.TwipsToPixelsX(IXGEN + (40 + 40 * (i - 1)) * XGIKU)), CInt(VB6.TwipsToPixelsY(IYGEN + 355 * YGIKU)))
            gPic.DrawLine(p, P1, P2)
            X2 = IXGEN + (35 + 40 * (i - 1) - 7) * XGIKU : Y2 = IYGEN + 360 * YGIKU
            ff2.Dispose()
            ff2 = New Font(Pict1.Font.FontFamily, 10)
            P1 = New Point(CInt(VB6.TwipsToPixelsX(X2)), CInt(VB6.TwipsToPixelsY(Y2)))
            ' Str puts a leading space before positive numbers, and Mid from position 2 drops it.
            ' For example, Str(200) = " 200" becomes "200".
            gPic.DrawString(Mid(Str(100 * (i - 1)), 2, 4), ff2, Brushes.Black, P1)
        Next
        For i = 1 To 6
            ' There are six intensity ticks at 50 to 300 mm/hr. Each runs from u = 35 to 40, with
            ' its label 6 units above the tick line.
            X2 = IXGEN + 10 * XGIKU : Y2 = IYGEN + (350 - 50 * i - 6) * YGIKU
            ff2.Dispose()
            ff2 = New Font(Pict1.Font.FontFamily, 10)
            P1 = New Point(CInt(VB6.TwipsToPixelsX(X2)), CInt(VB6.TwipsToPixelsY(Y2)))
            gPic.DrawString(format2(CDbl(Mid(Str(50 * i), 2, 3)), "##0"), ff2, Brushes.Black, P1)
            P1 = New Point(CInt(VB6.TwipsToPixelsX(IXGEN + 40 * XGIKU)), CInt(VB6.TwipsToPixelsY(IYGEN + (350 - 50 * i) * YGIKU)))
            P2 = New Point(CInt(VB6.TwipsToPixelsX(IXGEN + 35 * XGIKU)), CInt(VB6.TwipsToPixelsY(IYGEN + (350 - 50 * i) * YGIKU)))
            gPic.DrawLine(p, P1, P2)
        Next

        ' The intensity axis spans v = 350 up to 50, that is 0 to 300 mm/hr, the same limits used
        ' to clip the curves.
        P1 = New Point(CInt(VB6.TwipsToPixelsX(IXGEN + 40 * XGIKU)), CInt(VB6.TwipsToPixelsY(IYGEN + 350 * YGIKU)))
        P2 = New Point(CInt(VB6.TwipsToPixelsX(IXGEN + 40 * XGIKU)), CInt(VB6.TwipsToPixelsY(IYGEN + 50 * YGIKU)))
        gPic.DrawLine(p, P1, P2)

        If IPICPRN = 1 Then
            Pict1.Font = New Font(Pict1.Font.FontFamily, 4 / mmPerPoint)
        End If
        Cursor.Current = System.Windows.Forms.Cursors.Default
        gPic.Dispose()
        ff2.Dispose()
        ' The previous image is disposed only after the new one is assigned and only if it is a
        ' different object. In screen mode it was already cleared at the start.
        Dim oldImage As Image = Pict1.Image
        Pict1.Image = Pic
        If oldImage IsNot Nothing AndAlso oldImage IsNot Pic Then oldImage.Dispose()
    End Sub

End Module
End Namespace
