' Collects the input for a rainfall-frequency calculation and keeps it in the shared DrainageState
' arrays. The input is a list of durations, and for each duration a table of date strings and
' rainfall amounts. Moving the current cell in DurationGrid sets IJKN, and IJKN chooses which row
' of NENS and URYOS RainfallGrid shows and writes back to. Cell edits, pastes and deletes reach
' the arrays through the paired faKeyPressed/FbKeyPressed accessors, which work on the cell named
' by the FROGET fields; date text is normalised by NMDseiri and written back to the grid.
' Form1_Load must run first because it creates the grid columns and sets defaults; Command21_Click
' checks that the data is complete, runs DrainageState.Ritkeisan and opens the result dialog.
Imports Drainage

Namespace RainStrength
''' <summary>
''' Input screen for annual maximum rainfall. Grid rows are 0-based and the DrainageState arrays
''' 1-based; FAOFFY and FBOFFY convert between them. DurationGrid column 1 mirrors Durations.
''' RainfallGrid columns 1 and 2 mirror NENS and URYOS for the duration in IJKN. Column 0 of both
''' grids is a read-only row number.
''' </summary>
Public Class RitInput
    Inherits Base
    ''' <summary>
    ''' Set by the EditMenu1 handler to the clicked item's index when that index is 1 to 3, and to 0
    ''' otherwise.
    ''' </summary>
    Dim EDMENUNO As Integer
    ''' <summary>
    ''' Date text the current RainfallGrid cell held in NENS when the grid last gained focus;
    ''' NMDseiri borrows its year prefix when only month.day is typed.
    ''' </summary>
    Dim FROPAITEXT As String
    ''' <summary>
    ''' FROGETXT/FROGETYT hold the logical column and row of DurationGrid, and FROGETXL/FROGETYL the
    ''' same for RainfallGrid. The key-pressed accessors read and write the cell these name, so
    ''' every caller sets them before the call.
    ''' </summary>
    Dim FROGETYT As Integer = 0
    Dim FROGETXT As Integer = 0
    Dim FROGETYL As Integer = 0
    Dim FROGETXL As Integer = 0
    ''' <summary>
    ''' Grid row r is array index r + FAOFFY, so with 1, row 0 is Durations(1). A column offset
    ''' of 0 keeps grid and logical columns equal.
    ''' </summary>
    Dim FAOFFY As Integer = 1
    Dim FAOFFX As Integer = 0
    ''' <summary>
    ''' Same mapping for RainfallGrid: grid row r holds NENS(IJKN, r + 1) and URYOS(IJKN, r + 1).
    ''' </summary>
    Dim FBOFFY As Integer = 1
    Dim FBOFFX As Integer = 0
    ''' <summary>
    ''' Last accepted text of Text1 and Text2; fakei and fbnen put it back when a new entry is
    ''' rejected.
    ''' </summary>
    Dim iniuxt As String = ""
    Dim iniuxl As String = ""

    ''' <summary>
    ''' Copies NENS and URYOS for duration IJKN into columns 1 and 2, array index 1 up to the grid's
    ''' row count. The loop counters CaseIndex and IndexFour are shared DrainageState fields, so
    ''' after the call they hold 3 and Rows.Count + 1, and CS holds the last cell text.
    ''' </summary>
    Public Sub ShowRainfall()
        Dim W As Integer, J As Integer
        J = DrainageState.IJKN
        DrainageState.CaseIndex = 1
        Do
            W = RainfallGrid.Rows.Count
            DrainageState.IndexFour = 1
            While DrainageState.IndexFour <= W
                Select Case DrainageState.CaseIndex
                    Case 1
                        ' An empty or Nothing date is shown as an empty cell; rainfall always goes
                        ' through ToString, so 0 is shown as "0".
                        If String.IsNullOrEmpty(DrainageState.NENS(DrainageState.IJKN, DrainageState.IndexFour)) Then
                            DrainageState.CS = ""
                        Else
                            DrainageState.CS = DrainageState.NENS(DrainageState.IJKN, DrainageState.IndexFour).ToString
                        End If
                    Case 2
                        DrainageState.CS = DrainageState.URYOS(DrainageState.IJKN, DrainageState.IndexFour).ToString
                End Select
                ' Array index IndexFour goes to grid row IndexFour - FBOFFY, so NENS(IJKN, 1)
                ' lands in row 0.
                RainfallGrid.Item(DrainageState.CaseIndex, DrainageState.IndexFour - FBOFFY).Value = DrainageState.CS
                DrainageState.IndexFour = DrainageState.IndexFour + 1
            End While
            DrainageState.CaseIndex = DrainageState.CaseIndex + 1
        Loop While DrainageState.CaseIndex <= 2
    End Sub

    ''' <summary>
    ''' Normalises the date text in NENS(IJKN, III1) in place. It returns True for empty or accepted
    ''' text and False after ReportInvalidDate has shown its message. The steps are: upper-case the
    ''' text, remove spaces, drop characters the calendar mode does not allow, then split on dots.
    ''' One dot means month.day with the year taken from FROPAITEXT; two dots mean year.month.day.
    ''' Months must be 1 to 12 and days 1 to 31, and single-digit parts are padded to two digits.
    ''' III1 and IJKN must name the cell before the call.
    ''' </summary>
    Public Function NMDseiri(ByVal ISEINO As Integer) As Boolean
        Dim I As Integer, J As Integer, K As Integer, S As String, T As String
        Dim L4 As String = "", L3 As String, L1 As Long, L1N As Long, L4N As Long
        Dim L1YEAR As String = ""

        S = UCase(DrainageState.NENS(DrainageState.IJKN, DrainageState.III1))
        I = 1
00120:
        ' Removes the first remaining space on each pass, five passes at most; Mid keeps at most
        ' ten characters after the removed space.
        J = InStr(1, S, " ", CompareMethod.Binary)
        If J <= 0 Then GoTo 00150
        If J > 0 Then S = Mid(S, 1, J - 1) & Mid(S, J + 1, 10)
        I = I + 1
        If I <= 5 Then
            GoTo 00120
        Else
        End If
00150:
        ' Joins the _Signature of every JapaneseCalendars entry with "|" into a regular-expression
        ' alternation, which later matches an era symbol.
        Dim noeras As String = ""
        Dim index As Integer = 0

        For Each era In DrainageState.JapaneseCalendars
            If index <> 0 Then noeras &= "|"
            noeras &= era._Signature

            index += 1
        Next

        ' IREKI 1 keeps digits, dots and era symbols; IREKI 2 keeps only digits and dots.
        Select Case DrainageState.IREKI
            Case 1
                I = 1
00160:
                T = Mid(S, I, 1)
                If System.Text.RegularExpressions.Regex.IsMatch(T, "[0-9]|\.|(" & noeras & ")") Then
                Else
                    J = InStr(I, S, T, CompareMethod.Binary)
                    If J > 0 Then S = Mid(S, 1, J - 1) & Mid(S, J + 1, 9)
                End If
                I = I + 1
                If I <= 9 Then
                    GoTo 00160
                Else
                End If
            Case 2
                I = 1
00170:
                ' Same scan for year-number mode, over positions 1 to 10 and allowing digits and
                ' dots only.
                T = Mid(S, I, 1)
                If T = "." Or T = "0" Or T = "1" Or T = "2" Or T = "3" Or T = "4" Or T = "5" Or T = "6" Or T = "7" Or T = "8" Or T = "9" Then
                Else
                    J = InStr(I, S, T, CompareMethod.Binary)
                    If J > 0 Then S = Mid(S, 1, J - 1) & Mid(S, J + 1, 9)
                End If
                I = I + 1
                If I <= 10 Then
                    GoTo 00170
                Else
                End If
        End Select
00220:
        ' J is the first dot and K the second. With no dot, J is 0, the second search starts again
        ' at position 1 and also gives 0.
        J = InStr(1, S, ".", CompareMethod.Binary)
        K = InStr(J + 1, S, ".", CompareMethod.Binary)
        ' Text that is blank after cleaning counts as a valid empty cell and is not written back.
        If String.IsNullOrEmpty(S) Then
            NMDseiri = True
            Exit Function
        ElseIf J = 0 And K = 0 Then
            ReportInvalidDate(ISEINO)
            NMDseiri = False
            Exit Function
        ElseIf J > 0 And K = 0 Then
            L1 = InStr(1, UCase(FROPAITEXT), ".", CompareMethod.Binary)
            If L1 > 0 Then
                L1YEAR = Mid(UCase(FROPAITEXT), 1, CInt(L1 - 1))
            End If
            If FROPAITEXT <> "" And L1 > 0 Then
                T = Mid(S, 1, 1)
                ' In era mode, a one-dot entry that starts with an era symbol is rejected.
                If DrainageState.IREKI = 1 And System.Text.RegularExpressions.Regex.IsMatch(T, "(" & noeras & ")") Then
                    ReportInvalidDate(ISEINO)
                    NMDseiri = False
                    Exit Function
                Else
                End If
                If J > 0 Then
                    L4 = Mid(S, 1, J - 1)
                End If
                L4N = Val(L4.Trim)
                L3 = Mid(S, J + 1, 2)
                L1N = Val(L3.Trim)
                ' The day is the first two characters after the dot. 1 to 9 is padded when written
                ' with one digit, 10 to 31 passes, and anything else, including empty (Val gives
                ' 0), is rejected.
                If L1N >= 1 And L1N <= 9 Then
                    If Len(L3) = 1 Then S = Mid(S, 1, J) & "0" & L3
                ElseIf L1N >= 10 And L1N <= 31 Then
                Else
                    ReportInvalidDate(ISEINO)
                    NMDseiri = False
                    Exit Function
                End If
                ' Re-read because padding may have added a leading zero.
                L3 = Mid(S, J + 1, 2)
                L1N = Val(L3.Trim)

                ' The month is checked as 1 to 12 and padded only when it was written with one
                ' digit.
                Select Case L4N
                    Case 1 To 9
                        If Len(L4) = 1 Then S = "0" & L4 & "." & L3
                    Case 10 To 12
                    Case Else
                        ReportInvalidDate(ISEINO)
                        NMDseiri = False
                        Exit Function
                End Select

                S = L1YEAR & "." & S
            End If
        Else
            If K - J > 0 Then
                L4 = Mid(S, J + 1, K - J - 1)
            End If
            L4N = Val(L4.Trim)
            L3 = Mid(S, K + 1, 2)
            L1N = Val(L3.Trim)
            If L1N >= 1 And L1N <= 9 Then
                ' Padding the day, e.g. "1998.7.5" becomes "1998.7.05".
                If Len(L3) = 1 Then S = Mid(S, 1, K) & "0" & L3
            ElseIf L1N >= 10 And L1N <= 31 Then
            Else
                ReportInvalidDate(ISEINO)
                NMDseiri = False
                Exit Function
            End If
            L3 = Mid(S, K + 1, 2)

            Select Case L4N
                Case 1 To 9
                    ' Padding the month moves the second dot, e.g. "1998.7.05" becomes
                    ' "1998.07.05".
                    If Len(L4) = 1 Then S = Mid(S, 1, J) & "0" & L4 & "." & L3
                Case 10 To 12
                Case Else
                    ReportInvalidDate(ISEINO)
                    NMDseiri = False
                    Exit Function
            End Select
            ' K and the parts are read again from the padded text, so the strings rebuilt below
            ' use two-digit month and day.
            K = InStr(J + 1, S, ".", CompareMethod.Binary)
            If K - J > 0 Then
                L4 = Mid(S, J + 1, K - J - 1)
            End If
            L4N = Val(L4.Trim)
            L3 = Mid(S, K + 1, 2)
            L1N = Val(L3.Trim)
            Select Case DrainageState.IREKI
                Case 1
                    ' Era mode: the first character is the era symbol and the next two are the
                    ' year. Example: "s5.3.1" pads to "s5.03.01", then J = 3 with a year below 10
                    ' gives "s05.03.01". The year must be 1 to 64.
                    T = Mid(S, 1, 1)
                    L1YEAR = Mid(S, 2, 2)
                    L1N = Val(L1YEAR.Trim)
                    If L1N < 10 And J = 3 Then
                        L1YEAR = Mid(S, J - 1, 1)
                        S = Mid(S, 1, 1) & "0" & L1YEAR & "." & L4 & "." & L3
                    End If
                    ' The leading character must match one of the era signatures, otherwise the
                    ' date is rejected.
                    If System.Text.RegularExpressions.Regex.IsMatch(T, "(" & noeras & ")") Then
                        Select Case L1N
                            Case 1 To 9
                            Case 10 To 64
                            Case Else
                                ReportInvalidDate(ISEINO)
                                NMDseiri = False
                                Exit Function
                        End Select
                    Else
                        ReportInvalidDate(ISEINO)
                        NMDseiri = False
                        Exit Function
                    End If
                    If L1N <= 0 Then
                        ReportInvalidDate(ISEINO)
                        NMDseiri = False
                        Exit Function
                    End If
                Case 2
                    ' Year-number mode: the year is everything before the first dot. A two- or
                    ' three-digit year is left-padded to four digits, e.g. "98.1.2" becomes
                    ' "0098.01.02". A one-digit year is accepted but stays unpadded.
                    If J > 0 Then
                        L1YEAR = Mid(S, 1, J - 1)
                    End If
                    L1N = Val(L1YEAR.Trim)
                    Select Case L1N
                        Case 1 To 99
                            If Len(L1YEAR) = 2 Then S = "00" & L1YEAR & "." & L4 & "." & L3
                        Case 100 To 999
                            If Len(L1YEAR) = 3 Then S = "0" & L1YEAR & "." & L4 & "." & L3
                        Case 1000 To 9999
                        Case Else
                            ReportInvalidDate(ISEINO)
                            NMDseiri = False
                            Exit Function
                    End Select
                    ' Years of 0 or less, or above 3000, are rejected even though the case above
                    ' allows up to 9999.
                    If L1N <= 0 Or L1N > 3000 Then
                        ReportInvalidDate(ISEINO)
                        NMDseiri = False
                        Exit Function
                    End If
            End Select
        End If
00520:
        ' Writes the normalised text back to the cell it was read from; callers then copy it to
        ' the grid.
        DrainageState.NENS(DrainageState.IJKN, DrainageState.III1) = S
00530:
        NMDseiri = True
    End Function

    ''' <summary>
    ''' The message names duration IJKN with its unit ITANIS, the position III1 and the rejected
    ''' text still held in NENS. It therefore depends on IJKN and III1 still naming the failing
    ''' cell.
    ''' </summary>
    Public Sub ReportInvalidDate(ByVal ISEINOSUB As Integer)
        MsgBox("継続時間" & DrainageState.Durations(DrainageState.IJKN) & DrainageState.ITANIS & "の" & DrainageState.III1 & "番目の" & vbCrLf & _
               "年月日 " & DrainageState.NENS(DrainageState.IJKN, DrainageState.III1) & " は入力できません")
    End Sub

    ''' <summary>
    ''' Writes the date of cell III1, moved on by one year, into NENS(IJKN, III1 + 1). The source
    ''' must already be in normalised shape; any other shape leaves without writing. The display
    ''' call at the end writes to the cell named by FROGETXL/FROGETYL, not to row III1 + 1, so
    ''' Command3_Click redraws every row afterwards.
    ''' </summary>
    Public Sub NMDnext()
        '入力されている該当セルに１年分+1した年月日を自動入力するサブルーチン
        Dim L10 As String = DrainageState.NENS(DrainageState.IJKN, DrainageState.III1)
        Dim LX3 As String, LX2 As String, LX10 As String, LX1 As Integer
        '最初の年月日の文字列が１０ケタの扱い
        Select Case DrainageState.IREKI
            Case 1
                ' Era mode needs dots at positions 4 and 7, e.g. "s05.03.01".
                If InStr(1, L10, ".", CompareMethod.Binary) = 4 And InStr(7, L10, ".", CompareMethod.Binary) = 7 Then
                    '年号と年の文字数が３文字　ok
                Else
                    GoTo NMDNEXT_EXIT
                End If
                '元となる年月日の文字列を年号、年、月日別に分解する
                LX3 = Mid(L10, 1, 1)
                ' LX2 is the two-digit year, LX1 its value, and LX10 the six-character ".MM.DD"
                ' tail.
                LX2 = Mid(L10, 2, 2)
                LX1 = CInt(Val(LX2.Trim))
                LX10 = Mid(L10, 4, 6)
                ' A ja-JP culture with JapaneseCalendar lets DateTime.Parse read the era string,
                ' and the "gg" and "yy" formats give the era name and the year within the era.
                ' Text the culture cannot parse throws, and the exception is rethrown, which stops
                ' the caller's fill loop.
                Dim culture As New System.Globalization.CultureInfo("ja-JP", False)
                'Jananese Calendar style info without any change
                culture.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar()

                Try
                    Dim dt = DateTime.Parse(L10, culture, System.Globalization.DateTimeStyles.None)
                    '1つ増やす
                    Dim dt1 = dt.AddYears(1)

                    Dim noso = dt.ToString("gg", culture)
                    Dim nosoplus = dt1.ToString("gg", culture)
                    Dim LX1plus = CInt(dt1.ToString("yy", culture))

                    ' 年号をまたいだ場合
                    If noso <> nosoplus Then

                        Dim index As Integer = 0
                        For Each era In DrainageState.JapaneseCalendars
                            If era.EraName = nosoplus Then
                                ' 年号記号の設定
                                LX3 = era._Signature
                                ' 「年」をカレンダー上の年に設定。後述のロジックで改めてプラス１する。
                                LX1 = LX1plus - 1
                                Exit For
                            End If
                            index += 1
                        Next

                    End If

                Catch ex As System.Exception
                    Throw ex
                End Try

                ' Pads to two digits: "s09.03.01" gives 9 + 1 = 10 and "s10.03.01"; "s04..."
                ' becomes "s05...".
                LX1 = LX1 + 1
                If LX1 >= 10 Then
                    LX2 = Mid(CStr(LX1), 1, 2)
                Else
                    LX2 = "0" & Mid(CStr(LX1), 1, 1)
                End If
                L10 = LX3 & LX2 & LX10
            Case 2
                ' Year-number mode needs dots at positions 5 and 8, e.g. "1998.07.05".
                If InStr(1, L10, ".", CompareMethod.Binary) = 5 And InStr(8, L10, ".", CompareMethod.Binary) = 8 Then
                    '年の文字数が４文字ok
                Else
                    GoTo NMDNEXT_EXIT
                End If
                '元となる年月日の文字列を年、月日別に分解する
                LX2 = Mid(L10, 1, 4)
                LX1 = CInt(Val(LX2.Trim))
                LX10 = Mid(L10, 5, 6)

                ' The year is incremented and left-padded back to four digits, e.g. "0098.01.02"
                ' becomes "0099.01.02".
                LX1 = LX1 + 1
                LX2 = Mid(CStr(LX1), 1, 4)
                Select Case LX1
                    Case 1 To 99
                        LX2 = "00" & LX2
                    Case 100 To 999
                        LX2 = "0" & LX2
                    Case Is >= 1000
                End Select
                L10 = LX2 & LX10
        End Select
        '計算した年月日の文字列を所定のセルに納める
        DrainageState.NENS(DrainageState.IJKN, DrainageState.III1 + 1) = L10
        '画面に表示する
        If String.IsNullOrEmpty(DrainageState.NENS(DrainageState.IJKN, DrainageState.III1 + 1)) Then
            FbKeyPressed("")
        Else
            FbKeyPressed(DrainageState.NENS(DrainageState.IJKN, DrainageState.III1 + 1).ToString)
        End If
