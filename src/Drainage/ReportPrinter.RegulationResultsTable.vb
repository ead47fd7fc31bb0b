' Prints the flood-regulation results for the cell picked by CurrentRow and ColumnIndex2 and for
' case ICT. It writes title lines, then either the outlet facility list or the runoff model name,
' then an optional note on the output interval. It then picks a font size, fills the Naiyo grid
' row by row from the stored time series, and hands it to DrawTable whenever the page fills.
' Tables sit side by side as IyokoS panels across a page before a new page starts. CurrentValue
' (line cursor), IPTR (buffered rows), _pageRow and _rowsUsed are shared module state, reset here
' before use.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Printing

Imports VB = Microsoft.VisualBasic
Namespace Drainage
Partial Module ReportPrinter
	
    Public Sub PrintRegulationResults(ByVal Pict As System.Windows.Forms.Control)
        Dim Xf1 As Single
        Dim Xf2 As Single
        Dim I As Long
        Dim QCX As Double
        Dim mSeido As String
        Dim owari As String
        Dim IMIEKENR2 As Integer
        If CurrentRow = MIKEDAN Or III5 = 1 Then ICHC8 = 6

        ' For ShapeCode 5 the rainfall period text is built from the start and end date/time
        ' arrays and later becomes the second title line.
        If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then BestYearText = "(実績降雨  " & Dates(CurrentRow, ColumnIndex2) & " " & Times(CurrentRow, ColumnIndex2) & " ～ " & DateEnds(CurrentRow, ColumnIndex2) & " " & JHME(CurrentRow, ColumnIndex2) & ")"
        ' CurrentValue counts printed lines; every line is placed at PageY1 + CurrentValue * 5, so
        ' one line is 5 units tall.
        CurrentValue = 0
        ttl = format2(IPG, "0") & ".洪水調節計算結果 "
        ' With more than one stage the title gains the stage number, the BANGOS label and the
        ' HydroMinMatrix value.
        If MIKEDAN > 1 Then
            ttl = ttl & VB.Format(CStr(CurrentRow), "#0") & "段目" & BANGOS(ColumnIndex2) & "(" & HydroMinMatrix(CurrentRow, ColumnIndex2) & ")"
        End If
        Dim Space5 As Integer
        ' For ShapeCode 5 the main title is printed on its own line and the rainfall period
        ' follows indented by 19; otherwise the title alone is printed once below.
        If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = BestYearText
            Space5 = 19
        Else
            Space5 = 0
        End If
        PrnText(PageX1 + Space5, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ' A nonzero IORIF means facility results exist, so the case header and facility list are
        ' printed; otherwise the runoff model branch may apply instead.
        If IORIF(CurrentRow, ColumnIndex2) <> 0 Then
            ' The "Case No. a / Case No. b" prefix is dropped when IORIF is 1 or when ICASEA1 is 2
            ' and ICT matches PatternFactor; the two minute values are appended either way.
            If IORIF(CurrentRow, ColumnIndex2) = 1 Or (ICASEA1 = 2 And ICT = PatternFactor(CurrentRow, ColumnIndex2)) Then
                ttl = ""
            Else
                ttl = "Case No." & format2(ICT, "0") & " / Case No." & format2(IORIF(CurrentRow, ColumnIndex2), "0")
            End If
            ttl = ttl & "(出力打切継続時刻" & format2(IDSTPINJ, "##,##0") & "分／池空迄" & format2(IDSTPHYJ, "##,##0") & "分)"

            PrnText(PageX1 + 10, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            ' Advances two lines, leaving a blank line before the facility list.
            CurrentValue = CurrentValue + 2
            ttl = Space(2) & "放流施設"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            ttl = ""
            Dim ILSU As Integer
            Dim L As Integer
            Dim llx As Integer
            ' Each facility's label is appended to ttl by its type code, starting with its index
            ' formatted by "(#0)"; codes not listed here (7, 8 and above 12) add nothing for that
            ' facility.
            ILSU = IORSU(CurrentRow, ColumnIndex2)
            For L = 1 To ILSU
                llx = IORDMN(CurrentRow, ColumnIndex2, L, ICT)
                Select Case llx

                    Case 0 'ＩＯＲＤＭＮ（ロ、計・ロ－１無効）
                        ' Code 0 shows both dimensions joined by "*" plus the Impact value in
                        ' parentheses; code 1 below shows the dimensions only.
                        FileNameKey = format2(L, "(#0)") & "ﾛ" & format2(LimitBound(CurrentRow, ColumnIndex2, L, ICT), "0.000") & "*" & format2(DepthLevel(CurrentRow, ColumnIndex2, L, ICT), "0.000") & format2(Impact(CurrentRow, ColumnIndex2, L, ICT), "(0.000)  ")
                        ttl = ttl & FileNameKey
                        PrintWrappedTitle()

                    Case 1 'ＩＯＲＤＭＮ（ロ、越流部なし）
                        FileNameKey = format2(L, "(#0)") & "ﾛ" & format2(LimitBound(CurrentRow, ColumnIndex2, L, ICT), "0.000") & "*" & format2(DepthLevel(CurrentRow, ColumnIndex2, L, ICT), "0.000  ")
                        ttl = ttl & FileNameKey
                        PrintWrappedTitle()

                    Case 2 'ＩＯＲＤＭＮ（オリフィス)
                        ' For orifices IENORIFIS = 1 prints the EN value instead of LimitBound.
                        If IENORIFIS = 1 Then
                            FileNameKey = format2(L, "(#0)") & "o" & format2(EN(CurrentRow, ColumnIndex2, L, ICT), "0.000") & Space(8)
                        Else
                            FileNameKey = format2(L, "(#0)") & "o" & format2(LimitBound(CurrentRow, ColumnIndex2, L, ICT), "0.000") & Space(8)
                        End If
                        ttl = ttl & FileNameKey
                        PrintWrappedTitle()

                    Case 3 'ＩＯＲＤＭＮ（浸透トレンチ）
                        FileNameKey = format2(L, "(#0)") & "浸透" & Space(10)
                        ttl = ttl & FileNameKey
                        PrintWrappedTitle()

                    Case 4 'ＩＯＲＤＭＮ（ポンプ）
                        FileNameKey = format2(L, "(#0)") & "ﾎﾟﾝﾌﾟ" & Space(9)
                        ttl = ttl & FileNameKey
                        PrintWrappedTitle()

                    Case 5 'ＩＯＲＤＭＮ（トレンチ）
                        FileNameKey = format2(L, "(#0)") & "ﾄﾚﾝﾁ " & Space(9)
                        ttl = ttl & FileNameKey
                        PrintWrappedTitle()

                    Case 6 'ＩＯＲＤＭＮ（池底)
                        FileNameKey = format2(L, "(#0)") & "池底" & Space(10)
                        ttl = ttl & FileNameKey
                        PrintWrappedTitle()

                    Case 9 'ＩＯＲＤＭＮ（浸透池）
                        FileNameKey = format2(L, "(#0)") & "浸透池" & Space(9)
                        ttl = ttl & FileNameKey
                        PrintWrappedTitle()

                    Case 10 'ＩＯＲＤＭＮ（円筒ます）
                        FileNameKey = format2(L, "(#0)") & "円筒ます" & Space(9)
                        ttl = ttl & FileNameKey
                        PrintWrappedTitle()

                    Case 11 'ＩＯＲＤＭＮ（矩形ます）
                        FileNameKey = format2(L, "(#0)") & "矩形ます" & Space(9)
                        ttl = ttl & FileNameKey
                        PrintWrappedTitle()

                    Case 12 '大型浸透)
                        FileNameKey = format2(L, "(#0)") & "大型浸透" & Space(9)
                        ttl = ttl & FileNameKey
                        PrintWrappedTitle()

                    Case Else
                End Select
            Next L
TTLD0:
            ' The entry at index IORSU + 1, one past the last facility, describes the downstream
            ' element and is labelled separately.
            llx = IORDMN(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT)
            Select Case llx
                ' Codes 1 and 8 share the same "(HW)" dimension label; code 7 prints LimitBound
                ' and a "1:" Impact ratio; other codes add nothing.
                Case 1, 8 '施設下流のﾛ
                    FileNameKey = "  (HW)ﾛ" & format2(LimitBound(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT), "##0.000") & "*" & format2(DepthLevel(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT), "0.000")
                    ttl = ttl & FileNameKey
                    PrintWrappedTitle()
                Case 2 '施設下流のｵﾘﾌｨｽ)
                    If IENORIFIS = 1 Then
                        FileNameKey = "  (HW)o" & format2(EN(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT), "##0.000")
                    Else
                        FileNameKey = "  (HW)o" & format2(LimitBound(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT), "##0.000")
                    End If
                    ttl = ttl & FileNameKey
                    PrintWrappedTitle()
                Case 7 '施設下流のバルブ)
                    FileNameKey = "  v" & format2(LimitBound(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT), "##0.000 ") & "1:" & format2(Impact(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT), "##0.000 ")
                    ttl = ttl & FileNameKey
                    PrintWrappedTitle()
            End Select
            ' The gathered facility text is printed at offset 16 on the current line without
            ' advancing CurrentValue.
            PrnText(PageX1 + 16, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

            ' The same peak-cut test (IPEAKCUT and IPEAKCUTV both 1, 0 < QC < 100) recurs below
            ' for font size, cut values and extra columns, so all of them must change together.
            If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                CurrentValue = CurrentValue + 1
                ttl = Space(2) & "ピークカット法により計算(許容放流量Qc=" & format2(QC(CurrentRow, ColumnIndex2), SEIDOS) & "(m3/s))"
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                CurrentValue = CurrentValue + 1
                ttl = Space(2) & "  (Qi≧Qcのとき貯留する,Qi＜Qcのとき貯留しないQo=0:V=0)"
                PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            End If
        ElseIf IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
            CurrentValue = CurrentValue + 1
            ttl = Space(2)
            Select Case SINTOMODEL(CurrentRow, ColumnIndex2)
                Case 1
                    ttl = ttl & "有効降雨モデル"
                Case 2
                    ttl = ttl & "一定量差し引きモデル"
                Case 3
                    ttl = ttl & "貯留浸透モデル"
            End Select
            ttl = ttl & "による流出計算"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If

        'データ作成
        If (TPCHP > CalcTimeStep) Then
            CurrentValue = CurrentValue + 1
            ' States that calculation runs every CalcTimeStep minutes while output runs every
            ' TPCHP minutes except around the peak.
            ttl = Space(2) & "計算は" & format2(CalcTimeStep, JIKOKUS1) & "(分)毎に行っていますが､出力はピーク時間前後を除き" & format2(TPCHP, JIKOKUS3) & "(分)毎に行っています"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If

        CurrentValue = CurrentValue + 1
        Call PRZERO()
        ' _pageRow counts table panels placed across the page; IyokoS starts at 1 and is only
        ' recomputed when the second panel is reached.
        _pageRow = 0
        IyokoS = 1
        ' Font size shrinks with column count: with peak cut it is 2.5 when IyoshiTY is 1 and 3
        ' otherwise, except ShapeCode other than 5 without the KASENSUII column, which always gets
        ' 3; without peak cut it is 3.6 unless IyoshiTY is 1, which gives 3, or 2.75 for ShapeCode
        ' 5 with the KASENSUII column.
        If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
            If IKASENSUII = 1 Then
                If IKASEN(CurrentRow, ColumnIndex2) = 1 Then
                    If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                        If IyoshiTY = 1 Then
                            Mojisize = 2.5
                        Else
                            Mojisize = 3
                        End If
                    Else
                        If IyoshiTY = 1 Then
                            Mojisize = 2.75
                        Else
                            Mojisize = 3.6
                        End If
                    End If
                Else
                    If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                        If IyoshiTY = 1 Then
                            Mojisize = 2.5
                        Else
                            Mojisize = 3
                        End If
                    Else
                        If IyoshiTY = 1 Then
                            Mojisize = 3
                        Else
                            Mojisize = 3.6
                        End If
                    End If
                End If
            Else
                If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                    If IyoshiTY = 1 Then
                        Mojisize = 2.5
                    Else
                        Mojisize = 3
                    End If
                Else
                    If IyoshiTY = 1 Then
                        Mojisize = 3
                    Else
                        Mojisize = 3.6
                    End If
                End If
            End If
        Else
            If IKASENSUII = 1 Then
                If IKASEN(CurrentRow, ColumnIndex2) = 1 Then
                    If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                        If IyoshiTY = 1 Then
                            Mojisize = 2.5
                        Else
                            Mojisize = 3
                        End If
                    Else
                        If IyoshiTY = 1 Then
                            Mojisize = 3
                        Else
                            Mojisize = 3.6
                        End If
                    End If
                Else
                    If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                        Mojisize = 3
                    Else
                        Mojisize = 3.6
                    End If
                End If
            Else
                If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                    Mojisize = 3
                Else
                    Mojisize = 3.6
                End If
            End If
        End If ' ShapeCode(CurrentRow, ColumnIndex2) = 5

        ' IPTR is the number of data rows in the Naiyo buffer since the last DrawTable; Xf1 and
        ' Xf2 are used afterwards as Naiyo column positions for the empty-pond marker.
        IPTR = 0
        Call SetTableHeaders(Xf1, Xf2)
        ' _rowsUsed is the number of lines already taken on this page plus 4; with IPTR it decides
        ' when the buffer is flushed, and after the first flush it becomes 4.
        _rowsUsed = CurrentValue + 4
        Dim IRATIO As Integer
        IRATIO = 0
        ' IRATIO maps calculation steps to raw rainfall records when the raw interval is shorter;
        ' for example CalcTimeStep 10 and RPCHMOTO 3 gives Int(3.333 + 0.5001) = 3.
        If (IMIEKENR = 1) And (ShapeCode(CurrentRow, ColumnIndex2) = 5) Then
            If (RPCHMOTO(CurrentRow, ColumnIndex2) < CalcTimeStep) Then
                IRATIO = Int(CalcTimeStep / RPCHMOTO(CurrentRow, ColumnIndex2) + 0.5001)
            End If
        End If
        Dim T2 As Double
        Dim M1 As Long
        Dim K1 As Long
        T2 = 0
        ' M1 is the step count that fits in ID66 at interval TtpchValue, rounded to a whole number
        ' by the Long assignment (1440 / 10 gives 144); K1 caps it at DataCount.
        M1 = ID66 / TtpchValue
        If (M1 < DataCount) Then
            K1 = M1
        Else
            K1 = DataCount
        End If
        Dim ss1 As Double
        Dim PnowX3 As Double

        _rowNumber = 0
        _peakIndex = 0
        ' The peak step is the last step whose storage (with facilities) or inflow (without)
        ' equals its maximum after rounding, to 3 decimals or to SEIDO units; later matches
        ' overwrite earlier ones.
        For I = 1 To K1
            ' If no step matches, _peakIndex stays 0 and the peak window below still takes steps 1
            ' to 10.
            If (IORIF(CurrentRow, ColumnIndex2) > 0 And PvValues(I, ICT) <> 0 And Int((PvValues(I, ICT) * 1000) + 0.5) / 1000 = Int((PVMAX(CurrentRow, ColumnIndex2, ICT) * 1000) + 0.5) / 1000) Or (IORIF(CurrentRow, ColumnIndex2) = 0 And Int((PCMAX(CurrentRow, ColumnIndex2) * SEIDO) + 0.5) / SEIDO = Int((PC(CurrentRow, ColumnIndex2, I) * SEIDO) + 0.5) / SEIDO) Then
                _peakIndex = I
            End If
        Next I
        Dim ykesu As Integer
        Dim mkesu As Integer
        ykesu = 0
        mkesu = 0
        ' mkesu becomes the widest formatted PoXValues(IORSU + 4) value over all steps, which
        ' sizes the owari pattern.
        For I = 1 To K1
            ykesu = Len(format2(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 4, I, ICT), SEIDOS))
            If (mkesu < ykesu) Then
                mkesu = ykesu
            End If
        Next
        ' owari is the tail of SEIDOS as long as the widest value. For example, "####0.000" with a
        ' widest value of 6 characters gives "#0.000". owari is assigned only when that value is
        ' not longer than SEIDOS.
        ykesu = Len(SEIDOS) - mkesu
        If (ykesu >= 0) Then owari = Mid(SEIDOS, ykesu + 1, 10)

        ' SuiiKeta sets the decimal count of the water-level columns; each pattern is 11
        ' characters wide.
        Select Case PrintOutParam.SuiiKeta
            Case 2
                mSeido = "#######0.00"
            Case 3
                mSeido = "######0.000"
            Case 4
                mSeido = "#####0.0000"
            Case 5
                mSeido = "####0.00000"
            Case 6
                mSeido = "###0.000000"
        End Select

        ykesu = 0
        For I = 1 To K1
            ' A step is tabulated if it is within 10 steps of the peak, falls on every TPCHDV-th
            ' step from step 1, or is the last; with TPCHDV 6 and peak 40 that is 1, 7, 13, 19,
            ' 25, then 30 to 50, 55 and so on.
            If (I >= _peakIndex - 10 And I <= _peakIndex + 10) Or (I - 1) Mod (TPCHDV) = 0 Or I = K1 Then
                ' T2 and QCX are not recomputed on step 1, so they keep their starting value 0 for
                ' that row.
                If (I > 1) Then
                    If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                        ' Under peak cut, inflow at or above Qc splits into Qc released and the
                        ' excess stored; PC 2.5 and QC 1.8 give QCX 1.8 and T2 0.7, while inflow
                        ' below Qc passes whole with T2 0.
                        If PC(CurrentRow, ColumnIndex2, I) >= QC(CurrentRow, ColumnIndex2) Then
                            T2 = PC(CurrentRow, ColumnIndex2, I) - QC(CurrentRow, ColumnIndex2)
                            QCX = QC(CurrentRow, ColumnIndex2)
                        Else
                            T2 = 0
                            QCX = PC(CurrentRow, ColumnIndex2, I)
                        End If
                    Else
                        T2 = PC(CurrentRow, ColumnIndex2, I)
                        QCX = 0
                    End If
                End If
                IPTR = IPTR + 1
                ' T1 is elapsed minutes from the first step; Naiyo rows start at 1 + IPTR + 2, so
                ' the first data row is row 4.
                T1 = (I - 1) * CalcTimeStep
                _rowNumber = _rowNumber + 1
                ' The peak row carries the "&" prefix in each of its cells; it is cleared after
                ' the row is built so it does not carry over.
                If I = _peakIndex Then
                    BestYearText = "&"
                Else
                    BestYearText = ""
                End If
                ' Without ShapeCode 5 the row starts with number and elapsed time; with it a
                ' date/time column is inserted, pushing elapsed time to column 3.
                If ShapeCode(CurrentRow, ColumnIndex2) <> 5 Then
                    Naiyo(1 + IPTR + 2, 1) = BestYearText & format2(_rowNumber, "####0")
                    Naiyo(1 + IPTR + 2, 2) = BestYearText & format2(T1, JIKOKUS1)
                    _columnIndex2 = 2
                Else
                    FileNameKey = JYMDJHM(CurrentRow, ColumnIndex2, I)

                    Naiyo(1 + IPTR + 2, 1) = BestYearText & format2(_rowNumber, "####0")
                    ' When IMIEKENR is 1 the date column shows five characters from position 12 of
                    ' the record text at index IMIEKENR2, without the peak prefix.
                    If IMIEKENR = 1 Then
                        If IRATIO > 0 Then
                            ' This equals IRATIO * (I - 1) + 1. With IRATIO 2, step 3 reads record 5,
                            ' and step 1 reads record 1.
                            IMIEKENR2 = IRATIO * I - IRATIO + 1
                        Else
                            IMIEKENR2 = I
                        End If
                        If IMIEKENR2 > 0 Then
                            Naiyo(1 + IPTR + 2, 2) = VB.Format(Mid(JYMDJHM(CurrentRow, ColumnIndex2, IMIEKENR2), 12, 5), "!@@@@@")
                        End If
                    Else
                        Naiyo(1 + IPTR + 2, 2) = BestYearText & FileNameKey
                    End If

                    Naiyo(1 + IPTR + 2, 3) = BestYearText & format2(T1, JIKOKUS1)
                    _columnIndex2 = 3
                End If
                ' The inflow column is left out only for runoff model 1; under peak cut it is
                ' followed by the released and stored columns.
                If Not ((IUSUISINTO = 2) And (QphTable(CurrentRow, ColumnIndex2) = 9) And (SINTOMODEL(CurrentRow, ColumnIndex2) = 1)) Then
                    _columnIndex2 = _columnIndex2 + 1
                    Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & format2(PC(CurrentRow, ColumnIndex2, I), SEIDOS)
                    If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                        'ＰＣカット流量
                        _columnIndex2 = _columnIndex2 + 1
                        Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & format2(QCX, SEIDOS)
                        _columnIndex2 = _columnIndex2 + 1
                        Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & format2(T2, SEIDOS)
                    End If
                End If
                ' Without facility results, the stored amount is inflow minus outflow rounded to
                ' SEIDO units; with SEIDO 1000, 1.2345 - 0.4 gives Int(835.0001) / 1000 = 0.835.
                If IORIF(CurrentRow, ColumnIndex2) = 0 Then
                    If (IUSUISINTO = 2) And (QphTable(CurrentRow, ColumnIndex2) = 9) Then
                    Else
                        _columnIndex2 = _columnIndex2 + 1
                        ss1 = Int((PC(CurrentRow, ColumnIndex2, I) - PoXValues(IORSU(CurrentRow, ColumnIndex2) + 2, I, ICT)) * SEIDO + 0.5001) / SEIDO
                        Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & format2(ss1, SEIDOS)
                    End If
                End If
                If (IUSUISINTO = 2) And (QphTable(CurrentRow, ColumnIndex2) = 9) Then
                Else
                    _columnIndex2 = _columnIndex2 + 1
                    Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & format2(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 2, I, ICT), SEIDOS)
                    ' When ISIN is 2 or less the PoXValues(IORSU + 4) value is appended in
                    ' parentheses using the owari pattern sized earlier.
                    If ISIN(CurrentRow, ColumnIndex2) <= 2 Then Naiyo(1 + IPTR + 2, _columnIndex2) = Naiyo(1 + IPTR + 2, _columnIndex2) & "(" & format2(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 4, I, ICT), owari) & ")"
                End If
                ' With facility results the row adds water level, the optional KASENSUII and
                ' PgValues columns, then storage volume.
                If (IORIF(CurrentRow, ColumnIndex2) <> 0) Then
                    _columnIndex2 = _columnIndex2 + 1

                    Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & format2(PhValues(I, ICT), mSeido)
                    If (IKASENSUII = 1) Then

                        If IKASEN(CurrentRow, ColumnIndex2) = 1 Then
                            _columnIndex2 = _columnIndex2 + 1

                            Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & format2(KASENSUII(CurrentRow, ColumnIndex2, I), mSeido)
                        End If
                    End If

                    If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                        _columnIndex2 = _columnIndex2 + 1

                        Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & format2(PgValues(I, ICT), "#,###,##0.000")
                    End If

                    _columnIndex2 = _columnIndex2 + 1
                    Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & format2(PvValues(I, ICT), "#,###,##0.000")
                    ' "(池底)" is added to the volume cell only when KARA1 equals this row's time
                    ' exactly and IKESOKO is 1.
                    If (KARA1(CurrentRow, ColumnIndex2, ICT) = T1 And IKESOKO(CurrentRow, ColumnIndex2) = 1) Then
                        Naiyo(1 + IPTR + 2, _columnIndex2) = Naiyo(1 + IPTR + 2, _columnIndex2) & "(池底)"
                    End If
                ElseIf (IUSUISINTO = 2) And (QphTable(CurrentRow, ColumnIndex2) = 9) Then
                    ' Model 1 shows the previous step's R, that R times FCA1 rounded to SEIDO
                    ' units, the difference from PoXValues(IORSU + 4), and PoXValues(IORSU + 5);
                    ' its first row shows zeros. Models 2 and 3 read the stored series directly.
                    Select Case SINTOMODEL(CurrentRow, ColumnIndex2)
                        Case 1
                            If (I = 1) Then
                                PnowX3 = 0
                            Else
                                PnowX3 = Int(R(CurrentRow, ColumnIndex2, I - 1) * FCA1(CurrentRow, ColumnIndex2) * SEIDO + 0.5001) / SEIDO
                            End If
                            _columnIndex2 = _columnIndex2 + 1
                            If (I = 1) Then
                                Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & Space(1) & format2(0, SEIDOS)
                            Else
                                Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & Space(1) & format2(R(CurrentRow, ColumnIndex2, I - 1), SEIDOS)
                            End If
                            _columnIndex2 = _columnIndex2 + 1
                            Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & Space(1) & format2(PnowX3, SEIDOS)
                            _columnIndex2 = _columnIndex2 + 1
                            If (I = 1) Then
                                Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & Space(1) & format2(0, SEIDOS)
                            Else
                                Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & Space(1) & format2(PnowX3 - PoXValues(IORSU(CurrentRow, ColumnIndex2) + 4, I, ICT), SEIDOS)
                            End If
                            _columnIndex2 = _columnIndex2 + 1
                            Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & Space(1) & format2(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 5, I, ICT), SEIDOS)
                        Case 2
                            _columnIndex2 = _columnIndex2 + 1
                            Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & Space(1) & format2(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 4, I, ICT), SEIDOS)
                            _columnIndex2 = _columnIndex2 + 1
                            Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & Space(1) & format2(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 5, I, ICT), SEIDOS)
                        Case 3
                            _columnIndex2 = _columnIndex2 + 1
                            Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & Space(1) & format2(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 4, I, ICT), SEIDOS)
                            _columnIndex2 = _columnIndex2 + 1
                            Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & Space(1) & format2(PvValues(I, ICT), "##,##0.000")
                            _columnIndex2 = _columnIndex2 + 1
                            Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & Space(3) & format2(PhValues(I, ICT), "##0.000")
                            _columnIndex2 = _columnIndex2 + 1
                            Naiyo(1 + IPTR + 2, _columnIndex2) = BestYearText & Space(1) & format2(PoXValues(IORSU(CurrentRow, ColumnIndex2) + 5, I, ICT), SEIDOS)
                    End Select
                Else
                End If
                BestYearText = ""
                ' When KARA1 falls strictly inside this step (T1 50, CalcTimeStep 10, KARA1 53),
                ' its time and level go into columns Xf1 and Xf2; the exact-equality case is
                ' handled above.
                If IORIF(CurrentRow, ColumnIndex2) <> 0 AndAlso (KARA1(CurrentRow, ColumnIndex2, ICT) > T1 And KARA1(CurrentRow, ColumnIndex2, ICT) < T1 + CalcTimeStep) Then
                    Naiyo(1 + IPTR + 2, CInt(Xf1)) = format2(KARA1(CurrentRow, ColumnIndex2, ICT), "#,##0")
                    Naiyo(1 + IPTR + 2, CInt(Xf2)) = format2(HKARA(CurrentRow, ColumnIndex2), SEIDOSH) & "(池底)"
                End If
                ' The buffer is drawn at the last step or once buffered rows plus used lines reach
                ' Igyosu.
                If I = K1 Or IPTR + _rowsUsed >= Igyosu Then
                    _rowsUsed = 4
                    _pageRow = _pageRow + 1
                    If _pageRow = 2 Then
                        ' From the second panel on, IyokoS is how many tables of width Xfx2 - Xfx1
                        ' plus 10 gap fit in Iinelong; 270 across 80 + 10 gives Int(3.1) = 3, and
                        ' at least 1 is kept.
                        IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10) + 0.1)
                        If IyokoS = 0 Then IyokoS = 1
                    End If

                    Itate = 2
                    TATEP(1) = 2
                    TATEP(2) = IPTR
                    ' Past the last panel position the panel counter wraps to 1 and a new page
                    ' begins with the line cursor at the top.
                    If (_pageRow > IyokoS) Then
                        _pageRow = 1
                        Call PRPAGE(1)
                        Call PrintNewPage()
                        CurrentValue = 0
                    End If

                    Dim IXP As Integer
                    ' Each panel is shifted right by one table width plus 10; the second panel of
                    ' an 80-wide table starts at 94.
                    IXP = 4 + (_pageRow - 1) * (Xfx2 - Xfx1 + 10)

                    Call DrawTable(PageX1 + IXP, 0, 0, Mojisize, 0, 0, False, Nothing)
                    IPTR = 0
                    ' After the last panel across a page the line cursor returns to 0; PRZERO and
                    ' SetTableHeaders then prepare the buffer for the next chunk, so they must
                    ' follow DrawTable.
                    If _pageRow > 1 And _pageRow Mod (IyokoS) = 0 Then CurrentValue = 0
                    Call PRZERO()
                    Call SetTableHeaders(Xf1, Xf2)

                End If
            End If
        Next I
        ' PRPAGE(1) always runs; a new page follows unless this is the case, cell and ILASTP
        ' combination matching IORDMY, IDCNTM, IMCNTM and 6.
        If Not (ICT = IORDMY And CurrentRow = IDCNTM And ColumnIndex2 = IMCNTM And ILASTP = 6) Then
            Call PRPAGE(1)
            Call PrintNewPage()
        Else
            Call PRPAGE(1)
        End If
    End Sub

End Module
End Namespace
