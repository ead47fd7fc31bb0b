' Fills the shared grid Naiyo with outlet-facility tables for the entry selected by CurrentRow and
' ColumnIndex2, draws them with DrawTable, and advances the page line position CurrentValue.
' SUB4_PGJoken21Sub4 builds an orifice-parameter table whose headers come from HIMON2.
' PGJoken21Sub5 builds the main facility table, whose headers come from WriteTableHeaders, then
' prints footnotes and calls PGJoken21Sub6. Both routines first scan every case and step, setting
' the AxisStepX/AxisStepY/AxisOffset flags that WriteTableHeaders reads, then call PRZERO, write
' headers into Naiyo rows 2 and 3, fill body rows from row 4 down, and size and draw the table.
Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Draws one table line per step of each printed case: step number, facility name, sill height
    ''' HL, and for step codes 1, 2, 7 and 8 a shape mark plus values under the orifice length L,
    ''' loss coefficient λ and roughness n headers.
    ''' </summary>
    Sub SUB4_PGJoken21Sub4()
        ' The flags are reset on every call, so they describe only the entry now being printed;
        ' they stay set in shared state after return.
        AxisStepX = 0
        AxisStepY = 0
        AxisOffset = 0
        Dim ITu1 As Integer
        Dim ITu2 As Integer
        Dim ITu3 As Integer

        ' Pre-scan: every step code of every case is checked before anything is written, so the
        ' flags reflect the whole entry and not just the cases that pass the print filter below.
        ITu1 = IORIF(CurrentRow, ColumnIndex2)
        RowIndex = 1
        While RowIndex <= ITu1
            ITu2 = IORSU(CurrentRow, ColumnIndex2) + 1
            ColumnIndex = 1
            While ColumnIndex <= ITu2
                ITu3 = IORDMNOLD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex)
                Select Case ITu3
                    ' Any code in this set wins over code 4: AxisStepX is raised below only when a
                    ' 4 appears and none of these codes does.
                    Case 3, 5, 9, 10, 11, 12
                        AxisStepY = 1
                    Case 4
                        AxisOffset = 1
                End Select
                ColumnIndex = ColumnIndex + 1
            End While
            RowIndex = RowIndex + 1
        End While

        If AxisStepY = 0 And AxisOffset = 1 Then
            AxisStepX = 1
        End If

        PRZERO()

        ' _columnIndex counts table lines, and each line is written to Naiyo row 1 + _columnIndex,
        ' so starting at 2 puts the first body line in row 4, under the two header rows.
        _columnIndex = 2
        HIMON2()
        ICNT = 0
        ITu1 = IORIF(CurrentRow, ColumnIndex2)
        RowIndex = 1
        While RowIndex <= ITu1
            ' ICASEA1 = 1 prints every case; ICASEA1 = 2 prints only the case whose number equals
            ' PatternFactor for this entry.
            If ICASEA1 = 1 Or (ICASEA1 = 2 And RowIndex = PatternFactor(CurrentRow, ColumnIndex2)) Then
                ' Cases whose ISTCA flag is not 1 add no lines at all.
                If ISTCA(CurrentRow, ColumnIndex2, RowIndex) = 1 Then
                    ' Forces at most one page break per call, before the first printed case, when
                    ' the step count times IPRCSU exceeds 40; for example IORSU = 4 and IPRCSU = 9
                    ' give 5 × 9 = 45, so a new page is started.
                    If ICNT = 0 And (((IORSU(CurrentRow, ColumnIndex2) + 1) * IPRCSU) > 40) Then
                        ICNT = 1
                        PRPAGE(1)
                        PrintNewPage()
                        ' After the new page the line position is reset and the headers are
                        ' written again, because the new page needs its own header rows.
                        CurrentValue = -1
                        HIMON2()
                    End If
                    ' Each printed case opens a new line, and the case label goes in column 1 of
                    ' that line.
                    _columnIndex = _columnIndex + 1
                    ' In single-case mode the chosen case is always labelled "No 1", whatever its
                    ' actual number.
                    If ICASEA1 = 2 And RowIndex = PatternFactor(CurrentRow, ColumnIndex2) Then
                        Naiyo(1 + _columnIndex, 1) = "No 1"
                    Else
                        Naiyo(1 + _columnIndex, 1) = "No" & format2(RowIndex, "#0")
                    End If
                    ' There are IORSU + 1 steps per case; the last step (ColumnIndex = IORSU + 1)
                    ' is handled separately in the orifice branches below.
                    ITu2 = IORSU(CurrentRow, ColumnIndex2) + 1
                    ColumnIndex = 1
                    While ColumnIndex <= ITu2
                        ' The first step shares the line that carries the case label; each later
                        ' step opens a line of its own.
                        If ColumnIndex > 1 Then
                            _columnIndex = _columnIndex + 1
                        End If

                        Naiyo(1 + _columnIndex, 2) = format2(ColumnIndex, "#0")
                        Naiyo(1 + _columnIndex, 3) = HORYUNAMEOLD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex)

                        ' Step code 2 takes its sill height from HeightLevel, which is indexed by
                        ' step only and so is the same for every case; all other codes read the
                        ' per-case HLLOLD value.
                        If IORDMNOLD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = 2 Then
                            Naiyo(1 + _columnIndex, 4) = format2(HeightLevel(CurrentRow, ColumnIndex2, ColumnIndex), "###0.000")
                        Else
                            Naiyo(1 + _columnIndex, 4) = format2(HLLOLD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                        End If

                        ' The step code picks the shape mark in column 5; codes other than 1, 2, 7
                        ' and 8 leave columns 5 to 8 of the line as they were.
                        Select Case IORDMNOLD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex)
                            Case 1
                                '矩形オリフィス
                                If IFUGISHI = 0 Then
                                    ' The last step always writes its cells without looking at
                                    ' KEIC1OLD; earlier steps look at KEIC1OLD only to decide
                                    ' whether MIEXFLG is raised.
                                    If ColumnIndex = (IORSU(CurrentRow, ColumnIndex2) + 1) Then
                                        Naiyo(1 + _columnIndex, 5) = "□"
                                        Naiyo(1 + _columnIndex, 6) = format2(HIMONL(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                        Naiyo(1 + _columnIndex, 7) = format2(HIMONR(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                        Naiyo(1 + _columnIndex, 8) = format2(HIMONN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                    Else
                                        If KEIC1OLD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) < 9 Then
                                            Naiyo(1 + _columnIndex, 5) = "□"
                                            Naiyo(1 + _columnIndex, 6) = format2(HIMONL(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                            Naiyo(1 + _columnIndex, 7) = format2(HIMONR(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                            Naiyo(1 + _columnIndex, 8) = format2(HIMONN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                        Else
                                            Naiyo(1 + _columnIndex, 5) = "□"
                                            Naiyo(1 + _columnIndex, 6) = format2(HIMONL(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                            Naiyo(1 + _columnIndex, 7) = format2(HIMONR(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                            Naiyo(1 + _columnIndex, 8) = format2(HIMONN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                            ' Raised when a non-final rectangular step has
                                            ' KEIC1OLD of 9 or more; the written cells are the
                                            ' same as in the other branch, and the flag stays set
                                            ' after return.
                                            MIEXFLG = 1
                                        End If
                                    End If
                                Else
                                    ' With IFUGISHI = 1 the same cells are written as in the
                                    ' IFUGISHI = 0 branch, including the MIEXFLG rule.
                                    If ColumnIndex = (IORSU(CurrentRow, ColumnIndex2) + 1) Then
                                        Naiyo(1 + _columnIndex, 5) = "□"
                                        Naiyo(1 + _columnIndex, 6) = format2(HIMONL(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                        Naiyo(1 + _columnIndex, 7) = format2(HIMONR(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                        Naiyo(1 + _columnIndex, 8) = format2(HIMONN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                    Else
                                        If KEIC1OLD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) < 9 Then
                                            Naiyo(1 + _columnIndex, 5) = "□"
                                            Naiyo(1 + _columnIndex, 6) = format2(HIMONL(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                            Naiyo(1 + _columnIndex, 7) = format2(HIMONR(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                            Naiyo(1 + _columnIndex, 8) = format2(HIMONN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                        Else
                                            Naiyo(1 + _columnIndex, 5) = "□"
                                            Naiyo(1 + _columnIndex, 6) = format2(HIMONL(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                            Naiyo(1 + _columnIndex, 7) = format2(HIMONR(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                            Naiyo(1 + _columnIndex, 8) = format2(HIMONN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                            MIEXFLG = 1
                                        End If
                                    End If
                                End If

                            Case 2
                                '円形オリフィス
                                If ColumnIndex = (IORSU(CurrentRow, ColumnIndex2) + 1) Then
                                    ' Circular steps follow the same last-step and KEIC1OLD rule
                                    ' as code 1, but they are marked φ and do not check IFUGISHI.
                                    Naiyo(1 + _columnIndex, 5) = "φ"
                                    Naiyo(1 + _columnIndex, 6) = format2(HIMONL(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                    Naiyo(1 + _columnIndex, 7) = format2(HIMONR(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                    Naiyo(1 + _columnIndex, 8) = format2(HIMONN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                Else
                                    If KEIC1OLD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) < 9 Then
                                        Naiyo(1 + _columnIndex, 5) = "φ"
                                        Naiyo(1 + _columnIndex, 6) = format2(HIMONL(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                        Naiyo(1 + _columnIndex, 7) = format2(HIMONR(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                        Naiyo(1 + _columnIndex, 8) = format2(HIMONN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                    Else
                                        Naiyo(1 + _columnIndex, 5) = "φ"
                                        Naiyo(1 + _columnIndex, 6) = format2(HIMONL(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                        Naiyo(1 + _columnIndex, 7) = format2(HIMONR(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                        Naiyo(1 + _columnIndex, 8) = format2(HIMONN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                        MIEXFLG = 1
                                    End If
                                End If
                            Case 7
                                ' Code 7 also formats KEIC1OLD into the shared BestYearText, with
                                ' one to six decimals (3 becomes "3.0"); it is overwritten by each
                                ' code-7 step, so the last one wins.
                                BestYearText = format2(KEIC1OLD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "#0.0#####")

                                '台形オリフィス扱い
                                If IFUGISHI = 0 Then
                                    ' Both IFUGISHI branches write the trapezoid label and the
                                    ' same three values.
                                    Naiyo(1 + _columnIndex, 5) = "台形"
                                    Naiyo(1 + _columnIndex, 6) = format2(HIMONL(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                    Naiyo(1 + _columnIndex, 7) = format2(HIMONR(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                    Naiyo(1 + _columnIndex, 8) = format2(HIMONN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                Else
                                    Naiyo(1 + _columnIndex, 5) = "台形"
                                    Naiyo(1 + _columnIndex, 6) = format2(HIMONL(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                    Naiyo(1 + _columnIndex, 7) = format2(HIMONR(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                    Naiyo(1 + _columnIndex, 8) = format2(HIMONN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                End If
                            Case 8
                                ' Code 8 gets the rectangle mark with no last-step or KEIC1OLD
                                ' checks and never raises MIEXFLG.
                                Naiyo(1 + _columnIndex, 5) = "□"
                                Naiyo(1 + _columnIndex, 6) = format2(HIMONL(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                Naiyo(1 + _columnIndex, 7) = format2(HIMONR(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")
                                Naiyo(1 + _columnIndex, 8) = format2(HIMONN(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), "###0.000")

                        End Select
                        ColumnIndex = ColumnIndex + 1
                    End While
                End If
            End If
            RowIndex = RowIndex + 1
        End While

        ' With IyoshiTY = 1 the font is 3.7 when IFUGISHI = 1, or when IFUGISHI = 0 with ISINTO =
        ' 1, and 3.8 otherwise; any other IyoshiTY uses 3.8.
        If IyoshiTY = 1 Then
            If (IFUGISHI = 0 And ISINTO = 1) Or IFUGISHI = 1 Then
                Mojisize = 3.7
            Else
                Mojisize = 3.8
            End If
        Else
            '横書き
            Mojisize = 3.8
        End If

        Itate = 2
        TATEP(1) = 2
        ' Body line count is _columnIndex - 2; two cases of two steps each end at _columnIndex =
        ' 6, giving 4 lines, and an empty table is counted as 1 line.
        TATEP(2) = _columnIndex - 2
        If TATEP(2) <= 0 Then TATEP(2) = 1
        DrawTable(PageX1 + 33, 0, 0, Mojisize, 0, 0, False, Nothing)

        ' The page position moves down by the header rows plus body rows just drawn, with no
        ' scaling by font size here.
        CurrentValue = CurrentValue + TATEP(1) + TATEP(2)

    End Sub
    ''' <summary>
    ''' Header labels for the orifice table, in Naiyo rows 2 and 3; they match the columns
    ''' SUB4_PGJoken21Sub4 fills, with L in column 6, λ in 7 and n in 8.
    ''' </summary>
    Public Sub HIMON2()
        Naiyo(2, 1) = " Case "
        Naiyo(2, 2) = "段目"
        Naiyo(2, 3) = "  放流施設名  "
        Naiyo(2, 4) = "  敷 高  "
        Naiyo(2, 5) = " 呑口 "
        Naiyo(2, 6) = "ｵﾘﾌｨｽ長さ"
        Naiyo(2, 7) = " 流入損失"
        Naiyo(2, 8) = "ｵﾘﾌｨｽ粗度"
        Naiyo(3, 4) = "HL(m)"
        Naiyo(3, 5) = " 形状 "
        Naiyo(3, 6) = "L(m)"
        Naiyo(3, 7) = "係数(λ)"
        Naiyo(3, 8) = "係数(n)"
    End Sub


    ''' <summary>
    ''' Draws the main facility table, adding inflow-tank (流入槽) lines and a 調節池 label when ITOSHI =
    ''' 2, and sizes it for either the fixed header layout (IUSUISINTO = 1) or numbered 条件 columns.
    ''' It then prints footnotes and hands off to PGJoken21Sub6.
    ''' </summary>
    Sub PGJoken21Sub5(ByVal Pict215 As Control)
        ' KU(i) keeps the widest cell length found in column i; the highest index used is ITo2,
        ' which is at most 13.
        Dim KU(14) As Integer
        Dim str As Integer
        Dim stri As Integer
        Dim ILen As Integer
        AxisStepX = 0
        AxisStepY = 0
        AxisOffset = 0
        Dim ITo As Single
        Dim ITo2 As Single
        Dim i As Integer
        Dim j As Integer
        Dim ITu1 As Integer
        Dim ITu2 As Integer
        Dim ITu3 As Integer

        ' Same pre-scan as in SUB4_PGJoken21Sub4; it must run before WriteTableHeaders, which
        ' reads AxisStepX.
        ITu1 = IORIF(CurrentRow, ColumnIndex2)
        i = 1
        While i <= ITu1
            ITu2 = IORSU(CurrentRow, ColumnIndex2) + 1
            j = 1
            While j <= ITu2
                ITu3 = IORDMNOLD(CurrentRow, ColumnIndex2, j, i)
                Select Case ITu3
                    Case 3, 5, 9, 10, 11, 12
                        AxisStepY = 1
                    Case 4
                        AxisOffset = 1
                End Select
                j = j + 1
            End While
            i = i + 1
        End While
        If AxisStepY = 0 And AxisOffset = 1 Then
            AxisStepX = 1
        End If
        ' Only for IUSUISINTO = 2, ITo2 becomes the highest column count needed by any step; it is
        ' a local, so for any other value it stays 0 and the column-sizing loops below do nothing.
        If IUSUISINTO = 2 Then
            ITo = 0
            ITo2 = 0
            ITu1 = IORIF(CurrentRow, ColumnIndex2)
            i = 1
            While i <= ITu1
                ITu2 = IORSU(CurrentRow, ColumnIndex2) + 1
                j = 1
                While j <= ITu2
                    ' Maps each step code to the last grid column its line uses. For codes 0 to 2,
                    ' KEIC1OLD of 9 or more uses one column fewer. A code not listed leaves ITo at
                    ' its previous value.
                    Select Case IORDMNOLD(CurrentRow, ColumnIndex2, j, i)
                        Case 0
                            If KEIC1OLD(CurrentRow, ColumnIndex2, j, i) < 9 Then
                                ITo = 10
                            Else
                                ITo = 9
                            End If
                        Case 1
                            If KEIC1OLD(CurrentRow, ColumnIndex2, j, i) < 9 Then
                                ITo = 9
                            Else
                                ITo = 8
                            End If
                        Case 2
                            '円形オリフィス
                            If KEIC1OLD(CurrentRow, ColumnIndex2, j, i) < 9 Then
                                ITo = 8
                            Else
                                ITo = 7
                            End If
                        Case 3
                            ITo = 6
                        Case 4
                            ITo = 7
                        Case 5
                            ITo = 12
                        Case 6
                            ' Code 6 needs no extra columns, so it never raises the maximum.
                            ITo = 0
                        Case 7
                            ITo = 9
                        Case 8
                            ITo = 8
                        Case 9
                            ITo = 11
                        Case 10
                            ITo = 12
                        Case 11
                            ITo = 13
                        Case 12
                            ITo = 12
                    End Select

                    ' Keeps the largest count; for example codes 1 (KEIC1OLD < 9) and 11 give 9
                    ' and then 13, so ITo2 = 13.
                    If ITo2 < ITo Then
                        ITo2 = ITo
                    End If
                    j = j + 1
                End While
                i = i + 1
            End While
        End If
        PRZERO()


        ' Headers are written after the pre-scan, because WriteTableHeaders reads AxisStepX.
        _columnIndex = 2
        WriteTableHeaders()
        ICNT = 0
        ITu1 = IORIF(CurrentRow, ColumnIndex2)
        i = 1
        While i <= ITu1
            If ICASEA1 = 1 Or (ICASEA1 = 2 And i = PatternFactor(CurrentRow, ColumnIndex2)) Then
                If ISTCA(CurrentRow, ColumnIndex2, i) = 1 Then
                    ' Same single forced page break as the orifice table, decided by the step
                    ' count times IPRCSU exceeding 40.
                    If ICNT = 0 And (((IORSU(CurrentRow, ColumnIndex2) + 1) * IPRCSU) > 40) Then
                        ICNT = 1
                        PRPAGE(1)
                        PrintNewPage()
                        CurrentValue = -1
                        WriteTableHeaders()
                    End If

                    '流入槽のための行
                    If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                        _columnIndex = _columnIndex + 1
                        Naiyo(1 + _columnIndex, 1) = "流入槽"
                        j = 1
                        Do
                            ' And binds tighter than Or, so this reads as (j > 1 And j ≤ n) Or j =
                            ' 11. For n = 2: j = 1 uses the line opened for 流入槽, j = 2 and j = 11
                            ' open new lines, and j = 3 to 10 are skipped, giving 3 lines.
                            If j > 1 And j <= IORSUMASU(CurrentRow, ColumnIndex2, 1) Or j = 11 Then
                                _columnIndex = _columnIndex + 1
                            End If
                            If j <= IORSUMASU(CurrentRow, ColumnIndex2, 1) Or j = 11 Then

                                ' The entry read from index 11 is numbered right after the regular
                                ' steps, so with n = 2 it is shown as step 3.
                                If j = 11 Then
                                    str = IORSUMASU(CurrentRow, ColumnIndex2, 1) + 1
                                Else
                                    str = j
                                End If
                                Naiyo(1 + _columnIndex, 2) = format2(str, "#0")
                                Naiyo(1 + _columnIndex, 3) = HORYUNAMEMASUD(CurrentRow, ColumnIndex2, j, i)
                                ' The helper receives the current line index and returns it, so
                                ' any lines it writes are carried forward into the count.
                                _columnIndex = PGJoken21Sub3ToshiGata(i, j, _columnIndex)
                            End If
                            j = j + 1
                        Loop While j <= 11
                    End If

                    ' Opens the line for the case's own steps, which follows any inflow-tank
                    ' lines.
                    _columnIndex = _columnIndex + 1

                    If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                        Naiyo(1 + _columnIndex, 1) = "調節池"
                        ' stri is the last line before the most recent 調節池 block; it later splits
                        ' the drawn table into two body sections.
                        stri = _columnIndex - 1

                    Else
                        If ICASEA1 = 2 And i = PatternFactor(CurrentRow, ColumnIndex2) Then
                            Naiyo(1 + _columnIndex, 1) = "No 1"
                        Else
                            Naiyo(1 + _columnIndex, 1) = "No" & format2(i, "#0")
                        End If
                    End If
                    ITu2 = IORSU(CurrentRow, ColumnIndex2) + 1
                    j = 1
                    While j <= ITu2
                        ' The first step stays on the line holding the case label.
                        If j > 1 Then _columnIndex = _columnIndex + 1
                        Naiyo(1 + _columnIndex, 2) = format2(j, "#0")
                        Naiyo(1 + _columnIndex, 3) = HORYUNAMEOLD(CurrentRow, ColumnIndex2, j, i)
                        ' PGJoken21Sub3 takes and returns the line index, the same way as the
                        ' inflow-tank helper.
                        _columnIndex = PGJoken21Sub3(i, j, _columnIndex)
                        j = j + 1
                    End While
                End If
            End If
            i = i + 1
        End While

        ' The fixed layout uses the same font choice as the orifice table; the 条件 layout instead
        ' sizes the font from the text width.
        If IUSUISINTO = 1 Then

            If IyoshiTY = 1 Then
                If (IFUGISHI = 0 And ISINTO = 1) Or IFUGISHI = 1 Then
                    Mojisize = 3.7
                Else
                    Mojisize = 3.8
                End If
            Else
                '横書き
                Mojisize = 3.8
            End If
        Else
            ' Column widths come from the body cells only: KU(i) is the largest LenMbcs length in
            ' column i, over body rows 3 to _columnIndex + 1.
            For i = 6 To ITo2
                KU(i) = 0
                For j = 2 To _columnIndex
                    ILen = LenMbcs(Naiyo(1 + j, i))
                    If KU(i) < ILen Then KU(i) = ILen
                Next j
            Next i
            ' Columns 6 to ITo2 are headed 条件1, 条件2 and so on, padded to the column width; they
            ' are written after the body is filled because the padding depends on it.
            j = 0
            For i = 6 To ITo2
                j = j + 1
                ' CInt rounds halves to even: KU = 9 gives (9 + 2 - 5) / 2 = 3 spaces each side,
                ' KU = 4 gives CInt(0.5) = 0, and any negative result is clamped to 0.
                _columnIndex2 = CInt((KU(i) + 2 - 5) / 2)
                If _columnIndex2 < 0 Then _columnIndex2 = 0
                Naiyo(2, i) = Space(_columnIndex2) & "条件" & j & Space(_columnIndex2)
            Next i

            ' Estimated table width: a left margin of PageX1 + 12 plus two units per header length
            ' unit, for columns 1 to ITo2.
            _columnOffset = PageX1 + 12
            For i = 1 To ITo2
                _columnOffset = _columnOffset + LenMbcs(Naiyo(2, i)) * 2
            Next i

            ' The font shrinks in proportion when the estimate reaches Iinelong; for example
            ' Iinelong = 180 and a width of 200 give 4 × 180 / 200 = 3.6.
            If _columnOffset >= Iinelong Then
                Mojisize = 4 * Iinelong / _columnOffset
            Else
                Mojisize = 4
            End If
        End If


        ' With inflow-tank lines the body is drawn in two sections, up to stri and after it, each
        ' counted as at least 1 line; otherwise there is one body section and TATEP(3) is 0.
        If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
            Itate = 3
            TATEP(1) = 2
            TATEP(2) = stri - 2
            TATEP(3) = _columnIndex - stri
            If TATEP(2) <= 0 Then TATEP(2) = 1
            If TATEP(3) <= 0 Then TATEP(3) = 1
        Else
            Itate = 2
            TATEP(1) = 2
            TATEP(2) = _columnIndex - 2
            TATEP(3) = 0
            If TATEP(2) <= 0 Then TATEP(2) = 1
        End If

        DrawTable(PageX1 + 12, 0, 0, Mojisize, 0, 1, False, Nothing)

        ' The advance is scaled by the font: 2 + 5 + 0 lines at size 3.8 moves the position by 7 ×
        ' 3.8 / 4 = 6.65.
        CurrentValue = CurrentValue + (TATEP(1) + TATEP(2) + TATEP(3)) * Mojisize / 4

        '注意書き(オリフィス円形･台形･矩形)
        _columnIndex = 0

        ' Footnotes are printed only when the entry has at least one case.
        If IORIF(CurrentRow, ColumnIndex2) > 0 Then
            If IFUGISHI = 1 Then
                Ikosu = 1
                ' A footnote needs one line; when the next line would reach Igyosu, a new page is
                ' started first.
                If (CurrentValue + Ikosu >= Igyosu) Then
                    PRPAGE(1)
                    PrintNewPage()
                    CurrentValue = -1
                End If
                CurrentValue = CurrentValue + 1

                ' Each footnote is printed five position units per line below PageY1, one line
                ' lower than the position it reserves.
                ttl = Space(10) & "※降雨継続時間内と時間後でオリフィスの高さが変化（静岡県富士市）"
                PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 3, 0)
                CurrentValue = CurrentValue + 1
                _columnIndex = _columnIndex + 1
            End If
            ' The circular-section note is printed at most once: the first printable case with a
            ' step of code 2 prints it and jumps out of both loops.
            If IENORIFIS = 1 Then
                ITu2 = IORSU(CurrentRow, ColumnIndex2) + 1
                i = 1
                While i <= ITu2
                    Dim Itou = IORIF(CurrentRow, ColumnIndex2)
                    j = 1
                    While j <= Itou
                        ' The loops are nested step first, then case, so IORDMN is indexed (step,
                        ' case), the same order as IORDMNOLD above.
                        If ISTCA(CurrentRow, ColumnIndex2, j) = 1 AndAlso IORDMN(CurrentRow, ColumnIndex2, i, j) = 2 Then
                            Ikosu = 1
                            If (CurrentValue + Ikosu >= Igyosu) Then
                                PRPAGE(1)
                                PrintNewPage()
                                CurrentValue = -1
                            End If
                            CurrentValue = CurrentValue + 1

                            ttl = Space(10) & "※円形断面の場合は､円の中心と断面積を同じくした正方形断面に換算"
                            PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 3, 0)
                            CurrentValue = CurrentValue + 1
                            _columnIndex = _columnIndex + 1
                            ' Leaves both loops at once, so the note is not repeated for later
                            ' steps or cases.
                            GoTo 110
                        End If
                        j = j + 1
                    End While
                    i = i + 1
                End While
            End If
        End If