NMDNEXT_EXIT:
    End Sub

    ''' <summary>
    ''' Redraws the rainfall table for duration IJKN. It renumbers column 0, sets Label8 to the
    ''' duration and unit, and copies NENS and URYOS into columns 1 and 2; loop counters are local,
    ''' so shared state is not touched.
    ''' </summary>
    Public Sub RefreshRainfallRows()
        Dim I As Integer, J As Integer
        Dim W As Integer
        J = DrainageState.IJKN
        RainfallGrid.RowCount = RainfallGrid.Rows.Count
        For I = FBOFFY To RainfallGrid.Rows.Count
            ' Column 0 shows the array index, so row 0 reads 1.
            RainfallGrid.Item(0, I - FBOFFY).Value = I
        Next
        Label8.Text = DrainageState.Durations(DrainageState.IJKN).ToString & DrainageState.ITANIS
        W = 1
        Do
            For I = 1 To RainfallGrid.Rows.Count
                Select Case W
                    Case 1
                        If String.IsNullOrEmpty(DrainageState.NENS(DrainageState.IJKN, I)) Then
                            DrainageState.CS = ""
                        Else
                            DrainageState.CS = DrainageState.NENS(DrainageState.IJKN, I).ToString
                        End If
                    Case 2
                        DrainageState.CS = DrainageState.URYOS(DrainageState.IJKN, I).ToString
                End Select
                RainfallGrid.Item(W, I - FBOFFY).Value = DrainageState.CS
            Next
            W = W + 1
        Loop While W <= 2
    End Sub

    ''' <summary>
    ''' Builds tab- and CRLF-separated text for logical columns L3..L1 and logical rows L4..L2 and
    ''' puts it on the clipboard. It then blanks those cells, clears the matching array entries and
    ''' redraws. FROPAITEPTN 1 means DurationGrid and 2 means RainfallGrid.
    ''' </summary>
    Private Sub paaddpaste(ByVal L3 As Long, ByVal L1 As Long, ByVal L4 As Long, ByVal L2 As Long, _
        ByVal FROPAITEPTN As Single)
        Dim I As Integer, J As Integer
        Dim SUROJT As String
        SUROJT = ""

        ' And binds tighter than Or, so each grid is checked only against its own offsets. A start
        ' above row 1 or left of column 0 would address a negative grid index, so the call
        ' returns.
        If FROPAITEPTN = 1 And (L3 < FAOFFX Or L4 < FAOFFY) _
            Or FROPAITEPTN = 2 And (L3 < FBOFFX Or L4 < FBOFFY) Then
            Exit Sub
        End If
        For I = L4 To L2
            For J = L3 To L1
                Select Case FROPAITEPTN
                    Case 1
                        SUROJT = SUROJT & DurationGrid.Item(J, I - FAOFFY).Value
                    Case 2
                        SUROJT = SUROJT & RainfallGrid.Item(J, I - FBOFFY).Value
                End Select
                ' Cells in a row are joined by tabs and each row ends with CRLF; a 2 by 2 block "a
                ' b / c d" becomes "a\tb\r\nc\td\r\n".
                If J < L1 Then
                    SUROJT = SUROJT & vbTab
                Else
                    SUROJT = SUROJT & vbCrLf
                End If
            Next
        Next
        Clipboard.Clear()
        Clipboard.SetText(SUROJT)
        For I = L4 To L2
            For J = L3 To L1
                Select Case FROPAITEPTN
                    Case 1
                        DurationGrid.Item(J, I - FAOFFY).Value = ""
                        ' Clearing either column of a duration row zeroes that Durations
                        ' entry.
                        DrainageState.Durations(I) = 0
                    Case 2
                        RainfallGrid.Item(J, I - FBOFFY).Value = ""
                        ' Only column 1 (date, emptied) and column 2 (rainfall, zeroed) are linked
                        ' to arrays; clearing column 0 changes no array.
                        Select Case J
                            Case 1
                                DrainageState.NENS(DrainageState.IJKN, I) = ""
                            Case 2
                                DrainageState.URYOS(DrainageState.IJKN, I) = 0
                        End Select
                End Select
            Next
        Next
        Select Case FROPAITEPTN
            Case 1
                ' Redraws from the arrays, so the grids match the cleared entries.
                RefreshDurationGrid()
                Exit Sub
            Case 2
                RefreshRainfallGrid()
        End Select
    End Sub

    ''' <summary>
    ''' Builds the same clipboard text as paaddpaste but leaves cells and arrays unchanged.
    ''' </summary>
    Private Sub pacopy(ByVal L3 As Long, ByVal L1 As Long, ByVal L4 As Long, ByVal L2 As Long, _
        ByVal FROPAITEPTN As Single)
        Dim I As Integer, J As Integer
        Dim SUROJT As String
        SUROJT = ""

        If FROPAITEPTN = 1 And (L3 < FAOFFX Or L4 < FAOFFY) _
            Or FROPAITEPTN = 2 And (L3 < FBOFFX Or L4 < FBOFFY) Then
            Exit Sub
        End If
        For I = L4 To L2
            For J = L3 To L1
                Select Case FROPAITEPTN
                    Case 1
                        SUROJT = SUROJT & DurationGrid.Item(J, I - FAOFFY).Value
                    Case 2
                        SUROJT = SUROJT & RainfallGrid.Item(J, I - FBOFFY).Value
                End Select
                If J < L1 Then
                    SUROJT = SUROJT & vbTab
                Else
                    SUROJT = SUROJT & vbCrLf
                End If
            Next
        Next
        Clipboard.Clear()
        Clipboard.SetText(SUROJT)
    End Sub

    ''' <summary>
    ''' Parses the clipboard through split into adr(column, row) and places it with its top-left at
    ''' logical cell (L3, L1). Cells outside the grid are skipped, and the stored values are read
    ''' back into the arrays.
    ''' </summary>
    Private Sub paaddcut(ByVal L3 As Long, ByVal L1 As Long, ByVal FROPAITEPTN As Single)
        Dim SUROJT As String
        Dim I As Integer, J As Integer
        Dim L5 As Long, L6 As Long
        Dim adr(,) As String = Nothing
        If FROPAITEPTN = 1 And (L3 < FAOFFX Or L1 < FAOFFY) _
            Or FROPAITEPTN = 2 And (L3 < FBOFFX Or L1 < FBOFFY) Then
            Exit Sub
        End If
        SUROJT = Clipboard.GetText
        Select Case FROPAITEPTN
            Case 1
                For J = L1 To L1 - 1
                    For I = L3 To L3 - 1
                        DurationGrid.Item(I, J - FAOFFY).Value = ""
                    Next
                Next
            Case 2
                I = 2
                For J = L1 To L1 - 1
                    RainfallGrid.Item(I, J - FBOFFY).Value = ""
                Next
        End Select
        split(SUROJT, adr)
        For J = L1 To L1 - 1
            Select Case FROPAITEPTN
                Case 1
                    If J > DurationGrid.Rows.Count - 1 Then Exit For
                Case 2
                    If J > RainfallGrid.Rows.Count - 1 Then Exit For
            End Select
            L6 = J - L1 + 1
            For I = L3 To L3 - 1
                Select Case FROPAITEPTN
                    Case 1
                        If I > DurationGrid.Columns.Count - 1 Then Exit For
                    Case 2
                        If I > RainfallGrid.Columns.Count - 1 Then Exit For
                End Select
                ' adr is 1-based, so target column L3 takes adr column 1 and row L1 takes adr row
                ' 1.
                L5 = I - L3 + 1
                Select Case FROPAITEPTN
                    Case 1
                        DurationGrid.Item(I, J - FAOFFY).Value = adr(L5, L6)
                    Case 2
                        RainfallGrid.Item(I, J - FBOFFY).Value = adr(L5, L6)
                End Select
            Next
        Next
        Select Case FROPAITEPTN
            Case 1
                For J = L1 To L1 - 1
                    For I = L3 To L3 - 1
                        DrainageState.Durations(J) = CInt(Val(DurationGrid.Item(1, J - FAOFFY).Value))
                    Next
                Next
                FROGETXT = L3 - 1
                FROGETYT = L1 - 1
                RefreshDurationGrid()
                Exit Sub
            Case 2
                I = 2
                For J = L1 To L1 - 1
                    If J <= RainfallGrid.Rows.Count Then
                        For I = L3 To L3 - 1
                            Select Case I
                                Case 1
                                    DrainageState.NENS(DrainageState.IJKN, J) = RainfallGrid.Item(1, J - FBOFFY).Value
                                Case 2
                                    DrainageState.URYOS(DrainageState.IJKN, J) = Val(RainfallGrid.Item(2, J - FBOFFY).Value)
                            End Select
                        Next
                    End If
                Next
                FROGETXL = L3 - 1
                ' FROGETYL is capped at the grid's row count so it never names a row past the end.
                If L1 - 1 > RainfallGrid.Rows.Count Then
                    FROGETYL = RainfallGrid.Rows.Count
                Else
                    FROGETYL = L1 - 1
                End If
                RefreshRainfallGrid()
        End Select
    End Sub

    ''' <summary>
    ''' Splits clipboard text into adr(column, row), both 1-based with index 0 unused. Lines end at
    ''' CRLF and are trimmed of spaces. The column count comes from the first line, so later lines
    ''' lose extra cells and leave missing ones as Nothing. Example: "1\t2\r\n3\t4\r\n" gives
    ''' adr(1,1) "1", adr(2,1) "2", adr(1,2) "3", adr(2,2) "4". Blank text leaves adr unchanged.
    ''' </summary>
    Private Sub split(ByVal SUROJT As String, ByRef adr(,) As String)
        Dim I As Long, J As Long, K As Long, L5 As Long, N As Long, M As String
        Dim L7() As String = Nothing
        M = SUROJT
        J = 0
        K = 0
        While Trim(M) <> ""
            I = InStr(M, vbCrLf, CompareMethod.Binary)
            If I <> 0 Then
                K = K + 1
                ReDim Preserve L7(K)
                L7(K) = Trim(M.Substring(0, CInt(I - 1)))
                M = Trim(Mid(M, CInt(I + 2)))
            ElseIf Trim(M) <> 0 Then
                K = K + 1
                ReDim Preserve L7(K)
                L7(K) = Trim(M)
                M = ""
                Exit While
            End If
        End While
        If K <> 0 Then
            ' A tab is appended so the last cell of the first line is counted by the same tab
            ' search; "1\t2" counts 2 columns.
            M = L7(1) & vbTab
            While Trim(M) <> ""
                I = InStr(M, vbTab, CompareMethod.Binary)
                If I <> 0 Then
                    J = J + 1
                    M = Trim(Mid(M, CInt(I + 1)))
                ElseIf Trim(M) <> "" Then
                    J = J + 1
                    M = ""
                    Exit While
                End If
            End While
            If J <> 0 Then
                L5 = J
                ' adr is sized J by K, one more than needed in each dimension so 1-based indexes
                ' fit.
                ReDim adr(J, K)
                For N = 1 To K
                    M = L7(N)
                    J = 0
                    While Trim(M) <> ""
                        I = InStr(M, vbTab, CompareMethod.Binary)
                        If I <> 0 Then
                            J = J + 1
                            If J <= L5 Then
                                adr(J, N) = Trim(M.Substring(0, CInt(I - 1)))
                            End If
                            M = Trim(Mid(M, CInt(I + 1)))
                        Else
                            J = J + 1
                            If J <= L5 Then
                                adr(J, N) = Trim(M)
                            End If
                            M = ""
                            Exit While
                        End If
                    End While
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Redraws column 1 from Durations, one row per array entry from index 1.
    ''' </summary>
    Public Sub RefreshDurationGrid()
        Dim I As Integer
        For I = 1 To DurationGrid.Rows.Count
            DurationGrid.Item(1, I - FAOFFY).Value = DrainageState.Durations(I).ToString
        Next
    End Sub

    ''' <summary>
    ''' Copies NENS and URYOS for IJKN into columns 1 and 2 with local counters. Unlike
    ''' RefreshRainfallRows it leaves column 0 and Label8 unchanged, and unlike ShowRainfall it does
    ''' not change CaseIndex or IndexFour.
    ''' </summary>
    Public Sub RefreshRainfallGrid()
        Dim J As Integer
        Dim W As Integer
        W = 1

        Do
            Select Case W
                Case 1
                    J = 1
                    While J <= RainfallGrid.Rows.Count
                        If String.IsNullOrEmpty(DrainageState.NENS(DrainageState.IJKN, J)) Then
                            DrainageState.CS = ""
                        Else
                            DrainageState.CS = DrainageState.NENS(DrainageState.IJKN, J).ToString
                        End If
                        RainfallGrid.Item(W, J - FBOFFY).Value = DrainageState.CS
                        J = J + 1
                    End While
                Case 2
                    J = 1
                    While J <= RainfallGrid.Rows.Count
                        DrainageState.CS = DrainageState.URYOS(DrainageState.IJKN, J).ToString
                        RainfallGrid.Item(W, J - FBOFFY).Value = DrainageState.CS
                        J = J + 1
                    End While
            End Select
            W = W + 1
        Loop While W <= 2

    End Sub

    ''' <summary>
    ''' Form1_Load calls this before DurationGrid.RowCount is set from IKEIN.
    ''' </summary>
    Public Sub faClear()
        Dim I As Integer, J As Integer, W As Integer, K As Integer, L As Integer
        W = DurationGrid.Columns.Count
        J = DurationGrid.Rows.Count
        I = W > 0 & J
        If I > 0 Then
            For K = 0 To W - 1
                For L = 0 To J - 1
                    DurationGrid.Item(L, K - FAOFFY).Value = System.DBNull.Value
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Form1_Load calls this before RainfallGrid.RowCount is set from INENR.
    ''' </summary>
    Public Sub fbClear()

