' Fits rainfall intensity curves to annual maximum rainfall records for several durations.
' Ritkeisan copies each duration series, sorts it in descending order and computes plotting
' positions. It then runs the frequency routines that CalcPhase selects: KSUB1 does a log-normal
' fit on normal scores and KSUB2 a Gumbel fit from reduced-variate tables, and these fill
' EstimateTable1 to EstimateTable5 with a rainfall amount for each duration and each of 25 return
' periods. Ritkeisan next turns the amounts into intensities, fits one of four intensity formulas
' by least squares, keeps the lowest-error fit for each return period and tabulates that curve.
' All data moves through module-level arrays, so KSUB1 relies on Ritkeisan having sorted URYO and
' filled CValues and CoefficientsCd before it is called.
Imports System
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Collections.Generic

Namespace Drainage
Partial Module DrainageState







    ''' <summary>
    ''' Runs the whole calculation and leaves its results in module-level arrays such as RSIKI,
    ''' HFormulas, FormulaTable, RITSD and RITRI. The Single locals are scratch values that are
    ''' passed ByRef to every KSUB routine, so the routines share them.
    ''' </summary>
    Public Sub Ritkeisan()

        Dim c As String
        c = ""

        Dim B, W1, Y0, Y1Y, Y2Y As Single
        Dim G, D, e, F, V, S, X, A2, X01, YYY As Single
        Dim BS, GG, GGG, QA, VZ, PNORR, QNOR, U, VD, AK1, AK2, U1 As Single
        Dim FJ, Tdmy, W5 As Single
        Dim SX As Single
        Dim D1, D2, D3, D4, TANI, SSY As Single
        Dim IN1, IN2 As Integer


        ' ISDR is the number of candidate exponents tried in the fit. Formula 1 tries the ten
        ' fixed exponents set up below, and the other formulas try one.
        If ISIKIR = 1 Then
            ISDR = 10
        Else
            ISDR = 1
        End If

        ' ReDim clears all results from a previous run. The dimensions are method slot (up to 5),
        ' return period (25), duration (IKEIN, first array only) and candidate exponent (ISDR).
        ReDim EstimatedValues(5, 25, IKEIN, ISDR)
        ReDim ExponentWeights(5, 25, ISDR)
        ReDim ResponseOffset(5, 25, ISDR)
        ReDim ResponseScale(5, 25, ISDR)
        ReDim RITSD(5, 25, ISDR)
        ReDim QRYS(ISDR)
        ReDim QuantityBuffer(ISDR)

        FileNameKey = ""
        ' Builds the period label. With IREKI = 1 the era calendars are scanned in list order, and
        ' the first calendar that has any record in row 1 starting with its signature gives the
        ' earliest year. That year is the smallest key found, compared as a string.
        If IREKI = 1 Then
            For Each Calendar In JapaneseCalendars
                BestYearText = ""
                For RecordIndex As Integer = 1 To INENR
                    If NENS(1, RecordIndex).IndexOf(Calendar._Signature) = 0 Then
                        ' Mid is 1-based, so starting at the signature's length takes the
                        ' signature's last character plus the two characters after it.
                        FileNameKey = Mid(NENS(1, RecordIndex), Calendar._Signature.Length, 3)
                        If BestYearText = "" Or BestYearText > FileNameKey Then
                            BestYearText = FileNameKey
                        End If
                    End If
                Next
                If BestYearText <> "" Then
                    NENBS = Calendar.EraName + Mid(BestYearText, Calendar._Signature.Length + 1, 2) + "年"
                    Exit For
                End If
            Next
            ' The same scan over the reversed calendar list, keeping the largest key, gives the
            ' latest year NENES.
            For Each Calendar In Enumerable.Reverse(JapaneseCalendars).ToList()
                BestYearText = ""
                For RecordIndex As Integer = 1 To INENR
                    If NENS(1, RecordIndex).IndexOf(Calendar._Signature) = 0 Then
                        FileNameKey = Mid(NENS(1, RecordIndex), Calendar._Signature.Length, 3)
                        If BestYearText = "" Or BestYearText < FileNameKey Then
                            BestYearText = FileNameKey
                        End If
                    End If
                Next
                If BestYearText <> "" Then
                    NENES = Calendar.EraName + Mid(BestYearText, Calendar._Signature.Length + 1, 2) + "年"
                    Exit For
                End If
            Next
        Else
            BestYearText = ""
            For RecordIndex As Integer = 1 To INENR
                ' Western years use the first four characters. String comparison matches numeric
                ' order only while every key has the same width.
                FileNameKey = Mid(NENS(1, RecordIndex), 1, 4)
                If BestYearText = "" Or BestYearText > FileNameKey Then
                    BestYearText = FileNameKey
                End If
            Next
            NENBS = BestYearText + "年"
            BestYearText = ""
            For RecordIndex As Integer = 1 To INENR
                FileNameKey = Mid(NENS(1, RecordIndex), 1, 4)
                If BestYearText = "" Or BestYearText < FileNameKey Then
                    BestYearText = FileNameKey
                End If
            Next
            NENES = BestYearText + "年"
        End If

        FileNameKey = ""
        BestYearText = ""
        ' Stores the display name of the chosen intensity formula. The fit below uses the forms
        ' a/(t^n+b), a/(t^0.5+b), a/t^n and a/(t+b) for ISIKIR 1 to 4.
        Select Case ISIKIR
            Case 1
                ISIKIS = "君島式"
            Case 2
                ISIKIS = "久野・石黒式"
            Case 3
                ISIKIS = "Sherman式"
            Case 4
                ISIKIS = "Talbot式"
        End Select
        ' ITANIS is the duration unit label, "分" (minutes) or "時間" (hours). It matches TANI, which
        ' is set to 60 or 1 further down.
        If ITANI = 1 Then
            ITANIS = "分"
        Else
            ITANIS = "時間"
        End If
        ' With IGBLS = 1, the regression in KSUB1 uses every record rather than a preset count.
        If IGBLS = 1 Then
            GroupSetting2 = INENR
        End If
        ' Works on copies, so the sort below reorders EraNames and URYO and leaves NENS and URYOS
        ' as they were.
        For RowIndex = 1 To IKEIN
            For ColumnIndex = 1 To INENR
                EraNames(RowIndex, ColumnIndex) = NENS(RowIndex, ColumnIndex)
                URYO(RowIndex, ColumnIndex) = URYOS(RowIndex, ColumnIndex)
            Next
        Next

        ' Sorts each duration series by rainfall in descending order with a quicksort that keeps
        ' its own stack of pending ranges. LogValues holds the left bounds and ZoomFactors the
        ' right bounds, so no recursion is needed.
        For Series As Integer = 1 To IKEIN
            RowIndex = 1
            LogValues(1) = 1
            ZoomFactors(1) = INENR
            Do
                CaseIndex = LogValues(RowIndex)
                IndexFive = ZoomFactors(RowIndex)
                RowIndex = RowIndex - 1
                Do
                    ColumnIndex = CaseIndex
                    IndexSix = IndexFive
                    ' The pivot value B is taken from the middle of the current range [CaseIndex,
                    ' IndexFive].
                    IndexFour = (CaseIndex + IndexFive) / 2
                    B = URYO(Series, IndexFour)
                    Do
                        ' The left scan stops at a value not above the pivot and the right scan at
                        ' one not below it. This puts larger values first.
                        While URYO(Series, ColumnIndex) > B
                            ColumnIndex = ColumnIndex + 1
                        End While
                        While URYO(Series, IndexSix) < B
                            IndexSix = IndexSix - 1
                        End While
                        ' Swaps the rainfall values and their record names together, so each name
                        ' stays with its value.
                        If ColumnIndex <= IndexSix Then
                            W1 = URYO(Series, ColumnIndex)
                            URYO(Series, ColumnIndex) = URYO(Series, IndexSix)
                            URYO(Series, IndexSix) = W1
                            c = EraNames(Series, ColumnIndex)
                            EraNames(Series, ColumnIndex) = EraNames(Series, IndexSix)
                            EraNames(Series, IndexSix) = c
                            ColumnIndex = ColumnIndex + 1
                            IndexSix = IndexSix - 1
                        End If
                    Loop While ColumnIndex <= IndexSix
                    ' Pushes the right part onto the stack if it holds more than one element, then
                    ' keeps partitioning the left part until it is empty.
                    If ColumnIndex < IndexFive Then
                        RowIndex = RowIndex + 1
                        LogValues(RowIndex) = ColumnIndex
                        ZoomFactors(RowIndex) = IndexFive
                    End If
                    IndexFive = IndexSix
                Loop While CaseIndex < IndexFive
            Loop While RowIndex > 0

        Next
        For Rank As Integer = 1 To INENR
            ' Weibull plotting position Rank/(N+1). For example, with N = 9 rank 1 gets 0.1. Rank
            ' 1 is the largest value because of the descending sort.
            If (INENR + 1) <> 0 Then CValues(Rank) = Rank / (INENR + 1)
            ' Hazen plotting position (2·Rank−1)/(2N). With N = 9, rank 1 gets 1/18 ≈ 0.056.
            If INENR <> 0 Then CoefficientsCd(Rank) = (2 * Rank - 1) / (2 * INENR)
        Next
        For RowIndex = 1 To IKEIN
            For ColumnIndex = 1 To INENR
                ' Trims record names to a fixed width of 10 characters. Era-style names keep 9
                ' characters and a trailing space.
                If IREKI = 1 Then
                    EraNames(RowIndex, ColumnIndex) = Mid(EraNames(RowIndex, ColumnIndex), 1, 9) + " "
                Else
                    EraNames(RowIndex, ColumnIndex) = Mid(EraNames(RowIndex, ColumnIndex), 1, 10)
                End If

            Next
        Next

        ' CalcPhase 1 runs every frequency routine. Phases 2 to 6 run a single routine, and phases
        ' 4 and 5 both call KSUB3.
        Select Case CalcPhase


            Case 1

                KSUB1(B, W1, c, Y0, Y1Y, Y2Y, G, D, e, F, V, S, X, A2, X01, YYY, BS, _
                 GG, GGG, QA, VZ, PNORR, QNOR, U, VD, AK1, AK2, U1, FJ, Tdmy, W5, SX, _
                 D1, D2, D3, D4, TANI, SSY, IN1, IN2)


                KSUB2(B, W1, c, Y0, Y1Y, Y2Y, G, D, e, F, V, S, X, A2, X01, YYY, BS, _
                 GG, GGG, QA, VZ, PNORR, QNOR, U, VD, AK1, AK2, U1, FJ, Tdmy, W5, SX, _
                 D1, D2, D3, D4, TANI, SSY, IN1, IN2)

                KSUB3(B, W1, c, Y0, Y1Y, Y2Y, G, D, e, F, V, S, X, A2, X01, YYY, BS, _
                 GG, GGG, QA, VZ, PNORR, QNOR, U, VD, AK1, AK2, U1, FJ, Tdmy, W5, SX, _
                 D1, D2, D3, D4, TANI, SSY, IN1, IN2)

                KSUB4(B, W1, c, Y0, Y1Y, Y2Y, G, D, e, F, V, S, X, A2, X01, YYY, BS, _
                 GG, GGG, QA, VZ, PNORR, QNOR, U, VD, AK1, AK2, U1, FJ, Tdmy, W5, SX, _
                 D1, D2, D3, D4, TANI, SSY, IN1, IN2)

            Case 2

                KSUB1(B, W1, c, Y0, Y1Y, Y2Y, G, D, e, F, V, S, X, A2, X01, YYY, BS, _
                 GG, GGG, QA, VZ, PNORR, QNOR, U, VD, AK1, AK2, U1, FJ, Tdmy, W5, SX, _
                 D1, D2, D3, D4, TANI, SSY, IN1, IN2)


            Case 3

                KSUB2(B, W1, c, Y0, Y1Y, Y2Y, G, D, e, F, V, S, X, A2, X01, YYY, BS, _
                 GG, GGG, QA, VZ, PNORR, QNOR, U, VD, AK1, AK2, U1, FJ, Tdmy, W5, SX, _
                 D1, D2, D3, D4, TANI, SSY, IN1, IN2)


            Case 4, 5


                KSUB3(B, W1, c, Y0, Y1Y, Y2Y, G, D, e, F, V, S, X, A2, X01, YYY, BS, _
                 GG, GGG, QA, VZ, PNORR, QNOR, U, VD, AK1, AK2, U1, FJ, Tdmy, W5, SX, _
                 D1, D2, D3, D4, TANI, SSY, IN1, IN2)

            Case 6

                KSUB4(B, W1, c, Y0, Y1Y, Y2Y, G, D, e, F, V, S, X, A2, X01, YYY, BS, _
                 GG, GGG, QA, VZ, PNORR, QNOR, U, VD, AK1, AK2, U1, FJ, Tdmy, W5, SX, _
                 D1, D2, D3, D4, TANI, SSY, IN1, IN2)

        End Select

        ' Fitting intensity formulas across durations is skipped when there is only one duration
        ' series.
        If IKEIN <> 1 Then


            ' TANI scales amounts to a per-hour rate: 60 when durations are in minutes, 1 when
            ' they are in hours.
            If ITANI = 1 Then
                TANI = 60
            Else
                TANI = 1
            End If

            If CalcPhase = 1 Then
                ParameterSetCount = 5
            Else
                ParameterSetCount = 1
            End If


            ' Phase 1 fills method slots 1 to 5 from EstimateTable1 to EstimateTable5. Any other
            ' phase fills only slot 1, from table CalcPhase−1, so phase 2 reads table 1 and phase
            ' 6 reads table 5.
            For CaseIndex = 1 To ParameterSetCount

                If CalcPhase = 1 Then
                    IndexMain = CaseIndex
                Else
                    IndexMain = CalcPhase - 1
                End If

                For RowIndex = 1 To IKEIN
                    ColumnIndex = 1
                    Do


                        Select Case IndexMain


                            Case 1

                                ' Intensity is amount × TANI / duration. For example, 30 over a
                                ' 10-minute duration with TANI = 60 gives 180 per hour.
                                If Durations(RowIndex) <> 0 Then _
                                    CubeValues(CaseIndex, RowIndex, ColumnIndex) = EstimateTable1(RowIndex, ColumnIndex) * TANI / Durations(RowIndex)


                            Case 2

                                If Durations(RowIndex) <> 0 Then _
                                    CubeValues(CaseIndex, RowIndex, ColumnIndex) = EstimateTable2(RowIndex, ColumnIndex) * TANI / Durations(RowIndex)


                            Case 3

                                If Durations(RowIndex) <> 0 Then _
                                    CubeValues(CaseIndex, RowIndex, ColumnIndex) = EstimateTable3(RowIndex, ColumnIndex) * TANI / Durations(RowIndex)


                            Case 4

                                If Durations(RowIndex) <> 0 Then _
                                    CubeValues(CaseIndex, RowIndex, ColumnIndex) = EstimateTable4(RowIndex, ColumnIndex) * TANI / Durations(RowIndex)


                            Case 5

                                If Durations(RowIndex) <> 0 Then _
                                    CubeValues(CaseIndex, RowIndex, ColumnIndex) = EstimateTable5(RowIndex, ColumnIndex) * TANI / Durations(RowIndex)

                        End Select

                        ColumnIndex = ColumnIndex + 1
                    Loop Until ColumnIndex > 25
                Next
            Next

            ' Formula 1 tries these ten exponents n, and QRYS holds the label shown for each one.
            ' The other formulas use a fixed n: 0.5, 0 (the log fit ignores it) or 1.
            If ISIKIR = 1 Then

                QuantityBuffer(1) = 1.0
                QuantityBuffer(2) = 0.8
                QuantityBuffer(3) = 0.75
                QuantityBuffer(4) = 2.0 / 3.0
                QuantityBuffer(5) = 0.6
                QuantityBuffer(6) = 0.5
                QuantityBuffer(7) = 0.4
                QuantityBuffer(8) = 1.0 / 3.0
                QuantityBuffer(9) = 0.25
                QuantityBuffer(10) = 0.2

                QRYS(1) = "1.0"
                QRYS(2) = "4/5"
                QRYS(3) = "3/4"
                QRYS(4) = "2/3"
                QRYS(5) = "3/5"
                QRYS(6) = "1/2"
                QRYS(7) = "2/5"
                QRYS(8) = "1/3"
                QRYS(9) = "1/4"
                QRYS(10) = "1/5"

            Else
                If ISIKIR = 2 Then _
                    QuantityBuffer(1) = 0.5
                If ISIKIR = 3 Then _
                    QuantityBuffer(1) = 0.0
                If ISIKIR = 4 Then _
                    QuantityBuffer(1) = 1
            End If

            If ISIKIR = 1 Then
                JobThree = 1
                EndIndex = 10
            Else
                JobThree = 1
                EndIndex = 1
            End If

            If CalcPhase = 1 Then
                ParameterSetCount = 5
            Else
                ParameterSetCount = 1
            End If

            ' Least-squares fit for each method slot, return period and candidate exponent, summed
            ' over all durations.
            For IndexFour = 1 To ParameterSetCount

                For CaseIndex = 1 To 25
                    For RowIndex = JobThree To EndIndex

                        SumX = 0
                        SumSquaredX = 0
                        SumSquaredXY = 0
                        SumXY = 0


                        For ColumnIndex = 1 To IKEIN


                            Select Case ISIKIR


                                ' For a/t^n the fit is linear in logs: log10 I = log10 a − n·log10
                                ' t. SumX is the sum of log I, and SumSquaredX, SumSquaredXY and
                                ' SumXY hold the sums of log t, (log t)² and log I·log t.
                                Case 3


                                    If CubeValues(IndexFour, ColumnIndex, CaseIndex) > 0 Then
                                        If CubeValues(IndexFour, ColumnIndex, CaseIndex) > 0 Then _
                                            LogX = Math.Log(CubeValues(IndexFour, ColumnIndex, CaseIndex)) / Math.Log(10)
                                    Else
                                        LogX = 0

                                    End If

                                    If Durations(ColumnIndex) > 0 Then _
                                        LogY = Math.Log(Durations(ColumnIndex)) / Math.Log(10)


                                    SumX = SumX + LogX
                                    SumSquaredX = SumSquaredX + LogY
                                    SumSquaredXY = SumSquaredXY + LogY * LogY
                                    SumXY = SumXY + LogX * LogY


                                Case Else

                                    ' For a/(t^n+b), multiplying out gives I·t^n = a − b·I, a
                                    ' straight line in I. The sums are ΣI, ΣI², ΣI²t^n and ΣI·t^n.
                                    LogX = CubeValues(IndexFour, ColumnIndex, CaseIndex) * CubeValues(IndexFour, ColumnIndex, CaseIndex)
                                    LogY = Durations(ColumnIndex) ^ QuantityBuffer(RowIndex)
                                    SumX = SumX + CubeValues(IndexFour, ColumnIndex, CaseIndex)
                                    SumSquaredX = SumSquaredX + LogX
                                    SumSquaredXY = SumSquaredXY + LogX * LogY
                                    SumXY = SumXY + CubeValues(IndexFour, ColumnIndex, CaseIndex) * LogY
                            End Select


                        Next

                        Select Case ISIKIR

                            Case 1, 2, 4

                                ' Solves the normal equations of that line. With D = (ΣI)² −
                                ' N·ΣI², the intercept gives a and the negated slope gives b. The
                                ' denominator is zero when all intensities are equal.
                                Denominator = SumX * SumX - IKEIN * SumSquaredX

                                If Denominator <> 0 Then _
                                    ResponseScale(IndexFour, CaseIndex, RowIndex) = (SumX * SumSquaredXY - SumSquaredX * SumXY) / Denominator

                                If Denominator <> 0 Then _
                                    ResponseOffset(IndexFour, CaseIndex, RowIndex) = (IKEIN * SumSquaredXY - SumX * SumXY) / Denominator

                                ExponentWeights(IndexFour, CaseIndex, RowIndex) = QuantityBuffer(RowIndex)

                            Case 3


                                ' Sherman solution. The intercept of the log-log line gives log10
                                ' a, and the negated slope gives n, held in W5.
                                Denominator = SumSquaredX * SumSquaredX - IKEIN * SumSquaredXY

                                If Denominator <> 0 Then _
                                               ResponseScale(IndexFour, CaseIndex, RowIndex) = 10 ^ ((SumXY * SumSquaredX - SumX * SumSquaredXY) / Denominator)

                                If Denominator <> 0 Then _
                                         W5 = (IKEIN * SumXY - SumX * SumSquaredX) / Denominator


                                ' Rounds n to two decimals. For example, W5 = 0.6649 gives
                                ' Int(66.99) / 100 = 0.66.
                                ExponentWeights(IndexFour, CaseIndex, RowIndex) = (Int(W5 * 100 + 0.5)) / 100
                                BestYearText = Format(ExponentWeights(IndexFour, CaseIndex, RowIndex), "0.##")
                                DecimalPointPos = InStr(BestYearText, ".")

                                ' Adds a leading "0" when the formatted exponent starts with the
                                ' decimal point.
                                If DecimalPointPos = 1 Then

                                    FormulaTable(IndexFour, CaseIndex) = "0" + BestYearText
                                Else
                                    FormulaTable(IndexFour, CaseIndex) = BestYearText

                                End If

                        End Select

                    Next
                Next
            Next


            If ISIKIR = 1 Then
                JobThree = 1
                EndIndex = 10
            Else
                JobThree = 1
                EndIndex = 1
            End If

            If CalcPhase = 1 Then
                ParameterSetCount = 5
            Else
                ParameterSetCount = 1
            End If

            ' The loops run return period, then exponent, then method slot. The first pass for
            ' each return period therefore has IndexFour = 1 and RowIndex = 1, and that pass
            ' starts the search for the best fit.
            For CaseIndex = 1 To 25
                For RowIndex = JobThree To EndIndex
                    For IndexFour = 1 To ParameterSetCount

                        SumSquaredResidual = 0
                        For ColumnIndex = 1 To IKEIN


                            Select Case ISIKIR


                                Case 1

                                    ' Evaluates the fitted formula at each duration so it can be
                                    ' compared with the intensity used in the fit.
                                    EstimatedValues(IndexFour, CaseIndex, ColumnIndex, RowIndex) = ResponseScale(IndexFour, CaseIndex, RowIndex) /
                                                                (Durations(ColumnIndex) ^ ExponentWeights(IndexFour, CaseIndex, RowIndex) +
                                                                 ResponseOffset(IndexFour, CaseIndex, RowIndex))


                                Case 2

                                    EstimatedValues(IndexFour, CaseIndex, ColumnIndex, RowIndex) = ResponseScale(IndexFour, CaseIndex, RowIndex) /
                                                                (Durations(ColumnIndex) ^ 0.5 + ResponseOffset(IndexFour, CaseIndex, RowIndex))


                                Case 3


                                    EstimatedValues(IndexFour, CaseIndex, ColumnIndex, RowIndex) = ResponseScale(IndexFour, CaseIndex, RowIndex) / (Durations(ColumnIndex) ^ ExponentWeights(IndexFour, CaseIndex, RowIndex))


                                Case 4

                                    EstimatedValues(IndexFour, CaseIndex, ColumnIndex, RowIndex) = ResponseScale(IndexFour, CaseIndex, RowIndex) / (Durations(ColumnIndex) + ResponseOffset(IndexFour, CaseIndex, RowIndex))

                            End Select

                            Residual = (CubeValues(IndexFour, ColumnIndex, CaseIndex) - EstimatedValues(IndexFour, CaseIndex, ColumnIndex, RowIndex))
                            SumSquaredResidual = SumSquaredResidual + Residual * Residual

                        Next


                        ' RITSD is the root-mean-square residual over the durations. A perfect fit
                        ' leaves the entry at the zero that ReDim gave it.
                        If IKEIN <> 0 And (SumSquaredResidual / IKEIN) > 0 Then _
                             RITSD(IndexFour, CaseIndex, RowIndex) = Math.Sqrt(SumSquaredResidual / IKEIN)


                        ' Resets BestError for each return period. BestRowIndex records the method
                        ' slot and BestColumnIndex the exponent index.
                        If IndexFour = 1 And RowIndex = 1 Then

                            BestError = RITSD(IndexFour, CaseIndex, RowIndex)
                            BestRowIndex(CaseIndex) = IndexFour
                            BestColumnIndex(CaseIndex) = RowIndex

                            If ISIKIR = 1 Then _
                                FormulaTable(IndexFour, CaseIndex) = QRYS(RowIndex)

                        Else

                            ' The comparison is strict, so on a tie the combination met earlier in
                            ' the loop order is kept.
                            If BestError > RITSD(IndexFour, CaseIndex, RowIndex) Then
                                BestError = RITSD(IndexFour, CaseIndex, RowIndex)
                                BestRowIndex(CaseIndex) = IndexFour
                                BestColumnIndex(CaseIndex) = RowIndex

                                If ISIKIR = 1 Then

                                    FormulaTable(IndexFour, CaseIndex) = QRYS(RowIndex)

                                End If
                            End If
                        End If
                    Next
                Next


            Next

            ColumnIndex = 1

            Do
                ' Rounds the chosen a to three decimals. b is rounded with RoundingFactor, and the
                ' Sherman form keeps its ReDim value of 0 for b.
                RSIKI(ColumnIndex) = Int(ResponseScale(BestRowIndex(ColumnIndex), ColumnIndex, BestColumnIndex(ColumnIndex)) * 1000 + 0.5) / 1000
                HFormulas(ColumnIndex) = Int(ResponseOffset(BestRowIndex(ColumnIndex), ColumnIndex, BestColumnIndex(ColumnIndex)) * RoundingFactor + 0.5) / RoundingFactor

                If ISIKIR = 1 Then
                    FormulaTable(BestRowIndex(ColumnIndex), ColumnIndex) = QRYS(BestColumnIndex(ColumnIndex))
                End If

                ColumnIndex = ColumnIndex + 1
            Loop Until ColumnIndex > 25

            ' Tabulates the chosen curve for each return period at every integer duration from 1
            ' to 1440, in the same unit as Durations.
            For RowIndex = 1 To 25

                For ColumnIndex = 1 To 1440

                    Select Case ISIKIR

                        Case 1
                            RITRI(RowIndex, ColumnIndex) = ResponseScale(BestRowIndex(RowIndex), RowIndex, BestColumnIndex(RowIndex)) /
                                            (ColumnIndex ^ ExponentWeights(BestRowIndex(RowIndex), RowIndex, BestColumnIndex(RowIndex)) + ResponseOffset(BestRowIndex(RowIndex), RowIndex, BestColumnIndex(RowIndex)))
                        Case 2

                            RITRI(RowIndex, ColumnIndex) = ResponseScale(BestRowIndex(RowIndex), RowIndex, BestColumnIndex(RowIndex)) /
                                            (ColumnIndex ^ 0.5 + ResponseOffset(BestRowIndex(RowIndex), RowIndex, BestColumnIndex(RowIndex)))
                        Case 3

                            RITRI(RowIndex, ColumnIndex) = ResponseScale(BestRowIndex(RowIndex), RowIndex, BestColumnIndex(RowIndex)) /
                                            (ColumnIndex ^ ExponentWeights(BestRowIndex(RowIndex), RowIndex, BestColumnIndex(RowIndex)))
                        Case 4

                            RITRI(RowIndex, ColumnIndex) = ResponseScale(BestRowIndex(RowIndex), RowIndex, BestColumnIndex(RowIndex)) /
                                            (ColumnIndex + ResponseOffset(BestRowIndex(RowIndex), RowIndex, BestColumnIndex(RowIndex)))
                    End Select
                Next

            Next

        End If

    End Sub

    ''' <summary>
    ''' Log-normal frequency analysis. It turns each rank's plotting position into a standard normal
    ''' score, fits score against log10 rainfall for each duration, and inverts that fit to get an
    ''' amount for each of 25 return periods in EstimateTable1. It expects URYO sorted in descending
    ''' order.
    ''' </summary>
    Public Sub KSUB1(ByRef B As Single, ByRef W1 As Single, ByRef W2 As String _
, ByRef Y0 As Single, ByRef Y1Y As Single, ByRef Y2Y As Single, ByRef G As Single _
, ByRef D As Single, ByRef e As Single, ByRef F As Single, ByRef V As Single _
, ByRef S As Single, ByRef X As Single, ByRef A2 As Single, ByRef X01 As Single _
, ByRef YYY As Single, ByRef BS As Single, ByRef GG As Single, ByRef GGG As Single _
, ByRef QA As Single, ByRef VZ As Single, ByRef PNORR As Single, ByRef QNOR As Single _
, ByRef U As Single, ByRef VD As Single, ByRef AK1 As Single, ByRef AK2 As Single _
, ByRef U1 As Single, ByRef FJ As Single, ByRef Tdmy As Single, ByRef W5 As Single _
, ByRef SX As Single, ByRef D1 As Single, ByRef D2 As Single, ByRef D3 As Single _
, ByRef D4 As Single, ByRef TANI As Single, ByRef SSY As Single, ByRef IN1 As Integer _
, ByRef IN2 As Integer)

        For Rank As Integer = 1 To INENR
            ' ITOMASHAZEN = 1 selects the Weibull positions, and anything else selects Hazen.
            ' Positions above 0.5 are folded to 1−p, so the tail approximation below always gets p
            ' ≤ 0.5.
            If (ITOMASHAZEN = 1.0) Then

                QA = CValues(Rank)
                If (CValues(Rank) > 0.5) Then _
                    QA = 1.0 - CValues(Rank)
            Else

                QA = CoefficientsCd(Rank)
                If (CoefficientsCd(Rank) > 0.5) Then _
                    QA = 1.0 - CoefficientsCd(Rank)

            End If

            ' If QA is 0 or below, VZ keeps its value from the previous rank.
            If (QA > 0.0) Then _
                VZ = Math.Sqrt(-2.0 * Math.Log(QA))

            ' Rational approximation of the upper-tail standard normal quantile z for probability
            ' QA. It gives z ≥ 0.
            PNORR = VZ - (0.27061 * VZ + 2.30753) / ((0.04481 * VZ + 0.99229) _
                  * VZ + 1.0)

            U = PNORR

            KSUB5(B, W1, W2, Y0, Y1Y, Y2Y, G _
             , D, e, F, V, S, X, A2, X01, YYY, BS _
             , GG, GGG, QA, VZ, PNORR, QNOR, U, VD, AK1, AK2 _
             , U1, FJ, Tdmy, W5, SX, D1, D2, D3, D4, TANI _
             , SSY, IN1, IN2)


            ' One Newton correction step. The error QNOR − QA, with QNOR as KSUB5 leaves it, is
            ' divided by the standard normal density at PNORR (0.398942·e^(−z²/2)).
            VD = QNOR - QA

            PNORR = PNORR + VD / (0.398942 * Math.Exp(-0.5 * PNORR * PNORR))

            ' Restores the sign for positions that were folded, so ranks past the median get
            ' negative scores.
            If ITOMASHAZEN = 1.0 Then

                If CValues(Rank) > 0.5 Then _
                    PNORR = -PNORR
            Else

                If CoefficientsCd(Rank) > 0.5 Then _
                    PNORR = -PNORR

            End If

            PNOR(Rank) = PNORR

        Next




        ' Regresses the normal score on log10 rainfall over the first GroupSetting2 ranks of each
        ' duration series: z = InterceptValues + SlopeValues·log10 x.
        For RowIndex = 1 To IKEIN

            D1 = 0
            D2 = 0
            D3 = 0
            D4 = 0

            For ColumnIndex = 1 To GroupSetting2

                If URYO(RowIndex, ColumnIndex) > 0 Then _
                          SX = Math.Log(URYO(RowIndex, ColumnIndex)) / Math.Log(10)

                SSY = PNOR(ColumnIndex)

                D1 = D1 + SX
                D2 = D2 + SX * SX
                D3 = D3 + SSY
                D4 = D4 + SX * SSY

            Next


            ' Skips the fit when every log value is equal, because the denominator n·Σx² − (Σx)²
            ' is then zero.
            If (GroupSetting2 * D2 - D1 * D1) <> 0 Then

                SlopeValues(RowIndex) = (GroupSetting2 * D4 - D1 * D3) / (GroupSetting2 * D2 - D1 * D1)
                InterceptValues(RowIndex) = (D2 * D3 - D1 * D4) / (GroupSetting2 * D2 - D1 * D1)

            End If

        Next


        ' ProbabilityValues holds the non-exceedance probability 1 − 1/T. IPURAS = 1 adds one year
        ' to each RITT entry first.
        For ColumnIndex = 1 To 25


            If IPURAS = 1 Then
                Tdmy = RITT(ColumnIndex) + 1
            Else
                Tdmy = RITT(ColumnIndex)

            End If


            If Tdmy <> 1 And Tdmy <> 0 Then
                ' Rounded to five decimals. For example, T = 10 gives 0.9. A T of 0 or 1 would
                ' give no usable value, so 0.01 is used instead.
                ProbabilityValues(ColumnIndex) = Int((1 - 1 / Tdmy) * 100000 + 0.5) / 100000
            Else
                ProbabilityValues(ColumnIndex) = 0.01
            End If

        Next

        For RowIndex = 1 To IKEIN
            For ColumnIndex = 1 To 25

                ' KSUB6 takes no loop index as an argument. The RowIndex and ColumnIndex it can
                ' see are the shared, non-local variables set by these loops.
                KSUB6(B, W1, W2, Y0, Y1Y, Y2Y, G _
                    , D, e, F, V, S, X, A2, X01, YYY, BS _
                    , GG, GGG, QA, VZ, PNORR, QNOR, U, VD, AK1, AK2 _
                    , U1, FJ, Tdmy, W5, SX, D1, D2, D3, D4, TANI _
                    , SSY, IN1, IN2)


                ' Inverts the fitted line: log10 x = (z − intercept) / slope, using z as KSUB6
                ' leaves it in PNORR.
                If SlopeValues(RowIndex) <> 0 Then _
                    EstimateTable1(RowIndex, ColumnIndex) = 10 ^ ((PNORR - InterceptValues(RowIndex)) / SlopeValues(RowIndex))


            Next
        Next

    End Sub

    ''' <summary>
    ''' Gumbel frequency analysis by moments. It fits location and scale from each series' mean and
    ''' standard deviation and the tabulated reduced mean and deviation for the sample size. It then
    ''' fills EstimateTable2 for 25 return periods.
    ''' </summary>
    Public Sub KSUB2(ByRef B As Single, ByRef W1 As Single, ByRef W2 As String _
, ByRef Y0 As Single, ByRef Y1Y As Single, ByRef Y2Y As Single, ByRef G As Single _
, ByRef D As Single, ByRef e As Single, ByRef F As Single, ByRef V As Single _
, ByRef S As Single, ByRef X As Single, ByRef A2 As Single, ByRef X01 As Single _
, ByRef YYY As Single, ByRef BS As Single, ByRef GG As Single, ByRef GGG As Single _
, ByRef QA As Single, ByRef VZ As Single, ByRef PNORR As Single, ByRef QNOR As Single _
, ByRef U As Single, ByRef VD As Single, ByRef AK1 As Single, ByRef AK2 As Single _
, ByRef U1 As Single, ByRef FJ As Single, ByRef Tdmy As Single, ByRef W5 As Single _
, ByRef SX As Single, ByRef D1 As Single, ByRef D2 As Single, ByRef D3 As Single _
, ByRef D4 As Single, ByRef TANI As Single, ByRef SSY As Single, ByRef IN1 As Integer _
, ByRef IN2 As Integer)


        ' Looks up the reduced mean Y0 and deviation SSY for sample size INENR in a 66-row table.
        ' If the size falls between two entries, it averages the two neighbouring rows; for
        ' example, size 22 between rows for 20 and 25 uses the mean of both.
        For ColumnIndex = 1 To 66

            If PlaceholderCounts(ColumnIndex) = INENR Then

                Y0 = ReducedMeans(ColumnIndex)
                SSY = ReducedDeviations(ColumnIndex)
                Exit For

            Else

                If PlaceholderCounts(ColumnIndex) > INENR Then

                    Y0 = (ReducedMeans(ColumnIndex) + ReducedMeans(ColumnIndex - 1)) / 2
                    SSY = (ReducedDeviations(ColumnIndex) + ReducedDeviations(ColumnIndex - 1)) / 2
                    Exit For
                End If

            End If
        Next


        ' For each duration, AK1 is the mean and AK2 the mean of squares. This gives the
        ' population standard deviation SX = √(AK2 − AK1²).
        For RowIndex = 1 To IKEIN
            D = 0
            e = 0

            For ColumnIndex = 1 To INENR

                D = D + URYO(RowIndex, ColumnIndex)
                e = e + URYO(RowIndex, ColumnIndex) * URYO(RowIndex, ColumnIndex)

            Next

            If INENR <> 0 Then
                AK1 = D / INENR
                AK2 = e / INENR
            End If


            ' If the variance is zero or negative, SX keeps its value from the previous series.
            If (AK2 - AK1 * AK1) > 0 Then
                SX = Math.Sqrt(AK2 - AK1 * AK1)
            End If

            If SSY <> 0 Then
                A2 = SX / SSY
            End If

            Angles(RowIndex) = A2

            ' The scale A2 = SX/SSY and the location X01 = mean − A2·Y0 are saved per duration in
            ' Angles and BaseValues.
            X01 = AK1 - A2 * Y0
            BaseValues(RowIndex) = X01

            For ColumnIndex = 1 To 25


                If IPURAS = 1 Then
                    Tdmy = RITT(ColumnIndex) + 1
                Else
                    Tdmy = RITT(ColumnIndex)
                End If


                ' Gumbel reduced variate y = −ln(−ln(1 − 1/T)), rounded to five decimals. For
                ' example, T = 100 gives −ln(0.0100503) ≈ 4.60015. A T of 0 or 1 uses −2.
                If Tdmy <> 1 And Tdmy <> 0 Then

                    ReducedVariates(ColumnIndex) = Int(Math.Log(Math.Log(1 - 1 / Tdmy) * -1) * -1 * _
          100000 + 0.5) / 100000

                Else
                    ReducedVariates(ColumnIndex) = -2
                End If


                ' The estimated amount is location + scale × reduced variate.
                EstimateTable2(RowIndex, ColumnIndex) = X01 + A2 * ReducedVariates(ColumnIndex)

            Next

        Next

    End Sub


End Module
End Namespace
