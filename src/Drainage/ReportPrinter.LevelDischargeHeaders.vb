' Builds the four header rows of a discharge table in Naiyo for the outlet set selected by
' CurrentRow, ColumnIndex2 and ICT. Row 1 holds the column titles, row 2 the units, row 3 the
' per-outlet HL levels plus HWL, and row 4 the cross-section text. Column 1 is the water-level
' column, and columns 2 onward follow the outlets 1 to IORSU, then the spillway, then the total
' and the storage columns. Each row pass restarts _columnIndex2 at 1 so that its cells line up
' with the titles in row 1.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' J33, J44 and i are used as scratch variables, and the caller receives their final values; i
    ''' ends at IORSU + 1.
    ''' </summary>
    Public Sub FillDischargeTable(ByRef J33 As Integer, ByRef J44 As Integer, ByRef i As Integer)
        Dim onoe As Integer

        ' With IORSU = 3 outlets, the outlets fill columns 2 to 4, the spillway column 5, the
        ' total column 6 and the storage column 7.
        Naiyo(1, 1) = " 水  位 "
        _columnIndex2 = 1
        For i = 1 To IORSU(CurrentRow, ColumnIndex2)
            _columnIndex2 = _columnIndex2 + 1
            ' A non-empty name in HORYUNAME takes the place of the default label chosen by the
            ' outlet type.
            If HORYUNAME(CurrentRow, ColumnIndex2, i, ICT) <> "" Then
                Naiyo(1, _columnIndex2) = HORYUNAME(CurrentRow, ColumnIndex2, i, ICT)
            Else
                Select Case IORDMN(CurrentRow, ColumnIndex2, i, ICT)
                    Case 0, 1, 2, 7
                        Naiyo(1, _columnIndex2) = "  ｵﾘﾌｨｽ" & format2(i, "#0 ")
                    Case 3
                        Naiyo(1, _columnIndex2) = "   浸 透  "
                    Case 4
                        Naiyo(1, _columnIndex2) = "   ﾎﾟﾝﾌﾟ  "
                    Case 5
                        Naiyo(1, _columnIndex2) = "   ﾄﾚﾝﾁ   "
                    Case 6
                        Naiyo(1, _columnIndex2) = "   池 底  "
                    Case 9
                        Naiyo(1, _columnIndex2) = "  浸透池  "
                    Case 10
                        Naiyo(1, _columnIndex2) = " 円筒ます "
                    Case 11
                        Naiyo(1, _columnIndex2) = " 矩形ます "
                    Case 12
                        Naiyo(1, _columnIndex2) = " 大型浸透 "
                    ' Type 8 and any unlisted type keep the title that was already in the cell.
                    Case Else

                End Select
            End If

            ' Centres the title in a width of 10 as measured by LenMbcs; J44 takes J33 / 2 under
            ' VB rounding. For a width of 7, J33 = 3 and 1.5 rounds to 2, which gives 2 spaces on
            ' the left and 1 on the right; for a width of 5, 2.5 rounds to 2, which gives 2 and 3.
            J33 = 10 - LenMbcs(Naiyo(1, _columnIndex2))
            If J33 > 0 Then
                J44 = J33 / 2
                Naiyo(1, _columnIndex2) = Space(J44) & Naiyo(1, _columnIndex2) & Space(J33 - J44)
            End If
        Next i

        _columnIndex2 = _columnIndex2 + 1
        ' The spillway reads entry IORSU + 1 of the same per-outlet arrays.
        If HORYUNAME(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT) <> "" Then
            Naiyo(1, _columnIndex2) = HORYUNAME(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1, ICT)
        Else
            Naiyo(1, _columnIndex2) = "洪水吐放流量"
        End If
        ' Same centring as for the outlets, but over a width of 12.
        J33 = 12 - LenMbcs(Naiyo(1, _columnIndex2))
        If J33 > 0 Then
            J44 = J33 / 2
            Naiyo(1, _columnIndex2) = Space(J44) & Naiyo(1, _columnIndex2) & Space(J33 - J44)
        End If

        _columnIndex2 = _columnIndex2 + 1
        Naiyo(1, _columnIndex2) = "放流量合計"
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(1, _columnIndex2) = "  貯 留 量   "

        ' _columnIndex2 now points at the storage column, so this sets the flag on every title
        ' column from 1 through it.
        For i = 1 To _columnIndex2
            CellFlags(1, i) = 1.0#
        Next i
        Naiyo(2, 1) = "  H(m)   "

        _columnIndex2 = 1
        For i = 1 To IORSU(CurrentRow, ColumnIndex2)
            _columnIndex2 = _columnIndex2 + 1
            Naiyo(2, _columnIndex2) = "  (m3/s)  "
        Next i
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = "   (m3/s)   "
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = "  (m3/s)  "
        _columnIndex2 = _columnIndex2 + 1
        Naiyo(2, _columnIndex2) = "    V(m3)    "

        ' Column 1 of row 3 is not written; only the outlets and the spillway get level text here.
        _columnIndex2 = 1
        For i = 1 To IORSU(CurrentRow, ColumnIndex2)
            _columnIndex2 = _columnIndex2 + 1
            Naiyo(3, _columnIndex2) = "HL" & format2(i, "#0") & "=" & format2(HLL(CurrentRow, ColumnIndex2, i, ICT), "###0.000")
        Next i
        _columnIndex2 = _columnIndex2 + 1
        ' HWL comes from HeightLevel at index IORSU + 1, which lines up with the spillway title
        ' column.
        Naiyo(3, _columnIndex2) = "HWL=" & format2(HeightLevel(CurrentRow, ColumnIndex2, IORSU(CurrentRow, ColumnIndex2) + 1), "###0.000  ")

        Naiyo(4, 1) = "断面"

        _columnIndex2 = 1
        For i = 1 To IORSU(CurrentRow, ColumnIndex2)
            _columnIndex2 = _columnIndex2 + 1
            ' Types 0 and 1 print width*height after "ﾛ", type 2 prints a single dimension after
            ' "o", and type 7 prints a width and a 1:n slope after "v".
            Select Case IORDMN(CurrentRow, ColumnIndex2, i, ICT)
                Case 0
                    Naiyo(4, _columnIndex2) = "ﾛ" & format2(LimitBound(CurrentRow, ColumnIndex2, i, ICT), "0.000") & "*" & format2(DepthLevel(CurrentRow, ColumnIndex2, i, ICT), "0.000")
                Case 1
                    If IFUGISHI = 0 Then
                        Naiyo(4, _columnIndex2) = "ﾛ" & format2(LimitBound(CurrentRow, ColumnIndex2, i, ICT), "0.000") & "*" & format2(DepthLevel(CurrentRow, ColumnIndex2, i, ICT), "0.000")
                    Else
                        Naiyo(4, _columnIndex2) = "ﾛ" & format2(LimitBound(CurrentRow, ColumnIndex2, i, ICT), "0.000") & "*" & format2(DepthLevel(CurrentRow, ColumnIndex2, i, ICT), "0.000")
                    End If
                Case 2
                    ' IENORIFIS = 1 takes the circular dimension from EN; otherwise it comes from
                    ' LimitBound.
                    If IENORIFIS = 1 Then
                        Naiyo(4, _columnIndex2) = "o" & format2(EN(CurrentRow, ColumnIndex2, i, ICT), "0.000")
                    Else
                        Naiyo(4, _columnIndex2) = "o" & format2(LimitBound(CurrentRow, ColumnIndex2, i, ICT), "0.000")
                    End If
                Case 7
                    Naiyo(4, _columnIndex2) = "v" & format2(LimitBound(CurrentRow, ColumnIndex2, i, ICT), "0.000") & " 1:" & format2(Impact(CurrentRow, ColumnIndex2, i, ICT), "##0.00")
                ' These types get no section text, but the column still advances so that later
                ' cells stay aligned.
                Case 8, 9, 10, 11, 12

                Case Else
            End Select

        Next i
        ' Only spillway types 1, 8, 2 and 7 advance the column and write a section; any other type
        ' leaves row 4 without a spillway cell.
        i = IORSU(CurrentRow, ColumnIndex2) + 1
        onoe = IORDMN(CurrentRow, ColumnIndex2, i, ICT)
        Select Case onoe
            Case 1, 8
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(4, _columnIndex2) = "ﾛ" & format2(LimitBound(CurrentRow, ColumnIndex2, i, ICT), "##0.000") & "*" & format2(DepthLevel(CurrentRow, ColumnIndex2, i, ICT), "0.000")
            Case 2
                _columnIndex2 = _columnIndex2 + 1
                If IENORIFIS = 1 Then
                    Naiyo(4, _columnIndex2) = "o" & format2(EN(CurrentRow, ColumnIndex2, i, ICT), "##0.000")
                Else
                    Naiyo(4, _columnIndex2) = "o" & format2(LimitBound(CurrentRow, ColumnIndex2, i, ICT), "##0.000")
                End If
            Case 7
                _columnIndex2 = _columnIndex2 + 1
                Naiyo(4, _columnIndex2) = "v" & format2(LimitBound(CurrentRow, ColumnIndex2, i, ICT), "##0.000") & " 1:" & format2(Impact(CurrentRow, ColumnIndex2, i, ICT), "##0.00")
            Case Else
        End Select

    End Sub

End Module
End Namespace
