' Prints the flood-regulation result table for an inflow tank (流入槽) and a regulating pond (調節池)
' for the case selected by CurrentRow and ColumnIndex2. PGkkekka6ToshiGata prints the title lines,
' then scans the printed steps for the maximum of each series to build column formats. It chooses
' which time steps to print and writes them into the shared Naiyo grid below four header rows
' filled by SetTableHeaders. Full blocks are drawn side by side across the page with DrawTable,
' and a new page starts when no slot is left. Both methods advance the shared _columnIndex2, so
' the data columns and header columns stay aligned only while both test IHFV and ShapeCode in the
' same way.
Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Relies on module state set by the caller: the case position (CurrentRow, ColumnIndex2, ICT),
    ''' the series arrays, and the page geometry (PageX1, PageY1, Igyosu, Xfx1, Xfx2, Iinelong).
    ''' </summary>
    Public Sub PGkkekka6ToshiGata(Pict As Windows.Forms.Control)
        If CurrentRow = MIKEDAN Or III5 = 1 Then
            ICHC8 = 6
        End If
        ' For shape code 5, builds the actual-rainfall period subtitle from the start and end date
        ' and time. It is printed on its own line, indented 19, after the title.
        If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
            BestYearText = "(実績降雨  " & Dates(CurrentRow, ColumnIndex2) & " " & Times(CurrentRow, ColumnIndex2) & " ～ " & DateEnds(CurrentRow, ColumnIndex2) & " " & JHME(CurrentRow, ColumnIndex2) & ")"
        End If
        CurrentValue = 0
        ttl = format2(IPG, "0") & ".洪水調節計算結果 "
        ' With more than one stage, the title also carries the stage number, the BANGOS label and
        ' the HydroMinMatrix text.
        If MIKEDAN > 1 Then
            ttl = ttl & Format(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2) & "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
        End If
        Dim IXOFS As Integer
        If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = BestYearText
            IXOFS = 19
        Else
            IXOFS = 0
        End If
        PrnText(PageX1 + IXOFS, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ' The case cross-reference is left out when IORIF is 1, or when ICASEA1 = 2 and the
        ' current case equals PatternFactor. The cut-off and pond-empty times are always appended.
        If IORIF(CurrentRow, ColumnIndex2) = 1 Or (ICASEA1 = 2 And ICT = PatternFactor(CurrentRow, ColumnIndex2)) Then
            ttl = ""
        Else
            ttl = "Case No." & format2(ICT, "0") & " / Case No." & format2(IORIF(CurrentRow, ColumnIndex2), "0")
        End If
        ttl = ttl & "(出力打切継続時刻" & format2(IDSTPINJ, "##,##0") & "分／池空迄" & format2(IDSTPHYJ, "##,##0") & "分)"
        PrnText(PageX1 + 10, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        SISETSUHED(Pict, 1)
        SISETSUHED(Pict, 2)
        ' The note line is printed only when the output interval TPCHP is coarser than the
        ' calculation step.
        If TPCHP > CalcTimeStep Then
            CurrentValue = CurrentValue + 1
            ttl = Space(2) & "計算は" & format2(CalcTimeStep, JIKOKUS1) & "(分)毎に行っていますが､出力はピーク時間前後を除き" & format2(TPCHP, JIKOKUS3) & "(分)毎に行っています"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If

        Dim ID6Z As Long
        ' Number of steps scanned and printed, capped at DataCount. For example, ID66 = 600 and
        ' TtpchValue = 5 give 120; if DataCount is 200, ID6Z becomes 121.
        If CLng(ID66 / TtpchValue) < DataCount Then
            ID6Z = CLng(ID66 / TtpchValue + 1)
        Else
            ID6Z = DataCount
        End If

        Dim ip As Long
        Dim SEIDOSPC As String
        Dim SEIDOSPOQ As String
        Dim SEIDOSPOX1 As String
        Dim SEIDOSPH1 As String
        Dim SEIDOSPV1 As String
        Dim SEIDOSPCQ As String
        Dim SEIDOSPOX2 As String
        Dim SEIDOSPH2 As String
        Dim SEIDOSPG As String
        Dim SEIDOSPV2 As String
        ' Takes the decimal part of the shared formats, starting at the first "." (6 characters of
        ' SEIDOS, 7 of SEIDOSH). Both strings are expected to contain a decimal point.
        Dim SEIDOSPC_Sub As String = Mid(SEIDOS, InStr(1, SEIDOS, ".", CompareMethod.Binary), 6)
        Dim SEIDOSPH_Sub As String = Mid(SEIDOSH, InStr(1, SEIDOSH, ".", CompareMethod.Binary), 7)
        Dim MAX_PC As Double = 0
        Dim MAX_Qiv As Double = 0
        Dim MAX_Vi As Double = 0
        Dim MAX_Hi As Double = 0
        Dim MAX_Qov As Double = 0
        Dim MAX_Qic As Double = 0
        Dim MAX_Fc As Double = 0
        Dim MAX_Qoc As Double = 0
        Dim MAX_Vc As Double = 0
        ' Maximum of each series over the printed steps. The maxima start at 0, so negative values
        ' never widen a format.
        For ip = 1 To ID6Z
            If MAX_PC < POQ(CurrentRow, ColumnIndex2, ip) Then MAX_PC = POQ(CurrentRow, ColumnIndex2, ip)
            If MAX_Qiv < (PoXValues(IORSU(CurrentRow, ColumnIndex2) + 5, ip, 1) - PoXValues(IORSU(CurrentRow, ColumnIndex2), ip, 1)) Then MAX_Qiv = PoXValues(IORSU(CurrentRow, ColumnIndex2) + 5, ip, 1) - PoXValues(IORSU(CurrentRow, ColumnIndex2), ip, 1)
            If MAX_Vi < PoXValues(IORSU(CurrentRow, ColumnIndex2) + 2, ip, 2) Then MAX_Vi = PoXValues(IORSU(CurrentRow, ColumnIndex2) + 2, ip, 2)
            If MAX_Hi < PhValues(ip, 1) Then MAX_Hi = PhValues(ip, 1)
            If MAX_Qov < PhValues(ip, 2) Then MAX_Qov = PhValues(ip, 2)
            If MAX_Qic < PCQ(CurrentRow, ColumnIndex2, ip) Then MAX_Qic = PCQ(CurrentRow, ColumnIndex2, ip)
            If MAX_Fc < PgValues(ip, 2) Then MAX_Fc = PgValues(ip, 2)
            If MAX_Qoc < PvValues(ip, 1) Then MAX_Qoc = PvValues(ip, 1)
            If MAX_Vc < PvValues(ip, 2) Then MAX_Vc = PvValues(ip, 2)
        Next

#Region "小数点"
        ' Each column format is built from the digit count of the integer part of its maximum,
        ' followed by "0" and the decimal part. Columns with large values therefore get wider
        ' fields.
        Dim Keta As Long = LenMbcs(Int(PCMAX(CurrentRow, ColumnIndex2)))
        SEIDOSPC = format2(Keta - 1, "#") & "0" & SEIDOSPC_Sub
        Keta = LenMbcs(Int(MAX_PC))
        SEIDOSPOQ = format2(Keta - 1, "#") & "0" & SEIDOSPC_Sub
        Keta = LenMbcs(Int(MAX_Qiv))
        SEIDOSPOX1 = format2(Keta - 1, "#") & "0" & SEIDOSPC_Sub
        Keta = LenMbcs(Int(MAX_Vi))
        SEIDOSPOX2 = format2(Keta - 1, "#") & "0" & SEIDOSPC_Sub
        Keta = LenMbcs(Int(MAX_Hi))
        SEIDOSPH1 = format2(Keta - 1, "#") & "0" & SEIDOSPH_Sub
        Keta = LenMbcs(Int(MAX_Qov))
        SEIDOSPH2 = format2(Keta - 1, "#") & "0" & SEIDOSPH_Sub
        Keta = LenMbcs(Int(MAX_Qic))
        SEIDOSPCQ = format2(Keta - 1, "#") & "0" & SEIDOSPC_Sub
        Keta = LenMbcs(Int(MAX_Fc))
        ' The last three formats use a fixed three decimals rather than the decimals taken from
        ' SEIDOS.
        SEIDOSPG = format2(Keta - 1, "#") & "0.000"
        Keta = LenMbcs(Int(MAX_Qoc))
        SEIDOSPV1 = format2(Keta - 1, "#") & "0.000"
        Keta = LenMbcs(Int(MAX_Vc))
        SEIDOSPV2 = format2(Keta - 1, "#") & "0.000"
#End Region
        ' Resets the block state: IPTR counts data rows in the current block, and IyokoS stays 1
        ' until a second block shows how many blocks fit across the page. _rowsUsed counts the
        ' title lines plus four header rows.
        PRZERO()
        _pageRow = 0
        IyokoS = 1
        IPTR = 0
        SetTableHeaders(SEIDOSPC, SEIDOSPOQ, SEIDOSPOX1, SEIDOSPH1, SEIDOSPV1, SEIDOSPCQ, SEIDOSPOX2, SEIDOSPH2, SEIDOSPG, SEIDOSPV2)
        _rowsUsed = CurrentValue + 4
        Dim IOLMJ As Integer = 0
        ' When actual times are shown and the source records are finer than the calculation step,
        ' IOLMJ is the rounded ratio. For example, CalcTimeStep 10 and RPCHMOTO 5 give Int(2.5001)
        ' = 2, so each step advances two records.
        If IMIEKENR = 1 And ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
            If RPCHMOTO(CurrentRow, ColumnIndex2) < CalcTimeStep Then
                IOLMJ = Int(CalcTimeStep / RPCHMOTO(CurrentRow, ColumnIndex2) + 0.5001)
            End If
        End If
#Region "出力する時間を決める"
        Dim En As Integer = 0
        _rowNumber = 0
        _peakIndex = 0
        PeakEndStep = 0
        ' Finds the peak steps. A step matches when its storage (rounded to 0.001) and its level
        ' (rounded to 1/SEIDOH) both equal the stored maxima PVMAX and PHMAX. Column 1 gives
        ' PeakEndStep for the inflow tank, column 2 gives _peakIndex for the pond, and the last
        ' matching step wins.
        For ip = 1 To ID6Z
            If PvValues(ip, 1) <> 0 And Int(PvValues(ip, 1) * 1000 + 0.5) / 1000 = Int(PVMAX(CurrentRow, ColumnIndex2, 1) * 1000 + 0.5) / 1000 And
                Int(PhValues(ip, 1) * SEIDOH + 0.5) / SEIDOH = Int(PHMAX(CurrentRow, ColumnIndex2, 1) * SEIDOH + 0.5) / SEIDOH Then
                PeakEndStep = ip
            End If
            If PvValues(ip, 2) <> 0 And Int(PvValues(ip, 2) * 1000 + 0.5) / 1000 = Int(PVMAX(CurrentRow, ColumnIndex2, 2) * 1000 + 0.5) / 1000 And
                Int(PhValues(ip, 2) * SEIDOH + 0.5) / SEIDOH = Int(PHMAX(CurrentRow, ColumnIndex2, 2) * SEIDOH + 0.5) / SEIDOH Then
                _peakIndex = ip
            End If
        Next
        Dim SEIDOSPH As String
        ' SuiiKeta sets the level decimals from 2 to 6, each within a 9-character field.
        Select Case PrintOutParam.SuiiKeta
            Case 2
                SEIDOSPH = "#####0.00"
            Case 3
                SEIDOSPH = "####0.000"
            Case 4
                SEIDOSPH = "###0.0000"
            Case 5
                SEIDOSPH = "##0.00000"
            Case 6
                SEIDOSPH = "#0.000000"
        End Select

        For ip = 1 To ID6Z
            ' A step is printed if it lies within 10 steps of either peak, falls on every
            ' TPCHDV-th step starting at step 1, or is the last step. With TPCHDV = 6 the regular
            ' rows are steps 1, 7, 13 and so on. A peak index left at 0 still pulls in steps 1–10.
            If ip >= _peakIndex - 10 And ip <= _peakIndex + 10 Or ip >= PeakEndStep - 10 And ip <= PeakEndStep + 10 Or (ip - 1) Mod TPCHDV = 0 Or ip = ID6Z Then
                ' Data rows start at Naiyo row 5, below the four header rows; T1 is the elapsed
                ' time in minutes.
                IPTR = IPTR + 1
                T1 = (ip - 1) * CalcTimeStep
                _rowNumber = _rowNumber + 1
                ' The "&" markers flag peaks. The pond peak marks the pond columns, the tank peak
                ' marks the tank columns, and either peak marks the No and time columns.
                ' BestYearText is reused for the pond marker, which replaces the subtitle text.
                If ip = _peakIndex Then
                    BestYearText = "&"
                Else
                    BestYearText = ""
                End If
                Dim JJ3 As String
                If ip = PeakEndStep Then
                    JJ3 = "&"
                Else
                    JJ3 = ""
                End If
                Dim JJ4 As String
                If BestYearText <> "" Or JJ3 <> "" Then
                    JJ4 = "&"
                Else
                    JJ4 = ""
                End If
                If ShapeCode(CurrentRow, ColumnIndex2) <> 5 Then
                    Naiyo(1 + IPTR + 3, 1) = JJ4 & format2(_rowNumber, "####0")
                    Naiyo(1 + IPTR + 3, 2) = JJ4 & format2(T1, JIKOKUS1)
                    _columnIndex2 = 2
                Else
                    FileNameKey = JYMDJHM(CurrentRow, ColumnIndex2, ip)
                    Naiyo(1 + IPTR + 3, 1) = JJ4 & format2(_rowNumber, "####0")
                    ' Actual clock time is sliced from characters 12–16 of the record at index En
                    ' and left-aligned in 5 characters; this column never carries a peak marker.
                    If IMIEKENR = 1 Then
                        If IOLMJ > 0 Then
                            ' En = IOLMJ × (ip − 1) + 1. Step 1 gives record 1. For example,
                            ' with IOLMJ = 3, step 4 gives 10.
                            En = IOLMJ * ip - IOLMJ + 1
                        Else
                            En = ip
                        End If
                        If En > 0 Then
                            Naiyo(1 + IPTR + 3, 2) = Format(Mid(JYMDJHM(CurrentRow, ColumnIndex2, En), 12, 5), "!@@@@@")
                        End If
                    Else
                        Naiyo(1 + IPTR + 3, 2) = JJ4 & FileNameKey
                    End If
                    Naiyo(1 + IPTR + 3, 3) = JJ4 & format2(T1, JIKOKUS1)
                    _columnIndex2 = 3
                End If
                ' 流入槽
                _columnIndex2 = _columnIndex2 + 1
                ' The inflow-tank columns carry the tank peak marker JJ3.
                Naiyo(1 + IPTR + 3, _columnIndex2) = JJ3 & format2(PC(CurrentRow, ColumnIndex2, ip), SEIDOSPC)
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(1 + IPTR + 3, _columnIndex2) = JJ3 & format2(POQ(CurrentRow, ColumnIndex2, ip), SEIDOSPOQ)
                _columnIndex2 = _columnIndex2 + 1
                ' Outflow downstream is the difference between two PoXValues entries, 5 apart, for
                ' the IORSUMASU index.
                Naiyo(1 + IPTR + 3, _columnIndex2) = JJ3 & format2(PoXValues(IORSUMASU(CurrentRow, ColumnIndex2, 1) + 5, ip, 1) - PoXValues(IORSUMASU(CurrentRow, ColumnIndex2, 1), ip, 1), SEIDOSPOX1)
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(1 + IPTR + 3, _columnIndex2) = JJ3 & format2(PhValues(ip, 1), SEIDOSPH)
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(1 + IPTR + 3, _columnIndex2) = JJ3 & format2(PvValues(ip, 1), SEIDOSPV1)
                ' 調節池
                _columnIndex2 = _columnIndex2 + 1
                ' The pond columns carry the pond peak marker.
                Naiyo(1 + IPTR + 3, _columnIndex2) = BestYearText & format2(PCQ(CurrentRow, ColumnIndex2, ip), SEIDOSPCQ)
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(1 + IPTR + 3, _columnIndex2) = BestYearText & format2(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 2, ip, 2), SEIDOSPOX2)
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(1 + IPTR + 3, _columnIndex2) = BestYearText & format2(PhValues(ip, 2), SEIDOSPH)
                ' The water-area column exists only when IHFV = 1, the same condition
                ' SetTableHeaders uses for its header.
                If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                    _columnIndex2 = _columnIndex2 + 1
                    Naiyo(1 + IPTR + 3, _columnIndex2) = BestYearText & format2(PgValues(ip, 2), SEIDOSPG)
                End If
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(1 + IPTR + 3, _columnIndex2) = BestYearText & format2(PvValues(ip, 2), SEIDOSPV2)
                ' When this case's pond-empty time equals T1 and IKESOKO is 1, the storage cell is
                ' tagged "(池底)".
                If KARA1(CurrentRow, ColumnIndex2, ICT) = T1 And IKESOKO(CurrentRow, ColumnIndex2) = 1 Then
                    Naiyo(1 + IPTR + 3, _columnIndex2) = Naiyo(1 + IPTR + 3, _columnIndex2) & "(池底)"
                End If
                BestYearText = ""
                ' A block is flushed at the last step or when its rows would reach the page limit
                ' Igyosu. Later blocks have no title, so only the 4 header rows count toward
                ' _rowsUsed.
                If ip = ID6Z Or IPTR + _rowsUsed >= Igyosu Then
                    _rowsUsed = 4
                    _pageRow = _pageRow + 1
                    ' When the second block is flushed, the code works out how many blocks fit
                    ' across the page, with a minimum of 1. For example, Iinelong 300 and a block
                    ' width of 130 give Int(300/140 + 0.1) = 2.
                    If _pageRow = 2 Then IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1) : If IyokoS = 0 Then IyokoS = 1
                    Itate = 2
                    TATEP(1) = 3
                    TATEP(2) = IPTR
                    ' When the slot count is exceeded, the page is printed and this block moves to
                    ' the first slot of a new page.
                    If _pageRow > IyokoS Then
                        _pageRow = 1
                        PRPAGE(1)
                        Call PrintNewPage() : CurrentValue = 0
                    End If
                    ' Horizontal offset of the block: slot 1 starts at 4, and each later slot adds
                    ' the block width plus a 10 gap.
                    Dim itate1 As Integer = 4 + (_pageRow - 1) * (Xfx2 - Xfx1 + 10)  '縦罫線を入れる
                    Call DrawTable(PageX1 + itate1, 0, 0, 0, 0, 0, False, Nothing)
                    IPTR = 0
                    If _pageRow > 1 And _pageRow Mod IyokoS = 0 Then
                        CurrentValue = 0
                    End If
                    ' The grid is cleared and the headers are rewritten, because the next block
                    ' reuses the same Naiyo rows.
                    PRZERO()
                    SetTableHeaders(SEIDOSPC, SEIDOSPOQ, SEIDOSPOX1, SEIDOSPH1, SEIDOSPV1, SEIDOSPCQ, SEIDOSPOX2, SEIDOSPH2, SEIDOSPG, SEIDOSPV2)
                End If
            End If
        Next
