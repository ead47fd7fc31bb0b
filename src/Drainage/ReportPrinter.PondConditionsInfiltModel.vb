' Prints the infiltration-facility section of a drainage report for the pond at stage CurrentRow,
' column ColumnIndex2. It prints an optional heading, then a table of catchment items with
' subtotal rows, then for the storage model (SINTOMODEL 3) a table of design heads. After that
' come an averaged-head table, a table of the combined facility and an Fc fraction. Everything is
' passed through module-level state: cell text goes into Naiyo, header spans into CellFlags and
' row bands into TATEP before each DrawTable call. CurrentValue tracks the current line (5 units
' per line) and IyokoS the horizontal room left. Each block checks CurrentValue plus its line
' count against Igyosu and breaks the page first; the last step decides whether the next pond may
' continue beside this one.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' Pict1 is used only as the drawing target for DrawFraction. J8D bounds the columns of this
    ''' stage, and I3D is compared with MIKEDAN to mark the last pond. TATEMAX is ByVal, so its
    ''' changes stay local; its incoming value survives only when this pond is placed beside the
    ''' previous one.
    ''' </summary>
    Public Sub PGjoken21Sub2(ByVal Pict1 As System.Windows.Forms.Control, ByVal J8D As Integer, ByVal I3D As Integer, ByVal TATEMAX As Integer)
        Dim SUIT As Single
        Dim GUN As Integer
        Dim IDCNT2, IMCNT2, SW303 As Integer
        Dim I, J As Integer
        Dim K1 As Integer
        Dim K2 As Integer
        Dim NNN As Integer
        Dim MTATE As Integer
        ' TK is a scratch grid at least 10 by 16, or Naiyo's bounds if larger. In the split layout
        ' it holds the columns beyond 10 while the first table is drawn without them.
        Dim TK(,) As String
        K1 = UBound(Naiyo, 1)
        K2 = UBound(Naiyo, 2)
        If K1 < 10 Then K1 = 10
        If K2 < 16 Then K2 = 16
        ReDim TK(K1, K2)
        Xfx2 = 0 : Xfx1 = 0 : SUIT = 0
        PRZERO()
        ' Side-by-side placement is tried only when MJ2 and MJ3 are both 0. IndexFour counts such
        ' ponds in a row, and any other pond resets it to 0.
        If MJ2(CurrentRow, ColumnIndex2) = 0 And MJ3(CurrentRow, ColumnIndex2) = 0 Then
            IndexFour += 1
            If IndexFour > 1 Then
                ' The pond fits beside the previous one when IyokoS still holds one table width
                ' (Xfx2 - Xfx1) plus a 5-unit gap. In that case _pageRow becomes the next slot,
                ' and CurrentValue moves back up by the previous table's rows plus one so both
                ' tables start on the same line.
                If IyokoS >= Xfx2 - Xfx1 + 5 Then
                    _pageRow += 1
                    CurrentValue -= TATEP(1) + TATEP(2) + TATEP(3) + 1
                Else
                    ' There is no room across, so a new band starts one line lower with the full
                    ' width Iinelong and slot 0.
                    CurrentValue += 1
                    IyokoS = Iinelong
                    _pageRow = 0
                    SUIT = 0
                    IndexFour = 1 : TATEMAX = 0
                End If
                If _pageRow > 0 Then
                    ' SUIT is only tested for being positive when placing the heading; for example
                    ' slot 2 with a 55-unit table gives 2 * 60 = 120.
                    SUIT = _pageRow * (Xfx2 - Xfx1 + 5)
                Else
                    SUIT = 0.0
                End If
            Else
                IyokoS = Iinelong
                _pageRow = 0
                SUIT = 0
                TATEMAX = 0
            End If
        Else
            _pageRow = 0
            SUIT = 0
            IndexFour = 0 : TATEMAX = 0
        End If
        ' Estimates the lines this block needs: 4 plus the item count, plus 3 for ISINHYO 1 with
        ' MJ2, plus 4 when MJ1 and MJ2 are both set (otherwise 1). For IFCA 5 with all flags set
        ' this gives 4+5+3+4 = 16.
        Ikosu = 4 + IFCA(CurrentRow, ColumnIndex2)
        If ISINHYO(CurrentRow, ColumnIndex2) = 1 And MJ2(CurrentRow, ColumnIndex2) = 1 Then
            Ikosu = Ikosu + 3
        End If
        If MJ1(CurrentRow, ColumnIndex2) = 1 And MJ2(CurrentRow, ColumnIndex2) = 1 Then
            Ikosu = Ikosu + 4      '合計値などの出力行数分 
        Else
            Ikosu = Ikosu + 1    'カコミ下線の列数
        End If
        If CurrentValue + Ikosu >= Igyosu Then
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -1 '#####次ページへ
        End If
        ' The heading line is printed only when there is more than one stage.
        If MIKEDAN > 1 Then
            CurrentValue = CurrentValue + 1
            If ISINHYO(CurrentRow, ColumnIndex2) = 1 And IyoshiTY = 1 And MJ2(CurrentRow, ColumnIndex2) = 1 And MJ3(CurrentRow, ColumnIndex2) = 1 Then
                GUN = 7
            Else
                GUN = 12
            End If
            ' A pond placed beside another starts 5 units right of the previous table's right edge
            ' Xfx2. Otherwise it starts from the page margin plus the GUN indent.
            If SUIT > 0 Then
                ttl = ""
                XXX1 = Xfx2 + 5
            Else
                ttl = ""
                XXX1 = PageX1 + SUIT + GUN
            End If
            ' The title is the stage number with "段目", the BANGOS label and HydroMinMatrix in
            ' brackets.
            ttl = ttl + Format(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2) & "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
            If MIKEDAN > 1 And I3D = MIKEDAN Then ttl = ttl & "(最終池)"
            '浸透量の算定手法
            If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 And MJ2(CurrentRow, ColumnIndex2) = 1 Then
                FileNameKey = "　浸透量の算定手法"
                Select Case SINTOMODEL(CurrentRow, ColumnIndex2)
                    Case 1 : FileNameKey = FileNameKey & "-(有効降雨モデル)"
                    Case 2 : FileNameKey = FileNameKey & "-(一定量差し引きモデル)"
                    Case 3 : FileNameKey = FileNameKey & "-(貯留浸透モデル)"
                End Select
                ttl = ttl & FileNameKey
            End If
            PrnTani(XXX1, PageY1 + CurrentValue * 5, 140, ttl, 0, 4, 0)
        End If
        Sub1() '110326


        'プリントパラメータセット
        If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then
            NNN = 3
        Else
            NNN = 2
        End If
        For I = 1 To IFCA(CurrentRow, ColumnIndex2)
            ' Only items of type 1 or 2 with positive area and coefficient are written. Other
            ' items still take up a row, because TATEP(2) counts every IFCA item.
            If (KRYU(CurrentRow, ColumnIndex2, I) = 1 Or KRYU(CurrentRow, ColumnIndex2, I) = 2) And CAA(CurrentRow, ColumnIndex2, I) > 0# And FCAA(CurrentRow, ColumnIndex2, I) > 0 Then
                If KRYU(CurrentRow, ColumnIndex2, I) = 2 Then
                    Naiyo(1 + I + NNN, 1) = "直接"
                Else
                    Naiyo(1 + I + NNN, 1) = "浸透"
                End If
                ' Names narrower than 14 by LenMbcs are extended with format2(14 - width, " ").
                ' The result is written back into KIKEMEI, so the name stays padded for the second
                ' table.
                If 14 - LenMbcs(KIKEMEI(CurrentRow, ColumnIndex2, I)) > 0 Then KIKEMEI(CurrentRow, ColumnIndex2, I) = KIKEMEI(CurrentRow, ColumnIndex2, I) & format2(14 - LenMbcs(KIKEMEI(CurrentRow, ColumnIndex2, I)), " ")
                Naiyo(1 + I + NNN, 2) = KIKEMEI(CurrentRow, ColumnIndex2, I)
                Naiyo(1 + I + NNN, 3) = format2(CAA(CurrentRow, ColumnIndex2, I), SEIDOSM)
                Naiyo(1 + I + NNN, 4) = format2(FCAA(CurrentRow, ColumnIndex2, I), "0.000")
                ' Only type-1 (infiltration) items get value columns; type-2 (direct) rows carry
                ' just the kind, name, area and coefficient.
                Select Case KRYU(CurrentRow, ColumnIndex2, I)
                    Case 1
                        ' With ISINHYO 1, columns 5-7 take KQC, 8-10 take KVC and 11-16 the
                        ' model-3 values. Otherwise 5-7 take KRC and 8-13 the model-3 values. Each
                        ' triple is ordered 2, 1, 3.
                        If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then
                            Naiyo(1 + I + NNN, 5) = format2(KQC2(CurrentRow, ColumnIndex2, I), "#####0.00")
                            Naiyo(1 + I + NNN, 6) = format2(KQC1(CurrentRow, ColumnIndex2, I), "#####0.00")  'QCMM/HR
                            Naiyo(1 + I + NNN, 7) = format2(KQC3(CurrentRow, ColumnIndex2, I), "#####0.00")
                            Naiyo(1 + I + NNN, 8) = format2(KVC2(CurrentRow, ColumnIndex2, I), "####0.000")
                            Naiyo(1 + I + NNN, 9) = format2(KVC1(CurrentRow, ColumnIndex2, I), "####0.000") 'QCMM/HR
                            Naiyo(1 + I + NNN, 10) = format2(KVC3(CurrentRow, ColumnIndex2, I), "####0.000")
                            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                                Naiyo(1 + I + NNN, 11) = format2(KUUGEKICHO1(CurrentRow, ColumnIndex2, I), "####0.000") 'm3/Hr
                                Naiyo(1 + I + NNN, 12) = format2(KUUGEKICHO2(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + I + NNN, 13) = format2(KUUGEKICHO3(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + I + NNN, 14) = format2(SUITO1(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + I + NNN, 15) = format2(SUITO2(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + I + NNN, 16) = format2(SUITO3(CurrentRow, ColumnIndex2, I), "####0.000")
                            End If
                        Else
                            Naiyo(1 + I + NNN, 5) = format2(KRC2(CurrentRow, ColumnIndex2, I), "####0.000")
                            Naiyo(1 + I + NNN, 6) = format2(KRC1(CurrentRow, ColumnIndex2, I), "####0.000") 'QCMM/HR
                            Naiyo(1 + I + NNN, 7) = format2(KRC3(CurrentRow, ColumnIndex2, I), "####0.000")

                            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                                Naiyo(1 + I + NNN, 8) = format2(KUUGEKICHOM1(CurrentRow, ColumnIndex2, I), "####0.000") 'm3/Hr
                                Naiyo(1 + I + NNN, 9) = format2(KUUGEKICHOM2(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + I + NNN, 10) = format2(KUUGEKICHOM3(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + I + NNN, 11) = format2(SUITO1(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + I + NNN, 12) = format2(SUITO2(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + I + NNN, 13) = format2(SUITO3(CurrentRow, ColumnIndex2, I), "####0.000")
                            End If
                        End If
                End Select
            End If
        Next
        ' Subtotal rows follow the items. NNN restarts at header rows plus IFCA and grows by one
        ' per row written, so it ends as the last used row offset.
        If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then
            NNN = 3 + IFCA(CurrentRow, ColumnIndex2)
            If MJ2(CurrentRow, ColumnIndex2) = 1 Then
                NNN = NNN + 1
                Naiyo(1 + NNN, 2) = "浸透処理区域計"
                Naiyo(1 + NNN, 3) = format2(CA1(CurrentRow, ColumnIndex2), SEIDOSM)
                Naiyo(1 + NNN, 4) = format2(FCA1(CurrentRow, ColumnIndex2), "0.000")
                Naiyo(1 + NNN, 5) = format2(KQCS2(CurrentRow, ColumnIndex2), "#####0.00")
                Naiyo(1 + NNN, 6) = format2(KQCS1(CurrentRow, ColumnIndex2), "#####0.00") 'QCMM/HR
                Naiyo(1 + NNN, 7) = format2(KQCS3(CurrentRow, ColumnIndex2), "#####0.00")
            End If
            If MJ1(CurrentRow, ColumnIndex2) = 1 Then
                NNN = NNN + 1
                Naiyo(1 + NNN, 2) = "直接流出域計　"  '02/8/22
                Naiyo(1 + NNN, 3) = format2(CA2(CurrentRow, ColumnIndex2), SEIDOSM)
                Naiyo(1 + NNN, 4) = format2(FCA2(CurrentRow, ColumnIndex2), "0.000")
            End If
            If MJ2(CurrentRow, ColumnIndex2) = 1 And MJ1(CurrentRow, ColumnIndex2) = 1 Then
                NNN = NNN + 1
                Naiyo(1 + NNN, 2) = "　　　計　　　"
                Naiyo(1 + NNN, 3) = format2(CA(CurrentRow, ColumnIndex2), SEIDOSM)
                Naiyo(1 + NNN, 4) = format2(FCA(CurrentRow, ColumnIndex2), "0.000")
            End If
        Else
            ' Example: header 2, IFCA 4, MJ2 and MJ1 set gives NNN 6, then rows 8, 9 and 10 with
            ' NNN ending at 9.
            NNN = 2 + IFCA(CurrentRow, ColumnIndex2)
            If MJ2(CurrentRow, ColumnIndex2) = 1 Then
                NNN = NNN + 1
                Naiyo(1 + NNN, 2) = "浸透処理区域計"
                Naiyo(1 + NNN, 3) = format2(CA1(CurrentRow, ColumnIndex2), SEIDOSM)
                Naiyo(1 + NNN, 4) = format2(FCA1(CurrentRow, ColumnIndex2), "0.000")
                Naiyo(1 + NNN, 5) = format2(KRCS2(CurrentRow, ColumnIndex2), "####0.000")
                Naiyo(1 + NNN, 6) = format2(KRCS1(CurrentRow, ColumnIndex2), "####0.000") 'QCMM/HR
                Naiyo(1 + NNN, 7) = format2(KRCS3(CurrentRow, ColumnIndex2), "####0.000")
                If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                    Naiyo(1 + NNN, 8) = format2(KUUGEKICHOT1(CurrentRow, ColumnIndex2), "####0.000") 'm3/Hr
                    Naiyo(1 + NNN, 9) = format2(KUUGEKICHOT2(CurrentRow, ColumnIndex2), "####0.000")
                    Naiyo(1 + NNN, 10) = format2(KUUGEKICHOT3(CurrentRow, ColumnIndex2), "####0.000")
                End If
            End If
            If MJ1(CurrentRow, ColumnIndex2) = 1 Then
                NNN = NNN + 1
                Naiyo(1 + NNN, 2) = "直接流出域計　"  '02/8/22
                Naiyo(1 + NNN, 3) = format2(CA2(CurrentRow, ColumnIndex2), SEIDOSM)
                Naiyo(1 + NNN, 4) = format2(FCA2(CurrentRow, ColumnIndex2), "0.000")
            End If
            If MJ2(CurrentRow, ColumnIndex2) = 1 And MJ1(CurrentRow, ColumnIndex2) = 1 Then
                NNN = NNN + 1
                Naiyo(1 + NNN, 2) = "　　　計　　　"
                Naiyo(1 + NNN, 3) = format2(CA(CurrentRow, ColumnIndex2), SEIDOSM)
                Naiyo(1 + NNN, 4) = format2(FCA(CurrentRow, ColumnIndex2), "0.000")
            End If
        End If
        ' TATEP holds the header, item and subtotal row counts; 9 - 2 - 4 = 3 subtotals in the
        ' example above. When IFCA is 0, Itate and TATEP keep their earlier values.
        If IFCA(CurrentRow, ColumnIndex2) <> 0 Then
            If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then
                TATEP(1) = 3
            Else
                TATEP(1) = 2
            End If
            Itate = 3
            TATEP(2) = IFCA(CurrentRow, ColumnIndex2)
            TATEP(3) = NNN - TATEP(1) - IFCA(CurrentRow, ColumnIndex2)
        End If
        SUIT = 0
        GUN = 0
        ' With IyoshiTY 1 the wide layout is split: columns up to 10 are drawn first and the rest
        ' afterwards as a separate table. _columnIndex is the last used column (16 or 13).
        If IyoshiTY = 1 Then
            If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then '総空隙対応 113011
                _columnIndex = 16
                CellFlags(1, 1) = 4
                CellFlags(1, 2) = 3 : CellFlags(1, 3) = 3 : CellFlags(1, 4) = 0 : CellFlags(1, 5) = 0
                Naiyo(1, 1) = "流域諸元" : Naiyo(1, 2) = "浸透施設規模①" : Naiyo(1, 3) = "単位設計浸透量②"
                If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                    Naiyo(1, 4) = "" : Naiyo(1, 5) = ""
                End If
            Else
                _columnIndex = 13
                CellFlags(1, 1) = 4
                CellFlags(1, 2) = 3
                If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                    CellFlags(1, 3) = 3 : CellFlags(1, 4) = 0
                Else
                    CellFlags(1, 3) = 0 : CellFlags(1, 4) = 0
                End If
                Naiyo(1, 1) = "流域諸元"
                Naiyo(1, 2) = "設計浸透量(m3/hr)①"
                If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                    Naiyo(1, 3) = "総空隙貯留量(m3)" : Naiyo(1, 4) = ""
                Else
                    Naiyo(1, 3) = "" : Naiyo(1, 4) = ""
                End If
            End If
            ' _pageRow is reused here as the table's row count, replacing the slot number set
            ' earlier.
            _pageRow = TATEP(1) + TATEP(2) + TATEP(3)
            For J = 1 To _pageRow
                _columnIndex2 = 0
                ' Moves each row's columns 11.._columnIndex into TK from column 1 and blanks them
                ' in Naiyo, so the first DrawTable leaves them out; 16 gives six columns.
                For I = 11 To _columnIndex
                    _columnIndex2 = _columnIndex2 + 1
                    TK(J, _columnIndex2) = Naiyo(1 + J, I)
                    Naiyo(1 + J, I) = ""
                Next
            Next
            DrawTable(PageX1 + 12, 0, 0, Mojisize, 0, 0, False, Nothing)
            CurrentValue = CurrentValue + TATEP(1) + TATEP(2) + TATEP(3)
            PRZERO()

            '2011/12/6 1
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then   '貯留浸透
                ' The second, model-3-only table repeats the page check with 4 plus IFCA lines.
                Ikosu = 4 + IFCA(CurrentRow, ColumnIndex2)   '113011
                If CurrentValue + Ikosu >= Igyosu Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -1 '#####次ページへ
                End If
                CurrentValue = CurrentValue + 1
                If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then '総空隙
                    CellFlags(1, 1) = 3
                    CellFlags(1, 2) = 3 : CellFlags(1, 3) = 0 : CellFlags(1, 4) = 0 : CellFlags(1, 5) = 0
                    Naiyo(1, 1) = "単位施設の空隙貯留量"
                    Naiyo(1, 2) = "設計水頭③"
                    Naiyo(1, 3) = "" : Naiyo(1, 4) = "" : Naiyo(1, 5) = ""
                Else
                    CellFlags(1, 1) = 3
                    CellFlags(1, 2) = 0 : CellFlags(1, 3) = 0 : CellFlags(1, 4) = 0
                    Naiyo(1, 1) = "設計水頭(m)②"
                    Naiyo(1, 2) = "" : Naiyo(1, 3) = "" : Naiyo(1, 4) = ""
                End If
                ' The saved columns come back as columns 1..(_columnIndex - 10) for every row,
                ' header band included, under the new header spans.
                For J = 1 To _pageRow
                    For I = 1 To _columnIndex - 11 + 1
                        Naiyo(1 + J, I) = TK(J, I)
                    Next
                Next
            End If
            '2011/12/6 1
        Else
            ' In the unsplit layout every column stays in one table. Model 3 adds header spans for
            ' the storage and head columns.
            If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then '総空隙
                _columnIndex = 16
                CellFlags(1, 1) = 4
                CellFlags(1, 2) = 3 : CellFlags(1, 3) = 3 : CellFlags(1, 4) = 3 : CellFlags(1, 5) = 0
                Naiyo(1, 1) = "流域諸元" : Naiyo(1, 2) = "浸透施設規模①" : Naiyo(1, 3) = "単位設計浸透量②"
                If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                    CellFlags(1, 5) = 3 : Naiyo(1, 4) = "単位施設の空隙貯留量" : Naiyo(1, 5) = "設計水頭③"
                End If
            Else
                _columnIndex = 13
                CellFlags(1, 1) = 4
                CellFlags(1, 2) = 3 : CellFlags(1, 3) = 3 : CellFlags(1, 4) = 0 : CellFlags(1, 5) = 0
                Naiyo(1, 1) = "流域諸元"
                Naiyo(1, 2) = "設計浸透量(m3/hr)①"
                If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                    Naiyo(1, 3) = "総空隙貯留量(m3)" : CellFlags(1, 4) = 3 : Naiyo(1, 4) = "設計水頭(m)②"
                End If
            End If
        End If
        ' Model 3, or the unsplit layout, draws the table at this point.
        If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Or IyoshiTY <> 1 Then
            DrawTable(PageX1 + 12, 0, 0, Mojisize, 0, 0, False, Nothing)
            ' Each drawn table takes one width plus gap from IyokoS. CurrentValue advances by the
            ' tallest table in the current band, which is the height of this table unless TATEMAX
            ' was carried in from a pond beside it.
            IyokoS -= Xfx2 - Xfx1 + 5
            If TATEMAX < TATEP(1) + TATEP(2) + TATEP(3) Then
                TATEMAX = TATEP(1) + TATEP(2) + TATEP(3)
            End If
            CurrentValue += TATEMAX
        End If
        ' The averaged-head section is printed for MJ2 with ISINHYO 1, or with ISINHYO 2 under
        ' model 3. Its estimate is 8 plus IFCA lines.
        If MJ2(CurrentRow, ColumnIndex2) = 1 And (ISINHYO(CurrentRow, ColumnIndex2) = 1 Or (ISINHYO(CurrentRow, ColumnIndex2) = 2 And SINTOMODEL(CurrentRow, ColumnIndex2) = 3)) Then '2011/12/6  1
            Ikosu = 8 + IFCA(CurrentRow, ColumnIndex2)   '2011/10/30
            If CurrentValue + Ikosu >= Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2 '#####次ページへ
            End If
            CurrentValue = CurrentValue + 2
            If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then '総空隙対応 113011
                ttl = Space(6) & "設計浸透量、総空隙貯留量、平均設計水頭の計算"
            Else
                ttl = Space(6) & "平均設計水頭の計算"
            End If
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        PRZERO()
        '2011/12/6 1
        Sub2()
        TATEMAX = 0
        NNN = 0
        ' The head table lists only type-1 items and numbers them without gaps. NNN counts them,
        ' and the first one lands on row 4 after two header rows.
        For I = 1 To IFCA(CurrentRow, ColumnIndex2)
            If (KRYU(CurrentRow, ColumnIndex2, I) = 1 Or KRYU(CurrentRow, ColumnIndex2, I) = 2) And CAA(CurrentRow, ColumnIndex2, I) > 0# And FCAA(CurrentRow, ColumnIndex2, I) > 0 Then
                Select Case KRYU(CurrentRow, ColumnIndex2, I)
                    Case 1
                        NNN = NNN + 1
                        ' This padding has no effect when the earlier loop already padded the
                        ' name.
                        If 14 - LenMbcs(KIKEMEI(CurrentRow, ColumnIndex2, I)) > 0 Then KIKEMEI(CurrentRow, ColumnIndex2, I) = KIKEMEI(CurrentRow, ColumnIndex2, I) & format2(14 - LenMbcs(KIKEMEI(CurrentRow, ColumnIndex2, I)), " ")
                        Naiyo(1 + NNN + 2, 1) = KIKEMEI(CurrentRow, ColumnIndex2, I)
                        If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then
                            Naiyo(1 + NNN + 2, 2) = format2(KRC2(CurrentRow, ColumnIndex2, I), "####0.000")
                            Naiyo(1 + NNN + 2, 3) = format2(KRC1(CurrentRow, ColumnIndex2, I), "####0.000") 'QCMM/HR
                            Naiyo(1 + NNN + 2, 4) = format2(KRC3(CurrentRow, ColumnIndex2, I), "####0.000")
                            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                                Naiyo(1 + NNN + 2, 5) = format2(KUUGEKICHOM1(CurrentRow, ColumnIndex2, I), "####0.000") 'm3/Hr
                                Naiyo(1 + NNN + 2, 6) = format2(KUUGEKICHOM2(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + NNN + 2, 7) = format2(KUUGEKICHOM3(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + NNN + 2, 8) = format2(SUITOM4(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + NNN + 2, 9) = format2(KRC4(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + NNN + 2, 10) = format2(SUITOM5(CurrentRow, ColumnIndex2, I), "##0.000")
                            End If
                        Else
                            ' Without ISINHYO 1 the item row gets head values only under model 3;
                            ' otherwise it carries just the name.
                            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then  '総空隙無し  2011/12/6 1
                                Naiyo(1 + NNN + 2, 2) = format2(SUITOM4(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + NNN + 2, 3) = format2(KRC4(CurrentRow, ColumnIndex2, I), "####0.000")
                                Naiyo(1 + NNN + 2, 4) = format2(SUITOM5(CurrentRow, ColumnIndex2, I), "##0.000")
                            End If
                        End If '113011
                End Select
            End If
        Next
        ' MTATE is the offset of the last item row, so totals go on row 1 + MTATE + 1; three items
        ' put totals on row 7.
        MTATE = NNN + 2
        If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then
            Naiyo(1 + MTATE + 1, 2) = format2(KRCS2(CurrentRow, ColumnIndex2), "####0.000")
            Naiyo(1 + MTATE + 1, 3) = format2(KRCS1(CurrentRow, ColumnIndex2), "####0.000") 'QCMM/HR
            Naiyo(1 + MTATE + 1, 4) = format2(KRCS3(CurrentRow, ColumnIndex2), "####0.000")
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(1 + MTATE + 1, 5) = format2(KUUGEKICHOT1(CurrentRow, ColumnIndex2), "####0.000") 'm3/Hr
                Naiyo(1 + MTATE + 1, 6) = format2(KUUGEKICHOT2(CurrentRow, ColumnIndex2), "####0.000")
                Naiyo(1 + MTATE + 1, 7) = format2(KUUGEKICHOT3(CurrentRow, ColumnIndex2), "####0.000")
            End If
        End If
        ' Model-3 totals start at column 8 (ISINHYO 1) or column 2, the same columns that hold
        ' SUITOM4, KRC4 and SUITOM5 in the item rows.
        If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
            If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then
                _columnIndex = 8
            Else
                _columnIndex = 2
            End If
            Naiyo(1 + MTATE + 1, _columnIndex) = format2(SUITOM6(CurrentRow, ColumnIndex2), "####0.000")
            Naiyo(1 + MTATE + 1, _columnIndex + 1) = format2(KRCCS(CurrentRow, ColumnIndex2), "####0.000")
            Naiyo(1 + MTATE + 1, _columnIndex + 2) = format2(SUITOM7(CurrentRow, ColumnIndex2), "##0.000")
        End If

        '2011/12/6 1
        If MJ2(CurrentRow, ColumnIndex2) = 1 And (ISINHYO(CurrentRow, ColumnIndex2) = 1 Or (ISINHYO(CurrentRow, ColumnIndex2) = 2 And SINTOMODEL(CurrentRow, ColumnIndex2) = 3)) Then
            ' Bands are two header rows, the NNN item rows and one totals row.
            Itate = 3
            TATEP(1) = 2
            TATEP(2) = NNN
            TATEP(3) = 1
            DrawTable(PageX1 + 12, 0, 0, Mojisize, 0, 0, False, Nothing)
            IyokoS -= Xfx2 - Xfx1 + 5
            If TATEMAX < TATEP(1) + TATEP(2) + TATEP(3) Then
                TATEMAX = TATEP(1) + TATEP(2) + TATEP(3)
            End If
            CurrentValue += TATEMAX
        End If
        ' The combined-facility table has two header rows (labels, then units) and one row of
        ' values. Model 3 adds head and storage columns.
        If MJ2(CurrentRow, ColumnIndex2) = 1 Then '2011/10/30
            Ikosu = 5
            If CurrentValue + Ikosu >= Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -2 '#####次ページへ
            End If
            CurrentValue = CurrentValue + 2
            ttl = Space(6) & "統合した浸透モデル施設の諸元"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            TATEMAX = 0
            ' Mojisize stays 3 after this method returns, so any later draw that reads it uses
            ' this size.
            Mojisize = 3
            PRZERO()
            Naiyo(2, 1) = " 処理区域面積 " : Naiyo(2, 2) = " 設計浸透量 "
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(2, 3) = " 平均設計水頭 " : Naiyo(2, 4) = " 設計空隙貯留量 "
            End If
            Naiyo(3, 1) = "(ha)" : Naiyo(3, 2) = "(m3/hr)"
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(3, 3) = "(m)" : Naiyo(3, 4) = "(m3)"
            End If
            TATEMAX = 0
            Naiyo(4, 1) = format2(CA1(CurrentRow, ColumnIndex2), "####0.000")
            Naiyo(4, 2) = format2(KRCCS(CurrentRow, ColumnIndex2), "####0.000")
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(4, 3) = format2(SUITOM7(CurrentRow, ColumnIndex2), "####0.000")
                Naiyo(4, 4) = format2(KUUGEKICHOT4(CurrentRow, ColumnIndex2), "####0.000")
            End If
            Itate = 2
            TATEP(1) = 2
            TATEP(2) = 1
            TATEP(3) = 0
            DrawTable(PageX1 + 12, 0, 0, Mojisize, 0, 0, False, Nothing)
            IyokoS -= Xfx2 - Xfx1 + 5
            If TATEMAX < TATEP(1) + TATEP(2) + TATEP(3) Then
                TATEMAX = TATEP(1) + TATEP(2) + TATEP(3)
            End If
            CurrentValue += TATEMAX
        End If
        ' The Fc formula is shown as design infiltration over 3600, then as KRCCS over 3600. The
        ' result printed is the stored KFCC value, not a quotient worked out here.
        If ISINHYO(CurrentRow, ColumnIndex2) = 1 And MJ2(CurrentRow, ColumnIndex2) = 1 Then
            Ikosu = 3
            If CurrentValue + Ikosu >= Igyosu Then
                PRPAGE(1)
                PrintNewPage()
                CurrentValue = -1   '#####次ページへ
            End If
            CurrentValue = CurrentValue + 1
            '統合浸透施設が全周浸透でない場合
            _formulaLabel = Space(7) & "浸透量Fc(m3/s)="
            _valueLabel = "設計浸透量(m3/hr)"
            _formulaTail = "3600"
            DrawFraction(Pict1, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 3.5)
            _formulaLabel = "="
            _valueLabel = format2(KRCCS(CurrentRow, ColumnIndex2), "#####0.000")
            _formulaTail = "3600"
            ' XXX1 keeps the x position set for the heading when there is more than one stage;
            ' otherwise it holds whatever it had on entry.
            DrawFraction(Pict1, XXX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 3.5)
            ttl = "= " & format2(KFCC(CurrentRow, ColumnIndex2), SEIDOS) & " (m3/s)"  '113011
            PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 3.5, 0)
            CurrentValue = CurrentValue + 1
        End If

        ' IndexFive is only ever set to 1 here, never cleared.
        If MJ2(CurrentRow, ColumnIndex2) = 1 And MJ1(CurrentRow, ColumnIndex2) = 1 Then
            IndexFive = 1
        End If
        Ikosu = 3
        IDCNT2 = 0 : IMCNT2 = 0
        ' The next pond is the next column of this stage if ColumnIndex2 + 1 <= J8D, and only
        ' while within CrossSectionCount. Otherwise it is column 1 of the next stage. With J8D 3,
        ' ColumnIndex2 3, stage 1 of 2 it is (2, 1); for the last pond both stay 0.
        If ColumnIndex2 + 1 <= J8D Then
            IDCNT2 = CurrentRow
            If ColumnIndex2 + 1 <= CrossSectionCount Then IMCNT2 = ColumnIndex2 + 1
        Else
            If CurrentRow + 1 <= MIKEDAN Then
                IDCNT2 = CurrentRow + 1
                IMCNT2 = 1
            End If
        End If
        SW303 = 0
        If IDCNT2 > 0 And IMCNT2 > 0 Then
            ' The next pond can continue across the same band if one more table width fits and it
            ' has the same item count and the same MJ1 and MJ2 flags. Its ISINHYO must also match,
            ' with 0 and 2 counted as matching each other.
            If IyokoS >= Xfx2 - Xfx1 + 5 And _
                    IFCA(CurrentRow, ColumnIndex2) = IFCA(IDCNT2, IMCNT2) And _
                    MJ1(CurrentRow, ColumnIndex2) = MJ1(IDCNT2, IMCNT2) And _
                    MJ2(CurrentRow, ColumnIndex2) = MJ2(IDCNT2, IMCNT2) And _
                    (ISINHYO(CurrentRow, ColumnIndex2) = ISINHYO(IDCNT2, IMCNT2) Or _
                    (ISINHYO(CurrentRow, ColumnIndex2) = 0 And ISINHYO(IDCNT2, IMCNT2) = 2) Or _
                    (ISINHYO(CurrentRow, ColumnIndex2) = 2 And ISINHYO(IDCNT2, IMCNT2) = 0)) Then '110628
                SW303 = 1
            End If
        End If
        ' This check breaks the page only when the 3 lines would overrun Igyosu and the next pond
        ' cannot sit beside this one.
        If CurrentValue + Ikosu > Igyosu And SW303 = 0 Then '113011
            PRPAGE(1)
            PrintNewPage()
            CurrentValue = -1 '#####次ページへ
        End If

    End Sub

End Module
End Namespace
