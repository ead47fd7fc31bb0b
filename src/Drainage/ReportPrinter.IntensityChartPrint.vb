' Draws a rainfall-intensity chart: intensity in mm/hr (0–300) against duration (1–1440 columns),
' with one curve per return period. Depending on IPICPRN it either draws one selected return
' period and updates the caption labels, or draws every return period in one pass and then ends
' the page. For each curve, the coefficients of the formula chosen by ISIKIR are loaded into
' shared variables, and the matching formula routine is called at a legend slot. The axes and tick
' labels are drawn last, then the page is finished and the drawing objects are disposed.
Namespace Drainage
Partial Module ReportPrinter
    Sub RitKyodosikigraph(ByVal Pict1 As PictureBox, ByVal Pict2 As Label, ByVal pict3 As Label, ByVal Pict4 As Label)
        Dim P1 As Graphics
        Dim Wrt As Pen
        Dim DMY_Y1#, DMY_X0%, DMY_Y0!
        Dim XXX0!, YYY0!
        Dim GX0!, GY0!
        Dim iLine%, iCnt%

        Dim Bmp As New Bitmap(Pict1.Width, Pict1.Height)
        P1 = Graphics.FromImage(Bmp)
        Wrt = New Pen(Drawing.Color.Black)

        'グラフ用紙-------------------------------------------

        If IPICPRN <> 1 Then
            Pict1.Image = Nothing
            If IJKM = 1 Then
                FileNameKey = "全確率"
            Else
                FileNameKey = "確率 1/" & RITT(IJKM - 1)
            End If
            Pict2.Text = "降雨強度(" & FileNameKey & ")"
            pict3.Text = FileNameKey
            Pict4.Text = "確率年"
            ' IJKM 1 means all return periods, so IGRAF later picks rows 1–25; otherwise it picks
            ' the single row IJKM-1.
            IGRAF = IJKM
        Else
            IGRAF = 1
        End If


        CurrentValue = 0

        If IyoshiTY = 1 Then
            XXX1 = 140 : YYY1 = 115
        Else
            XXX1 = 220 : YYY1 = 120
        End If

        ' These are the scale factors per minute and per mm/hr. For example, with IyoshiTY 1, XXX0
        ' = 140/1440 ≈ 0.097 and YYY0 = 115/300 ≈ 0.383.
        XXX0 = XXX1 / 1440 : YYY0 = YYY1 / 300

        'グラフ用紙の座標設定

        IXGEN = PageX1 + 20
        ' CurrentValue was just reset to 0, so the chart top is PageY1 + 5.
        IYGEN = PageY1 + CurrentValue * 5 + 5

        'グラフ座標 PzX1Values(i1) , PzY1Values(i1) 、PzX2Values(i1) , PzY2Values(i1)
        PzX1Values(1) = IXGEN : PzY1Values(1) = IYGEN
        PzX2Values(1) = IXGEN + XXX1 : PzY2Values(1) = IYGEN + YYY1

        '横軸名
        If IyoshiTY = 1 Then
            DMY_Y0 = 0
        Else
            DMY_Y0 = 10
        End If

        ttl = "降雨継続時間(t:" & ITANIS & ")"
        If XXX1 - (2 * 4 * LenMbcs(ttl)) / 4 * POINTSET >= 0 Then
            ' (2*4*n)/4 reduces to 2n, so the title is centred using twice its multibyte length
            ' times POINTSET, and pinned to the left edge if it is wider than the chart.
            GX0 = (XXX1 - (2 * 4 * LenMbcs(ttl)) / 4 * POINTSET) / 2
        Else
            GX0 = 0
        End If
        PrnText(IXGEN + GX0, PzY2Values(1) + 13, 0, ttl, 0, 4, 0) '横軸名

        ttl = "降"
        PrnText(IXGEN - 17, PzY1Values(1) + 40, 0, ttl, 0, 4, 0)
        ttl = "雨"
        PrnText(IXGEN - 17, PzY1Values(1) + 50, 0, ttl, 0, 4, 0)
        ttl = "強"
        PrnText(IXGEN - 17, PzY1Values(1) + 60, 0, ttl, 0, 4, 0)
        ttl = "度"
        PrnText(IXGEN - 17, PzY1Values(1) + 70, 0, ttl, 0, 4, 0)
        ttl = "(mm/hr)"
        PrnText(IXGEN - 20, PzY1Values(1) + 80, 0, ttl, 0, 3, 0)


        '１枚目

        If IGRAF = 1 Then
            IGR1 = 1 : IGR2 = 25
        Else
            IGR1 = IGRAF - 1 : IGR2 = IGRAF - 1
        End If

        iCnt = 0
        For RowIndex = IGR1 To IGR2

            ' In print mode, rows whose ItemPositions entry is 0 are skipped. They get no curve
            ' and no legend slot, because iCnt is not advanced.
            If IGRAF = 1 And IPICPRN = 1 And ItemPositions(RowIndex) = 0 Then

            Else

                CaseIndex = 0
                ' Columns 1, 11, …, 1431 are sampled. Each segment joins the previous sample
                ' (DMY_X0, DMY_Y1) to the current one.
                For ColumnIndex = 1 To 1440 Step 10

                    '外れ値を描かない
                    If Not (ColumnIndex < 5 Or RITRI(RowIndex, ColumnIndex) < 0 Or RITRI(RowIndex, ColumnIndex) > 300 Or DMY_Y1 < 0 Or DMY_Y1 > 300) Then
                        ' ColumnIndex < 5 is true only for column 1. This stops a segment from
                        ' being drawn from the previous row's last point. Out-of-range values at
                        ' either end suppress the segment.
                        PrnLine(IXGEN + XXX0 * DMY_X0, PzY2Values(1) - DMY_Y1 * YYY0, IXGEN + XXX0 * ColumnIndex, PzY2Values(1) - RITRI(RowIndex, ColumnIndex) * YYY0, PRITPP, 0, ICOLR(3))
                    End If
                    DMY_Y1 = RITRI(RowIndex, ColumnIndex) : DMY_X0 = ColumnIndex
                Next

                If IyoshiTY = 1 Then
                    Mojisize = 3
                    GX0 = 50
                    GY0 = 40
                Else
                    Mojisize = 4
                    GX0 = 100
                    GY0 = 50
                End If

                RTTDMY = RITT(RowIndex)
                ' The coefficients are taken at the best row and column indices recorded for this
                ' return period. Which of them apply depends on the formula type in ISIKIR.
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

                iCnt = iCnt + 1

                Select Case iCnt
                    Case 1, 2, 3, 4, 5, 6, 7, 8
                        ' Legend entries fill three columns, GY0 apart horizontally and 10 apart
                        ' vertically. For example, iCnt 10 goes to PageX1+GX0+GY0, PageY1+10. The
                        ' third column holds 9 entries.
                        GX1 = PageX1 + GX0 : GY1 = PageY1 + (iCnt - 1) * 10
                    Case 9, 10, 11, 12, 13, 14, 15, 16
                        GX1 = PageX1 + GX0 + GY0 : GY1 = PageY1 + (iCnt - 9) * 10
                    Case 17, 18, 19, 20, 21, 22, 23, 24, 25
                        GX1 = PageX1 + GX0 + GY0 * 2 : GY1 = PageY1 + (iCnt - 17) * 10
                End Select

                Select Case ISIKIR
                    Case 1
                        Call RitKIMIP2(Pict1, GX1, GY1, P1)
                    Case 2
                        Call RitISIGP2(Pict1, GX1, GY1, P1)
                    Case 3
                        Call RitSHERP2(Pict1, GX1, GY1, P1)
                    Case 4
                        Call RitTALBP2(Pict1, GX1, GY1, P1)
                End Select

            End If

        Next

        '外枠の描画

        PrnLine(PzX1Values(1), PzY1Values(1), PzX1Values(1), PzY2Values(1), PRITPP * 5, 0, 0)
        PrnLine(PzX1Values(1), PzY2Values(1), PzX2Values(1), PzY2Values(1), PRITPP * 5, 0, 0)

        '横軸目盛
        For iLine = 1 To 15
            PrnLine(PzX1Values(1) + XXX0 * 100 * (iLine - 1), PzY2Values(1), PzX1Values(1) + XXX0 * 100 * (iLine - 1), PzY2Values(1) + 2, PRITPP * 2, 0, 0)
            ' Str puts a leading space before positive numbers, and Mid(…, 2) strips it.
            ttl = format2(Mid(Str(100 * (iLine - 1)), 2, 4), "###0")
            PrnText(PzX1Values(1) + XXX0 * 100 * (iLine - 1) - 4.5, PzY2Values(1) + 6, 0, ttl, 0, 4, 0)
        Next

        '縦軸目盛
        For iLine = 1 To 6
            ' Ticks are at 50, 100, …, 300 mm/hr, spaced 50*YYY0 apart and measured up from the
            ' bottom edge.
            PrnLine(PzX1Values(1), PzY2Values(1) - YYY0 * 50 * iLine, PzX1Values(1) - 2, PzY2Values(1) - YYY0 * 50 * iLine, PRITPP * 2, 0, 0)
            ttl = format2(Mid(Str(50 * iLine), 2, 3), "##0")
            PrnText(PzX1Values(1) - 8, PzY2Values(1) - YYY0 * 50 * iLine + 2, 0, ttl, 0, 4, 0)
        Next

        ' Only the all-period print pass starts a new page and resets CurrentValue. When ILASTP is
        ' 9, the page is closed without a new one being started.
        If ILASTP <> 9 Then
            If IPICPRN = 1 Then
                Call PRPAGE(1)
                PrintNewPage()
                CurrentValue = 0
            End If
        Else
            Call PRPAGE(1)
        End If

        Wrt.Dispose() : P1.Dispose() : Bmp.Dispose()

    End Sub

End Module
End Namespace