110:
        ' When no footnote was printed, one blank line is still reserved below the table.
        If _columnIndex = 0 Then CurrentValue = CurrentValue + 1

        ' ITOSHI = 2 calls PGJoken21Sub6 with 2 and then with 1; ITOSHI = 1 calls it with 1 only;
        ' any other value calls neither.
        Select Case ITOSHI(CurrentRow, ColumnIndex2)
            Case 1
                PGJoken21Sub6(Pict215, 1)
            Case 2
                PGJoken21Sub6(Pict215, 2)
                PGJoken21Sub6(Pict215, 1)
        End Select

    End Sub

    ''' <summary>
    ''' Writes the header rows for PGJoken21Sub5. Which labels appear depends on IUSUISINTO,
    ''' IFUGISHI, IyoshiTY, ISINTO and CA, and on AxisStepX as left by the pre-scan.
    ''' </summary>
    Public Sub WriteTableHeaders()
        ' The fixed layout labels columns 1 to 8 or 9. Any IFUGISHI other than 0 or 1 leaves all
        ' header cells unwritten.
        If IUSUISINTO = 1 Then
            Select Case IFUGISHI
                Case 0
                    If IyoshiTY = 1 Then
                        '縦書き
                        Naiyo(2, 1) = " Case "
                        Naiyo(2, 2) = "段目"
                        Naiyo(2, 3) = "  放流施設名  "
                        Naiyo(2, 4) = "  敷 高  "
                        Naiyo(2, 5) = " 呑口 "
                        Naiyo(2, 6) = "幅(径)×呑口高"
                        Naiyo(2, 7) = "  C1  "
                        Naiyo(2, 8) = "  C2  "

                        ' Column 9 is labelled only when ISINTO = 1. AxisStepX chooses the 仕事量
                        ' wording over 浸透量等, and CA > 0 adds the intensity part in both rows.
                        If ISINTO = 1 Then
                            If AxisStepX = 1 Then
                                If CA(CurrentRow, ColumnIndex2) > 0 Then
                                    Naiyo(2, 9) = "  仕事量(強度)  "
                                Else
                                    Naiyo(2, 9) = "     仕事量     "
                                End If
                            Else
                                If CA(CurrentRow, ColumnIndex2) > 0 Then
                                    Naiyo(2, 9) = "浸透量等(強度等)"
                                Else
                                    Naiyo(2, 9) = "    浸透量等    "
                                End If
                            End If
                        End If
                        ' The wider padded labels in the horizontal branch below change only the
                        ' width of the cells, not their meaning.
                        Naiyo(3, 5) = " 形状 "
                    Else
                        '横書き
                        Naiyo(2, 1) = " Case "
                        Naiyo(2, 2) = "段目"
                        Naiyo(2, 3) = "      放流施設名      "
                        Naiyo(2, 4) = "  敷 高  "
                        Naiyo(2, 5) = " 呑 口 "
                        Naiyo(2, 6) = "   幅(径)×呑口高   "
                        Naiyo(2, 7) = "    C1    "
                        Naiyo(2, 8) = "    C2    "

                        If ISINTO = 1 Then
                            If AxisStepX = 1 Then
                                If CA(CurrentRow, ColumnIndex2) > 0 Then
                                    Naiyo(2, 9) = "         仕事量(強度)         "
                                Else
                                    Naiyo(2, 9) = "            仕事量            "
                                End If
                            Else
                                If CA(CurrentRow, ColumnIndex2) > 0 Then
                                    Naiyo(2, 9) = "       浸透量等(強度等)       "
                                Else
                                    Naiyo(2, 9) = "           浸透量等           "
                                End If
                            End If
                        End If

                        Naiyo(3, 5) = " 形状 "
                    End If

                    ' These second-row units apply to both orientations when IFUGISHI = 0.
                    Naiyo(3, 4) = "HL(m)"
                    Naiyo(3, 6) = "BL(m)×DL(m)"

                    If ISINTO = 1 Then
                        If CA(CurrentRow, ColumnIndex2) > 0 Then
                            Naiyo(3, 9) = "Qc(m3/s)､rc(mm/hr)"
                        Else
                            Naiyo(3, 9) = "Qc(m3/s)"
                        End If
                    End If

                ' With IFUGISHI = 1, column 6 holds width × height 1 (within the duration) and
                ' column 7 holds height 2 (after the duration), so C1 and C2 move to columns 8 and
                ' 9.
                Case 1
                    If IyoshiTY = 1 Then
                        '縦書き
                        Naiyo(2, 1) = " Case "
                        Naiyo(2, 2) = "段目"
                        Naiyo(2, 3) = "  放流施設名  "
                        Naiyo(2, 4) = "  敷 高  "
                        Naiyo(2, 5) = " 呑口 "
                        Naiyo(2, 6) = "幅×高1(継続時間内)"
                        ' In the vertical layout the 高2 label is split across the two header rows,
                        ' with its second half in row 3 of the same column.
                        Naiyo(2, 7) = "高2(継続時"
                        Naiyo(2, 8) = "  C1  "
                        Naiyo(2, 9) = "  C2  "
                        Naiyo(3, 5) = " 形状 "
                        Naiyo(3, 7) = "間後)DL2(m)"
                    Else
                        '横書き
                        Naiyo(2, 1) = " Case "
                        Naiyo(2, 2) = "段目"
                        Naiyo(2, 3) = "      放流施設名      "
                        Naiyo(2, 4) = "  敷 高  "
                        Naiyo(2, 5) = " 呑口 "
                        Naiyo(2, 6) = "  幅×高1(継続時間内)  "
                        Naiyo(2, 7) = "高2(継続時間後)"
                        Naiyo(2, 8) = "   C1   "
                        Naiyo(2, 9) = "   C2   "
                        Naiyo(3, 5) = " 形状 "
                        Naiyo(3, 7) = "DL2(m)"
                    End If
                    Naiyo(3, 4) = "HL(m)"
                    Naiyo(3, 6) = "BL(m)×DL1(m)"
            End Select

        Else
            ' With ITOSHI = 2 the case column header is blank, because the body lines there are
            ' labelled 流入槽 or 調節池 instead.
            If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                Naiyo(2, 1) = "        "
            Else
                Naiyo(2, 1) = " Case "
            End If
            Naiyo(2, 2) = "段目"
            Naiyo(2, 3) = "   放流施設名  "
            Naiyo(2, 4) = "  敷 高  "
            Naiyo(2, 5) = "  施設種類  "
            Naiyo(3, 4) = "HL(m)"
        End If
    End Sub

End Module
End Namespace
