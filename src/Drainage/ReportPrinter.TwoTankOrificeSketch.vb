' Lays out a schematic for a two-tank flood-control pond by calling shared coordinate-based
' drawing helpers, in one of two modes chosen by IHEIMENDAN. Mode 1 draws a plan view beside an
' a-a' cross-section, with fixed labels. Mode 2 draws a longitudinal section of the outlet element
' chosen by IMASIKE, labelled either with input names or with values read for the current row, and
' then the discharge formula for that element. Every coordinate is GX1 or GY1 plus a multiple of
' BAI, so BAI scales the whole figure. The helpers also read module state (ttl, ITangle, XXX1 and
' the three formula-label fields), so each of these must be assigned before the call that uses it.
Option Strict Off
Option Explicit On


Namespace Drainage
Partial Module ReportPrinter

    '######################################################################################
    '                      《　ＨｏＯｒｉｆｉｓＴｏＳｈｉＧａＴａ　》
    '　関数（オリフィス／越流堰の記号）
    '
    '    （引数）　
    '        Pict2 : 表示するピクチャーのクラス
    '        IHEIMENDAN : 流入槽(1,2)
    '        IMASIKE : オリフィス(1),ゲート(2),越流堰(3)
    '        IENBOX1 : 流入槽内オリフィス等（（箱(1),円(2)）
    '        IENBOX2 : 調節池内オリフィス等（（箱(1),円(2)）
    '        BAI: X軸とY軸の割合
    '########################################################################################
    Public Sub HoOrifisToshiGata(ByVal Pict2 As System.Windows.Forms.Control, ByVal IHEIMENDAN As Integer,
                                  ByVal IMASIKE As Integer, ByVal IENBOX1 As Integer, ByVal IENBOX2 As Integer,
                                  ByVal BAI As Single, ByVal GX1 As Single, ByVal GY1 As Single, ByVal Mojisize As Single, ByVal I1D As Integer,
                                 ByVal I5D As Integer)

        ' TAN1 holds the caption for each dimension line. TANqc1 and TANqc2 hold the two
        ' coefficients formatted to three decimals, for the result-view formulas.
        Dim TAN1 As String
        Dim TANqc1 As String
        Dim TANqc2 As String
        ' ITEN1 is passed as the last argument of most label calls: 9 in the input-items view and
        ' 0 in the result view.
        Dim ITEN1 As Long
        ' ITEN2 records which view is being drawn: 0 for input items (labels name the quantities)
        ' and 1 for results (labels show formatted values). Almost every later branch tests it.
        Dim ITEN2 As Integer
        ' I12 is the last argument of some shape and label calls. It is set to 12 or 0 just before
        ' each call, depending on which element the view is about.
        Dim I12 As Long
        ' These five values start at 0, and any value that the IMASIKE case below does not load
        ' stays 0.
        Dim HLL As Double
        Dim buhabaL As Single
        Dim buketL As Single
        Dim KEIC1L As Single
        Dim KEIC2L As Single
        Dim I As Integer

        Select Case IHEIMENDAN

            Case 1 '平面断面図

                ' Shifts the origin 4.5 BAI left and 1 BAI down before the plan view is drawn. For
                ' example, GX1 = 100 and GY1 = 50 with BAI = 2 become 91 and 52.
                GX1 = GX1 - 18 / 4 * BAI
                GY1 = GY1 + 1 * BAI

                ' The run of spaces pushes the "(a-a' section)" heading to the right, over the
                ' section drawn after the origin moves.
                ttl = "２槽式洪水調節池参考図" & Space(2) & "(平面図)" & Space(18) & "(a-a'断面図)"
                PrnText(GX1 + 9 * BAI, GY1 + 0 * BAI, 0, ttl, 0, 4, 0)


                ' Section-mark tick from x 6.5 to 7.7 BAI at y 10. VB's "/" is floating division,
                ' so 26/4 gives 6.5, not 6.
                PrnLine(GX1 + 26 / 4 * BAI, GY1 + 10 * BAI, GX1 + 30.8 / 4 * BAI, GY1 + 10 * BAI, PRITPP, 0, 0)
                ttl = "a"
                PrnText(GX1 + 22.8 / 4 * BAI, GY1 + 42 / 4 * BAI, 0, ttl, 0, 4, 0)

                ' The matching tick on the far side runs from x 30.5 to 31.7 BAI, and the a' label
                ' sits at x 32.
                PrnLine(GX1 + 122 / 4 * BAI, GY1 + 10 * BAI, GX1 + 126.8 / 4 * BAI, GY1 + 10 * BAI, PRITPP, 0, 0)
                ttl = "a'"
                PrnText(GX1 + 32 * BAI, GY1 + 42 / 4 * BAI, 0, ttl, 0, 4, 0)

                ' Upstream channel walls at x 9 and 14 BAI lead into the inlet-tank box (x 8 to
                ' 15, y 6 to 13). The small box from x 10.5 to 12.5 at y 12.8 to 13 sits on the
                ' box's lower edge, where the orifice label is placed.
                PrnLine(GX1 + 9 * BAI, GY1 + 1 * BAI, GX1 + 9 * BAI, GY1 + 6 * BAI, PRITPB, 0, 0)
                PrnLine(GX1 + 14 * BAI, GY1 + 1 * BAI, GX1 + 14 * BAI, GY1 + 6 * BAI, PRITPB, 0, 0)
                PrnBox(GX1 + 8 * BAI, GY1 + 6 * BAI, GX1 + 15 * BAI, GY1 + 13 * BAI, PRITPB, 0, 0)
                PrnBox(GX1 + 42 / 4 * BAI, GY1 + 51.2 / 4 * BAI, GX1 + 50 / 4 * BAI, GY1 + 13 * BAI, PRITPB, 0, 0)

                ' Downstream channel walls at x 10 and 13 BAI run from the tank's lower edge at y
                ' 13 to y 18.
                PrnLine(GX1 + 10 * BAI, GY1 + 13 * BAI, GX1 + 10 * BAI, GY1 + 18 * BAI, PRITPB, 0, 0)
                PrnLine(GX1 + 13 * BAI, GY1 + 13 * BAI, GX1 + 13 * BAI, GY1 + 18 * BAI, PRITPB, 0, 0)

                ' The pond box spans x 15 to 30 BAI and shares its left edge with the tank. The
                ' thin box at x 14.8 to 15, y 8.5 to 10.5 lies on that shared edge, beside the
                ' flap-gate label.
                PrnBox(GX1 + 15 * BAI, GY1 + 3 * BAI, GX1 + 30 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
                PrnBox(GX1 + 59.2 / 4 * BAI, GY1 + 34 / 4 * BAI, GX1 + 15 * BAI, GY1 + 42 / 4 * BAI, PRITPB, 0, 0)

                ttl = "水路"
                PrnText(GX1 + 10.5 * BAI, GY1 + 3 * BAI, 0, ttl, 0, Mojisize, 0)
                ttl = "水路"
                PrnText(GX1 + 10.5 * BAI, GY1 + 16 * BAI, 0, ttl, 0, Mojisize, 0)
                ttl = "流入槽"
                PrnText(GX1 + 9 * BAI, GY1 + 10 * BAI, 0, ttl, 0, Mojisize, 0)
                ttl = "調節池"
                PrnText(GX1 + 20 * BAI, GY1 + 10 * BAI, 0, ttl, 0, Mojisize, 0)
                ttl = "↓"
                PrnText(GX1 + 11 * BAI, GY1 + 4 * BAI, 0, ttl, 0, Mojisize, 0)
                ttl = "↓"
                PrnText(GX1 + 11 * BAI, GY1 + 12 * BAI, 0, ttl, 0, Mojisize, 0)
                ttl = "ｵﾘﾌｨｽ"
                PrnText(GX1 + 10 * BAI, GY1 + 12.8 * BAI, 0, ttl, 0, Mojisize, 0)
                ttl = "↓"
                PrnText(GX1 + 11 * BAI, GY1 + 17 * BAI, 0, ttl, 0, Mojisize, 0)
                For I = 1 To 5
                    ttl = "→"
                    PrnText(GX1 + 13 * BAI, GY1 + (5 + I + 2) * BAI, 0, ttl, 0, Mojisize, 0)
                Next I

                ' ITangle is set to 1 only around this one label and reset to 0 straight after.
                ' Because it is a shared field, leaving it at 1 would change every later text
                ' call.
                ITangle = 1
                ttl = "ﾌﾗｯﾌﾟｹﾞｰﾄ"
                PrnText(GX1 + 16 * BAI, GY1 + 8 * BAI, 0, ttl, 0, Mojisize, 0)
                ITangle = 0
                ttl = "←"
                PrnText(GX1 + 16 * BAI, GY1 + 10 * BAI, 0, ttl, 0, Mojisize, 0)


                ' Moves the origin right by 102/4 = 25.5 BAI and up by 2 BAI for the section
                ' drawing. With BAI = 2 that is +51 and -4.
                GX1 = GX1 + 102 / 4 * BAI
                GY1 = GY1 - 2 * BAI

                ' Section outline: tank wall at x 8 BAI, floor at y 16, dividing wall at x 15 from
                ' y 14 up to y 9, and the pond's far wall at x 29.5 (118/4).
                PrnLine(GX1 + 8 * BAI, GY1 + 6 * BAI, GX1 + 8 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
                PrnLine(GX1 + 8 * BAI, GY1 + 16 * BAI, GX1 + 15 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
                PrnLine(GX1 + 15 * BAI, GY1 + 14 * BAI, GX1 + 15 * BAI, GY1 + 9 * BAI, PRITPB, 0, 0)
                PrnLine(GX1 + 15 * BAI, GY1 + 16 * BAI, GX1 + 118 / 4 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
                PrnLine(GX1 + 118 / 4 * BAI, GY1 + 16 * BAI, GX1 + 118 / 4 * BAI, GY1 + 6 * BAI, PRITPB, 0, 0)
                ' Separate water-surface lines: y 11 BAI over the tank (x 8 to 15) and y 10 BAI
                ' over the pond (x 15 to 29.5). Each line gets a Water mark.
                PrnLine(GX1 + 8 * BAI, GY1 + 11 * BAI, GX1 + 15 * BAI, GY1 + 11 * BAI, PRITPP, 0, 0)
                Water(Pict2, GX1 + 42 / 4 * BAI, GY1 + 11 * BAI, " ")
                PrnLine(GX1 + 15 * BAI, GY1 + 10 * BAI, GX1 + 118 / 4 * BAI, GY1 + 10 * BAI, PRITPP, 0, 0)
                Water(Pict2, GX1 + 21 * BAI, GY1 + 10 * BAI, " ")


                ttl = "流入槽"
                PrnText(GX1 + 10 * BAI, GY1 + 6 * BAI, 0, ttl, 0, Mojisize, 0)

                ttl = "越流堰"
                PrnText(GX1 + 14 * BAI, GY1 + 17 / 2 * BAI, 0, ttl, 0, Mojisize, 0)

                ttl = "調節池"
                PrnText(GX1 + 20 * BAI, GY1 + 6 * BAI, 0, ttl, 0, Mojisize, 0)

                ' Orifice box from x 10.5 to 12.5 BAI and y 14 to 16, resting on the tank floor.
                ' Its label is split over two rows to fit inside the box.
                PrnBox(GX1 + 42 / 4 * BAI, GY1 + 14 * BAI, GX1 + 50 / 4 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
                ttl = "ｵﾘﾌ"
                PrnText(GX1 + 11 * BAI, GY1 + 15 * BAI, 0, ttl, 0, Mojisize, 0)
                ttl = "ｨｽ"
                PrnText(GX1 + 11 * BAI, GY1 + 16 * BAI, 0, ttl, 0, Mojisize, 0)

                ' For IMASIKE 1, a slanted line from (13.5, 15) to (15, 14) closes the gap left in
                ' the dividing wall. Otherwise the wall is extended down to 16.2 BAI and two
                ' filled boxes are drawn, the second reaching up to y 9.
                If IMASIKE = 1 Then
                    PrnLine(GX1 + 54 / 4 * BAI, GY1 + 15 * BAI, GX1 + 15 * BAI, GY1 + 14 * BAI, PRITPB, 0, 0)
                Else

                    PrnLine(GX1 + 15 * BAI, GY1 + 14 * BAI, GX1 + 15 * BAI, GY1 + 81 / 5 * BAI, PRITPB, 0, 0)
                    PrnBoxPaint(GX1 + 16 * BAI, GY1 + 15 * BAI, GX1 + 18 * BAI, GY1 + 16 * BAI, 0, 10)
                    PrnBoxPaint(GX1 + 66 / 4 * BAI, GY1 + 15 * BAI, GX1 + 70 / 4 * BAI, GY1 + 9 * BAI, 0, 10)
                End If

                ' The caption follows the same split as the drawing above: flap gate for IMASIKE
                ' 1, pump for any other value.
                If IMASIKE = 1 Then
                    ttl = "ﾌﾟﾗｯﾌﾟｹﾞ-ﾄ(ｵﾘﾌｨｽ)"
                    PrnText(GX1 + 62 / 4 * BAI, GY1 + 16 * BAI, 0, ttl, 0, Mojisize, 0)
                Else
                    ttl = "ポンプ"
                    PrnText(GX1 + 18 * BAI, GY1 + 16 * BAI, 0, ttl, 0, Mojisize, 0)
                End If


            Case 2 '縦断面図



                ' Loads the values for the chosen element from arrays indexed by CurrentRow and
                ' ColumnIndex2, plus I1D and I5D where the array takes them. An IMASIKE outside 1
                ' to 3 loads nothing, so all five values stay 0.
                Select Case IMASIKE
                    Case 1
                        HLL = MasuHeight(CurrentRow, ColumnIndex2, I1D, I5D)
                        buhabaL = LBMASU(CurrentRow, ColumnIndex2, I1D, I5D)
                        buketL = DLMASU(CurrentRow, ColumnIndex2, I1D, I5D)
                        KEIC1L = KEIC1MASU(CurrentRow, ColumnIndex2, I1D, I5D)
                        KEIC2L = KEIC2MASU(CurrentRow, ColumnIndex2, I1D, I5D)

                    Case 2
                        ' The height array here is indexed with a literal 1 as its third
                        ' subscript; I1D and I5D are not used for it.
                        HLL = HeightLevelBackup(CurrentRow, ColumnIndex2, 1)
                        buhabaL = LimitBoundBackup(CurrentRow, ColumnIndex2, I1D, I5D)
                        buketL = DepthLevelBackup(CurrentRow, ColumnIndex2, I1D, I5D)
                        KEIC1L = KEIC1D(CurrentRow, ColumnIndex2, I1D, I5D)
                        KEIC2L = KEIC2D(CurrentRow, ColumnIndex2, I1D, I5D)

                    Case 3
                        ' For IMASIKE 3 only the height and width are loaded. buketL, KEIC1L and
                        ' KEIC2L stay 0.
                        HLL = HEKARY(CurrentRow, ColumnIndex2)
                        buhabaL = HABA(CurrentRow, ColumnIndex2)

                End Select

                ' A GX1 of exactly 0 selects the input-items view, in which the origin and text
                ' size are recomputed from BAI. Any other GX1 keeps the caller's origin and
                ' Mojisize and selects the result view.
                If GX1 = 0 Then

                    ' In the input-items view the origin and text size come from BAI. BAI 1.5
                    ' gives GX1 = GY1 = 7.5 and Mojisize 3. A BAI above 3 takes the last case.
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

                    ' In the input-items view, ITEN1 = 9 goes to the heading and to every label
                    ' that passes ITEN1.
                    ITEN1 = 9
                    Select Case IMASIKE
                        Case 1
                            ttl = "流入槽内オリフィスの入力項目"
                        Case 2
                            ttl = "調節池内フラップゲート(オリフィス)の入力項目"
                        Case 3
                            ttl = "流入槽内越流堰(入力不要)"
                    End Select


                    ' An IMASIKE outside 1 to 3 leaves ttl as it was, so the heading repeats
                    ' whatever text the shared field last held.
                    PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ITEN1)

                    ITEN2 = 0
                Else


                    ITEN1 = 0
                    Select Case IMASIKE
                        Case 1
                            ' The heading carries the stage number. For example, I1D = 2 gives
                            ' "No1-2段目 流入槽内オリフィス".
                            ttl = "No1-" & CStr(I1D) & "段目 流入槽内オリフィス"
                        Case 2
                            ttl = "No1-" & CStr(I1D) & "段目 調節池内フラップゲート(オリフィス)"
                        Case 3
                            ttl = "No1-" & CStr(I1D) & "段目 流入槽内越流堰"

                    End Select

                    PrnText(GX1 - 0 * BAI, GY1 - 0 * BAI, 0, ttl, 0, Mojisize, ITEN1)

                    ITEN2 = 1

                End If


                ' Redraws the same section outline as mode 1, with the same offsets, so every
                ' element below lines up with those walls.
                PrnLine(GX1 + 8 * BAI, GY1 + 6 * BAI, GX1 + 8 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
                PrnLine(GX1 + 8 * BAI, GY1 + 16 * BAI, GX1 + 15 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
                ' In the input-items view for the weir (IMASIKE 3), the dividing-wall line that
                ' forms the weir gets 12 as its last argument.
                If IMASIKE = 3 And ITEN2 = 0 Then
                    I12 = 12
                Else
                    I12 = 0
                End If
                ' Same wall as mode 1, but drawn from the floor up (y 16 to 9), so it closes the
                ' tank; the opening is added later as a box or circle.
                PrnLine(GX1 + 15 * BAI, GY1 + 16 * BAI, GX1 + 15 * BAI, GY1 + 9 * BAI, PRITPB, 0, I12)
                PrnLine(GX1 + 15 * BAI, GY1 + 16 * BAI, GX1 + 118 / 4 * BAI, GY1 + 16 * BAI, PRITPB, 0, 0)
                PrnLine(GX1 + 118 / 4 * BAI, GY1 + 16 * BAI, GX1 + 118 / 4 * BAI, GY1 + 6 * BAI, PRITPB, 0, 0)

                ' HHWL marker: a tick from x 6 to 8 BAI at the top of the tank wall (y 6), with
                ' its label just below and to the left.
                PrnLine(GX1 + 6 * BAI, GY1 + 6 * BAI, GX1 + 8 * BAI, GY1 + 6 * BAI, PRITPP, 0, 0)

                ttl = "HHWL"
                PrnText(GX1 + 2 * BAI, GY1 + 7 * BAI, 0, ttl, 0, Mojisize, 0)


                PrnLine(GX1 + 8 * BAI, GY1 + 11 * BAI, GX1 + 15 * BAI, GY1 + 11 * BAI, PRITPP, 0, 0)
                Water(Pict2, GX1 + 19 / 2 * BAI, GY1 + 11 * BAI, " ")

                ttl = "流入槽"
                ' Each of the three element names receives 12 only when it names the element being
                ' entered in the input-items view. In the result view I12 is always 0.
                If IMASIKE = 1 And ITEN2 = 0 Then
                    I12 = 12
                Else
                    I12 = 0
                End If
                PrnText(GX1 + 9 * BAI, GY1 + 5 * BAI, 0, ttl, 0, Mojisize, I12)
                ttl = "越流堰"
                If IMASIKE = 3 And ITEN2 = 0 Then
                    I12 = 12
                Else
                    I12 = 0
                End If
                PrnText(GX1 + 12 * BAI, GY1 + 17 / 2 * BAI, 0, ttl, 0, Mojisize, I12)
                ttl = "調節池"
                If IMASIKE = 2 And ITEN2 = 0 Then
                    I12 = 12
                Else
                    I12 = 0
                End If
                PrnText(GX1 + 18 * BAI, GY1 + 5 * BAI, 0, ttl, 0, Mojisize, I12)

                ' IENBOX1 chooses the shape of the tank opening: 1 draws a box, 2 draws a circle.
                Select Case IENBOX1
                    Case 1
                        ' For the weir, only the opening's outline is drawn. No BL/DL labels or
                        ' dimension lines follow.
                        If IMASIKE = 3 Then
                            PrnBox(GX1 + 42 / 4 * BAI, GY1 + 14 * BAI, GX1 + 50 / 4 * BAI, GY1 + 16 * BAI, PRITPP, 0, 0)
                        Else
                            If ITEN2 = 1 Then
                                If IMASIKE = 1 Then
                                    PrnBox(GX1 + 42 / 4 * BAI, GY1 + 14 * BAI, GX1 + 50 / 4 * BAI, GY1 + 16 * BAI, PRITPP, 0, 0)
                                    ttl = "BL=" & format2(buhabaL, "#0.000") & "(m)"

                                Else
                                    ' For IMASIKE 2, ttl is emptied, but the PrnText call below
                                    ' still runs with the empty label at the same position.
                                    ttl = ""
                                End If

                            Else
                                If IMASIKE = 1 Then
                                    I12 = 12

                                Else
                                    I12 = 0

                                End If

                                ' In the input-items view the opening is drawn filled. It gets 12
                                ' only when the tank orifice (IMASIKE 1) is the subject.
                                PrnBoxPaint(GX1 + 42 / 4 * BAI, GY1 + 14 * BAI, GX1 + 50 / 4 * BAI, GY1 + 16 * BAI, 0, I12)
                                ttl = "呑口断面幅(BL)"

                            End If

                            ' Right-hand label column at x 32 BAI. For the tank opening, the rows
                            ' are y 9.5 (BL), 11.5 (DL) and 13.5 (HL).
                            PrnText(GX1 + 32 * BAI, GY1 + 19 / 2 * BAI, 0, ttl, 0, Mojisize, ITEN1)

                            If IMASIKE = 1 Then
                                TAN1 = " BL"
                                ' Dimension lines are drawn only for the tank orifice: BL
                                ' horizontally below the box at y 17, and DL vertically at x 16.5
                                ' from y 14 to 16. ITangle is set to 1 for the vertical DL and
                                ' cleared afterwards.
                                SunposenP(1, GX1 + 42 / 4 * BAI, GY1 + 17 * BAI, GX1 + 50 / 4 * BAI, GY1 + 17 * BAI, TAN1, 2, 1, Mojisize, ITEN1)
                                ITangle = 1
                                TAN1 = "   DL"
                                SunposenP(2, GX1 + 66 / 4 * BAI, GY1 + 14 * BAI, GX1 + 66 / 4 * BAI, GY1 + 16 * BAI, TAN1, 2, 1, Mojisize, ITEN1)
                                ITangle = 0
                            End If

                            If ITEN2 = 1 Then
                                If IMASIKE = 1 Then
                                    ttl = "DL=" & format2(buketL, "#0.000") & "(m)"
                                Else
                                    ttl = ""
                                End If
                            Else
                                ttl = "呑口断面高さ(DL)"
                            End If
                            PrnText(GX1 + 32 * BAI, GY1 + 23 / 2 * BAI, 0, ttl, 0, Mojisize, ITEN1)
                        End If

                    Case 2

                        If ITEN2 = 1 Then
                            If IMASIKE = 1 Then
                                ' A radius of 1 BAI around (11.5, 15) gives a diameter of 2 BAI,
                                ' which matches the 14 to 16 height of the box variant. The value
                                ' shown is buhabaL, labelled as the diameter R.
                                PrnCircle(GX1 + 46 / 4 * BAI, GY1 + 15 * BAI, BAI, 0, 6.28, PRITPP, 0, 0)
                                ttl = "直径R=" & format2(buhabaL, "#0.000") & "(m)"
                            Else
                                ttl = ""
                            End If
                        Else
                            If IMASIKE = 1 Then
                                I12 = 12

                            Else
                                I12 = 0

                            End If
                            ' Filled circle for the input-items view. As with the box, it gets 12
                            ' only for the tank orifice.
                            PrnCirclePaint(GX1 + 46 / 4 * BAI, GY1 + 15 * BAI, BAI, 0, 6.28, 2, 0, I12)
                            ttl = "呑口断面径(R:直径)"


                        End If

                        PrnText(GX1 + 32 * BAI, GY1 + 23 / 2 * BAI, 0, ttl, 0, Mojisize, ITEN1)

                        ' The R dimension line reuses the BL position below the opening. Circles
                        ' have no DL line.
                        If IMASIKE = 1 Then
                            TAN1 = " R"
                            SunposenP(1, GX1 + 42 / 4 * BAI, GY1 + 17 * BAI, GX1 + 50 / 4 * BAI, GY1 + 17 * BAI, TAN1, 2, 1, Mojisize, ITEN1)
                        End If

                End Select

                ' Floor-level marker for the tank orifice: a tick from x 6.5 to 7.5 BAI at y 16,
                ' with "HL" below it and the sill-height text at row 13.5.
                If IMASIKE = 1 Then
                    PrnLine(GX1 + 26 / 4 * BAI, GY1 + 16 * BAI, GX1 + 30 / 4 * BAI, GY1 + 16 * BAI, PRITPP, 0, 0)
                    ttl = "HL"
                    PrnText(GX1 + 4 * BAI, GY1 + 17 * BAI, 0, ttl, 0, Mojisize, ITEN1)
                    If ITEN2 = 1 Then
                        ttl = "敷高HL=" & format2(HLL, "###0.000") & "(m)"
                    Else
                        ttl = "敷高(HL)"
                    End If
                    PrnText(GX1 + 32 * BAI, GY1 + 27 / 2 * BAI, 0, ttl, 0, Mojisize, ITEN1)
                End If
                Select Case IMASIKE
                    Case 3
                        ' For the weir, HL is marked at the crest height (y 9) by a tick from x
                        ' 15.5 to 19 BAI, and the sill text goes into the same row 13.5 that the
                        ' orifice uses.
                        PrnLine(GX1 + 62 / 4 * BAI, GY1 + 9 * BAI, GX1 + 19 * BAI, GY1 + 9 * BAI, PRITPP, 0, 0)
                        ttl = "HL"
                        PrnText(GX1 + 78 / 4 * BAI, GY1 + 10 * BAI, 0, ttl, 0, Mojisize, ITEN1)
                        If ITEN2 = 1 Then
                            ttl = "敷高HL=" & format2(HLL, "###0.000") & "(m)"
                        Else
                            ttl = "敷高(HL)"
                        End If
                        PrnText(GX1 + 32 * BAI, GY1 + 27 / 2 * BAI, 0, ttl, 0, Mojisize, ITEN1)

                    Case 2
                        If ITEN2 = 1 Then
                            ' For the pond gate, the two gate boxes get 12 in the input-items view
                            ' and 0 in the result view.
                            I12 = 0
                        Else
                            I12 = 12
                        End If

                        If IMASIKE = 1 And ITEN2 = 1 Then
                            PrnBox(GX1 + 58 / 4 * BAI, GY1 + 29 / 2 * BAI, GX1 + 15 * BAI, GY1 + 16 * BAI, PRITPP, 0, I12)
                            PrnBox(GX1 + 13 * BAI, GY1 + 14 * BAI, GX1 + 15 * BAI, GY1 + 29 / 2 * BAI, PRITPP, 0, I12)
                        Else
                            ' Two filled boxes at the foot of the dividing wall, x 13 to 15 BAI
                            ' and y 14 to 16, stand for the gate in the section.
                            PrnBoxPaint(GX1 + 58 / 4 * BAI, GY1 + 29 / 2 * BAI, GX1 + 15 * BAI, GY1 + 16 * BAI, 0, I12)
                            PrnBoxPaint(GX1 + 13 * BAI, GY1 + 14 * BAI, GX1 + 15 * BAI, GY1 + 29 / 2 * BAI, 0, I12)
                        End If

                        ' The pond gate's opening is drawn apart from the section, at the right
                        ' (from x 35 BAI), with its own labels in rows 5.5 and 7.5 so they stay
                        ' clear of the HL row at 9.5.
                        Select Case IENBOX2
                            Case 1
                                If ITEN2 = 1 Then
                                    If IMASIKE = 1 Then
                                        ttl = ""
                                    Else
                                        ' The opening box is 1.5 BAI square: x 35 to 36.5 (146/4)
                                        ' and y 14.5 to 16.
                                        PrnBox(GX1 + 35 * BAI, GY1 + 29 / 2 * BAI, GX1 + 146 / 4 * BAI, GY1 + 16 * BAI, PRITPP, 0, 0)
                                        ttl = "BL=" & format2(buhabaL, "#0.000") & "(m)"

                                    End If
                                Else

                                    PrnBoxPaint(GX1 + 35 * BAI, GY1 + 29 / 2 * BAI, GX1 + 146 / 4 * BAI, GY1 + 16 * BAI, 0, 12)
                                    ttl = "呑口断面幅(BL)"

                                End If

                                PrnText(GX1 + 32 * BAI, GY1 + 11 / 2 * BAI, 0, ttl, 0, Mojisize, ITEN1)

                                If IMASIKE <> 1 Then
                                    TAN1 = " BL"
                                    SunposenP(1, GX1 + 35 * BAI, GY1 + 17 * BAI, GX1 + 146 / 4 * BAI, GY1 + 17 * BAI, TAN1, 2, 1, Mojisize, ITEN1)
                                    ' The vertical DL line at x 37.5 BAI (150/4) needs ITangle = 1
                                    ' for its caption. The field is reset at once so later labels
                                    ' are unaffected.
                                    ITangle = 1
                                    TAN1 = "   DL"
                                    SunposenP(2, GX1 + 150 / 4 * BAI, GY1 + 29 / 2 * BAI, GX1 + 150 / 4 * BAI, GY1 + 16 * BAI, TAN1, 2, 1, Mojisize, ITEN1)
                                    ITangle = 0
                                End If

                                If ITEN2 = 1 Then
                                    If IMASIKE = 1 Then
                                        ttl = ""
                                    Else
                                        ttl = "DL=" & format2(buketL, "#0.000") & "(m)"
                                    End If
                                Else
                                    ttl = "呑口断面高さ(DL)"
                                End If
                                PrnText(GX1 + 32 * BAI, GY1 + 15 / 2 * BAI, 0, ttl, 0, Mojisize, ITEN1)

                            Case 2
                                If ITEN2 = 1 Then
                                    If IMASIKE = 1 Then
                                        ttl = ""
                                    Else
                                        ' Radius 0.75 BAI around (35.75, 15.25) gives a 1.5 BAI
                                        ' diameter, which fits the same square as the box variant.
                                        PrnCircle(GX1 + 143 / 4 * BAI, GY1 + 61 / 4 * BAI, 0.75 * BAI, 0, 6.28, PRITPP, 0, 0)
                                        ttl = "直径R=" & format2(buhabaL, "#0.000") & "(m)"

                                    End If
                                Else

                                    PrnCirclePaint(GX1 + 143 / 4 * BAI, GY1 + 61 / 4 * BAI, 0.75 * BAI, 0, 6.28, 2, 0, 12)
                                    ttl = "呑口断面径(R:直径)"

                                End If

                                PrnText(GX1 + 32 * BAI, GY1 + 15 / 2 * BAI, 0, ttl, 0, Mojisize, ITEN1)

                                If IMASIKE <> 1 Then
                                    TAN1 = " R"
                                    SunposenP(1, GX1 + 35 * BAI, GY1 + 17 * BAI, GX1 + 146 / 4 * BAI, GY1 + 17 * BAI, TAN1, 2, 1, Mojisize, ITEN1)
                                End If


                        End Select

                        ' Pond-floor marker: a tick from x 29 to 31 BAI at y 16, with "HL" at x
                        ' 31.5 and the sill-height text at row 9.5.
                        PrnLine(GX1 + 29 * BAI, GY1 + 16 * BAI, GX1 + 31 * BAI, GY1 + 16 * BAI, PRITPP, 0, 0)
                        ttl = "HL"
                        PrnText(GX1 + 126 / 4 * BAI, GY1 + 17 * BAI, 0, ttl, 0, Mojisize, ITEN1)
                        If ITEN2 = 1 Then
                            If IMASIKE = 1 Then
                                ttl = ""
                            Else
                                ttl = "敷高HL=" & format2(HLL, "###0.000") & "(m)"
                            End If

                        Else
                            ttl = "敷高(HL)"
                        End If

                        PrnText(GX1 + 32 * BAI, GY1 + 19 / 2 * BAI, 0, ttl, 0, Mojisize, ITEN1)
                        If IMASIKE = 2 Then

                            ' Two captions: one over the right-hand column as the heading of the
                            ' opening detail, and one below the section at x 14 BAI, y 18.5,
                            ' naming the gate.
                            ttl = "ﾌﾟﾗｯﾌﾟｹﾞ-ﾄ(ｵﾘﾌｨｽ)断面図"
                            PrnText(GX1 + 32 * BAI, GY1 + 27 / 2 * BAI, 0, ttl, 0, Mojisize, 0)

                            ttl = "ﾌﾟﾗｯﾌﾟｹﾞ-ﾄ(ｵﾘﾌｨｽ)"
                            PrnText(GX1 + 14 * BAI, GY1 + 37 / 2 * BAI, 0, ttl, 0, Mojisize, 0)

                        End If

                    ' Nothing extra for the tank orifice: its HL marker and labels were already
                    ' drawn above.
                    Case 1

                End Select

                '公式
                If IMASIKE = 1 And IENBOX1 = 1 Then
                    ' For a box-shaped tank orifice, the module flag IMIEKEN selects between two
                    ' formula layouts. Each layout then splits on the view.
                    If IMIEKEN = 1 Then

                        If ITEN2 = 1 Then
                            ' RutoQ receives the three label parts both as arguments and through
                            ' these shared fields, so the fields are assigned before every RutoQ
                            ' call.
                            _formulaLabel = "放流量Q (HL≦H≦HL+DL) Q=0.6･"
                            _valueLabel = "g"
                            _formulaTail = ""
                            RutoQ(Pict2, GX1 - 0 * BAI, GY1 + 22 * BAI, _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)

                            ttl = "･BL(H-HL)**1.5"
                            ' XXX1 is not assigned on this path before this call, so the label's x
                            ' position is whatever value the shared field holds at this point.
                            PrnTani(XXX1, GY1 + 22 * BAI, 0, ttl, 0, Mojisize, 0)

                            _formulaLabel = "　　　  (HL+DL＜H) Q=C1･DL･BL"
                            _valueLabel = "2g(H-HL-0.5･DL)"
                            _formulaTail = ""
                            RutoQ(Pict2, GX1 - 0 * BAI, GY1 + 26 * BAI, _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)

                        Else

                            ttl = "オリフィスの流量係数(C1)"
                            PrnText(GX1 - 0 * BAI, GY1 + 22 * BAI, 0, ttl, 0, Mojisize, ITEN1)
                            ' These two lines are static text on how the C1 entries 9.0 and 9.9
                            ' are treated; no coefficient is computed here.
                            ttl = " C1=9.0を入力した場合 hi/aによりC1が変化"
                            PrnTani(GX1 - 0 * BAI, GY1 + 26 * BAI, 0, ttl, 0, Mojisize, 0)
                            ttl = " C1=9.9を入力した場合 C1=0.85(ﾍﾞﾙﾏｳｽ)固定"
                            PrnTani(GX1 - 0 * BAI, GY1 + 30 * BAI, 0, ttl, 0, Mojisize, 0)
                        End If
                    Else
                        If ITEN2 = 1 Then
                            ' The coefficients are shown to three decimals. For example, KEIC1L =
                            ' 0.6 gives "0.600" inside the first formula line.
                            TANqc1 = format2(KEIC1L, "#0.000")
                            TANqc2 = format2(KEIC2L, "#0.000")

                            ' Three water-level ranges. With HL = 10 and DL = 0.5, the orifice
                            ' form applies from H = 10.9, the weir form up to H = 10.6, and the
                            ' straight-line blend in between.
                            _formulaLabel = "放流量Q (HL+1.8･DL≦H) Q=" & TANqc1 & "･DL･BL"
                            _valueLabel = "2g(H-HL-0.5･DL)"
                            _formulaTail = ""
                            RutoQ(Pict2, GX1 - 0 * BAI, GY1 + 22 * BAI, _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)

                            ttl = "　　　  (H≦HL+1.2･DL) Q=" & TANqc2 & "･BL(H-HL)^^3/2 "
                            PrnTani(GX1 - 0 * BAI, GY1 + 26 * BAI, 0, ttl, 0, Mojisize, 0)

                            ttl = "　　　  (HL+1.2･DL<H<HL+1.8･DL) 直線近似"
                            PrnTani(GX1 - 0 * BAI, GY1 + 29 * BAI, 0, ttl, 0, Mojisize, 0)

                        Else
                            ttl = "オリフィスの流量係数(C1)"
                            PrnText(GX1 - 0 * BAI, GY1 + 22 * BAI, 0, ttl, 0, Mojisize, ITEN1)

                            _formulaLabel = "Q=C1･DL･BL"
                            _valueLabel = "2g(H-HL-0.5･DL)"
                            _formulaTail = ""
                            RutoQ(Pict2, GX1 + 25 * BAI, GY1 + 22 * BAI, _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
                            ' The x position is computed from LenMbcs of the C1 heading that is
                            ' still in ttl, not from the formula text.
                            XXX1 = GX1 + 25 * BAI + LenMbcs(ttl)

                            ' The pad width is CInt(7·BAI). CInt rounds halves to even, so BAI =
                            ' 1.5 gives 10 spaces and BAI = 2 gives 14.
                            ttl = Space(CInt(7 * BAI)) & "(一般にC1=0.6)"
                            PrnText(XXX1, GY1 + 22 * BAI, 0, ttl, 0, Mojisize, 0)

                            ttl = "堰の流量係数(C2)"
                            PrnText(GX1 - 0 * BAI, GY1 + 26 * BAI, 0, ttl, 0, Mojisize, ITEN1)

                            ttl = "Q=C2･BL(H-HL)^^3/2  (一般にC2=1.8)"
                            PrnTani(GX1 + 25 * BAI, GY1 + 26 * BAI, 0, ttl, 0, Mojisize, 0)

                        End If
                    End If
                ElseIf IMASIKE = 1 And IENBOX1 = 2 Then
                    ' For a circular tank orifice, the module flag IENORIFIS selects the
                    ' rectangular BL/DL formulas (1) or the diameter form with a sum of small
                    ' orifices (any other value).
                    If ITEN2 = 1 Then


                        TANqc1 = format2(KEIC1L, "#0.000")
                        TANqc2 = format2(KEIC2L, "#0.000")

                        ' Same three-range layout as the box case, except that the last row sits
                        ' at y 30 rather than 29 BAI.
                        If IENORIFIS = 1 Then
                            _formulaLabel = "放流量Q (HL+1.8･DL≦H) Q=" & TANqc1 & "･DL･BL"
                            _valueLabel = "2g(H-HL-0.5･DL)"
                            _formulaTail = ""
                            RutoQ(Pict2, GX1 - 0 * BAI, GY1 + 22 * BAI, _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
                            ttl = "　　　  (H≦HL+1.2･DL) Q=" & TANqc2 & "･BL(H-HL)^^3/2 "
                            PrnTani(GX1 - 0 * BAI, GY1 + 26 * BAI, 0, ttl, 0, Mojisize, 0)

                            ttl = "　　　  (HL+1.2･DL<H<HL+1.8･DL) 直線近似"
                            PrnTani(GX1 - 0 * BAI, GY1 + 30 * BAI, 0, ttl, 0, Mojisize, 0)
                        Else
                            ttl = "(HL+1.8･R≦H) Q=" & TANqc1 & "･π･(R/2)**2･"
                            PrnTani(GX1 - 0 * BAI, GY1 + 22 * BAI, 0, ttl, 0, Mojisize, 0)
                            ' The square-root part continues after the text. Each LenMbcs unit
                            ' counts as Mojisize/2 wide, less 2·Mojisize. For example, a length of
                            ' 20 with Mojisize 3 gives XXX1 = GX1 + 30 - 6 = GX1 + 24.
                            XXX1 = GX1 + LenMbcs(ttl) * Mojisize / 2 - 8 * Mojisize / 4
                            _formulaLabel = ""
                            _valueLabel = "2g(H-HL-0.5･R)"
                            _formulaTail = ""
                            RutoQ(Pict2, XXX1, GY1 + 22 * BAI, _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)

                            ttl = "(H≦HL+R) Q=Σ(" & TANqc2 & "･BL･dZ･"
                            PrnTani(GX1 - 0 * BAI, GY1 + 27 * BAI, 0, ttl, 0, Mojisize, 0)
                            ' Here the back-off is a fixed 2 units rather than a multiple of
                            ' Mojisize. The closing parenthesis at 579 is placed at XXX1, the same
                            ' x as the root.
                            XXX1 = GX1 - 0 * BAI + LenMbcs(ttl) * Mojisize / 2 - 2
                            _formulaLabel = ""
                            _valueLabel = "2g･Z"
                            _formulaTail = ""
                            RutoQ(Pict2, XXX1, GY1 + 27 * BAI, _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)
                            ttl = ")"
                            PrnTani(XXX1, GY1 + 27 * BAI, 0, ttl, 0, Mojisize, 0)

                            ttl = "(微小ｵﾘﾌｨｽの集合で計算 BL:幅 dZ:高さ Z:水位-ｵﾘﾌｨｽ間の高さ)"
                            PrnTani(GX1 + 5 * BAI, GY1 + 31 * BAI, 0, ttl, 0, Mojisize, 0)

                            ttl = "(HL+R<H<HL+1.8･R) 直線近似"
                            PrnTani(GX1 - 0 * BAI, GY1 + 36 * BAI, 0, ttl, 0, Mojisize, 0)

                        End If

                    Else

                        ' Input-items view for a circular orifice: coefficient headings in the
                        ' left column, with the formula text at x 25 BAI.
                        ttl = "ｵﾘﾌｨｽの流量係数(C1)"
                        PrnText(GX1 - 0 * BAI, GY1 + 22 * BAI, 0, ttl, 0, Mojisize, ITEN1)


                        If IENORIFIS = 1 Then
                            _formulaLabel = "Q=C1･DL･BL"
                            _valueLabel = "2g(H-HL-0.5･DL)"
                            _formulaTail = ""
                            RutoQ(Pict2, GX1 + 25 * BAI, GY1 + 22 * BAI, _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)

                            ttl = "(一般にC1=0.6)"
                            ' XXX1 is not assigned on this path, so this note is placed at the
                            ' value left in the shared field.
                            PrnText(XXX1, GY1 + 22 * BAI, 0, ttl, 0, Mojisize, 0)

                            ttl = "堰の流量係数(C2)"
                            PrnText(GX1 - 0 * BAI, GY1 + 26 * BAI, 0, ttl, 0, Mojisize, ITEN1)
                            ttl = "Q=C2･BL(H-HL)^^3/2  (一般にC2=1.8)"
                            PrnTani(GX1 + 25 * BAI, GY1 + 26 * BAI, 0, ttl, 0, Mojisize, 0)

                        Else
                            ttl = "Q=C1･π･(R/2)**2･"
                            PrnTani(GX1 + 25 * BAI, GY1 + 22 * BAI, 0, ttl, 0, Mojisize, 0)
                            ' The back-off is 7·Mojisize/4. With Mojisize 4, the root starts 7
                            ' units before the computed end of the text.
                            XXX1 = GX1 + 25 * BAI + LenMbcs(ttl) * Mojisize / 2 - 7 * Mojisize / 4
                            _formulaLabel = ""
                            _valueLabel = "2g(H-HL-0.5･R)"
                            _formulaTail = ""
                            RutoQ(Pict2, XXX1, GY1 + 22 * BAI, _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)

                            ttl = "  (HL+1.8･R≦H)"
                            PrnTani(XXX1, GY1 + 22 * BAI, 0, ttl, 0, Mojisize, 0)

                            ttl = "微小ｵﾘﾌｨｽスの流量係数(C2)"
                            PrnText(GX1 - 0 * BAI, GY1 + 30 * BAI, 0, ttl, 0, Mojisize, ITEN1)
                            ttl = "Q=Σ(C2･BL･dZ･"
                            PrnTani(GX1 + 25 * BAI, GY1 + 30 * BAI, 0, ttl, 0, Mojisize, 0)
                            ' No back-off is applied on this line, so the root starts exactly at
                            ' the computed text length.
                            XXX1 = GX1 + 25 * BAI + LenMbcs(ttl) * Mojisize / 2
                            _formulaLabel = ""
                            _valueLabel = "2g･Z"
                            _formulaTail = ""
                            RutoQ(Pict2, XXX1, GY1 + 30 * BAI, _formulaLabel, _valueLabel, _formulaTail, Mojisize, 1)

                            ttl = ")  (H≦HL+R)"
                            PrnTani(XXX1, GY1 + 30 * BAI, 0, ttl, 0, Mojisize, 0)

                            ttl = "(微小ｵﾘﾌｨｽの集合で計算)"
                            PrnTani(GX1 + 27 * BAI, GY1 + 35 * BAI, 0, ttl, 0, Mojisize, 0)

                        End If
                    End If
                ElseIf IMASIKE = 2 And IENBOX2 = 1 Then
                    ' For a box-shaped pond gate, only a note naming the submerged-orifice
                    ' standard is printed; no coefficients or values are shown.
                    ttl = "もぐりｵﾘﾌｨｽ公式(札幌市建設局土木部基準)を使用"
                    PrnText(GX1 + 5 * BAI, GY1 + 22 * BAI, 0, ttl, 0, Mojisize, 0)
                ElseIf IMASIKE = 2 And IENBOX2 = 2 Then

                    ' For a circular pond gate, the note takes two rows, 3 BAI apart, at x 5 BAI.
                    ttl = "微小オリフィスの集合および"
                    PrnText(GX1 + 5 * BAI, GY1 + 22 * BAI, 0, ttl, 0, Mojisize, 0)
                    ttl = "もぐりｵﾘﾌｨｽ公式(札幌市建設局土木部基準)を使用"
                    PrnText(GX1 + 5 * BAI, GY1 + 25 * BAI, 0, ttl, 0, Mojisize, 0)

                End If

        End Select

    End Sub

End Module
End Namespace
