' Two routines draw an explanatory diagram for one stage (I1D) of a drainage structure: a profile
' outline, dimension marks, labels and flow-formula text, all placed at offsets from (GX1, GY1)
' scaled by BAI. Each draws only when IHONKAN = 1. When GX1 = 0 they draw a blank template: the
' origin and text size come from BAI, and the labels show symbols. Otherwise they use the caller's
' origin and fill the labels with values from the *OLD arrays at CurrentRow, ColumnIndex2, I1D.
' They share module-level ttl, ITangle and the formula-label fields, and leave ITangle at 0 when
' done.
Namespace Drainage
Partial Module ReportPrinter

    Public Sub HoOrifisFujishi(Pict2 As Control, IHONKAN As Integer, BAI As Single, GX1 As Single, GY1 As Single, Mojisize As Single, I1D As Integer)

        Dim i As Long
        Dim WaterKEIC1 As String
        Dim WaterKEIC2 As String
        Dim FF As Integer

        ' Any other IHONKAN value draws nothing at all.
        If IHONKAN = 1 Then
            ' GX1 = 0 selects template mode. FF records the mode, so later labels show symbols (FF
            ' = 0) or stored values (FF = 1).
            If GX1 = 0 Then
                ' GX1, GY1 and Mojisize are passed by value, so these overrides stay local. For
                ' example, BAI = 1.5 falls into the "<= 2" case and gives an origin of (7.5, 7.5)
                ' with text size 3.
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

                i = 9
                ttl = "静岡県富士市指導による雨降後のオリフィス高変更のときの入力項目"
                PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, i)
                FF = 0
            Else

                i = 0
                ttl = "No1-" & I1D & "段目 " & "静岡県富士市指導(雨降後のオリフィス高変更)"
                PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, i)
                FF = 1
            End If


            ' Seven joined segments trace one outline from (5,6) to (34,6) in BAI units, and each
            ' segment starts where the previous one ends. HoSintoIttei repeats the same outline.
            PrnLine((GX1 + 5 * BAI), (GY1 + 6 * BAI), (GX1 + 8 * BAI), (GY1 + 6 * BAI), PRITPB, 0, 0)
            PrnLine((GX1 + 8 * BAI), (GY1 + 6 * BAI), (GX1 + 13 * BAI), (GY1 + 16 * BAI), PRITPB, 0, 0)
            PrnLine((GX1 + 13 * BAI), (GY1 + 16 * BAI), (GX1 + 23 * BAI), (GY1 + 16 * BAI), PRITPB, 0, 0)
            PrnLine((GX1 + 23 * BAI), (GY1 + 16 * BAI), (GX1 + 24.5 * BAI), (GY1 + 13 * BAI), PRITPB, 0, 0)
            PrnLine((GX1 + 24.5 * BAI), (GY1 + 13 * BAI), (GX1 + 27.5 * BAI), (GY1 + 13 * BAI), PRITPB, 0, 0)
            PrnLine((GX1 + 27.5 * BAI), (GY1 + 13 * BAI), (GX1 + 31 * BAI), (GY1 + 6 * BAI), PRITPB, 0, 0)
            PrnLine((GX1 + 31 * BAI), (GY1 + 6 * BAI), (GX1 + 34 * BAI), (GY1 + 6 * BAI), PRITPB, 0, 0)

            ' Boxes and strokes drawn with PRITPP around x = 26.5 to 33.5, beside the outline's
            ' rise at (27.5,13) to (31,6).
            PrnBox((GX1 + 26.5 * BAI), (GY1 + 10.5 * BAI), (GX1 + 27.5 * BAI), (GY1 + 14 * BAI), PRITPP, 0, 0)
            PrnLine((GX1 + 27.5 * BAI), (GY1 + 13 * BAI), (GX1 + 30 * BAI), (GY1 + 15 * BAI), PRITPP, 0, 0)
            PrnLine((GX1 + 27.7 * BAI), (GY1 + 12.5 * BAI), (GX1 + 30.5 * BAI), (GY1 + 14.8 * BAI), PRITPP, 0, 0)
            PrnBox((GX1 + 30.5 * BAI), (GY1 + 10.5 * BAI), (GX1 + 33.5 * BAI), (GY1 + 14 * BAI), PRITPP, 0, 0)
            PrnBox((GX1 + 31 * BAI), (GY1 + 11 * BAI), (GX1 + 33 * BAI), (GY1 + 13 * BAI), PRITPP, 0, 0)

            PrnLine((GX1 + 37 * BAI), (GY1 + 13 * BAI), (GX1 + 39 * BAI), (GY1 + 13 * BAI), PRITPP, 0, 0)

            If FF = 1 Then
                ' In value mode each label appends the stored number in the given pattern, e.g.
                ' 12.3456 shown to three decimals.
                ttl = "敷高HL=" & format2(HLLOLD(CurrentRow, ColumnIndex2, I1D, 1), "###0.000") & "(m)"
            Else
                ttl = "敷高(HL)"
            End If
            PrnText((GX1 + 40 * BAI), (GY1 + 14 * BAI), 0, ttl, 0, Mojisize, i)

            If FF = 1 Then
                ttl = "BL=" & format2(LBOLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000") & "(m)"
            Else
                ttl = "呑口断面幅(BL)"
            End If
            PrnText((GX1 + 40 * BAI), (GY1 + 7.5 * BAI), 0, ttl, 0, Mojisize, i)
            WaterKEIC1 = " BL"
            SunposenP(1, (GX1 + 31 * BAI), (GY1 + 16 * BAI), (GX1 + 33 * BAI), (GY1 + 16 * BAI), WaterKEIC1, 2, 1, Mojisize, i)


            If FF = 1 Then
                ttl = "DL=" & format2(DLOLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000") & "(m)"
            Else
                ttl = "雨降中の呑口高さ(DL)"
            End If
            PrnText((GX1 + 40 * BAI), (GY1 + 9.5 * BAI), 0, ttl, 0, Mojisize, i)

            If FF = 1 Then
                ttl = "雨降後呑口高さDL2=" & format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000") & "(m)"
            Else
                ttl = "雨降後の呑口高さ(DL2)"
            End If
            PrnText((GX1 + 40 * BAI), (GY1 + 11.5 * BAI), 0, ttl, 0, Mojisize, i)

            ' ITangle is raised only for this vertical dimension and restored right after, so
            ' later drawing calls see it at 0.
            ITangle = 1
            WaterKEIC1 = "   DL"
            SunposenP(2, (GX1 + 35 * BAI), (GY1 + 11 * BAI), (GX1 + 35 * BAI), (GY1 + 13 * BAI), WaterKEIC1, 2, 1, Mojisize, i)
            ITangle = 0


            PrnLine((GX1 + 9.5 * BAI), (GY1 + 9 * BAI), (GX1 + 29.5 * BAI), (GY1 + 9 * BAI), PRITPP, 0, 0)
            Water(Pict2, (GX1 + 15 * BAI), (GY1 + 9 * BAI), " ")

            ' The value-mode text spells out three regimes. For example, with HL = 10 and DL =
            ' 0.5, the orifice formula applies for H ≥ 10.9, the weir formula for H ≤ 10.6, and a
            ' straight-line blend in between.
            If FF = 1 Then
                WaterKEIC1 = format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000")
                WaterKEIC2 = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000")
                _formulaLabel = "放流量Q (HL+1.8･DL≦H) Q=" & WaterKEIC1 & "･DL･BL"
                _valueLabel = "2g(H-HL-0.5･DL)"
                _formulaTail = ""
                With Pict2
                    RutoQ(Pict2, (GX1 - 0 * BAI), (GY1 + 21 * BAI), _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)

                    ttl = "　　　  (H≦HL+1.2･DL) Q=" & WaterKEIC2 & "･BL(H-HL)^^3/2 "
                    PrnTani(GX1 - 0 * BAI, GY1 + 25 * BAI, 0, ttl, 0, Mojisize, 0)

                    ttl = "　　　  (HL+1.2･DL<H<HL+1.8･DL) 直線近似"
                    PrnTani(GX1 - 0 * BAI, GY1 + 28 * BAI, 0, ttl, 0, Mojisize, 0)
                End With
            Else
                ' Template mode instead names the two coefficients and prints the orifice and weir
                ' formulas with their typical values.
                ttl = "オリフィスの流量係数(C1)"
                PrnText((GX1 - 0 * BAI), (GY1 + 21 * BAI), 0, ttl, 0, Mojisize, i)
                _formulaLabel = "Q=C1･DL･BL"
                _valueLabel = "2g(H-HL-0.5･DL)"
                _formulaTail = ""

                RutoQ(Pict2, (GX1 + 25 * BAI), (GY1 + 21 * BAI), _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
                ' The note's x position is pushed right by the measured length of the C1 label
                ' still held in ttl. It must be computed before ttl is reassigned on the next
                ' line.
                XXX1 = GX1 + 25 * BAI + LenMbcs(ttl)
                ' Space needs a whole count, so 7*BAI is converted to an integer; BAI = 1.5 gives
                ' 10.5, which rounds to even and yields 10 spaces.
                ttl = Space(7 * BAI) & "(一般にC1=0.6)"
                PrnText(XXX1, (GY1 + 25 * BAI), 0, ttl, 0, Mojisize, 0)

                ttl = "堰の流量係数(C2)"
                PrnText(GX1 - 0 * BAI, GY1 + 25 * BAI, 0, ttl, 0, Mojisize, i)
                ttl = "Q=C2･BL(H-HL)^^3/2  (一般にC2=1.8)"
                PrnTani((GX1 + 25 * BAI), (GY1 + 25 * BAI), 0, ttl, 0, Mojisize, 0)

            End If

            ' The final vertical mark spans the water line at y = 9 down to the outline bottom at
            ' y = 16.
            ITangle = 1
            WaterKEIC1 = "  水位"
            SunposenP(2, GX1 + 7 * BAI, (GY1 + 9 * BAI), (GX1 + 7 * BAI), (GY1 + 16 * BAI), WaterKEIC1, 1, 1, Mojisize, 0)
            ITangle = 0
        End If

    End Sub


    ''' <summary>
    ''' Draws the same outline for a constant-infiltration model, with labels for the facility
    ''' floor, the base infiltration rate and how that rate varies with head.
    ''' </summary>
    Public Sub HoSintoIttei(Pict2 As Control, IHONKAN As Integer, BAI As Single, GX1 As Single, GY1 As Single, Mojisize As Single, I1D As Integer)


        Dim IZERO As Double
        Dim WaterKEIC1 As String
        Dim i As Long
        Dim FF As Integer

        If IHONKAN = 1 Then
            ' Same template-versus-value selection and BAI-based origin and text size as in
            ' HoOrifisFujishi.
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

                i = 9
                ttl = "浸透施設 浸透-一定量差引モデルの入力項目"
                PrnText((GX1 - 0 * BAI), (GY1 - 0 * BAI), 0, ttl, 0, Mojisize, i)
                FF = 0
            Else
                i = 0
                ttl = "No1-" & I1D & "段目 " & "一定量浸透差引モデル"
                PrnText((GX1 - 0 * BAI), (GY1 - 0 * BAI), 0, ttl, 0, Mojisize, i)
                FF = 1
            End If


            PrnLine((GX1 + 5 * BAI), (GY1 + 6 * BAI), (GX1 + 8 * BAI), (GY1 + 6 * BAI), PRITPB, 0, 0)
            PrnLine((GX1 + 8 * BAI), (GY1 + 6 * BAI), (GX1 + 13 * BAI), (GY1 + 16 * BAI), PRITPB, 0, 0)
            PrnLine((GX1 + 13 * BAI), (GY1 + 16 * BAI), (GX1 + 23 * BAI), (GY1 + 16 * BAI), PRITPB, 0, 0)
            PrnLine((GX1 + 23 * BAI), (GY1 + 16 * BAI), (GX1 + 24.5 * BAI), (GY1 + 13 * BAI), PRITPB, 0, 0)
            PrnLine((GX1 + 24.5 * BAI), (GY1 + 13 * BAI), (GX1 + 27.5 * BAI), (GY1 + 13 * BAI), PRITPB, 0, 0)
            PrnLine((GX1 + 27.5 * BAI), (GY1 + 13 * BAI), (GX1 + 31 * BAI), (GY1 + 6 * BAI), PRITPB, 0, 0)
            PrnLine((GX1 + 31 * BAI), (GY1 + 6 * BAI), (GX1 + 34 * BAI), (GY1 + 6 * BAI), PRITPB, 0, 0)

            ' Called between the outline and the labels. It takes the origin with GY1 last and
            ' uses ColumnIndex rather than ColumnIndex2.
            Call SITA_HoSintoIke(BAI, GX1, ColumnIndex, GY1)

            PrnLine((GX1 + 29 * BAI), (GY1 + 13 * BAI), (GX1 + 31 * BAI), (GY1 + 13 * BAI), PRITPP, 0, 0)

            If FF = 1 Then
                ttl = "敷高HL=" & format2(HLLOLD(CurrentRow, ColumnIndex2, I1D, 1), "###0.000") & "(m)"
            Else
                ttl = "浸透施設敷高(HL)"
            End If
            PrnText((GX1 + 32 * BAI), (GY1 + 14 * BAI), 0, ttl, 0, Mojisize, i)

            If FF = 1 Then
                ' The infiltration rate is shown with six decimals, because small m3/s values
                ' would round to zero at three.
                ttl = "浸透量Qo=" & format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.000000") & "(m3/s)"
            Else
                ttl = "浸透量Qo(m3/s)"
            End If
            PrnTani((GX1 + 20 * BAI), (GY1 + 19 * BAI), 0, ttl, 0, Mojisize, i)

            ' Stage 0 never reads the coefficient array and always takes the constant-rate branch.
            ' Other stages read the head coefficient even in template mode.
            If I1D = 0 Then
                IZERO = 0
            Else
                IZERO = KEIC2OLD(CurrentRow, ColumnIndex2, I1D, 1)
            End If

            ' A zero coefficient means the rate stays at Qo. A nonzero one, say 0.00012, is
            ' printed as "Qo＋…×水頭(H)" after Format gives "0.00012" and tripZero processes that
            ' text.
            If IZERO = 0 Then
                ttl = "水頭(H)により浸透量が変化しない"
                PrnText((GX1 + 8 * BAI), (GY1 + 27 * BAI), 0, ttl, 0, Mojisize, 0)
            Else
                WaterKEIC1 = tripZero(Format(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, 1), "###0.00000"))
                ttl = "Qo＋" & WaterKEIC1 & "×水頭(H) により浸透量が変化"
                PrnText((GX1 + 8 * BAI), (GY1 + 27 * BAI), 0, ttl, 0, Mojisize, 0)
            End If

            ' Water line at y = 9, matching the top of the water-level mark drawn below.
            PrnLine((GX1 + 9.5 * BAI), (GY1 + 9 * BAI), (GX1 + 29.5 * BAI), (GY1 + 9 * BAI), PRITPP, 0, 0)
            Water(Pict2, (GX1 + 15 * BAI), (GY1 + 9 * BAI), " ")


            ' As in HoOrifisFujishi, ITangle is set only for this vertical mark and is cleared
            ' again before the routine returns.
            ITangle = 1
            WaterKEIC1 = "  水位"
            SunposenP(2, GX1 + 7 * BAI, (GY1 + 9 * BAI), (GX1 + 7 * BAI), (GY1 + 16 * BAI), WaterKEIC1, 1, 1, Mojisize, 0)
            ITangle = 0

        End If
    End Sub


End Module
End Namespace
