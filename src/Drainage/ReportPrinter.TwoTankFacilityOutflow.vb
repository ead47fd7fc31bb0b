' Prints the report table of outflow per discharge facility at each computed time, for a facility
' made of an inflow tank (流入槽) and a regulating pond (調節池). PGkkekka7ToshiGata prints the title
' lines and scans every printed time step for per-column maxima to size each column's number
' format. It then walks the steps, filling module-level Naiyo rows and drawing a table block with
' DrawTable whenever the page's line budget or the last step is reached. PR6S1_PGkkekka7ToshiGata
' fills header rows 0–4 of Naiyo and is rerun after each PRZERO, so data rows always start at row
' 5. Both routines take the current stage and column from CurrentRow and ColumnIndex2 and share
' the _columnIndex and _columnIndex2 cursors.
Option Strict Off
Option Explicit On
Imports System.Math
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' Column layout, with n = IORSUMASU(CurrentRow, ColumnIndex2, 1): column 1 is time, 2..n+1 are
    ''' tank outlets, n+2 is tank top, n+3 is total, an optional n+4 is file output, and then come
    ''' the two pond columns (pond outlet, pond top).
    ''' </summary>
    Public Sub PGkkekka7ToshiGata(ByVal Pict As System.Windows.Forms.Control)
        ' ILE and JP are only passed ByRef to the header routine. That routine sets ILE to 6 or 9
        ' and uses JP as its loop counter. ITP is the horizontal offset of a table block.
        Dim ILE As Integer, JP As Integer, ITP As Integer
        Dim I As Long, II As Long
        '
        Dim SEIDOSPOX1(15) As String '2014/01/26
        Dim SEIDOSPOX2 As String, SEIDOSPOX3 As String '2014/01/26

        If CurrentRow = MIKEDAN Or III5 = 1 Then
            ICHC8 = 7
        End If
        ' CurrentValue counts printed lines on the page; each line is placed at PageY1 +
        ' CurrentValue * 5.
        CurrentValue = 0
        ttl = format2(IPG, "0") & ". 計算時刻における各放流施設ごとの流出量  "
        ' And binds tighter than Or, so the case numbers are appended unless IORIF is 1, or
        ' ICASEA1 is 2 with ICT equal to PatternFactor.
        If Not (IORIF(CurrentRow, ColumnIndex2) = 1 _
        Or ICASEA1 = 2 And ICT = PatternFactor(CurrentRow, ColumnIndex2)) Then
            'The corresponding original case No.
            ttl = ttl & "Case No." & format2(ICT, "0") & " / Case No." & format2(IORIF(CurrentRow, ColumnIndex2), "0")
        End If
        Call PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ' With more than one stage, a second line names the stage (段目) and column.
        If MIKEDAN > 1 Then
            ttl = Space(3) & Format$(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2) & "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
            Call PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If

        ' Printed only when the output interval TPCHP is coarser than the calculation step,
        ' matching the row thinning done in the print loop below.
        If TPCHP > CalcTimeStep Then
            CurrentValue = CurrentValue + 1
            ttl = Space(2) & "計算は" & format2(CalcTimeStep, JIKOKUS1) & "(分)毎に行っていますが､出力はピーク時間前後を除き" & format2(TPCHP, JIKOKUS3) & "(分)毎に行っています"
            Call PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        ' Not A Or (A And IFILPP = 1) reduces to Not A Or IFILPP = 1. The file-output column is
        ' shown unless LevelIndex is 1, the stage is above 1 and MIKEBANGO2 is 5 without IFILPP
        ' set. The same test recurs in both routines and must stay identical so data and header
        ' columns line up.
        If Not (LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5) _
      Or LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5 And IFILPP(CurrentRow, ColumnIndex2) = 1 Then
            _columnIndex = _columnIndex + 1
        End If
        If CLng(ID66 / TtpchValue) < DataCount Then
            I = ID66 / TtpchValue + 1
        Else
            I = DataCount
        End If
        ' Takes up to 6 characters of SEIDOS starting at its first period, i.e. its decimal part,
        ' which is appended to every column format built below.
        Dim strSEIDO As String = Mid$(SEIDOS, InStr(1, SEIDOS, ".", CompareMethod.Binary), 6)
        ' 指定された地点の全時刻における最大値を計算する
        Dim max_POX1(15) As Double, max_POX1_All As Double
        Dim max_POX2 As Double
        ' Maxima start at 0, so a column whose values are all zero or negative keeps 0.
        Dim iMax As Integer = IORSUMASU(CurrentRow, ColumnIndex2, 1) + 3
        For ColumnIndex = 1 To iMax
            max_POX1(ColumnIndex) = 0
        Next
        max_POX1_All = 0 : max_POX2 = 0
        ' Scans the same step range as the print loop, so every printed value fits its column
        ' format. The file-output column is only scanned when it is shown. The pond maxima come
        ' from layer 2 of PoXValues, rows 1 and 2.
        For II = 1 To I
            For ColumnIndex = 1 To IORSUMASU(CurrentRow, ColumnIndex2, 1) + 3
                Select Case ColumnIndex
                    Case IORSUMASU(CurrentRow, ColumnIndex2, 1) + 3
                        If Not (LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5) _
                          Or LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5 And IFILPP(CurrentRow, ColumnIndex2) = 1 Then
                            If max_POX1(ColumnIndex) < PoXValues(ColumnIndex, II, 1) Then
                                max_POX1(ColumnIndex) = PoXValues(ColumnIndex, II, 1)
                            End If
                        End If
                    Case 1 To IORSUMASU(CurrentRow, ColumnIndex2, 1) + 2
                        If max_POX1(ColumnIndex) < PoXValues(ColumnIndex, II, 1) Then
                            max_POX1(ColumnIndex) = PoXValues(ColumnIndex, II, 1)
                        End If
                End Select
            Next ColumnIndex
            If max_POX1_All < PoXValues(1, II, 2) Then
                max_POX1_All = PoXValues(1, II, 2)
            End If
            If max_POX2 < PoXValues(2, II, 2) Then
                max_POX2 = PoXValues(2, II, 2)
            End If
        Next II
        ' 最大値から書式設定用データを計算して配列に記録する
        For II = 1 To IORSUMASU(CurrentRow, ColumnIndex2, 1) + 3
            ' Width comes from the digit count of the integer part of the column maximum. For
            ' example, a maximum of 123.4 gives Int 123 and length 3, so 2 is passed to format2
            ' before "0" and the decimal part are appended. ColumnIndex is module-level and is
            ' reused here as scratch.
            ColumnIndex = LenMbcs(Int(max_POX1(II)))
            SEIDOSPOX1(II) = format2(ColumnIndex - 1, "#") & "0" & strSEIDO
        Next
        ColumnIndex = LenMbcs(Int(max_POX1_All))
        SEIDOSPOX2 = format2(ColumnIndex - 1, "#") & "0" & strSEIDO
        ColumnIndex = LenMbcs(Int(max_POX2))
        SEIDOSPOX3 = format2(ColumnIndex - 1, "#") & "0" & strSEIDO
        ' After PRZERO, the block counter, row counter and column cursor restart and the header
        ' rows are rewritten. Data rows therefore begin at Naiyo row 5 (1 + IPTR + 3 with IPTR =
        ' 1).
        Call PRZERO()
        _pageRow = 0 : IyokoS = 1 : _columnIndex = 0
        IPTR = 0
        PR6S1_PGkkekka7ToshiGata(ILE, JP, SEIDOSPOX1, SEIDOSPOX2, SEIDOSPOX3) '2014/01/26
        For II = 1 To I
            ' A step is printed when it lies within 9 steps of _peakIndex or PeakEndStep, falls on
            ' every TPCHDV-th step counting from step 1, or is the last step. Example: TPCHDV = 6
            ' selects steps 1, 7, 13 and so on, plus the two peak windows.
            If II >= _peakIndex - 9 And II <= _peakIndex + 9 Or II >= PeakEndStep - 9 And II <= PeakEndStep + 9 Or (II - 1) Mod TPCHDV = 0 Or II = I Then
                T1 = (II - 1) * CalcTimeStep : IPTR = IPTR + 1
                Naiyo(1 + IPTR + 3, 1) = format2(T1, JIKOKUS1)
                ' _columnIndex walks the row from column 1 (time). The file-output column is
                ' skipped under the same test as in the header, and the pond cells then move one
                ' column left.
                IndexMain = IORSUMASU(CurrentRow, ColumnIndex2, 1) + 3 : _columnIndex = 1
                For ColumnIndex = 1 To IndexMain
                    Select Case ColumnIndex
                        Case IORSUMASU(CurrentRow, ColumnIndex2, 1) + 3
                            If Not (LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5) _
                                  Or LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5 And IFILPP(CurrentRow, ColumnIndex2) = 1 Then
                                _columnIndex = _columnIndex + 1
                                Naiyo(1 + IPTR + 3, _columnIndex) = format2(PoXValues(ColumnIndex, II, 1), SEIDOSPOX1(ColumnIndex))
                            End If
                        Case Else
                            _columnIndex = _columnIndex + 1
                            Naiyo(1 + IPTR + 3, _columnIndex) = format2(PoXValues(ColumnIndex, II, 1), SEIDOSPOX1(ColumnIndex))
                    End Select
                Next
                ' The two pond values, from layer 2 of PoXValues, always follow the last
                ' inflow-tank column.
                _columnIndex = _columnIndex + 1
                Naiyo(1 + IPTR + 3, _columnIndex) = format2(PoXValues(1, II, 2), SEIDOSPOX2)
                _columnIndex = _columnIndex + 1
                Naiyo(1 + IPTR + 3, _columnIndex) = format2(PoXValues(2, II, 2), SEIDOSPOX3)
                ' A block is flushed at the last step, or when data rows plus lines already used
                ' plus 6 reach the page line count Igyosu. For example, Igyosu = 60 with
                ' CurrentValue = 3 flushes at IPTR = 51.
                If II = I Or IPTR + CurrentValue + 6 >= Igyosu Then
                    _pageRow = _pageRow + 1
                    If _pageRow = 2 Then
                        ' On the second block, IyokoS becomes the number of blocks that fit across
                        ' the line length, never less than 1. Example: Iinelong = 270 with block
                        ' width Xfx2 - Xfx1 = 120 gives Int(270 / 130 + 0.1) = 2.
                        IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                        If IyokoS <= 0 Then
                            IyokoS = 1
                        End If
                    End If
                    Itate = 2 : TATEP(1) = 3 : TATEP(2) = IPTR
                    ' When more blocks are queued than fit across, the page is closed, a new one
                    ' is started and the line counter is reset.
                    If _pageRow > IyokoS Then
                        _pageRow = 1
                        Call PRPAGE(1)
                        Call PrintNewPage()
                        CurrentValue = 0
                    End If
                    ' The block sits 6 units in, plus block width and a 10-unit gap for each
                    ' earlier block on the same page row; with width 120 the second block sits at
                    ' 136.
                    ITP = CInt(6 + (_pageRow - 1) * (Xfx2 - Xfx1 + 10))
                    DrawTable(PageX1 + ITP, 0, 0, 0, 0, 0, False, Nothing)

                    If _pageRow = 1 Then
                        IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                        If IyokoS <= 0 Then
                            IyokoS = 1
                        End If
                    End If
                    If IyokoS > 1 Then
                        CurrentValue = CurrentValue - 1 : IyokoS = 1
                    End If
                    ' PRZERO and the header routine run again, so the next block restarts at row 5
                    ' with IPTR = 0.
                    IPTR = 0
                    If _pageRow > 1 And _pageRow Mod IyokoS = 0 Then
                        CurrentValue = 0
                    End If
                    Call PRZERO()
                    PR6S1_PGkkekka7ToshiGata(ILE, JP, SEIDOSPOX1, SEIDOSPOX2, SEIDOSPOX3)
                End If
            End If
        Next II
        ' Both branches close the page with PRPAGE(1). A new page is started unless ICT,
        ' CurrentRow and ColumnIndex2 match IORDMY, IDCNTM and IMCNTM with ILASTP = 7.
        If ICT = IORDMY And CurrentRow = IDCNTM And ColumnIndex2 = IMCNTM And ILASTP = 7 Then
            Call PRPAGE(1)
        Else
            Call PRPAGE(1)
            Call PrintNewPage()
        End If
    End Sub

    ''' <summary>
    ''' Fills Naiyo header rows 0–4 for the current stage and column: group titles, column names,
    ''' units, water levels and cross sections. J returns 6 when the file-output column is present
    ''' and 9 otherwise. i is only a loop counter, so the caller's variable is overwritten.
    ''' </summary>
    Public Sub PR6S1_PGkkekka7ToshiGata(ByRef J As Integer, ByRef i As Integer, ByRef SEIDOSPOX1() As String, ByRef SEIDOSPOX2 As String, ByRef SEIDOSPOX3 As String)

        ' Row 0 has three group cells holding 1, n+3 and 2. These equal the widths of the time
        ' column, the inflow-tank group and the pond group when the file-output column is shown.
        CellFlags(0, 1) = 1
        CellFlags(0, 2) = IORSUMASU(CurrentRow, ColumnIndex2, 1) + 3
        CellFlags(0, 3) = 2

        Naiyo(0, 1) = "" & vbNullString
        Naiyo(0, 2) = "流入槽"
        Naiyo(0, 3) = "調節池"
        Naiyo(1, 1) = " 時  刻 "
        _columnIndex2 = 1

        For i = 1 To IORSUMASU(CurrentRow, ColumnIndex2, 1)
            _columnIndex2 = _columnIndex2 + 1
            ' An outlet flagged in IFILP gets an & prefix. FileNameKey is cleared after each use
            ' so the flag does not carry into the next column.
            If IFILP(CurrentRow, ColumnIndex2, i) = 1 Then
                FileNameKey = "&"
            Else
                FileNameKey = "" & vbNullString
            End If
            ' Outlet types 0, 1, 2 and 7 are labelled as numbered orifices and type 13 as an
            ' overflow weir; any other type leaves the cell as it was.
            Select Case IORDMNMASU(CurrentRow, ColumnIndex2, i, 1)
                Case 0, 1, 2, 7
                    Naiyo(1, _columnIndex2) = FileNameKey + NaiyoSpacer("ｵﾘﾌｨｽ" & format2(i, "#0"), SEIDOSPOX1(i))
                Case 13
                    Naiyo(1, _columnIndex2) = FileNameKey + NaiyoSpacer(" 越流堰", SEIDOSPOX1(i))
            End Select
            If IFILP(CurrentRow, ColumnIndex2, i) = 1 Then
                FileNameKey = "" & vbNullString
            End If
        Next
        If IFILP(CurrentRow, ColumnIndex2, IORSUMASU(CurrentRow, ColumnIndex2, 1) + 1) = 1 Then
            FileNameKey = "&"
        Else
            FileNameKey = "" & vbNullString
        End If
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(1, _columnIndex2) = FileNameKey + NaiyoSpacer(" 槽天端 ", SEIDOSPOX1(IORSUMASU(CurrentRow, ColumnIndex2, 1) + 1))
        If IFILP(CurrentRow, ColumnIndex2, IORSUMASU(CurrentRow, ColumnIndex2, 1) + 1) = 1 Then
            FileNameKey = "" & vbNullString
        End If

        _columnIndex2 = _columnIndex2 + 1
        Naiyo(1, _columnIndex2) = FileNameKey + NaiyoSpacer(" 計 ", SEIDOSPOX1(IORSUMASU(CurrentRow, ColumnIndex2, 1) + 2))
        If Not (LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5) _
                     Or LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5 And IFILPP(CurrentRow, ColumnIndex2) = 1 Then
            _columnIndex2 = _columnIndex2 + 1
            Naiyo(1, _columnIndex2) = NaiyoSpacer(" ﾌｧｲﾙ出力 ", SEIDOSPOX1(IORSUMASU(CurrentRow, ColumnIndex2, 1) + 3))
            J = 6
        Else
            J = 9
        End If

        _columnIndex2 = _columnIndex2 + 1
        ' The pond outlet label comes from IORDMN for the current case ICT: types 0, 1, 2 and 7
        ' are an orifice and type 4 a pump. FileNameKey is empty here because the tank-top block
        ' cleared it.
        Select Case IORDMN(CurrentRow, ColumnIndex2, 1, ICT)
            Case 0, 1, 2, 7
                Naiyo(1, _columnIndex2) = FileNameKey + NaiyoSpacer("ｵﾘﾌｨｽ" & format2(1, "#0"), SEIDOSPOX2)
            Case 4
                Naiyo(1, _columnIndex2) = FileNameKey & ("  ﾎﾟﾝﾌﾟ  ")
        End Select
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(1, _columnIndex2) = FileNameKey + NaiyoSpacer(" 池天端 ", SEIDOSPOX3)
        ' Every column of row 1, up to the last one written, gets flag 1.
        For i = 1 To _columnIndex2
            CellFlags(1, i) = 1
        Next
        Naiyo(2, 1) = " T(分) "
        _columnIndex2 = 1
        For i = 1 To IORSUMASU(CurrentRow, ColumnIndex2, 1)
            _columnIndex2 = _columnIndex2 + 1
            Naiyo(2, _columnIndex2) = NaiyoSpacer(" (m3/s) ", SEIDOSPOX1(i))
        Next
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = NaiyoSpacer("  (m3/s)  ", SEIDOSPOX1(IORSUMASU(CurrentRow, ColumnIndex2, 1) + 1))
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = NaiyoSpacer(" (m3/s) ", SEIDOSPOX1(IORSUMASU(CurrentRow, ColumnIndex2, 1) + 2))
        If Not (LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5) _
                     Or LevelIndex(CurrentRow, ColumnIndex2) = 1 And CurrentRow > 1 And MIKEBANGO2(CurrentRow, ColumnIndex2) = 5 And IFILPP(CurrentRow, ColumnIndex2) = 1 Then
            _columnIndex2 = _columnIndex2 + 1
            Naiyo(2, _columnIndex2) = NaiyoSpacer(" (m3/s) ", SEIDOSPOX1(IORSUMASU(CurrentRow, ColumnIndex2, 1) + 3))
        End If
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = NaiyoSpacer(" (m3/s) ", SEIDOSPOX2)
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = NaiyoSpacer("  (m3/s)  ", SEIDOSPOX3)

        _columnIndex2 = 1
        For i = 1 To IORSUMASU(CurrentRow, ColumnIndex2, 1)
            _columnIndex2 = _columnIndex2 + 1
            ' Row 3 carries each outlet's level HL and, for the tank top, HHWL, all in ###0.000.
            Naiyo(3, _columnIndex2) = " HL=" & format2(MasuHeight(CurrentRow, ColumnIndex2, i, 1), "###0.000") & " "
        Next
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(3, _columnIndex2) = "HHWL=" & format2(MasuHeight(CurrentRow, ColumnIndex2, IORSUMASU(CurrentRow, ColumnIndex2, 1) + 1, 1), "###0.000  ")

        Naiyo(4, 1) = "断面"
        _columnIndex2 = 1
        For i = 1 To IORSUMASU(CurrentRow, ColumnIndex2, 1)
            _columnIndex2 = _columnIndex2 + 1
            ' Section codes 0 and 1 print ﾛ with LBMASU*DLMASU. Code 2 prints o followed by ENMASU
            ' when IENORIFIS is 1, or by LBMASU otherwise.
            Select Case IORDMNMASU(CurrentRow, ColumnIndex2, i, 1)
                Case 0, 1
                    Naiyo(4, _columnIndex2) = "ﾛ" & format2(LBMASU(CurrentRow, ColumnIndex2, i, 1), "0.000") & "*" & format2(DLMASU(CurrentRow, ColumnIndex2, i, 1), "0.000 ")
                Case 2
                    If IENORIFIS = 1 Then
                        Naiyo(4, _columnIndex2) = "o" & format2(ENMASU(CurrentRow, ColumnIndex2, i, 1), "0.000")
                    Else
                        Naiyo(4, _columnIndex2) = "o" & format2(LBMASU(CurrentRow, ColumnIndex2, i, 1), "0.000")
                    End If
            End Select
        Next
        ' Tank-top section: codes 1 and 8 print ﾛ, code 2 prints o, and code 7 prints v with
        ' LBMASU and a 1:KUGEKIMASU ratio. The cursor only advances when a case matches.
        i = IORSUMASU(CurrentRow, ColumnIndex2, 1) + 1
        Select Case IORDMNMASU(CurrentRow, ColumnIndex2, i, 1)
            Case 1, 8
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(4, _columnIndex2) = "ﾛ" & format2(LBMASU(CurrentRow, ColumnIndex2, i, 1), "##0.000") & "*" & format2(DLMASU(CurrentRow, ColumnIndex2, i, 1), "0.000")
            Case 2
                _columnIndex2 = _columnIndex2 + 1
                If IENORIFIS = 1 Then
                    Naiyo(4, _columnIndex2) = "o" & format2(ENMASU(CurrentRow, ColumnIndex2, i, 1), "##0.000")
                Else
                    Naiyo(4, _columnIndex2) = "o" & format2(LBMASU(CurrentRow, ColumnIndex2, i, 1), "##0.000")
                End If
            Case 7
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(4, _columnIndex2) = "v" & format2(LBMASU(CurrentRow, ColumnIndex2, i, 1), "##0.000 ") & "1:" & format2(KUGEKIMASU(CurrentRow, ColumnIndex2, i, 1), "##0.00")
        End Select

        ' Pond cells in rows 3 and 4 use fixed positions n+4 to n+6 rather than the running
        ' cursor. They land on the pond columns n+5 and n+6 when the file-output column is shown.
        _columnIndex2 = IORSUMASU(CurrentRow, ColumnIndex2, 1) + 4
        Naiyo(3, _columnIndex2) = "-の計"
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(3, _columnIndex2) = " HL=" & format2(HLL(CurrentRow, ColumnIndex2, 1, ICT), "###0.000") & " "
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(3, _columnIndex2) = "HHWL=" & format2(HeightLevel(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1), "###0.000  ")

        _columnIndex2 = IORSUMASU(CurrentRow, ColumnIndex2, 1) + 5
        ' The pond outlet and pond top sections read the case-dependent arrays indexed by ICT,
        ' with the top element at IORSU + 1.
        Select Case IORDMN(CurrentRow, ColumnIndex2, 1, ICT)
            Case 0, 1
                Naiyo(4, _columnIndex2) = "ﾛ" & format2(LimitBound(CurrentRow, ColumnIndex2, 1, ICT), "0.000") & "*" & format2(DepthLevel(CurrentRow, ColumnIndex2, 1, ICT), "0.000 ")
            Case 2
                If IENORIFIS = 1 Then
                    Naiyo(4, _columnIndex2) = "o" & format2(EN(CurrentRow, ColumnIndex2, 1, ICT), "0.000")
                Else
                    Naiyo(4, _columnIndex2) = "o" & format2(LimitBound(CurrentRow, ColumnIndex2, 1, ICT), "0.000")
                End If
        End Select
        Select Case IORDMN(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT)
            Case 1, 8
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(4, _columnIndex2) = "ﾛ" & format2(LimitBound(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT), "##0.000") & "*" & format2(DepthLevel(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT), "0.000")
            Case 2
                _columnIndex2 = _columnIndex2 + 1
                If IENORIFIS = 1 Then
                    Naiyo(4, _columnIndex2) = "o" & format2(EN(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT), "##0.000")
                Else
                    Naiyo(4, _columnIndex2) = "o" & format2(LimitBound(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT), "##0.000")
                End If
            Case 7
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(4, _columnIndex2) = "v" & format2(LimitBound(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT), "##0.000 ") & "1:" & format2(Impact(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT), "##0.00")
        End Select

    End Sub
End Module
End Namespace
