' Prints two report tables for the current item, which is selected by CurrentRow and ColumnIndex2:
' a runoff table against time and a table of water level against discharge and storage, plus
' helpers that write the header label sets. Each table routine writes its labels into the top rows
' of the shared Naiyo grid and data rows below them. When a block is full or the data ends, it
' calls DrawTable, clears the grid with PRZERO and writes the labels again. Blocks are placed side
' by side across a sheet, up to IyokoS of them, before PRPAGE and PrintNewPage start the next
' sheet. CurrentValue counts the title lines already on the sheet, and _pageRow gives the block's
' position across it.
Option Strict Off
Option Explicit On

Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Builds the runoff table for the current item and prints it in blocks. The ByRef arguments
    ''' serve as working values, so the caller receives their final state: J is the count of rows
    ''' that printed rainfall, ID5DMY is the step count, and RPCHDDD is the rainfall pitch last
    ''' used.
    ''' </summary>
    Public Sub Sub2_PGRyunyu4KSN(ByRef J As Integer, ByRef ID5DMY As Long, ByRef IHAKEIDMY As Integer, ByRef IJISEKID As Single, ByRef PCRVDD As Double, ByRef RPCHDDD As Single, ByRef RRDMY As Double, ByRef RRIDMY As Double, ByRef RRIDMY2 As Double, ByRef FCADMY As Single, ByRef IPGR As Integer, ByRef IDCNTD As Integer)

        ' Zero means no block has been drawn yet, so the first break places its block at the left
        ' edge.
        _pageRow = 0            'ロジック改変（全貯水池流出流量表で次の頁に改ページしない場合があった）
        IyokoS = 1        '複数頁打出し法（１=複数頁打出し無し、２=２頁、・・・・・）
        PRZERO()          ' ＩＨＡＫＥＩ＝４、５のためのクリヤー
        ' The smaller 3.0 size is used only for the dated layout combined with observed rainfall;
        ' every other case uses 3.5.
        If (HakeiIndex(CurrentRow, ColumnIndex2) = 5 And IRYUSAPORO = 1) Then  '追加条件（流量表印字）
            Mojisize = 3.0!
        Else
            Mojisize = 3.5!
        End If
        ' J advances only on printed rows that carry rainfall, and it doubles as the index into
        ' the rainfall arrays.
        J = 0                      '流量表の通し番号
        IPTR = 0                   '計算区間の通し番号（印字行作成用）
        '
        Call WriteHeaderLabels()         ' 見出印字
        '
        JJJ = CurrentRow                       '流量表（採用欄）用（流量が一定の場合）
        ID5DMY = 0
        IHAKEIDMY = 0
        ' The cell kind chooses which array family supplies the step count and the method. Any
        ' kind other than 1 or 2 leaves both at 0, so the table then holds a single row at time 0.
        Select Case CellKinds(CurrentRow, ColumnIndex2)
            Case (1)
                ID5DMY = DepthList(JJJ)              ' 単位時間数
                IHAKEIDMY = HakeiIndex(CurrentRow, ColumnIndex2)    'ＳＲＩの計算方法（１、２、３、５）
            Case (2)
                ID5DMY = ID5(JJJ)                 ' 単位時間数
                IHAKEIDMY = ShapeCode(CurrentRow, ColumnIndex2)       'ＳＲＩの計算方法（１、２、３、５）
        End Select
        ' For method 5 the step count is IJISEKID, not the per-row value.
        If IHAKEIDMY = 5 Then ID5DMY = IJISEKID

        _rowNumber = 0 '計算項目数（雨量は除く）
        _peakIndex = 0
        ' Because the test below is a strict less-than, the first maximum wins. If no value is
        ' above 0, _peakIndex stays 0 and the peak window covers steps 1 to 10 only.
        PCRVDD = 0.0!
        '
        For ColumnIndex = 1 To ID5DMY
            If PCRVDD < PeakCurveValues(CurrentRow, ColumnIndex2, ColumnIndex) Then
                PCRVDD = PeakCurveValues(CurrentRow, ColumnIndex2, ColumnIndex)
                _peakIndex = ColumnIndex
            End If
        Next
        PlotCount = 1
        ' The loop runs one step past ID5DMY so the closing time is included. A row prints when it
        ' lies within 10 steps of the peak, on every TPCHDV-th step counted from step 1, or on
        ' that extra step. For example, with peak 30, TPCHDV 6 and ID5DMY 60, the printed steps
        ' are 1, 7, 13, 19, 20 to 40, 43, 49, 55 and 61.
        For ColumnIndex = 1 To (ID5DMY + PlotCount)
            '
            If ((ColumnIndex >= (_peakIndex - 10) And ColumnIndex <= (_peakIndex + 10)) Or ((ColumnIndex - 1) Mod TPCHDV = 0)) Or ColumnIndex = (ID5DMY + PlotCount) Then
                '
                T1 = (ColumnIndex - 1) * CalcTimeStep                   ' 実績時刻                                 'タイムピッチ（TPCH）分後の計算
                '
                _rowNumber = _rowNumber + 1                                           '計算項目数（雨量は除く）
                '
                If IHAKEIDMY = 5 Then '５なら
                    Dim IPOSTN As Single = CalcTimeStep
                    FileNameKey = ""
                    Select Case CellKinds(CurrentRow, ColumnIndex2)
                        Case (1)
                            FileNameKey = DateTimeValues(CurrentRow, ColumnIndex2, ColumnIndex)
                        Case (2)
                            FileNameKey = JYMDJHM(CurrentRow, ColumnIndex2, ColumnIndex)
                    End Select
                    ' In method 5, column 2 holds the observed date and time key, so the elapsed
                    ' time moves to column 3. _columnIndex always holds the last filled column.
                    Naiyo(1 + IPTR + 3, 1) = format2(_rowNumber, "####0")
                    If IPOSTN < 1 Then
                        JJ3 = "!@@@@@@@@@@@@@@@@@@@"
                    Else
                        JJ3 = "!@@@@@@@@@@@@@@@@"
                    End If
                    Naiyo(1 + IPTR + 3, 2) = FileNameKey
                    Naiyo(1 + IPTR + 3, 3) = format2(T1, JIKOKUS1)
                    _columnIndex = 3
                Else
                    Naiyo(1 + IPTR + 3, 1) = format2(_rowNumber, "####0")
                    Naiyo(1 + IPTR + 3, 2) = format2(T1, JIKOKUS1)
                    _columnIndex = 2
                End If


                '雨量
                If IHAKEIDMY = 5 Then
                    ' The rainfall pitch comes from CalcSteps for method 5 and from RPCHKSN
                    ' otherwise.
                    RPCHDDD = CalcSteps(CurrentRow, ColumnIndex2)
                Else
                    RPCHDDD = RPCHKSN(CurrentRow, ColumnIndex2)
                End If
                ' Rainfall is left blank at time 0 and at times that are not on the rainfall
                ' pitch. For example, with step 1 and pitch 10, T1 = 5 is skipped because 5 / 10
                ' is not whole, while T1 = 10 prints.
                If T1 = 0 Or ((CalcTimeStep >= 1) And (T1 / RPCHDDD <> Fix(T1 / RPCHDDD))) Or ((CalcTimeStep < 1) And SingleMod(T1, RPCHDDD) = 1) Then
                    ' Skipped cells still advance the column, so the outflow value stays under its
                    ' heading.
                    _columnIndex = _columnIndex + 1 '雨量は無し
                    If IRYUSAPORO = 0 Then _columnIndex = _columnIndex + 1 '降雨強度は無し
                Else
                    '雨量および降雨強度を出力
                    J = J + 1
                    _columnIndex = _columnIndex + 1

                    ' These are zeroed so that a cell kind other than 1 or 2 prints 0.000 instead
                    ' of the previous row's values.
                    RRDMY = 0
                    RRIDMY = 0
                    RRIDMY2 = 0
                    FCADMY = 0

                    '
                    Select Case CellKinds(CurrentRow, ColumnIndex2)
                        Case (1)
                            If IHAKEIDMY = 5 Then
                                RRDMY = RKSNMOTO(CurrentRow, ColumnIndex2, J)           '流量表の雨量と降雨強度を格納
                            Else
                                RRDMY = CalcValues(CurrentRow, ColumnIndex2, J)           '流量表の雨量と降雨強度を格納
                            End If
                            ' Method 5 reads intensity by time step (ColumnIndex - 1); the other
                            ' methods read it by the rainfall counter J.
                            If IHAKEIDMY = 5 Then
                                RRIDMY = RIKSN(CurrentRow, ColumnIndex2, ColumnIndex - 1)
                            Else
                                RRIDMY = RIKSN(CurrentRow, ColumnIndex2, J)
                            End If
                            If ColumnIndex > 1 Then
                                RRIDMY2 = RIKSN(CurrentRow, ColumnIndex2, ColumnIndex - 1)
                            End If
                            FCADMY = FCARV(CurrentRow, ColumnIndex2)
                        Case (2)
                            If IHAKEIDMY = 5 Then
                                RRDMY = RMOTO(CurrentRow, ColumnIndex2, J)           '流量表の雨量と降雨強度を格納
                            Else
                                RRDMY = R(CurrentRow, ColumnIndex2, J)           '流量表の雨量と降雨強度を格納
                            End If

                            If IHAKEIDMY = 5 Then
                                RRIDMY = RI(CurrentRow, ColumnIndex2, ColumnIndex - 1)
                            Else
                                RRIDMY = RI(CurrentRow, ColumnIndex2, J)
                            End If
                            If ColumnIndex > 1 Then
                                RRIDMY2 = RI(CurrentRow, ColumnIndex2, ColumnIndex - 1)
                            End If
                            FCADMY = FCA(CurrentRow, ColumnIndex2)
                    End Select
                    ' Rainfall always goes in the column after the time column. Intensity follows
                    ' only when IRYUSAPORO is 0.
                    Naiyo(1 + IPTR + 3, _columnIndex) = format2(RRDMY, "##0.000")
                    If IRYUSAPORO = 0 Then
                        _columnIndex = _columnIndex + 1
                        Naiyo(1 + IPTR + 3, _columnIndex) = format2(RRIDMY, "##0.000")
                    End If
                End If

                '
                '実績降雨を出力
                If IRYUSAPORO = 1 Then
                    _columnIndex = _columnIndex + 1
                    ' With IRYUSAPORO = 1 this column replaces intensity and is filled on every
                    ' row, whether or not rainfall printed.
                    Naiyo(1 + IPTR + 3, _columnIndex) = format2(REIRV(CurrentRow, ColumnIndex2, ColumnIndex), SEIDOS)

                End If

                _columnIndex = _columnIndex + 1
                ' Outflow lands in column 5, or in column 6 for method 5, which matches the
                ' headings written by WriteHeaderLabels.
                Naiyo(1 + IPTR + 3, _columnIndex) = format2(PeakCurveValues(CurrentRow, ColumnIndex2, ColumnIndex), SEIDOS)
                '
                IPTR = IPTR + 1

                '
                If ColumnIndex = (ID5DMY + PlotCount) Or (IPTR + CurrentValue + 4) >= Igyosu Then
                    ' A block closes at the last row or when data rows plus title lines come
                    ' within 4 of the page's line count Igyosu.
                    _pageRow = _pageRow + 1
                    If _pageRow = 2 Then
                        ' On the second block, IyokoS is set to how many blocks of width Xfx2 -
                        ' Xfx1 plus a 5-unit gap fit across Iinelong, with a minimum of 1. For
                        ' example, 270 / (85 + 5) = 3.
                        IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 5.0!) + 0.1) : If IyokoS = 0 Then IyokoS = 1
                    End If
                    Itate = 2
                    ' These tell DrawTable that the block has 2 header rows followed by IPTR data
                    ' rows.
                    TATEP(1) = 2
                    TATEP(2) = IPTR
                    ' Once the position passes the number of blocks per sheet, the sheet is closed
                    ' and the block restarts at position 1 on a new sheet with no title lines.
                    If _pageRow > IyokoS Then
                        _pageRow = 1
                        Call PRPAGE(1)
                        Call PrintNewPage()
                        CurrentValue = 0#
                    End If
                    ' For example, at position 2 with a width of 85 the block starts 6 + 90 = 96
                    ' units right of PageX1.
                    _columnOffset = 6 + (_pageRow - 1) * (Xfx2 - Xfx1 + 5.0!)   'Ｘ軸方向移動量 '//流量表改頁処理用
                    DrawTable(PageX1 + _columnOffset, 0, 0, Mojisize, 0, 0, False, Nothing)
                    IPTR = 0
                    ' When more rows remain and this block filled the last position on the sheet,
                    ' the title count is cleared.
                    If ColumnIndex < DepthList(JJJ) And _pageRow > 1 And _pageRow Mod IyokoS = 0 Then
                        CurrentValue = 0#  'タイトル数
                    End If
                    ' The grid is cleared and the headings rewritten so the next block starts from
                    ' a fresh set of labels.
                    PRZERO() ' ＩＨＡＫＥＩ＝４、５のためのクリヤー
                    '
                    Call WriteHeaderLabels()         ' 見出印字
                End If
            End If

        Next
        '
        If IPGR = 2 And ((CurrentRow = IDCNTD And ColumnIndex2 = MikeRowCounts(CurrentRow)) Or (MIKEDAN > 1 And IDCNTD < MIKEDAN) Or MIKEDAN = 1) _
        And ICT = IORDMY And CurrentRow = IDCNTM And ColumnIndex2 = IMCNTM And ILASTP = 4 Then
            ' Only when every final-item condition matches and ILASTP is 4 is the sheet closed
            ' without starting a new one. Otherwise a new sheet is started and the title count is
            ' reset.
            Call PRPAGE(1)
        Else
            Call PRPAGE(1)
            Call PrintNewPage()
            CurrentValue = 0#  'タイトル数

        End If
        '
        Exit Sub

    End Sub

    ''' <summary>
    ''' Writes the two heading rows, names in row 2 and units in row 3, and sets _columnIndex2 to
    ''' the column count. It uses 5 columns, or 6 when HakeiIndex is 5, which adds the observed date
    ''' column. With IRYUSAPORO = 1, the intensity heading becomes "{ }の計" and its unit is left
    ''' blank.
    ''' </summary>
    Public Sub WriteHeaderLabels()
        '////////////////////////////////////////////////////////////////////////////////////////
        '　 'No欄が１桁の項目名
        '////////////////////////////////////////////////////////////////////////////////////////
        If HakeiIndex(CurrentRow, ColumnIndex2) <> 5 Then
            If IRYUSAPORO = 0 Then
                Naiyo(2, 1) = "No"

                Naiyo(2, 2) = "時　刻"
                Naiyo(2, 3) = "雨　量"
                Naiyo(2, 4) = "降雨強度"

                Naiyo(2, 5) = "流 出 量"
                _columnIndex2 = 5
            Else
                Naiyo(2, 1) = "No"

                Naiyo(2, 2) = "時　刻"
                Naiyo(2, 3) = "雨　量"
                Naiyo(2, 4) = "{ }の計"

                Naiyo(2, 5) = "流 出 量"
                _columnIndex2 = 5
            End If
            If IRYUSAPORO = 0 Then
                Naiyo(3, 2) = "(分)"
                Naiyo(3, 3) = "R(mm)"
                Naiyo(3, 4) = "Ri(mm/hr)"

                Naiyo(3, 5) = "Qo(m3/s)"
                _columnIndex2 = 5
            Else
                Naiyo(3, 2) = "(分)"
                Naiyo(3, 3) = "R(mm)"
                Naiyo(3, 4) = ""

                Naiyo(3, 5) = "Qo(m3/s)"
                _columnIndex2 = 5
            End If
        Else
            If IRYUSAPORO = 0 Then
                Naiyo(2, 1) = "No"

                Naiyo(2, 2) = "実績日時"
                Naiyo(2, 3) = "時　刻"
                Naiyo(2, 4) = "雨　量"
                Naiyo(2, 5) = "降雨強度"

                Naiyo(2, 6) = "流 出 量"
                _columnIndex2 = 6

            Else
                Naiyo(2, 1) = "No"

                Naiyo(2, 2) = "実績日時"
                Naiyo(2, 3) = "時　刻"
                Naiyo(2, 4) = "雨　量"
                Naiyo(2, 5) = "{ }の計"

                Naiyo(2, 6) = "流 出 量"
                _columnIndex2 = 6
            End If
            If IRYUSAPORO = 0 Then
                Naiyo(3, 3) = "(分)"
                Naiyo(3, 4) = "R(mm)"
                Naiyo(3, 5) = "Ri(mm/hr)"


                Naiyo(3, 6) = "Qo(m3/s)"
                _columnIndex2 = 6

            Else
                Naiyo(3, 3) = "(分)"
                Naiyo(3, 4) = "R(mm)"
                Naiyo(3, 5) = ""

                Naiyo(3, 6) = "Qo(m3/s)"
                _columnIndex2 = 6

            End If
        End If
        '////////////////////////////////////////////////////////////////////////////////////////
    End Sub
    ''' <summary>
    ''' Writes headings for a table of date and rainfall only.
    ''' </summary>
    Public Sub WriteShortHeaderLabels()
        'No欄が１桁の項目名
        '１項目印字
        Naiyo(2, 1) = "No"

        Naiyo(2, 2) = "実績日時"
        Naiyo(2, 3) = "雨　量"

        Naiyo(3, 3) = "R(mm)"

    End Sub
    ''' <summary>
    ''' Writes the formula headings as stacked fractions across rows 2 to 4, with units in row 5.
    ''' Case 0 shows outflow Q = f·In·A / 360, case 1 shows rainfall R = In·Δt/60 in mm, and case 2
    ''' writes nothing.
    ''' </summary>
    Public Sub WriteFormulaLabels()
        Select Case IRYUSAPORO
            Case 0
                Naiyo(2, 1) = "     "
                Naiyo(2, 2) = "        "
                Naiyo(2, 3) = "      a     "
                Naiyo(2, 4) = "          "
                Naiyo(2, 5) = "           "
                Naiyo(2, 6) = "   1        "
                Naiyo(3, 1) = "n"
                Naiyo(3, 2) = "t=n･Δt"
                Naiyo(3, 3) = "r=        "
                Naiyo(3, 4) = "n･r"
                Naiyo(3, 5) = "In=n･rn"
                Naiyo(3, 6) = "Q=     f･In･A "
                ' IkkSikiCount picks which denominator is shown under "a" in the intensity
                ' formula.
                Select Case IkkSikiCount
                    Case 0
                        Naiyo(4, 3) = "   t**n/m+b"
                    Case 1
                        Naiyo(4, 3) = "    (t+b)**n/m"
                    Case 2
                        Naiyo(4, 3) = "    (√t+b)**n/m"
                End Select
                Naiyo(4, 5) = "-(n-1)･rn-1"
                Naiyo(4, 6) = "360    "
                ' The time unit label is taken from the current item's TimeTableNames entry.
                Naiyo(5, 2) = "(" & TimeTableNames(CurrentRow, ColumnIndex2) & ")"
                Naiyo(5, 3) = "(mm/hr)"
                Naiyo(5, 5) = "(mm/hr)"
                Naiyo(5, 6) = "(m3/s)"
            Case 1
                Naiyo(2, 1) = "     "
                Naiyo(2, 2) = "        "
                Naiyo(2, 3) = "      a     "
                Naiyo(2, 4) = "          "
                Naiyo(2, 5) = "           "
                Naiyo(2, 6) = "            "
                Naiyo(3, 1) = "n"
                Naiyo(3, 2) = "t=n･Δt"
                Naiyo(3, 3) = "r=        "
                Naiyo(3, 4) = "n･r"
                Naiyo(3, 5) = "In=n･rn"
                Naiyo(3, 6) = "R=In･(Δt/60)"
                Select Case IkkSikiCount
                    Case 0
                        Naiyo(4, 3) = "   t**n/m+b"
                    Case 1
                        Naiyo(4, 3) = "    (t+b)**n/m"
                    Case 2
                        Naiyo(4, 3) = "    (√t+b)**n/m"
                End Select
                Naiyo(4, 5) = "-(n-1)･rn-1"
                Naiyo(5, 2) = "(" & TimeTableNames(CurrentRow, ColumnIndex2) & ")"
                Naiyo(5, 3) = "(mm/hr)"
                Naiyo(5, 5) = "(mm/hr)"
                Naiyo(5, 6) = "(mm)"
            Case 2

        End Select
    End Sub
    ''' <summary>
    ''' Prints the titles, then the table of level against discharge and storage for case ICT,
    ''' thinned by CaseIndex and split into blocks the same way as the runoff table.
    ''' </summary>
    Public Sub PrintWaterLevelTable(ByVal Pict As PictureBox)
        '
        Dim ISUU As Integer      '記号の数
        Dim isu As Integer
        Dim beku As Integer '横移動二項目Ｎｏ
        Dim xOffset As Integer

        If CurrentRow = MIKEDAN Or III5 = 1 Then '（3段モデルでの、3段目）
            ICHC8 = 5
        End If

        '
        CurrentValue = 0#  'タイトル数
        '
        ttl = format2(IPG, "0") + ". 水位・放流量・貯留量(計算水位ピッチ=" & format2(QuarterPitch(CurrentRow, ColumnIndex2), "0.00") + "m)"
        ' Both case numbers are appended unless IORIF is 1, or ICASEA1 is 2 and ICT equals the
        ' item's PatternFactor.
        If IORIF(CurrentRow, ColumnIndex2) <> 1 And (ICASEA1 <> 2 Or ICT <> PatternFactor(CurrentRow, ColumnIndex2)) Then '同定時と上から流入時でない
            ttl = ttl & "--- Case No." & format2(ICT, "0") & " / Case No." & format2(IORIF(CurrentRow, ColumnIndex2), "0")
        End If
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        If MIKEDAN > 1 Then '３段モデル時も表示
            'ユーザ指定名に変更
            CurrentValue = CurrentValue + 1
            ' With more than one level, a second title line gives the level number, the item's
            ' label and its name.
            ttl = Space(3) + Format(CStr(CurrentRow), "#0") + "段目" + BANGOS(ColumnIndex2) + "(" + HydroMinMatrix(CurrentRow, ColumnIndex2) + ")"
            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        '初期設定
        PRZERO() ' ＩＨＡＫＥＩ＝４、５のためのクリヤー
        '
        _pageRow = 0            'ロジック改変（全貯水池流出流量表で次の頁に改ページしない場合があった）
        ' A value of -1 marks that no block has been measured yet. Later it holds the tallest
        ' header-plus-data height among the blocks on the sheet.
        ParameterSetCount = -1
        IyokoS = 1        '複数頁打出し法（１=複数頁打出し無し、２=２頁、・・・・・）
        IPTR = 0
        '
        Call FillDischargeTable(isu, beku, ISUU) ' 見出印字
        Dim IDVMY() As Integer
        If IPICHMA = 2 Then '5cm間隔に印字
            Dim itmp As Single = QuarterPitch(CurrentRow, ColumnIndex2)
            ' The step is chosen so that step times pitch is 0.1 m; for example, 0.02 m × 5 = 0.1
            ' m. A pitch matching none of these leaves CaseIndex at its previous value.
            Select Case itmp
                Case 0.01!
                    CaseIndex = 10
                Case 0.02!
                    CaseIndex = 5
                Case 0.05!
                    CaseIndex = 2
                Case 0.1!
                    CaseIndex = 1
            End Select
        Else
            CaseIndex = 1
        End If
        ' Room for HqCsuTable \ CaseIndex + 1 stepped rows plus one appended row. With 23 rows and
        ' CaseIndex 5 the rows are 1, 6, 11, 16, 21, then 23 is appended because 22 is not a
        ' multiple of 5.
        ReDim IDVMY((HqCsuTable(CurrentRow, ColumnIndex2) \ CaseIndex + 1) + 1)
        IndexFour = 0
        ' IDVMY collects the computed rows to print; index 0 is never used.
        For RowIndex = 1 To HqCsuTable(CurrentRow, ColumnIndex2) Step CaseIndex
            IndexFour = IndexFour + 1
            IDVMY(IndexFour) = RowIndex
        Next RowIndex
        ' The top level is appended whenever the step does not land on it, so the highest computed
        ' level is always printed. For example, with 21 rows and step 5, row 21 is already
        ' included, since 1 + 20 = 21.
        If ((HqCsuTable(CurrentRow, ColumnIndex2) - 1) \ CaseIndex) * CaseIndex <> HqCsuTable(CurrentRow, ColumnIndex2) - 1 Then 'ピッチが大きい時にエラーでる
            IndexFour = IndexFour + 1
            IDVMY(IndexFour) = HqCsuTable(CurrentRow, ColumnIndex2)
        End If
        ' The font size shrinks as the number of outlets IORSU grows, because each outlet adds
        ' columns. Values outside the listed cases leave Mojisize unchanged.
        If IyoshiTY = 1 Then  '流量表が「Ｑ=」のとき（水位・放流量・貯留量表を一覧形式にする）
            Select Case IORSU(CurrentRow, ColumnIndex2)
                Case 0, 1, 2, 3
                    Mojisize = 3.8
                Case 4, 5, 6
                    Mojisize = 3
                Case 7, 8, 9, 10
                    Mojisize = 2.3
                Case Else
            End Select
        Else
            Select Case IORSU(CurrentRow, ColumnIndex2)
                Case 9, 10
                    Mojisize = 3
                Case Else
                    Mojisize = 3.8
            End Select
        End If
        ' When rows were thinned, a note gives the full computed range and pitch, with blank lines
        ' before and after it.
        If ((HqCsuTable(CurrentRow, ColumnIndex2) - 1) \ CaseIndex) * CaseIndex <> HqCsuTable(CurrentRow, ColumnIndex2) - 1 Then
            CurrentValue = CurrentValue + 1
            PrintWrappedTitle(Space(3) & "実際の計算は、" & format2(PmhValues(ICT, 1), "###0.000") & "m～" & format2(PmhValues(ICT, HqCsuTable(CurrentRow, ColumnIndex2)), "###0.000") & "m" & _
       "までを" & format2(QuarterPitch(CurrentRow, ColumnIndex2), "0.00") + "mピッチごとに計算した放流量・貯留量を使用した。", 3)
            CurrentValue = CurrentValue + 1
        End If
        ' Saves the title line count so a later block on this sheet can be placed below the same
        ' titles.
        Dim III1 As Integer = CurrentValue
        For RowIndex = 1 To IndexFour
            IPTR = IPTR + 1
            Naiyo(1 + IPTR + 3, 1) = format2(PmhValues(ICT, IDVMY(RowIndex)), "###0.000")

            _columnIndex = 1 + 0
            ' Each row holds the level, then IORSU + 2 discharge columns, each followed by a
            ' bracketed second value when IFUGISHI is nonzero, then storage. For example, IORSU 2
            ' with IFUGISHI set fills columns 2 to 9 and puts storage in column 10.
            For ColumnIndex = 1 To IORSU(CurrentRow, ColumnIndex2) + 2
                _columnIndex = _columnIndex + 1
                Naiyo(1 + IPTR + 3, _columnIndex) = format2(HqValues(ICT, 1, ColumnIndex, IDVMY(RowIndex)), SEIDOS)
                If IFUGISHI <> 0 Then
                    _columnIndex = _columnIndex + 1
                    Naiyo(1 + IPTR + 3, _columnIndex) = "(" + format2(HqValues(ICT, 2, ColumnIndex, IDVMY(RowIndex)), SEIDOS) + ")"
                End If
            Next
            _columnIndex = _columnIndex + 1
            Naiyo(1 + IPTR + 3, _columnIndex) = format2(PvsValues(ICT, IDVMY(RowIndex)), "#,###,##0.00")

            '
            If RowIndex >= IndexFour Or (IPTR + CurrentValue + 6) >= Igyosu Then
                ' The break reserves 6 lines instead of the runoff table's 4.
                _pageRow = _pageRow + 1
                If _pageRow = 2 Then
                    ' The gap between blocks here is 10 units rather than 5, so fewer blocks fit
                    ' across the sheet.
                    IyokoS = Int(Iinelong / (Xfx2 - Xfx1 + 10.0!) + 0.1)
                    If IyokoS = 0 Then IyokoS = 1
                End If
                Itate = 2
                TATEP(1) = 3
                TATEP(2) = IPTR
                If _pageRow > IyokoS Then
                    _pageRow = 1
                    Call PRPAGE(1)
                    Call PrintNewPage()
                    CurrentValue = 0#  'タイトル数
                    ParameterSetCount = 0
                End If
                xOffset = 6 + (_pageRow - 1) * (Xfx2 - Xfx1 + 10.0!)

                ' Keeps the greatest block height among the blocks drawn on this sheet.
                If ParameterSetCount < TATEP(1) + TATEP(2) Then ParameterSetCount = TATEP(1) + TATEP(2)
                ' The block that fills the last position on the sheet is drawn with the title
                ' count restored to III1.
                If _pageRow > 1 And _pageRow Mod IyokoS = 0 Then
                    CurrentValue = III1
                End If
                DrawTable(PageX1 + xOffset, 0, 0, Mojisize, 0, 0, False, Nothing)
                ' After that block, if rows remain, the title count and the height are cleared for
                ' the next sheet.
                If RowIndex < IndexFour And _pageRow > 1 And _pageRow Mod IyokoS = 0 Then
                    CurrentValue = 0#  'タイトル数
                    ParameterSetCount = 0
                End If
                IPTR = 0
                '
                PRZERO() ' ＩＨＡＫＥＩ＝４、５のためのクリヤー
                '
                Call FillDischargeTable(isu, beku, ISUU)         ' 見出印字
            End If
        Next

        ' Same closing rule as the runoff table, except that it matches ILASTP = 5.
        If ICT = IORDMY And CurrentRow = IDCNTM And ColumnIndex2 = IMCNTM And ILASTP = 5 Then
            Call PRPAGE(1)
        Else
            Call PRPAGE(1)
            Call PrintNewPage()
        End If
        '
        Exit Sub
    End Sub

End Module
End Namespace
