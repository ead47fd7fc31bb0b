Option Strict Off
Option Explicit On

Namespace Drainage
    Partial Module ReportPrinter

        Public Sub UsuiTaniprint(ByVal Pict1 As Control)

            Dim ZZZZ As String
            Dim i, k, ia, k1, kmax, kmaxc As Integer
            Dim drawRows As Integer
            Dim LLLL, ZZZZD As Single
            Dim memo As String
            Dim mmmm, mm As Integer
            ' Holds the row height of each group of drawings. 30 cells with at least 2 drawings
            ' per group give at most 16 groups, which fits the 20 slots.
            Dim IYO(20) As Integer
            Dim Ifossg As Integer
            Dim KOUZYOU(6) As Integer

            CurrentValue = 0
            kmax = 0

            ' kmax counts cells with a void storage value. The void table at the end is printed
            ' only when it is non-zero.
            For ia = 1 To 6
                For II1 = 1 To 5
                    If SINSIKITKC(ia, II1) > 0 Then
                        kmax = kmax + 1
                    End If
                Next II1
            Next ia

            ' k1 counts cells with a design infiltration value. It gates the drawings and sizes
            ' the Qo table check.
            k1 = 0
            For ia = 1 To 6
                For II1 = 1 To 5
                    If SINTANI(ia, II1) > 0 Then
                        k1 = k1 + 1
                    End If
                Next II1
            Next ia

            ttl = "雨水浸透施設技術指針(案)による単位設計浸透量の計算"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

            CurrentValue = CurrentValue + 2
            ' With no design infiltration value the drawings are skipped, but the Qo title and
            ' table header still print.
            If k1 > 0 Then
                ' Ifossg is the number of drawings per row: 2 when IyoshiTY is 1, otherwise 3.
                If IyoshiTY = 1 Then
                    Ifossg = 2
                Else
                    Ifossg = 3
                End If

                mmmm = 0
                mm = 0
                JJJ = 0
                ' Line height of each facility type's drawing, indexed by ia.
                For ia = 1 To 6
                    Select Case ia
                        Case 1
                            KOUZYOU(ia) = 14
                        Case 2
                            KOUZYOU(ia) = 16
                        Case 3
                            KOUZYOU(ia) = 16
                        Case 4
                            KOUZYOU(ia) = 15
                        Case 5
                            KOUZYOU(ia) = 10
                        Case 6
                            KOUZYOU(ia) = 10
                    End Select
                Next ia


                For ia = 1 To 6
                    For II1 = 1 To 5
                        If SINTANI(ia, II1) > 0 Then
                            drawRows = KOUZYOU(ia)
                            mmmm = mmmm + 1
                            ' Drawings in one row sit side by side, so the row takes the height of
                            ' its tallest drawing.
                            If JJJ < drawRows Then
                                JJJ = drawRows
                            End If
                        End If
                        ' A group closes after Ifossg drawings or at the last cell (6,5), so a
                        ' trailing partial group still gets a height. The print pass below must
                        ' close groups at exactly the same points, or IYO(mm) is read for the
                        ' wrong row.
                        If mmmm = Ifossg Or (ia = 6 And II1 = 5) Then
                            mm = mm + 1
                            IYO(mm) = JJJ
                            mmmm = 0
                            JJJ = 0
                        End If
                    Next II1
                Next ia

                ' Reserves 13 lines before the first row of drawings.
                Ikosu = 13
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    ' -2 plus the 2 added below puts the first line of the new page at 0.
                    CurrentValue = -2
                End If
                CurrentValue = CurrentValue + 2


                Mojisize = 2

                mmmm = 0
                mm = 0
                For ia = 1 To 6
                    For II1 = 1 To 5
                        If SINTANI(ia, II1) > 0 Then
                            ' Nothing else in this loop advances mmmm, so the group test below
                            ' depends on this call counting the drawing.
                            Sub3_UsuiTaniprint(mmmm, IYO, mm)

                            Select Case ia
                                Case 1
                                    HoSintoTrench(Pict1, 2, 1.0#, GX1, GY1, Mojisize, ia, II1)
                                Case 2
                                    Select Case II1
                                        Case 1, 3
                                            HoSintoEnMasu(Pict1, 2, 1.0#, GX1, GY1, Mojisize, ia, II1)
                                        Case 2
                                            HoSintoEnMasu2(Pict1, 2, 1.0#, GX1, GY1, Mojisize, ia, II1)
                                    End Select
                                Case 3
                                    Select Case II1
                                        Case 1, 3
                                            HoSintoBoxMasu(Pict1, 2, 1.0#, GX1, GY1, Mojisize, ia, II1)
                                        Case 2
                                            HoSintoBoxMasu2(Pict1, 2, 1.0#, GX1, GY1, Mojisize, ia, II1)
                                    End Select
                                Case 4
                                    Select Case II1
                                        Case 1, 3
                                            HoSintoBigBoxMasu(Pict1, 2, 2.0#, GX1, GY1, Mojisize, ia, II1)
                                        Case 2
                                            HoSintoBigBoxMasu(Pict1, 2, 2.0#, GX1, GY1, Mojisize, ia, II1)
                                    End Select
                                Case 5
                                    HoSintoIke(Pict1, 2, 1.0#, GX1, GY1, Mojisize, ia)
                                Case 6
                                    HoSintoHoso(Pict1, 2, 2.0#, GX1, GY1, Mojisize, ia)
                            End Select
                        End If

                        If mmmm = Ifossg Or (ia = 6 And II1 = 5) Then
                            mm = mm + 1
                            ' Moves down by the height of the tallest drawing in the group just
                            ' printed.
                            CurrentValue = CurrentValue + IYO(mm)
                            mmmm = 0
                        End If
                    Next II1
                Next ia
            End If

            ' Reserves k1 table rows plus 5 lines for the title and header. Unlike the other
            ' checks this uses >=, so it also breaks when the block would end exactly on the last
            ' line.
            Ikosu = k1 + 5
            If CurrentValue + Ikosu >= Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2

            ttl = "単位設計浸透量Qo"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            PRZERO()
            Sub1_UsuiTaniprint()

            k = 0
            KMAXC = 0

            For ia = 1 To 6
                For II1 = 1 To 5
                    If SINTANI(ia, II1) > 0 Then
                        Select Case II1
                            Case 1
                                ZZZZ = " 側面･底面  "
                            Case 2
                                ZZZZ = " 底面　　　 "
                            Case 3
                                ZZZZ = " 側面　　   "
                            Case 4
                                ZZZZ = " 片側面･底面"
                            Case 5
                                ZZZZ = " 片側面     "
                        End Select
                        Select Case ia
                            Case 1
                                k = k + 1
                                ' KMAXC sums the lines reserved for each facility in the formula
                                ' section: 4 for trenches and large facilities, 2 for the rest. It
                                ' is used only as the page check before that section's title.
                                KMAXC = KMAXC + 4
                                ' Rows 2 to 4 hold the header from Sub1_UsuiTaniprint, so the
                                ' first facility lands in row 5.
                                Naiyo(1 + k + 3, 1) = " 浸透トレンチ "
                                Naiyo(1 + k + 3, 2) = ZZZZ
                                Naiyo(1 + k + 3, 3) = format2((SINSHU(ia, II1)), "##0.0000")
                                Naiyo(1 + k + 3, 4) = format2((SINKF(ia, II1)), "#0.000")
                                Naiyo(1 + k + 3, 5) = format2((SINSUI(ia, II1)), "0.000")
                                Naiyo(1 + k + 3, 6) = format2((SINME(ia, II1)), "0.000")
                                Naiyo(1 + k + 3, 7) = format2((SINTANI(ia, II1)), "##0.000") + "(m3/hr･m) "
                            Case 2
                                k = k + 1
                                KMAXC = KMAXC + 2
                                Naiyo(1 + k + 3, 1) = " 浸透円筒ます "
                                Naiyo(1 + k + 3, 2) = ZZZZ
                                Naiyo(1 + k + 3, 3) = format2((SINSHU(ia, II1)), "##0.0000")
                                Naiyo(1 + k + 3, 4) = format2((SINKF(ia, II1)), "#0.000")
                                Naiyo(1 + k + 3, 5) = format2((SINSUI(ia, II1)), "0.000")
                                Naiyo(1 + k + 3, 6) = format2((SINME(ia, II1)), "0.000")
                                Naiyo(1 + k + 3, 7) = format2((SINTANI(ia, II1)), "##0.000") + "(m3/hr･個)"
                            Case 3
                                k = k + 1
                                KMAXC = KMAXC + 2
                                Naiyo(1 + k + 3, 1) = " 浸透矩形ます "
                                Naiyo(1 + k + 3, 2) = ZZZZ
                                Naiyo(1 + k + 3, 3) = format2((SINSHU(ia, II1)), "##0.0000")
                                Naiyo(1 + k + 3, 4) = format2((SINKF(ia, II1)), "#0.000")
                                Naiyo(1 + k + 3, 5) = format2((SINSUI(ia, II1)), "0.000")
                                Naiyo(1 + k + 3, 6) = format2((SINME(ia, II1)), "0.000")
                                Naiyo(1 + k + 3, 7) = format2((SINTANI(ia, II1)), "##0.000") + "(m3/hr･個)"
                            Case 4
                                k = k + 1
                                KMAXC = KMAXC + 4
                                Naiyo(1 + k + 3, 1) = " 大型浸透施設 "
                                Naiyo(1 + k + 3, 2) = ZZZZ
                                Naiyo(1 + k + 3, 3) = format2((SINSHU(ia, II1)), "##0.0000")
                                Naiyo(1 + k + 3, 4) = format2((SINKF(ia, II1)), "#0.000")
                                Naiyo(1 + k + 3, 5) = format2((SINSUI(ia, II1)), "0.000")
                                Naiyo(1 + k + 3, 6) = format2((SINME(ia, II1)), "0.000")
                                Naiyo(1 + k + 3, 7) = format2((SINTANI(ia, II1)), "##0.000") + "(m3/hr･個)"
                            Case 5
                                k = k + 1
                                KMAXC = KMAXC + 2
                                Naiyo(1 + k + 3, 1) = " 浸透池　　　 "
                                Naiyo(1 + k + 3, 2) = " 底面浸透　　  "
                                ' The pond row always reads the (5,1) entry and is labelled bottom
                                ' infiltration, whatever II1 matched; the pavement row does the
                                ' same with (6,1).
                                Naiyo(1 + k + 3, 3) = format2((SINSHU(5, 1)), "##0.0000")
                                Naiyo(1 + k + 3, 4) = format2((SINKF(5, 1)), "#0.000")
                                Naiyo(1 + k + 3, 5) = format2((SINSUI(5, 1)), "0.000")
                                Naiyo(1 + k + 3, 6) = format2((SINME(5, 1)), "0.000")
                                Naiyo(1 + k + 3, 7) = format2((SINTANI(5, 1)), "##0.000") + "(m3/hr･m2)"
                            Case 6
                                k = k + 1
                                KMAXC = KMAXC + 2
                                Naiyo(1 + k + 3, 1) = " 透水性舗装　 "
                                Naiyo(1 + k + 3, 2) = " 底面浸透　　  "
                                Naiyo(1 + k + 3, 3) = format2((SINSHU(6, 1)), "##0.0000")
                                Naiyo(1 + k + 3, 4) = format2((SINKF(6, 1)), "#0.000")
                                Naiyo(1 + k + 3, 5) = format2((SINSUI(6, 1)), "0.000")
                                Naiyo(1 + k + 3, 6) = format2((SINME(6, 1)), "0.000")
                                Naiyo(1 + k + 3, 7) = format2((SINTANI(6, 1)), "##0.000") + "(m3/hr･m2)"
                        End Select
                    End If
                Next II1
            Next ia


            If IyoshiTY = 1 Then
                Mojisize = 3
            Else
                Mojisize = 4
            End If

            ' The header counts as 3 lines and each facility as one. After the loop i equals k +
            ' 1, so Itate is k + 1 rows.
            TATEP(1) = 3
            For i = 1 To k
                TATEP(i + 1) = 1
            Next i
            Itate = 1 + i - 1
            DrawTable(PageX1, 0, 0, Mojisize, 0, 0, False, Nothing)

            ' Moves past the table: 3 header lines plus k rows.
            CurrentValue = CurrentValue + TATEP(1) + i - 1
            Ikosu = KMAXC
            If CurrentValue + Ikosu > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2

            ttl = "導入施設の比浸透量Kf(㎡)および単位設計浸透量Qoの計算式"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, Mojisize, 0)


            For ia = 1 To 6
                For II1 = 1 To 5
                    If SINTANI(ia, II1) > 0 Then
                        ' Each facility's formula block reserves 8 lines.
                        Ikosu = 8
                        If CurrentValue + Ikosu > Igyosu Then
                            PRPAGE(1)
                            PrintNewPage()
                            CurrentValue = -1
                        End If

                        Select Case II1
                            Case 1
                                ZZZZ = "(側面・底面浸透)"
                            Case 2
                                ZZZZ = "(底面浸透)"
                            Case 3
                                ZZZZ = "(側面浸透)"
                            Case 4
                                ZZZZ = "(片側面・底面浸透)"
                            Case 5
                                ZZZZ = "(片側面浸透)"
                        End Select
                        CurrentValue = CurrentValue + 1
                        Select Case ia
                            Case 1
                                ttl = Space(2) + "○浸透トレンチ" + ZZZZ
                            Case 2
                                ttl = Space(2) + "○浸透円筒ます" + ZZZZ
                            Case 3
                                ' Both sides are rounded to 3 decimals before comparing. 0.6 and
                                ' 0.6004 both give 0.600 and print as square; 0.6005 gives 0.601
                                ' and prints as rectangular. The void table repeats this test, and
                                ' both must agree.
                                If Int((SINTATY(ia, II1)) * 1000 + 0.5001) / 1000 = Int((SINYOKO(ia, II1)) * 1000 + 0.5001) / 1000 Then
                                    ttl = Space(2) + "○浸透正方形ます" + ZZZZ
                                Else
                                    ttl = Space(2) + "○浸透矩形ます" + ZZZZ
                                End If
                            Case 4
                                ttl = Space(2) + "○大型貯留浸透施設" + ZZZZ
                            Case 5
                                ttl = Space(2) + "○浸透池(底面浸透)"
                            Case 6
                                ttl = Space(2) + "○透水性舗装(底面浸透)"
                        End Select

                        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, Mojisize, 0)

                        ' Parts are joined with "@", the separator passed to DanrakuPrint, which
                        ' returns the updated line. The two middle parts are skipped when empty;
                        ' the first and last are always added.
                        memo = SINKFS(ia, II1)

                        If SINKFAS(ia, II1) <> "" Then
                            memo = memo & "@" + Space(0) + SINKFAS(ia, II1)
                        End If
                        If SINKFBS(ia, II1) <> "" Then
                            memo = memo & "@" + Space(0) + SINKFBS(ia, II1)
                        End If

                        memo = memo & "@" + Space(0) + SINKFSS(ia, II1)

                        CurrentValue = DanrakuPrint(memo, "@", PageX1 + 5, PageY1, CurrentValue, 5, 1, Mojisize)
                    End If
                Next II1
            Next ia

            If kmax > 0 Then
                Ikosu = 4 + kmax
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -2
                End If
                CurrentValue = CurrentValue + 2
                ttl = "単位空隙貯留量"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                PRZERO()
                Sub2_UsuiTaniprint()

                k = 0
                For ia = 1 To 6
                    For II1 = 1 To 5
                        ' Unlike the Qo table, the position label is set for every cell before the
                        ' value test.
                        Select Case II1
                            Case 1
                                ZZZZ = "側面・底面  "
                            Case 2
                                ZZZZ = "底面        "
                            Case 3
                                ZZZZ = "側面        "
                            Case 4
                                ZZZZ = "片側面・底面"
                            Case 5
                                ZZZZ = "片側面      "
                        End Select
                        If SINSIKITKC(ia, II1) > 0 Then
                            Select Case ia
                                Case 1
                                    k = k + 1
                                    Naiyo(1 + k + 1, 1) = " 浸透トレンチ"
                                    Naiyo(1 + k + 1, 2) = ZZZZ
                                    ' The formula is text only: the value after "=" comes from
                                    ' SinFormulaHc, so any change to that calculation must be
                                    ' mirrored here. The literal 1.0 length matches the per-metre
                                    ' unit in column 5.
                                    Naiyo(1 + k + 1, 3) = "3.14×(" + format2((SINKANEN(ia, II1)), "##0.000") + "/2)**2" + "×" + "1.0" + "=" + format2((SinFormulaHc(ia, II1)), "##0.000")
                                    LLLL = LenMbcs(Naiyo(1 + k + 1, 3))
                                    ' Pads column 3 to a width of 28 as measured by LenMbcs. A
                                    ' 20-wide formula gets 8 trailing spaces plus the leading one.
                                    ZZZZD = 28 - LLLL
                                    ' Space raises an error on a negative count, so a formula
                                    ' wider than the column is left unpadded.
                                    If ZZZZD < 0 Then ZZZZD = 0
                                    Naiyo(1 + k + 1, 3) = Space(1) + Naiyo(1 + k + 1, 3) + Space(ZZZZD)
                                    ' Shows (SINTATY × SINTATE × 1.0 − SinFormulaHc) × void ratio.
                                    ' SINKUGEKI is a percentage, so 40 prints as 0.400.
                                    Naiyo(1 + k + 1, 4) = "(" + format2((SINTATY(ia, II1)), "##0.000") + "×" + format2((SINTATE(ia, II1)), "##0.000") + "×" + "1.0" + "-" + format2((SinFormulaHc(ia, II1)), "##0.000") + ")" + "×" + format2(SINKUGEKI(ia, II1) / 100, "0.000") + "=" + format2((SINSIKIKC(ia, II1)), "###0.000")
                                    LLLL = LenMbcs(Naiyo(1 + k + 1, 4))
                                    ZZZZD = 42 - LLLL
                                    If ZZZZD < 0 Then ZZZZD = 0
                                    Naiyo(1 + k + 1, 4) = Space(1) + Naiyo(1 + k + 1, 4) + Space(ZZZZD)
                                    Naiyo(1 + k + 1, 5) = format2((SINSIKITKC(ia, II1)), "###0.000") + "(m3/m) "
                                Case 2
                                    k = k + 1
                                    Naiyo(1 + k + 1, 1) = " 浸透円筒ます"
                                    Naiyo(1 + k + 1, 2) = ZZZZ
                                    Naiyo(1 + k + 1, 3) = "3.14×(" + format2((SINKANEN(ia, II1)), "##0.000") + "/2)**2" + "×" + format2((SINKANTAKASA(ia, II1)), "##0.000") + "=" + format2((SinFormulaHc(ia, II1)), "##0.000")
                                    LLLL = LenMbcs(Naiyo(1 + k + 1, 3))
                                    ZZZZD = 28 - LLLL
                                    If ZZZZD < 0 Then ZZZZD = 0
                                    Naiyo(1 + k + 1, 3) = Space(1) + Naiyo(1 + k + 1, 3) + Space(ZZZZD)
                                    Naiyo(1 + k + 1, 4) = "(3.14" + "×" + "(" + format2((SINTATY(ia, II1)), "##0.000") + "/2)**2" + "×" + format2((SINTATE(ia, II1)), "##0.000") + "-" + format2((SinFormulaHc(ia, II1)), "##0.000") + ")" + "×" + format2(SINKUGEKI(ia, II1) / 100, "0.000") + "=" + format2((SINSIKIKC(ia, II1)), "###0.000")
                                    LLLL = LenMbcs(Naiyo(1 + k + 1, 4))
                                    ZZZZD = 42 - LLLL
                                    If ZZZZD < 0 Then ZZZZD = 0
                                    Naiyo(1 + k + 1, 4) = Space(1) + Naiyo(1 + k + 1, 4) + Space(ZZZZD)
                                    Naiyo(1 + k + 1, 5) = format2((SINSIKITKC(ia, II1)), "###0.000") + "(m3/個)"

                                Case 3
                                    k = k + 1
                                    If Int((SINTATY(ia, II1)) * 1000 + 0.5001) / 1000 = Int((SINYOKO(ia, II1)) * 1000 + 0.5001) / 1000 Then
                                        Naiyo(1 + k + 1, 1) = " 浸透正方形ます"
                                    Else
                                        Naiyo(1 + k + 1, 1) = " 浸透矩形ます"
                                    End If
                                    Naiyo(1 + k + 1, 2) = ZZZZ
                                    Naiyo(1 + k + 1, 3) = "3.14×(" + format2((SINKANEN(ia, II1)), "##0.000") + "/2)**2" + "×" + format2((SINKANTAKASA(ia, II1)), "##0.000") + "=" + format2((SinFormulaHc(ia, II1)), "##0.000")
                                    LLLL = LenMbcs(Naiyo(1 + k + 1, 3))
                                    ZZZZD = 28 - LLLL
                                    If ZZZZD < 0 Then ZZZZD = 0
                                    Naiyo(1 + k + 1, 3) = Space(1) + Naiyo(1 + k + 1, 3) + Space(ZZZZD)
                                    Naiyo(1 + k + 1, 4) = "(" + format2((SINTATY(ia, II1)), "##0.000") + "×" + format2((SINYOKO(ia, II1)), "##0.000") + "×" + format2((SINTATE(ia, II1)), "##0.000") + "-" + format2((SinFormulaHc(ia, II1)), "##0.000") + ")" + "×" + format2(SINKUGEKI(ia, II1) / 100, "0.000") + "=" + format2((SINSIKIKC(ia, II1)), "###0.000")
                                    LLLL = LenMbcs(Naiyo(1 + k + 1, 4))
                                    ZZZZD = 42 - LLLL
                                    If ZZZZD < 0 Then ZZZZD = 0
                                    Naiyo(1 + k + 1, 4) = Space(1) + Naiyo(1 + k + 1, 4) + Space(ZZZZD)
                                    Naiyo(1 + k + 1, 5) = format2((SINSIKITKC(ia, II1)), "###0.000") + "(m3/個)"

                                Case 4
                                    k = k + 1
                                    Naiyo(1 + k + 1, 1) = " 大型浸透施設"
                                    Naiyo(1 + k + 1, 2) = ZZZZ
                                    ' Large facilities deduct nothing, so column 3 is empty and
                                    ' left unpadded.
                                    Naiyo(1 + k + 1, 3) = ""
                                    Naiyo(1 + k + 1, 4) = format2((SINTATY(ia, II1)), "##0.000") + "×" + format2((SINYOKO(ia, II1)), "##0.000") + "×" + format2((SINTATE(ia, II1)), "##0.000") + "×" + format2(SINKUGEKI(ia, II1) / 100, "0.000") + "=" + format2((SINSIKIKC(ia, II1)), "###0.000")
                                    LLLL = LenMbcs(Naiyo(1 + k + 1, 4))
                                    ZZZZD = 42 - LLLL
                                    If ZZZZD < 0 Then ZZZZD = 0
                                    Naiyo(1 + k + 1, 4) = Space(1) + Naiyo(1 + k + 1, 4) + Space(ZZZZD)
                                    Naiyo(1 + k + 1, 5) = format2((SINSIKITKC(ia, II1)), "###0.000") + "(m3/個)"

                                Case 5
                                    k = k + 1
                                    Naiyo(1 + k + 1, 1) = " 浸透池　　　"
                                    Naiyo(1 + k + 1, 2) = "底面浸透    "
                                    Naiyo(1 + k + 1, 3) = ""
                                    ' Mean of SINYOKO and SINTATY, times SINTATE, times the void
                                    ' ratio.
                                    Naiyo(1 + k + 1, 4) = "(" + format2((SINYOKO(ia, II1)), "##0.000") + "+" + format2((SINTATY(ia, II1)), "##0.000") + ")" + "/2×" + format2((SINTATE(ia, II1)), "##0.000") + "×" + format2(SINKUGEKI(ia, II1) / 100, "0.000") + "=" + format2((SINSIKIKC(ia, II1)), "###0.000")
                                    LLLL = LenMbcs(Naiyo(1 + k + 1, 4))
                                    ZZZZD = 42 - LLLL
                                    If ZZZZD < 0 Then ZZZZD = 0
                                    Naiyo(1 + k + 1, 4) = Space(1) + Naiyo(1 + k + 1, 4) + Space(ZZZZD)
                                    Naiyo(1 + k + 1, 5) = format2((SINSIKITKC(ia, II1)), "###0.000") + "(m3/個)"
                                Case 6
                                    k = k + 1
                                    Naiyo(1 + k + 1, 1) = " 透水性舗装　"
                                    Naiyo(1 + k + 1, 2) = "底面浸透    "
                                    Naiyo(1 + k + 1, 3) = ""
                                    LLLL = LenMbcs(Naiyo(1 + k + 1, 3))
                                    ZZZZD = 28 - LLLL
                                    If ZZZZD < 0 Then ZZZZD = 0
                                    ' Column 3 is padded even though empty, giving 29 spaces in
                                    ' all.
                                    Naiyo(1 + k + 1, 3) = Space(1) + Naiyo(1 + k + 1, 3) + Space(ZZZZD)
                                    Naiyo(1 + k + 1, 4) = "(" + format2((SINTATE(ia, II1)), "##0.000") + "+" + format2((SINTATY(ia, II1)), "##0.000") + ")" + "×" + format2(SINKUGEKI(ia, II1) / 100, "0.000") + "=" + format2((SINSIKIKC(ia, II1)), "###0.000")
                                    LLLL = LenMbcs(Naiyo(1 + k + 1, 4))
                                    ZZZZD = 42 - LLLL
                                    If ZZZZD < 0 Then ZZZZD = 0
                                    Naiyo(1 + k + 1, 4) = Space(1) + Naiyo(1 + k + 1, 4) + Space(ZZZZD)
                                    Naiyo(1 + k + 1, 5) = format2((SINSIKITKC(ia, II1)), "###0.000") + "(m3/m2)"

                            End Select
                        End If

                    Next II1
                Next ia


                If IyoshiTY = 1 Then
                    Mojisize = 3
                Else
                    Mojisize = 4
                End If

                ' The void table has a single header line.
                TATEP(1) = 1
                For i = 1 To k
                    TATEP(i + 1) = 1
                Next i
                Itate = 1 + i - 1
                DrawTable(PageX1, 0, 0, Mojisize, 0, 0, False, Nothing)

                ' Moves past 1 header line, k rows and one blank line.
                CurrentValue = CurrentValue + TATEP(1) + i - 1 + 1

            End If

        End Sub

        ''' <summary>
        ''' Fills Naiyo rows 2 to 4 with the Qo table header; facility rows start at row 5. Row 4
        ''' gives the symbols, and column 7 shows Qo as ko×Kf×Cw×Cm.
        ''' </summary>
        Public Sub Sub1_UsuiTaniprint()
            Naiyo(2, 1) = " 　　　　　　 "
            Naiyo(2, 2) = " 　　　　　　 "
            Naiyo(2, 3) = " 土壌の飽和"
            Naiyo(2, 4) = " 導入施設の"
            Naiyo(2, 5) = " 影響係数"
            Naiyo(2, 6) = " 影響係数"
            Naiyo(2, 7) = "   　　　　　　　    "
            Naiyo(3, 1) = " 　施　設　名 "
            Naiyo(3, 2) = "   浸透位置   "
            Naiyo(3, 3) = " 透水係数　"
            Naiyo(3, 4) = " 比浸透量　"
            Naiyo(3, 5) = "地下水位"
            Naiyo(3, 6) = "目づまり"
            Naiyo(3, 7) = "  単位設計浸透量Qo "
            Naiyo(4, 1) = ""
            Naiyo(4, 2) = ""
            Naiyo(4, 3) = "ko(m/hr)"
            Naiyo(4, 4) = "Kf(m2)"
            Naiyo(4, 5) = "Cw"
            Naiyo(4, 6) = "Cm"
            Naiyo(4, 7) = "ko×Kf×Cw×Cm"
        End Sub
    End Module
End Namespace
