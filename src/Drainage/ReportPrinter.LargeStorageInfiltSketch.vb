' Draws a sketch of a large storage-infiltration box on a report, with its dimension lines and
' text labels. IHONKAN = 1 reads facility values from arrays indexed (CurrentRow, ColumnIndex2,
' I1D, 1). Any other value reads arrays indexed (I1D, UNo), and IHONKAN = 2 also labels the
' dimensions from slot (4, 1). When GX1 is 0 the routine picks its own origin and text size from
' BAI and prints range templates (Uwids = 0, FontD = 9); otherwise it prints stored values at the
' caller's origin (Uwids = 1). IKA picks the outline, the circle pattern and the order of helper
' calls, and layout passes between steps through the module fields GX2, GY2, ttl and ITangle.
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' BAI multiplies every drawing offset, so the sketch scales with it. GX1 = 0 asks for
    ''' automatic placement and overwrites GX1, GY1 and Mojisize locally. Pict2 is used only by the
    ''' Water call.
    ''' </summary>
    Public Sub HoSintoBigBoxMasu(Pict2 As Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByVal GX1 As Single, ByVal GY1 As Single, ByVal Mojisize As Single, ByVal I1D As Integer, ByVal UNo As Integer)
        Dim KH As String
        Dim AA As Single
        Dim tatu As Integer
        Dim yoko As Integer
        Dim Hoso As Integer
        Dim HL0 As Single
        Dim g5 As String

        Dim d As Integer
        Dim J As Single
        Dim g As String
        Dim g1 As String
        Dim g2 As String
        Dim g22 As String
        Dim g3 As String
        Dim XX As Single
        Dim yy As Single
        Dim X1 As Single
        Dim Y1 As Single
        Dim X2 As Single
        Dim Y2 As Single
        Dim X3 As Single
        Dim Y3 As Single
        Dim JYPE As Integer
        Dim FontD As Long

        Dim iy As Integer
        Dim ix As Integer
        Dim ty As Single

        Dim D1 As Single
        Dim [Type] As Single
        Dim ko As Single
        Dim L As Single

        Dim Uwids As Integer
        Dim OX As Integer
        Dim OKUY As Integer

        Dim IKA As Integer

        ' This branch sets the flow labels (g1, g3, g22), the multiplier text g2 and the three box
        ' sizes D1, [Type] and ko that later labels and helper calls consume.
        If IHONKAN = 1 Then
            g3 = "設計浸透量Q(m3/s)"
            g22 = "/3600"
            g1 = "Q"
            ' An I1D of zero or less means no stored level exists, so every size becomes 0, g2
            ' stays empty, and no array is indexed with a non-positive level.
            If I1D > 0 Then
                g2 = format2(EIKYOKEISU1OLD(CurrentRow, ColumnIndex2, I1D, 1), "0.0##") & "×" & format2(EIKYOKEISU2OLD(CurrentRow, ColumnIndex2, I1D, 1), "0.0##")
                D1 = DLOLD(CurrentRow, ColumnIndex2, I1D, 1)
                [Type] = LBOLD(CurrentRow, ColumnIndex2, I1D, 1)
                ko = KEIC1OLD(CurrentRow, ColumnIndex2, I1D, 1)
                ApplicableHeadCode = TEKIGOSUITO(CurrentRow, ColumnIndex2, I1D, 1)
            Else
                g2 = ""
                D1 = 0.0#
                [Type] = 0.0#
                ko = 0.0#
                ApplicableHeadCode = 1
            End If
            g = "H"
            If GX1 = 0 Then
                Select Case BAI
                    ' Any BAI of 1 or less, including zero or negative, takes the smallest preset.
                    ' Here GY1 is 7 * BAI rather than 5 * BAI.
                    Case Is <= 1

                        GX1 = 5 * BAI
                        GY1 = 7 * BAI
                        Mojisize = 2
                        OKUY = 2
                        OX = -13
                    Case Is <= 2

                        GX1 = 5 * BAI
                        GY1 = 5 * BAI
                        Mojisize = 3
                        OKUY = 4
                        OX = 10
                    Case Else
                        GX1 = 5 * BAI
                        GY1 = 5 * BAI
                        Mojisize = 4
                        OKUY = 6
                        OX = 20
                End Select
                ' FontD = 9 is the font setting used throughout for template text. FontD = 0 is
                ' used wherever actual values are printed.
                FontD = 9
                ttl = "大型貯留浸透施設の入力項目(適用範囲：設計水頭≦5m)"
                PrnText(GX1 - 0, GY1 + 0 * BAI, 0, ttl, 0, Mojisize, FontD)
                ' Uwids = 0 marks template mode, and every later label branch tests it to choose
                ' range text instead of values.
                Uwids = 0
            Else

                ' When the caller supplies the origin, the smallest OKUY/OX preset is used no
                ' matter what BAI is, and the caller's Mojisize is kept.
                OKUY = 2
                OX = -13
                FontD = 0
                ttl = "No1-" & CStr(I1D) & "段目 大型貯留浸透施設(敷高=施設上面になるように自動セット)"
                PrnText(GX1 - 0, GY1 + 0 * BAI, 0, ttl, 0, Mojisize, FontD)
                Uwids = 1
            End If
            ' GX2 and GY2 are the reference corner for the whole sketch, placed 10 * BAI right of
            ' and below the title origin.
            GX2 = GX1 + 10 * BAI
            GY2 = GY1 + 10 * BAI
        Else
            ' This path serves every IHONKAN other than 1. Sizes come from the SIN* arrays at
            ' (I1D, UNo), and g = "D" replaces "H".
            g3 = "単位設計浸透量Qo(m3/hr/個)"
            g22 = ""
            g1 = "Qo"
            g2 = format2(SINSUI(I1D, UNo), "0.000") & "×" & format2(SINME(I1D, UNo), "0.000")
            g = "D"

            D1 = SINTATE(I1D, UNo)
            [Type] = SINTATY(I1D, UNo)
            ko = SINYOKO(I1D, UNo)
            ' The automatic presets match the IHONKAN = 1 ones, except that the first preset uses
            ' GY1 = 2 * BAI and no title is printed here.
            If GX1 = 0 Then
                Select Case BAI
                    Case Is <= 1

                        GX1 = 5 * BAI
                        GY1 = 2 * BAI
                        Mojisize = 2
                        OKUY = 2
                        OX = -13
                    Case Is <= 2

                        GX1 = 5 * BAI
                        GY1 = 5 * BAI
                        Mojisize = 3
                        OKUY = 4
                        OX = 10
                    Case Else

                        GX1 = 5 * BAI
                        GY1 = 5 * BAI
                        Mojisize = 4
                        OKUY = 6
                        OX = 20
                End Select
                Uwids = 0
                GX2 = GX1 + 10 * BAI
                GY2 = GY1 + 10 * BAI
            Else

                OKUY = 2
                OX = -13
                Uwids = 1
                ' With a caller origin, this mode offsets the reference corner by only 5 * BAI and
                ' 2 * BAI instead of 10 * BAI each way.
                GX2 = GX1 + 5 * BAI
                GY2 = GY1 + 2 * BAI
            End If
            ' This branch always sets ApplicableHeadCode to 1, since it has no per-level head
            ' data.
            ApplicableHeadCode = 1
        End If

        ' In this mode the infiltration kind comes from ISINICHID, or defaults to 1 when I1D is
        ' not positive. Otherwise UNo is the kind.
        If IHONKAN = 1 Then
            If I1D > 0 Then
                IKA = ISINICHID(CurrentRow, ColumnIndex2, I1D, 1)
            Else
                IKA = 1
            End If
        Else
            IKA = UNo
        End If
        ' The g5 text is used later as the kind label. An IKA outside 1 to 3 leaves g5 unset, and
        ' no outline or circles are drawn.
        Select Case IKA
            Case 1
                g5 = "側面･底面浸透"
            Case 2
                g5 = "底面浸透"
            Case 3
                g5 = "側面浸透"
        End Select

        ' Kinds 1 and 3 share the full box outline. The front face spans GX2 - 2.5 to GX2 + 12
        ' (14.5 * BAI wide) and the right face reaches GX2 + 25.
        Select Case IKA
            Case 1, 3

                X1 = GX2            ''''''''''''''''''''''''''    奥行き　描画
                Y1 = GY2
                X2 = GX2 + 11 * BAI
                Y2 = GY2 - 3.5 * BAI
                XX = GX2 + 22 * BAI
                yy = Y2
                X3 = GX2 + 11 * BAI
                Y3 = Y1
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPB, 1, 0, 0)

                X1 = GX2 - 2.5 * BAI ''''''''''''''''''''   上面描画
                Y1 = GY2 + 2.5 * BAI
                X2 = GX2 + 12 * BAI
                Y2 = Y1
                XX = X2
                yy = Y2 + 6 * BAI
                X3 = X1
                Y3 = Y1 + 6 * BAI
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPB, 1, 0, 0)

                X1 = GX2 + 12 * BAI   ''''''''''''''''''''''''  右面描画
                Y1 = GY2 + 2.5 * BAI
                X2 = X1 + 13 * BAI
                Y2 = GY2 - 2 * BAI
                XX = X2
                yy = Y2 + 6 * BAI
                X3 = GX2 + 12 * BAI
                Y3 = GY2 + 8.5 * BAI
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPB, 1, 0, 0)


                X1 = GX2            ''''''''''''''''''''''''''    奥下面　描画
                Y1 = GY2
                X2 = GX2 + 11 * BAI
                Y2 = Y1
                XX = X2
                yy = Y2 + 1.5 * BAI
                X3 = X1
                Y3 = yy
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPB, 1, 0, 0)


                X1 = GX2 + 11 * BAI  ''''''''''''''''''''''''''    手前　下面　描画
                Y1 = GY2
                X2 = GX2 + 22 * BAI
                Y2 = GY2 - 3.5 * BAI
                XX = X2
                yy = Y2 + 1.5 * BAI
                X3 = X1
                Y3 = Y1 + 1.5 * BAI
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPB, 1, 0, 0)


                X1 = GX2          ''''''''''''''''''''   幅隅　上面描画
                Y1 = GY2 + 7.5 * BAI
                X2 = GX2 + 11 * BAI
                Y2 = GY2 + 4 * BAI
                XX = GX2 + 22 * BAI
                yy = Y2
                X3 = GX2 + 11 * BAI
                Y3 = Y1
                ' This corner face is the only polygon drawn with PRITPP and a third argument of
                ' 2. The other faces use PRITPB with 0.
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPP, 1, 2, 0)

                ' These lines add the hidden edges and corners that the filled polygons do not
                ' draw. The lines with PRITPB and style 0 join the enlarged faces back to the box
                ' corners.
                PrnLine(GX2, GY2 + 1.5 * BAI, GX2, GY2 + 7.5 * BAI, PRITPP, 2, 0)
                PrnLine(GX2 + 11 * BAI, GY2 + 1.5 * BAI, GX2 + 11 * BAI, GY2 + 7.5 * BAI, PRITPP, 2, 0)
                PrnLine(GX2 + 22 * BAI, GY2 - 3.5 * BAI, GX2 + 22 * BAI, GY2 + 4 * BAI, PRITPP, 2, 0)
                PrnLine(GX2 + 11 * BAI, GY2 - 3.5 * BAI, GX2 + 11 * BAI, GY2, PRITPP, 2, 0)
                PrnLine(GX2 - 2 * BAI, GY2 + 2.5 * BAI, GX2 + 11 * BAI, GY2 - 2 * BAI, PRITPP, 2, 0)
                PrnLine(GX2 - 2.5 * BAI, GY2 + 2.5 * BAI, GX2, GY2 + 1.7 * BAI, PRITPB, 0, 0)
                PrnLine(GX2 + 11 * BAI, GY2 - 2 * BAI, GX2 + 25 * BAI, GY2 - 2 * BAI, PRITPP, 2, 0)
                PrnLine(GX2 + 22 * BAI, GY2 - 2 * BAI, GX2 + 25 * BAI, GY2 - 2 * BAI, PRITPB, 0, 0)
            Case 2
                X1 = GX2            ''''''''''''''''''''''''''    奥行き　描画
                Y1 = GY2
                X2 = GX2 + 11 * BAI
                Y2 = GY2 - 3.5 * BAI
                XX = GX2 + 22 * BAI
                yy = Y2
                X3 = GX2 + 11 * BAI
                Y3 = Y1
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPB, 1, 0, 0)


                X1 = GX2            ''''''''''''''''''''   上面描画
                Y1 = GY2 + 1.5 * BAI
                X2 = GX2 + 11 * BAI
                Y2 = Y1
                XX = X2
                yy = Y2 + 6 * BAI
                X3 = X1
                Y3 = Y1 + 6 * BAI
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPB, 1, 0, 0)

                X1 = GX2 + 11 * BAI  ''''''''''''''''''''''''''    右面描画
                Y1 = GY2 + 1.5 * BAI
                X2 = GX2 + 22 * BAI
                Y2 = GY2 - 2 * BAI
                XX = X2
                yy = Y2 + 6 * BAI
                X3 = GX2 + 11 * BAI
                Y3 = GY2 + 7.5 * BAI
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPB, 1, 0, 0)

                X1 = GX2            ''''''''''''''''''''''''''    奥下面　描画
                Y1 = GY2
                X2 = GX2 + 11 * BAI
                Y2 = Y1
                XX = X2
                yy = Y2 + 1.5 * BAI
                X3 = X1
                Y3 = yy
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPB, 1, 0, 0)


                X1 = GX2 + 11 * BAI  ''''''''''''''''''''''''''    手前　下面　描画
                Y1 = GY2
                X2 = GX2 + 22 * BAI
                Y2 = GY2 - 3.5 * BAI
                XX = X2
                yy = Y2 + 1.5 * BAI
                X3 = X1
                Y3 = Y1 + 1.5 * BAI
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPB, 1, 0, 0)


                X1 = GX2          ''''''''''''''''''''   幅隅　上面描画
                Y1 = GY2 + 7.5 * BAI
                X2 = GX2 + 11 * BAI
                Y2 = GY2 + 4 * BAI
                XX = GX2 + 22 * BAI
                yy = Y2
                X3 = GX2 + 11 * BAI
                Y3 = Y1
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPP, 1, 2, 0)


                X1 = GX2 - 2 * BAI   ''''''''''''''''''''''''   細長上面
                Y1 = GY2 + 8 * BAI
                X2 = GX2 + 12 * BAI
                Y2 = Y1
                XX = X2
                yy = Y1 + 1 * BAI
                X3 = X1
                Y3 = yy
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPB, 1, 0, 0)

                X1 = GX2 + 12 * BAI  ''''''''    細長　形状
                Y1 = GY2 + 8 * BAI
                X2 = GX2 + 24 * BAI
                Y2 = GY2 + 4 * BAI
                XX = X2
                yy = Y2 + 1 * BAI
                X3 = X1
                Y3 = Y1 + 1 * BAI
                Poligon(X1, Y1, X2, Y2, XX, yy, X3, Y3, PRITPB, 1, 0, 0)

                ' This edge set matches kinds 1 and 3, but it connects to the narrower box and to
                ' the slab corners at GX2 - 2 and GX2 + 24.
                PrnLine(GX2, GY2 + 1.5 * BAI, GX2, GY2 + 7.5 * BAI, PRITPP, 2, 0)
                PrnLine(GX2 + 11 * BAI, GY2 + 1.5 * BAI, GX2 + 11 * BAI, GY2 + 7.5 * BAI, PRITPP, 2, 0)
                PrnLine(GX2 + 22 * BAI, GY2 - 3.5 * BAI, GX2 + 22 * BAI, GY2 + 4 * BAI, PRITPP, 2, 0)
                PrnLine(GX2 + 11 * BAI, GY2 - 3.5 * BAI, GX2 + 11 * BAI, GY2, PRITPP, 2, 0)
                PrnLine(GX2, GY2 + 1.5 * BAI, GX2 + 11 * BAI, GY2 - 2 * BAI, PRITPP, 2, 0)
                PrnLine(GX2 + 11 * BAI, GY2 - 2 * BAI, GX2 + 22 * BAI, GY2 - 2 * BAI, PRITPP, 2, 0)
                PrnLine(GX2 + 24 * BAI, GY2 + 4 * BAI, GX2 + 22 * BAI, GY2 + 4 * BAI, PRITPB, 0, 0)
                PrnLine(GX2 - 2 * BAI, GY2 + 8 * BAI, GX2, GY2 + 7.5 * BAI, PRITPB, 0, 0)
        End Select
        ' Water is drawn after the outlines and before the circles, at a point 5 * BAI right of
        ' and 1.5 * BAI below the reference corner.
        Water(Pict2, GX2 + 5 * BAI, GY2 + 1.5 * BAI, " ")

        ' These nested loops dot the faces with circles of radius 0.15 * BAI spaced 0.7 * BAI
        ' apart. Kinds 1 and 3 get four grids of 5 rows by 3 columns, which is 60 circles.
        Select Case IKA
            Case 1, 3


                For iy = 1 To 5
                    ' ty restarts at 0 on each row and counts in step with ix, so (ty - 1) gives
                    ' column offsets of 0, 0.7 and 1.4 times BAI.
                    ty = 0.0#
                    For ix = 1 To 3
                        ty = ty + 1
                        PrnCircle(GX2 + 22 * BAI + 1 * BAI + (ty - 1) * 0.7 * BAI, GY2 - 1 * BAI + 0.75 * BAI + (iy - 1) * 0.7 * BAI, 0.15 * BAI, 0.0#, 0.0#, PRITPP, 0, 0)
                    Next
                Next
                ''''''BUSSEKI I
                For iy = 1 To 5
                    ty = 0.0#
                    For ix = 1 To 3
                        ty = ty + 1
                        PrnCircle(GX2 + 12 * BAI + 0.75 * BAI + (ty - 1) * 0.7 * BAI, GY2 + 2.5 * BAI + 0.75 * BAI + (iy - 1) * 0.7 * BAI, 0.15 * BAI, 0.0#, 0.0#, PRITPP, 0, 0)
                    Next
                Next
                ''''''BUSSEKI III
                For iy = 1 To 5
                    ty = 0.0#
                    For ix = 1 To 3
                        ty = ty + 1
                        ' This grid subtracts the column offset, so it grows leftward from GX2 +
                        ' 11.1 * BAI instead of rightward.
                        PrnCircle(GX2 + 12 * BAI - 0.9 * BAI - (ty - 1) * 0.7 * BAI, GY2 + 2.5 * BAI + 0.75 * BAI + (iy - 1) * 0.7 * BAI, 0.15 * BAI, 0.0#, 0.0#, PRITPP, 0, 0)
                    Next
                Next
                ''''''BUSSEKI IV
                For iy = 1 To 5
                    ty = 0.0#
                    For ix = 1 To 3
                        ty = ty + 1
                        PrnCircle(GX2 - 3 * BAI + 0.9 * BAI + (ty - 1) * 0.7 * BAI, GY2 + 2.5 * BAI + 0.75 * BAI + (iy - 1) * 0.7 * BAI, 0.15 * BAI, 0.0#, 0.0#, PRITPP, 0, 0)
                    Next
                Next
                ''''''BUSSEKI II
            Case 2
                ' Kind 2 dots only the thin slab, with rows 0.3 * BAI apart. It uses two grids of
                ' 2 by 3 and two single rows of 2, which is 16 circles.
                For iy = 1 To 2
                    ty = 0.0#
                    For ix = 1 To 3
                        ty = ty + 1
                        PrnCircle(GX2 - 2 * BAI + 1 * BAI + (ty - 1) * 0.7 * BAI, GY2 + 8 * BAI + 0.3 * BAI + (iy - 1) * 0.3 * BAI, 0.15 * BAI, 0.0#, 0.0#, PRITPP, 0, 0)
                    Next
                Next

                ''''''BUSSEKI I
                For iy = 1 To 2
                    ty = 0.0#
                    For ix = 1 To 3
                        ty = ty + 1
                        PrnCircle(GX2 + 12 * BAI - 0.75 * BAI - (ty - 1) * 0.7 * BAI, GY2 + 8 * BAI + 0.3 * BAI + (iy - 1) * 0.3 * BAI, 0.15 * BAI, 0.0#, 0.0#, PRITPP, 0, 0)
                    Next
                Next

                ''''''BUSSEKI IV
                For iy = 2 To 2
                    ty = 0.0#
                    For ix = 1 To 2
                        ty = ty + 1
                        PrnCircle(GX2 + 12 * BAI + 0.9 * BAI + (ty - 1) * 0.7 * BAI, GY2 + 8 * BAI - 0.2 * BAI + (iy - 1) * 0.3 * BAI, 0.15 * BAI, 0.0#, 0.0#, PRITPP, 0, 0)
                    Next
                Next


                ''''''BUSSEKI III
                For iy = 2 To 2
                    ty = 0.0#
                    For ix = 1 To 2
                        ty = ty + 1
                        PrnCircle(GX2 + 24 * BAI - 0.9 * BAI - (ty - 1) * 0.7 * BAI, GY2 + 4 * BAI + 0.7 * BAI + (iy - 1) * 0.3 * BAI, 0.15 * BAI, 0.0#, 0.0#, PRITPP, 0, 0)
                    Next
                Next
                ''''''BUSSEKI II
        End Select

        ' ITangle is a shared setting changed before each SunposenP call. It is 1 for the vertical
        ' D dimension, 0 for W and 2 for L, and it is returned to 0 afterwards.
        ITangle = 1
        ' The D dimension runs vertically at GX2 - 5 * BAI. Kind 2 extends it from GY2 + 1.5 to
        ' GY2 + 9 to cover the slab.
        If IHONKAN = 1 Then
            If Uwids = 1 Then
                KH = "D=" & format2(D1, "#0.000") & "(m)"
                Select Case IKA
                    Case 1, 3
                        X1 = GX2 - 5 * BAI
                        Y1 = GY2 + 2.5 * BAI
                        X2 = GX2 - 5 * BAI
                        Y2 = GY2 + 8.5 * BAI
                    Case 2
                        X1 = GX2 - 5 * BAI
                        Y1 = GY2 + 1.5 * BAI
                        X2 = GX2 - 5 * BAI
                        Y2 = GY2 + 9 * BAI
                End Select
                FontD = 0
            Else
                ' Template mode always uses the kinds 1 and 3 span, because IKA is not consulted
                ' here.
                KH = "D(m)≦5"
                FontD = 9
                X1 = GX2 - 5 * BAI
                Y1 = GY2 + 2.5 * BAI
                X2 = GX2 - 5 * BAI
                Y2 = GY2 + 8.5 * BAI
            End If
            SunposenP(2, X1, Y1, X2, Y2, KH, 1, 1, Mojisize, FontD)
        ElseIf IHONKAN = 2 Then
            FontD = 0
            ' This mode labels D, W, L and the void ratio from the fixed slot (4, 1), not from I1D
            ' and UNo, so these labels stay the same for every UNo.
            KH = "D=" & format2(SINTATE(4, 1), "#0.000") & "(m)"
            Select Case IKA
                Case 1, 3
                    X1 = GX2 - 5 * BAI
                    Y1 = GY2 + 2.5 * BAI
                    X2 = GX2 - 5 * BAI
                    Y2 = GY2 + 8.5 * BAI
                Case 2
                    X1 = GX2 - 5 * BAI
                    Y1 = GY2 + 1.5 * BAI
                    X2 = GX2 - 5 * BAI
                    Y2 = GY2 + 9 * BAI
            End Select
            SunposenP(2, X1, Y1, X2, Y2, KH, 1, 1, Mojisize, FontD)
        End If

        ' The W dimension runs horizontally at GY2 + 10 * BAI beneath the front face.
        ITangle = 0
        If IHONKAN = 1 Then
            If Uwids = 1 Then
                KH = "W=" & format2([Type], "###0.000") & "(m)"
                FontD = 0
            Else
                KH = "5≦W(m)≦50"
                FontD = 9
            End If
            SunposenP(1, GX2 - 2.5 * BAI, GY2 + 10 * BAI, GX2 + 12 * BAI, GY2 + 10 * BAI, KH, 2, 1, Mojisize, FontD)
        ElseIf IHONKAN = 2 Then
            KH = "W=" & format2(SINTATY(4, 1), "#0.000") & "(m)"
            FontD = 0

            ' Position is chosen by UNo here, which equals IKA in this mode. Kind 2 starts at GX2
            ' - 2 to match the narrower box.
            Select Case UNo
                Case 1, 3
                    X1 = GX2 - 2.5 * BAI
                    Y1 = GY2 + 10 * BAI
                    X2 = GX2 + 12 * BAI
                    Y2 = GY2 + 10 * BAI
                Case 2
                    X1 = GX2 - 2 * BAI
                    Y1 = GY2 + 10 * BAI
                    X2 = GX2 + 12 * BAI
                    Y2 = GY2 + 10 * BAI
            End Select
            SunposenP(1, X1, Y1, X2, Y2, KH, 2, 1, Mojisize, FontD)
        End If
        ' The L dimension is drawn on a diagonal from the front-bottom corner to the right face.
        ' The short tick line at X2 marks its far end.
        If IHONKAN = 1 Then
            If Uwids = 1 Then
                KH = "L=" & format2(ko, "###0.000") & "(m)"
                FontD = 0
            Else
                KH = "5≦L(m)≦250"
                FontD = 9
            End If
            Select Case IKA
                Case 1, 3
                    X1 = GX2 + 12 * BAI
                    Y1 = GY2 + 10 * BAI
                    X2 = GX2 + 25 * BAI
                    Y2 = GY2 + 5.5 * BAI
                Case 2
                    X1 = GX2 + 12 * BAI
                    Y1 = GY2 + 10 * BAI
                    X2 = GX2 + 24 * BAI
                    Y2 = GY2 + 6 * BAI
            End Select
            ' The tick is drawn before SunposenP, centred on the end point and one BAI long.
            PrnLine(X2, Y2 - 0.5 * BAI, X2, Y2 + 0.5 * BAI, PRITPP, 0, 0)
            ITangle = 2
            SunposenP(1, X1, Y1, X2, Y2, KH, 2, 1, Mojisize, FontD)
            ITangle = 0
        ElseIf IHONKAN = 2 Then
            KH = "L=" & format2(SINYOKO(4, 1), "#0.000") & "(m)"
            FontD = 0
            Select Case UNo
                Case 1, 3
                    X1 = GX2 + 12 * BAI
                    Y1 = GY2 + 10 * BAI
                    X2 = GX2 + 25 * BAI
                    Y2 = GY2 + 5.5 * BAI
                Case 2
                    X1 = GX2 + 12 * BAI
                    Y1 = GY2 + 10 * BAI
                    X2 = GX2 + 24 * BAI
                    Y2 = GY2 + 6 * BAI
            End Select
            PrnLine(X2, Y2 - 0.5 * BAI, X2, Y2 + 0.5 * BAI, PRITPP, 0, 0)
            ITangle = 2
            SunposenP(1, X1, Y1, X2, Y2, KH, 2, 1, Mojisize, FontD)
            ITangle = 0
        End If

        If IHONKAN = 1 And Uwids = 1 Then
            ' The If operator evaluates only the chosen operand, so KUGEKIOLD is never indexed
            ' with a non-positive I1D.
            ttl = "空隙率" & format2(If(I1D > 0, KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, 1), 0), "##0.0") & "(%)"
            FontD = 0
        ElseIf IHONKAN = 1 And Uwids = 0 Then
            ttl = "空隙率(%)"
            FontD = 9
        ElseIf IHONKAN = 2 Then
            ttl = "空隙率" & format2(SINKUGEKI(4, 1), "#0.0") & "(%)"
            FontD = 0
        End If
        ' When IHONKAN is neither 1 nor 2, ttl keeps whatever text it last held, and that text is
        ' printed here.
        PrnText(GX2 + 15 * BAI, GY2 + 15 * BAI, 0, ttl, 0, Mojisize, FontD)


        ' The soil-permeability label, the kind label and the HL marker are printed only in the
        ' IHONKAN = 1 mode.
        If IHONKAN = 1 Then
            If Uwids = 1 Then
                ttl = "土壌の飽和透水係数ko(Qt/Kt)=" & format2(If(I1D > 0, KEIC2OLD(CurrentRow, ColumnIndex2, I1D, 1), 0), "#0.0###") & "(m/hr)"
                FontD = 0
            ElseIf Uwids = 0 Then
                ttl = "土壌の飽和透水係数ko(Qt/Kt)(m/hr)"
                FontD = 9
            End If

            PrnText(GX2 + 15 * BAI, GY2 + 17 * BAI, 0, ttl, 0, Mojisize, FontD)


            If Uwids = 1 Then
                ttl = g5
                FontD = 0
            Else
                ttl = "側面･底面浸透，底面浸透，側面浸透の別"
                FontD = 9
            End If
            ' This label is placed from GY1, not GY2. In automatic layout that puts it 7 * BAI
            ' above the reference corner.
            PrnText(GX2 + 2 * BAI, GY1 + 3 * BAI, 0, ttl, 0, Mojisize, FontD)

            ITangle = 0
            ' X1 and Y1 are grid offsets in BAI units for the HL marker. For kind 1 with BAI = 1
            ' and GX2 = 15, the marker line runs from x = 41 to 43 at GY2 - 2, and the text starts
            ' at x = 44, GY2 - 1.
            If Uwids = 1 Then
                ttl = "敷高HL=" & format2(If(I1D > 0, HLLOLD(CurrentRow, ColumnIndex2, I1D, 1), 0), "###0.000") & "(m)"
                FontD = 0
                Select Case IKA
                    Case 1, 3
                        X1 = 26
                        Y1 = -2
                    Case 2
                        X1 = 23
                        Y1 = -2
                End Select
            Else
                ttl = "敷高(HL)"
                FontD = 9
                X1 = 26
                Y1 = -2
            End If
            PrnText(GX2 + (X1 + 3) * BAI, GY2 + (Y1 + 1) * BAI, 0, ttl, 0, Mojisize, FontD)

            PrnLine(GX2 + X1 * BAI, GY2 + Y1 * BAI, GX2 + (X1 + 2) * BAI, GY2 + Y1 * BAI, PRITPP, 0, 0)
        End If

        ' tatu starts one OKUY step above zero, for example -4 with OKUY = 4, and d starts at 0.
        ' Both are handed to the helper routines along with the OX offset.
        d = 0
        tatu = 0 - OKUY
        If IHONKAN = 1 Then

            If Uwids = 1 Then
                ' When a level is selected, each kind has its own ordered helper sequence. When
                ' I1D is not positive, only the kind 1 style sequence runs, without SUBW4.
                If I1D > 0 Then

                    Select Case IKA
                        Case 1

                            ' X1 and Y1 still hold the HL marker offsets here. ix holds the value
                            ' left after the circle loops, which is 4 for kinds 1 and 3.
                            Call MIGISITA1_HoSintoBigBoxMasu(BAI, X1, Y1, ix)
                            Call MIGISITA2_HoSintoBigBoxMasu(BAI, X1, Y1, ix)

                            Call SITA_HoSintoBigBoxMasu(BAI, IHONKAN, X1, Y1, Uwids, ix, d, J)
                            ' ix is reset to 20 before the SUBW calls, whatever the earlier
                            ' helpers left in it.
                            ix = 20

                            Call SUBW1_HoSintoBigBoxMasu(tatu, OKUY, g1, BAI, OX, g, ko, g2, g22, Uwids, ix, d, J, Mojisize, IKA, [Type])
                            Call SUBW4_HoSintoBigBoxMasu(Hoso, I1D, [Type], tatu, OKUY, BAI, IHONKAN, JYPE, IKA, yoko, HL0, D1, AA, L, ko, Uwids, ix, d, J, Mojisize)
                        Case 2

                            Call SITA_HoSintoBigBoxMasu(BAI, IHONKAN, X1, Y1, Uwids, ix, d, J)
                            ix = 20
                            Call SUBW2_HoSintoBigBoxMasu(tatu, OKUY, g1, BAI, OX, g, ko, g2, g22, Uwids, d, J, Mojisize, IKA, [Type])

                            Call SUBW4_HoSintoBigBoxMasu(Hoso, I1D, [Type], tatu, OKUY, BAI, IHONKAN, JYPE, IKA, yoko, HL0, D1, AA, L, ko, Uwids, ix, d, J, Mojisize)

                        Case 3
                            Call MIGISITA1_HoSintoBigBoxMasu(BAI, X1, Y1, ix)
                            Call MIGISITA2_HoSintoBigBoxMasu(BAI, X1, Y1, ix)
                            ix = 20
                            Call SUBW3_HoSintoBigBoxMasu(IKA, tatu, OKUY, BAI, ix, d, Mojisize)

                            Call SUBW1_HoSintoBigBoxMasu(tatu, OKUY, g1, BAI, OX, g, ko, g2, g22, Uwids, ix, d, J, Mojisize, IKA, [Type])
                            Call SUBW2_HoSintoBigBoxMasu(tatu, OKUY, g1, BAI, OX, g, ko, g2, g22, Uwids, d, J, Mojisize, IKA, [Type])

                            Call SUBW4_HoSintoBigBoxMasu(Hoso, I1D, [Type], tatu, OKUY, BAI, IHONKAN, JYPE, IKA, yoko, HL0, D1, AA, L, ko, Uwids, ix, d, J, Mojisize)
                    End Select
                Else

                    Call MIGISITA1_HoSintoBigBoxMasu(BAI, X1, Y1, ix)
                    Call MIGISITA2_HoSintoBigBoxMasu(BAI, X1, Y1, ix)

                    Call SITA_HoSintoBigBoxMasu(BAI, IHONKAN, X1, Y1, Uwids, ix, d, J)
                    ix = 20

                    Call SUBW1_HoSintoBigBoxMasu(tatu, OKUY, g1, BAI, OX, g, ko, g2, g22, Uwids, ix, d, J, Mojisize, IKA, [Type])
                End If
            Else

                ' Template mode runs all four SUBW helpers in the order 1, 2, 3, 4 whatever the
                ' kind.
                Call MIGISITA1_HoSintoBigBoxMasu(BAI, X1, Y1, ix)
                Call MIGISITA2_HoSintoBigBoxMasu(BAI, X1, Y1, ix)

                Call SITA_HoSintoBigBoxMasu(BAI, IHONKAN, X1, Y1, Uwids, ix, d, J)
                ix = 20

                Call SUBW1_HoSintoBigBoxMasu(tatu, OKUY, g1, BAI, OX, g, ko, g2, g22, Uwids, ix, d, J, Mojisize, IKA, [Type])
                Call SUBW2_HoSintoBigBoxMasu(tatu, OKUY, g1, BAI, OX, g, ko, g2, g22, Uwids, d, J, Mojisize, IKA, [Type])

                Call SUBW3_HoSintoBigBoxMasu(IKA, tatu, OKUY, BAI, ix, d, Mojisize)
                Call SUBW4_HoSintoBigBoxMasu(Hoso, I1D, [Type], tatu, OKUY, BAI, IHONKAN, JYPE, IKA, yoko, HL0, D1, AA, L, ko, Uwids, ix, d, J, Mojisize)
            End If
        ElseIf IHONKAN = 2 Then
            ' In this mode X1 and Y1 still hold the L dimension end point when the corner helpers
            ' are called.
            Select Case UNo
                Case 1

                    Call MIGISITA1_HoSintoBigBoxMasu(BAI, X1, Y1, ix)
                    Call MIGISITA2_HoSintoBigBoxMasu(BAI, X1, Y1, ix)

                    Call SITA_HoSintoBigBoxMasu(BAI, IHONKAN, X1, Y1, Uwids, ix, d, J)
                Case 2

                    Call SITA_HoSintoBigBoxMasu(BAI, IHONKAN, X1, Y1, Uwids, ix, d, J)
                Case 3

                    Call MIGISITA1_HoSintoBigBoxMasu(BAI, X1, Y1, ix)
                    Call MIGISITA2_HoSintoBigBoxMasu(BAI, X1, Y1, ix)
            End Select
            ' The caption combines the kind label g5 and is printed at GY2 + 20 * BAI + tatu
            ' before tatu advances by one OKUY step.
            ttl = "大型貯留浸透施設(" & g5 & "の場合)"
            PrnTani(GX2 - 5 * BAI, GY2 + 20 * BAI + tatu, 0, ttl, 0, Mojisize, 0)
            tatu = tatu + OKUY

            ' Each kind resets ix to 20 and then runs its SUBW sequence. Kind 3 runs SUBW3 first
            ' and then SUBW1, SUBW2 and SUBW4.
            Select Case UNo
                Case 1
                    ix = 20
                    Call SUBW1_HoSintoBigBoxMasu(tatu, OKUY, g1, BAI, OX, g, ko, g2, g22, Uwids, ix, d, J, Mojisize, IKA, [Type])
                    Call SUBW4_HoSintoBigBoxMasu(Hoso, I1D, [Type], tatu, OKUY, BAI, IHONKAN, JYPE, IKA, yoko, HL0, D1, AA, L, ko, Uwids, ix, d, J, Mojisize)
                Case 2
                    ix = 20
                    Call SUBW2_HoSintoBigBoxMasu(tatu, OKUY, g1, BAI, OX, g, ko, g2, g22, Uwids, d, J, Mojisize, IKA, [Type])
                    Call SUBW4_HoSintoBigBoxMasu(Hoso, I1D, [Type], tatu, OKUY, BAI, IHONKAN, JYPE, IKA, yoko, HL0, D1, AA, L, ko, Uwids, ix, d, J, Mojisize)
                Case 3
                    ix = 20
                    Call SUBW3_HoSintoBigBoxMasu(IKA, tatu, OKUY, BAI, ix, d, Mojisize)
                    Call SUBW1_HoSintoBigBoxMasu(tatu, OKUY, g1, BAI, OX, g, ko, g2, g22, Uwids, ix, d, J, Mojisize, IKA, [Type])
                    Call SUBW2_HoSintoBigBoxMasu(tatu, OKUY, g1, BAI, OX, g, ko, g2, g22, Uwids, d, J, Mojisize, IKA, [Type])
                    Call SUBW4_HoSintoBigBoxMasu(Hoso, I1D, [Type], tatu, OKUY, BAI, IHONKAN, JYPE, IKA, yoko, HL0, D1, AA, L, ko, Uwids, ix, d, J, Mojisize)
            End Select
        End If

    End Sub
End Module
End Namespace