10:
        Dim I As Integer, J As Integer, W As Integer, K As Integer, L As Integer
        W = RainfallGrid.Columns.Count
        J = RainfallGrid.Rows.Count
        I = W > 0 & J
        If I > 0 Then
            For K = 0 To W - 1
                For L = 0 To J - 1
                    RainfallGrid.Item(L, K).Value = System.DBNull.Value
                Next
            Next
        End If
    End Sub

    Private Sub Combo1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Combo1.Click
    End Sub

    Private Sub Combo1_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Combo1.Enter
    End Sub

    Private Sub Combo1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Combo1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Select Case DrainageState.CalcPhase
                Case 1, 2
                    If DrainageState.IGBLS = 1 Then
                        If Option6.Visible Then
                        End If
                    Else
                        If Option5.Visible Then
                        End If
                    End If
                Case 3 To 6
                    If DrainageState.IPURAS = 1 Then
                        If Option11.Visible Then
                        End If
                    Else
                        If Option12.Visible Then
                        End If
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Leaves the screen with INEXT -1, after SaveAndClose; with ICALM 13 it first sets IZikeInKei2
    ''' to 1.
    ''' </summary>
    Private Sub Command20_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command20.Click
        If DrainageState.ICALM = 13 Then
            DrainageState.IZikeInKei2 = 1
        End If
        DrainageState.INEXT = -1
        Call SaveAndClose()
    End Sub

    ''' <summary>
    ''' Calculation button. It saves, then checks durations and rainfall data in turn, stopping with
    ''' a message and moving focus at the first gap. It then requires at least 15 years for
    ''' CalcPhase 1 or 3, runs Ritkeisan and shows the result dialog.
    ''' </summary>
    Private Sub Command21_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command21.Click
        Dim L1 As Integer, J As Integer, K As Integer
        Dim Fm As Ritkotae

        Call SaveCurrentFile()
        L1 = DurationGrid.Rows.Count
        ' RowCount can be 0 only if IKEIN was; at least one duration row is required.
        If L1 < 1 Then
            MsgBox("継続時間数は" & vbCrLf & "少なくとも1以上の数値を入力のこと")

            Exit Sub

        End If

        ' Zeroes Durations from the first index past the grid up to 30, which needs Durations to
        ' have at least 31 elements.
        DrainageState.ColumnIndex = L1 + 1
        While DrainageState.ColumnIndex <= 30
            DrainageState.Durations(DrainageState.ColumnIndex) = 0
            DrainageState.ColumnIndex = DrainageState.ColumnIndex + 1
        End While
        J = L1
        DrainageState.ColumnIndex = 1
        While DrainageState.ColumnIndex <= J
            ' A duration of 0 counts as missing, so a typed, pasted or deleted 0 stops the
            ' calculation here.
            If DrainageState.Durations(DrainageState.ColumnIndex) = 0 Then
                MsgBox("継続時間の一部が未入力")
                '
                FROGETXT = 1
                FROGETYT = 1
                If DurationGrid.Visible = False Then
                    GoTo 00580
                End If
                DurationGrid.CurrentCell = DurationGrid.Item(1, 0)
                Exit Sub
            End If
            DrainageState.ColumnIndex = DrainageState.ColumnIndex + 1
        End While
        J = L1
        DrainageState.RowIndex = 1
        While DrainageState.RowIndex <= J
            ' For every shown duration, dates and rainfall past the rainfall row count are cleared
            ' up to index 200, so NENS and URYOS need at least 201 columns.
            DrainageState.ColumnIndex = RainfallGrid.Rows.Count + 1
            While DrainageState.ColumnIndex <= 200
                DrainageState.NENS(DrainageState.RowIndex, DrainageState.ColumnIndex) = ""
                DrainageState.URYOS(DrainageState.RowIndex, DrainageState.ColumnIndex) = 0
                DrainageState.ColumnIndex = DrainageState.ColumnIndex + 1
            End While
            DrainageState.RowIndex = DrainageState.RowIndex + 1
        End While
        J = L1
        DrainageState.RowIndex = 1
        While DrainageState.RowIndex <= J
            K = RainfallGrid.Rows.Count
            DrainageState.ColumnIndex = 1
            While DrainageState.ColumnIndex <= K
                ' A missing date or a rainfall of exactly 0 counts as missing data.
                If DrainageState.NENS(DrainageState.RowIndex, DrainageState.ColumnIndex) = "" Or DrainageState.URYOS(DrainageState.RowIndex, DrainageState.ColumnIndex) = 0 Then
                    MsgBox("継続時間" & DrainageState.Durations(DrainageState.RowIndex) & DrainageState.ITANIS & "における" & vbCrLf & _
                           "降雨データの一部が未入力")
                    '
                    DrainageState.IJKN = DrainageState.RowIndex
                    Label8.Text = DrainageState.Durations(DrainageState.IJKN).ToString & DrainageState.ITANIS
                    Call ShowRainfall()
                    FROGETXL = 1
                    FROGETYL = 1
                    If RainfallGrid.Visible = False Then
                        GoTo 00580
                    End If
                    RainfallGrid.CurrentCell = RainfallGrid.Item(1, 0)
                    Exit Sub
                End If
                DrainageState.ColumnIndex = DrainageState.ColumnIndex + 1
            End While
            DrainageState.RowIndex = DrainageState.RowIndex + 1
        End While
        If DrainageState.CalcPhase = 1 Or DrainageState.CalcPhase = 3 Then
            ' Counts rows, not filled rows; the loop above has already required every row to be
            ' filled.
            If RainfallGrid.Rows.Count < 15 Then
                MsgBox("ガンベル法の場合､年数が１５年未満は計算不可能" & vbCrLf & "公式の再選択を行って下さい")

                Exit Sub

            End If
        End If

        ' The calculation runs on the shared state before the dialog is created, and the file is
        ' saved again afterwards.
        DrainageState.Ritkeisan()
        If DrainageState.ICALM = 13 Then
            DrainageState.IZikeInKei2 = 1
        End If

        DrainageState.INEXT = 1

        Fm = New Ritkotae()

        Try
            Call SaveCurrentFile()
            Visible = False
            ' Cancel and any other result show this form again; Abort becomes this form's result
            ' too and closes it. Finally disposes the dialog on every Exit Sub path.
            Select Case Fm.ShowDialog(Me)
                Case DialogResult.Cancel
                    Visible = True
                    Exit Sub

                Case DialogResult.Abort
                    DialogResult = DialogResult.Abort
                    Call SaveAndClose()
                    Exit Sub
                Case Else
                    Visible = True
                    Exit Sub
            End Select
        Catch ex As System.Exception
            Throw ex
        Finally
            Fm.Dispose()
        End Try

        Exit Sub

00580:
    End Sub

    ''' <summary>
    ''' Calls NMDnext for I = 1 to Rows.Count - 1, so each row is derived from the one above. One
    ''' first date fills the whole column; with 10 rows there are nine calls. A row not in
    ''' normalised shape is left as it is and becomes the source for the next row.
    ''' </summary>
    Private Sub Command3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command3.Click
        '年月日の自動入力：最初の年月日を元に年を含めて１年増分で入れて行く
        Dim I As Integer
        If DrainageState.NENS(DrainageState.IJKN, 1) <> "" Then
            I = 1
