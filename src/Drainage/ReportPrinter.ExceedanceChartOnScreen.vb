' Draws the exceedance-probability chart for record IJKN into an off-screen bitmap sized to Pict1
' and installs it as Pict1's image when finished. It first lays out the captions, then horizontal
' probability gridlines from the CellNumbers, CellOffsetY and CellFlags tables, then vertical
' gridlines at logarithmic positions from CellOffsetX. After that it plots up to five fitted
' curves, each over a column range around its EstimateTable values, and marks observed URYO values
' at or above a threshold as red circles. Chart units follow X = 150 + 120·log10(value) and Y =
' 350 − 50·(U + 3.09); they are scaled by XGIKU and YGIKU, treated as twips and converted to
' pixels. IPICPRN = 1 draws the title into the bitmap instead of filling the labels, and CalcPhase
' chooses between all curves and a single curve.
Namespace Drainage
Partial Module ReportPrinter
    ''' <summary>
    ''' Pict2, pict3 and Pict4 are written only when IPICPRN is not 1. Pict1 supplies the bitmap
    ''' size and the font family, and it receives the finished bitmap as its Image.
    ''' </summary>
    Public Sub RitKakuritugraphD(ByVal Pict1 As PictureBox, ByVal Pict2 As Label, ByVal pict3 As Label, ByVal Pict4 As Label)
        ' kk1 is reused for several values: the curve-2 value, the input to the curve-4 and
        ' curve-5 log transforms, and later the lowest value an observation must reach to be
        ' marked.
        Dim kk1 As Single
        Dim X As Single           '作図位置（X座標）
        Dim Y As Single           '作図位置（Y座標）
        Dim U3 As Single          '標準正規変量
        Dim F3 As Single          '規格外れ率Ｆ（％）
        Dim Fa As Single          '規格外れ率Ｆ(％)最終迄
        Dim K As Single
        Dim U0 As Single          '座標原点（Ｕ値－３．０９）
        Dim Vv As Single          'Ｕ値表示間隔
        Dim Jj4 As Integer        '最小二乗法計算端数（下限）
        Dim Jj As Integer         '最小二乗法計算端数（上限）
        Dim Xa As Single
        Dim Xb As Single
        Dim U4 As Single          '標準正規変量
        Dim F4 As Single          '規格外れ率Ｆ（％）
        '2010/07/23
        Dim Fa1 As Single          '規格外れ率Ｆ1(％)
        Dim Fb1 As Single          '規格外れ率Ｆ1(％)1-0.1587
        '2010/07/23END
        Dim jj7 As Integer
        Dim jj8 As Integer

        ' U0 and Vv fix the vertical scale. Each 0.1 of U moves Vv = 5 units, so Y = 350 − 50·(U +
        ' 3.09). U = −3.09 lands on the bottom axis at 350, and U = 0 lands at 195.5.
        U0 = -3.09 ' Ｕ値原点
        Vv = 5 '           'Ｕ値文字表記間隔（cm)
        System.Windows.Forms.Cursor.Current() = System.Windows.Forms.Cursors.WaitCursor
        RitCOLORNO1()
        Dim x1 As Integer = 3600 '位置修正用(単位：twips)
        Dim y1 As Integer = 10 '位置修正用(単位：twips)
        Dim bm As Bitmap
        Dim g As Graphics
        Dim p1 As Pen
        ' All drawing goes to this bitmap; Pict1 receives it only at the end, when its previous
        ' image is swapped out and disposed.
        bm = New Bitmap(Pict1.Width, Pict1.Height)
        g = Graphics.FromImage(bm)
        p1 = New Pen(Color.Black)

        ' IPICPRN = 1 draws the title onto the bitmap itself. Any other value puts the title and
        ' the duration into the labels and clears the current image.
        If IPICPRN = 1 Then
            ' x1 and y1 are in twips; the VB6 compatibility helpers convert them to pixels for
            ' GDI+.
            Dim p As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
            Dim Draw_Font As New Font(Pict1.Font.FontFamily, 16) 'フォントの作成
            g.DrawString("超過確率図(" & Durations(ColumnIndex) & ITANIS & ")", Draw_Font, Brushes.Black, p)
            Draw_Font.Dispose()

        Else
            ' Because the old image is cleared here, the Refresh further down shows an empty box
            ' while the new bitmap is still being drawn.
            If Pict1.Image IsNot Nothing Then Pict1.Image.Dispose()
            Pict1.Image = Nothing
            Pict2.Text = "超過確率図(" & Durations(IJKN) & ITANIS & ")"
            pict3.Text = format2(Durations(IJKN), "##0") & ITANIS
            Pict4.Text = "継続時間"
        End If
        ' These axis captions use fixed twip positions and, unlike the grid, are not multiplied by
        ' XGIKU or YGIKU.
        x1 = 700
        y1 = 10
        Dim p2 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
        Dim Draw_Font2 As New Font(Pict1.Font.FontFamily, 10)
        g.DrawString("T(年)", Draw_Font2, Brushes.Black, p2)

        x1 = 1400
        y1 = 10
        p2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
        Draw_Font2.Dispose()
        Draw_Font2 = New Font(Pict1.Font.FontFamily, 10)
        g.DrawString("F(%)", Draw_Font2, Brushes.Black, p2)
        ' Only rows whose CellNumbers is 1 or 3 get a horizontal line across the plot area (x 150
        ' to 510) at their CellOffsetY height. CellFlags is written just left of the axis and
        ' CellTypes further left, each 4 units higher so the text sits on the line.
        For _columnIndex = 1 To 35
            If (CellNumbers(_columnIndex) = 1 Or CellNumbers(_columnIndex) = 3) Then
                ' Chart units are multiplied by XGIKU and YGIKU before the twip-to-pixel
                ' conversion, so these two factors scale the whole plot.
                Dim p3 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX((150) * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY((CellOffsetY(_columnIndex) * YGIKU)))
                Dim p4 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX((510) * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY((CellOffsetY(_columnIndex) * YGIKU)))
                g.DrawLine(p1, p3, p4)
                x1 = (105 * XGIKU)
                y1 = (CellOffsetY(_columnIndex) - 4) * YGIKU
                p2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
                g.DrawString(DrainageState.CellFlags(_columnIndex), Draw_Font2, Brushes.Black, p2)
                x1 = (50 * XGIKU)
                y1 = (CellOffsetY(_columnIndex) - 4) * YGIKU
                p2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
                g.DrawString(CellTypes(_columnIndex), Draw_Font2, Brushes.Black, p2)
            End If
        Next _columnIndex
        x1 = 4000
        y1 = 5500
        p2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
        g.DrawString("X(mm)", Draw_Font2, Brushes.Black, p2)
        Dim p5, p6 As Point
        ' Vertical gridlines stand at x = 150 + 120·CellOffsetX for the listed columns; for
        ' example, CellOffsetX = 2 gives x = 390. Column 1 gets a label but no line here, because
        ' the left axis is drawn separately below.
        For _columnIndex2 = 1 To 30
            Select Case _columnIndex2
                Case 1, 5, 10, 15, 17, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30
                    ' The outer counter is copied so that the inner Select and the table lookups
                    ' use the same index.
                    _columnIndex = _columnIndex2

                    If _columnIndex <> 1 Then
                        p5 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX((150 + CellOffsetX(_columnIndex) * 120) * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY((20 * YGIKU)))
                        p6 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX((150 + CellOffsetX(_columnIndex) * 120) * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY((350 * YGIKU)))
                        g.DrawLine(p1, p5, p6)
                        x1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(p6.X)
                        y1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(p6.Y)
                    End If
                    Select Case _columnIndex
                        ' A smaller subset of the gridline columns gets a value label just under
                        ' the bottom axis, at y 355, shifted 6 units left.
                        Case 1, 5, 10, 15, 17, 20, 22, 25, 27, 29, 30
                            x1 = (150 + CellOffsetX(_columnIndex) * 120 - 6) * XGIKU
                            y1 = (355) * YGIKU
                            p2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
                            ' Str adds a leading space for non-negative numbers, so Mid from
                            ' position 2 drops that space. Three characters are kept, or four for
                            ' column 30: a value of 1000 prints as 1000, but would be cut to 100
                            ' with three characters.
                            If _columnIndex = 30 Then
                                g.DrawString(Mid(Str(CellUnitScale(_columnIndex)), 2, 4), Draw_Font2, Brushes.Black, p2)
                            Else
                                g.DrawString(Mid(Str(CellUnitScale(_columnIndex)), 2, 3), Draw_Font2, Brushes.Black, p2)
                            End If

                    End Select
            End Select
        Next _columnIndex2
        ' The left axis runs from y 18 down to 350, and then the bottom axis runs across to x 510,
        ' closing the plot frame.
        p5 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX((150) * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY((18 * YGIKU)))
        p6 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX((150) * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY((350 * YGIKU)))
        g.DrawLine(p1, p5, p6)
        x1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(p6.X)
        y1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(p6.Y)
        p5 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX((150) * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY((350 * YGIKU)))
        p6 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX((510) * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY((350 * YGIKU)))
        g.DrawLine(p1, p5, p6)
        x1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(p6.X)
        y1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(p6.Y)

        x1 = 2000
        y1 = 10
        p2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
        ' The caption names the plotting-position formula behind F: Thomas when ITOMASHAZEN = 1,
        ' Hazen otherwise. The same switch picks CValues or CoefficientsCd for the observed points
        ' below.
        If ITOMASHAZEN = 1 Then
            g.DrawString("F(%)は､ﾄｰﾏｽ分布", Draw_Font2, Brushes.Black, p2)
        Else
            g.DrawString("F(%)は､ﾍｲｽﾞﾝ分布", Draw_Font2, Brushes.Black, p2)
        End If


        If IPICPRN <> 1 Then Pict1.Refresh()
        Dim s_IHO1, s_IHO2 As Integer
        ' CalcPhase = 1 draws curves 1 to 5. Any other value draws only curve CalcPhase − 1, so
        ' CalcPhase = 3 draws curve 2 alone.
        If CalcPhase = 1 Then
            s_IHO1 = 1
            s_IHO2 = 5
        Else
            s_IHO1 = CalcPhase - 1
            s_IHO2 = CalcPhase - 1
        End If
        For _columnIndex2 = s_IHO1 To s_IHO2
            Select Case _columnIndex2
                Case 1, 3, 4, 5
                    'L-R チェック   1:L・2：R
                    Select Case _columnIndex2
                        Case 1
                            Xa = EstimateTable1(IJKN, 25)
                            Xb = EstimateTable1(IJKN, 1)
                        Case 3
                            Xa = EstimateTable3(IJKN, 25)
                            Xb = EstimateTable3(IJKN, 1)
                        Case 4
                            Xa = EstimateTable4(IJKN, 25)
                            Xb = EstimateTable4(IJKN, 1)
                        Case 5
                            Xa = EstimateTable5(IJKN, 25)
                            Xb = EstimateTable5(IJKN, 1)
                    End Select
                    Dim Bb As Boolean = False   'L-R チェック   1:L・2：R
                    ' Jj4 becomes the column just before the first CellUnitScale above Xa, or 1 if
                    ' no column is above Xa. Example: scales 10, 20, 50, 100 with Xa = 30 give Jj4
                    ' = 2. If column 1 already exceeds Xa, Jj4 becomes 0.
                    For _columnIndex = 1 To 30
                        If CellUnitScale(_columnIndex) > Xa Then
                            Jj4 = _columnIndex - 1
                            Bb = True
                            Exit For
                        End If
                    Next _columnIndex
                    If Bb = False Then Jj4 = 1
                    Dim Ba As Boolean = False   'L-R チェック   1:L・2：R
                    ' Jj is the first column from Jj4 onward whose scale exceeds Xb, or 30 if none
                    ' does. With the scales above and Xb = 70, Jj = 4, so columns 2 to 4 are
                    ' plotted.
                    For _columnIndex = Jj4 To 30
                        If CellUnitScale(_columnIndex) > Xb Then
                            Jj = _columnIndex
                            Ba = True
                            Exit For
                        End If
                    Next _columnIndex
                    If Ba = False Then Jj = 30

                ' Curve 2 walks all 35 rows and filters them by CSS inside the loop.
                Case 2      'double exponential
                    Jj4 = 1
                    Jj = 35
            End Select
            ' _pageRow counts the curve-2 rows actually used; it indexes ReducedVariates and marks
            ' the first point, so it must restart at 0 for every curve.
            _pageRow = 0
            _columnOffset = 0
            kk1 = 0
            ' Each pass computes chart X and Y for one point of the current curve. The point then
            ' either starts a new line or is joined to the previous point held in x1 and y1.
            For _columnIndex = Jj4 To Jj
                Select Case _columnIndex2
                    Case 1
                        kk1 = 1
                        X = 150 + CellOffsetX(_columnIndex) * 120
                        ' Curve 1 is a straight line in (CellOffsetX, U): U = slope·offset +
                        ' intercept. For example, slope 1.5, intercept −3 and offset 2 give U = 0
                        ' and Y = 195.5.
                        U3 = (SlopeValues(IJKN) * CellOffsetX(_columnIndex) + InterceptValues(IJKN)) '標準正規変量
                        Y = (350 - ((U3 - U0) / 0.1 * Vv))
                    Case 2
                        ' Curve 2 runs the other way: the row fixes Y at CellOffsetY, and X comes
                        ' from Base + Angles·ReducedVariates for the n-th used row. Rows whose CSS
                        ' is not 1 are skipped without consuming a ReducedVariates entry.
                        If CSS(_columnIndex) = 1 Then
                            _pageRow = _pageRow + 1
                            kk1 = (BaseValues(IJKN) + Angles(IJKN) * ReducedVariates(_pageRow))
                            ' A non-positive value has no logarithm, so the point is skipped and
                            ' the line continues from the last drawn point.
                            If (BaseValues(IJKN) + Angles(IJKN) * ReducedVariates(_pageRow)) <= 0 Then
                                GoTo A_1580
                            End If
                            ' 0.434294481 is log10(e), so this is 150 + 120·log10(value); a value
                            ' of 100 maps to 390.
                            X = (150 + Math.Log(BaseValues(IJKN) + Angles(IJKN) * ReducedVariates(_pageRow)) * 0.434294481 * 120)
                            Y = CellOffsetY(_columnIndex)
                        Else
                            kk1 = 0
                            GoTo A_1580
                        End If
                    Case 3
                        kk1 = 1
                        X = (150 + CellOffsetX(_columnIndex) * 120)

                        ' When ErrorSpread3 is 0, U3 keeps its previous value, which may come from
                        ' an earlier curve.
                        If ErrorSpread3(IJKN) <> 0 Then
                            U3 = (CellOffsetX(_columnIndex) - MeanLogValues(IJKN)) / ErrorSpread3(IJKN)
                        End If
                        Y = (350 - ((U3 - U0) / 0.1 * Vv))

                    Case 4
                        ' The first and last columns of a trimmed range are placed at the exact
                        ' estimates (EstimateTable4 columns 25 and 1) rather than on the grid, so
                        ' the curve ends at those values. Inner columns use the grid scale, and
                        ' BoundsTwo is added before the log transform.
                        If Jj4 <> 1 And _columnIndex = Jj4 Then
                            If EstimateTable4(IJKN, 25) > 0 Then
                                X = (150 + Math.Log(EstimateTable4(IJKN, 25)) * 0.434294481 * 120)
                            End If
                            kk1 = EstimateTable4(IJKN, 25) + BoundsTwo(IJKN)
                        ElseIf Jj <> 1 And _columnIndex = Jj Then
                            If EstimateTable4(IJKN, 1) > 0 Then
                                X = (150 + Math.Log(EstimateTable4(IJKN, 1)) * 0.434294481 * 120)
                            End If
                            kk1 = EstimateTable4(IJKN, 1) + BoundsTwo(IJKN)
                        Else
                            X = 150 + CellOffsetX(_columnIndex) * 120
                            kk1 = CellUnitScale(_columnIndex) + BoundsTwo(IJKN)
                        End If

                        ' F3 = (log10(kk1) − MeanOfLogs) / ErrorSpread1; if either check fails, F3
                        ' keeps its previous value. The next line rounds it to four decimals, so
                        ' 0.12346 becomes 0.1235.
                        If ErrorSpread1(IJKN) <> 0 And kk1 > 0 Then
                            F3 = ((Math.Log(kk1) * 0.434294481 - MeanOfLogs(IJKN)) / ErrorSpread1(IJKN))
                        End If
                        F3 = (Int(F3 * 10000 + 0.5) / 10000)
                        ' jj7 records the sign of F3. The term (1 − jj7)/2 adds 0 for a
                        ' non-negative F3 and 1 for a negative one, before F4 is turned into 0.5 −
                        ' F4.
                        If (F3 < 0) Then
                            jj7 = -1
                        Else
                            jj7 = 1
                        End If
                        F4 = 0.5 * (1 - 1.128381618663432 * RitSekiBun2(F3)) + (1 * (1 - jj7)) / 2 'Ｆ値導入
                        F4 = (0.5 - F4)
                        ' With IPURAS = 1: Fa1 = 100/(100 − (100·F4 + 50)) − 1. Then Fb1 = ((1 −
                        ' 1/Fa1)·100 − 50·(jj7 + 1)/2)/100. Example: F4 = 0.25 and jj7 = 1 give
                        ' 75, then Fa1 = 3, then Fb1 ≈ 0.1667. A zero divisor or Fa1 = 0 keeps the
                        ' earlier Fa1 or Fb1.
                        If (IPURAS = 1) Then '1:有り 2:無し
                            If (100 - (F4 * 100 + 50)) = 0 Then

                            Else
                                Fa1 = ((100 / (100 - (F4 * 100 + 50))) - 1)  '2010/07/23
                            End If
                            If Fa1 = 0 Then
                            Else
                                Fb1 = (((1 - (1 / (Fa1))) * 100 - ((50 * (jj7 + 1)) / 2)) / 100) '2010/07/23
                            End If
                        Else
                            Fb1 = F4 '2010/07/23
                        End If
                        ' SolveRitU1 turns Fb1 into U, rounded to four decimals. U is then negated
                        ' when F3 or F4 is negative.
                        U3 = (Int(SolveRitU1(Fb1) * 10000 + 0.5) / 10000)


                        If (F3 < 0 Or F4 < 0) Then
                            U3 = -1.0 * U3
                        End If
                        Y = (350 - ((U3 - U0) / 0.1 * Vv))
                        ' Fa1 = 1 pins the point to the bottom axis at Y = 350.
                        If (IPURAS = 1 And Fa1 = 1) Then
                            Y = 350
                        End If

                        ' With IPURAS = 2, a negative Fb1 also pins the point to the bottom axis
                        ' and moves its X to the first grid column of the range.
                        If IPURAS = 2 And Fb1 < 0 Then
                            Y = 350
                            X = 150 + CellOffsetX(Jj4) * 120
                        End If

                    ' Curve 5 follows curve 4 but with kk1 = v / (SecondMeanOfLogs·(BoundsThree −
                    ' v)), where v is an estimate or a grid value. For example, v = 20,
                    ' SecondMeanOfLogs = 1 and BoundsThree = 30 give kk1 = 2. A zero divisor keeps
                    ' the earlier kk1.
                    Case 5
                        If Jj4 <> 1 And _columnIndex = Jj4 Then
                            If EstimateTable5(IJKN, 25) > 0 Then
                                X = (150 + Math.Log(EstimateTable5(IJKN, 25)) * 0.434294481 * 120)
                            End If
                            If SecondMeanOfLogs(IJKN) * (BoundsThree(IJKN) - EstimateTable5(IJKN, 25)) <> 0 Then
                                kk1 = EstimateTable5(IJKN, 25) / (SecondMeanOfLogs(IJKN) * (BoundsThree(IJKN) - EstimateTable5(IJKN, 25)))
                            End If
                        ElseIf Jj <> 1 And _columnIndex = Jj Then
                            If EstimateTable5(IJKN, 1) > 0 Then
                                X = (150 + Math.Log(EstimateTable5(IJKN, 1)) * 0.434294481 * 120)
                            End If
                            If SecondMeanOfLogs(IJKN) * (BoundsThree(IJKN) - EstimateTable5(IJKN, 1)) <> 0 Then
                                kk1 = EstimateTable5(IJKN, 1) / (SecondMeanOfLogs(IJKN) * (BoundsThree(IJKN) - EstimateTable5(IJKN, 1)))
                            End If
                        Else
                            X = 150 + CellOffsetX(_columnIndex) * 120
                            If SecondMeanOfLogs(IJKN) * (BoundsThree(IJKN) - CellUnitScale(_columnIndex)) <> 0 Then
                                kk1 = CellUnitScale(_columnIndex) / (SecondMeanOfLogs(IJKN) * (BoundsThree(IJKN) - CellUnitScale(_columnIndex)))
                            End If
                        End If

                        ' F3 = ErrorSpread2·log10(kk1). For kk1 ≤ 0, F3 keeps its previous value.
                        If kk1 > 0 Then
                            F3 = ErrorSpread2(IJKN) * Math.Log(kk1) * 0.434294481
                        End If
                        F3 = (Int(F3 * 10000 + 0.5) / 10000)
                        If (F3 < 0) Then
                            jj8 = -1
                        Else
                            jj8 = 1
                        End If
                        F4 = 0.5 * (1 - 1.128381618663432 * RitSekiBun2(F3)) + (1 * (1 - jj8)) / 2 'Ｆ値導入
                        F4 = (0.5 - F4)
                        ' This is the same IPURAS remapping as for curve 4, with jj8 as the sign.
                        If (IPURAS = 1) Then '1:有り 2:無し
                            If (100 - (F4 * 100 + 50)) = 0 Then

                            Else
                                Fa1 = ((100 / (100 - (F4 * 100 + 50))) - 1)
                            End If
                            If Fa1 = 0 Then
                            Else
                                Fb1 = (((1 - (1 / (Fa1))) * 100 - ((50 * (jj8 + 1)) / 2)) / 100)
                            End If
                        Else
                            Fb1 = F4
                        End If
                        U3 = (Int(SolveRitU1(Fb1) * 10000 + 0.5) / 10000)


                        If (F3 < 0 Or F4 < 0) Then
                            U3 = -1.0 * U3
                        End If
                        Y = (350 - ((U3 - U0) / 0.1 * Vv))
                        If (IPURAS = 1 And Fa1 = 1) Then
                            Y = 350
                        End If

                        If IPURAS = 2 And Fb1 < 0 Then
                            Y = 350
                            X = 150 + CellOffsetX(Jj4) * 120
                        End If
                End Select

                ' A point starts a new chain when it is the first column of the range, the first
                ' used curve-2 row, or below the bottom axis (Y > 350). Such a point is drawn as a
                ' one-pixel dot and becomes the start for the next segment.
                If _columnIndex = Jj4 Or _pageRow = 1 Or Y > 350 Then

                    Dim p_1 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(X * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Y * YGIKU))
                    Dim sz As New Size(1, 1)
                    Dim rc As New RectangleF(p_1, sz)
                    g.FillEllipse(Brushes.Black, rc)

                    ' x1 and y1 keep the point in twips so the next segment can start from it; the
                    ' pixel-to-twip round trip may shift it by rounding.
                    x1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(p_1.X)
                    y1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(p_1.Y)
                Else
                    ' Otherwise a segment is drawn from the stored start to this point, the legend
                    ' sample and name are drawn, and the point becomes the next start. A curve
                    ' whose points never reach this branch gets no legend entry.
                    Dim p_2 As Point
                    Dim p4 As Pen
                    ' Pen style per curve: 1 solid, 2 dash, 3 dot, 4 dash-dot, 5 dash-dot-dot. The
                    ' colours come from ICOLR(1) to ICOLR(5) through QBColorToColor.
                    Select Case _columnIndex2
                        Case 1
                            p4 = New Pen(QBColorToColor(ICOLR(1)))
                            p_2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
                            Dim p3 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(X * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Y * YGIKU))
                            g.DrawLine(p4, p_2, p3)

                            ' Legend sample lines run from x 515 to 540, one row per curve at y
                            ' 232, 248, 264, 280 and 296. The names are drawn 5 units higher, at x
                            ' 545, and are redrawn in place for every segment.
                            p_2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(515 * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(232 * YGIKU))
                            p3 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(540 * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(232 * YGIKU))
                            g.DrawLine(p4, p_2, p3)

                            x1 = 545 * XGIKU
                            y1 = 227 * YGIKU
                            p2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
                            If ITOMASHAZEN = 1 Then
                                g.DrawString("ﾄｰﾏｽ", Draw_Font2, Brushes.Black, p2)
                            Else
                                g.DrawString("ﾍｲｽﾞﾝ", Draw_Font2, Brushes.Black, p2)
                            End If

                            Dim p_1 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(X * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Y * YGIKU))
                            Dim sz As New Size(1, 1)
                            Dim rc As New RectangleF(p_1, sz)
                            g.FillEllipse(Brushes.Black, rc)

                            x1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(p_1.X)
                            y1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(p_1.Y)


                        Case 2
                            p4 = New Pen(QBColorToColor(ICOLR(2)))
                            p4.DashStyle = Drawing2D.DashStyle.Dash
                            p_2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
                            Dim p3 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(X * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Y * YGIKU))
                            g.DrawLine(p4, p_2, p3)

                            p_2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(515 * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(248 * YGIKU))
                            p3 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(540 * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(248 * YGIKU))
                            g.DrawLine(p4, p_2, p3)


                            x1 = 545 * XGIKU
                            y1 = 243 * YGIKU
                            p2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
                            g.DrawString("ｶﾞﾝﾍﾞﾙ", Draw_Font2, Brushes.Black, p2)


                            Dim p_1 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(X * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Y * YGIKU))
                            Dim sz As New Size(1, 1)
                            Dim rc As New RectangleF(p_1, sz)
                            g.FillEllipse(Brushes.Black, rc)

                            x1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(p_1.X)
                            y1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(p_1.Y)

                        Case 3
                            p4 = New Pen(QBColorToColor(ICOLR(3)))
                            p4.DashStyle = Drawing2D.DashStyle.Dot
                            p_2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
                            Dim p3 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(X * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Y * YGIKU))
                            g.DrawLine(p4, p_2, p3)

                            p_2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(515 * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(264 * YGIKU))
                            p3 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(540 * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(264 * YGIKU))
                            g.DrawLine(p4, p_2, p3)

                            x1 = 545 * XGIKU
                            y1 = 259 * YGIKU
                            p2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
                            g.DrawString("対数正規", Draw_Font2, Brushes.Black, p2)


                            Dim p_1 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(X * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Y * YGIKU))
                            Dim sz As New Size(1, 1)
                            Dim rc As New RectangleF(p_1, sz)
                            g.FillEllipse(Brushes.Black, rc)

                            x1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(p_1.X)
                            y1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(p_1.Y)

                        Case 4
                            p4 = New Pen(QBColorToColor(ICOLR(4)))
                            p4.DashStyle = Drawing2D.DashStyle.DashDot
                            p_2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
                            Dim p3 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(X * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Y * YGIKU))
                            g.DrawLine(p4, p_2, p3)

                            p_2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(515 * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(280 * YGIKU))
                            p3 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(540 * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(280 * YGIKU))
                            g.DrawLine(p4, p_2, p3)

                            x1 = 545 * XGIKU
                            y1 = 275 * YGIKU
                            p2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
                            g.DrawString("岩井(片側)", Draw_Font2, Brushes.Black, p2)


                            Dim p_1 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(X * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Y * YGIKU))
                            Dim sz As New Size(1, 1)
                            Dim rc As New RectangleF(p_1, sz)
                            g.FillEllipse(Brushes.Black, rc)

                            x1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(p_1.X)
                            y1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(p_1.Y)
                        Case 5
                            p4 = New Pen(QBColorToColor(ICOLR(5)))
                            p4.DashStyle = Drawing2D.DashStyle.DashDotDot
                            p_2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
                            Dim p3 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(X * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Y * YGIKU))
                            g.DrawLine(p4, p_2, p3)

                            p_2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(515 * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(296 * YGIKU))
                            p3 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(540 * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(296 * YGIKU))
                            g.DrawLine(p4, p_2, p3)

                            x1 = 545 * XGIKU
                            y1 = 291 * YGIKU
                            p2 = New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x1), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y1))
                            g.DrawString("岩井(両側)", Draw_Font2, Brushes.Black, p2)


                            Dim p_1 As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(X * XGIKU), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Y * YGIKU))
                            Dim sz As New Size(1, 1)
                            Dim rc As New RectangleF(p_1, sz)
                            g.FillEllipse(Brushes.Black, rc)

                            x1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(p_1.X)
                            y1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(p_1.Y)
                    End Select
                    ' A new curve pen is created for each segment and disposed here.
                    p4.Dispose()
                End If
