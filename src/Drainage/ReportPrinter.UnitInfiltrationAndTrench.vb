' Prints the drainage report section on unit design infiltration. It draws a sketch of each
' infiltration facility in use, then a table of unit design infiltration Qo, the Kf and Qo formula
' for each facility and, when any facility has void storage, a table of unit void storage.
' UsuiTaniprint drives the section over the grid of facility type ia (1 to 6) and infiltration
' position II1 (1 to 5). It acts only on cells whose SINTANI, or SINSIKITKC for the storage table,
' is positive. Sub3_UsuiTaniprint places each sketch, HoSintoTrench and the other HoSinto routines
' draw it, and Sub1_UsuiTaniprint or Sub2_UsuiTaniprint fill the table headers in Naiyo before
' DrawTable prints them. All steps share CurrentValue as the print row, and each checks it against
' Igyosu and calls PRPAGE and PrintNewPage when the next block would not fit.
Option Strict Off
Option Explicit On

Namespace Drainage
    Partial Module ReportPrinter

        ''' <summary>
        ''' Builds the section in four passes over the same grid: sketches, the Qo table, the
        ''' formula text, then the void storage table. The sketch passes must visit cells in the
        ''' same order, because groups are matched to their recorded heights only by that order.
        ''' CurrentValue counts rows of 5 drawing units across all passes and is left below the last
        ''' printed block.
        ''' </summary>
        Public Sub UsuiTaniprint(ByVal Pict1 As Control)

            Dim ZZZZ As String
            ' KMAXC used below is this same kmaxc, since Visual Basic names are not
            ' case-sensitive.
            Dim i, k, ia, k1, kmax, kmaxc As Integer
            Dim drawRows As Integer
            Dim LLLL, ZZZZD As Single
            Dim memo As String
            Dim mmmm, mm As Integer
            ' IYO(g) holds the row height of sketch group g, filled by the first pass and read in
            ' the same order by the second pass and by Sub3_UsuiTaniprint; index 0 is not used.
            Dim IYO(20) As Integer
            Dim Ifossg As Integer
            ' KOUZYOU(ia) is the number of rows a sketch of facility type ia takes: 14 for
            ' trenches, 16 for cylindrical and rectangular pits, 15 for large facilities and 10
            ' for ponds and permeable paving.
            Dim KOUZYOU(6) As Integer

            CurrentValue = 0
            ' kmax counts the cells with positive SINSIKITKC; it decides whether the void storage
            ' table prints and sizes its page check.
            kmax = 0

            For ia = 1 To 6
                For II1 = 1 To 5
                    If SINSIKITKC(ia, II1) > 0 Then
                        kmax = kmax + 1
                    End If
                Next II1
            Next ia

            ' k1 counts the facilities in use. With none, the sketches are skipped, but the Qo
            ' title and a table with no facility rows still print.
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

            ' Two rows of gap after the title; the same +2 follows each page check below.
            CurrentValue = CurrentValue + 2
            If k1 > 0 Then
                ' Sketches per line: 2 when IyoshiTY is 1, otherwise 3, each in a 75-unit slot set
                ' by Sub3_UsuiTaniprint.
                If IyoshiTY = 1 Then
                    Ifossg = 2
                Else
                    Ifossg = 3
                End If

                mmmm = 0
                mm = 0
                ' JJJ is not declared here; in this pass it tracks the tallest sketch of the
                ' current group.
                JJJ = 0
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


                ' First pass groups the facilities in use, Ifossg at a time, and records each
                ' group's height as the tallest KOUZYOU among its members. Example with Ifossg 2
                ' and a trench, a cylindrical pit and a pond in use: IYO(1) = max(14, 16) = 16,
                ' and the pond alone closes at cell (6, 5) with IYO(2) = 10.
                For ia = 1 To 6
                    For II1 = 1 To 5
                        If SINTANI(ia, II1) > 0 Then
                            drawRows = KOUZYOU(ia)
                            mmmm = mmmm + 1
                            If JJJ < drawRows Then
                                JJJ = drawRows
                            End If
                        End If
                        ' The flush test runs on every cell, used or not, and must stay identical
                        ' to the one in the second pass so that mm reaches the same IYO entry in
                        ' both.
                        If mmmm = Ifossg Or (ia = 6 And II1 = 5) Then
                            mm = mm + 1
                            IYO(mm) = JJJ
                            mmmm = 0
                            JJJ = 0
                        End If
                    Next II1
                Next ia

                ' Reserves 13 rows before the sketches start; on a new page the row is set to -2,
                ' which the +2 below brings to 0.
                Ikosu = 13
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -2
                End If
                CurrentValue = CurrentValue + 2


                ' Mojisize 2 is the text size inside every sketch.
                Mojisize = 2

                mmmm = 0
                mm = 0
                ' Second pass draws each facility in use. Sub3_UsuiTaniprint counts it into its
                ' group, may start a new page for the group, and sets GX1, GY1; the routine for
                ' the facility type then draws at that point. For pits, positions 1 and 3 share
                ' one routine and position 2 uses the one ending in 2.
                For ia = 1 To 6
                    For II1 = 1 To 5
                        If SINTANI(ia, II1) > 0 Then
                            Sub3_UsuiTaniprint(mmmm, IYO, mm)

                            ' In HoSintoTrench, shown below, an IHONKAN other than 1 draws the
                            ' unit trench from the SIN* tables. The third argument, BAI, scales
                            ' every coordinate of the sketch and is 2.0 for large facilities and
                            ' paving.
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

                        ' At each group's end the row moves down by the group's recorded height.
                        ' Example: with IYO(1) = 16 and CurrentValue 4, the next group starts at
                        ' row 20, y = PageY1 + 100.
                        If mmmm = Ifossg Or (ia = 6 And II1 = 5) Then
                            mm = mm + 1
                            CurrentValue = CurrentValue + IYO(mm)
                            mmmm = 0
                        End If
                    Next II1
                Next ia
            End If

            ' Reserves one row per facility in use plus 5 for the Qo title, gap and header rows.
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
            ' Sub1_UsuiTaniprint fills header rows 2 to 4; facility rows follow from Naiyo row 5.
            Sub1_UsuiTaniprint()

            ' k numbers the facility rows, and 1 + k + 3 puts the first at row 5. KMAXC sums the
            ' rows reserved for the formula blocks: 4 for trenches and large facilities, 2 for the
            ' others.
            k = 0
            KMAXC = 0

            For ia = 1 To 6
                For II1 = 1 To 5
                    If SINTANI(ia, II1) > 0 Then
                        ' Position label: 1 side and bottom, 2 bottom, 3 side, 4 one side and
                        ' bottom, 5 one side; the trailing spaces keep the cells the same width.
                        ' Only trench and pit rows use it.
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
                                KMAXC = KMAXC + 4
                                ' Columns 3 to 7 hold ko, Kf, Cw, Cm and Qo, in the order of the
                                ' header from Sub1_UsuiTaniprint; Qo is per metre for trenches and
                                ' per pit for pits and large facilities.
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
                                ' Ponds and paving always read cell (ia, 1) and are labelled
                                ' bottom infiltration, whatever II1 is; their Qo is per square
                                ' metre.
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


            ' Table text is size 3 when IyoshiTY is 1 and 4 otherwise; the formula heading and
            ' text below reuse this size.
            If IyoshiTY = 1 Then
                Mojisize = 3
            Else
                Mojisize = 4
            End If

            ' TATEP gives the rows of each table band: 3 for the header, then 1 per facility.
            ' After the loop i is k + 1, so Itate is k + 1 bands; with k = 2 that is 3 bands, and
            ' CurrentValue then moves 3 + 2 = 5 rows.
            TATEP(1) = 3
            For i = 1 To k
                TATEP(i + 1) = 1
            Next i
            Itate = 1 + i - 1
            DrawTable(PageX1, 0, 0, Mojisize, 0, 0, False, Nothing)

            CurrentValue = CurrentValue + TATEP(1) + i - 1
            ' The formula section is checked as one block of KMAXC rows before its heading, and
            ' again per facility below.
            Ikosu = KMAXC
            If CurrentValue + Ikosu > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2

            ttl = "導入施設の比浸透量Kf(㎡)および単位設計浸透量Qoの計算式"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, Mojisize, 0)


            ' Formula pass: for each facility in use, a heading naming the facility and position,
            ' then the Kf derivation and Qo formula as paragraph text.
            For ia = 1 To 6
                For II1 = 1 To 5
                    If SINTANI(ia, II1) > 0 Then
                        ' Each facility needs 8 rows; a new page here starts at -1, so the +1
                        ' below puts the heading on row 0.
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
                                ' Square or rectangular is decided on sides rounded to 3 decimals:
                                ' 0.6004 gives Int(600.9001) / 1000 = 0.6, equal to 0.6, so that
                                ' pit is called square.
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

                        ' memo joins the Kf text SINKFS, the SINKFAS and SINKFBS parts when not
                        ' empty, and SINKFSS, with "@" between pieces. DanrakuPrint gets "@" as
                        ' its separator and the text starts at PageX1 + 5; its return value
                        ' becomes CurrentValue.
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

            ' The void storage table prints only when some cell has positive SINSIKITKC; it
            ' reserves 4 rows plus one per such cell.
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

                ' Rows start at Naiyo row 3, 1 + k + 1, under the single header row from
                ' Sub2_UsuiTaniprint. Cells are picked here by SINSIKITKC, not SINTANI, so this k
                ' can differ from the Qo table's.
                k = 0
                For ia = 1 To 6
                    For II1 = 1 To 5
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
                                    ' For a trench the pipe volume is 3.14×(diameter/2)**2 over a
                                    ' fixed length 1.0, and the void term subtracts it from
                                    ' W×D×1.0 and applies the void ratio, stored in percent and
                                    ' divided by 100.
                                    Naiyo(1 + k + 1, 3) = "3.14×(" + format2((SINKANEN(ia, II1)), "##0.000") + "/2)**2" + "×" + "1.0" + "=" + format2((SinFormulaHc(ia, II1)), "##0.000")
                                    ' Each formula cell is padded to a width of 28 in column 3 or
                                    ' 42 in column 4 as LenMbcs measures it, so the result column
                                    ' lines up; longer text gets no padding. Example: a 30-wide
                                    ' text in column 4 gets 12 spaces plus the leading one.
                                    LLLL = LenMbcs(Naiyo(1 + k + 1, 3))
                                    ZZZZD = 28 - LLLL
                                    If ZZZZD < 0 Then ZZZZD = 0
                                    Naiyo(1 + k + 1, 3) = Space(1) + Naiyo(1 + k + 1, 3) + Space(ZZZZD)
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
                                    ' Cylindrical pit: Hc is the body of diameter SINKANEN and
                                    ' height SINKANTAKASA, and the void term is a cylinder of
                                    ' diameter SINTATY and height SINTATE less Hc.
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
                                    ' The same 3-decimal rounding as the formula heading decides
                                    ' the square or rectangular name here.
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
                                    ' Rectangular pit: SINTATY × SINYOKO × SINTATE less Hc, times
                                    ' the void ratio.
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
                                    ' Large facilities have no Hc, so column 3 stays empty; the
                                    ' void term is the three sides times the void ratio.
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
                                    ' Pond: the mean of SINYOKO and SINTATY times SINTATE times
                                    ' the void ratio.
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
                                    Naiyo(1 + k + 1, 3) = Space(1) + Naiyo(1 + k + 1, 3) + Space(ZZZZD)
                                    ' Permeable paving: (SINTATE + SINTATY) × void ratio, per
                                    ' square metre.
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

                ' One header band and one band per row; CurrentValue then moves past the table and
                ' one blank row.
                TATEP(1) = 1
                For i = 1 To k
                    TATEP(i + 1) = 1
                Next i
                Itate = 1 + i - 1
                DrawTable(PageX1, 0, 0, Mojisize, 0, 0, False, Nothing)

                CurrentValue = CurrentValue + TATEP(1) + i - 1 + 1

            End If

        End Sub

        ''' <summary>
        ''' Fills Naiyo rows 2 to 4, the three header rows of the Qo table: two label rows for
        ''' columns 1 to 7, then a row of symbols ending in Qo = ko×Kf×Cw×Cm. UsuiTaniprint writes
        ''' facility rows from row 5 in the same column order.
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

        ''' <summary>
        ''' Fills Naiyo row 2 with the one-line header of the unit void storage table; facility rows
        ''' start at row 3. Column 3 holds the volume Hc of the perforated pipe or pit body, which
        ''' holds no gravel, column 4 the void storage of the facility less Hc, and column 5 the
        ''' result per metre, pit or square metre.
        ''' </summary>
        Public Sub Sub2_UsuiTaniprint()
            Naiyo(2, 1) = " 　施　設　名 "
            Naiyo(2, 2) = "  浸透位置  "
            Naiyo(2, 3) = " 透水管･ます本体の容量Hc(m3) "
            Naiyo(2, 4) = " 空隙貯留量(m3) "
            Naiyo(2, 5) = " 単位空隙貯留量 "
        End Sub

        ''' <summary>
        ''' Counts the drawing about to be printed into its group (mmmm) and sets GX1, GY1 for its
        ''' slot: slots sit 75 units apart from PageX1 + 20, all on the group's line, as in
        ''' PGJoken21Sub6. The first drawing of a group takes a new page when the group's height
        ''' IYO(mm + 1), measured by UsuiTaniprint's first pass, no longer fits.
        ''' </summary>
        Public Sub Sub3_UsuiTaniprint(ByRef mmmm As Integer, ByRef IYO() As Integer, ByRef mm As Integer)
            mmmm = mmmm + 1
            ' Only the first drawing of a group can start a page; the bound test keeps mm + 1
            ' inside IYO.
            If mmmm = 1 And mm + 1 <= UBound(IYO) Then
                If CurrentValue + IYO(mm + 1) > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    ' The new page starts at row 0 here, not -2, since no gap is added before the
                    ' drawing.
                    CurrentValue = 0
                End If
            End If
            ' Example: with 3 per line the third drawing has mmmm 3 and sits at x = PageX1 + 170;
            ' GY1 is the current row times 5.
            GX1 = PageX1 + 20 + (mmmm - 1) * 75
            GY1 = PageY1 + CurrentValue * 5
        End Sub

        ''' <summary>
        ''' Draws the infiltration trench sketch with its labels, then the formula block for
        ''' Q = ko×(3.093×H+1.34×W+0.677)×α×β×Cw×Cm, times L/3600 for a whole trench, the trench
        ''' formula of the pond report. IHONKAN=1 draws stage I1D of the pond at CurrentRow,
        ''' ColumnIndex2 from the *OLD tables, with D = DLOLD, W = LBOLD and L = DRAINLOLD, the
        ''' trench fields IORNOHEN compares. Any other IHONKAN draws the unit trench (per metre) in
        ''' section from the SIN* tables at (I1D, UNo), and UNo is then the infiltration position 1
        ''' to 5. Both callers give a position, so values are always printed. As in the other
        ''' facility sketches, rows are GY1 + IYC×BAI and each text line adds 2 to IYC.
        ''' </summary>
        Public Sub HoSintoTrench(ByVal Pict2 As System.Windows.Forms.Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByVal GX1 As Single, ByVal GY1 As Single, ByVal Mojisize As Single, ByVal I1D As Integer, ByVal UNo As Integer)
            Dim I1, J1 As Integer
            Dim KOUSUU As Single
            Dim IYC As Integer
            Dim ISOKUTEI As Integer
            Dim IDMYD As Integer
            Dim DLDDD, LBDDD, KEIDDD As Single
            Dim X1, Y1 As Single
            Dim SITATEMOJI, SITAYOKOMOJI As String
            Dim tani, ttl1, KEISUSTR, tankt As String
            Dim TMPKN As String
            Dim ISOKUSIDE, ISOKUSIDE1, ITEIMEN As Integer

            ' IHONKAN picks source and wording: 1 gives a pond stage with total flow Q in m3/s
            ' over length L and head symbol H; any other value gives unit flow Qo per metre and
            ' hour with depth symbol D.
            If IHONKAN = 1 Then
                SITATEMOJI = "設計浸透量Q(m3/s)"
                ' Qo per metre and hour times the trench length L, over 3600 s.
                SITAYOKOMOJI = "×L/3600"
                tani = "Q"
                ttl1 = "H"
                ' With no stage the coefficient text is empty, the sizes 0 and side-and-bottom
                ' infiltration is assumed.
                If I1D > 0 Then
                    KEISUSTR = format2(EIKYOKEISU1OLD(CurrentRow, ColumnIndex2, I1D, 1), "0.0##") & "×" & format2(EIKYOKEISU2OLD(CurrentRow, ColumnIndex2, I1D, 1), "0.0##")
                    DLDDD = DLOLD(CurrentRow, ColumnIndex2, I1D, 1)
                    LBDDD = LBOLD(CurrentRow, ColumnIndex2, I1D, 1)
                    KEIDDD = DRAINLOLD(CurrentRow, ColumnIndex2, I1D, 1)
                    ISOKUTEI = ISINICHID(CurrentRow, ColumnIndex2, I1D, 1)
                    ' ApplicableHeadCode is module state, passed to both HiSintoHoseiPrint calls
                    ' below.
                    ApplicableHeadCode = TEKIGOSUITO(CurrentRow, ColumnIndex2, I1D, 1)
                Else
                    KEISUSTR = ""
                    DLDDD = 0
                    LBDDD = 0
                    KEIDDD = 0
                    ISOKUTEI = 1
                    ApplicableHeadCode = 1
                End If
            Else
                SITATEMOJI = "単位設計浸透量Qo(m3/hr/m)"
                SITAYOKOMOJI = ""
                tani = "Qo"
                ttl1 = "D"
                ' Cw×Cm as numbers, the same SINSUI and SINME values shown in the Qo table; KEIDDD
                ' is 0 as the unit trench has no length.
                KEISUSTR = format2(SINSUI(I1D, UNo), "0.000") & "×" & format2(SINME(I1D, UNo), "0.000")
                DLDDD = SINTATE(I1D, UNo)
                LBDDD = SINTATY(I1D, UNo)
                KEIDDD = 0
                ' The unit drawing takes its position straight from UNo and always uses head code
                ' 1.
                ISOKUTEI = UNo
                ApplicableHeadCode = 1
            End If

            ' ISOKUTEI is the infiltration position, the face code HiSintoHoseiPrint takes for shape
            ' 5. It also picks the arrows: bottom for 1, 2 and 4, both side walls for 1 and 3, and
            ' only the near side wall for 4 and 5.
            Select Case ISOKUTEI
                Case 1
                    tankt = "側面･底面浸透"
                Case 2
                    tankt = "底面浸透"
                Case 3
                    tankt = "側面浸透"
                Case 4
                    tankt = "片側面･底面浸透"
                Case 5
                    tankt = "片側面浸透"
                Case Else
                    tankt = ""
            End Select
            If ISOKUTEI = 1 Or ISOKUTEI = 2 Or ISOKUTEI = 4 Then ITEIMEN = 1 Else ITEIMEN = 0
            If ISOKUTEI = 1 Or ISOKUTEI = 3 Then ISOKUSIDE = 1 Else ISOKUSIDE = 0
            If ISOKUTEI = 1 Or ISOKUTEI = 3 Or ISOKUTEI = 4 Or ISOKUTEI = 5 Then ISOKUSIDE1 = 1 Else ISOKUSIDE1 = 0

            If IHONKAN = 1 Then
                ' Stage heading, then the position text 3 BAI lower.
                ttl = I1D & "段目 浸透トレンチ(敷高=施設上面になるように自動セット)"
                PrnText(GX1, GY1, 0, ttl, 0, Mojisize, 0)
                ttl = tankt
                PrnText(GX1 + 2 * BAI, GY1 + 3 * BAI, 0, ttl, 0, Mojisize, 0)

                ' The trench in perspective: the end face W×D at x 8 to 20 and y 14 to 28 BAI, and
                ' the length L running back 20 BAI right and 8 BAI up. GX2, GY2 are left at the
                ' far top corner.
                GX2 = GX1 + 40 * BAI
                GY2 = GY1 + 6 * BAI
                Poligon(GX1 + 8 * BAI, GY1 + 14 * BAI, GX1 + 20 * BAI, GY1 + 14 * BAI, GX2, GY2, GX1 + 28 * BAI, GY2, PRITPB, 1, 0, 0)        '上
                Poligon(GX1 + 20 * BAI, GY1 + 14 * BAI, GX2, GY2, GX2, GY1 + 20 * BAI, GX1 + 20 * BAI, GY1 + 28 * BAI, PRITPB, 1, 0, 0)        '側面
                Poligon(GX1 + 8 * BAI, GY1 + 14 * BAI, GX1 + 20 * BAI, GY1 + 14 * BAI, GX1 + 20 * BAI, GY1 + 28 * BAI, GX1 + 8 * BAI, GY1 + 28 * BAI, PRITPB, 1, 0, 0)        '端面
                ' Hidden edges of the far bottom corner, dotted.
                PrnLine(GX1 + 8 * BAI, GY1 + 28 * BAI, GX1 + 28 * BAI, GY1 + 20 * BAI, PRITPP, 2, 0)
                PrnLine(GX1 + 28 * BAI, GY1 + 20 * BAI, GX1 + 28 * BAI, GY2, PRITPP, 2, 0)
                PrnLine(GX1 + 28 * BAI, GY1 + 20 * BAI, GX2, GY1 + 20 * BAI, PRITPP, 2, 0)
                '透水管
                PrnCircle(GX1 + 14 * BAI, GY1 + 17.5 * BAI, 2 * BAI, 0, 0, PRITPB, 0, 0)
                PrnLine(GX1 + 14 * BAI, GY1 + 15.5 * BAI, GX1 + 34 * BAI, GY1 + 7.5 * BAI, PRITPP, 2, 0)
                PrnLine(GX1 + 14 * BAI, GY1 + 19.5 * BAI, GX1 + 34 * BAI, GY1 + 11.5 * BAI, PRITPP, 2, 0)
                '砕石
                ' Five rows of 8 stones fill the end face below the pipe, and three rows of two
                ' stand on each side of it.
                For J1 = 1 To 5
                    For I1 = 1 To 8
                        PrnCircle(GX1 + 9 * BAI + (I1 - 1) * 1.5 * BAI, GY1 + 21 * BAI + (J1 - 1) * 1.5 * BAI, 0.3 * BAI, 0, 0, PRITPP, 0, 0)
                    Next I1
                Next J1
                For J1 = 1 To 3
                    KOUSUU = 0
                    For I1 = 1 To 2
                        KOUSUU = KOUSUU + 1
                        PrnCircle(GX1 + 9 * BAI + (KOUSUU - 1) * 1.5 * BAI, GY1 + 15.5 * BAI + (J1 - 1) * 1.5 * BAI, 0.3 * BAI, 0, 0, PRITPP, 0, 0)
                        PrnCircle(GX1 + 19 * BAI - (KOUSUU - 1) * 1.5 * BAI, GY1 + 15.5 * BAI + (J1 - 1) * 1.5 * BAI, 0.3 * BAI, 0, 0, PRITPP, 0, 0)
                    Next I1
                Next J1

                '敷高
                PrnLine(GX2 + 1 * BAI, GY2, GX2 + 4 * BAI, GY2, PRITPP, 0, 0)
                ' The invert height label sits beside the far top corner, read from HLLOLD for the
                ' same stage.
                ttl = "敷高HL=" & format2(HLLOLD(CurrentRow, ColumnIndex2, I1D, 1), "###0.000") & "(m)"
                PrnText(GX2 + 5 * BAI, GY2 + 1 * BAI, 0, ttl, 0, Mojisize, 0)
                '高さ
                ITangle = 1
                TMPKN = "D=" & format2(DLDDD, "#0.000") & "(m)"
                SunposenP(2, GX1 + 1 * BAI, GY1 + 14 * BAI, GX1 + 1 * BAI, GY1 + 28 * BAI, TMPKN, 1, 1, Mojisize, 0)
                ITangle = 0
                '幅
                TMPKN = "W=" & format2(LBDDD, "###0.000") & "(m)"
                SunposenP(1, GX1 + 8 * BAI, GY1 + 34 * BAI, GX1 + 20 * BAI, GY1 + 34 * BAI, TMPKN, 1, 1, Mojisize, 0)
                '延長
                ' ITangle 2 turns the label along the sloping length dimension.
                PrnLine(GX2, GY1 + 21 * BAI, GX2, GY1 + 25 * BAI, PRITPP, 0, 0)
                TMPKN = "L=" & format2(KEIDDD, "###0.000") & "(m)"
                ITangle = 2
                SunposenP(1, GX1 + 20 * BAI, GY1 + 34 * BAI, GX2, GY1 + 26 * BAI, TMPKN, 2, 1, Mojisize, 0)
                ITangle = 0
                '空隙率
                ttl = "空隙率=" & format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, 1), "##0.0") & "(%)"
                PrnText(GX2 + 5 * BAI, GY1 + 13 * BAI, 0, ttl, 0, Mojisize, 0)
                '土壌の飽和透水係数
                ttl = "土壌の飽和透水係数ko(Qt/Kt)=" & format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, 1), "#0.0###") & "(m/hr)"
                PrnText(GX1 + 24 * BAI, GY1 + 36 * BAI, 0, ttl, 0, Mojisize, 0)

                '浸透方向の矢印
                If ITEIMEN = 1 Then
                    ' Down from the end face at x 11, 14 and 17, then along the sloping bottom
                    ' edge, each 1.2 BAI higher.
                    For I1 = 1 To 3
                        X1 = GX1 + 8 * BAI + 3 * I1 * BAI
                        Y1 = GY1 + 32 * BAI
                        PrnLine(X1, GY1 + 28.5 * BAI, X1, Y1, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 - 1 * BAI, Y1 - 2 * BAI, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 + 1 * BAI, Y1 - 2 * BAI, PRITPP, 0, 0)
                    Next I1
                    For I1 = 1 To 5
                        X1 = GX1 + 20 * BAI + 3 * I1 * BAI
                        ' Along the length, each arrow sits 3 BAI further right and 1.2 BAI
                        ' higher; the fifth ends at x + 35 BAI, y + 26 BAI.
                        Y1 = GY1 + 32 * BAI - 1.2 * I1 * BAI
                        PrnLine(X1, Y1 - 3.5 * BAI, X1, Y1, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 - 1 * BAI, Y1 - 2 * BAI, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 + 1 * BAI, Y1 - 2 * BAI, PRITPP, 0, 0)
                    Next I1
                End If
                If ISOKUSIDE = 1 Then
                    ' Out of the far side wall, drawn from the left edge of the end face.
                    For I1 = 1 To 4
                        X1 = GX1 + 4 * BAI
                        ' Four arrows 2.5 BAI apart, ending at y + 17.5 to + 25 BAI.
                        Y1 = GY1 + 15 * BAI + 2.5 * I1 * BAI
                        PrnLine(GX1 + 7.5 * BAI, Y1 - 2 * BAI, X1, Y1, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 + 2 * BAI, Y1 - 2 * BAI, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 + 2.5 * BAI, Y1 - 0.5 * BAI, PRITPP, 0, 0)
                    Next I1
                End If
                If ISOKUSIDE1 = 1 Then
                    ' Out of the near side wall, from its far edge.
                    For I1 = 1 To 4
                        X1 = GX2 + 4 * BAI
                        ' With GY2 at GY1 + 6 BAI these end at y + 10.5 to + 18 BAI, beside the
                        ' sloping far face.
                        Y1 = GY2 + 2 * BAI + 2.5 * I1 * BAI
                        PrnLine(GX2 + 0.5 * BAI, Y1 - 2 * BAI, X1, Y1, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 - 2 * BAI, Y1 - 2 * BAI, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 - 2.5 * BAI, Y1 - 0.5 * BAI, PRITPP, 0, 0)
                    Next I1
                End If

                ' The formula block starts below the ko line.
                IYC = 37
            Else
                ' The unit trench in section, W×D at GX1, GY1, its top 5 BAI below the ground.
                GX2 = GX1 + 30 * BAI
                GY2 = GY1 + 20 * BAI
                PrnLine(GX1 - 5 * BAI, GY1 - 5 * BAI, GX2 + 5 * BAI, GY1 - 5 * BAI, PRITPP, 0, 0)
                GimenSirusiP(Pict2, GX1 - 3 * BAI, GY1 - 5 * BAI)
                GimenSirusiP(Pict2, GX2 - 1 * BAI, GY1 - 5 * BAI)
                PrnBox(GX1, GY1, GX2, GY2, PRITPB, 0, 0)
                Water(Pict2, GX1 + 5 * BAI, GY1, " ")
                '透水管
                PrnCircle(GX1 + 15 * BAI, GY1 + 6 * BAI, 3.5 * BAI, 0, 0, PRITPB, 0, 0)
                PrnCircle(GX1 + 15 * BAI, GY1 + 6 * BAI, 2.8 * BAI, 0, 0, PRITPP, 0, 0)
                ttl = "透水管φ" & format2(SINKANEN(I1D, UNo), "#0.000") & "(m)"
                PrnText(GX1 + 8 * BAI, GY1 + 10.5 * BAI, 0, ttl, 0, Mojisize, 0)
                '砕石
                ' A cluster of 2 and 1 stones in each top corner, and three rows of 9 in the lower
                ' part, every other row set 1.5 BAI right.
                For J1 = 1 To 2
                    KOUSUU = 0
                    For I1 = 1 To 3 - J1
                        KOUSUU = KOUSUU + 1
                        PrnCircle(GX1 + 0.9 * BAI + (KOUSUU - 1) * 1.5 * BAI, GY1 + 0.75 * BAI + (J1 - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
                        PrnCircle(GX2 - 0.9 * BAI - (KOUSUU - 1) * 1.5 * BAI, GY1 + 0.75 * BAI + (J1 - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
                    Next I1
                Next J1
                For J1 = 1 To 3
                    For I1 = 1 To 9
                        ' ((J1 + 1) Mod 2) is 0 for rows 1 and 3 and 1 for row 2, so row 2's first
                        ' stone is at x + 3 BAI instead of + 1.5; rows sit at y + 14, 16.5 and 19
                        ' BAI.
                        PrnCircle(GX1 + 1.5 * BAI + (I1 - 1) * 3 * BAI + ((J1 + 1) Mod 2) * 1.5 * BAI, GY1 + 14 * BAI + (J1 - 1) * 2.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
                    Next I1
                Next J1
                ' Leader from the lower right of the box to the void ratio label.
                PrnLine(GX2 - 2 * BAI, GY2 - 2.5 * BAI, GX2 + 6 * BAI, GY2 + 5 * BAI, PRITPP, 0, 0)
                ttl = "砕石空隙率=" & format2(SINKUGEKI(I1D, UNo), "#0.0") & "(%)"
                PrnText(GX2 + 6 * BAI, GY2 + 4 * BAI, 0, ttl, 0, Mojisize, 0)

                ' D on the left, clear of the side arrows, and W under the bottom arrows.
                ITangle = 1
                TMPKN = "D=" & format2(DLDDD, "#0.000") & "(m)"
                SunposenP(2, GX1 - 7 * BAI, GY1, GX1 - 7 * BAI, GY2, TMPKN, 1, 1, Mojisize, 0)
                ITangle = 0
                TMPKN = "W=" & format2(LBDDD, "#0.000") & "(m)"
                SunposenP(1, GX1, GY2 + 6 * BAI, GX2, GY2 + 6 * BAI, TMPKN, 2, 1, Mojisize, 0)

                '浸透方向の矢印
                If ITEIMEN = 1 Then
                    For I1 = 1 To 8
                        ' Eight bottom arrows 3.3 BAI apart, at x + 3.3 to + 26.4 BAI, inside the
                        ' 30 BAI width.
                        X1 = GX1 + 3.3 * I1 * BAI
                        Y1 = GY2 + 4 * BAI
                        PrnLine(X1, GY2 + 0.5 * BAI, X1, Y1, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 - 1 * BAI, Y1 - 2 * BAI, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 + 1 * BAI, Y1 - 2 * BAI, PRITPP, 0, 0)
                    Next I1
                End If
                If ISOKUSIDE = 1 Then
                    For I1 = 1 To 4
                        X1 = GX1 - 4 * BAI
                        ' Side arrows 3.5 BAI apart, ending at y + 8.5 to + 19 BAI, within the 20
                        ' BAI depth.
                        Y1 = GY1 + 5 * BAI + 3.5 * I1 * BAI
                        PrnLine(GX1 - 0.5 * BAI, Y1 - 2 * BAI, X1, Y1, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 + 2 * BAI, Y1 - 2 * BAI, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 + 2.5 * BAI, Y1 - 0.5 * BAI, PRITPP, 0, 0)
                    Next I1
                End If
                If ISOKUSIDE1 = 1 Then
                    ' One-side infiltration is drawn on the right wall.
                    For I1 = 1 To 4
                        X1 = GX2 + 4 * BAI
                        Y1 = GY1 + 5 * BAI + 3.5 * I1 * BAI
                        PrnLine(GX2 + 0.5 * BAI, Y1 - 2 * BAI, X1, Y1, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 - 2 * BAI, Y1 - 2 * BAI, PRITPP, 0, 0)
                        PrnLine(X1, Y1, X1 - 2.5 * BAI, Y1 - 0.5 * BAI, PRITPP, 0, 0)
                    Next I1
                End If

                ' The heading goes 4 rows below 32, clear of the W label, and the sections 2 rows
                ' after it.
                IYC = 32
                IYC = IYC + 4
                ttl = "浸透トレンチ(" & tankt & "の場合)"
                PrnTani(GX1, GY1 + IYC * BAI, 0, ttl, 0, 3, 0)
                IYC = IYC + 2
            End If

            ' Design infiltration for this position. With IndexMain 1 the coefficient values
            ' follow the formula; otherwise the symbols Cw×Cm.
            IYC = IYC + 2
            ttl = tankt & "の場合の" & SITATEMOJI
            PrnTani(GX1, GY1 + IYC * BAI, 0, ttl, 0, Mojisize, 0)
            IYC = IYC + 2
            If IndexMain = 1 Then
                ttl = "  " & tani & "=ko×(3.093×" & ttl1 & "+1.34×W+0.677)×α×β×" & KEISUSTR & SITAYOKOMOJI
            Else
                ttl = "  " & tani & "=ko×(3.093×" & ttl1 & "+1.34×W+0.677)×α×β×Cw×Cm" & SITAYOKOMOJI
            End If
            PrnTani(GX1, GY1 + IYC * BAI, 0, ttl, 0, Mojisize, 0)

            ' α with W filled in, for no added head.
            IYC = IYC + 2
            If IHONKAN = 1 Then
                ttl = "(H≦D)の場合 α(浸透位置による補正係数),β=1"
            Else
                ttl = "付加水圧なしの場合 α(浸透位置による補正係数),β=1"
            End If
            PrnTani(GX1 + 2 * BAI, GY1 + IYC * BAI, 0, ttl, 0, Mojisize, 0)
            ' The text HiSintoHoseiPrint returns for shape 5, section 2 and this position is
            ' printed by DanrakuPrint split at "@"; its return value is the next IYC, so rows keep
            ' counting in BAI steps.
            FileNameKey = HiSintoHoseiPrint(5, ISOKUTEI, 2, DLDDD, LBDDD, KEIDDD, 0, 0, 0, 0, 0, 0, IHONKAN, ApplicableHeadCode)
            IYC = DanrakuPrint(FileNameKey, "@", GX1 + 4 * BAI, GY1, IYC, BAI, 2, Mojisize)

            ' The flow at H=D, for a drawn stage in the main report.
            If IHONKAN = 1 And IndexMain = 1 And I1D > 0 Then
                ' IORNOHEN maps the stage to the index SintoryoS takes; 0 means there is no flow
                ' to print.
                IDMYD = IORNOHEN(I1D)
                If IDMYD > 0 Then
                    IYC = DanrakuPrint("H=Dの浸透量Qd=" & SintoryoS(CurrentRow, ColumnIndex2, IDMYD), "@", GX1 + 4 * BAI, GY1, IYC, BAI, 2, Mojisize)
                End If
            End If

            ' With added head, α and β with D and W filled in.
            IYC = IYC + 2
            If IHONKAN = 1 Then
                ttl = "(H＞D)付加水圧ありの場合 β(付加水圧による補正係数):h=H-D"
            Else
                ttl = "付加水圧ありの場合 β(付加水圧による補正係数),h:付加水位(m)"
            End If
            PrnTani(GX1 + 2 * BAI, GY1 + IYC * BAI, 0, ttl, 0, Mojisize, 0)
            ' Section 4 in place of 2 gives the added-head text; every other argument matches the
            ' call above.
            FileNameKey = HiSintoHoseiPrint(5, ISOKUTEI, 4, DLDDD, LBDDD, KEIDDD, 0, 0, 0, 0, 0, 0, IHONKAN, ApplicableHeadCode)
            IYC = DanrakuPrint(FileNameKey, "@", GX1 + 4 * BAI, GY1, IYC, BAI, 2, Mojisize)

            IYC = IYC + 2
            ' The closing line says the flow follows by substituting α and β, and H = D as well
            ' for a pond stage.
            If IHONKAN = 1 Then
                ttl = SITATEMOJI & "の式にH=Dとα,βの値を代入して求める｡"
            Else
                ttl = SITATEMOJI & "の式にα,βの値を代入して求める｡"
            End If
            PrnTani(GX1 + 4 * BAI, GY1 + IYC * BAI, 0, ttl, 0, Mojisize, 0)
        End Sub
    End Module
End Namespace