212:
            If I <= RainfallGrid.Rows.Count - 1 Then
                DrainageState.III1 = I
                Call NMDnext()
                I = I + 1
                GoTo 212
            Else
            End If
            ' NMDnext writes only the arrays reliably, so the whole table is redrawn here.
            RefreshRainfallRows()
        Else
            MsgBox("最初の年月日を" & vbCrLf & "入力して下さい")
            '
        End If
    End Sub

    ''' <summary>
    ''' Clears every date of duration IJKN; rainfall amounts are kept.
    ''' </summary>
    Private Sub Command4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command4.Click
        '年月日の全てをクリアするボタン
        Dim I As Integer
        I = 1
00710:
        If I <= RainfallGrid.Rows.Count Then
            DrainageState.NENS(DrainageState.IJKN, I) = ""
00790:
            I = I + 1
            GoTo 00710
        Else
        End If
        RefreshRainfallRows()
    End Sub

    ''' <summary>
    ''' IJKN and III1 end unchanged; the visible effect is a redraw of columns 1 and 2 from the
    ''' arrays, which drops grid text not yet stored.
    ''' </summary>
    Private Sub Command5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command5.Click
        Dim W As Integer, X As Integer
        W = DrainageState.IJKN
        X = DrainageState.III1
        DrainageState.IJKN = W
        DrainageState.III1 = X
        RefreshRainfallGrid()
    End Sub

    Private Sub Command5_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Command5.MouseUp
    End Sub

    Private Sub DurationGrid_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles DurationGrid.Enter
    End Sub

    Private Sub DurationGrid_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DurationGrid.MouseUp
    End Sub

    ''' <summary>
    ''' When the grid gains focus, the current cell is stored as in CellEndEdit. FROPAITEXT is taken
    ''' from the array before the overwrite, so NMDseiri can borrow the old year prefix; the same
    ''' captured text is reused by later edits until the next focus.
    ''' </summary>
    Private Sub RainfallGrid_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles RainfallGrid.Enter
        FROGETXL = RainfallGrid.CurrentCellAddress.X + FBOFFX
        FROGETYL = RainfallGrid.CurrentCellAddress.Y + FBOFFY
        DrainageState.III1 = FROGETYL
        '
        FROPAITEXT = DrainageState.NENS(DrainageState.IJKN, FROGETYL)
        Select Case FROGETXL
            Case 1
                DrainageState.NENS(DrainageState.IJKN, FROGETYL) = FbKeyPressed()
                If NMDseiri(1) = False Then
                    DrainageState.NENS(DrainageState.IJKN, FROGETYL) = ""
                End If
                If String.IsNullOrEmpty(DrainageState.NENS(DrainageState.IJKN, FROGETYL)) Then
                    FbKeyPressed("")
                Else
                    FbKeyPressed(DrainageState.NENS(DrainageState.IJKN, FROGETYL).ToString)
                End If
            Case 2
                ' Val reads the leading number, so "12.5mm" stores 12.5 and non-numeric text
                ' stores 0; the cell then shows the stored number.
                DrainageState.URYOS(DrainageState.IJKN, FROGETYL) = CType(Val(FbKeyPressed().Trim), Single)
                FbKeyPressed(DrainageState.URYOS(DrainageState.IJKN, FROGETYL).ToString)
        End Select
        '
    End Sub

    ''' <summary>
    ''' Only records the cell position and III1; nothing is stored until the edit ends.
    ''' </summary>
    Private Sub RainfallGrid_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles RainfallGrid.KeyPress
        FROGETXL = RainfallGrid.CurrentCellAddress.X + FBOFFX
        FROGETYL = RainfallGrid.CurrentCellAddress.Y + FBOFFY
        DrainageState.III1 = FROGETYL
    End Sub

    Private Sub RainfallGrid_CellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles RainfallGrid.CellLeave
    End Sub

    Private Sub RainfallGrid_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles RainfallGrid.MouseUp
        FROGETXL = RainfallGrid.CurrentCellAddress.X + FBOFFX
        FROGETYL = RainfallGrid.CurrentCellAddress.Y + FBOFFY
        ' For an empty date cell below the first row, III1 is set to FROGETYL; the minus-one and
        ' plus-one cancel out.
        If FROGETXL = 1 And FROGETYL > 1 Then
            If DrainageState.NENS(DrainageState.IJKN, FROGETYL) = "" Then
                DrainageState.III1 = FROGETYL - 1
                DrainageState.III1 = DrainageState.III1 + 1
            End If
        End If
    End Sub

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated
    End Sub

    ''' <summary>
    ''' Sets up both grids and their columns, replaces out-of-range state with defaults and fills
    ''' both grids from the arrays. It then loads the method combo and options, draws the four
    ''' formula previews, positions and sizes the form, and sets the tab order.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        '
        _baseTitle = Label1.Text
        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        DurationGrid.EnableHeadersVisualStyles = False
        RainfallGrid.EnableHeadersVisualStyles = False

        DurationGrid.AutoGenerateColumns = False
        RainfallGrid.AutoGenerateColumns = False

        DurationGrid.AllowUserToResizeColumns = False
        RainfallGrid.AllowUserToResizeColumns = False

        DurationGrid.AllowUserToResizeRows = False
        RainfallGrid.AllowUserToResizeRows = False

        DurationGrid.AllowUserToAddRows = False
        RainfallGrid.AllowUserToAddRows = False

        DurationGrid.RowHeadersVisible = False
        RainfallGrid.RowHeadersVisible = False

        DurationGrid.ScrollBars = ScrollBars.Both
        RainfallGrid.ScrollBars = ScrollBars.Both
        ' DurationGrid gets two columns (number and duration); RainfallGrid gets three text
        ' columns (number, date, rainfall).
        DurationGrid.ColumnCount = 2
        Dim tcolumn0 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
        RainfallGrid.Columns.Add(tcolumn0)
        Dim tcolumn1 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
        RainfallGrid.Columns.Add(tcolumn1)
        Dim tcolumn2 As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
        RainfallGrid.Columns.Add(tcolumn2)
        '
        PBKimijima.Font = New System.Drawing.Font("ＭＳ ゴシック", 10)
        PBKuno.Font = New System.Drawing.Font("ＭＳ ゴシック", 10)
        PBSherman.Font = New System.Drawing.Font("ＭＳ ゴシック", 10)
        PBTalbot.Font = New System.Drawing.Font("ＭＳ ゴシック", 10)
        mnuEdit.Visible = False
        '  
        UpdateTitle()
        '
        Text1.MaxLength = 4
        Text2.MaxLength = 5
        Text3.MaxLength = 4
        '  
        DrainageState.RITU(1) = 1
        DrainageState.RITU(2) = 2
        DrainageState.RITU(3) = 3
        DrainageState.RITU(4) = 4
        DrainageState.RITU(5) = 5
        DrainageState.RITU(6) = 6
        DrainageState.RITU(7) = 7
        DrainageState.RITU(8) = 8
        DrainageState.RITU(9) = 9
        DrainageState.RITU(10) = 10
        DrainageState.RITU(11) = 15
        DrainageState.RITU(12) = 20
        DrainageState.RITU(13) = 25
        DrainageState.RITU(14) = 30
        DrainageState.RITU(15) = 40
        DrainageState.RITU(16) = 50
        DrainageState.RITU(17) = 60
        DrainageState.RITU(18) = 80
        DrainageState.RITU(19) = 100
        DrainageState.RITU(20) = 150
        DrainageState.RITU(21) = 200
        DrainageState.RITU(22) = 250
        DrainageState.RITU(23) = 300
        DrainageState.RITU(24) = 400
        DrainageState.RITU(25) = 500
        '
        DrainageState.RITT(1) = 500
        DrainageState.RITT(2) = 400
        DrainageState.RITT(3) = 300
        DrainageState.RITT(4) = 250
        DrainageState.RITT(5) = 200
        DrainageState.RITT(6) = 150
        DrainageState.RITT(7) = 100
        DrainageState.RITT(8) = 80
        DrainageState.RITT(9) = 60
        DrainageState.RITT(10) = 50
        DrainageState.RITT(11) = 40
        DrainageState.RITT(12) = 30
        DrainageState.RITT(13) = 25
        DrainageState.RITT(14) = 20
        DrainageState.RITT(15) = 15
        DrainageState.RITT(16) = 10
        DrainageState.RITT(17) = 9
        DrainageState.RITT(18) = 8
        DrainageState.RITT(19) = 7
        DrainageState.RITT(20) = 6
        DrainageState.RITT(21) = 5
        DrainageState.RITT(22) = 4
        DrainageState.RITT(23) = 3
        DrainageState.RITT(24) = 2
        DrainageState.RITT(25) = 1
        '
        For Each fa_Column As DataGridViewColumn In DurationGrid.Columns
            fa_Column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        For Each fb_Column As DataGridViewColumn In RainfallGrid.Columns
            fb_Column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        '
        Dim w As Integer = 8
        '
        Command21.Location = New System.Drawing.Point(ClientSize.Width - w - Command21.Width, ClientSize.Height - 8 - Command21.Height)
        Command20.Location = New System.Drawing.Point(Command21.Location.X - w - Command20.Width, Command21.Location.Y)
        '
        Dim I As Integer, N As Integer
        I = 0
        ' A missing rainfall count or one below 10 becomes 10, the same lower limit fbnen
        ' enforces.
        If String.IsNullOrEmpty(DrainageState.INENR) Or DrainageState.INENR < 10 Then
            Text2.Text = 10
            DrainageState.INENR = 10
        End If
        Text1.Text = DrainageState.IKEIN
        ' A duration count that is not an integer, or is below 1, becomes 2.
        If Integer.TryParse(DrainageState.IKEIN, I) Then
            If I < 1 Then
                DrainageState.IKEIN = 2
                Text1.Text = 2
            End If
        Else
            DrainageState.IKEIN = 2
            Text1.Text = 2
        End If
        ' Each setting outside the range its controls use is reset, e.g. CalcPhase must be 1 to 6
        ' because it maps to Combo1 index 0 to 5.
        If DrainageState.ITANI <= 0 Then DrainageState.ITANI = 1
        If DrainageState.IREKI = 0 Then DrainageState.IREKI = 1
        If DrainageState.IJKN = 0 Then DrainageState.IJKN = 1
        If DrainageState.IGBLS <= 0 Or DrainageState.IGBLS > 2 Then DrainageState.IGBLS = 1
        If DrainageState.GroupSetting2 <= 0 Then DrainageState.GroupSetting2 = 10
        If DrainageState.IPURAS = 0 Then DrainageState.IPURAS = 2
        If DrainageState.ISIKIR <= 0 Or DrainageState.ISIKIR >= 5 Then DrainageState.ISIKIR = 1
        If DrainageState.CalcPhase <= 0 Or DrainageState.CalcPhase >= 7 Then DrainageState.CalcPhase = 1
        ' Checking an option raises its CheckedChanged handler when the value changes. That
        ' handler sets ITANIS or IREKI and indexes DurationGrid column 1, so the columns must
        ' already exist here.
        If DrainageState.ITANI = 1 Then
            Option1.Checked = True
        Else
            Option2.Checked = True
        End If

        If DrainageState.IREKI = 1 Then
            Option3.Checked = True
        Else
            Option4.Checked = True
        End If

        Text1.Text = DrainageState.IKEIN.ToString
        Text2.Text = DrainageState.INENR.ToString
        Call faClear()

        DurationGrid.RowCount = DrainageState.IKEIN
        ' FROGETXT/FROGETYT are reused as column indexes while the headers are set, and end at 1,
        ' 1 for the first duration cell.
        FROGETXT = 1
        FROGETYT = 0
        FROGETXT = 0
        FROGETYT = 0

        DurationGrid.Columns(FROGETXT).HeaderText = "No"
        DurationGrid.Columns(FROGETXT).Width = 40
        DurationGrid.Columns(FROGETXT).ReadOnly = True
        DurationGrid.Columns(FROGETXT).DefaultCellStyle.BackColor = DurationGrid.ColumnHeadersDefaultCellStyle.BackColor
        DurationGrid.Columns(FROGETXT).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        FROGETXT = 1
        FROGETYT = 0
        DurationGrid.Columns(FROGETXT).HeaderText = "継続時間(" & DrainageState.ITANIS & ")"
        DurationGrid.Columns(FROGETXT).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DurationGrid.Columns(FROGETXT).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        I = FAOFFY
        While I <= DurationGrid.Rows.Count
            DurationGrid.Item(0, I - FAOFFY).Value = I
            I = I + 1
        End While

        KeyPreview = True
        I = 1
        While I <= DurationGrid.Rows.Count
            ' Grid row I - 1 shows Durations(I).
            DurationGrid.Item(1, I - FAOFFY).Value = DrainageState.Durations(I)
            I = I + 1
        End While
        '
        FROGETXT = 1
        FROGETYT = 1
        '
        Call fbClear()
        '
        FROGETXL = 3
        RainfallGrid.RowCount = DrainageState.INENR
        FROGETXL = 0
        FROGETYL = 0

        RainfallGrid.Columns(FROGETXL).HeaderText = "No"
        RainfallGrid.Columns(FROGETXL).Width = 40
        RainfallGrid.Columns(FROGETXL).ReadOnly = True
        RainfallGrid.Columns(FROGETXL).DefaultCellStyle.BackColor = RainfallGrid.ColumnHeadersDefaultCellStyle.BackColor
        RainfallGrid.Columns(FROGETXL).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        FROGETXL = 1
        FROGETYL = 0
        RainfallGrid.Columns(FROGETXL).HeaderText = "年月日"
        RainfallGrid.Columns(FROGETXL).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        FROGETXL = 2
        FROGETYL = 0
        RainfallGrid.Columns(FROGETXL).HeaderText = "雨量(mm)"
        RainfallGrid.Columns(FROGETXL).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        RainfallGrid.Columns(FROGETXL).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Row numbers start at 1 in grid row 0.
        I = FBOFFY
00050:
        If I <= RainfallGrid.Rows.Count Then
            RainfallGrid.Item(0, I - FBOFFY).Value = I
            I = I + 1
            GoTo 00050
        Else
        End If
        Label8.Text = DrainageState.Durations(DrainageState.IJKN).ToString & DrainageState.ITANIS

        N = 1
        Do
            I = 1
            ' INENR equals the row count set above, so every grid row is filled from the arrays.
            While I <= DrainageState.INENR
                Select Case N
                    Case 1
                        If DrainageState.NENS(DrainageState.IJKN, I) = "" Then
                            DrainageState.CS = ""
                        Else
                            DrainageState.CS = CStr(DrainageState.NENS(DrainageState.IJKN, I))
                        End If
                    Case 2
                        DrainageState.CS = DrainageState.URYOS(DrainageState.IJKN, I).ToString
                End Select
                RainfallGrid.Item(N, I - FBOFFY).Value = DrainageState.CS
                I = I + 1
            End While
            N = N + 1
        Loop While N <= 2
        '
        FROGETXL = 1
        FROGETYL = 1
        ' ACOM(1..6) are the six combo entries in CalcPhase order. Entry 2, ACOM2(1) and Frame4's
        ' caption depend on ITOMASHAZEN.
        DrainageState.ACOM(1) = "５公式計算･偏差最小選択"
        If DrainageState.ITOMASHAZEN = 1 Then
            DrainageState.ACOM(2) = "トーマスプロット法"
            Frame4.Text = "ﾄｰﾏｽ法の計算点数"
        Else
            DrainageState.ACOM(2) = "ヘイズンプロット法"
            Frame4.Text = "ﾍｲｽﾞﾝの計算点数"
        End If
        DrainageState.ACOM(3) = "ガンベル法"
        DrainageState.ACOM(4) = "対数正規法"
        DrainageState.ACOM(5) = "岩井法(片側)"
        DrainageState.ACOM(6) = "岩井法(両側)"
        If DrainageState.ITOMASHAZEN = 1 Then
            DrainageState.ACOM2(1) = "トーマス"
        Else
            DrainageState.ACOM2(1) = "ヘイズン"
        End If
        DrainageState.ACOM2(2) = "ガンベル"
        DrainageState.ACOM2(3) = "対数正規"
        DrainageState.ACOM2(4) = "岩井(片)"
        DrainageState.ACOM2(5) = "岩井(両)"
        I = 1
00390:
        If I <= 6 Then
            Combo1.Items.Add(DrainageState.ACOM(I))
            I = I + 1
            GoTo 00390
        Else
        End If
        ' Setting SelectedIndex raises SelectedValueChanged, which writes the same CalcPhase back
        ' and shows or hides Frame4.
        Combo1.SelectedIndex = DrainageState.CalcPhase - 1
        Select Case DrainageState.CalcPhase
            Case 1, 2
                Frame4.Visible = True
                If DrainageState.IGBLS = 1 Then
                    Text3.Visible = False
                    Option5.Text = "上位数点"
                Else
                    Text3.Visible = True
                    Text3.Text = DrainageState.GroupSetting2.ToString '20150130
                    Option5.Text = "上位数点(           )"
                End If
                If DrainageState.IGBLS = 2 Then
                    Option5.Checked = True
                Else
                    Option6.Checked = True
                End If
            Case 3 To 6
                Frame4.Visible = False
        End Select
        If DrainageState.IPURAS = 1 Then
            Option11.Checked = True
        Else
            Option12.Checked = True
        End If
        ' The four ISIKIR options are enabled only with at least two durations; fakei applies the
        ' same rule when the count changes.
        If DurationGrid.Rows.Count >= 2 Then
            Option7.Enabled = True
            Option8.Enabled = True
            Option9.Enabled = True
            Option10.Enabled = True

            Select Case DrainageState.ISIKIR
                Case 1
                    Option7.Checked = True
                Case 2
                    Option8.Checked = True
                Case 3
                    Option9.Checked = True
                Case 4
                    Option10.Checked = True
            End Select
        Else
            Option7.Enabled = False
            Option8.Enabled = False
            Option9.Enabled = False
            Option10.Enabled = False

            Option7.Checked = False
            Option8.Checked = False
            Option9.Checked = False
            Option10.Checked = False
        End If
        ' Each ReportPrinter call is preceded by its own GX1/GY1 pair, so the four previews get
        ' different positions.
        DrainageState.RitCOLORNO1()
        DrainageState.GX1 = 200
        DrainageState.GY1 = 450
        Call ReportPrinter.KIMIP1(PBKimijima)
        DrainageState.GX1 = 1400
        DrainageState.GY1 = 450
        Call ReportPrinter.ISIGP1(PBKuno)
        DrainageState.GX1 = 3000
        DrainageState.GY1 = 450
        Call ReportPrinter.SHERP1(PBSherman)
        DrainageState.GX1 = 4100
        DrainageState.GY1 = 450
        Call ReportPrinter.TALBP1(PBTalbot)
        Select Case DrainageState.ISIKIR
            Case 1
                Option7.Checked = True
            Case 2
                Option8.Checked = True
            Case 3
                Option9.Checked = True
            Case 4
                Option10.Checked = True
        End Select
        If Text1.Visible Then
        End If
        ' Setting the current cell raises DurationGrid_CurrentCellChanged, which sets IJKN to the
        ' first duration and redraws the rainfall table.
        DurationGrid.CurrentCell = DurationGrid.Item(1, 0)
        RainfallGrid.CurrentCell = RainfallGrid.Item(1, 0)

        ' Centres the client area on the display.
        Dim x As Double = GeneralUtilities.GetDisplayWidth() / 2 - Me.ClientSize.Width / 2
        Dim y As Double = GeneralUtilities.GetDisplayHeight() / 2 - Me.ClientSize.Height / 2

        Me.Location = New Point(x, y)

        MaximizeBox = False

        Label11.ReadOnly = True
        Label11.BorderStyle = BorderStyle.None
        ' Label11 is a read-only rich text box; bullets are turned on and off around each help
        ' line.
        Label11.SelectedText = "年月日の入力" & vbCrLf & vbCrLf
        Label11.SelectionBullet = True
        Label11.SelectedText = "初年度の年月日を入力したあとﾘﾀｰﾝ2回で次年度欄に+1年度･同月日を自動入力。又は次年度欄にﾏｳｽ右ｸﾘｯｸで同機能(連続可)" & vbCr
        Label11.SelectionBullet = False
        Label11.SelectedText = vbCrLf
        Label11.SelectionBullet = True
        Label11.SelectedText = "年月日が入力されている欄に月日のみを入力すると欄の年と入力した月日を表示"
        Label11.Size = New System.Drawing.Size(Me.ClientSize.Width - Label11.Location.X - 8, Label11.Height)
        Label12.Size = New System.Drawing.Size(Me.ClientSize.Width - Label12.Location.X - 8, Label12.Height)

        Dim ppp = Label11.Location
        If Label11.Visible Then
        End If
        'デフォルトのアイコンとは別のアイコンに変更する
        Me.Icon = My.Resources.SuperRIT_32
        '
        iniuxt = Text1.Text
        iniuxl = Text2.Text
        DurationGrid.StandardTab = True
        RainfallGrid.StandardTab = True

        ' クライアント領域を調整
        For Each C As Control In Me.Controls
            GeneralUtilities.ControlHeightSet(C, _menuBarSize)
        Next

        ' The client height ends 8 pixels below Command21.
        Me.ClientSize = New Size(Me.ClientSize.Width, Me.Command21.Location.Y + Me.Command21.Size.Height + 8)
        '
        Frame1.TabStop = True
        Frame1.TabIndex = 0
        Option1.TabStop = True
        Option1.TabIndex = 0
        Option2.TabStop = True
        Option2.TabIndex = 1
        Text1.TabStop = True
        Text1.TabIndex = 2

        DurationGrid.TabStop = True
        DurationGrid.TabIndex = 1

        Frame2.TabStop = True
        Frame2.TabIndex = 2
        Option3.TabStop = True
        Option3.TabIndex = 0
        Option4.TabStop = True
        Option4.TabIndex = 1
        Text2.TabStop = True
        Text2.TabIndex = 2

        Frame3.TabStop = True
        Frame3.TabIndex = 3
        Command1.TabStop = True
        Command1.TabIndex = 0
        Command2.TabStop = True
        Command2.TabIndex = 1
        RainfallGrid.TabStop = True
        RainfallGrid.TabIndex = 4

        Command4.TabStop = True
        Command4.TabIndex = 5
        Command5.TabStop = True
        Command5.TabIndex = 6
        Command3.TabStop = True
        Command3.TabIndex = 7
        Combo1.TabStop = True
        Combo1.TabIndex = 8

        Frame4.TabStop = True
        Frame4.TabIndex = 9
        Option6.TabStop = True
        Option6.TabIndex = 0
        Option5.TabStop = True
        Option5.TabIndex = 1
        Text3.TabStop = True
        Text3.TabIndex = 2

        GroupBox1.TabStop = True
        GroupBox1.TabIndex = 10
        Option11.TabStop = True
        Option11.TabIndex = 0
        Option12.TabStop = True
        Option12.TabIndex = 1

        GBTypeSelect.TabStop = True
        GBTypeSelect.TabIndex = 11
        Option7.TabStop = True
        Option7.TabIndex = 0
        Option8.TabStop = True
        Option8.TabIndex = 1
        Option9.TabStop = True
        Option9.TabIndex = 2
        Option10.TabStop = True
        Option10.TabIndex = 3

        Command20.TabStop = True
        Command20.TabIndex = 12
        Command21.TabStop = True
        Command21.TabIndex = 13

    End Sub

    Private Sub Option1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Option1.Click
    End Sub

    Private Sub Option1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Option1.MouseUp
    End Sub

    Private Sub Option10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Option10.Click
    End Sub

    Private Sub Option10_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Option10.MouseUp
        If Command21.Visible Then
        End If
    End Sub

    Private Sub Option11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Option11.Click
    End Sub

    Private Sub Option11_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Option11.MouseUp
        If DurationGrid.Rows.Count >= 2 Then
            Select Case DrainageState.ISIKIR
                Case 1
                    If Option7.Visible Then
                    End If
                Case 2
                    If Option8.Visible Then
                    End If
                Case 3
                    If Option9.Visible Then
                    End If
                Case 4
                    If Option10.Visible Then
                    End If
            End Select
        End If
    End Sub

    Private Sub Option12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Option12.Click
    End Sub

    Private Sub Option12_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Option12.MouseUp
        If DurationGrid.Rows.Count >= 2 Then
            Select Case DrainageState.ISIKIR
                Case 1
                    If Option7.Visible Then
                    End If
                Case 2
                    If Option8.Visible Then
                    End If
                Case 3
                    If Option9.Visible Then
                    End If
                Case 4
                    If Option10.Visible Then
                    End If
            End Select
        End If
    End Sub

    Private Sub Option2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Option2.Click
    End Sub

    Private Sub Option2_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Option2.MouseUp
    End Sub

    Private Sub Option3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Option3.Click
    End Sub

    Private Sub Option3_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Option3.MouseUp
    End Sub

    Private Sub Option4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Option4.Click
    End Sub

    Private Sub Option4_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Option4.MouseUp
    End Sub

    Private Sub Option5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Option5.Click
    End Sub

    Private Sub Option5_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Option5.MouseUp
        If Text3.Visible Then
        End If
    End Sub

    Private Sub Option6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Option6.Click
    End Sub

    Private Sub Option6_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Option6.MouseUp
        If DrainageState.IPURAS = 1 Then
            If Option11.Visible Then
            End If
        Else
            If Option12.Visible Then
            End If
        End If
    End Sub

    Private Sub Option7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Option7.Click
    End Sub

    Private Sub Option7_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Option7.MouseUp
        If Command21.Visible Then
        End If
    End Sub

    Private Sub Option8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Option8.Click
    End Sub

    Private Sub Option8_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Option8.MouseUp
        If Command21.Visible Then
        End If
    End Sub

    Private Sub Option9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Option9.Click
    End Sub

    Private Sub Option9_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Option9.MouseUp
        If Command21.Visible Then
        End If
    End Sub

    Private Sub Text1_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Text1.Enter
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Text1.KeyDown
        ' Moving focus raises Text1.Leave, so pressing Enter also applies the count through fakei.
        If e.KeyCode = Keys.Enter Then
            DurationGrid.Focus()
        End If
    End Sub

    Private Sub Text2_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Text2.Enter
    End Sub

    Private Sub Text1_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Text1.Leave
        fakei()
    End Sub

    Private Sub Text2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Text2.KeyDown
        ' Moving focus raises Text2.Leave, so pressing Enter also applies the count through fbnen.
        If e.KeyCode = Keys.Enter Then
            RainfallGrid.Focus()
        End If
    End Sub

    Private Sub Text3_Enter1(ByVal sender As Object, ByVal e As EventArgs) Handles Text3.Enter
        ' Entering the box shows the stored value, dropping any text that was not yet stored.
        Text3.Text = DrainageState.GroupSetting2.ToString '20150130
    End Sub

    Private Sub Text3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Text3.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Val then CInt stores the number; 0 or less is still stored, and only the message is
            ' shown.
            DrainageState.GroupSetting2 = CInt(Val(Text3.Text.Trim))
            If DrainageState.GroupSetting2 <= 0 Then
                MsgBox("上位点数は" & vbCrLf & "0より大きい数値を入力のこと")

                Exit Sub

            End If
            If DrainageState.IPURAS = 1 Then
                If Option11.Visible Then
                End If
            Else
                If Option12.Visible Then
                End If
            End If
        End If
    End Sub

    Private Sub Text3_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Text3.Leave
        ' The text is replaced by the stored integer, e.g. "12.7" becomes "13".
        DrainageState.GroupSetting2 = CInt(Val(Text3.Text.Trim))
        Text3.Text = DrainageState.GroupSetting2.ToString '20150130
        If DrainageState.GroupSetting2 <= 0 Then
            MsgBox("上位点数は" & vbCrLf & "0より大きい数値を入力のこと")

            Exit Sub

        End If
    End Sub

    Private Sub EDmnuMD1_Click(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles EditMenu1.ItemClicked
        EDMENUNO = 0
        ' Index of the clicked item in the context menu; 0 and indexes above 3 leave EDMENUNO at
        ' 0.
        Dim i As Integer = DirectCast(sender, ContextMenuStrip).Items.IndexOf(e.ClickedItem)
        Select Case i
            Case 1 To 3
                EDMENUNO = i
        End Select
    End Sub

    ''' <summary>
    ''' Moves to the previous duration and wraps around: from row 2, IJKN becomes 2 and grid row 1
    ''' is selected; from row 0, IJKN becomes Rows.Count and the last row is selected. Setting the
    ''' current cell redraws the rainfall table through CurrentCellChanged.
    ''' </summary>
    Private Sub Command1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command1.Click
        Dim R As Integer
        R = DurationGrid.CurrentCell.RowIndex
        If R = 0 Then
            DrainageState.IJKN = DurationGrid.Rows.Count - 1 + FAOFFY
        Else
            DrainageState.IJKN = R - 1 + FAOFFY
        End If
