' Draws the cylindrical infiltration pit sketch for a drainage report and prints its
' infiltration-rate formulas and correction-coefficient notes. Every text helper advances the
' shared line counter IYC (or IC2) by 2 before each line and places the text at GY1 + counter*BAI,
' so callers must pass the running counter back in. The formula helpers choose range labels from
' IHONKAN, and they choose between the caller's coefficient text and the literal "Cw×Cm" from the
' module-level IndexMain. HoSintoEnMasu2 draws a section view and a plan view, prints the
' bottom-infiltration formulas, then appends the correction paragraph from HiSintoHoseiPrint
' through DanrakuPrint. The module-level ttl, GX2, GY2, ColumnIndex, ITangle and FileNameKey are
' shared between the routines.
Option Strict Off
Option Explicit On

Namespace Drainage
Partial Module ReportPrinter
    Sub SUBW4_HoSintoEnMasu(ByRef J11 As Integer, ByRef IHONKAN As Integer, ByRef I1D As Integer, ByRef IDMYD As Integer, ByRef IYC As Integer, ByRef BAI As Single, ByRef ISOKUTEI As Integer, ByRef J21 As Integer, ByRef DA As Single, ByRef DB As Single, ByRef DC As Single, ByRef LBDDD As Single)


        J11 = 0
         If IHONKAN = 1 And IndexMain = 1 And I1D > 0 Then


            ' The Qd line is printed only when IORNOHEN maps I1D to a positive index; otherwise
            ' nothing is printed here, but IYC still advances by 2 below.
            IDMYD = IORNOHEN((I1D))
        If IDMYD > 0 Then
                ' DanrakuPrint returns the updated line counter, so IYC must be reassigned; the
                ' text is indented 2*BAI from GX1.
                IYC = DanrakuPrint("H=Dの浸透量Qd=" & SintoryoS(CurrentRow, ColumnIndex2, IDMYD), "@", GX1 + (2 * BAI), GY1, IYC, BAI, 2, Mojisize)
            End If

            End If

        IYC = IYC + 2

        ' With IHONKAN = 1 the note says to substitute H=D and defines h as H-D; otherwise h is
        ' the added water level.
        If IHONKAN = 1 Then
            ttl="※付加水圧あり(H>D)の場合は､上式にH=Dを代入し求めたQに"
        Else
            ttl="※付加水圧ありの場合は､求めたQoに"
        End If

        PrnTani(GX1, (GY1 + (IYC * BAI)), 0, ttl, 0, Mojisize, 0)

        IYC = IYC + 2

        If IHONKAN = 1 Then
            ttl="  次の補正係数βをかけて求める｡(h=H-D)"
        Else
            ttl="  次の補正係数βをかけて求める｡(h:付加水位(m))"
        End If

        PrnTani(GX1, (GY1 + (IYC * BAI)), 0, ttl, 0, Mojisize, 0)

        ' Three argument sets for HiSintoHoseiPrint: IHONKAN = 1 with I1D = 1 passes ISOKUTEI, 1,
        ' the DLOLD value and LBDDD. IHONKAN = 1 with any other I1D passes 6 and zeros. Otherwise
        ' it passes ISOKUTEI, 1 and zeros. All of these are ByRef, so the caller sees them.
        If IHONKAN = 1 Then
            If I1D = 1 Then
                J11 = ISOKUTEI
                J21 = 1
                DA = DLOLD((CurrentRow), (ColumnIndex2), (I1D), 1)
                DB = LBDDD
                DC = 0
            Else
                J11 = 6
                J21 = 0
                DA = 0
                DB = 0
                DC = 0
            End If
        Else
            J11 = ISOKUTEI
            J21 = 1
            DA = 0
            DB = 0
            DC = 0
        End If

        ' The paragraph text is kept in the module-level FileNameKey and then printed with the
        ' same 2*BAI indent as the Qd line.
        FileNameKey = HiSintoHoseiPrint(10, J11, J21, DA, DB, DC, 0, 0, 0, 0, 0, 0, IHONKAN, ApplicableHeadCode)
        IYC = DanrakuPrint(FileNameKey, "@", (GX1 + (2 * BAI)), GY1, IYC, BAI, 2, Mojisize)

    End Sub


    ''' <summary>
    ''' Prints a two-line formula. JJ5 is the result label and JJ7 the term that is squared. The
    ''' first-line range starts at 0＜R when IHONKAN = 1 and at 0.2≦R otherwise.
    ''' </summary>
    Sub WA1_HoSintoEnMasu(ByRef GX1 As Single, ByRef GY1 As Single, ByRef IYC As Integer, ByRef JJ5 As String, ByRef JJ7 As String, ByRef BAI As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef IHONKAN As Integer)

        IYC = IYC + 2

        If IHONKAN = 1 Then
            ttl="   0＜R(m)≦1  " & JJ5 & "=ko×{(0.475×R+0.945)×" & JJ7 & "**2+(6.07×R+1.01)"
        Else
            ttl=" 0.2≦R(m)≦1  " & JJ5 & "=ko×{(0.475×R+0.945)×" & JJ7 & "**2+(6.07×R+1.01)"
        End If

        PrnTani(GX1, (GY1 + (IYC * BAI)), 0, ttl, 0, Mojisize, 0)

        IYC = IYC + 2
        If IndexMain = 1 Then
            ' The continuation line is indented 22 spaces to sit under the brace. When IndexMain =
            ' 1 the caller's JJ6 replaces the generic "Cw×Cm", and JJ4 always ends the line.
            ttl=Space(22) & "×" & JJ7 & "+2.570×R-0.188}×" & JJ6 & JJ4
        Else
            ttl=Space(22) & "×" & JJ7 & "+2.570×R-0.188}×Cw×Cm" & JJ4
        End If
        PrnTani(GX1, (GY1 + (IYC * BAI)), 0, ttl, 0, Mojisize, 0)

    End Sub


    ''' <summary>
    ''' Same two-line layout as WA1_HoSintoEnMasu for the 1＜R≦10 range, which has no IHONKAN
    ''' variant.
    ''' </summary>
    Sub WA10_HoSintoEnMasu(ByRef GX1 As Single, ByRef GY1 As Single, ByRef IYC As Integer, ByRef JJ5 As String, ByRef JJ7 As String, ByRef BAI As Single, ByRef JJ6 As String, ByRef JJ4 As String)


        IYC = IYC + 2

        ttl="   1＜R(m)≦10 " & JJ5 & "=ko×{(6.244×R+2.853)×" & JJ7 & "+0.93×R**2+1.606"
        PrnTani(GX1, (GY1 + (IYC * BAI)), 0, ttl, 0, Mojisize, 0)

        IYC = IYC + 2
        If IndexMain = 1 Then
            ttl=Space(22) & "×R-0.773}×" & JJ6 & JJ4
        Else
            ttl=Space(22) & "×R-0.773}×Cw×Cm" & JJ4
        End If
        PrnTani(GX1, (GY1 + (IYC * BAI)), 0, ttl, 0, Mojisize, 0)

    End Sub


    ''' <summary>
    ''' Same layout as WA1_HoSintoEnMasu with a linear JJ7 term. The range label is 0＜R when IHONKAN
    ''' = 1 and 0.3≦R otherwise.
    ''' </summary>
    Sub WB1_HoSintoEnMasu(ByRef GX1 As Single, ByRef GY1 As Single, ByRef IYC As Integer, ByRef JJ5 As String, ByRef JJ7 As String, ByRef BAI As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef IHONKAN As Integer)

        IYC = IYC + 2

        If IHONKAN = 1 Then
            ttl="   0＜R(m)≦1  " & JJ5 & "=ko×{(1.497×R-0.100)×" & JJ7 & "+1.13×R**2+0.638×R-0.011}"
        Else
            ttl=" 0.3≦R(m)≦1  " & JJ5 & "=ko×{(1.497×R-0.100)×" & JJ7 & "+1.13×R**2+0.638×R-0.011}"
        End If

        PrnTani(GX1, (GY1 + (IYC * BAI)), 0, ttl, 0, Mojisize, 0)

        IYC = IYC + 2
        If IndexMain = 1 Then
            ttl=Space(22) & "×" & JJ6 & JJ4
        Else
            ttl=Space(22) & "×Cw×Cm" & JJ4
        End If
        PrnTani(GX1, (GY1 + (IYC * BAI)), 0, ttl, 0, Mojisize, 0)

    End Sub


    ''' <summary>
    ''' Large-radius counterpart of WB1_HoSintoEnMasu for 1＜R≦10, with a single range label.
    ''' </summary>
    Sub WB10_HoSintoEnMasu(ByRef GX1 As Single, ByRef GY1 As Single, ByRef IYC As Integer, ByRef JJ5 As String, ByRef JJ7 As String, ByRef BAI As Single, ByRef JJ6 As String, ByRef JJ4 As String)

        IYC = IYC + 2
        ttl="   1＜R(m)≦10 " & JJ5 & "=ko×{(2.556×R-2.052)×" & JJ7 & "+0.924×R**2+0.993×R-0.087}"
        PrnTani(GX1, (GY1 + (IYC * BAI)), 0, ttl, 0, Mojisize, 0)

        IYC = IYC + 2
        If IndexMain = 1 Then
            ttl=Space(22) & "×" & JJ6 & JJ4
        Else
            ttl=Space(22) & "×Cw×Cm" & JJ4
        End If
        PrnTani(GX1, (GY1 + (IYC * BAI)), 0, ttl, 0, Mojisize, 0)

    End Sub


    ''' <summary>
    ''' Draws four downward arrows, each a shaft from GY1+31.5*BAI to GY1+34*BAI with two head
    ''' strokes rising 2*BAI back up. With GX1 = 0 and BAI = 1 the shafts sit at x = 14, 17, 20 and
    ''' 23. The module-level ColumnIndex is the loop variable, so it holds 5 afterwards.
    ''' </summary>
    Sub SITA_HoSintoEnMasu(ByRef GX1 As Single, ByRef GY1 As Single, ByRef BAI As Single)

        For ColumnIndex = 1 To 4
            PrnLine((GX1 + (11 * BAI) + (3 * ColumnIndex * BAI)), GY1 + 31.5 * BAI, (GX1 + (11 * BAI) + (3 * ColumnIndex * BAI)), GY1 + 34 * BAI, PRITPP, 0, 0)
            PrnLine((GX1 + (11 * BAI) + (3 * ColumnIndex * BAI)), GY1 + 34 * BAI, (GX1 + (11 * BAI) + (3 * ColumnIndex * BAI) - (1 * BAI)), GY1 + 34 * BAI - (2 * BAI), PRITPP, 0, 0)
            PrnLine((GX1 + (11 * BAI) + (3 * ColumnIndex * BAI)), GY1 + 34 * BAI, (GX1 + (11 * BAI) + (3 * ColumnIndex * BAI) + (1 * BAI)), GY1 + 34 * BAI - (2 * BAI), PRITPP, 0, 0)
        Next

    End Sub


    ''' <summary>
    ''' Draws four diagonal arrows spaced 2.5*BAI apart, running down and to the right from just
    ''' inside GX2. X1 and Y1 return the tip of the last arrow.
    ''' </summary>
    Sub MIGISITA1_HoSintoEnMasu(ByRef X1 As Single, ByRef Y1 As Single, ByRef GX1 As Single, ByRef GY1 As Single, ByRef BAI As Single)

        For ColumnIndex = 1 To 4
            PrnLine((GX2 + 0.5 * BAI), (GY1 + 11 * BAI + (2.5 * ColumnIndex * BAI)), (GX2 + 4 * BAI), (GY1 + 11 * BAI + (2.5 * ColumnIndex * BAI) + (2 * BAI)), PRITPP, 0, 0)
            X1 = GX2 + 4 * BAI
            Y1 = (GY1 + 11 * BAI + (2.5 * ColumnIndex * BAI) + (2 * BAI))
            PrnLine(X1, Y1, X1 - (2 * BAI), Y1 - (2 * BAI), PRITPP, 0, 0)
            PrnLine(X1, Y1, X1 - (2.5 * BAI), Y1 - (0.5 * BAI), PRITPP, 0, 0)

        Next

    End Sub


    ''' <summary>
    ''' Mirror image of MIGISITA1_HoSintoEnMasu: the arrows run from GX1+9.5*BAI down and to the
    ''' left to GX1+6*BAI, with head strokes opening to the right.
    ''' </summary>
    Sub MIGISITA2_HoSintoEnMasu(ByRef X1 As Single, ByRef Y1 As Single, ByRef GX1 As Single, ByRef GY1 As Single, ByRef BAI As Single)

        For ColumnIndex = 1 To 4
            PrnLine((GX1 + 9.5 * BAI), (GY1 + 11 * BAI + (2.5 * ColumnIndex * BAI)), (GX1 + 6 * BAI), (GY1 + 11 * BAI + (2.5 * ColumnIndex * BAI) + (2 * BAI)), PRITPP, 0, 0)
            X1 = GX1 + 6 * BAI
            Y1 = (GY1 + 11 * BAI + (2.5 * ColumnIndex * BAI) + (2 * BAI))
            PrnLine(X1, Y1, X1 + (2 * BAI), Y1 - (2 * BAI), PRITPP, 0, 0)
            PrnLine(X1, Y1, X1 + (2.5 * BAI), Y1 - (0.5 * BAI), PRITPP, 0, 0)

        Next

    End Sub


    ''' <summary>
    ''' Draws only when IHONKAN &lt;&gt; 1. GX1 = 0 selects a default origin and a text size from
    ''' BAI; for example BAI = 1.5 falls in "&lt;= 2", giving GX1 = 15, GY1 = 7.5 and Mojisize = 3.
    ''' IC1 records whether the caller supplied the origin, and that choice later decides whether
    ''' numeric coefficients are printed.
    ''' </summary>
    Public Sub HoSintoEnMasu2(ByVal Pict2 As System.Windows.Forms.Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByVal GX1 As Single, ByVal GY1 As Single, ByVal Mojisize As Single, ByVal I1D As Integer, ByVal UNo As Integer)

        If IHONKAN <> 1 Then
            Dim I1 As Integer
            Dim J As Integer
            Dim COUNT As Single
            Dim stxx As String
            Dim IC1, IC2 As Integer

            If GX1 = 0 Then

                Select Case BAI
                    Case Is <= 1
                        GX1 = 10 * BAI : GY1 = 5 * BAI : Mojisize = 2
                    Case Is <= 2
                        GX1 = 10 * BAI : GY1 = 5 * BAI : Mojisize = 3
                    Case Else
                        GX1 = 10 * BAI : GY1 = 5 * BAI : Mojisize = 4
                End Select
                IC1 = 0

            Else
                IC1 = 1
            End If

            GX2 = GX1 + 25 * BAI
            GY2 = GY1 + 30 * BAI

            PrnLine(GX1 - 5 * BAI, GY1 - 5 * BAI, GX2 + 5 * BAI, GY1 - 5 * BAI, PRITPP, 0, 0)

            GimenSirusiP(Pict2, GX1 - 3 * BAI, GY1 - 5 * BAI)
            GimenSirusiP(Pict2, GX2 - 1 * BAI, GY1 - 5 * BAI)


            PrnBox(GX1, (GY2 - 4 * BAI), GX2, (GY2 + 3 * BAI), PRITPB, 0, 0)
            PrnBox(GX1, GY2, GX2, (GY2 + 3 * BAI), PRITPB, 0, 0)

            PrnLine((GX1 + 3 * BAI), GY1 - 5 * BAI, (GX1 + 3 * BAI), (GY2 - 4 * BAI), PRITPB, 0, 0)
            PrnLine((GX1 + 4 * BAI), GY1 - 5 * BAI, (GX1 + 4 * BAI), (GY2 - 4 * BAI), PRITPB, 0, 0)

            PrnLine((GX2 - 4 * BAI), GY1 - 5 * BAI, (GX2 - 4 * BAI), (GY2 - 4 * BAI), PRITPB, 0, 0)
            PrnLine((GX2 - 3 * BAI), GY1 - 5 * BAI, (GX2 - 3 * BAI), (GY2 - 4 * BAI), PRITPB, 0, 0)

            PrnLine((GX1 + 4 * BAI), GY1, (GX2 - 4 * BAI), GY1, PRITPP, 0, 0)

            Water(Pict2, GX1 + 12 * BAI, GY1, " ")

            ' ITangle is raised only around the vertical D dimension and reset afterwards, so
            ' later SunposenP calls see 0.
            ITangle = 1
            stxx = "D=" & format2(SINTATE(2, 2), "#0.000") & "(m)"
            SunposenP(2, GX2 + 3 * BAI, GY1, GX2 + 3 * BAI, GY2, stxx, 2, 1, Mojisize, 0)
            ITangle = 0

            stxx = "R=" & format2(SINTATY(2, 2), "#0.000") & "(m)"
            SunposenP(1, GX1, GY1 - 8 * BAI, GX2, GY1 - 8 * BAI, stxx, 2, 1, Mojisize, 0)


            ' Row J holds 3-J circles, giving two circles under one, stacked in the left bottom
            ' corner; the loop after it mirrors the stack at the right corner.
            For J = 1 To 2
                COUNT = 0
                For I1 = 1 To 3 - J
                    COUNT = COUNT + 1
                    PrnCircle(GX1 + 0.9 * BAI + (COUNT - 1) * 1.5 * BAI, GY2 - 0.75 * BAI - (J - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
                Next
            Next

            For J = 1 To 2
                COUNT = 0
                For I1 = 1 To 3 - J
                    COUNT = COUNT + 1
                    PrnCircle(GX2 - 0.9 * BAI - (COUNT - 1) * 1.5 * BAI, GY2 - 0.75 * BAI - (J - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
                Next
            Next

            ' Fills the filter band below GY2 with 5 rows of 10 dots of radius 0.1*BAI, spaced
            ' 0.5*BAI apart.
            For J = 1 To 5

                For I1 = 1 To 10
                    PrnCircle(GX1 + I1 * 0.5 * BAI, GY2 + J * 0.5 * BAI, 0.1 * BAI, 0, 0, PRITPP, 0, 0)
                Next

            Next


            ttl="フィルター層"
            PrnText(GX1 + 5 * BAI, GY2 + 3 * BAI, 0, ttl, 0, 3, 0)

            ' The plan view is drawn 35*BAI to the right. GY2 is redefined as GY1+25*BAI so the R
            ' dimension sits 5*BAI below the outer circle (radius 12.5*BAI; the inner one is
            ' 8*BAI).
            GX1 = GX1 + 35 * BAI
            GX2 = GX1 + 25 * BAI
            GY2 = GY1 + 25 * BAI


            PrnCircle(GX1 + 12.5 * BAI, GY1 + 12.5 * BAI, 12.5 * BAI, 0, 0, PRITPB, 0, 0)

            PrnCircle(GX1 + 12.5 * BAI, GY1 + 12.5 * BAI, 8 * BAI, 0, 0, PRITPB, 0, 0)

            stxx = "R=" & format2(SINTATY(2, 2), "#0.000") & "(m)"
            SunposenP(1, GX1, GY2 + 5 * BAI, GX2, GY2 + 5 * BAI, stxx, 2, 1, Mojisize, 0)

            ' GX1 is moved back so the formula text starts under the section view; GX2 still holds
            ' the plan view's right edge.
            GX1 = GX1 - 35 * BAI

            ' The text block starts 44 units below GY1. The title step is 4 and each later line
            ' steps 2.
            IC2 = 44
            ttl="浸透円筒ます(底面浸透の場合)"
            PrnTani(GX1, (GY1 + (IC2 * BAI)), 0, ttl, 0, 3, 0)

            IC2 = IC2 + 4
            ttl="単位設計浸透量Qo(m3/hr/個)"
            PrnTani(GX1, (GY1 + (IC2 * BAI)), 0, ttl, 0, Mojisize, 0)

            IC2 = IC2 + 2
            ttl="   0.3≦R(m)≦1  Qo=ko×{(1.497×R-0.100)×D+1.13×R**2+0.638×R-0.011}"
            PrnTani(GX1, (GY1 + (IC2 * BAI)), 0, ttl, 0, Mojisize, 0)

            IC2 = IC2 + 2
            ' With a caller-supplied origin, the SINSUI and SINME values for I1D and UNo are
            ' printed to three decimals in place of "Cw×Cm".
            If IC1 = 1 Then
                ttl=Space(22) & "×" & format2(SINSUI(I1D, UNo), "0.000") & "×" & format2(SINME(I1D, UNo), "0.000")
            Else
                ttl=Space(22) & "×Cw×Cm"
            End If
            PrnTani(GX1, (GY1 + (IC2 * BAI)), 0, ttl, 0, Mojisize, 0)

            IC2 = IC2 + 2
            ttl="     1＜R(m)≦10 Qo=ko×{(2.556×R-2.052)×D+0.924×R**2+0.993×R-0.087}"

            PrnTani(GX1, (GY1 + (IC2 * BAI)), 0, ttl, 0, Mojisize, 0)

            IC2 = IC2 + 2
            If IC1 = 1 Then
                ttl=Space(22) & "×" & format2(SINSUI(I1D, UNo), "0.000") & "×" & format2(SINME(I1D, UNo), "0.000")
            Else
                ttl=Space(22) & "×Cw×Cm"
            End If
            PrnTani(GX1, (GY1 + (IC2 * BAI)), 0, ttl, 0, Mojisize, 0)


            IC2 = IC2 + 2
            ttl="※付加水圧ありの場合は､求めたQoに"
            PrnTani(GX1, (GY1 + (IC2 * BAI)), 0, ttl, 0, Mojisize, 0)

            IC2 = IC2 + 2
            ttl="  次の補正係数βをかけて求める｡(h:付加水位(m))"
            PrnTani(GX1, (GY1 + (IC2 * BAI)), 0, ttl, 0, Mojisize, 0)

            ' Unlike SUBW4_HoSintoEnMasu, the second argument is UNo and the last is fixed at 1.
            stxx = HiSintoHoseiPrint(10, UNo, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, IHONKAN, 1)
            IC2 = DanrakuPrint(stxx, "@", (GX1 + (2 * BAI)), GY1, IC2, BAI, 2, Mojisize)

            ' I1 is still 3 from the last pass of the circle loops. It is passed ByRef as the
            ' arrow loop counter, so it comes back as 5.
            SITA_HoSintoEnMasu2(GX1, GY1, I1, BAI)

        End If

    End Sub


    ''' <summary>
    ''' The shift of -6 in x and +2 in y is not scaled by BAI. Because GX1 and GY1 are ByRef, the
    ''' caller's values move too; the arrows then repeat the SITA_HoSintoEnMasu pattern from the
    ''' shifted origin.
    ''' </summary>
    Sub SITA_HoSintoEnMasu2(ByRef GX1 As Single, ByRef GY1 As Single, ByRef I1 As Integer, ByRef BAI As Single)

        GX1 = GX1 - 6
        GY1 = GY1 + 2

        For I1 = 1 To 4
            PrnLine((GX1 + (11 * BAI) + (3 * I1 * BAI)), GY1 + 31.5 * BAI, (GX1 + (11 * BAI) + (3 * I1 * BAI)), GY1 + 34 * BAI, PRITPP, 0, 0)
            PrnLine((GX1 + (11 * BAI) + (3 * I1 * BAI)), GY1 + 34 * BAI, (GX1 + (11 * BAI) + (3 * I1 * BAI) - (1 * BAI)), GY1 + 34 * BAI - (2 * BAI), PRITPP, 0, 0)
            PrnLine((GX1 + (11 * BAI) + (3 * I1 * BAI)), GY1 + 34 * BAI, (GX1 + (11 * BAI) + (3 * I1 * BAI) + (1 * BAI)), GY1 + 34 * BAI - (2 * BAI), PRITPP, 0, 0)
        Next

    End Sub

End Module
End Namespace
