' Prints the header table and the overflow graph of a drainage report through shared module state.
' One routine loads the overflow table's column labels into row 2 of the shared Naiyo grid. PRZERO
' empties Naiyo and the CellFlags span counts so a new table can be filled. DrawTable lays out up
' to three header bands from Naiyo: it sizes columns from measured text widths, draws the text,
' frame and rules, and leaves the outer frame's edges in Xfx1, Xfx2 and Yfy1. DrawWeirProfile
' plots HeightWallLevels against HHABA on scaled axes, with reference lines. All routines read and
' write module-level arrays and globals rather than returning values.
Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Fills row 2, columns 1 to 4, of Naiyo with the labels for overflow width, overflow depth,
    ''' freeboard and design flood level, and clears HeadArray. Row 2 is the row DrawTable measures
    ''' to size its columns.
    ''' </summary>
    Public Sub Sub1_PHbakiprint()
        Naiyo(2, 1) = "越流幅L(m)"
        Naiyo(2, 2) = "越流水深H(m)"
        Naiyo(2, 3) = "余裕高S(m)"
        Naiyo(2, 4) = "設計洪水位(m)"
        HeadArray = Nothing
    End Sub

    ''' <summary>
    ''' Draws HeightWallLevels (vertical) against HHABA (horizontal) as a curve. The axis scales
    ''' come from the largest values in Hbaki1..Hbaki2.
    ''' </summary>
    Public Sub DrawWeirProfile()

        Dim i As Integer
        Dim PrevX As Single, KX As Single, PrevY As Single, KY As Single
        Dim X1 As Single, Y1 As Single
        Dim ppen1 As Long
        Dim XScale As Single, YScale As Single, XStep As Single, YStep As Single
        Dim last As Integer
        Dim MAXHORWL As Single
        Dim MAXHHWL As Object

        X1 = PageX1 + 100
        Y1 = PageY1 + _columnIndex * 5

        ppen1 = 12

        ' The search keeps the first index that holds the maximum, because only a strictly larger
        ' value replaces it. If Hbaki2 is below Hbaki1 the loop is skipped and Hbaki1 is used.
        last = Hbaki1
        MAXHORWL = HHABA(Hbaki1)

        For i = Hbaki1 + 1 To Hbaki2
            If MAXHORWL < HHABA(i) Then MAXHORWL = HHABA(i) : last = i
        Next
        ' Every branch keeps XScale * XStep = 400, so one 400-unit tick is one XStep; for example,
        ' a widest overflow of 10 m gives a scale of 200 per metre and ticks of 2 m. Select Case
        ' takes the first match, so 6 lands in "0 To 6"; negative widths and widths over 96 fall
        ' to Case Else.
        Select Case HHABA(last)
            Case 0 To 6
                XScale = 400
                XStep = 1
            Case 6 To 12
                XScale = 200
                XStep = 2
            Case 12 To 24
                XScale = 133.333
                XStep = 3
            Case 24 To 48
                XScale = 200 / 2.5
                XStep = 5
            Case 48 To 96
                XScale = 200 / 5
                XStep = 10
            Case Else
                XScale = 200 / 10
                XStep = 20
        End Select

        ' This is the same search for levels. Every Y branch keeps YScale * YStep = 140, so each
        ' 140-unit tick is one YStep and the 11 ticks span ten steps. For example, a highest level
        ' of 3 falls in "1 To 5" and gives 280 per metre, so a level of 2.5 plots 700 units up, at
        ' the tick labelled 2.5.
        last = Hbaki1
        MAXHHWL = HeightWallLevels(Hbaki1)
        For i = Hbaki1 + 1 To Hbaki2
            If MAXHHWL < HeightWallLevels(i) Then MAXHHWL = HeightWallLevels(i) : last = i
        Next
        Select Case HeightWallLevels(last)
            Case 0 To 1
                YScale = 1400
                YStep = 0.1
            Case 1 To 5
                YScale = 1400 / 5
                YStep = 0.5
            Case 5 To 10
                YScale = 1400 / 10
                YStep = 1
            Case 10 To 20
                YScale = 1400 / 20
                YStep = 2
            Case Else
                YScale = 1400 / 50
                YStep = 5
        End Select
        '     最大水深位置の表示
        If HHABAL <= HeightWallLevels(last) Then
            ' When HHABAL does not exceed the highest level found, a short style-2 line drawn with
            ' pen 12, plus the label, forms a legend for the inflection-point lines drawn later in
            ' the same style.
            PrnLine((X1 + 500 * mmPertwip), (Y1 - 80 * mmPertwip), (X1 + 900 * mmPertwip), (Y1 - 80 * mmPertwip), PRITPP, 2, ppen1)
            ttl = "変曲点 L=" + format2(HHABAL, "##0.000") + "(m)"
            PrnText((X1 + 950 * mmPertwip), (Y1 + 50 * mmPertwip), 0, ttl, 0, 4, 0)
        End If

        ' The origin is at (X1+500, Y1+1500), scaled by mmPertwip. The vertical axis rises 1400
        ' units to Y1+100 and the horizontal axis runs 2500 units. Heights are subtracted from the
        ' baseline because Y grows downward.
        PrnLine((X1 + 500 * mmPertwip), (Y1 + 100 * mmPertwip), (X1 + 500 * mmPertwip), (Y1 + 1500 * mmPertwip), PRITPP, 0, 0)
        PrnLine((X1 + 500 * mmPertwip), (Y1 + 1500 * mmPertwip), (X1 + 3000 * mmPertwip), (Y1 + 1500 * mmPertwip), PRITPP, 0, 0)
        ttl = "越流幅L(m)"
        PrnText((X1 + 1300 * mmPertwip), (Y1 + 2100 * mmPertwip), 0, ttl, 0, 4, 0)
        '     越流
        ttl = "越流"
        PrnText((X1 - 400 * mmPertwip), (Y1 + 800 * mmPertwip), 0, ttl, 0, 4, 0)
        '     水深
        ttl = "水深"
        PrnText((X1 - 400 * mmPertwip), (Y1 + 1000 * mmPertwip), 0, ttl, 0, 4, 0)
        '     H(M)
        ttl = "H(m)"
        PrnText((X1 - 400 * mmPertwip), (Y1 + 1200 * mmPertwip), 0, ttl, 0, 4, 0)
        ' Seven X ticks sit 400 units apart, labelled 0 to 6 times XStep. Each label is shifted 50
        ' units left so it sits under its tick.
        For i = 1 To 7
            PrnLine(((X1 + 500 * mmPertwip) + (i - 1) * 400 * mmPertwip), (Y1 + 1500 * mmPertwip), ((X1 + 500 * mmPertwip) + (i - 1) * 400 * mmPertwip), (Y1 + 1600 * mmPertwip), PRITPP, 0, 0)
            ttl = (i - 1) * XStep
            PrnText(((X1 + 500 * mmPertwip) + (i - 1) * 400 * mmPertwip - 50 * mmPertwip), (Y1 + 1800 * mmPertwip), 0, ttl, 0, 3, 0)
        Next

        ' Eleven Y ticks sit 140 units apart, each reaching 100 units left of the axis, with
        ' labels formatted to one decimal.
        For i = 1 To 11
            PrnLine((X1 + 500 * mmPertwip), ((Y1 + 1500 * mmPertwip) - 140 * mmPertwip * (i - 1)), (X1 + 400 * mmPertwip), ((Y1 + 1500 * mmPertwip) - 140 * mmPertwip * (i - 1)), PRITPP, 0, 0)
            ttl = format2((i - 1) * YStep, "#0.0")
            PrnText(X1 + 50 * mmPertwip, ((Y1 + 1500 * mmPertwip) - 140 * mmPertwip * (i - 1)) + 80 * mmPertwip, 0, ttl, 0, 3, 0)
        Next
        ' Points come from indices 1 to RowIndex, not from the Hbaki range used for scaling. A
        ' segment joins a point to the previous one only when the previous level is at most 10 and
        ' the new point is not above the top of the vertical axis. PrevX and PrevY are updated on
        ' every pass, so a skipped segment leaves a gap instead of joining to an earlier point.
        For i = 1 To RowIndex
            KX = (X1 + 500 * mmPertwip) + XScale * mmPertwip * HHABA(i)
            KY = (Y1 + 1500 * mmPertwip) - YScale * mmPertwip * HeightWallLevels(i)
            If i > 1 Then
                If HeightWallLevels(i - 1) <= 10 And KY >= (Y1 + 100 * mmPertwip) Then
                    PrnLine(PrevX, PrevY, KX, KY, PRITPP, 0, 0)
                End If
            End If

            PrevX = KX
            PrevY = KY
        Next
        ' Style-2 reference lines are drawn at width HHABAL and height HHHWL. One drops to the
        ' baseline; the other runs back to the vertical axis, but only while that x stays within
        ' the horizontal axis end at X1+3000.
        PrnLine(((X1 + 500 * mmPertwip) + XScale * mmPertwip * HHABAL), ((Y1 + 1500 * mmPertwip) - YScale * mmPertwip * HHHWL), (X1 + 500 * mmPertwip) + XScale * mmPertwip * HHABAL, (Y1 + 1500 * mmPertwip), PRITPP, 2, ppen1)
        If (X1 + 500 * mmPertwip) + XScale * mmPertwip * HHABAL <= (X1 + 3000 * mmPertwip) Then PrnLine(((X1 + 500 * mmPertwip) + XScale * mmPertwip * HHABAL), ((Y1 + 1500 * mmPertwip) - YScale * mmPertwip * HHHWL), (X1 + 500 * mmPertwip), ((Y1 + 1500 * mmPertwip) - YScale * mmPertwip * HHHWL), PRITPP, 2, ppen1)

        '    最大値の表示
        PrnLine(((X1 + 500 * mmPertwip) + XScale * mmPertwip * HHABA(KouzibakiNumber)), ((Y1 + 1500 * mmPertwip) - YScale * mmPertwip * HeightWallLevels(KouzibakiNumber)), (X1 + 500 * mmPertwip) + XScale * mmPertwip * HHABA(KouzibakiNumber), (Y1 + 1500 * mmPertwip), PRITPP, 0, 0)
        PrnLine(((X1 + 500 * mmPertwip) + XScale * mmPertwip * HHABA(KouzibakiNumber)), ((Y1 + 1500 * mmPertwip) - YScale * mmPertwip * HeightWallLevels(KouzibakiNumber)), (X1 + 500 * mmPertwip), ((Y1 + 1500 * mmPertwip) - YScale * mmPertwip * HeightWallLevels(KouzibakiNumber)), PRITPP, 0, 0)

    End Sub


    '  Naiyo
    '-------------------------------
    '  I  y=1    y=2    y=3    y=4
    '  x   0     0
    '  x   0     1
    '  x   1     0

    Public Sub DrawTable(ByVal ZX As Single, ByVal ZY As Single, ByVal Iten As Integer, ByVal MojisizeA As Single, ByVal Masulong As Single, ByVal MojiGyopich As Integer, Optional ByVal CustomNaiyoFlag As Boolean = False, Optional ByVal CustomNaiyo As NaiyoData = Nothing)
        ' Draws one to three header bands of Naiyo at ZX and ZY; a ZY of 0 means PageY1 plus
        ' CurrentValue lines. Text in row 0, columns 1 or 2, gives three bands. Otherwise text in
        ' row 1 gives two bands. Otherwise only the row-2 band is drawn. CellFlags(r, i) is the
        ' number of row-2 columns that cell i of row r spans. Column widths come from measured
        ' text. Iten sets which inner row rules use style 2, Masulong 2 adds split rules, and
        ' MojiGyopich 1 ties the line pitch to the font size.
        Dim PX As Single, PMX2 As Single, FHABA As Single, PGY As Single, hh As Single
        Dim mojioo As Font = Nothing, WFT As Font = Nothing, Gr As Graphics = Nothing
        Try
            Dim n As Single   'カウンタ
            Dim L As Integer '縦カウンタ

            Dim C05 As Double = 0.5 '線分にくっつく分
            Dim tEpData As NaiyoData

            ' Gr is used only to measure text, with its page unit set to millimetres.
            Gr = Graphics.FromImage(canvas) '寸法を取るためのグラフィックスオブジェクト
            Gr.PageUnit = GraphicsUnit.Millimeter

            ' Liset lives across all bands. Each pass appends entries for columns 1..KKK, but
            ' lookups by index and FirstOrDefault by Leftcol both reach the first pass's entries.
            ' So widening done for row 1 in one pass carries into the row-2 band drawn after it.
            Dim Liset As New List(Of WidthEntry)

            Dim i As Integer
            Dim x1 As Single, y1 As Single
            Dim Deli As Single
            Dim PY As Single
            Dim FC(35) As Double
            Dim Dan As Integer
            Dim Tani1 As Long
            Dim KY As Single
            Dim yoko As Integer
            Dim tate As Integer
            Dim ttn As Integer
            Dim qi As Single
            Dim II As Integer, II1 As Integer
            Dim mode3 As Integer
            Dim wwwfont As Font

            ' FC(L) holds the width of band cell L. FC is reused across passes, so any entry a
            ' pass does not rewrite keeps its earlier value.
            For qi = 1 To 35
                FC(qi) = 0
            Next

            ' When no size is given, the largest size from 4 down to 1 (in steps of 0.05) is
            ' chosen for which the text of row 2, columns 1 to 20, fits. The fonts are built
            ' after this, so the chosen size sets both the fonts and the line pitch KY. If no size fits,
            ' MojisizeA stays 0.
            If MojisizeA = 0 Then
                Dim Qnai As Single = 0

                For n = 1 To 20
                    Qnai = Qnai + LenMbcs(Naiyo(2, n))
                Next
                For n = 4 To 1 Step -0.05
                    If Qnai < (Icolumsu * 2 * 4) / n / POINTSET Then MojisizeA = n : Exit For
                Next
            End If
            mojioo = New Font(NowPictureBox.Font.FontFamily, Pointfmm(MojisizeA))
            WFT = New Font(NowPictureBox.Font.FontFamily, Pointfmm(MojisizeA))   '表の寸法に使うフォント
            ' tEpData supplies a font for each Naiyo cell. Without CustomNaiyo it is built from
            ' Naiyo and WFT.
            If CustomNaiyoFlag Then tEpData = CustomNaiyo Else tEpData = New NaiyoData(Naiyo, WFT)
            '      1行にするかそれ以上にするか
            If Naiyo(1, 1) <> "" Or Naiyo(1, 2) <> "" Then
                yoko = 1
            Else : yoko = 0
            End If
            If Naiyo(0, 1) <> "" Or Naiyo(0, 2) <> "" Then
                yoko = 2
            End If
            Dim lastFLG As Integer = 0
            '         帳票行のループ
            For qi = 1 To yoko + 1

                Select Case yoko   '呼び出し元により場合わけ
                    Case 0 ' 1行
                        hh = 1
                    Case 1   '2行
                        Select Case qi
                            Case 1
                                hh = 0
                            Case 2
                                CurrentValue = CurrentValue + 1
                                hh = 1
                        End Select
                    Case 2  '3行
                        Select Case qi
                            Case 1
                                hh = -1
                            Case 2
                                hh = 0
                                CurrentValue = CurrentValue + 1
                            Case 3
                                hh = 1
                                CurrentValue = CurrentValue + 1
                        End Select
                End Select

                '                １行が３行以上も飛び越えている場合の計算
                For n = 20 To 1 Step -1
                    If Naiyo(1 + hh, n) <> "" Then Iyoko = n : Exit For
                Next
                Deli = 0
                ' Only the bottom band has several text lines: Deli is the sum of TATEP(1..Itate),
                ' so TATEP values of 1 and 2 give 3 lines. Upper bands have one line.
                If hh = 1 Then
                    tate = Itate
                    For i = 1 To tate
                        Deli = Deli + TATEP(i)
                    Next
                Else
                    tate = 1
                    Deli = 1
                End If
                ' With two bands, lastFLG is set when every used row-1 cell spans exactly one
                ' column. In that case the first band draws no box, and the second draws one box
                ' that reaches KY upward to cover both bands.
                If yoko = 1 And qi = 1 Then
                    Dan = 0
                    For i = 1 To Iyoko
                        If CellFlags(1, i) = 1 Then
                            Dan = Dan + 1
                        End If
                    Next
                    If Dan = Iyoko Then
                        lastFLG = 1
                    End If
                End If
                ttn = 0
                '       全項目の出力データについて、列の最大幅を計算する
                ttn = TATEP(Itate) + TATEP((Itate - 1))
                Dim KKK As Integer = 0
                For i = 1 To Naiyo.GetLength(1) - 1
                    If Naiyo(2, i) = "" Then
                        KKK = i : Exit For
                    End If
                Next

                For col As Integer = 1 To KKK
                    Dim MaxNum As Double = 0
                    For t As Integer = 1 To ttn '総通路数×項目数だけ回す
                        Dim MML As Double = Gr.MeasureOnPage(Naiyo(1 + t, col), tEpData.Fonts(1 + t, col)).Width
                        ' A leading "&" marks an underlined cell. It is left out when measuring,
                        ' so it adds no width.
                        If Mid(Naiyo(1 + t, col), 1, 1) = "&" Then
                            MML = Gr.MeasureOnPage(Mid(Naiyo(1 + t, col), 2), tEpData.Fonts(1 + t, col)).Width
                        End If
                        MaxNum = If(MaxNum < MML, MML, MaxNum)
                    Next
                    Liset.Add(New WidthEntry(col, MaxNum))
                Next

                ' In the row-1 band, cell i covers row-2 columns KiL..KiT as given by CellFlags(1,
                ' i). When its text is wider than those columns together, the excess is spread
                ' equally; for example, text 30 wide over columns of 10 and 12 adds 4 to each,
                ' giving 14 and 16. Liset(k-1) is column k because entries were added in order
                ' from column 1.
                If hh = 0 Then
                    Dim KiL As Integer = 0
                    Dim KiT As Integer = 0
                    For i = 1 To Iyoko
                        Dim NagasaS As Double = 0
                        Dim NagasaT As Double = Gr.MeasureOnPage(Naiyo(1, i), tEpData.Fonts(1, i)).Width
                        If Mid(Naiyo(1, i), 1, 1) = "&" Then
                            NagasaT = Gr.MeasureOnPage(Mid(Naiyo(1, i), 2), tEpData.Fonts(1, i)).Width
                        End If
                        '↑基本的に上下互換のはず
                        KiL = KiT + 1
                        KiT = KiL + CellFlags(1 + hh, i) - 1
                        For k As Integer = KiL To KiT
                            Dim TargetNumber As Integer = k

                            NagasaS += Liset.Where(Function(x) x.Leftcol = TargetNumber).Select(Function(x) x.Width).FirstOrDefault
                        Next
                        If NagasaT > NagasaS Then
                            Dim NNN As Double = (NagasaT - NagasaS) / CellFlags(1 + hh, i) '単純再配分
                            For k As Integer = KiL To KiT
                                Dim NO As Integer = k
                                Try
                                    Liset(NO - 1).Width += NNN
                                Catch ex As Exception
                                    Throw ex
                                End Try
                            Next
                        End If
                    Next
                End If

                '        列の幅を計算
                II = 0
                For i = 1 To Iyoko
                    FC(i) = FC(i) + 1
                    '      横全ての時
                    If hh = 1 Then
                        InStr(1, Naiyo(1 + hh, i), "**")
                        FC(i) = (Liset(i - 1).Width)    '**位置から数えるのは廃止
                    Else
                        II1 = II + 1
                        II = II + CellFlags(1 + hh, i)
                        FC(i) = 0

                        For o As Integer = II1 To II
                            InStr(1, Naiyo(2, o), "**")
                            FC(i) = FC(i) + (Liset((o - 1)).Width)
                        Next
                    End If
                Next

                ' In the row-0 band only FC(1) is reset. For each row-1 cell it takes the larger
                ' of the cell's text width and the width of its spanned columns, and sums these.
                ' The first row-0 cell therefore spans the full width of the row-1 band.
                If hh = -1 Then
                    Dim sizeSS As Integer = 0
                    For i = 1 To Naiyo.GetLength(1) - 1
                        If Naiyo(1, i) = "" Then
                            sizeSS = i : Exit For
                        End If
                    Next
                    Dim Nn1() As Double
                    ReDim Nn1(CellFlags.GetLength(1))

                    For zi As Integer = 1 To sizeSS - 1 '項目数回転
                        Dim doc As String
                        If Mid(Naiyo(1, zi), 1, 1) = "&" Then
                            doc = Gr.MeasureOnPage(Mid(Naiyo(1, zi), 2), tEpData.Fonts(1, zi)).Width
                        Else
                            doc = Gr.MeasureOnPage(Naiyo(1, zi), tEpData.Fonts(1, zi)).Width
                        End If
                        Nn1(zi - 1) = CDbl(doc)
                    Next

                    Dim SumN1 As Double = 0
                    Dim XMLsummm() As Double
                    ReDim XMLsummm(CellFlags.GetLength(1))
                    Dim TargetIndex As Integer = 1
                    For xx As Integer = 1 To CellFlags.GetLength(1) - 1 '縦転
                        For xxx As Integer = 1 To CellFlags(1, xx)
                            XMLsummm(xx - 1) += Liset.Where(Function(x) x.Leftcol = TargetIndex).FirstOrDefault.Width
                            TargetIndex += 1
                        Next
                        SumN1 = SumN1 + If(XMLsummm(xx - 1) > Nn1(xx - 1), XMLsummm(xx - 1), Nn1(xx - 1))
                    Next
                    FC(1) = SumN1
                End If
                '      各タイトルを順に出力していく
                PX = ZX     '出力X座標
                ' With MojiGyopich 1, the line pitch is the font size plus 0.5 when IMENU1 is 1,
                ' or otherwise 1.25 times the size; a size of 4 gives 4.5 or 5. Any other
                ' MojiGyopich value gives a fixed pitch of 5.
                If MojiGyopich = 1 Then
                    If IMENU1 = 1 Then
                        KY = MojisizeA + 0.5
                    Else
                        KY = MojisizeA + (MojisizeA / 4)
                    End If

                Else
                    KY = 5
                End If

                If ZY = 0 Then
                    If IMENU1 = 1 Then
                        PY = PageY1 + (CurrentValue * 5)
                    Else
                        PY = PageY1 + (CurrentValue * KY)
                    End If
                Else
                    PY = ZY
                End If



                ' PMX2 adds up the widths of earlier cells, so it gives each cell's left edge. All
                ' three centring branches compute the same value: the cell centre minus half the
                ' measured text width.
                For i = 1 To Deli   '段数のループ
                    PMX2 = 0
                    For L = 1 To Iyoko    '項目数ループ
                        If L = 1 Then
                            PMX2 = 0         'タイトル領域なら、'0'
                        Else
                            PMX2 = PMX2 + FC(L - 1)
                        End If

                        If Mid(Naiyo(1 + i + hh - 1, L), 1, 1) = "&" Then
                            Iunderline = 1
                            ttl = Naiyo(1 + i + hh - 1, L)
                        Else
                            Iunderline = 0
                            ttl = Naiyo(1 + i + hh - 1, L)
                        End If
                        wwwfont = tEpData.Fonts(1 + i + hh - 1, L)

                        If Mid(Naiyo(1 + i + hh - 1, L), 1, 1) = "&" Then
                            LenMbcs(Mid(Naiyo(1 + i + hh - 1, L), 2))
                        Else
                            LenMbcs(Naiyo(1 + i + hh - 1, L))
                        End If

                        ' InStr returns a position, and any nonzero result counts as true, so text
                        ' containing "Over" anywhere uses ICOL(7).
                        If InStr(1, ttl, "Over") Then
                            Tani1 = ICOL(7)
                        Else
                            Tani1 = ICOL(6)
                        End If
                        Dim PXXX As Double = PX + PMX2
                        '単位の上下左右を求める
                        Dim SPP1 As String
                        If Mid(ttl, 1, 1) = "&" Then SPP1 = Gr.MeasureOnPage(Mid(ttl, 2), wwwfont).Width Else SPP1 = Gr.MeasureOnPage(ttl, wwwfont).Width

                        If hh = 1 Then
                            If i = 1 Then
                                PXXX = PXXX + FC(L) / 2 - SPP1 / 2
                            Else
                                PXXX = PXXX + FC(L) / 2 - SPP1 / 2
                            End If
                        Else
                            PXXX = PXXX + FC(L) / 2 - SPP1 / 2
                        End If
                        ' The vertical term centres a cell font smaller than the base font by
                        ' shifting it half the size difference, converted from points.
                        PrnTani(PXXX, (PY + ((i - 1) * KY) + 0.5 + C05 + PointToMM((mojioo.Size - wwwfont.Size) / 2)), FC(L), ttl, 0, PointToMM(wwwfont.Size), Tani1) '単位を入れる
                        '◆マスの縦２分割
                        If Masulong = 2 And i = 2 Then
                            Select Case L
                                Case 3
                                    DrawHeaderRule(PX + PMX2 + FHABA + 4.5, (PY + (i * 5)), 13.3)
                                    Exit Select
                                Case 6, 7
                                    Dim n2 As Integer
                                    If L = 6 Then
                                        n2 = 4
                                    Else
                                        n2 = 5
                                    End If
                                    DrawHeaderRule(PX + PMX2 + FHABA + n2, (PY + (i * 5)), 7)
                                    Exit Select
                            End Select
                        End If
                    Next
                Next

                ' PMX2 becomes the right edge and PGY the bottom. PY and PGY both shift by C05, so
                ' the frame keeps the same half-unit offset the text was given.
                PMX2 = 0
                For L = 1 To Iyoko
                    PMX2 = PMX2 + FC(L)
                Next
                PMX2 = PMX2 + PX
                PGY = PY + (Deli * KY)
                PY = PY + C05
                PGY = PGY + C05
                ' With three bands, the two upper bands get a full outline. The bottom band's top
                ' line starts after FC(1), which leaves its first cell open to the band above.
                If yoko = 2 And (hh = -1 Or hh = 0) Then
                    PrnLine(PX, PY, PMX2, PY, PRITPP, 0, 0)
                    PrnLine(PX, PY, PX, PGY, PRITPP, 0, 0)
                    PrnLine(PMX2, PY, PMX2, PGY, PRITPP, 0, 0)
                    PrnLine(PX, PGY, PMX2, PGY, PRITPP, 0, 0)
                ElseIf yoko = 2 Then
                    PrnLine(PX + FC(1), PY, PMX2, PY, PRITPP, 0, 0)
                    PrnLine(PX, PY, PX, PGY, PRITPP, 0, 0)
                    PrnLine(PMX2, PY, PMX2, PGY, PRITPP, 0, 0)
                    PrnLine(PX, PGY, PMX2, PGY, PRITPP, 0, 0)
                ElseIf (yoko = 1 And lastFLG = 1) Then
                    If qi = 2 Then
                        PrnBox(PX, PY - KY, PMX2, PGY, PRITPP, 0, 0)
                    End If
                Else
                    PrnBox(PX, PY, PMX2, PGY, PRITPP, 0, 0)
                End If

                x1 = PX
                ' Column separators fall on each cumulative FC boundary. Row separators fall every
                ' TATEP(L) lines; with Iten 1, only the first and last of them are solid and the
                ' rest use style 2.
                For L = 1 To Iyoko - 1
                    x1 = x1 + FC(L)
                    PrnLine(x1, PY, x1, PGY, PRITPP, 0, 0)
                Next
                y1 = PY
                For L = 1 To tate - 1
                    y1 = y1 + TATEP(L) * KY
                    '         部分的に点を使う
                    If Iten = 1 Then
                        If L = 1 Or L = (tate - 1) Then mode3 = 0 Else mode3 = 2
                    Else : mode3 = 0
                    End If
                    PrnLine(PX, y1, PMX2, y1, PRITPP, mode3, 0)
                Next
                Iunderline = 0
            Next

            ' The left, right and bottom edges of the last band drawn are left in these globals
            ' for callers.
            Xfx1 = PX    '外枠の左上座標
            Xfx2 = PMX2    '外枠の右下座標（枠を含む）
            Yfy1 = PGY  ' 外枠の下座標（枠を含む）

        Catch ex As Exception
            Throw ex
        Finally
            If Gr IsNot Nothing Then Gr.Dispose()
            If WFT IsNot Nothing Then WFT.Dispose()
            If mojioo IsNot Nothing Then mojioo.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Empties Naiyo in columns 1 to its upper bound, leaving column 0 as it was, and zeroes rows 0
    ''' and 1 of CellFlags. The loop starts at -1 and uses 1+i, so it covers rows 0 through UBound.
    ''' Afterwards DrawTable sees one band with no spans until new text and spans are filled in.
    ''' </summary>
    Public Sub PRZERO()
        Dim i As Integer, J As Integer, n As Integer
        For i = -1 To UBound(Naiyo, 1) - 1
            For J = 1 To UBound(Naiyo, 2)
                Naiyo(1 + i, J) = ""
            Next J
        Next i


        For n = 1 To UBound(CellFlags, 2)
            CellFlags(1, n) = 0
            CellFlags(0, n) = 0
        Next
    End Sub

End Module
End Namespace