00180:
        DurationGrid.CurrentCell = DurationGrid.Item(1, DrainageState.IJKN - FAOFFY)
        FROGETYT = DrainageState.IJKN
    End Sub

    ''' <summary>
    ''' Moves to the next duration and wraps around: from the last row, IJKN becomes 1 and grid row
    ''' 0 is selected; from row R, IJKN is R + 2, grid row R + 1.
    ''' </summary>
    Private Sub Command2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command2.Click
        Dim R As Integer
        R = DurationGrid.CurrentCell.RowIndex
        If R = DurationGrid.Rows.Count - 1 Then
            DrainageState.IJKN = FAOFFY
        Else
            DrainageState.IJKN = R + 1 + FAOFFY
        End If
00180:
        DurationGrid.CurrentCell = DurationGrid.Item(1, DrainageState.IJKN - FAOFFY)
        FROGETYT = DrainageState.IJKN
    End Sub

    Private Sub DurationGrid_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DurationGrid.MouseDown
        ' Records the current cell, as it was before the click, in logical coordinates.
        FROGETXT = DurationGrid.CurrentCellAddress.X + FAOFFX
        FROGETYT = DurationGrid.CurrentCellAddress.Y + FAOFFY
        Dim pos As System.Drawing.Point = System.Windows.Forms.Cursor.Position

        Select Case e.Button
            Case MouseButtons.Right
            Case Else
                Exit Sub
        End Select
    End Sub

    Private Sub RainfallGrid_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles RainfallGrid.MouseDown
        FROGETXL = RainfallGrid.CurrentCellAddress.X + FBOFFX
        FROGETYL = RainfallGrid.CurrentCellAddress.Y + FBOFFY
        Dim pos As System.Drawing.Point = System.Windows.Forms.Cursor.Position

        Select Case e.Button
            Case MouseButtons.Right
            Case Else
                Exit Sub
        End Select
        '
    End Sub

    ''' <summary>
    ''' Selects RainfallGrid cells in columns L1..L2 and rows L3..L4, using raw grid indexes without
    ''' offsets.
    ''' </summary>
    Private Sub faSet(ByVal L1 As Integer, ByVal L2 As Integer, ByVal L3 As Integer, ByVal L4 As Integer)
        '
        Dim I As Integer, J As Integer
        J = L1
        While J <= L2
            I = L3
            While I <= L4
                RainfallGrid.Item(J, I).Selected = True
                I = I + 1
            End While
            J = J + 1
        End While
    End Sub

    Private Function faKeyPressed() As String
        ' Reads the DurationGrid cell named by FROGETXT/FROGETYT; its overload with a string
        ' argument writes that cell.
        Return CStr(DurationGrid.Item(FROGETXT, FROGETYT - FAOFFY).Value)
    End Function

    Private Function FbKeyPressed() As String
        ' Reads the RainfallGrid cell named by FROGETXL/FROGETYL; its overload with a string
        ' argument writes that cell.
        Return CStr(RainfallGrid.Item(FROGETXL, FROGETYL - FBOFFY).Value)
    End Function

    Private Sub DurationGrid_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DurationGrid.CellEnter
        '
    End Sub

    Private Sub DurationGrid_CellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DurationGrid.CellLeave
        '
    End Sub

    Private Sub RainfallGrid_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles RainfallGrid.CellEnter
        '
    End Sub

    ''' <summary>
    ''' After an edit, a date goes through NMDseiri and is blanked in both the array and the cell
    ''' when rejected; a rainfall goes through Val. III1 is set first because NMDseiri and
    ''' ReportInvalidDate read it. A month.day entry borrows its year from FROPAITEXT as last
    ''' captured in RainfallGrid_Enter.
    ''' </summary>
    Private Sub RainfallGrid_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles RainfallGrid.CellEndEdit
        FROGETXL = RainfallGrid.CurrentCellAddress.X + FBOFFX
        FROGETYL = RainfallGrid.CurrentCellAddress.Y + FBOFFY
        DrainageState.III1 = FROGETYL

        Select Case FROGETXL
            Case 1
                DrainageState.NENS(DrainageState.IJKN, FROGETYL) = FbKeyPressed()
                If NMDseiri(1) = False Then
                    DrainageState.NENS(DrainageState.IJKN, FROGETYL) = ""
                End If
                FbKeyPressed(DrainageState.NENS(DrainageState.IJKN, FROGETYL))
            Case 2
                DrainageState.URYOS(DrainageState.IJKN, FROGETYL) = CType(Val(FbKeyPressed().Trim), Single)
                FbKeyPressed(DrainageState.URYOS(DrainageState.IJKN, FROGETYL).ToString)
        End Select
    End Sub

    ''' <summary>
    ''' Switches to era mode: IREKI 1, Label5 shown instead of Label6, and BestYearText reset.
    ''' Stored dates are not converted.
    ''' </summary>
    Private Sub Option3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Option3.CheckedChanged
        If Option3.Checked Then
            DrainageState.IREKI = 1
            Label5.Visible = True
            Label6.Visible = False
            DrainageState.BestYearText = "@@@@@@@@@@"
            If Text2.Visible Then
            End If
            '
            If RainfallGrid.Columns.Count > 0 And RainfallGrid.Rows.Count > 0 Then
                RainfallGrid.CurrentCell = RainfallGrid.Item(1, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches to year-number mode: IREKI 2, Label6 shown instead of Label5, and BestYearText
    ''' reset.
    ''' </summary>
    Private Sub Option4_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Option4.CheckedChanged
        If Option4.Checked Then
            DrainageState.IREKI = 2
            Label5.Visible = False
            Label6.Visible = True
            DrainageState.BestYearText = "@@@@@@@@@@"
            If Text2.Visible Then
            End If
            '       
            If RainfallGrid.Columns.Count > 0 And RainfallGrid.Rows.Count > 0 Then
                RainfallGrid.CurrentCell = RainfallGrid.Item(1, 0)
            End If
        End If
    End Sub

    Private Sub Text2_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Text2.Leave
        fbnen()
    End Sub

    ''' <summary>
    ''' Sets the unit to minutes (ITANI 1) and shows it in the duration header and Label8; the
    ''' values in Durations are kept.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Option1.CheckedChanged
        If Option1.Checked Then
            DrainageState.ITANI = 1
            DrainageState.ITANIS = "分"
            FROGETXT = 1
            FROGETYT = 0
            DurationGrid.Columns(FROGETXT).HeaderText = "継続時間(" & DrainageState.ITANIS & ")"
            Label8.Text = (DrainageState.Durations(DrainageState.IJKN).ToString & DrainageState.ITANIS)
            FROGETXT = 1
            FROGETYT = 1
            If Text1.Visible Then
            End If
01410:
            If DurationGrid.Columns.Count > 0 And DurationGrid.Rows.Count > 0 Then
                DurationGrid.CurrentCell = DurationGrid.Item(1, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the unit to hours (ITANI 2), with the same header and label update as Option1.
    ''' </summary>
    Private Sub Option2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Option2.CheckedChanged
        If Option2.Checked Then
            DrainageState.ITANI = 2
            DrainageState.ITANIS = "時間"
            FROGETXT = 1
            FROGETYT = 0
            DurationGrid.Columns(FROGETXT).HeaderText = "継続時間(" & DrainageState.ITANIS & ")"
            Label8.Text = (DrainageState.Durations(DrainageState.IJKN).ToString & DrainageState.ITANIS)
            FROGETXT = 1
            FROGETYT = 1
            If Text1.Visible Then
            End If
01410:
            If DurationGrid.Columns.Count > 0 And DurationGrid.Rows.Count > 0 Then
                DurationGrid.CurrentCell = DurationGrid.Item(1, 0)
            End If
        End If
    End Sub

    Private Sub Option11_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Option11.CheckedChanged
        If Option11.Checked Then DrainageState.IPURAS = 1
    End Sub

    Private Sub Option12_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Option12.CheckedChanged
        If Option12.Checked Then DrainageState.IPURAS = 2
    End Sub

    ''' <summary>
    ''' IGBLS 1 hides the Text3 count box; Option5 (IGBLS 2) shows it with GroupSetting2.
    ''' </summary>
    Private Sub Option6_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Option6.CheckedChanged
        If Option6.Checked Then
            Text3.Visible = False
            Option5.Text = "上位数点"
            DrainageState.IGBLS = 1
        End If
    End Sub

    Private Sub Option5_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Option5.CheckedChanged
        If Option5.Checked Then
            Text3.Visible = True
            Text3.Text = DrainageState.GroupSetting2.ToString '20150130
            Option5.Text = "上位数点(           )"
            DrainageState.IGBLS = 2
        End If
    End Sub

    Private Sub Option7_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Option7.CheckedChanged
        ' ISIKIR follows the checked option: Option7 to Option10 give 1 to 4.
        If Option7.Checked Then DrainageState.ISIKIR = 1
    End Sub

    Private Sub Option8_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Option8.CheckedChanged
        If Option8.Checked Then DrainageState.ISIKIR = 2
    End Sub

    Private Sub Option9_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Option9.CheckedChanged
        If Option9.Checked Then DrainageState.ISIKIR = 3
    End Sub

    Private Sub Option10_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Option10.CheckedChanged
        If Option10.Checked Then DrainageState.ISIKIR = 4
    End Sub

    Private Sub faKeyPressed(ByVal T As String)
        DurationGrid.Item(FROGETXT, FROGETYT - FAOFFY).Value = T
    End Sub
    Private Sub FbKeyPressed(ByVal T As String)
        RainfallGrid.Item(FROGETXL, FROGETYL - FBOFFY).Value = T
    End Sub

    Private Sub DurationGrid_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles DurationGrid.CellBeginEdit
    End Sub

    ''' <summary>
    ''' Stores Val of the edited cell, so "15min" stores 15 and text without a number stores 0.
    ''' Column 0 is read-only, so the edited cell is the duration column.
    ''' </summary>
    Private Sub DurationGrid_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DurationGrid.CellEndEdit
        FROGETXT = DurationGrid.CurrentCellAddress.X + FAOFFX
        FROGETYT = DurationGrid.CurrentCellAddress.Y + FAOFFY
        DrainageState.Durations(FROGETYT) = CInt(Val(faKeyPressed().Trim))
        Call PageMoveCtl(CType(sender, DataGridView))
    End Sub

    ''' <summary>
    ''' Text1 leave: the count must be at least 1. A rejected entry restores iniuxt and keeps the
    ''' focus here. Shrinking the count keeps the hidden Durations values; Command21_Click
    ''' zeroes them before calculation.
    ''' </summary>
    Private Sub fakei()
        ' CInt rounds, so "3.6" becomes 4 and the box shows "4".
        DrainageState.IKEIN = CInt(Val(Text1.Text.Trim))
        Text1.Text = DrainageState.IKEIN.ToString
        '
        If DrainageState.IKEIN < 1 Then
            MsgBox("継続時間数は" & vbCrLf & "少なくとも1以上の数値を入力のこと")

            Text1.Text = iniuxt
            '
            Text1.Focus()
            Text1.SelectAll()
            Exit Sub

        End If
        iniuxt = Text1.Text
        If DrainageState.IKEIN >= 2 Then
            Option7.Enabled = True
            Option8.Enabled = True
            Option9.Enabled = True
            Option10.Enabled = True
            Select Case DrainageState.ISIKIR
                Case 1
                    Option7.Checked = True
                Case 2
                    Option8.Checked = True
                Case 3
                    Option9.Checked = True
                Case 4
                    Option10.Checked = True
            End Select
        Else
            Option7.Enabled = False
            Option8.Enabled = False
            Option9.Enabled = False
            Option10.Enabled = False

            Option7.Checked = False
            Option8.Checked = False
            Option9.Checked = False
            Option10.Checked = False
        End If

        ' Changing RowCount keeps existing rows; each row's number and Durations value is written
        ' again, and the rainfall arrays are not touched.
        DurationGrid.RowCount = DrainageState.IKEIN

        Dim I As Integer
        I = FAOFFY
        While I <= DurationGrid.Rows.Count
            DurationGrid.Item(0, I - FAOFFY).Value = I
            I = I + 1
        End While
        I = 1
        While I <= DrainageState.IKEIN
            DurationGrid.Item(1, I - FAOFFY).Value = DrainageState.Durations(I).ToString
            I = I + 1
        End While
        If DurationGrid.Visible Then
        End If
    End Sub

    ''' <summary>
    ''' Applies the rainfall count from Text2, which must be at least 10. It resizes RainfallGrid
    ''' and renumbers it, then sets IJKN to 1 and redraws duration 1's data without moving
    ''' DurationGrid's current row. Entries past the new count stay in NENS and URYOS until
    ''' Command21_Click clears them.
    ''' </summary>
    Private Sub fbnen()
        '       
        Dim I As Integer, J As Integer, W As Integer
        DrainageState.INENR = CInt(Val(Text2.Text.Trim))
        '
        If DrainageState.INENR < 10 Then
            MsgBox("雨量データ数は" & vbCrLf & "少なくとも１０個以上とすること")

            Text2.Text = iniuxl
            '
            Text2.Focus()
            Text2.SelectAll()
            Exit Sub

        End If
        iniuxl = Text2.Text
        RainfallGrid.RowCount = DrainageState.INENR
        I = FBOFFY
        While I <= RainfallGrid.Rows.Count
            RainfallGrid.Item(0, I - FBOFFY).Value = I
            I = I + 1
        End While
        '       
        DrainageState.IJKN = 1 '20150217
        W = 1
        Do
            J = 1
            While J <= DrainageState.INENR
                Select Case W
                    Case 1
                        If String.IsNullOrEmpty(DrainageState.NENS(DrainageState.IJKN, J)) Then
                            DrainageState.CS = ""
                        Else
                            DrainageState.CS = CStr(DrainageState.NENS(DrainageState.IJKN, J))
                        End If
                    Case 2
                        DrainageState.CS = DrainageState.URYOS(DrainageState.IJKN, J).ToString()
                End Select
                RainfallGrid.Item(W, J - FBOFFY).Value = DrainageState.CS
                J = J + 1
            End While
            W = W + 1
        Loop While W <= 2
        If RainfallGrid.Visible Then RainfallGrid.CurrentCell = RainfallGrid.Item(1, 0)
    End Sub

    Private Sub EDmnuMD1_Click2(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Only a cell in column 1 changes IJKN and redraws the rows; ShowRainfall then redraws columns
    ''' 1 and 2 for whichever IJKN is in effect.
    ''' </summary>
    Private Sub DurationGrid_CurrentCellChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DurationGrid.CurrentCellChanged
        FROGETXT = DurationGrid.CurrentCellAddress.X + FAOFFX
        FROGETYT = DurationGrid.CurrentCellAddress.Y + FAOFFY
        If FROGETXT = 1 Then
            DrainageState.IJKN = FROGETYT
            RefreshRainfallRows()
        End If

        Call PageMoveCtl(CType(sender, DataGridView))
        ShowRainfall()
    End Sub

    Private Sub PageMoveCtl(ByVal dg As DataGridView)
        Dim X As Integer
        ' Label8 shows the duration of DurationGrid's current row, found through its RowIndex, not
        ' IJKN.
        X = dg.CurrentCell.RowIndex
        Label8.Text = (DrainageState.Durations(X + FAOFFY).ToString & DrainageState.ITANIS)
    End Sub

    Private Sub Text1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Text1.TextChanged
        ' Returns the current cell to the first data cell, which through CurrentCellChanged also
        ' selects duration 1.
        If DurationGrid.Columns.Count > 0 And DurationGrid.Rows.Count > 0 Then
            DurationGrid.CurrentCell = DurationGrid.Item(1, 0)
        End If
    End Sub

    Private Sub Text2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Text2.TextChanged
        If RainfallGrid.Columns.Count > 0 And RainfallGrid.Rows.Count > 0 Then
            RainfallGrid.CurrentCell = RainfallGrid.Item(1, 0)
        End If
    End Sub

    Private Sub Combo1_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Combo1.SelectedValueChanged
        ' CalcPhase is SelectedIndex + 1; Frame4 and its count options apply only to CalcPhase 1
        ' and 2.
        DrainageState.CalcPhase = Combo1.SelectedIndex + 1
        Select Case DrainageState.CalcPhase
            Case 1, 2
                Frame4.Visible = True
                If DrainageState.IGBLS = 1 Then
                    Text3.Visible = False
                    Option5.Text = "上位数点"
                Else
                    Text3.Visible = True
                    Text3.Text = DrainageState.GroupSetting2.ToString
                    Option5.Text = "上位数点"
                End If
            Case 3 To 6
                Frame4.Visible = False
        End Select
        Select Case DrainageState.CalcPhase
            Case 1, 2
                If DrainageState.IGBLS = 1 Then
                    If Option6.Visible Then
                    End If
                Else
                    If Option5.Visible Then
                    End If
                End If
            Case 3 To 6
                If DrainageState.IPURAS = 1 Then
                    If Option11.Visible Then
                    End If
                Else
                    If Option12.Visible Then
                    End If
                End If
        End Select
    End Sub

    Private Sub DurationGrid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DurationGrid.KeyDown
        ' Ctrl+C is left to the grid's own copy. Ctrl+X copies the selection to the clipboard
        ' before deleting, and Delete deletes without touching the clipboard.
        If e.Control And e.KeyCode = Keys.C Then
        ElseIf e.Control And e.KeyCode = Keys.V Then
            Call GyppasteFa()
        ElseIf e.Control And e.KeyCode = Keys.X Then
            Clipboard.SetDataObject(DurationGrid.GetClipboardContent())
            Call GypcutFa()
        ElseIf e.KeyCode = Keys.Delete Then
            Call GypcutFa()
        Else
        End If
    End Sub

    Private Sub RainfallGrid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles RainfallGrid.KeyDown
        If e.Control And e.KeyCode = Keys.C Then
        ElseIf e.Control And e.KeyCode = Keys.V Then
            Call GyppasteFb()
        ElseIf e.Control And e.KeyCode = Keys.X Then
            Clipboard.SetDataObject(RainfallGrid.GetClipboardContent())
            Call GypcutFb()
        ElseIf e.KeyCode = Keys.Delete Then
            Call GypcutFb()
        Else
        End If
    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Text1.KeyPress
    End Sub

    Private Sub Text2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Text2.KeyPress
    End Sub

    Private Sub 切り取りCTRLXToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutDuration.Click
        ' Menu cut does the same as Ctrl+X.
        Clipboard.SetDataObject(DurationGrid.GetClipboardContent())
        Call GypcutFa()
    End Sub

    Private Sub CopyFa_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyFa.Click
        Clipboard.SetDataObject(DurationGrid.GetClipboardContent())
    End Sub

    Private Sub fa_Paste(ByVal sender As Object, ByVal e As EventArgs) Handles PasteFa.Click
        Call GyppasteFa()
    End Sub

    Private Sub CutRainfall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutRainfall.Click
        Clipboard.SetDataObject(RainfallGrid.GetClipboardContent())
        Call GypcutFb()
    End Sub

    Private Sub CopyFb_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyFb.Click
        Clipboard.SetDataObject(RainfallGrid.GetClipboardContent())
    End Sub

    Private Sub fb_Paste(ByVal sender As Object, ByVal e As EventArgs) Handles PasteFb.Click
        Call GyppasteFb()
    End Sub

    ''' <summary>
    ''' After pasting, every row is read back into Durations. The loop stops at the smaller of
    ''' the last grid row and Durations.Length - FAOFFY.
    ''' </summary>
    Private Sub GyppasteFa()
        Dim I As Integer
        ' The pasted text goes into the cells first, then the arrays are read back from every row.
        GeneralUtilities.PasteDataGridView(DurationGrid)
        FROGETXT = 1
        For I = 0 To If(DurationGrid.Rows.Count - 1 < DrainageState.Durations.Length - FAOFFY, DurationGrid.Rows.Count - 1, DrainageState.Durations.Length - FAOFFY)
            FROGETYT = I + FAOFFY
            DrainageState.Durations(FROGETYT) = CInt(Val(faKeyPressed().Trim))
        Next
    End Sub

    Private Sub GyppasteFb()
        Dim I As Integer, W As Integer
        GeneralUtilities.PasteDataGridView(RainfallGrid)
        For I = 0 To If(RainfallGrid.Rows.Count - 1 < DrainageState.NENS.GetLength(1) - FBOFFY, RainfallGrid.Rows.Count - 1, DrainageState.NENS.GetLength(1) - FBOFFY)
            For W = 1 To 2
                ' Each pasted row is stored as in CellEndEdit: the date through NMDseiri, blanked
                ' if rejected, and the rainfall through Val.
                FROGETYL = I + FBOFFY
                FROGETXL = W + FBOFFX
                DrainageState.III1 = FROGETYL
                Select Case FROGETXL
                    Case 1
                        DrainageState.NENS(DrainageState.IJKN, FROGETYL) = FbKeyPressed()
                        If NMDseiri(1) = False Then
                            DrainageState.NENS(DrainageState.IJKN, FROGETYL) = ""
                        End If
                        FbKeyPressed(DrainageState.NENS(DrainageState.IJKN, FROGETYL))
                    Case 2
                        DrainageState.URYOS(DrainageState.IJKN, FROGETYL) = CType(Val(FbKeyPressed().Trim), Single)
                        FbKeyPressed(DrainageState.URYOS(DrainageState.IJKN, FROGETYL).ToString)
                End Select
            Next
        Next
    End Sub

    ''' <summary>
    ''' Cleared cells are read back through Val, so each becomes 0 in Durations.
    ''' </summary>
    Private Sub GypcutFa()
        Dim I As Integer
        Dim cols As ColProp() = New ColProp() {New ColProp(1, "0")}
        GeneralUtilities.DeleteDataGridView(DurationGrid, cols)
        FROGETXT = 1
        For I = 0 To If(DurationGrid.Rows.Count - 1 < DrainageState.Durations.Length - FAOFFY, DurationGrid.Rows.Count - 1, DrainageState.Durations.Length - FAOFFY)
            FROGETYT = I + FAOFFY
            DrainageState.Durations(FROGETYT) = CInt(Val(faKeyPressed().Trim))
        Next
    End Sub

    Private Sub GypcutFb()
        Dim I As Integer, W As Integer
        ' Column 1 is paired with "" and column 2 with "0".
        Dim cols As ColProp() = New ColProp() {New ColProp(1, ""), New ColProp(2, "0")}
        GeneralUtilities.DeleteDataGridView(RainfallGrid, cols)
        ' Every row is read back afterwards. An emptied date stays empty because NMDseiri accepts
        ' empty text, and a rainfall cell without a number becomes 0.
        For I = 0 To If(RainfallGrid.Rows.Count - 1 < DrainageState.NENS.GetLength(1) - FBOFFY, RainfallGrid.Rows.Count - 1, DrainageState.NENS.GetLength(1) - FBOFFY)
            For W = 1 To 2
                FROGETYL = I + FBOFFY
                FROGETXL = W + FBOFFX
                DrainageState.III1 = FROGETYL
                Select Case FROGETXL
                    Case 1
                        DrainageState.NENS(DrainageState.IJKN, FROGETYL) = FbKeyPressed()
                        If NMDseiri(1) = False Then
                            DrainageState.NENS(DrainageState.IJKN, FROGETYL) = ""
                        End If
                        FbKeyPressed(DrainageState.NENS(DrainageState.IJKN, FROGETYL))
                    Case 2
                        DrainageState.URYOS(DrainageState.IJKN, FROGETYL) = CType(Val(FbKeyPressed().Trim), Single)
                        FbKeyPressed(DrainageState.URYOS(DrainageState.IJKN, FROGETYL).ToString)
                End Select
            Next
        Next
    End Sub
End Class
End Namespace
