' Builds the caption and unit rows of a time-series results table, and prints a report title that
' may be split over two lines. SetTableHeaders writes captions into row 2 and units into row 3 of
' the shared Naiyo grid. It runs the same branch tree for both rows, using _columnIndex2 as the
' last filled column, so the two rows line up column for column. It also returns two counts
' through KaraM and KaraH. PrintWrappedTitle reads and rewrites the shared ttl and CurrentValue,
' leaving both changed for whatever prints next.
Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Column 1 is the row number in every branch. When ShapeCode is 5, an extra recorded-time
    ''' column goes in at 2, which pushes every later column right by one and raises KaraM/KaraH
    ''' from 2/5 to 3/6. With IORIF = 0 the columns are inflow, infiltration and outflow, or a
    ''' SINTOMODEL layout. Otherwise they are inflow, an optional peak-cut pair, discharge, water
    ''' level and optional river level, followed by optional ponded area and storage.
    ''' </summary>
    Public Sub SetTableHeaders(ByRef KaraM As Single, ByRef KaraH As Single)
        If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
            If IORIF(CurrentRow, ColumnIndex2) = 0 Then
                Naiyo(2, 1) = "  No  "
                ' IMIEKENR = 1 selects a short recorded-time caption; any other value selects a
                ' wider recorded-rainfall date-time caption.
                If IMIEKENR = 1 Then
                    Naiyo(2, 2) = " 実績時分 "
                Else
                    Naiyo(2, 2) = "    実績降雨日時    "
                End If
                Naiyo(2, 3) = " 時　刻 "
                ' The SINTOMODEL layouts apply only when IUSUISINTO is 2 and this cell's QphTable
                ' is 9. Model 1 ends at column 7, model 2 at 6 and model 3 at 8, each one lower
                ' when ShapeCode is not 5.
                If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                    Select Case SINTOMODEL(CurrentRow, ColumnIndex2)
                        Case 1
                            Naiyo(2, 4) = "    降雨量    " : Naiyo(2, 5) = "   有効降雨   " : Naiyo(2, 6) = "施設考慮後有効" : Naiyo(2, 7) = "    流出量    "
                            _columnIndex2 = 7
                        Case 2
                            Naiyo(2, 4) = "    流入量    " : Naiyo(2, 5) = "    浸透量    " : Naiyo(2, 6) = "    流出量    "
                            _columnIndex2 = 6
                        Case 3
                            Naiyo(2, 4) = "    流入量    " : Naiyo(2, 5) = "    浸透量    " : Naiyo(2, 6) = "    貯留量    " : Naiyo(2, 7) = "  施設内水深  " : Naiyo(2, 8) = "    流出量    "
                            _columnIndex2 = 8
                    End Select
                Else
                    Naiyo(2, 4) = "    流入量    " : Naiyo(2, 5) = "    浸透量    " : Naiyo(2, 6) = "    放流量    "
                    _columnIndex2 = 6
                End If
                KaraM = 3 : KaraH = 6
            Else
                Naiyo(2, 1) = "  No  "
                If IMIEKENR = 1 Then
                    Naiyo(2, 2) = " 実績時分 "
                Else
                    Naiyo(2, 2) = "    実績降雨日時    "
                End If
                Naiyo(2, 3) = " 時　刻 "
                ' The peak-cut columns appear only when the global switch and this cell's switch
                ' are both 1 and QC lies strictly between 0 and 100. For example, QC = 0 or QC =
                ' 100 falls back to the single inflow column at 4.
                If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                    Naiyo(2, 4) = "  流出量  " : Naiyo(2, 5) = " ﾋﾟｰｸｶｯﾄ量" : Naiyo(2, 6) = "  流入量  "
                    _columnIndex2 = 6
                Else
                    Naiyo(2, 4) = "  流入量  "
                    _columnIndex2 = 4
                End If
                ' From here each column is appended after the previous one. Discharge therefore
                ' lands at 7 after the peak-cut trio, or at 5 after a lone inflow.
                _columnIndex2 = _columnIndex2 + 1
                ' ISIN of 2 or less labels the discharge as including infiltration. The unit row
                ' below writes Qo in both cases.
                If ISIN(CurrentRow, ColumnIndex2) <= 2 Then
                    Naiyo(2, _columnIndex2) = "  放流量(内浸透量)  "
                Else
                    Naiyo(2, _columnIndex2) = "  放流量  "
                End If
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(2, _columnIndex2) = "   水   位   "
                KaraM = 3 : KaraH = 6
                ' This is the only place KaraH moves off its base value of 6 or 5.
                If IKASENSUII = 1 AndAlso IKASEN(CurrentRow, ColumnIndex2) = 1 Then
                    _columnIndex2 = _columnIndex2 + 1 : KaraH = KaraH + 1
                    Naiyo(2, _columnIndex2) = "  河川水位   "
                End If
            End If
        Else
            If IORIF(CurrentRow, ColumnIndex2) = 0 Then
                Naiyo(2, 1) = "  No  " : Naiyo(2, 2) = " 時　刻 "
                If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                    Select Case SINTOMODEL(CurrentRow, ColumnIndex2)
                        Case 1
                            Naiyo(2, 3) = "    降雨量    " : Naiyo(2, 4) = "   有効降雨   " : Naiyo(2, 5) = "施設考慮後有効" : Naiyo(2, 6) = "    流出量    "
                            _columnIndex2 = 6
                        Case 2
                            Naiyo(2, 3) = "    流入量    " : Naiyo(2, 4) = "    浸透量    " : Naiyo(2, 5) = "    流出量    "
                            _columnIndex2 = 5
                        Case 3
                            Naiyo(2, 3) = "    流入量    " : Naiyo(2, 4) = "    浸透量    " : Naiyo(2, 5) = "    貯留量    " : Naiyo(2, 6) = "  施設内水深  " : Naiyo(2, 7) = "    流出量    "
                            _columnIndex2 = 7
                    End Select
                Else
                    Naiyo(2, 3) = "    流入量    " : Naiyo(2, 4) = "    浸透量    " : Naiyo(2, 5) = "    放流量    "
                    _columnIndex2 = 5
                End If
                KaraM = 2 : KaraH = 5
            Else
                Naiyo(2, 1) = "  No  " : Naiyo(2, 2) = " 時　刻 "
                If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                    Naiyo(2, 3) = "  流出量  " : Naiyo(2, 4) = " ﾋﾟｰｸｶｯﾄ量" : Naiyo(2, 5) = "  流入量  "
                    _columnIndex2 = 5
                Else
                    Naiyo(2, 3) = "  流入量  "
                    _columnIndex2 = 3
                End If
                _columnIndex2 = _columnIndex2 + 1
                If ISIN(CurrentRow, ColumnIndex2) <= 2 Then
                    Naiyo(2, _columnIndex2) = "  放流量(内浸透量)  "
                Else
                    Naiyo(2, _columnIndex2) = "  放流量  "
                End If
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(2, _columnIndex2) = "   水   位   "
                KaraM = 2 : KaraH = 5
                If IKASENSUII = 1 AndAlso IKASEN(CurrentRow, ColumnIndex2) = 1 Then
                    _columnIndex2 = _columnIndex2 + 1 : KaraH = KaraH + 1
                    Naiyo(2, _columnIndex2) = "  河川水位   "
                End If
            End If
        End If
        ' This runs after both ShapeCode branches, so for IORIF other than 0 the ponded area (when
        ' IHFV is 1) and the storage columns always follow whatever column came last.
        If IORIF(CurrentRow, ColumnIndex2) <> 0 Then
            If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(2, _columnIndex2) = "    湛水面積   "
            End If
            _columnIndex2 = _columnIndex2 + 1
            Naiyo(2, _columnIndex2) = "   貯 留 量    "
        End If
        ' The unit row repeats the caption branch tree with the same conditions, so each unit sits
        ' under its caption. _columnIndex2 is reassigned inside each branch. Any change to one
        ' tree has to be mirrored in the other, or units and captions drift apart.
        If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
            If IORIF(CurrentRow, ColumnIndex2) = 0 Then
                Naiyo(3, 3) = "(分)"
                If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                    Select Case SINTOMODEL(CurrentRow, ColumnIndex2)
                        Case 1
                            ' The rainfall-rate unit is RPCH passed through format2 with pattern
                            ' "##0", followed by TT. The effective-rainfall column reuses this
                            ' unit, and the after-facility column puts 降雨 in front of it.
                            Naiyo(3, 4) = "(mm/" + format2(RPCH(CurrentRow, ColumnIndex2), "##0") + TT(CurrentRow, ColumnIndex2) + ")"
                            Naiyo(3, 5) = Naiyo(3, 4)
                            Naiyo(3, 6) = "降雨" + Naiyo(3, 4) : Naiyo(3, 7) = "Qo(m3/s)"
                            _columnIndex2 = 7
                        Case 2
                            Naiyo(3, 4) = "Qi(m3/s)" : Naiyo(3, 5) = "Qs(m3/s)" : Naiyo(3, 6) = "Qo(m3/s)"
                            _columnIndex2 = 6
                        Case 3
                            Naiyo(3, 4) = "Qi(m3/s)" : Naiyo(3, 5) = "Qs(m3/s)" : Naiyo(3, 6) = "V(m3)" : Naiyo(3, 7) = "H(m)" : Naiyo(3, 8) = "Qo(m3/s)"
                            _columnIndex2 = 8
                    End Select
                Else
                    Naiyo(3, 4) = "Qi(m3/s)" : Naiyo(3, 5) = "Qs(m3/s)" : Naiyo(3, 6) = "Qo(m3/s)"
                    _columnIndex2 = 6
                End If
            Else
                Naiyo(3, 3) = "(分)"
                If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                    Naiyo(3, 4) = "Qi(m3/s)" : Naiyo(3, 5) = "Qc(m3/s)" : Naiyo(3, 6) = "Qi-Qc(m3/s)"
                    _columnIndex2 = 6
                Else
                    Naiyo(3, 4) = "Qi(m3/s)"
                    _columnIndex2 = 4
                End If
                ' Worked trace for ShapeCode 5 without peak cut: Qi at 4, Qo at 5, H at 6, Hr at 7
                ' when river level is on. With IHFV = 1, the block further down then adds F at 8
                ' and V at 9, matching the caption row.
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(3, _columnIndex2) = "Qo(m3/s)"
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(3, _columnIndex2) = "H(m)"
                If IKASENSUII = 1 AndAlso IKASEN(CurrentRow, ColumnIndex2) = 1 Then
                    _columnIndex2 = _columnIndex2 + 1
                    Naiyo(3, _columnIndex2) = "Hr(m)"
                End If
            End If
        Else
            If IORIF(CurrentRow, ColumnIndex2) = 0 Then
                Naiyo(3, 2) = "(分)"
                If IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
                    Select Case SINTOMODEL(CurrentRow, ColumnIndex2)
                        Case 1
                            Naiyo(3, 3) = "(mm/" + format2(RPCH(CurrentRow, ColumnIndex2), "##0") + TT(CurrentRow, ColumnIndex2) + ")"
                            Naiyo(3, 4) = Naiyo(3, 3)
                            Naiyo(3, 5) = "降雨" + Naiyo(3, 3) : Naiyo(3, 6) = "Qo(m3/s)"
                            _columnIndex2 = 6
                        Case 2
                            Naiyo(3, 3) = "Qi(m3/s)" : Naiyo(3, 4) = "Qs(m3/s)" : Naiyo(3, 5) = "Qo(m3/s)"
                            _columnIndex2 = 5
                        Case 3
                            Naiyo(3, 3) = "Qi(m3/s)" : Naiyo(3, 4) = "Qs(m3/s)" : Naiyo(3, 5) = "V(m3)" : Naiyo(3, 6) = "H(m)" : Naiyo(3, 7) = "Qo(m3/s)"
                            _columnIndex2 = 7
                    End Select
                Else
                    Naiyo(3, 3) = "Qi(m3/s)" : Naiyo(3, 4) = "Qs(m3/s)" : Naiyo(3, 5) = "Qo(m3/s)"
                    _columnIndex2 = 5
                End If
            Else
                ' This mirrors the ShapeCode 5 branch with every column one lower, because there
                ' is no recorded-time column here.
                Naiyo(3, 2) = "(分)"
                If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                    Naiyo(3, 3) = "Qi(m3/s)" : Naiyo(3, 4) = "Qc(m3/s)" : Naiyo(3, 5) = "Qi-Qc(m3/s)"
                    _columnIndex2 = 5
                Else
                    Naiyo(3, 3) = "Qi(m3/s)"
                    _columnIndex2 = 3
                End If
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(3, _columnIndex2) = "Qo(m3/s)"
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(3, _columnIndex2) = "H(m)"
                If IKASENSUII = 1 AndAlso IKASEN(CurrentRow, ColumnIndex2) = 1 Then
                    _columnIndex2 = _columnIndex2 + 1
                    Naiyo(3, _columnIndex2) = "Hr(m)"
                End If
            End If
        End If
        ' This must stay in step with the caption block above, so that F(m2) and V(m3) fall under
        ' the ponded-area and storage captions.
        If IORIF(CurrentRow, ColumnIndex2) <> 0 Then
            If IHFV(CurrentRow, ColumnIndex2) = 1 Then
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(3, _columnIndex2) = "F(m2)"
            End If
            _columnIndex2 = _columnIndex2 + 1
            Naiyo(3, _columnIndex2) = "V(m3)"
        End If
    End Sub

    ''' <summary>
    ''' Estimates the title width as LenMbcs(ttl)*2/4*POINTSET. For example, a length of 60 at
    ''' POINTSET 1 gives 30, which triggers the split when Icolumsu is below 34. On a split, it
    ''' prints the text before the first FileNameKey at row CurrentValue (5 units per row, 16 to the
    ''' right of PageX1), advances CurrentValue and leaves only FileNameKey in ttl. A title that
    ''' fits is left unchanged and nothing is printed.
    ''' </summary>
    Public Sub PrintWrappedTitle()
        'タイトル表示
        If LenMbcs(ttl) * 2 / 4 * POINTSET > Icolumsu - 4 Then
            ttl = Mid(ttl, 1, InStr(1, ttl, FileNameKey) - 1)
            PrnText(PageX1 + 16, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue += 1 : ttl = FileNameKey
        End If
    End Sub

    ' The two-argument form is PrintRenderer's; this module's own one above hides it.
    Public Sub PrintWrappedTitle(ByVal JJ4 As String, ByVal Hed As Single)
        ' Both arguments are passed through unchanged, so a call to this overload behaves the same
        ' as calling PrintRenderer's directly.
        PrintRenderer.PrintWrappedTitle(JJ4, Hed)
    End Sub

End Module
End Namespace
