' Draws one channel cross-section onto the printed report and hands back where the next drawing
' should start. For IKCASE 1 or 2 the dimensions come from the per-row, per-column section arrays,
' and for IKCASE 3 from the FUTO arrays. DV then picks one of three shapes: a rectangular outline,
' a two-tier trapezoid with berms, or a polyline through stored coordinate points. The drawing
' scale PP1 is Static. It is computed only when IBRVD is 0 and reused unchanged when IBRVD is 1,
' so a scaling call has to come first. GX1 and GY1 are read as the top-left origin and written
' back as the next position.
Namespace Drainage
Partial Module ReportPrinter
#Region "角度土の形状を表す"
    Public Sub Kadodanmen(Pict1 As Control, IKCASE As Integer, IYOSU As Single, ByRef GX1 As Single, ByRef GY1 As Single, ICOSU As Integer, IBRVD As Integer)

        Dim XX, YY As Single
        Dim BX, DX, CB, CDL As Single
        Dim HS, HS0, DL, DL0, DR, DR0, HL, HL0, HR, HR0 As Single
        Dim BL, BL0, BR, BR0, HUL, HUL0, HUR, HUR0 As Single
        Dim SL, SL0, SLR, SLR0 As Single
        Dim SLOPV, SODV As Single
        Dim X0 As Single
        Dim Y0 As Single
        Dim X1 As Single
        Dim Y1 As Single
        Dim X2 As Single
        Dim Y2 As Single
        Dim X3 As Single
        Dim Y3 As Single
        Dim X4 As Single
        Dim Y4 As Single
        Dim X5 As Single
        Dim Y5 As Single
        Dim X6 As Single
        Dim Y6 As Single
        Dim X7 As Single
        Dim Y7 As Single
        Dim X8 As Single
        Dim Y8 As Single
        Dim X9 As Single
        Dim Y9 As Single

        Dim SE As Single
        Dim PKI1 As Single
        Dim DV As Integer
        ' Kept between calls. A call with IBRVD 1, or one whose scaled width is not positive,
        ' keeps the last computed scale, and it is 0 before any scale has been computed.
        Static PP1 As Single
        Dim IKUTSU1 As Integer
        Dim IC1, IC2 As Integer
        Dim ISU As Single
        Dim UEKIG As Single
        Dim SOKU As Single
        Dim YBB As Single
        Dim YY1 As Single
        Dim IKH As Single
        Dim B1, DH As Single
        Dim PNT As Single
        Dim IWY As Single

        ' Each value ending in 0 is read at a second index (SE, or FUTOM for IKCASE 3) beside the
        ' IYOSU one; those second values feed only the combined width SOKU used for scaling.
        Select Case IKCASE
            Case 1, 2
                If IKCASE = 1 Then
                    ' IKCASE 1 reads the second set from entry 1, while IKCASE 2 takes that index
                    ' from MMOTO.
                    SE = 1
                Else
                    SE = MMOTO(CurrentRow, ColumnIndex2, 1)
                End If

                DV = ITANFUKURV(CurrentRow, ColumnIndex2, 1, IYOSU)   '断面形状区分
                HS = BasinRainValues(CurrentRow, ColumnIndex2, 1, IYOSU)          '底幅
                HS0 = BasinRainValues(CurrentRow, ColumnIndex2, 1, SE)          '溝底幅
                '左側水路用
                DL = DepthLeftValues(CurrentRow, ColumnIndex2, 1, IYOSU)
                DL0 = DepthLeftValues(CurrentRow, ColumnIndex2, 1, SE)
                '右側水路用
                DR = DepthRightValues(CurrentRow, ColumnIndex2, 1, IYOSU)
                DR0 = DepthRightValues(CurrentRow, ColumnIndex2, 1, SE)

                '左側の水路
                HL = HeadLeftRainValues(CurrentRow, ColumnIndex2, 1, IYOSU)          '左側高さ
                HL0 = HeadLeftRainValues(CurrentRow, ColumnIndex2, 1, SE)          '溝左側高さ

                '右側の水路

                HR = HeadRightRainValues(CurrentRow, ColumnIndex2, 1, IYOSU)          '溝右側高さ
                HR0 = HeadRightRainValues(CurrentRow, ColumnIndex2, 1, SE)          '溝右側高さ

                BL = BankLeftValues(CurrentRow, ColumnIndex2, 1, IYOSU)          '溝左側幅
                BL0 = BankLeftValues(CurrentRow, ColumnIndex2, 1, SE)          '溝左側幅

                BR = BankRightValues(CurrentRow, ColumnIndex2, 1, IYOSU)          '溝右側幅
                BR0 = BankRightValues(CurrentRow, ColumnIndex2, 1, SE)          '溝右側幅

                SL = UpLeftValues(CurrentRow, ColumnIndex2, 1, IYOSU)           '勾配
                SL0 = UpLeftValues(CurrentRow, ColumnIndex2, 1, SE)          '勾配

                SLR = URRV(CurrentRow, ColumnIndex2, 1, IYOSU)           '勾配
                SLR0 = URRV(CurrentRow, ColumnIndex2, 1, SE)          '勾配

                SLOPV = SLOP(CurrentRow, ColumnIndex2, 1, IYOSU)           '勾配
                SODV = SodValues(CurrentRow, ColumnIndex2, 1, IYOSU)
                HUL = HeadUpLeftValues(CurrentRow, ColumnIndex2, 1, IYOSU)
                HUL0 = HeadUpLeftValues(CurrentRow, ColumnIndex2, 1, SE)
                HUR = HURRV(CurrentRow, ColumnIndex2, 1, IYOSU)
                HUR0 = HURRV(CurrentRow, ColumnIndex2, 1, SE)

            ' FUTOSL supplies both DL and DR, so this source always draws equal lower side slopes;
            ' SLOPV is 0 here and no bed slope line is printed for IKCASE 3.
            Case 3
                '符頭用
                DV = FUTOTANFUKU
                HS = FUTOB(IYOSU)
                HS0 = FUTOB(FUTOM)
                DL = FUTOSL(IYOSU)
                DL0 = FUTOSL(FUTOM)
                DR = FUTOSL(IYOSU)
                DR0 = FUTOSL(FUTOM)
                HL = FUTOHF(IYOSU)
                HL0 = FUTOHF(FUTOM)
                HR = FUTOHR(IYOSU)
                HR0 = FUTOHR(FUTOM)
                BL = FUTOBL(IYOSU)
                BL0 = FUTOBL(FUTOM)
                BR = FUTOBR(IYOSU)
                BR0 = FUTOBR(FUTOM)
                SL = FUTOSSL(IYOSU)
                SL0 = FUTOSSL(FUTOM)
                SLR = FUTOSSR(IYOSU)
                SLR0 = FUTOSSR(FUTOM)
                SLOPV = 0
                SODV = FUTOSOD(IYOSU)
                HUL = FUTOHUL(IYOSU)
                HUL0 = FUTOHUL(FUTOM)
                HUR = FUTOHUR(IYOSU)
                HUR0 = FUTOHUR(FUTOM)
        End Select      '符頭捨石の水路横断形状

        Select Case DV
            Case 1               '矩形断面

                ' X7 to X2 run left to right: a 5-unit stub, the left wall's horizontal run HL*DL,
                ' the bottom width HS, the right run HR*DR, and another 5-unit stub.
                X7 = GX1
                X6 = X7 + 5
                If ICOSU > 1 Then
                    If IyoshiTY = 1 Then
                        ISU = 70
                    Else
                        ISU = 90
                    End If
                Else
                    If IyoshiTY = 1 Then
                        ISU = 35
                    Else
                        ISU = 45
                    End If
                End If

                ' Whatever ICOSU chose above, ISU ends as 80 when IyoshiTY is 1 and 100 otherwise,
                ' and that is the target drawn width fed to the scale.
                If IyoshiTY = 1 Then
                    ISU = 80
                Else
                    ISU = 100
                End If

                '縮小率の計算
                If IBRVD = 0 Then
                    ' Example: HS=2, HL=HR=1, DL=DR=0.5 gives UEKIG=3; with SOKU 0 and ISU 80, PP1
                    ' = 80/3 ≈ 26.7.
                    UEKIG = (HS + (HL * DL) + (HR * DR)) '上幅
                    Select Case IKCASE
                        Case 1, 2
                            ' The second section's top width is added only in side weir mode for
                            ' QphTable codes 11 and 12, so the one scale makes both widths
                            ' together span ISU.
                            If SideWeirCalcMode = 1 And (QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12) Then
                                SOKU = (HS0 + (HL0 * DL0) + (HR0 * DR0))
                            Else
                                SOKU = 0
                            End If
                        Case 3
                            SOKU = (HS0 + (HL0 * DL0) + (HR0 * DR0)) '底幅
                    End Select
                    YBB = UEKIG + SOKU
                    ' With a zero or negative total, PP1 keeps its previous value rather than
                    ' dividing by it.
                    If YBB > 0 Then
                        PP1 = ISU / YBB            '縮小率
                    End If
                End If

                '描画する
                If IBRVD = 1 Then
                    ' Both branches compute the same coordinates; IBRVD only decides whether PP1
                    ' was refreshed above.
                    X5 = X6 + (HL * DL * PP1)
                    X4 = X5 + (HS * PP1)
                    X3 = X4 + (HR * DR * PP1)
                    X2 = X3 + 5
                    X0 = X2
                Else
                    X5 = X6 + (HL * DL * PP1)
                    X4 = X5 + (HS * PP1)
                    X3 = X4 + (HR * DR * PP1)
                    X2 = X3 + 5
                    X0 = X2
                End If

                '縦座標

                If HL > HR Then
                    IKH = 5
                Else
                    IKH = ((HR - HL) * PP1) + 5
                End If
                ' Y grows downward and the taller wall's top is placed 5 units below GY1. E.g.
                ' HL=1, HR=1.5, PP1=20 gives IKH=15, so the left top is at GY1+15, the bed at
                ' GY1+35 and the right top at GY1+35-30 = GY1+5.
                Y7 = GY1 + IKH
                Y6 = Y7

                Y5 = Y7 + (HL * PP1)
                Y4 = Y5
                Y3 = Y4 - (HR * PP1)
                Y2 = Y3
                Y0 = Y2

            Case 2       '左右台形断面
                ' Same left-to-right layout as the rectangle, with an upper slope and a berm on
                ' each side: X9 stub, X8 to X7 upper-left run HUL*SL, X7 to X6 berm BL, then the
                ' lower channel, berm BR, upper-right run HUR*SLR to X1, and a stub to X0.
                X9 = GX1
                X8 = X9 + 5
                If ICOSU > 1 Then
                    If IyoshiTY = 1 Then
                        ISU = 70
                    Else
                        ISU = 90
                    End If
                Else
                    If IyoshiTY = 1 Then
                        ISU = 35
                    Else
                        ISU = 45
                    End If
                End If
                If IyoshiTY = 1 Then
                    ISU = 80
                Else
                    ISU = 100
                End If
                '縮小率の計算
                If IBRVD = 0 Then
                    ' The scaled width is the full top width across both tiers and both berms.
                    UEKIG = (HUL * SL) + BL + (HL * DL) + (HS) + (HR * DR) + BR + (HUR * SLR)
                    Select Case IKCASE
                        Case 1, 2
                            If SideWeirCalcMode = 1 And (QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12) Then
                                SOKU = (HUL0 * SL0) + (BL0) + (HL0 * DL0) + (HS0) + (HR0 * DR0) + (BR0) + (HUR0 * SLR0)
                            Else
                                SOKU = 0
                            End If
                        Case 3
                            SOKU = (HUL0 * SL0) + (BL0) + (HL0 * DL0) + (HS0) + (HR0 * DR0) + (BR0) + (HUR0 * SLR0)
                    End Select
                    YBB = UEKIG + SOKU
                    If YBB > 0 Then
                        PP1 = ISU / YBB            '縮小率
                    End If
                End If

                '描画する
                If IBRVD = 1 Then
                    X7 = X8 + (HUL * SL * PP1)
                    X6 = X7 + (BL * PP1)
                    X5 = X6 + (HL * DL * PP1)
                    X4 = X5 + (HS * PP1)
                    X3 = X4 + (HR * DR * PP1)
                    X2 = X3 + (BR * PP1)
                    X1 = X2 + (HUR * SLR * PP1)
                    X0 = X1 + 5
                Else
                    X7 = X8 + (HUL * SL * PP1)
                    X6 = X7 + (BL * PP1)
                    X5 = X6 + (HL * DL * PP1)
                    X4 = X5 + (HS * PP1)
                    X3 = X4 + (HR * DR * PP1)
                    X2 = X3 + (BR * PP1)
                    X1 = X2 + (HUR * SLR * PP1)
                    X0 = X1 + 5

                End If

                '縦座標
                If HL + HUL > HR + HUR Then
                    IKH = 5
                Else
                    IKH = ((HR + HUR - HL - HUL) * PP1) + 5
                End If
                ' Same placement rule as the rectangle, but comparing total heights HL+HUL and
                ' HR+HUR, so the higher bank top lands 5 units below GY1.
                Y9 = GY1 + IKH
                Y8 = Y9
                ' Y7/Y6 is the left berm level, Y5/Y4 the bed, Y3/Y2 the right berm and Y1/Y0 the
                ' right bank top.
                Y7 = Y9 + (HUL * PP1)
                Y6 = Y7
                Y5 = Y7 + (HL * PP1)
                Y4 = Y5
                Y3 = Y4 - (HR * PP1)
                Y2 = Y3
                Y1 = Y3 - (HUR * PP1)
                Y0 = Y1

            Case 3      '２２断面
                ' BX and DX start from point 1 and the maxima from 0. After this pass BX and DX
                ' hold the smallest X and the lowest level, and UEKIG and YY1 become width and
                ' height.
                UEKIG = 0
                YY1 = 0
                BX = XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, 1)
                DX = YZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, 1)
                IKUTSU1 = IDANRV(CurrentRow, ColumnIndex2, 1, IYOSU)
                ' ColumnIndex is not declared in this method, so these loops leave it changed for
                ' whatever reads it after the call.
                For ColumnIndex = 1 To IKUTSU1
                    If XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, ColumnIndex) > UEKIG Then
                        UEKIG = XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, ColumnIndex)
                    End If
                    If YZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, ColumnIndex) > YY1 Then
                        YY1 = YZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, ColumnIndex)
                    End If
                    If XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, ColumnIndex) < BX Then
                        BX = XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, ColumnIndex)
                    End If
                    If YZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, ColumnIndex) < DX Then
                        DX = YZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, ColumnIndex)
                    End If
                Next
                UEKIG = UEKIG - BX
                YY1 = YY1 - DX

                CB = 0
                CDL = 0
                IC2 = IDANRV(CurrentRow, ColumnIndex2, 1, IYOSU)
                For ColumnIndex = 1 To IC2
                    If YZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, ColumnIndex) = DX Then
                        CB = CB + 1
                        CDL = ColumnIndex
                    End If
                Next

                ' CB counts the points lying at the lowest level DX. B1 and DH become the indices
                ' of the bottom segment's two ends. With two or more lowest points, that segment is the
                ' pair ending at the last one, CDL - 1 and CDL.
                Select Case CB
                    ' With a single lowest point, the bottom segment runs toward its lower
                    ' neighbour. Y values 4, 1, 2 at points 2 to 4 make point 3 lowest; 4 is not
                    ' below 2, so B1=3 and DH=4. Entries CB-1 and CB+1 are both read.
                    Case 1
                        '最低点が１カ所だけの場合
                        IC1 = IDANRV(CurrentRow, ColumnIndex2, 1, IYOSU)
                        ' CB is reused here and ends as the index of the one lowest point.
                        For ColumnIndex = 1 To IC1
                            If YZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, ColumnIndex) = DX Then
                                CB = ColumnIndex
                            End If
                        Next
                        '変化点
                        If YZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, CB - 1) < YZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, CB + 1) Then
                            CDL = CB - 1
                            B1 = CDL
                            DH = CB
                        Else
                            CDL = CB + 1
                            B1 = CB
                            DH = CDL
                        End If
                    Case Is >= 2
                        '最低点が２カ所場合
                        B1 = CDL - 1
                        DH = CDL
                End Select

                ' PKI1 is the drawn width given to the bottom segment.
                If IyoshiTY = 1 Then
                    PKI1 = 15
                Else
                    PKI1 = 20
                End If
                ' The scale makes the bottom segment span PKI1 units: bottom ends at x=3 and x=5
                ' with PKI1 15 give PP1=7.5. A bottom segment with no horizontal extent, or IBRVD
                ' 1, keeps the earlier PP1.
                If IBRVD = 0 And (XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, B1) - XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, DH)) <> 0 Then
                    PP1 = PKI1 / Math.Abs(XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, B1) - XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, DH))
                End If
                X7 = GX1
                X6 = X7 + 3
                ' Each point maps to X6 + (X - BX)*PP1 across and Y7 - (Y - DX)*PP1 down. Y7 is
                ' the lowest level, YY1*PP1+5 below GY1, so the highest point sits 5 units under
                ' GY1.
                XX = ((XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, 1) - BX) * PP1) + X6

                Y7 = GY1 + (YY1 * PP1) + 5
                YY = Y7 - ((YZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, 1) - DX) * PP1)
                ' A 10-unit leader extends left from the first point, and its coordinates are
                ' printed just below it with one to three decimals.
                PrnLine(XX, YY, XX - 10, YY, PRITPP * 2, 0, 0)

                ttl = "(" & format2(XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, 1), "#####0.0##") & "," & format2(YZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, 1), "#####0.0##") & ")"
                PrnText(XX, YY + 2, 0, ttl, 0, 2, 0)

                ' Each pass draws from the previous point (XX, YY) to the next one and labels it.
                ' X1/Y1 end on the last point, where a matching 10-unit leader goes right.
                For PNT = 2 To IDANRV(CurrentRow, ColumnIndex2, 1, IYOSU)
                    X1 = ((XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, PNT)) - BX) * PP1 + X6
                    Y1 = Y7 - ((YZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, PNT) - DX) * PP1)
                    PrnLine(XX, YY, X1, Y1, PRITPP * 2, 0, 0)

                    ttl = "(" & format2(XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, PNT), "#####0.0##") & "," & format2(YZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, PNT), "#####0.0##") & ")"
                    PrnText(X1, Y1 + 2, 0, ttl, 0, 2, 0)

                    XX = X1
                    YY = Y1
                Next
                PrnLine(X1, Y1, X1 + 10, Y1, PRITPP * 2, 0, 0)

                CurrentValue = CurrentValue + 2

        End Select
        ' For the two outline shapes these five segments are the left stub or berm, the left wall,
        ' the bed, the right wall and the right stub or berm.
        If DV = 1 Or DV = 2 Then

            PrnLine(X7, Y7, X6, Y6, PRITPP * 2, 0, 0)
            PrnLine(X6, Y6, X5, Y5, PRITPP * 2, 0, 0)
            PrnLine(X5, Y5, X4, Y4, PRITPP * 2, 0, 0)
            PrnLine(X4, Y4, X3, Y3, PRITPP * 2, 0, 0)
            PrnLine(X3, Y3, X2, Y2, PRITPP * 2, 0, 0)

            ' Dimension B sits 5 units under the bed, and HL is a vertical dimension 2 units left
            ' of X7, from the left top down to the bed.
            FileNameKey = "B=" & format2(HS, "###0.000")
            SunposenP(1, X5, Y5 + 5, X4, Y5 + 5, FileNameKey, 2, 1, 2, 0)            'HS

            ' ITangle is 1 only while each vertical dimension is drawn and is back to 0 before the
            ' next text.
            ITangle = 1
            FileNameKey = "HL=" & format2(HL, "###0.000")
            SunposenP(2, X7 - 2, Y7, X7 - 2, Y5, FileNameKey, 2, 1, 2, 0)
            ITangle = 0
            ttl = "1:" & format2(DL, "##0.0##")
            ' Slope ratio labels sit at the midpoint of their wall, nudged left.
            PrnText(X6 + (X5 - X6) / 2 - 2, Y6 + (Y5 - Y6) / 2, 0, ttl, 0, 2, 0)

            ITangle = 1
            FileNameKey = "HR=" & format2(HR, "###0.000")
            ' The HR dimension runs 2 units right of X2, from the right top level Y2 down to the
            ' bed Y4.
            SunposenP(2, X2 + 2, Y2, X2 + 2, Y4, FileNameKey, 2, 1, 2, 0)
            ITangle = 0
            ttl = "1:" & format2(DR, "##0.0##")
            PrnText(X4 + (X3 - X4) / 2 - 1, Y4 + (Y3 - Y4) / 2, 0, ttl, 0, 2, 0)


            ' Upper tier: the left stub and upper-left slope, then the upper-right slope and right
            ' stub, with BL, HUL, BR and HUR dimensioned like the lower tier.
            If DV = 2 Then
                'BL
                PrnLine(X9, Y9, X8, Y8, PRITPP * 2, 0, 0)
                PrnLine(X8, Y8, X7, Y7, PRITPP * 2, 0, 0)

                PrnLine(X2, Y2, X1, Y1, PRITPP * 2, 0, 0)
                PrnLine(X1, Y1, X0, Y0, PRITPP * 2, 0, 0)

                FileNameKey = "BL=" & format2(BL, "###0.000")
                SunposenP(1, X7, Y7 - 2, X6, Y6 - 2, FileNameKey, 2, 1, 2, 0)

                ITangle = 1
                FileNameKey = "HUL=" & format2(HUL, "###0.000")
                SunposenP(2, X9 - 2, Y9, X9 - 2, Y7, FileNameKey, 2, 1, 2, 0)
                ITangle = 0
                ' The upper-left slope label normally sits at the slope's mid-height. If that is
                ' fewer than 4 units above Y6-5, just over the BL dimension at Y6-2, it moves up
                ' to Y6-5. E.g. Y8=100, Y7=Y6=104: the midpoint 102 gives 99-102 = -3 < 4, so
                ' IWY=99.
                If Y6 - 2 - 3 - (Y8 + (Y7 - Y8) / 2) < 4 Then
                    IWY = Y6 - 2 - 3
                Else
                    IWY = Y8 + (Y7 - Y8) / 2
                End If

                ttl = "1:" & format2(SL, "##0.0##")
                PrnText(X8 + (X7 - X8) / 2 - 2, IWY, 0, ttl, 0, 2, 0)

                FileNameKey = "BR=" & format2(BR, "###0.000")
                SunposenP(1, X2, Y2 - 2, X3, Y3 - 2, FileNameKey, 2, 1, 2, 0)

                ITangle = 1
                FileNameKey = "HUR=" & format2(HUR, "###0.000")
                SunposenP(2, X0 + 2, Y0, X0 + 2, Y2, FileNameKey, 2, 1, 2, 0)
                ITangle = 0
                ttl = "1:" & format2(SLR, "##0.0##")
                PrnText(X1 + (X2 - X1) / 2 - 1, Y1 + (Y2 - Y1) / 2, 0, ttl, 0, 2, 0)

            End If

            ' A short tick in the thinner pen PRITPP sits on the bed line just right of X4, beside
            ' the three text lines printed from X4+20.
            PrnLine(X4 + 1, Y4, X4 + 3, Y4, PRITPP, 0, 0)

            Select Case IKCASE
                Case 1, 2
                    '河床高さの表示
                    If SideWeirCalcMode = 1 And (QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12) Then
                        ' In side weir mode the bed elevation comes from HeadBase at entry 1 for
                        ' IYOSU 1, otherwise at entry CountM; outside that mode it comes from
                        ' HeadLeftValues. IWY is reused here as that index.
                        If IYOSU = 1 Then
                            IWY = 1
                        Else
                            IWY = CountM(CurrentRow, ColumnIndex2, 1)
                        End If
                        ttl = "河床敷高=" & format2(HeadBase(CurrentRow, ColumnIndex2, 1, IWY), "###0.000")
                    Else
                        '河床高さの表示
                        ttl = "河床敷高=" & format2(HeadLeftValues(CurrentRow, ColumnIndex2), "###0.000")
                    End If
                Case 3
                    ' IKCASE 3 makes the same choice between entry 1 and FUTOM, reading FUTOHB.
                    If IYOSU = 1 Then
                        IWY = 1
                    Else
                        IWY = FUTOM
                    End If
                    ttl = "河床敷高=" & format2(FUTOHB(IWY), "###0.000")
            End Select
            ' The three texts stack 2 units apart from Y4+2; for IKCASE 3 the slope line is left
            ' out and its slot stays empty.
            PrnText(X4 + 20, Y4 + 2, 0, ttl, 0, 2, 0)

            If IKCASE <> 3 Then
                '河床勾配の表示
                ttl = "河床勾配 1/" & format2(SLOPV, "###0.0")
                PrnText(X4 + 20, Y4 + 4, 0, ttl, 0, 2, 0)

            End If

            '粗度係数の表示
            ttl = "粗度係数=" & format2(SODV, "0.0000")
            PrnText(X4 + 20, Y4 + 6, 0, ttl, 0, 2, 0)

            ' The next drawing starts 5 units below the bed, and LabelX is set 40 units past the
            ' right end.
            LabelX = X0 + 40
            GY1 = Y5 + 5

        ElseIf DV = 3 Then
            '座標変換
            XX = (XZAxisHistory(CurrentRow, ColumnIndex2, 1, IYOSU, KADORN) - BX) * PP1 + X6
            ' KADORN picks one stored point. The tick is drawn at its x on the lowest level Y7,
            ' the texts go 30 units right of it, and the bed elevation printed is DX, the lowest Y
            ' coordinate.
            PrnLine(XX + 1, Y7, XX + 3, Y7, PRITPP, 0, 0)

            XX = XX + 10
            '河床高さの表示
            ttl = "河床敷高=" & format2(DX, "###0.000")
            PrnText(XX + 20, Y7 + 2, 0, ttl, 0, 2, 0)

            If IKCASE <> 3 Then
                '河床勾配の表示
                ttl = "河床勾配 1/" & format2(SLOPV, "###0.0")
                PrnText(XX + 20, Y7 + 4, 0, ttl, 0, 2, 0)
            End If

            '粗度係数の表示
            ttl = "粗度係数=" & format2(SODV, "0.0000")
            PrnText(XX + 20, Y7 + 6, 0, ttl, 0, 2, 0)

            ' Here LabelX follows the last point's x, and GY1 moves only 6 units below the lowest
            ' level.
            LabelX = X1 + 10
            GY1 = Y7 + 6
        End If
        ' GX1 comes back as X0, which for the outline shapes is the right end of the drawing.
        GX1 = X0
    End Sub
#End Region
End Module
End Namespace
