' Fills the report grid Naiyo with text describing one outlet or infiltration structure of the
' pond at CurrentRow and ColumnIndex2. The structure is picked by I1D and I2D, and the function
' returns the row offset J1D advanced past any extra rows it wrote. IUSUISINTO chooses the layout:
' when it is 1, each structure goes on one row with short symbols and inline captions. Otherwise a
' row of column captions is written first, and the values follow on one or two rows below it. In
' both layouts the type code IORDMNOLD selects what is printed. The function only reads the
' module-level arrays, and it sets the shared MIEXFLG to 1 whenever it takes a branch for KEIC1OLD
' at 9 or more.
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' Every write targets row 1 + J1D, so J1D is both the starting offset and the running row
    ''' cursor. For example, J1D = 3 in the detail layout with type 8 puts captions in row 4 and
    ''' values in row 5, then returns 4. I1D and I2D are passed straight through as the last two
    ''' indices of the per-structure arrays.
    ''' </summary>
    Public Function PGJoken21Sub3(ByVal I2D As Integer, ByVal I1D As Integer, ByVal J1D As Integer) As Integer


        ' Side-slope text for type 7, built from KUGEKIOLD with a different pattern in each
        ' layout.
        Dim HLLTD As String
        ' Text of KG wrapped in parentheses, or empty when CA is not positive.
        Dim K1 As String
        ' Holds KEIC1OLD × 3600 × 1000 / (CA × 10000), or 0 when CA is not positive.
        Dim KG As Double
        ' Compact layout: everything for a structure fits on row 1 + J1D. Only type 2 with
        ' IENORIFIS = 1 adds a row.
        If IUSUISINTO = 1 Then
            ' Column 4 gets the level. For type 2 with IENORIFIS = 1 it is read from HeightLevel,
            ' which is indexed without I2D; every other case uses HLLOLD. VB And evaluates both
            ' operands, which is harmless here.
            If IORDMNOLD(CurrentRow, ColumnIndex2, I1D, I2D) = 2 And IENORIFIS = 1 Then
                Naiyo(1 + J1D, 4) = format2(HeightLevel(CurrentRow, ColumnIndex2, I1D), "###0.000")
            Else
                Naiyo(1 + J1D, 4) = format2(HLLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000")
            End If

            ' Type codes 0 to 5 and 7 are handled. Any other code leaves the row with only column
            ' 4 filled and J1D unchanged.
            Select Case IORDMNOLD(CurrentRow, ColumnIndex2, I1D, I2D)
                Case 0
                    ' The structure whose index is exactly one above IORSU gets a shortened row
                    ' with dimensions and KEIC2OLD only. That branch never tests KEIC1OLD and
                    ' never touches MIEXFLG.
                    If I1D = IORSU(CurrentRow, ColumnIndex2) + 1 Then
                        Naiyo(1 + J1D, 5) = "□"
                        ' Dimensions are joined as LBOLD×DLOLD in a single cell, with LBOLD
                        ' allowed a wider integer part than DLOLD.
                        Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Naiyo(1 + J1D, 9) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Else
                        ' KEIC1OLD below 9 is printed in column 8, with KUGEKIOLD in 7 and
                        ' KEIC2OLD in 9. At 9 or more, column 8 stays empty and MIEXFLG is set to
                        ' 1. This function never sets the flag back to 0.
                        If KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) < 9 Then
                            Naiyo(1 + J1D, 5) = "□"
                            Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            Naiyo(1 + J1D, 7) = format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            Naiyo(1 + J1D, 8) = format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            Naiyo(1 + J1D, 9) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Else
                            Naiyo(1 + J1D, 5) = "□"
                            Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            Naiyo(1 + J1D, 7) = format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            Naiyo(1 + J1D, 9) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            ' MIEXFLG is module state shared across calls, so once set by any
                            ' structure it stays 1 for later calls here.
                            MIEXFLG = 1
                        End If
                    End If
                Case 1
                    ' IFUGISHI only moves the coefficients. When it is 0, KEIC1OLD and KEIC2OLD
                    ' land in columns 7 and 8; otherwise in 8 and 9, where type 0 also puts
                    ' KEIC2OLD.
                    If IFUGISHI = 0 Then
                        ' Same rule as type 0: the structure at IORSU + 1 shows only KEIC2OLD and
                        ' skips the KEIC1OLD test.
                        If I1D = IORSU(CurrentRow, ColumnIndex2) + 1 Then
                            Naiyo(1 + J1D, 5) = "□"
                            Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            Naiyo(1 + J1D, 8) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Else
                            ' KEIC1OLD at 9 or more drops the first coefficient and raises
                            ' MIEXFLG, while KEIC2OLD keeps its column.
                            If KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) < 9 Then
                                Naiyo(1 + J1D, 5) = "□"
                                Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                                Naiyo(1 + J1D, 7) = format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                                Naiyo(1 + J1D, 8) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            Else
                                Naiyo(1 + J1D, 5) = "□"
                                Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                                Naiyo(1 + J1D, 8) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                                MIEXFLG = 1
                            End If
                        End If

                    Else
                        ' Mirror of the IFUGISHI = 0 branch, with every coefficient one column
                        ' further right.
                        If I1D = IORSU(CurrentRow, ColumnIndex2) + 1 Then
                            Naiyo(1 + J1D, 5) = "□"
                            Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            Naiyo(1 + J1D, 9) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Else
                            If KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) < 9 Then
                                Naiyo(1 + J1D, 5) = "□"
                                Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                                Naiyo(1 + J1D, 8) = format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                                Naiyo(1 + J1D, 9) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            Else
                                Naiyo(1 + J1D, 5) = "□"
                                Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                                Naiyo(1 + J1D, 9) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                                MIEXFLG = 1
                            End If
                        End If
                    End If

                ' Circular type. The diameter comes from ENOLD in column 6, and coefficients sit
                ' in 7 and 8 whatever IFUGISHI is.
                Case 2
                    ' The structure at IORSU + 1 prints ENOLD as its diameter regardless of
                    ' IENORIFIS.
                    If I1D = IORSU(CurrentRow, ColumnIndex2) + 1 Then
                        Naiyo(1 + J1D, 5) = "φ"
                        Naiyo(1 + J1D, 6) = format2(ENOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                        Naiyo(1 + J1D, 8) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")

                    Else
                        If KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) < 9 Then
                            Naiyo(1 + J1D, 5) = "φ"
                            ' In this branch only, IENORIFIS decides whether the diameter cell
                            ' shows ENOLD or LBOLD. The else branch below always uses ENOLD.
                            If IENORIFIS = 1 Then
                                Naiyo(1 + J1D, 6) = format2(ENOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                            Else
                                Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                            End If

                            Naiyo(1 + J1D, 7) = format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            Naiyo(1 + J1D, 8) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Else
                            Naiyo(1 + J1D, 5) = "φ"
                            Naiyo(1 + J1D, 6) = format2(ENOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                            Naiyo(1 + J1D, 8) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            MIEXFLG = 1
                        End If
                    End If
                    ' With IENORIFIS = 1, a second row shows the rectangular equivalent. Its level
                    ' comes from HLL, not HLLOLD, and its size is LBOLD×DLOLD. This is the only
                    ' place in the compact layout where J1D grows, so the caller's next row moves
                    ' down by one.
                    If IENORIFIS = 1 Then
                        J1D = J1D + 1
                        ' Column 3 carries the caption because this extra row belongs to the
                        ' structure printed just above it.
                        Naiyo(1 + J1D, 3) = "(矩形換算)"
                        Naiyo(1 + J1D, 4) = format2(HLL(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000")
                        Naiyo(1 + J1D, 5) = "□"
                        Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")

                    End If
                Case 3
                    ' KC1m is local to this case; types 4 and detail 3/4 compute the same ratio
                    ' into the shared KG instead.
                    Dim KC1m As Double
                    ' Worked example: KEIC1OLD 0.02 and CA 4 give 0.02 × 3,600,000 / 40,000 = 1.8.
                    ' The CA > 0 guard prevents division by zero and leaves KC1m at 0.
                    If CA(CurrentRow, ColumnIndex2) > 0 Then
                        KC1m = KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) * 3600 * 1000 / (CA(CurrentRow, ColumnIndex2) * 10000)
                    Else
                        KC1m = 0
                    End If

                    ' KEIC2OLD = 0 selects a fixed rate. Column 9 shows KEIC1OLD, then KC1m in
                    ' parentheses when CA is positive. A nonzero KEIC2OLD prints a rate formula
                    ' instead, and the ratio is not shown.
                    If KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D) = 0 Then
                        Naiyo(1 + J1D, 5) = "浸透"
                        Dim KC2m As String
                        If CA(CurrentRow, ColumnIndex2) > 0 Then
                            ' KC1m is passed to tripZero as a Double, without going through
                            ' format2 first.
                            KC2m = "(" + tripZero(KC1m) + ")"
                        Else
                            KC2m = ""
                        End If
                        Naiyo(1 + J1D, 9) = tripZero(format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000000")) + KC2m
                    Else
                        Naiyo(1 + J1D, 5) = "浸透"
                        ' The formula prints KEIC1OLD with six decimals and KEIC2OLD with five,
                        ' and DLOLD serves as the upper water level of the range.
                        Naiyo(1 + J1D, 9) = "Qc=" + tripZero(format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000000")) + "+" + tripZero(format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.00000")) + "×H(HL＜H(水位m)≦" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000") + ")"
                    End If
                Case 4
                    If CA(CurrentRow, ColumnIndex2) > 0 Then
                        ' Same ratio as type 3. For example, KEIC1OLD 0.05 and CA 10 give 180,000
                        ' / 100,000 = 1.8.
                        KG = KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) * 3600 * 1000 / (CA(CurrentRow, ColumnIndex2) * 10000)
                    Else
                        KG = 0
                    End If

                    Naiyo(1 + J1D, 5) = "ﾎﾟﾝﾌﾟ"
                    ' VB And binds tighter than Or, so this reads (HLLOLD > 0 And DLOLD > 0) Or
                    ' HLLOLD < 0. HLLOLD is read for structure 1, not I1D. When that level is
                    ' exactly 0, no stop level is printed.
                    If HLLOLD(CurrentRow, ColumnIndex2, 1, I2D) > 0 And DLOLD(CurrentRow, ColumnIndex2, I1D, I2D) > 0 Or HLLOLD(CurrentRow, ColumnIndex2, 1, I2D) < 0 Then
                        Naiyo(1 + J1D, 6) = "停止敷高=" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "##0.000") + "(m)"
                    End If

                    ' K1 is rebuilt on every call, so an empty string here hides the ratio rather
                    ' than reusing an older value.
                    If CA(CurrentRow, ColumnIndex2) > 0 Then
                        K1 = "(" + format2(KG, "###0.000") + ")"
                    Else
                        K1 = ""
                    End If

                    ' Column 9 holds KEIC1OLD with six decimals, followed by the parenthesized
                    ' ratio when CA is positive.
                    Naiyo(1 + J1D, 9) = format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000000") + K1
                Case 5
                    ' Both branches fill columns 5 to 8 identically. KEIC2OLD = 0 only drops the
                    ' "+ KEIC2OLD×H" term from the expression in column 9.
                    If KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D) = 0 Then
                        Naiyo(1 + J1D, 5) = "ﾄﾚﾝﾁ"
                        ' Captions are inline because the compact layout has no caption row. Width
                        ' and height share column 6.
                        Naiyo(1 + J1D, 6) = "幅=" + format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "高=" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Naiyo(1 + J1D, 7) = "長さ=" + format2(DRAINLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.0")
                        Naiyo(1 + J1D, 8) = "空隙率=" + format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                        ' The expression shows KEIC1OLD multiplied by the length DRAINLOLD, with
                        ' the same length format as column 7.
                        Naiyo(1 + J1D, 9) = "Qc=" + format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000000") + "×" + format2(DRAINLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.0")
                    Else
                        Naiyo(1 + J1D, 5) = "ﾄﾚﾝﾁ"
                        Naiyo(1 + J1D, 6) = "幅=" + format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "高=" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Naiyo(1 + J1D, 7) = "長さ=" + format2(DRAINLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.0")
                        Naiyo(1 + J1D, 8) = "空隙率=" + format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                        Naiyo(1 + J1D, 9) = "Qc=" + format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000000") + "×" + format2(DRAINLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.0") + "+" + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×H"
                    End If
                Case 7
                    ' The pattern allows up to six decimals, whereas the detail layout formats the
                    ' same value with exactly three.
                    HLLTD = format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.0#####")
                    ' As with type 1, IFUGISHI moves KEIC2OLD from column 8 (when 0) to column 9.
                    ' Type 7 never checks KEIC1OLD.
                    If IFUGISHI = 0 Then
                        Naiyo(1 + J1D, 5) = "台形"
                        Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000") + " 1:" + HLLTD
                        Naiyo(1 + J1D, 8) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Else
                        Naiyo(1 + J1D, 5) = "台形"
                        Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000") + " 1:" + HLLTD
                        Naiyo(1 + J1D, 9) = format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    End If

            End Select
        Else
            ' Detail layout: each case writes captions on row 1 + J1D, advances J1D, and writes
            ' values beneath. The column 4 level uses the same HeightLevel/HLLOLD rule as the
            ' compact layout.
            If IORDMNOLD(CurrentRow, ColumnIndex2, I1D, I2D) = 2 And IENORIFIS = 1 Then
                Naiyo(1 + J1D, 4) = format2(HeightLevel(CurrentRow, ColumnIndex2, I1D), "###0.000")
            Else
                Naiyo(1 + J1D, 4) = format2(HLLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000")
            End If


            '越流部
            Select Case IORDMNOLD(CurrentRow, ColumnIndex2, I1D, I2D)
                ' Rectangular orifice with a DL2 column. With KEIC1OLD below 9, both coefficient
                ' columns 9 and 10 are captioned and filled. Otherwise only column 9 is used,
                ' holding KEIC2OLD, and MIEXFLG is set.
                Case 0
                    Naiyo(1 + J1D, 5) = "ｵﾘﾌｨｽ□"
                    Naiyo(1 + J1D, 6) = "幅BL(m)"
                    Naiyo(1 + J1D, 7) = "高さDL(m)"
                    Naiyo(1 + J1D, 8) = "雨降後高"

                    If KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) < 9 Then
                        Naiyo(1 + J1D, 9) = "流量係数"
                        Naiyo(1 + J1D, 10) = "流量係数"
                        J1D = J1D + 1
                        Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                        Naiyo(1 + J1D, 7) = format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        ' KUGEKIOLD is printed under the caption in column 8, labelled DL2 inline.
                        Naiyo(1 + J1D, 8) = "DL2(m) " + format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Naiyo(1 + J1D, 9) = "ｵﾘﾌｨｽC1 " + format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Naiyo(1 + J1D, 10) = "堰C2 " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Else
                        Naiyo(1 + J1D, 9) = "流量係数"
                        J1D = J1D + 1
                        Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                        Naiyo(1 + J1D, 7) = format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Naiyo(1 + J1D, 8) = "DL2(m) " + format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Naiyo(1 + J1D, 9) = "堰C2 " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        MIEXFLG = 1
                    End If
                ' Same as type 0 but without the DL2 column, so the coefficients shift one column
                ' left to 8 and 9, or only 8 when C1 is dropped.
                Case 1
                    Naiyo(1 + J1D, 5) = "ｵﾘﾌｨｽ□"
                    Naiyo(1 + J1D, 6) = "幅BL(m)"
                    Naiyo(1 + J1D, 7) = "高さDL(m)"


                    ' When KEIC1OLD is 9 or more, C1 is left out and C2 moves left to column 8.
                    If KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) < 9 Then
                        Naiyo(1 + J1D, 8) = "流量係数"
                        Naiyo(1 + J1D, 9) = "流量係数"
                        J1D = J1D + 1
                        Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                        Naiyo(1 + J1D, 7) = format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Naiyo(1 + J1D, 8) = "ｵﾘﾌｨｽC1 " + format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Naiyo(1 + J1D, 9) = "堰C2 " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Else
                        Naiyo(1 + J1D, 8) = "流量係数"
                        J1D = J1D + 1
                        Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                        ' In the dropped-C1 branch, the height cell carries an inline "DL(m)"
                        ' prefix that the other branch does not have.
                        Naiyo(1 + J1D, 7) = "DL(m) " + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Naiyo(1 + J1D, 8) = "堰C2 " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        MIEXFLG = 1
                    End If
                Case 2
                    ' With IENORIFIS = 1, the values row shows diameter ENOLD, and a third row
                    ' holds the rectangular equivalent: caption in column 3, level from HLL, size
                    ' LBOLD×DLOLD. J1D therefore grows by 2 here, against 1 when IENORIFIS is not
                    ' 1.
                    If IENORIFIS = 1 Then
                        Naiyo(1 + J1D, 5) = "ｵﾘﾌｨｽφ"
                        Naiyo(1 + J1D, 6) = "直径R(m)"


                        If KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) < 9 Then
                            Naiyo(1 + J1D, 7) = "流量係数"
                            Naiyo(1 + J1D, 8) = "流量係数"
                            J1D = J1D + 1
                            Naiyo(1 + J1D, 6) = format2(ENOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                            Naiyo(1 + J1D, 7) = "ｵﾘﾌｨｽC1 " + format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            Naiyo(1 + J1D, 8) = "堰C2 " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Else
                            Naiyo(1 + J1D, 7) = "流量係数"
                            J1D = J1D + 1
                            Naiyo(1 + J1D, 6) = format2(ENOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                            Naiyo(1 + J1D, 7) = "堰C2 " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            MIEXFLG = 1
                        End If
                        ' The second advance happens after either coefficient branch, so both end
                        ' with the equivalent row at the same offset.
                        J1D = J1D + 1
                        Naiyo(1 + J1D, 3) = "(矩形換算)"
                        Naiyo(1 + J1D, 4) = format2(HLL(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000")
                        Naiyo(1 + J1D, 5) = "ｵﾘﾌｨｽ□"
                        Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000") + "×" + format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")

                    Else
                        ' Without the equivalent row, only one advance is made, so the next
                        ' structure starts directly below the values.
                        Naiyo(1 + J1D, 5) = "ｵﾘﾌｨｽφ"
                        Naiyo(1 + J1D, 6) = "直径R(m)"

                        If KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) < 9 Then
                            Naiyo(1 + J1D, 7) = "流量係数"
                            Naiyo(1 + J1D, 8) = "流量係数"
                            J1D = J1D + 1
                            Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                            Naiyo(1 + J1D, 7) = "ｵﾘﾌｨｽC1 " + format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            Naiyo(1 + J1D, 8) = "ｵﾘﾌｨｽC2 " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                        Else
                            Naiyo(1 + J1D, 7) = "流量係数"
                            J1D = J1D + 1
                            Naiyo(1 + J1D, 6) = format2(ENOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                            Naiyo(1 + J1D, 7) = "堰C2 " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                            MIEXFLG = 1
                        End If
                    End If
                ' Constant infiltration uses column 6 for both the caption and the KEIC1OLD value,
                ' one row apart.
                Case 3
                    Naiyo(1 + J1D, 5) = "一定浸透"
                    Naiyo(1 + J1D, 6) = "浸透量Qo(m3/s)"
                    J1D = J1D + 1

                    ' KG and K1 are assigned here with the same CA > 0 rule as the compact layout.
                    If CA(CurrentRow, ColumnIndex2) > 0 Then
                        KG = KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) * 3600 * 1000 / (CA(CurrentRow, ColumnIndex2) * 10000)
                    Else
                        KG = 0
                    End If
                    If CA(CurrentRow, ColumnIndex2) > 0 Then
                        K1 = "(" + format2(KG, "###0.000") + "m3/s/m2)"
                    Else
                        K1 = ""
                    End If
                    Naiyo(1 + J1D, 6) = format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000000")
                Case 4

                    ' The stop-level caption and value appear only when DLOLD is above the first
                    ' structure's HLLOLD. The test is repeated on the values row so both rows
                    ' agree. The compact layout uses a different condition for the same field.
                    Naiyo(1 + J1D, 5) = "ポンプ"
                    If DLOLD(CurrentRow, ColumnIndex2, I1D, I2D) > HLLOLD(CurrentRow, ColumnIndex2, 1, I2D) Then
                        Naiyo(1 + J1D, 6) = "停止敷高"
                    End If
                    ' Column 7 holds the capacity caption and, on the next row, KEIC1OLD with six
                    ' decimals.
                    Naiyo(1 + J1D, 7) = "仕事量Qo(m3/s)"
                    J1D = J1D + 1

                    If CA(CurrentRow, ColumnIndex2) > 0 Then
                        KG = KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) * 3600 * 1000 / (CA(CurrentRow, ColumnIndex2) * 10000)
                    Else
                        KG = 0
                    End If
                    If DLOLD(CurrentRow, ColumnIndex2, I1D, I2D) > HLLOLD(CurrentRow, ColumnIndex2, 1, I2D) Then
                        Naiyo(1 + J1D, 6) = format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "##0.000") + "(m)"
                    End If

                    If CA(CurrentRow, ColumnIndex2) > 0 Then
                        K1 = "(" + format2(KG, "###0.000") + ")"
                    Else
                        K1 = ""
                    End If
                    Naiyo(1 + J1D, 7) = format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000000")

                ' Trench. Like types 9 to 12, it uses three rows: captions, values, and a last row
                ' with only EIKYOKEISU2OLD under EIKYOKEISU1OLD. J1D therefore advances by 2.
                Case 5
                    Naiyo(1 + J1D, 5) = "浸透ﾄﾚﾝﾁ"
                    Naiyo(1 + J1D, 6) = "幅W(m)"
                    Naiyo(1 + J1D, 7) = "高さD(m)"
                    Naiyo(1 + J1D, 8) = "延長L(m)"
                    Naiyo(1 + J1D, 9) = "浸透部分"
                    Naiyo(1 + J1D, 10) = "土壌飽和透水係数 "
                    Naiyo(1 + J1D, 11) = "空隙率(%)"
                    Naiyo(1 + J1D, 12) = "影響係数"

                    J1D = J1D + 1
                    Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000")
                    Naiyo(1 + J1D, 7) = format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                    Naiyo(1 + J1D, 8) = format2(DRAINLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "####0.000")
                    ' ISINICHID codes 1 to 5 choose the text in column 9. Any other code leaves
                    ' that cell empty. Types 10 to 12 recognise only codes 1 to 3.
                    Select Case ISINICHID(CurrentRow, ColumnIndex2, I1D, I2D)
                        Case 1
                            Naiyo(1 + J1D, 9) = "側面･底面"
                        Case 2
                            Naiyo(1 + J1D, 9) = "底面"
                        Case 3
                            Naiyo(1 + J1D, 9) = "側面"
                        Case 4
                            Naiyo(1 + J1D, 9) = "片側面･底面"
                        Case 5
                            Naiyo(1 + J1D, 9) = "片側面"
                    End Select

                    ' KEIC2OLD is printed here with a four-decimal inline prefix, followed by
                    ' KUGEKIOLD with one decimal under the percentage caption.
                    Naiyo(1 + J1D, 10) = "ko(m/hr) " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.0000")
                    Naiyo(1 + J1D, 11) = format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, I2D), "##0.0")
                    ' The pattern ends with a space, so the formatted coefficient carries a
                    ' trailing blank.
                    Naiyo(1 + J1D, 12) = "地下水位Cw=" + format2(EIKYOKEISU1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000 ")

                    J1D = J1D + 1

                    ' This third row writes only column 12, directly under the first influence
                    ' coefficient.
                    Naiyo(1 + J1D, 12) = "目づまりCm=" + format2(EIKYOKEISU2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000 ")
                ' Trapezoidal weir. KEIC1OLD is neither shown nor checked, so MIEXFLG is left
                ' alone.
                Case 7
                    Naiyo(1 + J1D, 5) = "台形堰"
                    ' The slope is formatted with exactly three decimals here, versus up to six in
                    ' the compact layout.
                    HLLTD = format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")

                    Naiyo(1 + J1D, 6) = "下幅BL(m)"
                    Naiyo(1 + J1D, 7) = "高さDL(m)"
                    Naiyo(1 + J1D, 8) = "流量係数"
                    Naiyo(1 + J1D, 9) = "法勾配"
                    J1D = J1D + 1
                    Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                    Naiyo(1 + J1D, 7) = format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Naiyo(1 + J1D, 8) = "堰C2 " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000")
                    Naiyo(1 + J1D, 9) = " 1:" + HLLTD

                ' Rectangular weir. It prints only KEIC2OLD as a coefficient and, unlike type 0,
                ' has no KEIC1OLD test and no MIEXFLG update.
                Case 8
                    Naiyo(1 + J1D, 5) = "矩形堰"
                    Naiyo(1 + J1D, 6) = "幅BL(m)"
                    Naiyo(1 + J1D, 7) = "高さDL(m)"
                    Naiyo(1 + J1D, 8) = "流量係数"
                    J1D = J1D + 1
                    Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                    Naiyo(1 + J1D, 7) = format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                    Naiyo(1 + J1D, 8) = "堰C2 " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                ' Infiltration basin. There is no width or placement column, so DLOLD, KEIC1OLD
                ' and DRAINLOLD take columns 6 to 8. The coefficients end in column 11 instead of
                ' 12.
                Case 9
                    Naiyo(1 + J1D, 5) = "浸透池"

                    Naiyo(1 + J1D, 6) = "高さD(m)"
                    Naiyo(1 + J1D, 7) = "底面積S1(㎡)"
                    Naiyo(1 + J1D, 8) = "上面水面積S2"
                    Naiyo(1 + J1D, 9) = "土壌飽和透水係数 "
                    Naiyo(1 + J1D, 10) = "空隙率(%)"
                    Naiyo(1 + J1D, 11) = "影響係数"
                    J1D = J1D + 1

                    Naiyo(1 + J1D, 6) = format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000")
                    Naiyo(1 + J1D, 7) = format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "##0.000")
                    ' The area unit is placed before the DRAINLOLD value because the caption for
                    ' column 8 has no unit.
                    Naiyo(1 + J1D, 8) = "(㎡)" + format2(DRAINLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "##0.000")

                    Naiyo(1 + J1D, 9) = "ko(m/hr) " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.0000")
                    Naiyo(1 + J1D, 10) = format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, I2D), "##0.0")
                    Naiyo(1 + J1D, 11) = "地下水位Cw=" + format2(EIKYOKEISU1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000 ")

                    J1D = J1D + 1
                    ' As with type 5, the third row carries only EIKYOKEISU2OLD, here in column 11
                    ' to match this type's shifted columns.
                    Naiyo(1 + J1D, 11) = "目づまりCm=" + format2(EIKYOKEISU2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000 ")

                ' Cylindrical infiltration unit. The values row also writes column 5 as a
                ' continuation of the caption above it.
                Case 10

                    Naiyo(1 + J1D, 5) = "浸透円筒"
                    Naiyo(1 + J1D, 6) = "直径R(m)"
                    Naiyo(1 + J1D, 7) = "高さD(m)"
                    Naiyo(1 + J1D, 8) = "ますの個数N"
                    Naiyo(1 + J1D, 9) = "浸透部分"
                    Naiyo(1 + J1D, 10) = "土壌飽和透水係数 "
                    Naiyo(1 + J1D, 11) = "空隙率(%)"
                    Naiyo(1 + J1D, 12) = "影響係数"
                    J1D = J1D + 1

                    Naiyo(1 + J1D, 5) = "ます　　"
                    Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000")
                    Naiyo(1 + J1D, 7) = format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                    ' DRAINLOLD appears under the count caption and is formatted with no decimals.
                    Naiyo(1 + J1D, 8) = format2(DRAINLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#####0")

                    Select Case ISINICHID(CurrentRow, ColumnIndex2, I1D, I2D)
                        Case 1
                            Naiyo(1 + J1D, 9) = "側面･底面"
                        Case 2
                            Naiyo(1 + J1D, 9) = "底面"
                        Case 3
                            Naiyo(1 + J1D, 9) = "側面"
                    End Select
                    Naiyo(1 + J1D, 10) = "ko(m/hr) " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.0000")
                    Naiyo(1 + J1D, 11) = format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, I2D), "##0.0")
                    Naiyo(1 + J1D, 12) = "地下水位Cw=" + format2(EIKYOKEISU1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000 ")

                    J1D = J1D + 1


                    ' The third row writes only the EIKYOKEISU2OLD value in column 12.
                    Naiyo(1 + J1D, 12) = "目づまりCm=" + format2(EIKYOKEISU2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000 ")

                Case 11
                    ' When LBOLD equals KEIC1OLD, the square caption and its continuation are
                    ' chosen; any difference gives the rectangular pair. The Double comparison is
                    ' exact, so 1.0 against 1.0000001 counts as rectangular.
                    If LBOLD(CurrentRow, ColumnIndex2, I1D, I2D) = KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) Then
                        Naiyo(1 + J1D, 5) = "浸透正方"
                    Else
                        Naiyo(1 + J1D, 5) = "浸透矩形"
                    End If
                    Naiyo(1 + J1D, 6) = "幅W(m)"
                    Naiyo(1 + J1D, 7) = "高さD(m)"
                    Naiyo(1 + J1D, 8) = "長さL(m)"

                    Naiyo(1 + J1D, 9) = "ますの個数N"
                    Naiyo(1 + J1D, 10) = "浸透部分"
                    Naiyo(1 + J1D, 11) = "土壌飽和透水係数 "
                    Naiyo(1 + J1D, 12) = "空隙率(%)"
                    Naiyo(1 + J1D, 13) = "影響係数"

                    J1D = J1D + 1
                    ' The same comparison is repeated so the continuation text in column 5 matches
                    ' the caption chosen above.
                    If LBOLD(CurrentRow, ColumnIndex2, I1D, I2D) = KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D) Then
                        Naiyo(1 + J1D, 5) = "形ます　"
                    Else
                        Naiyo(1 + J1D, 5) = "ます　　"
                    End If


                    Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000")
                    Naiyo(1 + J1D, 7) = format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                    ' KEIC1OLD is printed as the length in column 8, the same value the
                    ' square/rectangle test compares against LBOLD.
                    Naiyo(1 + J1D, 8) = format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000")
                    ' The count column shows DRAINLOLD with no decimals, one column right of type
                    ' 10 because of the added length.
                    Naiyo(1 + J1D, 9) = format2(DRAINLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#####0")

                    Select Case ISINICHID(CurrentRow, ColumnIndex2, I1D, I2D)
                        Case 1
                            Naiyo(1 + J1D, 10) = "側面･底面"
                        Case 2
                            Naiyo(1 + J1D, 10) = "底面"
                        Case 3
                            Naiyo(1 + J1D, 10) = "側面"
                    End Select

                    Naiyo(1 + J1D, 11) = "ko(m/hr) " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.0000")
                    Naiyo(1 + J1D, 12) = format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, I2D), "##0.0")
                    ' This type's columns run one further than the others, so the influence
                    ' coefficients end in column 13.
                    Naiyo(1 + J1D, 13) = "地下水位Cw=" + format2(EIKYOKEISU1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000 ")

                    J1D = J1D + 1

                    ' The third row writes only column 13, directly under the first influence
                    ' coefficient.
                    Naiyo(1 + J1D, 13) = "目づまりCm=" + format2(EIKYOKEISU2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000 ")

                ' Large storage-infiltration unit. It matches type 11's dimensions but has no
                ' count column, so placement through the coefficients end in column 12.
                Case 12


                    Naiyo(1 + J1D, 5) = "大型貯留浸透"

                    Naiyo(1 + J1D, 6) = "幅W(m)"
                    Naiyo(1 + J1D, 7) = "高さD(m)"
                    Naiyo(1 + J1D, 8) = "長さL(m)"
                    Naiyo(1 + J1D, 9) = "浸透部分"
                    Naiyo(1 + J1D, 10) = "土壌飽和透水係数 "
                    Naiyo(1 + J1D, 11) = "空隙率(%)"
                    Naiyo(1 + J1D, 12) = "影響係数"

                    J1D = J1D + 1
                    Naiyo(1 + J1D, 6) = format2(LBOLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000")
                    Naiyo(1 + J1D, 7) = format2(DLOLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.000")
                    ' KEIC1OLD is shown as the length, with no square/rectangle test.
                    Naiyo(1 + J1D, 8) = format2(KEIC1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "###0.000")

                    Select Case ISINICHID(CurrentRow, ColumnIndex2, I1D, I2D)
                        Case 1
                            Naiyo(1 + J1D, 9) = "側面･底面"
                        Case 2
                            Naiyo(1 + J1D, 9) = "底面"
                        Case 3
                            Naiyo(1 + J1D, 9) = "側面"
                    End Select
                    Naiyo(1 + J1D, 10) = "ko(m/hr) " + format2(KEIC2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "#0.0000")
                    Naiyo(1 + J1D, 11) = format2(KUGEKIOLD(CurrentRow, ColumnIndex2, I1D, I2D), "##0.0")
                    Naiyo(1 + J1D, 12) = "地下水位Cw=" + format2(EIKYOKEISU1OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000 ")

                    J1D = J1D + 1


                    ' As in the other three-row types, J1D has already been advanced twice by the
                    ' time this row is written.
                    Naiyo(1 + J1D, 12) = "目づまりCm=" + format2(EIKYOKEISU2OLD(CurrentRow, ColumnIndex2, I1D, I2D), "0.000 ")
            End Select


        End If
        ' J1D now includes every row added above: 0 to 1 extra in the compact layout and 1 to 2 in
        ' the detail layout. The caller's next row position depends on this value.
        Return J1D
    End Function

End Module
End Namespace