#End Region
        ' The table's page is always printed. A fresh page follows unless this is the final case,
        ' stage and column and ILASTP is 6.
        If Not (ICT = IORDMY And CurrentRow = IDCNTM And ColumnIndex2 = IMCNTM And ILASTP = 6) Then
            Call PRPAGE(1)
            Call PrintNewPage()
        Else
            Call PRPAGE(1)
        End If
    End Sub
    ''' <summary>
    ''' Fills Naiyo rows 1–4: group labels, quantity names padded by NaiyoSpacer to each column's
    ''' format, qualifiers, and symbols with units. The ByRef format strings are only read.
    ''' CellFlags(1, 1) equals the number of leading columns (3 or 2).
    ''' </summary>
    Public Sub SetTableHeaders(ByRef SEIDOSPC As String, ByRef SEIDOSPOQ As String, ByRef SEIDOSPOX1 As String, ByRef SEIDOSPH1 As String, ByRef SEIDOSPV1 As String, ByRef SEIDOSPCQ As String, ByRef SEIDOSPOX2 As String, ByRef SEIDOSPH2 As String, ByRef SEIDOSPG As String, ByRef SEIDOSPV2 As String)
        If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
            CellFlags(1, 1) = 3
            CellFlags(1, 2) = 5
            CellFlags(1, 3) = 5
            Naiyo(1, 1) = ""
            Naiyo(1, 2) = "流入槽"
            Naiyo(1, 3) = "調節池"
            Naiyo(2, 1) = "  No  "
            If IMIEKENR = 1 Then
                Naiyo(2, 2) = " 実績時分 "
            Else
                Naiyo(2, 2) = "    実績降雨日時    "
            End If
            Naiyo(2, 3) = " 時　刻 "
            _columnIndex2 = 3
        Else
            CellFlags(1, 1) = 2
            CellFlags(1, 2) = 5
            CellFlags(1, 3) = 5
            Naiyo(1, 1) = ""
            Naiyo(1, 2) = "流入槽"
            Naiyo(1, 3) = "調節池"
            Naiyo(2, 1) = "  No  "
            Naiyo(2, 2) = " 時  刻 "
            _columnIndex2 = 2
        End If
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = NaiyoSpacer(" 流入量 ", SEIDOSPC)
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = NaiyoSpacer(" 流入量 ", SEIDOSPOQ)
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = NaiyoSpacer(" 放流量 ", SEIDOSPOX1)
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = NaiyoSpacer(" 水位 ", SEIDOSPH1)
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = NaiyoSpacer(" 貯留量 ", SEIDOSPV1)
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = NaiyoSpacer(" 流入量 ", SEIDOSPCQ)
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = NaiyoSpacer(" 放流量 ", SEIDOSPOX2)
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = NaiyoSpacer(" 水位 ", SEIDOSPH2)
        If IHFV(CurrentRow, ColumnIndex2) = 1 Then
            _columnIndex2 = _columnIndex2 + 1
            Naiyo(2, _columnIndex2) = NaiyoSpacer(" 水面積 ", SEIDOSPG)
        End If
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = NaiyoSpacer(" 貯留量 ", SEIDOSPV2)
        ' Rows 3 and 4 restart at the time column, which is column 3 for shape 5 and column 2
        ' otherwise.
        If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
            _columnIndex2 = 2
        Else
            _columnIndex2 = 1
        End If
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(4, _columnIndex2) = "(分)"
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(4, _columnIndex2) = "Qim(m3/s)"
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(3, _columnIndex2) = "(池から)"
        Naiyo(4, _columnIndex2) = "Qoc(m3/s)"
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(4, _columnIndex2) = "Qom(m3/s)"
        Naiyo(3, _columnIndex2) = "(下流へ)"
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(4, _columnIndex2) = "Hm(m)"
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(4, _columnIndex2) = "Vm(m3)"
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(3, _columnIndex2) = "(越流量)"
        Naiyo(4, _columnIndex2) = "Qic(m3/s)"
        _columnIndex2 = _columnIndex2 + 1
        ' The pond outflow is labelled as a pump when IORDMN is 4, and otherwise as flowing to the
        ' inflow tank.
        If IORDMN(CurrentRow, ColumnIndex2, 1, 1) = 4 Then
            Naiyo(3, _columnIndex2) = "(ポンプ)"
        Else
            Naiyo(3, _columnIndex2) = "(流入槽へ)"
        End If

        Naiyo(4, _columnIndex2) = "Qoc(m3/s)"
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(4, _columnIndex2) = "Hc(m)"
        If IHFV(CurrentRow, ColumnIndex2) = 1 Then
            _columnIndex2 = _columnIndex2 + 1
            Naiyo(4, _columnIndex2) = "Fc(m2)"
        End If
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(4, _columnIndex2) = "Vc(m3)"
    End Sub
End Module
End Namespace
