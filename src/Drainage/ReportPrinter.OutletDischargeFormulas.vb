Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Writes the formula explanation for the outlet at (CurrentRow, ColumnIndex2); Pict214 is only
    ''' handed on to the drawing calls, and J02D matters only together with IENORIFIS = 2, where it
    ''' selects the circular-orifice wording in case 2.
    ''' </summary>
    Public Sub PGJoken21Sub4(ByVal Pict214 As System.Windows.Forms.Control, ByVal J02D As Integer)


        ' When ITOSHI is 2, a "(detention pond)" heading is printed two lines down first, after
        ' reserving 14 lines so the heading and the start of the formulas stay on one page.
        If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
            Ikosu = 14
            If CurrentValue + Ikosu > Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2
            End If
            CurrentValue = CurrentValue + 2
            ttl = Space(6) + "（調節池）"
            PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
        End If
        ' Yos1 and Yos2 hold the opening-size terms spliced into the orifice formulas; they are
        ' assigned and read only inside the orifice branch of case 2.
        Dim Yos1 As String
        Dim Yos2 As String
        ' IKASENHIMON values other than 1 to 4 match no case, so only the optional pond heading is
        ' printed.
        Select Case IKASENHIMON
            Case 1
                ' StorageType 1 states that this formula is used outright; any other value prints
                ' it as a rule that takes priority when river level is considered and the listed
                ' conditions hold.
                If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                    JJ3 = "北海道開発局の樋門の計算式による。"

                Else
                    JJ3 = "※ただし、河川水位の影響を考慮する場合で次の条件を満たす場合は下記の北海道開発局の樋門の計算を優先する。"

                End If
                Multiline(JJ3, 12, 14)
                CurrentValue = CurrentValue + 1
                ttl = Space(14) + "○ Hr(河川水位)" + "≧HLのとき"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                ttl = Space(16) + "・DL＞H＞Hr のとき"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                ' The three label fields are shared and refilled before every drawing call, so
                ' nothing carries over from one formula to the next.
                _formulaLabel = Space(35) + "Q=C1･"
                _valueLabel = "2"
                _formulaTail = "3"
                DrawFraction(Pict214, (PageX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 3.5)
                _formulaLabel = "･BL"
                _valueLabel = "2g"
                _formulaTail = ""
                ' This file does not set XXX1 before this line, so the x position used is whatever
                ' the shared field holds after the fraction drawing call.
                RutoQ(Pict214, (XXX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 3.5, 1)
                _formulaLabel = "･(H-Hr)**1.5+BL･Hr"
                _valueLabel = "2g･(H-Hr)"
                _formulaTail = "1+λ+f"
                RutoQ(Pict214, (XXX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 3.5, 2)
                ' Each sub-case reserves 4 lines: its condition line, its formula line and a
                ' little margin.
                Ikosu = 4
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -1
                End If
                CurrentValue = CurrentValue + 1
                ttl = Space(16) + "・H＞Hr＞DL のとき"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                _formulaLabel = Space(35) + "Q=BL･DL "
                _valueLabel = "2g･(H-Hr)"
                _formulaTail = "1+λ+f"
                RutoQ(Pict214, (PageX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 3.5, 2)
                Ikosu = 4
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -1
                End If
                CurrentValue = CurrentValue + 1
                ttl = Space(16) + "・H＞DL＞Hr のとき"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                _formulaLabel = Space(35) + "Q=C2･"
                _valueLabel = "2"
                _formulaTail = "3"
                DrawFraction(Pict214, (PageX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 3.5)
                _formulaLabel = "･BL"
                _valueLabel = "2g"
                _formulaTail = ""
                RutoQ(Pict214, (XXX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 3.5, 1)
                ' The bracketed part of this formula is plain text, so it is printed with PrnTani
                ' and XXX1 is advanced by hand before the root term is drawn.
                ttl = "･{(H-Hr)**1.5-(H-DL)**1.5}+BL･Hr"
                PrnTani((XXX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 3.5, 0)
                ' Text width scales with the 3.5 font size relative to 4: for a LenMbcs result of
                ' 32, XXX1 advances by 32 * 2 * 3.5 / 4 - 8 = 48 units.
                XXX1 = XXX1 + LenMbcs(ttl) * 2 * 3.5 / 4 - 8
                _formulaLabel = ""
                _valueLabel = "2g･(H-Hr)"
                _formulaTail = "1+λ+f"
                RutoQ(Pict214, (XXX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 3.5, 2)

                Ikosu = 5
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -1
                End If
                CurrentValue = CurrentValue + 1
                ttl = Space(16) + "・H≦Hr のとき"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                ttl = Space(35) + "Q=0"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 3.5, 0)
                ' Note that Q = 0 assumes a flap gate or similar stops river water flowing back
                ' into the pond.
                JJ3 = "(河川から池へ流入しないようにフラップゲート等を設置する)"
                Multiline(JJ3, 30, 30)

                Ikosu = 4
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -2
                End If
                CurrentValue = CurrentValue + 2

                ' Prints the friction loss coefficient f used in the denominators of the formulas
                ' above.
                _formulaLabel = Space(20) + "摩擦損失係数 f= "
                _valueLabel = "2g･L･n**2"
                _formulaTail = "R^^4/3 "
                RutoQ(Pict214, (PageX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 3.5, 2)

                ' Reserves 3 lines plus one per column of every row, as space for HIMON1's output;
                ' for example MIKEDAN = 2 with MikeRowCounts 3 and 2 gives 3 + 5 = 8.
                Ikosu = 3
                For iii2 As Single = 1 To MIKEDAN
                    Ikosu = Ikosu + MikeRowCounts(iii2)
                Next
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -1
                End If

                CurrentValue = CurrentValue + 1
                ' HIMON1 changes CurrentRow and ColumnIndex2 while looping but puts them back, so
                ' the ITOSHI-based logic of this outlet is unaffected after the call.
                HIMON1()
                CurrentValue = CurrentValue + 1
                ' Closes case 1: when the river level is below HL the ordinary no-river formula
                ' applies.
                ttl = Space(14) + "○ Hr(河川水位)" + "＜HLのとき  河川の影響無しの場合と同じ"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
            Case 2
                ' Case 2 describes submerged-orifice discharge, or pump discharge; 12 lines are
                ' reserved up front.
                Ikosu = 12
                If CurrentValue + Ikosu > Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -1
                End If
                ' In VB, And binds tighter than Or, so this reads ITOSHI = 1 Or (ITOSHI = 2 And
                ' IORDMN <= 2).
                If ITOSHI(CurrentRow, ColumnIndex2) = 1 Or ITOSHI(CurrentRow, ColumnIndex2) = 2 And IORDMN(CurrentRow, ColumnIndex2, 1, 1) <= 2 Then
                    If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                        CurrentValue = CurrentValue + 2
                        ' J02D = 1 with IENORIFIS = 2 is the circular-orifice case; every other
                        ' combination is titled as rectangular.
                        If J02D = 1 And IENORIFIS = 2 Then
                            ttl = Space(8) + "（円形オリフィスの放流量）"
                        Else
                            ttl = Space(8) + "（矩形オリフィスの放流量）"
                        End If
                        PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        ' JJ3 first holds the explanatory sentence printed by Multiline below, and
                        ' is then overwritten with a water-level label, so Multiline must run
                        ' before the reassignment.
                        JJ3 = "調節池からフラップゲート(オリフィス)による流入槽への流出計算は､札幌市建設局土木部河川課のもぐりオリフィス計算による。"

                    Else
                        If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                            JJ3 = "札幌市建設局土木部河川課のもぐりオリフィス計算による。"
                        Else
                            JJ3 = "※ただし、河川水位の影響を考慮する場合で次の条件を満たす場合は下記の札幌市建設局土木部河川課のもぐりオリフィス計算を優先する。"
                        End If
                    End If
                    Multiline(JJ3, 12, 14)

                    ' For a circular orifice both size terms become the radius R; otherwise they
                    ' are the rectangular height and width. The level label is the inflow tank
                    ' level Hm when ITOSHI is 2, else the river level Hr.
                    If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                        If J02D = 1 And IENORIFIS = 2 Then
                            Yos1 = "R"
                            Yos2 = "R"
                            JJ3 = "Hm(流入槽水位)"

                        Else
                            Yos1 = "DL･BL"
                            Yos2 = "DL"
                            JJ3 = "Hm(流入槽水位)"

                        End If

                    Else
                        Yos1 = "DL･BL"
                        Yos2 = "DL"
                        JJ3 = "Hr(河川水位)"

                    End If

                    CurrentValue = CurrentValue + 1
                    ' Heading (A): the downstream level named by JJ3 is below the orifice's lower
                    ' edge HL.
                    ttl = Space(14) + "○ " + JJ3 + "＜HL(オリフィス下縁)" + "のとき(A)"
                    PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                    ' The circular branch prints about nine more lines, so it checks the page
                    ' again with its own 12-line reservation.
                    If J02D = 1 And IENORIFIS = 2 Then
                        Ikosu = 12
                        If CurrentValue + Ikosu > Igyosu Then
                            PRPAGE(1)
                            PrintNewPage()
                            CurrentValue = -1
                        End If
                        CurrentValue = CurrentValue + 1
                        ttl = Space(16) + "・H≦HL+R のとき"
                        PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(19) + "Q=ΣdQ=Σ(C2･BL･dZ･"
                        PrnTani((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        ' At font size 4 the width factor is exactly 2 per LenMbcs unit, the
                        ' 3.5-point rule above scaled back to 4; the subtracted constant pulls the
                        ' root symbol in against the text.
                        XXX1 = PageX1 + LenMbcs(ttl) * 2 - 5
                        _formulaLabel = ""
                        _valueLabel = "2g･Z"
                        _formulaTail = ""
                        ' Each argument is wrapped in parentheses, which makes VB pass a copy, so
                        ' RutoQ cannot change XXX1 through this argument.
                        RutoQ(Pict214, (XXX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 1)
                        ttl = ")"
                        ' The closing ")" is drawn at the XXX1 held by the shared field at this
                        ' point, which this file does not move after the root call.
                        PrnTani((XXX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                        CurrentValue = CurrentValue + 1
                        ttl = Space(21) + "(微小オリフィスの集合で計算する BL:幅 dZ:高さ Z:水位-オリフィス間の高さ)"
                        PrnTani((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 3.5, 0)

                        CurrentValue = CurrentValue + 1
                        ttl = Space(16) + "・HL+R＜H＜HL+1.8･R のとき"
                        PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(19) + "この区間は、H=HL+RでのQとH=HL+1.8･R"
                        PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(19) + "でのQを用いて直線近似"
                        PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(16) + "・HL+1.8･R≦Hのとき"
                        PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(19) + "Q = C1･π･(R/2)**2･"
                        PrnTani((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        XXX1 = PageX1 + LenMbcs(ttl) * 2 - 9
                        _formulaLabel = ""
                        _valueLabel = "2g(H-HL-0.5･R)"
                        _formulaTail = ""
                        RutoQ(Pict214, (XXX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 1)
                    Else
                        ' Rectangular orifice, free outflow: below 1.2·DL it is weir flow, above
                        ' 1.8·DL orifice flow, and between them a straight-line blend of the two
                        ' results.
                        CurrentValue = CurrentValue + 1
                        ttl = Space(16) + "・H≦1.2･DL のとき(A-1)"
                        PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(19) + "Q=1.75･BL･H**1.5"
                        PrnTani((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(16) + "・1.2･DL＜H＜1.8･DLのとき(A-2)"
                        PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(19) + "A-1とA-3のQを用いて直線近似とする。"
                        PrnTani((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        ttl = Space(16) + "・H≧1.8･DL のとき(A-3)"
                        PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        CurrentValue = CurrentValue + 1
                        _formulaLabel = Space(19) + "Q=C1･DL･BL･"
                        _valueLabel = "2g･(H-DL/2)"
                        _formulaTail = ""
                        RutoQ(Pict214, (PageX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 1)
                    End If

                    Ikosu = 8
                    If CurrentValue + Ikosu > Igyosu Then
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = -1
                    End If
                    CurrentValue = CurrentValue + 1
                    ' With the rectangular values, for example, this reads "HL(lower edge) ≦
                    ' Hr(river level) ≦ HL+DL(upper edge)".
                    ttl = Space(14) + "○ HL(オリフィス下縁)≦" + JJ3 + "≦HL+" + Yos2 + "(オリフィス上縁)のとき(B)"
                    PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                    CurrentValue = CurrentValue + 1
                    ttl = Space(16) + "・H≦1.2･" + Yos2 + " のとき(B-4)"
                    PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1
                    _formulaLabel = Space(19) + "Q=C1･" + Yos1 + "･"
                    _valueLabel = "2g･(H-Hr)"
                    _formulaTail = ""
                    RutoQ(Pict214, (PageX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 1)

                    CurrentValue = CurrentValue + 1
                    ttl = Space(16) + "・1.2･" + Yos2 + "＜H＜1.8･" + Yos2 + "のとき(B-5)"
                    PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1
                    ttl = Space(19) + "B-4とB-6のQを用いて直線近似とする。"
                    PrnTani((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                    CurrentValue = CurrentValue + 1
                    ttl = Space(16) + "・H≧1.8･" + Yos2 + " のとき(B-6)"
                    PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1
                    _formulaLabel = Space(19) + "Q=C1･" + Yos1 + "･"
                    _valueLabel = "2g･[H-{Hr+(HL+DL-Hr)/2}]"
                    _formulaTail = ""
                    RutoQ(Pict214, (PageX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 1)

                    ' Block (C), eight more lines: the downstream level is above the orifice's
                    ' upper edge, and the formula uses the full head difference H-Hr.
                    Ikosu = 8
                    If CurrentValue + Ikosu > Igyosu Then
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = -1
                    End If
                    CurrentValue = CurrentValue + 1
                    ttl = Space(14) + "○ " + JJ3 + "＞HL+" + Yos2 + "(オリフィス上縁)のとき(C)"
                    PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                    CurrentValue = CurrentValue + 1
                    ttl = Space(16) + "・H≦1.2･" + Yos2 + " のとき(C-7)"
                    PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1
                    _formulaLabel = Space(19) + "Q=C1･" + Yos1 + "･"
                    _valueLabel = "2g･(H-Hr)"
                    _formulaTail = ""
                    RutoQ(Pict214, (PageX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 1)

                    CurrentValue = CurrentValue + 1
                    ttl = Space(16) + "・1.2･" + Yos2 + "＜H＜1.8･" + Yos2 + "のとき(C-8)"
                    PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1
                    ttl = Space(19) + "C-7とC-9のQを用いて直線近似とする。"
                    PrnTani((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                    CurrentValue = CurrentValue + 1
                    ttl = Space(16) + "・H≧1.8･" + Yos2 + " のとき(C-9)"
                    PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1
                    _formulaLabel = Space(19) + "Q=C1･" + Yos1 + "･"
                    _valueLabel = "2g･(H-Hr)"
                    _formulaTail = ""
                    RutoQ(Pict214, (PageX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 1)
                ElseIf ITOSHI(CurrentRow, ColumnIndex2) = 2 And IORDMN(CurrentRow, ColumnIndex2, 1, 1) = 4 Then

                    Ikosu = 4
                    If CurrentValue + Ikosu > Igyosu Then
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = -2
                    End If
                    CurrentValue = CurrentValue + 2

                    ttl = Space(8) + "（ポンプの放流量）"
                    PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                    CurrentValue = CurrentValue + 1
                    ' The pump rate is printed as a fixed number taken from KEIC1OLD with six
                    ' decimals, rather than as a formula.
                    ttl = Space(12) + "Q=" + format2(KEIC1OLD(CurrentRow, ColumnIndex2, 1, 1), "#0.000000") + "(m3/s)"
                    PrnTani((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                End If
            ' Case 3 uses a head difference between pond level and river level. Unlike cases 1 and
            ' 2 it sets no Ikosu reservation, so its lines follow on the current page.
            Case 3
                If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                    JJ3 = "池の湛水位と河川水位のヘッドの計算による。"

                Else
                    JJ3 = "※ただし、河川水位の影響を考慮する場合で次の条件を満たす場合は下記の計算を優先する。"
                End If
                Multiline(JJ3, 12, 14)

                CurrentValue = CurrentValue + 1
                ttl = Space(14) + "○ Hr(河川水位)" + "≧HLのとき" + " ・H＞Hr のとき"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 1
                _formulaLabel = Space(17) + "(H≦HL+DL) Q=0.6･"
                _valueLabel = "g"
                _formulaTail = ""
                RutoQ(Pict214, (PageX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 1)
                ' The tail after the root is printed at the shared XXX1, which this file sets
                ' nowhere inside case 3.
                ttl = "･BL(H-Hr)**1.5"
                PrnTani((XXX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 1
                _formulaLabel = Space(17) + "(H＞HL+DL) Q=C1･DL･BL･"
                _valueLabel = "2g･(H-Hr)"
                _formulaTail = ""
                RutoQ(Pict214, (PageX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 1)

                CurrentValue = CurrentValue + 1
                ttl = Space(14) + "○ Hr(河川水位)" + "≧HLのとき" + " ・H≦Hr のとき"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                ttl = Space(17) + "Q = 0(河川から池へ流入しないようにフラップゲート等を設置する)"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                ttl = Space(14) + "○ Hr(河川水位)" + "＜HLのとき  河川の影響無しの場合と同じ"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

            ' Case 4 follows the same pattern as case 3 but has a single orifice-type formula for
            ' H > Hr and deeper indentation; it also makes no page check.
            Case 4

                If StorageType(CurrentRow, ColumnIndex2) = 1 Then
                    JJ3 = "池の湛水位と河川水位のヘッドの計算による。"

                Else
                    JJ3 = "※ただし、河川水位の影響を考慮する場合で次の条件を満たす場合は下記の計算を優先する。"

                End If
                Multiline(JJ3, 12, 14)

                CurrentValue = CurrentValue + 1
                ttl = Space(14) + "○ Hr(河川水位)" + "≧HLのとき" + " ・H＞Hr のとき"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 1
                _formulaLabel = Space(42) + "Q = C1･BL･DL･"
                _valueLabel = "2g(H-Hr)"
                _formulaTail = ""
                RutoQ(Pict214, (PageX1), (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4, 1)

                CurrentValue = CurrentValue + 1
                ttl = Space(40) + "・H≦Hr のとき"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                ttl = Space(42) + "Q = 0"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                JJ3 = "(河川から池へ流入しないようにフラップゲート等を設置する)"
                ' The other arguments to Multiline differ from the earlier calls, matching this
                ' block's deeper indentation.
                Multiline(JJ3, 42, 43)
                CurrentValue = CurrentValue + 1
                ttl = Space(14) + "○ Hr(河川水位)" + "＜HLのとき  河川の影響無しの場合と同じ"
                PrnText((PageX1), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)

        End Select

    End Sub

    ''' <summary>
    ''' Prints the outlet sub-formulas through SUB4_PGJoken21Sub4, either for just the current
    ''' outlet or for every qualifying outlet of every row. It borrows CurrentRow and ColumnIndex2
    ''' as its loop variables.
    ''' </summary>
    Public Sub HIMON1()

        Dim UIDSSDCNT As Integer
        Dim UIDSSMCNT As Integer

        ' CurrentRow and ColumnIndex2 are shared and double as For loop variables below, so they
        ' are saved here and restored at the end.
        UIDSSDCNT = CurrentRow
        UIDSSMCNT = ColumnIndex2

        ' For a multi-row setup, any row below the last prints only the outlet currently selected,
        ' using an x offset of 0.
        If MIKEDAN > 1 And CurrentRow < MIKEDAN Then
            _columnOffset = 0
            SUB4_PGJoken21Sub4()

        Else
            ' _columnOffset is shared. It is set before each SUB4_PGJoken21Sub4 call and is also
            ' added to the row heading's x below.
            _columnOffset = 1
            For CurrentRow = 1 To MIKEDAN
                Dim IMCNTK As Integer
                ' HydroJudgeCode 1 lists every column of every row, and 2 lists only the last row.
                ' Any other value gives a count of 0, so the inner loop runs no times and nothing
                ' is printed.
                If HydroJudgeCode = 1 Or (HydroJudgeCode = 2 And CurrentRow = MIKEDAN) Then
                    IMCNTK = MikeRowCounts(CurrentRow)
                Else
                    IMCNTK = 0
                End If
                For ColumnIndex2 = 1 To IMCNTK
                    ' Outlets with an IORIF value of 0 or less are skipped entirely, with no
                    ' heading and no page check.
                    If IORIF(CurrentRow, ColumnIndex2) > 0 Then
                        If ICASEA1 = 1 Then
                            ' With IORIF = 2 and IORSU = 3, ICASEA1 = 1 reserves 4 + 2 * 4 = 12
                            ' lines, while any other ICASEA1 reserves 4 + 4 = 8.
                            Ikosu = 4 + IORIF(CurrentRow, ColumnIndex2) * (IORSU(CurrentRow, ColumnIndex2) + 1)
                        Else
                            Ikosu = 4 + (IORSU(CurrentRow, ColumnIndex2) + 1)
                        End If
                        ' This check uses >= where the other checks in this file use >, so it
                        ' breaks one line earlier.
                        If CurrentValue + Ikosu >= Igyosu Then
                            PRPAGE(1)
                            PrintNewPage()
                            CurrentValue = -1
                        End If
                        ' The row and column heading is printed only when there is more than one
                        ' row. It combines the row number, BANGOS for the column and the
                        ' HydroMinMatrix entry.
                        If MIKEDAN > 1 Then
                            CurrentValue = CurrentValue + 1
                            ttl = Space(5) + Format(CStr(CurrentRow), "#0") + "段目" + BANGOS(ColumnIndex2) + "(" + HydroMinMatrix(CurrentRow, ColumnIndex2) + ")"
                            PrnText((PageX1 + _columnOffset), (PageY1 + CurrentValue * 5), 0, ttl, 0, 4, 0)
                        End If
                        SUB4_PGJoken21Sub4()
                    End If
                Next ColumnIndex2
            Next CurrentRow

        End If
        ' Restoring the saved indices undoes the loops' changes, which leave both variables one
        ' past their last value or at their starting value.
        CurrentRow = UIDSSDCNT
        ColumnIndex2 = UIDSSMCNT

    End Sub

End Module
End Namespace
