Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' Returns minutes from Dates/Times to DateEnds/JHME for the current cell, subtracting field by
    ''' field: minutes, then hours, then days, with a borrow carried up at each step.
    ''' </summary>
    Function GetElapsedMinutes() As Single
        ' These are fixed month lengths with February always 28. The day count below takes the
        ' start month's length from the calendar for the start year instead.
        IMON(1) = 31
        IMON(2) = 28
        IMON(3) = 31
        IMON(4) = 30
        IMON(5) = 31
        IMON(6) = 30
        IMON(7) = 31
        IMON(8) = 31
        IMON(9) = 30
        IMON(10) = 31
        IMON(11) = 30
        IMON(12) = 31

        Dim GTIME As Single
        Dim IYS, IYE, IMS, IMER, IDS, IDE, IHS, IHE, IMIN, IMINE As Integer
        Dim ISHIMOM1 As Integer 'ISHIMOM1,ISHIMOM2時間の繰り下がりフラグ
        Dim ISHIMOM2 As Integer
        ISHIMOM1 = 0
        ISHIMOM2 = 0
        ' Fields are cut out by fixed character positions: year 1–4, month 6–7 and day 9–10 of the
        ' date, and hour 1–2 and minute 4–5 of the time. Each substring is converted implicitly to
        ' Integer, so a differently laid out string yields wrong numbers or fails to convert.
        IYS = Mid(Dates(CurrentRow, ColumnIndex2), 1, 4)
        IYE = Mid(DateEnds(CurrentRow, ColumnIndex2), 1, 4)
        IMS = Mid(Dates(CurrentRow, ColumnIndex2), 6, 2)
        IMER = Mid(DateEnds(CurrentRow, ColumnIndex2), 6, 2)
        IDS = Mid(Dates(CurrentRow, ColumnIndex2), 9, 2)
        IDE = Mid(DateEnds(CurrentRow, ColumnIndex2), 9, 2)
        IHS = Mid(Times(CurrentRow, ColumnIndex2), 1, 2)
        IHE = Mid(JHME(CurrentRow, ColumnIndex2), 1, 2)
        IMIN = Mid(Times(CurrentRow, ColumnIndex2), 4, 2)
        IMINE = Mid(JHME(CurrentRow, ColumnIndex2), 4, 2)

        ' Minute borrow example: 10:45 to 11:15 gives 15-45 = -30, so ISHIMOM1 = 1 and the minutes
        ' become 30. The hours are then 11-1-10 = 0, for 30 minutes in total.
        Dim MINNO As Integer = IMINE - IMIN
        If MINNO < 0 Then
            ISHIMOM1 = 1            '00分で30分->30分で30分
            MINNO = MINNO + 60      'と繰り下がり計算をする
        End If

        ' The minute borrow is taken from the end hour here, and a negative result borrows one day
        ' through ISHIMOM2.
        Dim JIKANNO As Integer = IHE - ISHIMOM1 - IHS
        If JIKANNO < 0 Then
            ISHIMOM2 = 1            '00時間で30時間->30時間で30時間
            JIKANNO = JIKANNO + 24      'と繰り下がり計算をする
        End If
        Dim HIKAZU As Integer
        ' Same month example: 05/10 22:00 to 05/11 01:00 gives minutes 0, hours 1-22 = -21, which
        ' becomes 3 with a borrow, and days 11-1-10 = 0, for 180 minutes. The year is not compared
        ' here, so only the month numbers decide this branch.
        If IMS = IMER Then
            HIKAZU = IDE - ISHIMOM2 - IDS
        Else
            ' When the months differ, the end date is taken to fall in the month right after the
            ' start, so only the start month's length in the start year is added. Example: 03/31 23:50 to
            ' 04/01 00:10 gives minutes 20 with a borrow, hours 0-1-23 = -24 → 0 with a borrow,
            ' days 31-31+1-1 = 0, total 20.
            HIKAZU = Date.DaysInMonth(IYS, IMS) - IDS + IDE - ISHIMOM2
        End If

        ' Days, hours and minutes are combined in integer arithmetic and returned as Single.
        GTIME = HIKAZU * 24 * 60 + JIKANNO * 60 + MINNO
        Return GTIME
    End Function

    ''' <summary>
    ''' Same computation as GetElapsedMinutes, but it reads CalcDates/CalcDateEnds and
    ''' CalcTimes/CalcTimeEnds. The same position layout, borrow rules and month-change rule apply.
    ''' </summary>
    Function GetElapsedMinutesKsn() As Single
        IMON(1) = 31
        IMON(2) = 28
        IMON(3) = 31
        IMON(4) = 30
        IMON(5) = 31
        IMON(6) = 30
        IMON(7) = 31
        IMON(8) = 31
        IMON(9) = 30
        IMON(10) = 31
        IMON(11) = 30
        IMON(12) = 31

        Dim GTIME As Single
        Dim IYS, IYE, IMS, IMER, IDS, IDE, IHS, IHE, IMIN, IMINE As Integer
        Dim ISHIMOM1 As Integer 'ISHIMOM1,ISHIMOM2時間の繰り下がりフラグ
        Dim ISHIMOM2 As Integer
        ISHIMOM1 = 0
        ISHIMOM2 = 0
        IYS = Mid(CalcDates(CurrentRow, ColumnIndex2), 1, 4)
        IYE = Mid(CalcDateEnds(CurrentRow, ColumnIndex2), 1, 4)
        IMS = Mid(CalcDates(CurrentRow, ColumnIndex2), 6, 2)
        IMER = Mid(CalcDateEnds(CurrentRow, ColumnIndex2), 6, 2)
        IDS = Mid(CalcDates(CurrentRow, ColumnIndex2), 9, 2)
        IDE = Mid(CalcDateEnds(CurrentRow, ColumnIndex2), 9, 2)
        IHS = Mid(CalcTimes(CurrentRow, ColumnIndex2), 1, 2)
        IHE = Mid(CalcTimeEnds(CurrentRow, ColumnIndex2), 1, 2)
        IMIN = Mid(CalcTimes(CurrentRow, ColumnIndex2), 4, 2)
        IMINE = Mid(CalcTimeEnds(CurrentRow, ColumnIndex2), 4, 2)

        Dim MINNO As Integer = IMINE - IMIN
        If MINNO < 0 Then
            ISHIMOM1 = 1            '00分で30分->30分で30分
            MINNO = MINNO + 60      'と繰り下がり計算をする
        End If

        Dim JIKANNO As Integer = IHE - ISHIMOM1 - IHS
        If JIKANNO < 0 Then
            ISHIMOM2 = 1            '00時間で30時間->30時間で30時間
            JIKANNO = JIKANNO + 24      'と繰り下がり計算をする
        End If
        Dim HIKAZU As Integer
        If IMS = IMER Then
            HIKAZU = IDE - ISHIMOM2 - IDS
        Else
            ' As above, a month change adds only the start month's length from Date.DaysInMonth
            ' for the start year.
            HIKAZU = Date.DaysInMonth(IYS, IMS) - IDS + IDE - ISHIMOM2
        End If

        GTIME = HIKAZU * 24 * 60 + JIKANNO * 60 + MINNO
        Return GTIME
    End Function
    ''' <summary>
    ''' Prints the flow-formula section: an open-channel formula and a pressure formula, then a C1
    ''' table and/or a fixed C1 line, depending on the coefficient codes found among the orifices of
    ''' the current cell.
    ''' </summary>
    Sub MIEKENRYURYO(ByVal PictM As Control)
        'ｊ)専用のru.toQ関数を設置
        Ikosu = 15   '必要行数

        ' Ikosu is the number of lines to reserve. If they do not fit below Igyosu, a new page
        ' starts and CurrentValue is set to -1 so the next increment gives the first line.
        If CurrentValue + Ikosu > Igyosu Then
            Call PRPAGE(1)
            Call PrintNewPage()
            CurrentValue = -1
        End If
        CurrentValue = CurrentValue + 1
        ttl = Space(8) & "（流量公式と係数）三重県宅地等開発事業に関する技術マニュアル準拠"
        Call PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 1
        ttl = Space(12) & "○ 放流口が開水路状態(HL≦H≦HL+DL)のとき"
        Call PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 1
        _formulaLabel = Space(15) & "Q = 0.6･"
        _valueLabel = "g"
        _formulaTail = ""
        ' RutoQ draws the formula text with _valueLabel passed as its own argument. The rest of
        ' the formula is then printed separately at XXX1 on the same line.
        Call RutoQ(PictM, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4, 1)
        ttl = "･BL(H-HL)**1.5"
        Call PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0.0, 4, 0)

        ' The page check is repeated before the pressure-state block with a smaller reservation.
        Ikosu = 11   '必要行数
        If CurrentValue + Ikosu > Igyosu Then
            Call PRPAGE(1)
            Call PrintNewPage()
            CurrentValue = -1
        End If

        CurrentValue = CurrentValue + 1
        ttl = Space(12) & "○ 放流口が圧力水状態(HL+DL＜H)のとき"
        Call PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 1
        _formulaLabel = Space(15) & "Q = C1･BL･DL･"
        _valueLabel = "2g(H-HL-0.5･DL)"
        _formulaTail = ""
        Call RutoQ(PictM, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4, 1)

        Dim I As Integer
        Dim IOR As Integer
        Dim MieCNT As Integer   'IORIF=1の時
        Dim MiecCNT As Integer   '放流工の形状c
        MieCNT = 0
        MiecCNT = 0
        ' Counts coefficient codes over every stage 1..IORIF and every orifice 1..IORSU. A KEIC1D
        ' of 9 asks for the C1 table and 9.9 asks for the fixed-value line. ColumnIndex is a
        ' shared variable used as the loop counter here, so its value is changed when the loop
        ' ends.
        For IOR = 1 To IORIF(CurrentRow, ColumnIndex2)
            For ColumnIndex = 1 To IORSU(CurrentRow, ColumnIndex2)
                If KEIC1D(CurrentRow, ColumnIndex2, ColumnIndex, IOR) = 9 Then MieCNT = MieCNT + 1
                If KEIC1D(CurrentRow, ColumnIndex2, ColumnIndex, IOR) = 9.9 Then MiecCNT = MiecCNT + 1
            Next ColumnIndex
        Next
        ' The table is printed once however many orifices use code 9.
        If MieCNT > 0 Then
            Ikosu = 11   '必要行数
            If CurrentValue + Ikosu > Igyosu Then
                Call PRPAGE(1)
                Call PrintNewPage()
                CurrentValue = -1
            End If
            CurrentValue = CurrentValue + 1
            ttl = Space(17) & "C1は下記による(X=hi/a=(H-HL)/DL)"
            Call PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

            Call PRZERO()

            Mojisize = 4
            ' Naiyo(row, column) holds the table: row 2 carries the headings. Columns 1–2 list the
            ' ranges up to X＜4.5 and columns 3–4 continue from X＜5.0 to X≧8.0. The right half has
            ' one range fewer, so row 9 is blank there. Example: X = 3.2 falls in X＜3.5, giving C1
            ' = 0.71 + 0.04×0.2 = 0.718.
            Naiyo(2, 1) = " 条 件 "
            Naiyo(2, 2) = Space(9) & "C1の値" & Space(9)
            Naiyo(2, 3) = " 条 件 "
            Naiyo(2, 4) = Space(9) & "C1の値" & Space(9)
            Naiyo(3, 1) = "X＜1.4"
            Naiyo(3, 2) = "C1=0.60               "
            Naiyo(4, 1) = "X＜1.5"
            Naiyo(4, 2) = "C1=0.60+0.10×(X-1.4) "
            Naiyo(5, 1) = "X＜2.0"
            Naiyo(5, 2) = "C1=0.61+0.08×(X-1.5) "
            Naiyo(6, 1) = "X＜2.5"
            Naiyo(6, 2) = "C1=0.65+0.06×(X-2.0) "
            Naiyo(7, 1) = "X＜3.0"
            Naiyo(7, 2) = "C1=0.68+0.06×(X-2.5) "
            Naiyo(8, 1) = "X＜3.5"
            Naiyo(8, 2) = "C1=0.71+0.04×(X-3.0) "
            Naiyo(9, 1) = "X＜4.5"
            Naiyo(9, 2) = "C1=0.73+0.02×(X-3.5) "
            Naiyo(3, 3) = "X＜5.0"
            Naiyo(3, 4) = "C1=0.75+0.04×(X-4.5) "
            Naiyo(4, 3) = "X＜6.0"
            Naiyo(4, 4) = "C1=0.77+0.01×(X-5.0) "
            Naiyo(5, 3) = "X＜6.5"
            Naiyo(5, 4) = "C1=0.78+0.02×(X-6.0) "
            Naiyo(6, 3) = "X＜7.5"
            Naiyo(6, 4) = "C1=0.79+0.006×(X-6.5)"
            Naiyo(7, 3) = "X＜8.0"
            Naiyo(7, 4) = "C1=0.796+0.008×(X-7.5)"
            Naiyo(8, 3) = "X≧8.0"
            Naiyo(8, 4) = "C1=0.8                "
            Naiyo(9, 3) = ""
            Naiyo(9, 4) = ""
            ' Itate and TATEP(1..8) are set before DrawTable. The table's eight lines are then
            ' added to CurrentValue by hand, because DrawTable is called with vertical position 0
            ' and does not move the counter here.
            Itate = 8 '罫線を引く印刷行数を代入
            For I = 1 To 8    '罫線を引く項目数分ＴATEP(I)='1'をセット
                TATEP(I) = 1
            Next
            Call DrawTable(PageX1 + 32, 0, 0, 4, 0, 0, False, Nothing)
            CurrentValue = CurrentValue + 8
        End If
        ' This line can print together with the table when both codes are present.
        If MiecCNT > 0 Then
            CurrentValue = CurrentValue + 1
            ttl = Space(18) & "C1= 0.85固定(ベルマウス付)"
            Call PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If

        MIEXFLG = 0
    End Sub

    ''' <summary>
    ''' Pads NAIYOD equally on both sides so its LenMbcs width reaches about LenMbcs(SEIDOSS) + 2.
    ''' No return type is declared, so the result is an Object holding the string. Example: widths
    ''' 10 and 4 give a gap of 6 and Int(3 + 0.5001) = 3 spaces each side, which is exactly 10. A
    ''' gap of 5 also gives 3 each side, one over. When NAIYOD is already at least as wide, it is
    ''' returned unpadded.
    ''' </summary>
    Public Function NaiyoSpacer(ByVal NAIYOD As String, ByVal SEIDOSS As String)

        Dim NHBA As Integer
        Dim NHBASEI As Integer
        Dim NHBAD As Integer
        Dim NHBAS As Integer

        NHBAS = LenMbcs(SEIDOSS) + 2
        NHBAD = LenMbcs(NAIYOD)

        If NHBAS > NHBAD Then
            NHBA = NHBAS - NHBAD
            NHBASEI = Int(NHBA / 2 + 0.5001)
        Else
            NHBASEI = 0
        End If
        NaiyoSpacer = Space(NHBASEI) & NAIYOD & Space(NHBASEI)

    End Function

    ''' <summary>
    ''' Prints a facility header. ICTDD 1 reads the inflow-tank arrays (the …MASU ones) and ICTDD 2
    ''' reads the pond arrays. The label is printed on its own line, then one descriptor per
    ''' facility is appended to ttl. For any other ICTDD, ISETSU stays 0, no facilities are listed
    ''' and BestYearText keeps its previous value.
    ''' </summary>
    Sub SISETSUHED(ByVal PictM As System.Windows.Forms.Control, ByVal ICTDD As Integer)   '施設ヘッダー印刷
        Dim SSETSU As String
        Dim ISNO As Integer
        Dim ISETSU As Integer
        Dim KeModo As Integer
        Dim LBD As Single

        Dim ENORD As Single
        Dim DLD As Single
        Dim KUGEKID As Single

        Select Case ICTDD
            Case 1
                BestYearText = "流入槽"
                ISETSU = IORSUMASU(CurrentRow, ColumnIndex2, 1)
            Case 2
                BestYearText = "調節池"
                ISETSU = IORSU(CurrentRow, ColumnIndex2)
        End Select

        CurrentValue = CurrentValue + 1
        ttl = Space(2) & BestYearText
        Call PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        ttl = ""
        ' Each descriptor depends on the facility code KeModo. Codes 0 and 1 print the ﾛ marker
        ' with LBD*DLD, and code 0 also adds KUGEKID in parentheses. Code 2 prints the o marker
        ' with one size. Codes 3–6 and 9–13 print only a fixed label. Other codes add nothing.
        ' After each append, TTLD_SISETSUHED may wrap the line.
        For ISNO = 1 To ISETSU
            Select Case ICTDD
                Case 1
                    KeModo = IORDMNMASU(CurrentRow, ColumnIndex2, ISNO, 1)
                    LBD = LBMASU(CurrentRow, ColumnIndex2, ISNO, ICT)
                    ENORD = ENMASU(CurrentRow, ColumnIndex2, ISNO, ICT)
                    DLD = DLMASU(CurrentRow, ColumnIndex2, ISNO, ICT)
                    KUGEKID = KUGEKIMASU(CurrentRow, ColumnIndex2, ISNO, ICT)
                Case 2
                    KeModo = IORDMN(CurrentRow, ColumnIndex2, ISNO, ICT)
                    LBD = LimitBound(CurrentRow, ColumnIndex2, ISNO, ICT)
                    ENORD = EN(CurrentRow, ColumnIndex2, ISNO, ICT)
                    DLD = DepthLevel(CurrentRow, ColumnIndex2, ISNO, ICT)
                    KUGEKID = Impact(CurrentRow, ColumnIndex2, ISNO, ICT)
            End Select
            Select Case KeModo
                Case 0

                    SSETSU = format2(ISNO, "(#0)") & "ﾛ" & format2(LBD, "0.000") & "*" & format2(DLD, "0.000") & format2(KUGEKID, "(0.000)  ")
                    FileNameKey = SSETSU
                    ttl = ttl & SSETSU
                    Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する
                Case 1
                    SSETSU = format2(ISNO, "(#0)") & "ﾛ" & format2(LBD, "0.000") & "*" & format2(DLD, "0.000  ")
                    FileNameKey = SSETSU
                    ttl = ttl & SSETSU
                    Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する

                Case 2
                    ' IENORIFIS = 1 makes the o entry show ENORD instead of LBD. The same switch
                    ' is used for the HHWL entry below.
                    If IENORIFIS = 1 Then
                        SSETSU = format2(ISNO, "(#0)") & "o" & format2(ENORD, "0.000") & Space(8)
                    Else
                        SSETSU = format2(ISNO, "(#0)") & "o" & format2(LBD, "0.000") & Space(8)
                    End If
                    FileNameKey = SSETSU
                    ttl = ttl & SSETSU
                    Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する

                Case 3
                    SSETSU = format2(ISNO, "(#0)") & "浸透" & Space(10)
                    FileNameKey = SSETSU
                    ttl = ttl & SSETSU
                    Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する

                Case 4
                    SSETSU = format2(ISNO, "(#0)") & "ﾎﾟﾝﾌﾟ" & Space(9)
                    FileNameKey = SSETSU
                    ttl = ttl & SSETSU
                    Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する

                Case 5
                    SSETSU = format2(ISNO, "(#0)") & "ﾄﾚﾝﾁ " & Space(9)
                    FileNameKey = SSETSU
                    ttl = ttl & SSETSU
                    Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する

                Case 6
                    SSETSU = format2(ISNO, "(#0)") & "池底" & Space(10)
                    FileNameKey = SSETSU
                    ttl = ttl & SSETSU
                    Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する

                Case 9
                    SSETSU = format2(ISNO, "(#0)") & "浸透池" & Space(9)
                    FileNameKey = SSETSU
                    ttl = ttl & SSETSU
                    Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する

                Case 10
                    SSETSU = format2(ISNO, "(#0)") & "円筒ます" & Space(9)
                    FileNameKey = SSETSU
                    ttl = ttl & SSETSU
                    Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する

                Case 11
                    SSETSU = format2(ISNO, "(#0)") & "矩形ます" & Space(9)
                    FileNameKey = SSETSU
                    ttl = ttl & SSETSU
                    Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する

                Case 12
                    SSETSU = format2(ISNO, "(#0)") & "大型浸透" & Space(9)
                    FileNameKey = SSETSU
                    ttl = ttl & SSETSU
                    Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する

                Case 13

                    SSETSU = format2(ISNO, "(#0)") & "越流堰" & Space(9)
                    FileNameKey = SSETSU
                    ttl = ttl & SSETSU
                    Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する

            End Select
        Next ISNO

        '調節池越流堰のHHWLの制限出力
        Select Case ICTDD
            Case 1
                ' The entry at index ISETSU + 1, one past the last facility, is read as a trailing
                ' item.
                KeModo = IORDMNMASU(CurrentRow, ColumnIndex2, ISETSU + 1, ICT)
                LBD = LBMASU(CurrentRow, ColumnIndex2, ISETSU + 1, ICT)
                ENORD = ENMASU(CurrentRow, ColumnIndex2, ISETSU + 1, ICT)
                DLD = DLMASU(CurrentRow, ColumnIndex2, ISETSU + 1, ICT)
                KUGEKID = KUGEKIMASU(CurrentRow, ColumnIndex2, ISETSU + 1, ICT)
            Case 2
                KeModo = IORDMN(CurrentRow, ColumnIndex2, ISETSU + 1, ICT)
                LBD = LimitBound(CurrentRow, ColumnIndex2, ISETSU + 1, ICT)
                ENORD = EN(CurrentRow, ColumnIndex2, ISETSU + 1, ICT)
                DLD = DepthLevel(CurrentRow, ColumnIndex2, ISETSU + 1, ICT)
                KUGEKID = Impact(CurrentRow, ColumnIndex2, ISETSU + 1, ICT)
        End Select
        ' The trailing item is printed only for codes 1, 8, 2 and 7. Codes 1 and 8 share the
        ' (HHWL)ﾛ width*height form, code 2 uses the (HHWL)o form, and code 7 prints LBD followed
        ' by "1:" and KUGEKID.
        Select Case KeModo
            Case 1, 8
                SSETSU = "  (HHWL)ﾛ" & format2(LBD, "##0.000") & "*" & format2(DLD, "0.000")
                FileNameKey = SSETSU
                ttl = ttl & SSETSU
                Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する
            Case 2
                If IENORIFIS = 1 Then
                    SSETSU = "  (HHWL)o" & format2(ENORD, "##0.000")
                Else
                    SSETSU = "  (HHWL)o" & format2(LBD, "##0.000")
                End If
                FileNameKey = SSETSU
                ttl = ttl & SSETSU
                Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する

            Case 7
                SSETSU = "  v" & format2(LBD, "##0.000 ") & "1:" & format2(KUGEKID, "##0.000 ")
                FileNameKey = SSETSU
                ttl = ttl & SSETSU
                Call TTLD_SISETSUHED()  'ttlが長すぎたらIIIのカウントアップを処理する

        End Select
        ' Prints whatever is left in ttl on the current line, indented by 16. CurrentValue is not
        ' advanced afterwards, so the caller's next increment moves below it.
        Call PrnText(PageX1 + 16, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
    End Sub
    ''' <summary>
    ''' Wraps ttl when its estimated width, LenMbcs(ttl) * 2 / 4 * POINTSET, exceeds Icolumsu - 4.
    ''' It keeps the text before FileNameKey, prints it, moves down one line and restarts ttl with
    ''' FileNameKey. InStr finds the first occurrence, so an identical earlier piece moves the cut
    ''' there. If the new piece alone is too wide, InStr returns 1 and an empty line is printed.
    ''' </summary>
    Sub TTLD_SISETSUHED()
        If LenMbcs(ttl) * 2 / 4 * POINTSET > Icolumsu - 4 Then

            ttl = Mid(ttl, 1, InStr(1, ttl, FileNameKey) - 1)
            Call PrnText(PageX1 + 16, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
            ttl = FileNameKey
        End If
    End Sub

End Module
End Namespace