' Skipped curve-2 rows land here with nothing drawn and x1 and y1 left unchanged.
A_1580:
            Next _columnIndex
        Next _columnIndex2

        '*** 最頻値作図
        If (CalcPhase = 1) Then
            K = 0
            ' With all curves, the threshold is the smallest column-25 estimate of tables 1 to 4.
            ' The fifth pass sets nothing, so K repeats the table-4 value. For example, estimates
            ' of 12, 9, 15 and 11 give 9.
            kk1 = EstimateTable1(IJKN, 25)
            For _columnIndex2 = 1 To 5
                Select Case _columnIndex2
                    Case 1
                        K = EstimateTable1(IJKN, 25)
                    Case 2
                        K = EstimateTable2(IJKN, 25)
                    Case 3
                        K = EstimateTable3(IJKN, 25)
                    Case 4
                        K = EstimateTable4(IJKN, 25)
                End Select
                If kk1 > K Then
                    kk1 = K
                End If
            Next _columnIndex2
        Else
            ' With a single curve, that curve's own column-25 estimate is the threshold.
            Select Case CalcPhase - 1
                Case 1
                    kk1 = EstimateTable1(IJKN, 25)
                Case 2
                    kk1 = EstimateTable2(IJKN, 25)
                Case 3
                    kk1 = EstimateTable3(IJKN, 25)
                Case 4
                    kk1 = EstimateTable4(IJKN, 25)
                Case 5
                    kk1 = EstimateTable5(IJKN, 25)
            End Select
        End If

        For _columnIndex2 = 1 To INENR
            ' Observations below the threshold are not marked.
            If URYO(IJKN, _columnIndex2) >= kk1 Then

                ' X uses the same log10 scale as the curves. For a non-positive value, Xa keeps
                ' its previous value.
                If URYO(IJKN, _columnIndex2) > 0 Then
                    Xa = (150 + Math.Log(URYO(IJKN, _columnIndex2)) * 0.434294481 * 120)
                End If
                ' Fa is the exceedance percentage from the coefficients chosen by ITOMASHAZEN; a
                ' coefficient of 0.25 gives 75.
                If (ITOMASHAZEN = 1) Then
                    Fa = (1 - CValues(_columnIndex2)) * 100 '規格外れ率Ｆ（％）
                Else
                    Fa = (1 - CoefficientsCd(_columnIndex2)) * 100 '規格外れ率Ｆ（％）
                End If
                ' With IPURAS = 1: Fa1 = 100/(100 − Fa) − 1 and Fb1 = (1 − 1/Fa1)·100, both in
                ' percent. For example, Fa = 75 gives Fa1 = 3 and Fb1 ≈ 66.67. A zero divisor
                ' keeps the earlier Fa1 or Fb1.
                If (IPURAS = 1) Then  'プラス表示 1:有り 2:無し
                    If (100 - Fa) = 0 Then

                    Else
                        Fa1 = ((100 / (100 - Fa)) - 1)  '2010/07/23
                    End If
                    If Fa1 = 0 Then
                    Else
                        Fb1 = ((1 - (1 / (Fa1))) * 100)  '2010/07/23
                    End If
                Else
                    Fb1 = Fa  '2010/07/23
                End If

                ' CellFlags falls as the index rises. The loop finds the two rows bracketing Fb1
                ' and interpolates U linearly between their CellUnits. Example: flags 50 and 40
                ' with units 0 and 0.25 and Fb1 = 45 give U4 = 0.125. Equal flags skip the step, so
                ' U4 keeps its previous value.
                For _columnIndex = 2 To 35
                    If (Fb1 <= DrainageState.CellFlags(_columnIndex - 1) And Fb1 >= DrainageState.CellFlags(_columnIndex)) Then
                        If DrainageState.CellFlags(_columnIndex - 1) - DrainageState.CellFlags(_columnIndex) = 0 Then
                        Else
                            U4 = ((CellUnits(_columnIndex) - CellUnits(_columnIndex - 1)) * (DrainageState.CellFlags(_columnIndex - 1) - Fb1) + CellUnits(_columnIndex - 1) * (DrainageState.CellFlags(_columnIndex - 1) - DrainageState.CellFlags(_columnIndex))) / (DrainageState.CellFlags(_columnIndex - 1) - DrainageState.CellFlags(_columnIndex))  '2010/07/23END
                        End If
                        Y = (350 - ((U4 - U0) / 0.1 * Vv))
                        GoTo A_4760
                    Else
                        Y = 0
                    End If
                Next _columnIndex
