' Prints one pond's catchment table in the drainage report, for stage CurrentRow and column
' ColumnIndex2. It fills the shared Naiyo grid with one row per sub-basin (direct or infiltration,
' land use, area, runoff coefficient), adds infiltration-facility and void-storage columns when
' MJ2 and MJ3 are set, appends subtotal rows and passes the grid to DrawTable. Page position is
' kept in module state: CurrentValue is the current line (5 units high), IyokoS is the width left
' on that line, and TATEP holds the header, detail and total row counts that the next call reads
' back. Tables without infiltration or storage columns are placed side by side until the width
' runs out. Page room is checked before drawing and again afterwards, by looking ahead to the next
' table.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' J8D is the last column index of this stage and is used only for the look-ahead at the end;
    ''' I3D is compared with MIKEDAN to mark the final pond. TATEMAX is ByVal, so the resets below
    ''' do not reach the caller.
    ''' </summary>
    Public Sub PGjoken21Sub1(ByVal Pict1 As System.Windows.Forms.Control, ByVal J8D As Integer, ByVal I3D As Integer, ByVal TATEMAX As Integer)


        Dim xx As Integer
        Dim XXX0 As Single
        Dim I2 As Integer
        Dim K1 As Integer
        Dim IIYNEXT As Integer
        Dim IDCNTNEXT As Integer
        Dim I8 As Integer


        IIYNEXT = UBound(Naiyo, 1)
        K1 = UBound(Naiyo, 2)
        If IIYNEXT < 10 Then IIYNEXT = 10
        If K1 < 16 Then K1 = 16

        Dim NaiyoWork(IIYNEXT, K1) As String

        Call PRZERO()

        ' Only tables with neither infiltration (MJ2) nor void storage (MJ3) columns may share a
        ' line. IndexFour counts how many such tables have been placed in a row in the current
        ' run.
        If MJ2(CurrentRow, ColumnIndex2) = 0 And MJ3(CurrentRow, ColumnIndex2) = 0 Then
            IndexFour = IndexFour + 1
            If IndexFour > 1 Then
                ' Xfx2 - Xfx1 + 5 is the width of one table plus a 5-unit gap; the next table goes
                ' to the right only if IyokoS still holds that much.
                If IyokoS >= Xfx2 - Xfx1 + 5 Then
                    ' This steps back up by the rows of the previous table, which are still in
                    ' TATEP from the last call. That is why this must run before TATEP is
                    ' rewritten further down.
                    CurrentValue = CurrentValue - (TATEP(1) + TATEP(2) + TATEP(3) + 1)
                    _pageRow = _pageRow + 1
                Else
                    ' There is no room to the right, so the table starts a new line at the left
                    ' margin with the full width restored and the height tracking reset.
                    CurrentValue = CurrentValue + 1
                    IyokoS = Iinelong
                    _pageRow = 0
                    XXX0 = 0
                    IndexFour = 1
                    TATEMAX = 0
                End If
                If _pageRow > 0 Then
                    ' This is the horizontal offset of this table's slot. For example, with Xfx1 =
                    ' 20 and Xfx2 = 80 a slot is 65 wide, so _pageRow = 2 gives XXX0 = 130.
                    XXX0 = _pageRow * (Xfx2 - Xfx1 + 5)
                Else
                    XXX0 = 0
                End If
            Else
                IyokoS = Iinelong
                _pageRow = 0
                XXX0 = 0
                TATEMAX = 0
            End If
        Else
            ' Tables with MJ2 or MJ3 set always start at the left, and they break the side-by-side
            ' run by zeroing IndexFour.
            _pageRow = 0
            XXX0 = 0
            IndexFour = 0
            TATEMAX = 0
        End If

        ' Ikosu estimates the lines this table needs: 4 base lines plus one per sub-basin. The +3
        ' covers the two-line fraction and the result line that are printed for infiltration
        ' tables.
        Ikosu = 4 + IFCA(CurrentRow, ColumnIndex2)
        If ISINHYO(CurrentRow, ColumnIndex2) = 1 And MJ2(CurrentRow, ColumnIndex2) = 1 Then Ikosu = Ikosu + 3

        ' The extra lines are for the subtotal rows, which appear only when both direct (MJ1) and
        ' infiltration (MJ2) areas exist.
        If MJ1(CurrentRow, ColumnIndex2) = 1 And MJ2(CurrentRow, ColumnIndex2) = 1 Then
            Ikosu = Ikosu + 4
        Else
            Ikosu = Ikosu + 1
        End If

        ' Example: CurrentValue = 50, IFCA = 3, ISINHYO = 1, MJ1 = MJ2 = 1 gives Ikosu = 4 + 3 + 3
        ' + 4 = 14. Since 64 >= Igyosu = 60, a new page is started before drawing.
        If CurrentValue + Ikosu >= Igyosu Then
            Call PRPAGE(1)
            Call PrintNewPage()
            ' Setting -1 means the increment that follows puts the first printed line at 0.
            CurrentValue = -1
        End If

        ' A stage heading is printed only when there is more than one stage.
        If MIKEDAN > 1 Then

            CurrentValue = CurrentValue + 1

            ' The compact layout (detail header, MJ2 and MJ3 all set, IyoshiTY = 1) is indented 7
            ' instead of 12. This is the same 5-unit shift that is applied to the table at
            ' DrawTable below.
            If ISINHYO(CurrentRow, ColumnIndex2) = 1 And IyoshiTY = 1 And MJ2(CurrentRow, ColumnIndex2) = 1 And MJ3(CurrentRow, ColumnIndex2) = 1 Then
                xx = 7
            Else
                xx = 12
            End If

            ' XXX0 has been zeroed on every path that leaves it non-positive, so the else branch
            ' puts the heading at PageX1 + xx.
            If XXX0 > 0 Then
                ttl = ""
                XXX1 = Xfx2 + 5
            Else
                ttl = ""
                XXX1 = PageX1 + XXX0 + xx
            End If

            ttl = Format$(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2)
            Call PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            ' LenMbcs counts byte width, and each byte advances 2 units, so the parenthesised
            ' label starts right after the stage text.
            XXX1 = XXX1 + LenMbcs(ttl) * 2

            ttl = "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
            ' The final-pond tag is added when I3D equals MIKEDAN, the last stage.
            If MIKEDAN > 1 And I3D = MIKEDAN Then ttl = ttl & "(最終池)"

            Call PrnTani(XXX1, PageY1 + CurrentValue * 5, 50, ttl, 0, 4, 0)

        End If

        ' ISINHYO = 1 selects the detailed layout. It has three header rows and per-facility
        ' columns (infiltration basins, trenches, permeable paving) in m3/hr. Otherwise there are
        ' two header rows and a single infiltration column.
        If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then
            TATEP(1) = 3
            ' The smaller 3.0 text size is used only in the widest case, where all six columns
            ' carry the facility and storage breakdown.
            If IyoshiTY = 1 And MJ2(CurrentRow, ColumnIndex2) = 1 And MJ3(CurrentRow, ColumnIndex2) = 1 Then
                Mojisize = 3
            Else
                Mojisize = 3.8
            End If
            Naiyo(2, 1) = "流域"
            If IyoshiTY = 1 Then
                Naiyo(2, 2) = "土地利用"
            Else
                Naiyo(2, 2) = "   土地利用   "
            End If
            Naiyo(2, 3) = "  面 積  "
            Naiyo(2, 4) = "流出係数"

            ' The IyoshiTY branches fill the same cells and differ only in the padding inside the
            ' header strings, which sets the column widths.
            If IyoshiTY = 1 Then
                If MJ2(CurrentRow, ColumnIndex2) = 1 Then
                    Naiyo(2, 5) = "単位設計浸透量(Q)と設置数量(N) 設計浸透量(Q×N)"
                    If MJ3(CurrentRow, ColumnIndex2) = 1 Then
                        Naiyo(2, 6) = "空隙貯留量(底面積･高･空隙率)"
                    End If
                End If
            Else
                If MJ2(CurrentRow, ColumnIndex2) = 1 Then
                    If MJ3(CurrentRow, ColumnIndex2) = 1 Then
                        Naiyo(2, 5) = "単位設計浸透量(Q)と設置数量(N)       設計浸透量(Q×N)    "
                        Naiyo(2, 6) = "空隙貯留量(底面積･高･空隙率)"
                    Else
                        Naiyo(2, 5) = "     単位設計浸透量(Q)と設置数量(N)                    設計浸透量(Q×N)           "
                    End If
                End If
            End If

            ' These are Naiyo row 3 cells: column 3 is area in ha and column 4 is the runoff
            ' coefficient fi. In the detailed layout, row 4 adds the unit line for columns 5 and
            ' 6.
            Naiyo(3, 3) = " Ai(ha)"
            Naiyo(3, 4) = "fi"

            If IyoshiTY = 1 Then
                If MJ2(CurrentRow, ColumnIndex2) = 1 Then
                    If MJ3(CurrentRow, ColumnIndex2) = 1 Then
                        Naiyo(3, 5) = " 浸透ます   浸透ﾄﾚﾝﾁ等  浸透舗装等  浸透ます 浸透ﾄﾚﾝﾁ等 浸透舗装等　 計"
                        Naiyo(3, 6) = "  底面積  高さ   体積    空隙率    貯留量"
                        Naiyo(4, 5) = "(m3/hr･個) (個)   (m3/hr･m) (m)  (m3/hr･m2) (m2)    (m3/hr)      (m3/hr)        (m3/hr)       (m3/hr)"
                        Naiyo(4, 6) = "   (ha)   (m)    (m3)      (％)      (m3)"
                    Else
                        Naiyo(3, 5) = " 浸透ます  浸透ﾄﾚﾝﾁ等 浸透舗装等  浸透ます 浸透ﾄﾚﾝﾁ等 浸透舗装等　 計"
                        Naiyo(4, 5) = " (m3/hr･個) (個)   (m3/hr･m) (m)   (m3/hr･m2) (m2)      (m3/hr)        (m3/hr)           (m3/hr)      (m3/hr)"
                    End If
                End If
            Else
                If MJ2(CurrentRow, ColumnIndex2) = 1 Then
                    If MJ3(CurrentRow, ColumnIndex2) = 1 Then
                        Naiyo(3, 5) = " 浸透ます     浸透ﾄﾚﾝﾁ等  浸透舗装等  浸透ます 浸透ﾄﾚﾝﾁ等 浸透舗装等　   計 "
                        Naiyo(3, 6) = "  底面積  高さ   体積    空隙率    貯留量"
                        Naiyo(4, 5) = "(m3/hr･個) (個)   (m3/hr･m) (m)  (m3/hr･m2) (m2)    (m3/hr)      (m3/hr)        (m3/hr)       (m3/hr)"
                        Naiyo(4, 6) = "   (ha)   (m)    (m3)     (％)      (m3)"
                    Else
                        Naiyo(3, 5) = "浸透ます   浸透ﾄﾚﾝﾁ等   浸透舗装等    浸透ます  浸透ﾄﾚﾝﾁ等   浸透舗装等　  計 "
                        Naiyo(4, 5) = " (m3/hr･個) (個)  (m3/hr･m)  (m)   (m3/hr･m2)  (m2)      (m3/hr)        (m3/hr)           (m3/hr)       (m3/hr)"
                    End If
                End If

            End If

        Else
            ' In the simple layout the unit row is row 3, so TATEP(1) = 2 and detail rows start
            ' one row higher.
            TATEP(1) = 2
            Mojisize = 3.8
            Naiyo(2, 1) = "流域"
            If IyoshiTY = 1 Then
                Naiyo(2, 2) = "  土地利用  "
            Else
                Naiyo(2, 2) = "    土地利用    "
            End If
            Naiyo(2, 3) = "  面 積  "
            Naiyo(2, 4) = "流出係数"

            If IyoshiTY = 1 Then
                If MJ2(CurrentRow, ColumnIndex2) = 1 Then
                    Naiyo(2, 5) = "浸透量(Q)"
                    If MJ3(CurrentRow, ColumnIndex2) = 1 Then
                        Naiyo(2, 6) = "空隙貯留量(底面積・高さ・空隙率)"
                    End If
                End If

                Naiyo(3, 3) = "Ai(ha)"
                Naiyo(3, 4) = "fi"

                If MJ2(CurrentRow, ColumnIndex2) = 1 Then
                    Naiyo(3, 5) = "(m3/s)"
                    If MJ3(CurrentRow, ColumnIndex2) = 1 Then
                        Naiyo(3, 6) = "底面積(ha) 高さ(m)  体積(m3)  空隙率(％)  貯留量(m3)"
                    End If
                End If

            Else

                If MJ2(CurrentRow, ColumnIndex2) = 1 Then
                    Naiyo(2, 5) = "浸透量(Q)"
                    If MJ3(CurrentRow, ColumnIndex2) = 1 Then
                        Naiyo(2, 6) = "          空隙貯留量(底面積・高さ・空隙率)          "
                    End If
                End If

                Naiyo(3, 3) = "Ai(ha)"
                Naiyo(3, 4) = "fi"

                If MJ2(CurrentRow, ColumnIndex2) = 1 Then
                    Naiyo(3, 5) = "(m3/s)"
                    If MJ3(CurrentRow, ColumnIndex2) = 1 Then
                        Naiyo(3, 6) = "  底面積(ha)  高さ(m) 体積(m3)  空隙率(%) 貯留量(m3)"
                    End If
                End If

            End If

        End If

        '  1.　各流域ごとに直接流出と浸透処理の別に面積と流出係数を印刷する

        For I2 = 1 To IFCA(CurrentRow, ColumnIndex2)

            ' A sub-basin is listed only if it is direct (2) or infiltration (1) and both its area
            ' and coefficient are positive. A skipped sub-basin leaves its row unfilled rather
            ' than closing the gap, so each row index still follows I2.
            If (KRYU(CurrentRow, ColumnIndex2, I2) = 1 Or KRYU(CurrentRow, ColumnIndex2, I2) = 2) _
                And (CAA(CurrentRow, ColumnIndex2, I2) > 0 And FCAA(CurrentRow, ColumnIndex2, I2) > 0) Then

                If KRYU(CurrentRow, ColumnIndex2, I2) = 2 Then
                    ' Detail rows start right under the header. With TATEP(1) = 3, sub-basin 1
                    ' lands in row 5.
                    Naiyo(1 + I2 + TATEP(1), 1) = "直接"
                Else
                    Naiyo(1 + I2 + TATEP(1), 1) = "浸透"
                End If

                ' This pads the land-use name to 14 byte widths and writes the result back into
                ' the shared KIKEMEI array. A name already at 14 or more is left as is, so later
                ' calls add nothing. Example: 5 full-width characters have LenMbcs = 10, so 4
                ' spaces are added.
                If 14 - LenMbcs(KIKEMEI(CurrentRow, ColumnIndex2, I2)) > 0 Then
                    KIKEMEI(CurrentRow, ColumnIndex2, I2) = KIKEMEI(CurrentRow, ColumnIndex2, I2) & format2((14 - LenMbcs(KIKEMEI(CurrentRow, ColumnIndex2, I2))), " ")
                End If

                If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then

                    Naiyo(1 + I2 + TATEP(1), 2) = KIKEMEI(CurrentRow, ColumnIndex2, I2)
                    Naiyo(1 + I2 + TATEP(1), 3) = format2(CAA(CurrentRow, ColumnIndex2, I2), SEIDOSM)
                    Naiyo(1 + I2 + TATEP(1), 4) = format2(FCAA(CurrentRow, ColumnIndex2, I2), "0.000")

                Else
                    Naiyo(1 + I2 + TATEP(1), 2) = KIKEMEI(CurrentRow, ColumnIndex2, I2)
                    Naiyo(1 + I2 + TATEP(1), 3) = format2(CAA(CurrentRow, ColumnIndex2, I2), SEIDOSM)
                    Naiyo(1 + I2 + TATEP(1), 4) = format2(FCAA(CurrentRow, ColumnIndex2, I2), "0.000")
                End If

                ' Only infiltration sub-basins get values in columns 5 and 6; direct rows stay
                ' blank there.
                If KRYU(CurrentRow, ColumnIndex2, I2) = 1 Then

                    If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then

                        If MJ2(CurrentRow, ColumnIndex2) = 1 Then

                            If MJ3(CurrentRow, ColumnIndex2) = 1 Then

                                ' Three pairs of unit rate (KVC) and count (KQC) for the three
                                ' facility types are followed by their products KRC1 to KRC3 and
                                ' the total KRC4. The trailing spaces in each format string line
                                ' the values up under the row-4 units.
                                Naiyo(1 + I2 + TATEP(1), 5) = format2(KVC1(CurrentRow, ColumnIndex2, I2), "###0.000") _
                                                         & format2(KQC1(CurrentRow, ColumnIndex2, I2), "####0   ") _
                                                         & format2(KVC2(CurrentRow, ColumnIndex2, I2), "###0.000 ") _
                                                         & format2(KQC2(CurrentRow, ColumnIndex2, I2), "####0  ") _
                                                         & format2(KVC3(CurrentRow, ColumnIndex2, I2), "###0.000 ") _
                                                         & format2(KQC3(CurrentRow, ColumnIndex2, I2), "####0  ") _
                                                         & format2(KRC1(CurrentRow, ColumnIndex2, I2), "#####0.000   ") _
                                                         & format2(KRC2(CurrentRow, ColumnIndex2, I2), "#####0.000     ") _
                                                         & format2(KRC3(CurrentRow, ColumnIndex2, I2), "#####0.000    ") _
                                                         & format2(KRC4(CurrentRow, ColumnIndex2, I2), "#####0.000")

                                ' The void-storage cell holds base area, height, volume, porosity
                                ' and stored volume, padded to match the row-3 and row-4 headings.
                                Naiyo(1 + I2 + TATEP(1), 6) = _
                                 format2(KTEIMEN(CurrentRow, ColumnIndex2, I2), "####0.000   ") _
                                & format2(KTAKASA(CurrentRow, ColumnIndex2, I2), "0.0   ") _
                                & format2(KTAISEKI(CurrentRow, ColumnIndex2, I2), "####0.000    ") _
                                & format2(KKURITU(CurrentRow, ColumnIndex2, I2), "#0    ") _
                                & format2(KYORYO(CurrentRow, ColumnIndex2, I2), "#####0.000")

                            Else
                                Naiyo(1 + I2 + TATEP(1), 5) = format2(KVC1(CurrentRow, ColumnIndex2, I2), "###0.000") _
                                                         & format2(KQC1(CurrentRow, ColumnIndex2, I2), "####0 ") _
                                                         & format2(KVC2(CurrentRow, ColumnIndex2, I2), "###0.000 ") _
                                                         & format2(KQC2(CurrentRow, ColumnIndex2, I2), "####0 ") _
                                                         & format2(KVC3(CurrentRow, ColumnIndex2, I2), "###0.000  ") _
                                                         & format2(KQC3(CurrentRow, ColumnIndex2, I2), "####0   ") _
                                                         & format2(KRC1(CurrentRow, ColumnIndex2, I2), "#####0.000   ") _
                                                         & format2(KRC2(CurrentRow, ColumnIndex2, I2), "#####0.000      ") _
                                                         & format2(KRC3(CurrentRow, ColumnIndex2, I2), "#####0.000   ") _
                                                         & format2(KRC4(CurrentRow, ColumnIndex2, I2), "#####0.000")
                            End If
                        End If
                    Else
                        ' The simple layout shows only the total KRC4 under the single
                        ' infiltration heading.
                        If MJ2(CurrentRow, ColumnIndex2) = 1 Then
                            Naiyo(1 + I2 + TATEP(1), 5) = format2(KRC4(CurrentRow, ColumnIndex2, I2), "###0.000")

                            If MJ3(CurrentRow, ColumnIndex2) = 1 Then
                                Naiyo(1 + I2 + TATEP(1), 6) = _
                                           format2(KTEIMEN(CurrentRow, ColumnIndex2, I2), "#0.000    ") _
                                          & format2(KTAKASA(CurrentRow, ColumnIndex2, I2), "0.0  ") _
                                          & format2(KTAISEKI(CurrentRow, ColumnIndex2, I2), "####0.000    ") _
                                          & format2(KKURITU(CurrentRow, ColumnIndex2, I2), "#0   ") _
                                          & format2(KYORYO(CurrentRow, ColumnIndex2, I2), "#####0.000")

                            End If
                        End If
                    End If


                End If


            End If

        Next I2

        ' 2.　各流域ごとの面積・流出係数について外計する

        If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then
            ' IIYNEXT now counts rows in use (header plus one per sub-basin). Each total
            ' increments it before writing to row 1 + IIYNEXT, so the totals follow the last
            ' sub-basin row in this order: infiltration, direct, grand total.
            IIYNEXT = TATEP(1) + IFCA(CurrentRow, ColumnIndex2)
            If MJ2(CurrentRow, ColumnIndex2) = 1 Then
                IIYNEXT = IIYNEXT + 1

                Naiyo(1 + IIYNEXT, 2) = "浸透処理区域計"
                Naiyo(1 + IIYNEXT, 3) = format2(CA1(CurrentRow, ColumnIndex2), SEIDOSM)
                Naiyo(1 + IIYNEXT, 4) = format2(FCA1(CurrentRow, ColumnIndex2), "0.000")
                If MJ3(CurrentRow, ColumnIndex2) = 1 Then
                    ' The 48 (or 47) leading spaces skip past the unit-rate and count columns, so
                    ' the sums KRCS1 to KRCS3 and KRCCS sit under the per-type and total columns.
                    ' The two widths match the two detail paddings used above.
                    Naiyo(1 + IIYNEXT, 5) = Space(48) & format2(KRCS1(CurrentRow, ColumnIndex2), "#####0.000   ") _
                                            & format2(KRCS2(CurrentRow, ColumnIndex2), "#####0.000     ") _
                                            & format2(KRCS3(CurrentRow, ColumnIndex2), "#####0.000    ") _
                                            & format2(KRCCS(CurrentRow, ColumnIndex2), "#####0.000")

                    Naiyo(1 + IIYNEXT, 6) = format2(KTEIMENG(CurrentRow, ColumnIndex2), "####0.000        ") _
                                            & format2(KTAISEKIG(CurrentRow, ColumnIndex2), "#####0.000          ") _
                                            & format2(KYORYOG(CurrentRow, ColumnIndex2), "#####0.000")

                Else
                    Naiyo(1 + IIYNEXT, 5) = Space(47) & format2(KRCS1(CurrentRow, ColumnIndex2), "#####0.000   ") _
                                            & format2(KRCS2(CurrentRow, ColumnIndex2), "#####0.000      ") _
                                            & format2(KRCS3(CurrentRow, ColumnIndex2), "#####0.000   ") _
                                            & format2(KRCCS(CurrentRow, ColumnIndex2), "#####0.000")

                End If

            End If
            ' Example: TATEP(1) = 3, IFCA = 2, MJ1 = MJ2 = 1 puts the infiltration total in row 7,
            ' the direct total in row 8 and the grand total in row 9.
            If MJ1(CurrentRow, ColumnIndex2) = 1 Then
                IIYNEXT = IIYNEXT + 1
                Naiyo(1 + IIYNEXT, 2) = "直接流出域計　"
                Naiyo(1 + IIYNEXT, 3) = format2(CA2(CurrentRow, ColumnIndex2), SEIDOSM)
                Naiyo(1 + IIYNEXT, 4) = format2(FCA2(CurrentRow, ColumnIndex2), "0.000")
            End If
            If MJ1(CurrentRow, ColumnIndex2) = 1 And MJ2(CurrentRow, ColumnIndex2) = 1 Then
                IIYNEXT = IIYNEXT + 1
                Naiyo(1 + IIYNEXT, 2) = "　　　計　　　"
                Naiyo(1 + IIYNEXT, 3) = format2(CA(CurrentRow, ColumnIndex2), SEIDOSM)
                Naiyo(1 + IIYNEXT, 4) = format2(FCA(CurrentRow, ColumnIndex2), "0.000")
            End If

        Else

            IIYNEXT = TATEP(1) + IFCA(CurrentRow, ColumnIndex2)
            If MJ2(CurrentRow, ColumnIndex2) = 1 Then
                IIYNEXT = IIYNEXT + 1
                Naiyo(1 + IIYNEXT, 2) = "浸透処理区域計"
                Naiyo(1 + IIYNEXT, 3) = format2(CA1(CurrentRow, ColumnIndex2), SEIDOSM)
                Naiyo(1 + IIYNEXT, 4) = format2(FCA1(CurrentRow, ColumnIndex2), "0.000")
                ' In the simple layout the infiltration total is KFCC, the same value printed in
                ' m3/s by the formula line in the detailed layout.
                Naiyo(1 + IIYNEXT, 5) = format2(KFCC(CurrentRow, ColumnIndex2), "###0.000")

                If MJ3(CurrentRow, ColumnIndex2) = 1 Then

                    Naiyo(1 + IIYNEXT, 6) = format2(KTEIMENG(CurrentRow, ColumnIndex2), "#0.000        ") _
                                             & format2(KTAISEKIG(CurrentRow, ColumnIndex2), "#####0.000         ") _
                                             & format2(KYORYOG(CurrentRow, ColumnIndex2), "#####0.000")

                End If

            End If

            If MJ1(CurrentRow, ColumnIndex2) = 1 Then
                IIYNEXT = IIYNEXT + 1
                Naiyo(1 + IIYNEXT, 2) = "直接流出域計　"
                Naiyo(1 + IIYNEXT, 3) = format2(CA2(CurrentRow, ColumnIndex2), SEIDOSM)
                Naiyo(1 + IIYNEXT, 4) = format2(FCA2(CurrentRow, ColumnIndex2), "0.000")
            End If

            If MJ1(CurrentRow, ColumnIndex2) = 1 And MJ2(CurrentRow, ColumnIndex2) = 1 Then
                IIYNEXT = IIYNEXT + 1
                Naiyo(1 + IIYNEXT, 2) = "　　　計　　　"
                Naiyo(1 + IIYNEXT, 3) = format2(CA(CurrentRow, ColumnIndex2), SEIDOSM)
                Naiyo(1 + IIYNEXT, 4) = format2(FCA(CurrentRow, ColumnIndex2), "0.000")
            End If

        End If

        ' TATEP(2) is the sub-basin row count and TATEP(3) is the number of total rows just added.
        ' The rows 7 to 9 example gives 8 - 3 - 2 = 3. When IFCA is 0 these are not rewritten.
        If IFCA(CurrentRow, ColumnIndex2) <> 0 Then
            Itate = 3
            TATEP(2) = IFCA(CurrentRow, ColumnIndex2)
            TATEP(3) = IIYNEXT - TATEP(1) - IFCA(CurrentRow, ColumnIndex2)

        End If

        '流域出力
        If ISINHYO(CurrentRow, ColumnIndex2) = 1 And _
            IyoshiTY = 1 And MJ2(CurrentRow, ColumnIndex2) = 1 And _
            MJ3(CurrentRow, ColumnIndex2) = 1 Then
            ' The 5-unit shift left matches the 7 versus 12 heading indent, so the compact table
            ' stays aligned with its heading.
            xx = -5
        Else
            xx = 0
        End If
        Call DrawTable(PageX1 + 12 + XXX0 + xx, 0, 0, Mojisize, 0, 0, False, Nothing)

        ' Each drawn table uses up one slot of width, which decides whether the next table may sit
        ' beside it.
        IyokoS = IyokoS - (Xfx2 - Xfx1 + 5)

        ' Side by side, the line advance must clear the tallest table in the row. Example: TATEP =
        ' 2, 3, 1 with TATEMAX = 0 advances CurrentValue by 6.
        If TATEMAX < TATEP(1) + TATEP(2) + TATEP(3) Then TATEMAX = TATEP(1) + TATEP(2) + TATEP(3)

        CurrentValue = CurrentValue + TATEMAX

        If ISINHYO(CurrentRow, ColumnIndex2) = 1 And MJ2(CurrentRow, ColumnIndex2) = 1 Then
            ' The fraction takes two lines and the +1 after it makes three, which matches the +3
            ' reserved in Ikosu.
            CurrentValue = CurrentValue + 2
            _formulaLabel = Space(10) & "浸透量Fc(m3/s)="
            _valueLabel = "設計浸透量(m3/hr)"
            _formulaTail = "3600"
            ' This prints the conversion Fc(m3/s) = design infiltration (m3/hr) / 3600 as a
            ' fraction at the left margin.
            Call DrawFraction(Pict1, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 3.5)
            _formulaLabel = "="
            _valueLabel = format2(KRCCS(CurrentRow, ColumnIndex2), "#####0.000")
            _formulaTail = "3600"
            ' The numeric form KRCCS / 3600 and the result KFCC are both placed at the
            ' module-level XXX1.
            Call DrawFraction(Pict1, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 3.5)
            ttl = "= " & format2(KFCC(CurrentRow, ColumnIndex2), SEIDOS) & " (m3/s)"
            Call PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 3.5, 0)
            CurrentValue = CurrentValue + 1

        End If
        ' IndexFive is raised whenever both infiltration and void storage are present, and it is
        ' not cleared here.
        If MJ2(CurrentRow, ColumnIndex2) = 1 And MJ3(CurrentRow, ColumnIndex2) = 1 Then
            IndexFive = 1
        End If

        ' After drawing, at least 3 lines must remain unless the next table can go beside this
        ' one.
        Ikosu = 3

        IIYNEXT = 0
        IDCNTNEXT = 0
        ' The next table is the next column of this stage, if there is one within
        ' CrossSectionCount. Otherwise it is column 1 of the next stage. When neither exists both
        ' indices stay 0.
        If ColumnIndex2 + 1 <= J8D Then
            IDCNTNEXT = CurrentRow
            If ColumnIndex2 + 1 <= CrossSectionCount Then IIYNEXT = ColumnIndex2 + 1
        Else

            ' Past the last stage there is no next table, so I8 stays 0 and only the line count
            ' decides.
            If CurrentRow + 1 <= MIKEDAN Then
                IDCNTNEXT = CurrentRow + 1
                IIYNEXT = 1
            End If
        End If

        I8 = 0
        ' I8 = 1 means the next table will sit to the right on this line. That requires width left
        ' and the same sub-basin count, MJ1 and MJ2. ISINHYO must be equal or be the pair 0 and 2
        ' in either order; And binds tighter than Or, so each pair is tested as a unit.
        If IDCNTNEXT > 0 And IIYNEXT > 0 Then If IyokoS >= Xfx2 - Xfx1 + 5 And IFCA(CurrentRow, ColumnIndex2) = IFCA(IDCNTNEXT, IIYNEXT) And MJ1(CurrentRow, ColumnIndex2) = MJ1(IDCNTNEXT, IIYNEXT) And MJ2(CurrentRow, ColumnIndex2) = MJ2(IDCNTNEXT, IIYNEXT) And (ISINHYO(CurrentRow, ColumnIndex2) = ISINHYO(IDCNTNEXT, IIYNEXT) Or ISINHYO(CurrentRow, ColumnIndex2) = 0 And ISINHYO(IDCNTNEXT, IIYNEXT) = 2 Or ISINHYO(CurrentRow, ColumnIndex2) = 2 And ISINHYO(IDCNTNEXT, IIYNEXT) = 0) Then I8 = 1
        ' The page break is skipped when the next table shares this line, because that table steps
        ' back up to this table's top anyway.
        If CurrentValue + Ikosu > Igyosu And I8 = 0 Then
            Call PRPAGE(1)
            Call PrintNewPage()
            CurrentValue = -1

        End If

    End Sub

End Module
End Namespace
