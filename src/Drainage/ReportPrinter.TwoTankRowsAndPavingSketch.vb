' Two report helpers: one fills rows of the Naiyo text table with the outlet structure of a
' facility, and the other draws a sketch of a permeable pavement section. PGJoken21Sub3ToshiGata
' reads the arrays for the facility at CurrentRow and ColumnIndex2. It picks the layout from the
' outlet type code, writes a caption row and then a value row, and returns the row index after its
' advances. HoSintoHoso draws through PrnLine, SunposenP, PrnCircle, PrnText and PrnTani. It
' leaves GX2, GY2, IndexMain, ttl and FileNameKey set in shared state.
Imports ClientDll

Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Returns J1D after it has been advanced by each header/value pair that was written. Rows are
    ''' always written at J1D+1. For example, with J1D=10, captions go to row 11, J1D becomes 11,
    ''' values go to row 12, and 11 is returned. Case 2 with IENORIFIS=1 advances twice. Types 3, 5,
    ''' 6 and any unlisted code only fill column 4 and return J1D unchanged.
    ''' </summary>
    Public Function PGJoken21Sub3ToshiGata(ByVal I2D As Integer, ByVal I1D As Integer, ByVal J1D As Integer) As Integer
        'オリフィス　□形
        Dim MJUNKBAI As String
        Dim Ro As Double
        Dim RO1 As String

        ' Column 4 of the caption row gets the level from HLMASUD whatever the type code is, so
        ' even types with no case still fill that cell.
        Naiyo(J1D + 1, 4) = format2(HLMASUD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000")

        Select Case IORDMNMASUD(CurrentRow, ColumnIndex2, I1D, I2D)
            Case 0 '浸透しない流出抑制施設の場合↓
                Naiyo(J1D + 1, 5) = "ｵﾘﾌｨｽ□"
                'オリフィスの幅と高さを出力
                Naiyo(J1D + 1, 6) = "幅BL(m)"
                Naiyo(J1D + 1, 7) = "高さDL(m)"
                Naiyo(J1D + 1, 8) = "雨降後高"
                ' A C1 value under 9 lists both the orifice C1 and the weir C2. From 9 upward,
                ' only C2 is shown, and MIEXFLG is set to 1 for later use by the module.
                If KEIC1MASUD(CurrentRow, ColumnIndex2, I1D, I2D) < 9 Then
                    Naiyo(J1D + 1, 9) = "流量係数"
                    Naiyo(J1D + 1, 10) = "流量係数"
                    ' The captions stay on the current row and the numbers go one row below, under
                    ' the matching columns.
                    J1D = J1D + 1
                    Naiyo(J1D + 1, 6) = format2(LBMASU(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                    Naiyo(J1D + 1, 7) = format2(DLMASU(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Naiyo(J1D + 1, 8) = "DL2(m) " + format2(KUGEKIMASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Naiyo(J1D + 1, 9) = "ｵﾘﾌｨｽC1 " + format2(KEIC1MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Naiyo(J1D + 1, 10) = "堰C2 " + format2(KEIC2MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                Else
                    Naiyo(J1D + 1, 9) = "流量係数"
                    J1D = J1D + 1
                    Naiyo(J1D + 1, 6) = format2(LBMASU(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                    Naiyo(J1D + 1, 7) = format2(DLMASU(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Naiyo(J1D + 1, 8) = "DL2(m) " + format2(KUGEKIMASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Naiyo(J1D + 1, 9) = "堰C2 " + format2(KEIC2MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    MIEXFLG = 1
                End If

            Case 1
                'オリフィス　□形
                Naiyo(J1D + 1, 5) = "ｵﾘﾌｨｽ□"
                'オリフィスの幅と高さを出力
                Naiyo(J1D + 1, 6) = "幅BL(m)"
                Naiyo(J1D + 1, 7) = "高さDL(m)"
                If KEIC1MASUD(CurrentRow, ColumnIndex2, I1D, I2D) < 9 Then
                    Naiyo(J1D + 1, 8) = "流量係数"
                    Naiyo(J1D + 1, 9) = "流量係数"
                    J1D = J1D + 1
                    Naiyo(J1D + 1, 6) = format2(LBMASU(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                    Naiyo(J1D + 1, 7) = format2(DLMASU(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Naiyo(J1D + 1, 8) = "ｵﾘﾌｨｽC1 " + format2(KEIC1MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Naiyo(J1D + 1, 9) = "堰C2 " + format2(KEIC2MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                Else
                    Naiyo(J1D + 1, 8) = "流量係数"
                    J1D = J1D + 1
                    Naiyo(J1D + 1, 6) = format2(LBMASU(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                    ' In this branch only, the height cell carries a "DL(m) " prefix, because its
                    ' caption column now holds the coefficient header.
                    Naiyo(J1D + 1, 7) = "DL(m) " + format2(DLMASU(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Naiyo(J1D + 1, 8) = "堰C2 " + format2(KEIC2MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    MIEXFLG = 1
                End If


            Case 2
                'オリフィス　φ形
                If IENORIFIS = 1 Then 'オリフィスの場合
                    Naiyo(J1D + 1, 5) = "ｵﾘﾌｨｽφ"
                    'オリフィスの幅
                    Naiyo(J1D + 1, 6) = "直径R(m)"
                    If KEIC1MASUD(CurrentRow, ColumnIndex2, I1D, I2D) < 9 Then
                        Naiyo(J1D + 1, 7) = "流量係数"
                        Naiyo(J1D + 1, 8) = "流量係数"
                        J1D = J1D + 1
                        Naiyo(J1D + 1, 6) = format2(ENMASU(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                        Naiyo(J1D + 1, 7) = "ｵﾘﾌｨｽC1 " + format2(KEIC1MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Naiyo(J1D + 1, 8) = "堰C2 " + format2(KEIC2MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Else
                        Naiyo(J1D + 1, 7) = "流量係数"
                        J1D = J1D + 1
                        Naiyo(J1D + 1, 6) = format2(ENMASU(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                        Naiyo(J1D + 1, 7) = "堰C2 " + format2(KEIC2MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        MIEXFLG = 1
                    End If
                    ' A circular orifice gets an extra row for its rectangular equivalent: the
                    ' MasuHeight level, and width × height, e.g. "0.300×0.200".
                    J1D = J1D + 1
                    Naiyo(J1D + 1, 3) = "(矩形換算)"
                    Naiyo(J1D + 1, 4) = format2(MasuHeight(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000")
                    Naiyo(J1D + 1, 5) = "ｵﾘﾌｨｽ□"
                    Naiyo(J1D + 1, 6) = format2(LBMASU(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" +
                                    format2(DLMASU(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")


                Else
                    Naiyo(J1D + 1, 5) = "ｵﾘﾌｨｽφ"
                    'オリフィスの幅
                    Naiyo(J1D + 1, 6) = "直径R(m)"
                    If KEIC1MASUD(CurrentRow, ColumnIndex2, I1D, I2D) < 9 Then
                        Naiyo(J1D + 1, 7) = "流量係数"
                        Naiyo(J1D + 1, 8) = "流量係数"
                        J1D = J1D + 1
                        Naiyo(J1D + 1, 6) = format2(LBMASU(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                        Naiyo(J1D + 1, 7) = "ｵﾘﾌｨｽC1 " + format2(KEIC1MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Naiyo(J1D + 1, 8) = "ｵﾘﾌｨｽC2 " + format2(KEIC2MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Else
                        Naiyo(J1D + 1, 7) = "流量係数"
                        J1D = J1D + 1
                        Naiyo(J1D + 1, 6) = format2(ENMASU(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                        Naiyo(J1D + 1, 7) = "堰C2 " + format2(KEIC2MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        MIEXFLG = 1
                    End If
                End If


            Case 4
                Naiyo(J1D + 1, 5) = "ポンプ"
                'ポンプ
                If DLMASUD(CurrentRow, ColumnIndex2, I1D, I2D) > HLMASUD(CurrentRow, ColumnIndex2, 1, I2D) Then
                    Naiyo(J1D + 1, 6) = "停止敷高"
                End If
                Naiyo(J1D + 1, 7) = "仕事量Qo(m3/s)"
                J1D = J1D + 1

                ' Ro = C1 × 3600 × 1000 / (CA × 10000). For example, C1=0.05 and CA=2 give
                ' 0.05×3,600,000/20,000 = 9. The CA > 0 guard avoids division by zero and leaves
                ' Ro at 0.
                If CA(CurrentRow, ColumnIndex2) > 0 Then
                    Ro = KEIC1MASUD(CurrentRow, ColumnIndex2, I1D, I2D) * 3600 * 1000 / (CA(CurrentRow, ColumnIndex2) * 10000)
                Else
                    Ro = 0
                End If
                If DLMASUD(CurrentRow, ColumnIndex2, I1D, I2D) > HLMASUD(CurrentRow, ColumnIndex2, 1, I2D) Then
                    Naiyo(J1D + 1, 6) = format2(DLMASUD(CurrentRow, ColumnIndex2, I1D, I2D), "##0.000") + "(m)"
                End If
                If CA(CurrentRow, ColumnIndex2) > 0 Then
                    RO1 = "(" + format2(Ro, "###0.000") + ")"
                End If
                ' The pump capacity is printed from KEIC1MASUD with six decimals, where the other
                ' types print three.
                Naiyo(J1D + 1, 7) = format2(KEIC1MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000000") '流量係数(ポンプ)

            Case 7
                Naiyo(J1D + 1, 5) = "台形堰"
                ' The side slope comes from KUGEKIMASUD and prints as a ratio, e.g. 0.5 gives "
                ' 1:0.500".
                MJUNKBAI = format2(KUGEKIMASUD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                'オリフィスの幅
                Naiyo(J1D + 1, 6) = "下幅BL(m)"
                Naiyo(J1D + 1, 7) = "高さDL(m)"
                Naiyo(J1D + 1, 8) = "流量係数"
                Naiyo(J1D + 1, 9) = "法勾配"
                J1D = J1D + 1
                Naiyo(J1D + 1, 6) = format2(LBMASUD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                Naiyo(J1D + 1, 7) = format2(DLMASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                Naiyo(J1D + 1, 8) = "堰C2 " + format2(KEIC2MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                Naiyo(J1D + 1, 9) = " 1:" + MJUNKBAI
            Case 8
                Naiyo(J1D + 1, 5) = "矩形堰"
                'オリフィスの幅
                Naiyo(J1D + 1, 6) = "幅BL(m)"
                Naiyo(J1D + 1, 7) = "高さDL(m)"
                Naiyo(J1D + 1, 8) = "流量係数"
                J1D = J1D + 1
                Naiyo(J1D + 1, 6) = format2(LBMASUD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                Naiyo(J1D + 1, 7) = format2(DLMASUD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                Naiyo(J1D + 1, 8) = "堰C2 " + format2(KEIC2MASUD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")

            Case 13
                Naiyo(J1D + 1, 5) = "越流堰"
                Naiyo(J1D + 1, 6) = "堰幅L(m)"
                J1D = J1D + 1
                ' The weir width is read per facility from BasinState.HABA, with no I1D/I2D index,
                ' unlike the other types.
                Naiyo(J1D + 1, 6) = format2(BasinState.HABA(CurrentRow, ColumnIndex2), "#0.000")
            Case 3
            Case 5
            Case 6
        End Select


        PGJoken21Sub3ToshiGata = J1D
        Exit Function

    End Function


    ''' <summary>
    ''' GX1, GY1 and Mojisize are ByVal, so the defaults picked below change only local copies.
    ''' </summary>
    Public Sub HoSintoHoso(ByVal Pict2 As System.Windows.Forms.Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByVal GX1 As Single, ByVal GY1 As Single,
                           ByVal Mojisize As Single, ByVal I1D As Integer)
        '透水性舗装
        '*******************縦断図の透水性舗装の構造を表示する
        If GX1 = 0 Then
            ' A GX1 of 0 means that no position was supplied. The origin is then always (10, 5) ×
            ' BAI, and only the text size depends on the scale. For example, BAI=1.5 gives
            ' Mojisize 3, origin (15, 7.5), GX2=52.5 and GY2=17.5.
            Select Case BAI
                Case Is <= 1
                    GX1 = 10 * BAI
                    GY1 = 5 * BAI
                    Mojisize = 2
                Case Is <= 2
                    GX1 = 10 * BAI
                    GY1 = 5 * BAI
                    Mojisize = 3
                Case Else
                    GX1 = 10 * BAI
                    GY1 = 5 * BAI
                    Mojisize = 4
            End Select
            GX2 = GX1 + 25 * BAI
            GY2 = GY1 + 10 * BAI

            ' IndexMain records whether the position was automatic (0) or supplied by the caller
            ' (1). It selects the caption block at the end.
            IndexMain = 0
        Else
            GX2 = GX1 + 25 * BAI
            GY2 = GY1 + 10 * BAI
            IndexMain = 1
        End If
        ' The horizontal lines at offsets 0, 2, 7 and 10 × BAI bound three bands: surface (0–2),
        ' base course (2–7) and filter layer (7–10). The labels and fills below use these same
        ' offsets.
        PrnLine(GX1, GY1, GX2, GY1, PRITPB, 0, 0)
        PrnLine(GX1, GY1 + 2 * BAI, GX2, GY1 + 2 * BAI, PRITPB, 0, 0)
        PrnLine(GX1, GY1 + 7 * BAI, GX2, GY1 + 7 * BAI, PRITPB, 0, 0)
        PrnLine(GX1, GY1 + 10 * BAI, GX2, GY1 + 10 * BAI, PRITPB, 0, 0)
        '仕様タイプ入力
        FileNameKey = format2(SINTATY(6, 1), "#0.000") + "(m)"
        ' Dimension lines to the right of the sketch show the surface thickness from SINTATY(6,1)
        ' and the base thickness from SINTATE(6,1). Each spans its own band.
        SunposenP(2, GX2 + 3 * BAI, GY1, GX2 + 3 * BAI, GY1 + 2 * BAI, FileNameKey, 3, 1, Mojisize, 0)
        FileNameKey = format2(SINTATE(6, 1), "#0.000") + "(m)"
        SunposenP(2, GX2 + 3 * BAI, GY1 + 2 * BAI, GX2 + 3 * BAI, GY1 + 7 * BAI, FileNameKey, 3, 1, Mojisize, 0)
        ttl = "表層"
        PrnText(GX1 + 10 * BAI, GY1 + 2 * BAI, 0, ttl, 0, Mojisize, 0)
        ttl = "路盤"
        PrnText(GX1 + 10 * BAI, GY1 + 5 * BAI, 0, ttl, 0, Mojisize, 0)
        ttl = "フィルター層"
        PrnText(GX1 + 10 * BAI, GY1 + 10 * BAI, 0, ttl, 0, Mojisize, 0)
        ' The porosity is read from SINKUGEKI(6,1) and printed with one decimal, below the sketch
        ' at GY2 + 8 × BAI.
        ttl = "透水性舗装の平均的な空隙率=" + format2(SINKUGEKI(6, 1), "#0.0") + "(%)"
        PrnText(GX1 + 0, GY2 + 8 * BAI, 0, ttl, 0, Mojisize, 0)

        ' This loop stacks large stones in the base band starting at the left edge. Rows 1–3 hold
        ' 5−RowIndex circles, i.e. 4, 3 and 2. The circles have radius 0.8 × BAI, are spaced 1.8 ×
        ' BAI apart, and sit at y offsets 2.75, 4.25 and 5.75 × BAI, which all fall inside the 2–7
        ' band.
        For RowIndex = 1 To 3
            _columnIndex = 0
            For ColumnIndex = 1 To 5 - RowIndex
                _columnIndex = _columnIndex + 1
                PrnCircle(GX1 + 0.9 * BAI + (_columnIndex - 1) * 1.8 * BAI, GY1 + 2 * BAI + 0.75 * BAI + (RowIndex - 1) * 1.5 * BAI, 0.8 * BAI, 0, 0, PRITPP, 0, 0)
            Next
        Next
        ' The same triangular stack is mirrored from the right edge GX2, stepping leftward.
        For RowIndex = 1 To 3
            _columnIndex = 0
            For ColumnIndex = 1 To 5 - RowIndex
                _columnIndex = _columnIndex + 1
                PrnCircle(GX2 - 0.9 * BAI - (_columnIndex - 1) * 1.8 * BAI, GY1 + 2 * BAI + 0.75 * BAI + (RowIndex - 1) * 1.5 * BAI, 0.8 * BAI, 0, 0, PRITPP, 0, 0)
            Next
        Next
        ' The filter band is filled with a 5 × 20 grid of small dots of radius 0.1 × BAI at 0.5 ×
        ' BAI pitch. This covers x offsets 0.5–10 and y offsets 7.5–9.5 × BAI.
        For RowIndex = 1 To 5
            For ColumnIndex = 1 To 20
                PrnCircle(GX1 + ColumnIndex * 0.5 * BAI, GY1 + 7 * BAI + RowIndex * 0.5 * BAI, 0.1 * BAI, 0, 0, PRITPP, 0, 0)
            Next
        Next
        ' With a caller-supplied position, a title is printed and the formula is filled in with
        ' the SINSUI and SINME values of row I1D. Otherwise, only the formula is printed with the
        ' symbols Cw and Cm.
        If IndexMain = 1 Then
            ttl = "透水性舗装"
            PrnTani(GX1, GY2 + 12 * BAI, 0, ttl, 0, Mojisize, 0)
            ttl = "単位設計浸透量Qo(m3/hr/㎡)=ko×(0.014×H+1.287)×" + format2(SINSUI(I1D, 1), "0.000") + "×" + format2(SINME(I1D, 1), "0.000")
            PrnTani(GX1, GY2 + 14 * BAI, 0, ttl, 0, Mojisize, 0)
        Else
            ttl = "単位設計浸透量Qo(m3/hr/㎡)=ko×(0.014×H+1.287)×Cw×Cm"
            PrnTani(GX1, GY2 + 12 * BAI, 0, ttl, 0, Mojisize, 0)

        End If
        Exit Sub
    End Sub

End Module
End Namespace