A_4760:
                ' Reached both by the jump and when the loop ends; Y stays 0 when no rows bracket Fb1.
                If Y <> 0 Then Y = (350 - ((U4 - U0) / 0.1 * Vv))

                ' Marker radius in twips: 30 on screen and 10 when drawing for print.
                If IPICPRN <> 1 Then
                    ID1R = 30  '2007/10/09
                Else
                    ID1R = 10   '2007/10/09
                End If
                ' A red circle with a black outline is drawn 2·ID1R across, centred on (Xa, Y).
                ' The radius is subtracted after the XGIKU and YGIKU scaling, so the marker size
                ' does not scale with the chart.
                If (Y <> 0) Then
                    Dim p7 As New Pen(Color.Black)
                    Dim pt As New Point(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(Xa * XGIKU - ID1R), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Y * YGIKU - ID1R))
                    Dim sz As New Size(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(ID1R * 2), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(ID1R * 2))
                    Dim rc As New RectangleF(pt, sz)
                    g.FillEllipse(Brushes.Red, rc)
                    g.DrawEllipse(p7, rc)
                    p7.Dispose()
                    x1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(pt.X)
                    y1 = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(pt.Y)
                End If
            End If
        Next _columnIndex2
        System.Windows.Forms.Cursor.Current() = System.Windows.Forms.Cursors.Default          'マウスポインタを砂時計からもとに戻す
        ' The new bitmap is assigned before the old image is disposed, so Pict1 never holds a
        ' disposed image.
        Dim oldImage As Image = Pict1.Image
        Pict1.Image = bm
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' The drawing objects are disposed; bm stays in use as the image.
        g.Dispose()
        Draw_Font2.Dispose()
        p1.Dispose()
    End Sub

End Module
End Namespace
