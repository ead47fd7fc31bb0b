' Lays out the printed report for sizing infiltration facilities without flood routing. Header
' text and column spans go into the shared Naiyo and CellFlags grids, data rows are added below
' them, DrawTable renders the grid, and CurrentValue tracks the vertical print position.
' UsuiKanbnprint drives the report: it prints the title and target rate, fills the header through
' Sub1_UsuiKanbnprint, adds one row per treatment district and a totals row, and draws the table.
' It then prints the area sum, the design intensity as a fraction and an OK or NO verdict. Sub1
' and Sub2 only fill header grids, picking a layout by ISINHYO and adding storage and design-head
' columns when SINTOMODEL is 3.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ClassLibrary1
Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Writes a four-row header into Naiyo. Row 1 holds group titles, and CellFlags(1, n) matches
    ''' how many lower-row cells each title covers: spans 4+3+3 cover the ten cells of rows 2 to 4,
    ''' and SINTOMODEL 3 adds two groups of 3 for 16.
    ''' </summary>
    Sub Sub1()
        If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then
            Mojisize = 3
            CellFlags(1, 1) = 4 : CellFlags(1, 2) = 3 : CellFlags(1, 3) = 3
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                CellFlags(1, 4) = 3 : CellFlags(1, 5) = 3
            End If
            Naiyo(1, 1) = "流域諸元"
            Naiyo(1, 2) = "浸透施設規模①"
            Naiyo(1, 3) = "単位設計浸透量②"
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(1, 4) = "単位施設の空隙貯留量"
                Naiyo(1, 5) = "設計水頭③"
            End If
            ' Facility names are split across rows 2 and 3 (浸透 over トレンチ), so row 2 stays blank
            ' over the four land-use columns.
            Naiyo(2, 1) = "      "
            Naiyo(2, 2) = "              "
            Naiyo(2, 3) = "          "
            Naiyo(2, 4) = "          "
            Naiyo(2, 5) = "  浸  透   "
            Naiyo(2, 6) = "  浸  透   "
            Naiyo(2, 7) = "  透水性   "
            Naiyo(2, 8) = "  浸  透   "
            Naiyo(2, 9) = "  浸  透   "
            Naiyo(2, 10) = "  透水性   "
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(2, 11) = "  浸  透   "
                Naiyo(2, 12) = "  浸  透   "
                Naiyo(2, 13) = "  透水性   "
                Naiyo(2, 14) = "  浸  透   "
                Naiyo(2, 15) = "  浸  透   "
                Naiyo(2, 16) = "  透水性   "
            End If
            Naiyo(3, 1) = "流域"
            Naiyo(3, 2) = "土地利用"
            Naiyo(3, 3) = "面  積"
            Naiyo(3, 4) = "流出係数"
            Naiyo(3, 5) = "トレンチ"
            Naiyo(3, 6) = "ま  す"
            Naiyo(3, 7) = "舗  装"
            Naiyo(3, 8) = "トレンチ"
            Naiyo(3, 9) = "ま  す"
            Naiyo(3, 10) = "舗  装"
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(3, 11) = "トレンチ"
                Naiyo(3, 12) = "ま  す"
                Naiyo(3, 13) = "舗  装"
                Naiyo(3, 14) = "トレンチ"
                Naiyo(3, 15) = "ま  す"
                Naiyo(3, 16) = "舗  装"
            End If
            Naiyo(4, 1) = ""
            Naiyo(4, 2) = ""
            Naiyo(4, 3) = ""
            Naiyo(4, 4) = ""
            ' Only facility columns carry units; the four land-use columns stay empty in this row.
            Naiyo(4, 5) = "(m)"
            Naiyo(4, 6) = "(個)"
            Naiyo(4, 7) = "(m2)"
            Naiyo(4, 8) = "(m3/hr/m)"
            Naiyo(4, 9) = "(m3/hr/個)"
            Naiyo(4, 10) = "(m3/hr/m2)"
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(4, 11) = "(m3/m)"
                Naiyo(4, 12) = "(m3/個)"
                Naiyo(4, 13) = "(m3/m2)"
                Naiyo(4, 14) = "(m)"
                Naiyo(4, 15) = "(m)"
                Naiyo(4, 16) = "(m)"
            End If
        Else
            ' Without ISINHYO = 1 the header drops to three rows and row 2 names the land-use
            ' columns. Spans 4+3 cover seven cells, or 13 with the two extra groups for SINTOMODEL
            ' 3.
            Mojisize = 3
            CellFlags(1, 1) = 4 : CellFlags(1, 2) = 3
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                CellFlags(1, 3) = 3 : CellFlags(1, 4) = 3
            End If
            Naiyo(1, 1) = "流域諸元"
            Naiyo(1, 2) = "設計浸透量(m3/hr)①"
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(1, 3) = "総空隙貯留量(m3)"
                Naiyo(1, 4) = "設計水頭(m)②"
            End If
            Naiyo(2, 1) = " 流域 "
            Naiyo(2, 2) = "   土地利用   "
            Naiyo(2, 3) = "  面  積  "
            Naiyo(2, 4) = " 流出係数 "
            Naiyo(2, 5) = "  浸  透   "
            Naiyo(2, 6) = "  浸  透   "
            Naiyo(2, 7) = "  透水性   "
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(2, 8) = "  浸  透   "
                Naiyo(2, 9) = "  浸  透   "
                Naiyo(2, 10) = "  透水性   "
                Naiyo(2, 11) = "  浸  透   "
                Naiyo(2, 12) = "  浸  透   "
                Naiyo(2, 13) = "  透水性   "
            End If
            Naiyo(3, 1) = ""
            Naiyo(3, 2) = ""
            Naiyo(3, 3) = ""
            Naiyo(3, 4) = ""
            Naiyo(3, 5) = "トレンチ"
            Naiyo(3, 6) = "ま  す"
            Naiyo(3, 7) = "舗  装"
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(3, 8) = "トレンチ"
                Naiyo(3, 9) = "ま  す"
                Naiyo(3, 10) = "舗  装"
                Naiyo(3, 11) = "トレンチ"
                Naiyo(3, 12) = "ま  す"
                Naiyo(3, 13) = "舗  装"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Under ISINHYO = 1, spans 1+3 cover four cells, and SINTOMODEL 3 adds two groups of 3 for
    ''' ten. The last three columns label H as ④ divided by ⑤, that is Σ①×②×③ over Σ①×②.
    ''' </summary>
    Sub Sub2()
        If ISINHYO(CurrentRow, ColumnIndex2) = 1 Then
            Mojisize = 3
            CellFlags(1, 1) = 1 : CellFlags(1, 2) = 3
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                CellFlags(1, 3) = 3 : CellFlags(1, 4) = 3
            End If
            Naiyo(1, 1) = "流域諸元"
            Naiyo(1, 2) = "設計浸透量(m3/hr)"
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(1, 3) = "総空隙貯留量(m3)"
                Naiyo(1, 4) = "平均設計水頭H(m)"
            End If
            Naiyo(2, 1) = "   土地利用   "
            Naiyo(2, 2) = "  浸  透   "
            Naiyo(2, 3) = "  浸  透   "
            Naiyo(2, 4) = "  透水性   "
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(2, 5) = "  浸  透   "
                Naiyo(2, 6) = "  浸  透   "
                Naiyo(2, 7) = "  透水性   "
                Naiyo(2, 8) = "    ④    "
                Naiyo(2, 9) = "    ⑤    "
                Naiyo(2, 10) = "  ④/⑤  "
            End If
            Naiyo(3, 1) = ""
            Naiyo(3, 2) = "トレンチ"
            Naiyo(3, 3) = "ま  す"
            Naiyo(3, 4) = "舗  装"
            If SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
                Naiyo(3, 5) = "トレンチ"
                Naiyo(3, 6) = "ま  す"
                Naiyo(3, 7) = "舗  装"
                Naiyo(3, 8) = "Σ①×②×③"
                Naiyo(3, 9) = "  Σ①×②  "
                Naiyo(3, 10) = " H(m)  "
            End If
        ElseIf SINTOMODEL(CurrentRow, ColumnIndex2) = 3 Then
            Mojisize = 3
            CellFlags(1, 1) = 1 : CellFlags(1, 2) = 3
            Naiyo(1, 1) = "流域諸元"
            Naiyo(1, 2) = "平均設計水頭H(m)"
            Naiyo(2, 1) = "   土地利用   "
            Naiyo(2, 2) = "    ③     "
            Naiyo(2, 3) = "    ④     "
            Naiyo(2, 4) = "  ③/④  "
            Naiyo(3, 1) = ""
            Naiyo(3, 2) = "Σ①×②"
            Naiyo(3, 3) = "Σ①"
            Naiyo(3, 4) = " H(m)  "
        End If
    End Sub

    ''' <summary>
    ''' Every vertical position is PageY1 + CurrentValue × 5, so CurrentValue counts print lines
    ''' from 0 for this section.
    ''' </summary>
    Sub UsuiKanbnprint(ByVal Pict1 As Control)
        Dim lenx As Single
        Dim spacex As Single
        Dim iii As Integer

        CurrentValue = 0


        ttl = "雨水浸透施設技術指針(案)による洪水追跡計算を行わない浸透施設規模の決定(大規模地域)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        ttl = "浸透量の目標値(開発面積に対する流域対策量)=" & format2(STKYODOM, "####0.000") & "(mm/hr)"
        PrnText(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        PRZERO()

        ' The header fills Naiyo rows 1 to 3, so district rows start at row 4.
        Sub1_UsuiKanbnprint()


        For iii = 1 To SISHORIKU

            ' Names are padded to width 16 as LenMbcs measures it. A longer name gets spacex 0,
            ' because Space raises an error on a negative count.
            lenx = LenMbcs(SSHORIKUN(iii))
            spacex = 16 - lenx
            If spacex < 0 Then spacex = 0
            Naiyo(1 + iii + 2, 1) = " " & SSHORIKUN(iii) & Space(spacex)
            ' Row 1 + iii + 2 puts district 1 in row 4. Area columns use the SEIDOSM format and
            ' the other columns use three decimals.
            Naiyo(1 + iii + 2, 2) = format2(SCAM1(iii), SEIDOSM)
            Naiyo(1 + iii + 2, 3) = format2(SCAM2(iii), SEIDOSM)
            Naiyo(1 + iii + 2, 4) = format2(SKTREN(iii), "####0.000")
            Naiyo(1 + iii + 2, 5) = format2(SKMASU(iii), "####0.000")
            Naiyo(1 + iii + 2, 6) = format2(SKHOSO(iii), "####0.000")
            Naiyo(1 + iii + 2, 7) = format2(SQTREN(iii), "####0.000")
            Naiyo(1 + iii + 2, 8) = format2(SQMASU(iii), "####0.000")
            Naiyo(1 + iii + 2, 9) = format2(SQHOSO(iii), "####0.000")
            Naiyo(1 + iii + 2, 10) = format2(SkQsin(iii), "####0.000")


        Next
        ' VB leaves iii at SISHORIKU + 1 after the loop, so adding 2 places the totals in row
        ' SISHORIKU + 4, right under the last district. With 2 districts, rows 4 and 5 hold data
        ' and row 6 holds totals; with none, the totals land in row 4.
        iii = iii + 2
        Naiyo(1 + iii, 1) = "計"
        Naiyo(1 + iii, 2) = format2(STCA1, SEIDOSM)
        Naiyo(1 + iii, 3) = format2(STCA2, SEIDOSM)
        Naiyo(1 + iii, 4) = format2(STTREN, "####0.000")
        Naiyo(1 + iii, 5) = format2(STMASU, "####0.000")
        Naiyo(1 + iii, 6) = format2(STHOSO, "####0.000")
        ' Unit infiltration rates are per metre, per unit or per m2, so they are not summed and
        ' these cells stay blank.
        Naiyo(1 + iii, 7) = ""
        Naiyo(1 + iii, 8) = ""
        Naiyo(1 + iii, 9) = ""
        Naiyo(1 + iii, 10) = format2(STQSIN, "####0.000")

        If IyoshiTY = 1 Then
            Mojisize = 2.7
        Else
            Mojisize = 4
        End If
        Itate = 3
        ' TATEP(2) follows the district count, so the table DrawTable draws grows with SISHORIKU.
        TATEP(1) = 2
        TATEP(2) = SISHORIKU
        TATEP(3) = 1
        DrawTable(PageX1, 0, 0, Mojisize, 0, 0, False, Nothing)

        ' Advances past the table by the TATEP(1) and TATEP(2) counts plus one line. With 2
        ' districts that is 2 + 2 + 1 = 5 lines.
        CurrentValue = CurrentValue + TATEP(1) + TATEP(2) + 1

        Dim Fugo As String
        Dim Fugo1 As String
        ' Kigo goes only to the verdict line's PrnTani call: 0 for OK and 12 for NO.
        Dim Kigo As Long
        ' The test includes equality, so a design intensity equal to the target takes the OK branch.
        If STKYODO >= STKYODOM Then
            Fugo = "≧"
            Fugo1 = "流域対策量より大きいのでＯＫ"
            Kigo = 0
        Else
            Fugo = "＜"
            Fugo1 = "流域対策量より小さいのでＮＯ(再設定)"
            Kigo = 12
        End If

        CurrentValue = CurrentValue + 2
        ' STCA is printed as held after the two parts and is not recomputed from STCA1 and STCA2
        ' here.
        ttl = Space(2) & "流域面積S=" & format2(STCA1, SEIDOSM) & "+" & format2(STCA2, SEIDOSM) & "=" & format2(STCA, SEIDOSM) & "(ha)"
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        ' The fraction is STQSIN over STCA × 10, which turns m3/hr per ha into mm/hr because 1 ha
        ' is 10,000 m2 and 1 m is 1,000 mm. For example, 50 m3/hr over 2 ha gives 50 / 20 = 2.5
        ' mm/hr.
        _formulaLabel = Space(2) & "設計浸透強度(mm/hr)="
        _valueLabel = format2(STQSIN, "####0.000")
        _formulaTail = format2(STCA, SEIDOSM) & "×10"
        DrawFraction(Pict1, PageX1, PageY1 + CurrentValue * 5, _formulaLabel, _valueLabel, _formulaTail, 4)
        ' The result and its comparison with the target print at XXX1 on the fraction's line,
        ' using the sign chosen above.
        ttl = "= " & format2(STKYODO, "####0.000") & "(mm/hr)" & Fugo & format2(STKYODOM, "####0.000") & "(mm/hr)"
        PrnTani(XXX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, 0)

        CurrentValue = CurrentValue + 2
        ttl = Space(2) & Fugo1
        PrnTani(PageX1, PageY1 + CurrentValue * 5, 0, ttl, 0, 4, Kigo)

    End Sub


    ''' <summary>
    ''' Fills the three header rows for UsuiKanbnprint. Spans 1+2+3+3+1 cover the ten cells of rows
    ''' 2 and 3, which line up with the ten values written for each district.
    ''' </summary>
    Sub Sub1_UsuiKanbnprint()
        '処理区タイトル･書式指定
        Mojisize = 3
        CellFlags(1, 1) = 1 : CellFlags(1, 2) = 2 : CellFlags(1, 3) = 3 : CellFlags(1, 4) = 3 : CellFlags(1, 5) = 1
        Naiyo(1, 1) = " 　　 処理区 　　"
        Naiyo(1, 2) = "流域面積(S)"
        Naiyo(1, 3) = "浸透施設数量(A)"
        Naiyo(1, 4) = "単位設計浸透量(B)"
        Naiyo(1, 5) = " 設計浸透量 "
        '２行目の書式指定
        Naiyo(2, 1) = " 　　土地利用　　"
        Naiyo(2, 2) = " 無処理区域 "
        Naiyo(2, 3) = "浸透処理区域"
        Naiyo(2, 4) = "  浸透ﾄﾚﾝﾁ  "
        Naiyo(2, 5) = "  浸透ます  "
        Naiyo(2, 6) = " 透水性舗装 "
        Naiyo(2, 7) = "  浸透ﾄﾚﾝﾁ  "
        Naiyo(2, 8) = "  浸透ます  "
        Naiyo(2, 9) = " 透水性舗装 "
        Naiyo(2, 10) = "   Σ(A×B)   "

        '3行目の書式指定
        Naiyo(3, 1) = ""
        Naiyo(3, 2) = "(ha)"
        Naiyo(3, 3) = "(ha)"
        Naiyo(3, 4) = "(m)"
        Naiyo(3, 5) = "(個)"
        Naiyo(3, 6) = "(㎡)"
        Naiyo(3, 7) = "(m3/hr/m)"
        Naiyo(3, 8) = "(m3/hr/個)"
        Naiyo(3, 9) = "(m3/hr/m2)"
        Naiyo(3, 10) = "(m3/hr)"
    End Sub
End Module
End Namespace
