' Draws report sketches and formula lines for infiltration structures. It covers a pond
' cross-section with its infiltration formula and added-head notes, a trapezoidal spillway weir
' section with its discharge formula, and a set of routines that each print one width-specific
' formula line. HoSintoIke and HoSekiDaikei draw a template with placeholder labels when the
' passed GX1 is 0. Otherwise they draw a filled-in sketch whose values come from arrays indexed by
' CurrentRow, ColumnIndex2 and the stage I1D. HoSintoIke assigns the module-level anchor GX2/GY2,
' from which the WA and WB routines position their text. Horizontal placement is chained through
' the shared XXX1, and ITangle is raised only around the vertical dimension calls.
Option Strict Off
Option Explicit On

Namespace Drainage
Partial Module ReportPrinter
	
    ''' <summary>
    ''' Prints one formula line for width 30 in the A series. The opening text goes through PrnTani
    ''' and the rest through PrnText, placed directly after it. IYC is ByRef and grows by IGG before
    ''' drawing, so successive calls stack lines downward and the caller keeps the new offset. When
    ''' II is 1 the tail shows KEIDDD to three decimals followed by JJ6; otherwise it shows the
    ''' symbolic L×Cw×Cm.
    ''' </summary>
    Public Sub WA30_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef J3 As Single, ByRef Mojisize As Single)

        IYC = IYC + IGG

        ttl = "  W(m)=30 " & JJ5 & "=ko×{6.43χ^^-0.444 "
        PrnTani(GX2 - J3 * BAI, GY2 + ColumnIndex * BAI + IYC, 0, ttl, 0, Mojisize, 0)
        ' The continuation starts where the first part ends: its left edge, plus LenMbcs(ttl),
        ' plus a gap of IGG2*Mojisize/4. For example, IGG2=2 and Mojisize=4 add a gap of 2.
        XXX1 = GX2 - J3 * BAI + LenMbcs(ttl) + IGG2 * Mojisize / 4

        If II = 1 Then

            ttl = "×" & JJ7 & " +39.75}×" & format2(KEIDDD, "0.000") & "×" & JJ6 & JJ4
        Else
            ttl = "×" & JJ7 & " +39.75}×L×Cw×Cm" & JJ4
        End If
        PrnText(XXX1, GY2 + ColumnIndex * BAI + IYC, 0, ttl, 0, Mojisize, 0)

    End Sub
    ''' <summary>
    ''' Same two-part layout as the width-30 routine, with the width-40 coefficients in both halves
    ''' of the text. The row is placed at GY2 + ColumnIndex*BAI + IYC, with no I2 term.
    ''' </summary>
    Public Sub WA40_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef I2 As Integer, ByRef J3 As Single, ByRef Mojisize As Single)

        IYC = IYC + IGG

        ttl = "  W(m)=40 " & JJ5 & "=ko×{5.97χ^^-0.440 "
        PrnTani(GX2 - J3 * BAI, GY2 + ColumnIndex * BAI + IYC, 0, ttl, 0, Mojisize, 0)
        XXX1 = GX2 - J3 * BAI + LenMbcs(ttl) + IGG2 * Mojisize / 4

        If II = 1 Then

            ttl = "×" & JJ7 & " +52.25}×" & format2(KEIDDD, "0.000") & "×" & JJ6 & JJ4
        Else
            ttl = "×" & JJ7 & " +52.25}×L×Cw×Cm" & JJ4
        End If
        PrnText(XXX1, GY2 + ColumnIndex * BAI + IYC, 0, ttl, 0, Mojisize, 0)

    End Sub
    ''' <summary>
    ''' Width-50 member of the A series. It differs from its siblings only in the constants written
    ''' into the formula text, so any layout change has to be repeated in every routine of the
    ''' family.
    ''' </summary>
    Sub WA50_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef I2 As Integer, ByRef J3 As Single, ByRef Mojisize As Single)


        IYC = IYC + IGG

        ttl = "  W(m)=50 " & JJ5 & "=ko×{5.62χ^^-0.442 "
        PrnTani(GX2 - J3 * BAI, GY2 + ColumnIndex * BAI + IYC, 0, ttl, 0, Mojisize, 0)
        XXX1 = GX2 - J3 * BAI + LenMbcs(ttl) + IGG2 * Mojisize / 4

        If II = 1 Then

            ttl = "×" & JJ7 & " +64.68}×" & format2(KEIDDD, "0.000") & "×" & JJ6 & JJ4
        Else
            ttl = "×" & JJ7 & " +64.68}×L×Cw×Cm" & JJ4
        End If
        PrnText(XXX1, GY2 + ColumnIndex * BAI + IYC, 0, ttl, 0, Mojisize, 0)

    End Sub

    ''' <summary>
    ''' B-series line for width 5. In the B routines, I2 is added to the vertical position of both
    ''' parts, so the series can be shifted as a block without changing IYC.
    ''' </summary>
    Public Sub WB5_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef I2 As Integer, ByRef J3 As Single, ByRef Mojisize As Single)

        IYC = IYC + IGG

        ttl = "  W(m)=5  " & JJ5 & "=ko×{1.94χ^^-0.328 "
        ' The PrnText call below must use the same y, including I2, so that both halves stay on
        ' one baseline.
        PrnTani(GX2 - J3 * BAI, GY2 + ColumnIndex * BAI + IYC + I2, 0, ttl, 0, Mojisize, 0)
        XXX1 = GX2 - J3 * BAI + LenMbcs(ttl) + IGG2 * Mojisize / 4

        If II = 1 Then

            ttl = "×" & JJ7 & " + 7.57}×" & format2(KEIDDD, "0.000") & "×" & JJ6 & JJ4
        Else
            ttl = "×" & JJ7 & " + 7.57}×L×Cw×Cm" & JJ4
        End If
        PrnText(XXX1, GY2 + ColumnIndex * BAI + IYC + I2, 0, ttl, 0, Mojisize, 0)

    End Sub

    ''' <summary>
    ''' Width-10 B-series line, laid out exactly like WB5 and differing only in its coefficients.
    ''' </summary>
    Public Sub WB10_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef I2 As Integer, ByRef J3 As Single, ByRef Mojisize As Single)

        IYC = IYC + IGG

        ttl = "  W(m)=10 " & JJ5 & "=ko×{2.29χ^^-0.397 "
        PrnTani(GX2 - J3 * BAI, GY2 + ColumnIndex * BAI + IYC + I2, 0, ttl, 0, Mojisize, 0)
        XXX1 = GX2 - J3 * BAI + LenMbcs(ttl) + IGG2 * Mojisize / 4
        If II = 1 Then

            ttl = "×" & JJ7 & " +13.84}×" & format2(KEIDDD, "0.000") & "×" & JJ6 & JJ4
        Else
            ttl = "×" & JJ7 & " +13.84}×L×Cw×Cm" & JJ4
        End If
        PrnText(XXX1, GY2 + ColumnIndex * BAI + IYC + I2, 0, ttl, 0, Mojisize, 0)

    End Sub

    Public Sub WB20_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef I2 As Integer, ByRef J3 As Single, ByRef Mojisize As Single)

        IYC = IYC + IGG

        ttl = "  W(m)=20 " & JJ5 & "=ko×{2.37χ^^-0.488 "
        PrnTani(GX2 - J3 * BAI, GY2 + ColumnIndex * BAI + IYC + I2, 0, ttl, 0, Mojisize, 0)
        XXX1 = GX2 - J3 * BAI + LenMbcs(ttl) + IGG2 * Mojisize / 4

        If II = 1 Then

            ttl = "×" & JJ7 & " +26.36}×" & format2(KEIDDD, "0.000") & "×" & JJ6 & JJ4
        Else
            ttl = "×" & JJ7 & " +26.36}×L×Cw×Cm" & JJ4
        End If
        PrnText(XXX1, GY2 + ColumnIndex * BAI + IYC + I2, 0, ttl, 0, Mojisize, 0)

    End Sub

    Public Sub WB30_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef I2 As Integer, ByRef J3 As Single, ByRef Mojisize As Single)

        IYC = IYC + IGG

        ttl = "  W(m)=30 " & JJ5 & "=ko×{2.17χ^^-0.518 "
        PrnTani(GX2 - J3 * BAI, GY2 + ColumnIndex * BAI + IYC + I2, 0, ttl, 0, Mojisize, 0)
        XXX1 = GX2 - J3 * BAI + LenMbcs(ttl) + IGG2 * Mojisize / 4

        If II = 1 Then

            ttl = "×" & JJ7 & " +38.79}×" & format2(KEIDDD, "0.000") & "×" & JJ6 & JJ4
        Else
            ttl = "×" & JJ7 & " +38.79}×L×Cw×Cm" & JJ4
        End If
        PrnText(XXX1, GY2 + ColumnIndex * BAI + IYC + I2, 0, ttl, 0, Mojisize, 0)

    End Sub

    Public Sub WB40_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef I2 As Integer, ByRef J3 As Single, ByRef Mojisize As Single)

        IYC = IYC + IGG

        ttl = "  W(m)=40 " & JJ5 & "=ko×{1.96χ^^-0.554 "
        PrnTani(GX2 - J3 * BAI, GY2 + ColumnIndex * BAI + IYC + I2, 0, ttl, 0, Mojisize, 0)
        XXX1 = GX2 - J3 * BAI + LenMbcs(ttl) + IGG2 * Mojisize / 4
        If II = 1 Then

            ttl = "×" & JJ7 & " +51.16}×" & format2(KEIDDD, "0.000") & "×" & JJ6 & JJ4
        Else
            ttl = "×" & JJ7 & " +51.16}×L×Cw×Cm" & JJ4
        End If
        PrnText(XXX1, GY2 + ColumnIndex * BAI + IYC + I2, 0, ttl, 0, Mojisize, 0)

    End Sub

    ''' <summary>
    ''' Width-50 B-series line. Like every B routine it advances IYC first, so the caller's offset
    ''' reflects this line after the call.
    ''' </summary>
    Public Sub WB50_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef I2 As Integer, ByRef J3 As Single, ByRef Mojisize As Single)

        IYC = IYC + IGG

        ttl = "  W(m)=50 " & JJ5 & "=ko×{1.76χ^^-0.609 "
        PrnTani(GX2 - J3 * BAI, GY2 + ColumnIndex * BAI + IYC + I2, 0, ttl, 0, Mojisize, 0)
        XXX1 = GX2 - J3 * BAI + LenMbcs(ttl) + IGG2 * Mojisize / 4

        If II = 1 Then

            ttl = "×" & JJ7 & " +63.50}×" & format2(KEIDDD, "0.000") & "×" & JJ6 & JJ4
        Else
            ttl = "×" & JJ7 & " +63.50}×L×Cw×Cm" & JJ4
        End If
        PrnText(XXX1, GY2 + ColumnIndex * BAI + IYC + I2, 0, ttl, 0, Mojisize, 0)

    End Sub

    ''' <summary>
    ''' Draws an infiltration pond cross-section with labels, then prints the infiltration formula
    ''' and the added-head correction text below it. IHONKAN 1 reads OLD arrays for stage I1D; any
    ''' other value reads SINSUI/SINME for I1D and the SIN arrays at index 5. GX1 = 0 selects the
    ''' template layout, with origin and font size derived from BAI. GX1, GY1 and Mojisize are
    ''' ByVal, so these adjustments stay local.
    ''' </summary>
    Public Sub HoSintoIke(ByVal Pict2 As Windows.Forms.Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByVal GX1 As Single, ByVal GY1 As Single, ByVal Mojisize As Single, ByVal I1D As Integer)
        '     池
        Dim I1 As Integer
        Dim IY1 As Integer
        Dim XSUU1 As Single
        Dim JJ4 As String
        Dim JJ1, JJ5, JJ6 As String
        Dim JJ2, JJ3, JJ7 As Single
        Dim II1, II2, II3 As Integer
        Dim IGNO As Integer = 2

        Dim ko As Long

        Dim IY As Integer

        Dim IMAXA As Integer


        ' ko is labelled in m/hr and Q in m3/s, so JJ5 appends ×S1/3600 to the printed formula.
        ' JJ6 joins the EIKYOKEISU1OLD and EIKYOKEISU2OLD values with ×, and is empty when I1D is
        ' not positive.
        If IHONKAN = 1 Then
            JJ4 = "設計浸透量Q(m3/s)"
            JJ5 = "×S1/3600"
            If I1D > 0 Then
                JJ6 = format2(EIKYOKEISU1OLD(CurrentRow, ColumnIndex2, I1D, 1), "0.0##") & "×" & format2(EIKYOKEISU2OLD(CurrentRow, ColumnIndex2, I1D, 1), "0.0##")
                ApplicableHeadCode = TEKIGOSUITO(CurrentRow, ColumnIndex2, I1D, 1)
            Else
                JJ6 = ""
                ApplicableHeadCode = 1
            End If

            Select Case GX1
                Case 0
                    ' BAI ≤ 1 gives Mojisize 2. Because the first Case already took 1, the band 1
                    ' < BAI ≤ 2 gives 3, and anything larger gives 4. For example, BAI=1.5 puts
                    ' the origin at 7.5,7.5 with size 3.
                    Select Case BAI
                        Case Is <= 1
                            GX1 = 5 * BAI
                            GY1 = 5 * BAI
                            Mojisize = 2
                        Case 1 To 2
                            GX1 = 5 * BAI
                            GY1 = 5 * BAI
                            Mojisize = 3
                        Case Else
                            GX1 = 5 * BAI
                            GY1 = 5 * BAI
                            Mojisize = 4
                    End Select
                    ' ko 9 is passed with every template placeholder in this routine, while
                    ' filled-in labels use 0.
                    ko = 9
                    ttl = "浸透池の入力項目(適用範囲：設計水頭≦2m)"
                    PrnText(GX1, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ko)

                    IMAXA = 0
                Case Else
                    ko = 0
                    ttl = "No1-" & CStr(I1D) & "段目 浸透池(敷高=施設上面になるように自動セット)"
                    PrnText(GX1, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ko)
                    IMAXA = 1
            End Select
            ' GX2/GY2 are module-level and read by the WA/WB formula routines. In this branch they
            ' sit 17 and 11 BAI from the origin.
            GX2 = GX1 + 17 * BAI
            GY2 = GY1 + 11 * BAI
        Else
            JJ4 = "単位設計浸透量Qo(m3/hr/㎡)"
            JJ5 = ""
            JJ6 = format2(SINSUI(I1D, 1), "0.000") & "×" & format2(SINME(I1D, 1), "0.000")
            Select Case GX1
                Case 0
                    Select Case BAI
                        Case Is <= 1
                            GX1 = 5 * BAI
                            GY1 = 5 * BAI
                            Mojisize = 2
                        Case 1 To 2
                            GX1 = 5 * BAI
                            GY1 = 5 * BAI
                            Mojisize = 3
                        Case Else
                            GX1 = 5 * BAI
                            GY1 = 5 * BAI
                            Mojisize = 4
                    End Select
                    IMAXA = 0
                    ' Outside IHONKAN 1 the anchor depends on the mode: 10 BAI each way in the
                    ' template, and 7 and 2 BAI otherwise.
                    GX2 = GX1 + 10 * BAI
                    GY2 = GY1 + 10 * BAI
                Case Else
                    IMAXA = 1
                    GX2 = GX1 + 7 * BAI
                    GY2 = GY1 + 2 * BAI
            End Select
            ApplicableHeadCode = 1
        End If
        ' Pond outline: the left slope runs from (2,7) to (8,15) BAI, the floor to (23,15), and
        ' the right slope back up to (29,7). The row-7 line drawn with PRITPP is the water
        ' surface.
        PrnLine(GX1 + 2 * BAI, GY1 + 7 * BAI, GX1 + 8 * BAI, GY1 + 15 * BAI, PRITPB, 0, 0)
        PrnLine(GX1 + 8 * BAI, GY1 + 15 * BAI, GX1 + 23 * BAI, GY1 + 15 * BAI, PRITPB, 0, 0)
        PrnLine(GX1 + 23 * BAI, GY1 + 15 * BAI, GX1 + 29 * BAI, GY1 + 7 * BAI, PRITPB, 0, 0)
        PrnLine(GX1 + 2 * BAI, GY1 + 7 * BAI, GX1 + 29 * BAI, GY1 + 7 * BAI, PRITPP, 0, 0)
        Water(Pict2, GX1 + 22 * BAI, GY1 + 7 * BAI, " ") '水部分を斜線

        ' Circle rows fill the pond body from the floor upward, 1.5 BAI apart: row 1 at GY1+14.25
        ' BAI, row 5 at GY1+8.25 BAI. Row 3 is skipped, leaving a gap in the fill.
        For IY1 = 1 To 5
            XSUU1 = 0
            If IY1 <> 3 Then
                ' The bound grows by 1.5 per row (IY1=1 gives 9.25, IY1=5 gives 15.25) and is
                ' converted to the Integer loop variable. Each row also starts 1.5 BAI further
                ' left through the −IY1 term, following the slope.
                For I1 = 1 To 10 + (IY1 - 1.5) * 1.5

                    XSUU1 = XSUU1 + 1
                    ' In the top row, circles whose index exceeds the bound minus 3 (12.25) are
                    ' not drawn.
                    If Not (IY1 = 5 And I1 > 10 + (IY1 - 1.5) * 1.5 - 3) Then
                        PrnCircle(GX1 + 9 * BAI + (XSUU1 - IY1 + 1) * 1.5 * BAI, GY1 + 15 * BAI - 0.75 * BAI - (IY1 - 1) * 1.5 * BAI, 0.5 * BAI, 0, 0, PRITPP, 0, 0)

                    End If

                Next
            End If
        Next

        ' I1 is passed by reference and serves as that routine's loop counter.
        SITA_HoSintoIke(BAI, GX1, I1, GY1) '池の敷高より下を描く

        PrnLine(GX1 + 30 * BAI, GY1 + 7 * BAI, GX1 + 32 * BAI, GY1 + 7 * BAI, PRITPP, 0, 0)
        If IHONKAN = 1 Then
            If IMAXA = 1 Then
                ' Filled mode shows the stage's HLLOLD value. Template mode shows the placeholder
                ' with ko 9, while IHONKAN other than 1 shows the placeholder with ko 0.
                ttl = "敷高HL=" & format2(HLLOLD(CurrentRow, ColumnIndex2, I1D, 1), "###0.000") & "(m)"
                ko = 0
            Else
                ttl = "敷高(HL)"
                ko = 9
            End If
        Else
            ttl = "敷高(HL)"
            ko = 0
        End If
        PrnText(GX1 + 33 * BAI, GY1 + 8 * BAI, 0, ttl, 0, Mojisize, ko)

        ' ITangle is 1 only for this vertical dimension and is cleared right after, so later text
        ' is unaffected.
        ITangle = 1
        If IHONKAN = 1 Then
            If IMAXA = 1 Then
                JJ1 = "D=" & format2(DLOLD(CurrentRow, ColumnIndex2, I1D, 1), "###0.000") & "(m)"
                ko = 0
            Else
                JJ1 = " 高さD(m)≦2"
                ko = 9
            End If
        Else
            JJ1 = "D=" & format2(SINTATE(5, 1), "#0.000") & "(m)"
            ko = 0
        End If
        ' The dimension runs along the left side from the water line (row 7) to the floor (row
        ' 15), the span the label calls D.
        SunposenP(2, GX1 - 1 * BAI, GY1 + 7 * BAI, GX1 - 1 * BAI, GY1 + 15 * BAI, JJ1, 1, 1, Mojisize, ko)
        ITangle = 0

        If IHONKAN = 1 Then
            If IMAXA = 1 Then
                ttl = "池上面水面積S2=" & format2(DRAINLOLD(CurrentRow, ColumnIndex2, I1D, 1), "######0.000") & "(㎡)"
                ko = 0
            Else
                ttl = "池上面水面積S2(㎡)≧S1"
                ko = 9
            End If
        Else
            ttl = "池上面水面積S2=" & format2(SINTATY(5, 1), "#0.000") & "(㎡)"
            ko = 0
        End If
        PrnText(GX1 + 33 * BAI, GY1 + 6 * BAI, 0, ttl, 0, Mojisize, ko)

        If IHONKAN = 1 Then
            If IMAXA = 1 Then
                ttl = "池底面積S1=" & format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, 1), "######0.000") & "(㎡)"
                ko = 0
            Else
                ttl = "池底面積S1(㎡)≧400"
                ko = 9
            End If
        Else
            ttl = "池底面積S1=" & format2(SINYOKO(5, 1), "#0.000") & "(㎡)"
            ko = 0
        End If
        PrnText(GX1 + 25 * BAI, GY1 + 16 * BAI, 0, ttl, 0, Mojisize, ko)

        If IHONKAN = 1 Then

            ttl = "浸透池"
            PrnText(GX1 + 13 * BAI, GY1 + 5 * BAI, 0, ttl, 0, Mojisize, 0)

            If IMAXA = 1 Then
                ttl = "空隙率=" & format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, 1), "##0.0") & "(%)"
                ko = 0
            Else
                ttl = "空隙率(%)"
                ko = 9
            End If
        Else

            ttl = "空隙率=" & format2(SINKUGEKI(5, 1), "#0.0") & "(%)"
            ko = 0
        End If
        PrnText(GX1 + 13 * BAI, GY1 + 12.4 * BAI, 0, ttl, 0, Mojisize, ko)

        ' The soil permeability label is printed only for IHONKAN 1.
        If IHONKAN = 1 Then
            If IMAXA = 1 Then
                ttl = "土壌の飽和透水係数ko(Qt/Kt)=" & format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.0###") & "(m/hr)"
                ko = 0
            Else
                ttl = "土壌の飽和透水係数ko(Qt/Kt)(m/hr)"
                ko = 9
            End If
            PrnText(GX1 + 15 * BAI, GY1 + 21 * BAI, 0, ttl, 0, Mojisize, ko)

        End If

        If IHONKAN = 2 And IMAXA = 1 Then
            ttl = "浸透池(底面浸透の場合)"

            PrnTani(GX1 + 0 * BAI, GY1 + 25 * BAI, 0, ttl, 0, 3, 0)
            IY = IY + 2
        End If
        ' Filled mode substitutes JJ6 for the symbolic Cw×Cm. When IHONKAN is 1 and I1D ≤ 0, JJ6
        ' is empty, so that term prints blank.
        If IMAXA = 1 Then

            ttl = JJ4 & "=ko×(0.014×H+1.287)×" & JJ6 & JJ5
        Else
            ttl = JJ4 & "=ko×(0.014×H+1.287)×Cw×Cm" & JJ5
        End If
        PrnTani(GX1 + 0 * BAI, GY1 + 29 * BAI, 0, ttl, 0, Mojisize, 0)
        ' IY is the running line index in BAI units below GY1. Each note below moves it down by 2,
        ' and DanrakuPrint returns the next line to use.
        IY = 29

        ' The Qd line appears only when IORNOHEN maps the stage to a positive index; SintoryoS
        ' supplies its text.
        If IHONKAN = 1 And IMAXA = 1 And I1D > 0 Then
            II3 = IORNOHEN(I1D)
            If II3 > 0 Then
                IY = DanrakuPrint("H=Dの浸透量Qd=" & SintoryoS(CurrentRow, ColumnIndex2, II3), "@", GX1 + 0 * BAI, GY1, IY, BAI, 2, Mojisize)
            End If
        End If

        IY = IY + 2
        If IHONKAN = 1 Then
            ttl = "※付加水圧あり(H>D)の場合は､上式にH=Dを代入し求めたQに"

        Else

            ttl = "※付加水圧ありの場合は､求めたQoに"

        End If
        PrnTani(GX1, GY1 + IY * BAI, 0, ttl, 0, Mojisize, 0)

        IY = IY + 2
        If IHONKAN = 1 Then
            ttl = "  次の補正係数βをかけて求める｡(h=H-D)"
        Else
            ttl = "  次の補正係数βをかけて求める｡(h:付加水位(m))"
        End If
        PrnTani(GX1, GY1 + IY * BAI, 0, ttl, 0, Mojisize, 0)

        ' For stage 1, HiSintoHoseiPrint gets IGNO (2), 2, and the stage's DLOLD and LBOLD values.
        ' Later stages get 6 and zeros, and IHONKAN other than 1 gets IGNO, 1 and zeros.
        If IHONKAN = 1 Then
            If I1D = 1 Then
                II1 = IGNO
                II2 = 2
                JJ2 = DLOLD(CurrentRow, ColumnIndex2, I1D, 1)
                JJ3 = LBOLD(CurrentRow, ColumnIndex2, I1D, 1)
                JJ7 = 0
            Else
                II1 = 6
                II2 = 0
                JJ2 = 0
                JJ3 = 0
                JJ7 = 0
            End If
            ' ApplicableHeadCode is read again from TEKIGOSUITO for the correction text, falling
            ' back to 1 when there is no stage.
            If I1D > 0 Then
                ApplicableHeadCode = TEKIGOSUITO(CurrentRow, ColumnIndex2, I1D, 1)
            Else
                ApplicableHeadCode = 1
            End If
        Else
            II1 = IGNO
            II2 = 1
            JJ2 = 0
            JJ3 = 0
            JJ7 = 0
            ApplicableHeadCode = 1
        End If
        ' HiSintoHoseiPrint returns the correction text, which DanrakuPrint lays out starting from
        ' line IY.
        JJ1 = HiSintoHoseiPrint(8, II1, II2, JJ2, JJ3, JJ7, 0, 0, 0, 0, 0, 0, IHONKAN, ApplicableHeadCode)
        IY = DanrakuPrint(JJ1, "@", GX1 + 2, GY1, IY, BAI, 2, Mojisize)

    End Sub

    ''' <summary>
    ''' Draws four downward arrows under the pond floor, at 11, 14, 17 and 20 BAI from GX1. Each has
    ''' a shaft from 15.5 to 18.5 BAI and two head strokes reaching 1 BAI sideways and 2 BAI up. I1
    ''' is ByRef, so the caller's variable holds 5 afterwards.
    ''' </summary>
    Sub SITA_HoSintoIke(ByRef BAI As Single, ByRef GX1 As Single, ByRef I1 As Integer, ByRef GY1 As Single)
        For I1 = 1 To 4
            PrnLine(GX1 + 8 * BAI + 3 * BAI * I1, GY1 + 15.5 * BAI, GX1 + 8 * BAI + 3 * I1 * BAI, GY1 + 18.5 * BAI, PRITPP, 0, 0)
            PrnLine(GX1 + 8 * BAI + 3 * I1 * BAI, GY1 + 18.5 * BAI, GX1 + 8 * BAI + 3 * I1 * BAI - 1 * BAI, GY1 + 18.5 * BAI - 2 * BAI, PRITPP, 0, 0)
            PrnLine(GX1 + 8 * BAI + 3 * I1 * BAI, GY1 + 18.5 * BAI, GX1 + 8 * BAI + 3 * I1 * BAI + 1 * BAI, GY1 + 18.5 * BAI - 2 * BAI, PRITPP, 0, 0)
        Next
    End Sub

    ''' <summary>
    ''' Draws a trapezoidal spillway weir section with its dimensions and discharge formula, only
    ''' when IHONKAN is 1; other values draw nothing. GX1 = 0 selects the template layout, as in the
    ''' pond routine.
    ''' </summary>
    Public Sub HoSekiDaikei(ByVal Pict2 As Windows.Forms.Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByVal GX1 As Single, ByVal GY1 As Single, ByVal Mojisize As Single, ByVal I1D As Integer)
        '台形堰（洪水吐のみ）

        Dim JJ1 As String
        Dim ko As Long
        Dim IMAXA As Integer
        If IHONKAN = 1 Then
            Select Case GX1
                Case 0
                    Select Case BAI
                        Case Is <= 1
                            GX1 = 5 * BAI
                            GY1 = 5 * BAI
                            Mojisize = 2
                        Case 1 To 2
                            GX1 = 5 * BAI
                            GY1 = 5 * BAI
                            Mojisize = 3
                        Case Else
                            GX1 = 5 * BAI
                            GY1 = 5 * BAI
                            Mojisize = 4
                    End Select
                    ko = 9
                    ttl = "台形堰(洪水吐のみ)断面の入力項目"
                    PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ko)
                    IMAXA = 0
                Case Else
                    ko = 0
                    ttl = "No1-" & CStr(I1D) & "段目 台形堰(洪水吐のみ)"
                    PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ko)
                    IMAXA = 1
            End Select

            ' The outline has top edges at row 6 and slopes down to a base at row 16 between 13
            ' and 23 BAI, so BL spans 10 BAI. The water line at row 9 runs from 9.5 to 26.5 BAI,
            ' the same span the BH dimension marks.
            PrnLine(GX1 + 5 * BAI, GY1 + 6 * BAI, GX1 + 8 * BAI, GY1 + 6 * BAI, PRITPB, 0, 0)
            PrnLine(GX1 + 8 * BAI, GY1 + 6 * BAI, GX1 + 13 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
            PrnLine(GX1 + 13 * BAI, GY1 + 16 * BAI, GX1 + 23 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
            PrnLine(GX1 + 23 * BAI, GY1 + 16 * BAI, GX1 + 28 * BAI, GY1 + 6 * BAI, PRITPB, 0, 0)
            PrnLine(GX1 + 28 * BAI, GY1 + 6 * BAI, GX1 + 31 * BAI, GY1 + 6 * BAI, PRITPB, 0, 0)

            PrnLine(GX1 + 9.5 * BAI, GY1 + 9 * BAI, GX1 + 26.5 * BAI, GY1 + 9 * BAI, PRITPP, 0, 0)

            Water(Pict2, GX1 + 20 * BAI, GY1 + 9 * BAI, " ") '水部分を斜線

            JJ1 = "水面幅BH(m)"
            SunposenP(1, GX1 + 9.5 * BAI, GY1 + 5 * BAI, GX1 + 26.5 * BAI, GY1 + 5 * BAI, JJ1, 1, 1, Mojisize, 0)

            If IMAXA = 1 Then
                JJ1 = "下幅BL=" & format2(LBOLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000") & "(m)"
            Else
                JJ1 = "下幅BL(m)"
            End If
            ' ko is 9 in template mode and 0 otherwise. The BH and H dimensions always use 0.
            SunposenP(1, GX1 + 13 * BAI, GY1 + 19 * BAI, GX1 + 23 * BAI, GY1 + 19 * BAI, JJ1, 1, 1, Mojisize, ko)

            ITangle = 1
            If IMAXA = 1 Then
                JJ1 = "DL=" & format2(DLOLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000") & "(m)"
            Else
                JJ1 = "高さDL(m)"
            End If
            SunposenP(2, GX1 + 2 * BAI, GY1 + 6 * BAI, GX1 + 2 * BAI, GY1 + 16 * BAI, JJ1, 1, 1, Mojisize, ko)
            ITangle = 0

            ITangle = 1
            JJ1 = "水位H(m)"
            SunposenP(2, GX1 + 7 * BAI, GY1 + 9 * BAI, GX1 + 7 * BAI, GY1 + 16 * BAI, JJ1, 1, 1, Mojisize, 0)
            ITangle = 0

            PrnLine(GX1 + 25 * BAI, GY1 + 16 * BAI, GX1 + 30 * BAI, GY1 + 16 * BAI, PRITPP, 0, 0)
            If IMAXA = 1 Then
                ttl = "敷高HL=" & format2(HLLOLD(CurrentRow, ColumnIndex2, I1D, 1), "###0.000") & "(m)"
            Else
                ttl = "敷高(HL)"
            End If
            PrnText(GX1 + 32 * BAI, GY1 + 17 * BAI, 0, ttl, 0, Mojisize, ko)

            If IMAXA = 1 Then
                ' The slope ratio is read from KUGEKIOLD, the same array the pond sketch uses for
                ' its porosity value.
                ttl = "法勾配(1:" & format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000") & ")"
            Else
                ttl = "法勾配(1:m2)"
            End If
            PrnText(GX1 + 26 * BAI, GY1 + 12 * BAI, 0, ttl, 0, Mojisize, ko)
            ttl = "洪水吐"
            PrnText(GX1 + 17 * BAI, GY1 + 13 * BAI, 0, ttl, 0, Mojisize, 0)
            ' In filled mode JJ1 is KEIC2OLD to three decimals. In template mode it is the symbol
            ' C2, and the coefficient range note is printed as well.
            If IMAXA = 1 Then
                JJ1 = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000")
            Else
                ttl = "堰の流量係数C2(C2=0.6～0.66)"
                PrnText(GX1 + 5 * BAI, GY1 + 23 * BAI, 0, ttl, 0, Mojisize, ko)

                JJ1 = "C2"
            End If

            _formulaLabel = "放流量Q="
            _valueLabel = "2"
            _formulaTail = "15"
            ' The formula is built from three calls: DrawFraction prints Q= with 2 over 15, RutoQ
            ' prints the C2 and 2g term, and PrnTani prints the bracketed remainder. XXX1 is not
            ' assigned in this method, so the last two pieces start at whatever XXX1 holds after
            ' the preceding call.
            DrawFraction(Pict2, GX1 + 2 * BAI, GY1 + 26 * BAI, _formulaLabel, _valueLabel, _formulaTail, Mojisize)
            _formulaLabel = JJ1 & "･"
            _valueLabel = "2g"
            _formulaTail = ""
            RutoQ(Pict2, XXX1, GY1 + 26 * BAI, _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
            ttl = "(3･BL+2･BH)･(H-HL)**1.5"
            PrnTani(XXX1, GY1 + 26 * BAI, 0, ttl, 0, Mojisize, 0)

        End If

    End Sub

End Module
End Namespace
