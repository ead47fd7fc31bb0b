Imports System.IO

' Ritkeisan works on module-wide DrainageState arrays that other tests (RitMenu_Load's
' ResizeArrays(1)) re-allocate, so test classes must not run in parallel. Declared once per
' assembly: move it if another file needs it too.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Reads data/talbot3x15.rid (durations 10, 30 and 60 min, 15 years, Iwai method, Talbot
''' formula) as the program does and runs Ritkeisan. Expected numbers were worked out apart
''' from the code in double precision (Python, exact normal quantiles) from the textbook
''' formulas. Rows of the estimate tables are durations (1 = 10 min, 3 = 60 min); columns are
''' RITT slots: 7 is T = 100 years and 16 is T = 10 years.
''' </summary>
Public Class RitkeisanTests

    Private Const T100 As Integer = 7
    Private Const T10 As Integer = 16

    ''' <summary>
    ''' Start-up as RitMenu_Load, the file read as RitMenu.OpenData, and the return periods
    ''' as RITINPUT_Load sets them. A calculation method other than the file's is the user's
    ''' choice on the input screen.
    ''' </summary>
    Private Shared Sub ReadAndCompute(Optional Phase As Integer = 0)
        EraCalendarLoader.Getting()
        ResizeArrays(1)
        IMENU1 = 9
        RoundingFactor = 1000
        Dim Periods() As Single = {500, 400, 300, 250, 200, 150, 100, 80, 60, 50, 40, 30, 25,
                                   20, 15, 10, 9, 8, 7, 6, 5, 4, 3, 2, 1}
        For k = 1 To 25
            RITT(k) = Periods(k - 1)
        Next
        ' CodeBase, not Location: the runner may shadow-copy the assembly without data/.
        Dim FileName = Path.Combine(Path.GetDirectoryName(New Uri(GetType(RitkeisanTests).Assembly.CodeBase).LocalPath),
                                    "data", "talbot3x15.rid")
        ' A missing file would stop on RitkfileOpen's message box.
        Assert.True(File.Exists(FileName), FileName)
        Dim Lines As New List(Of FileData)
        Dim LinesIdx As Integer
        Using Title As New Label, Name As New Label
            RitkfileOpen(FileName, Title, Name, Lines, LinesIdx)
        End Using
        If Phase <> 0 Then CalcPhase = Phase
        Ritkeisan()
    End Sub

    <Fact>
    Public Sub IwaiRainfallAndTalbotConstantsFromFile()
        ReadAndCompute()

        ' Iwai: b = mean over m = round(n/10) = 2 pairs (k-th largest, k-th smallest) of
        ' (xs·xt − xg²)/(2xg − xs − xt), xg the geometric mean; b = −8.3310 (10 min) and
        ' −23.0641 (60 min). log(x + b) has mean x0 and population s; 1/a = s·sqrt(2n/(n−1)),
        ' x = 10^(x0 + ξ/a) − b with ξ = z(1 − 1/T)/√2. The code's ξ table has four decimals.
        Assert.Equal(35.1761, EstimateTable4(1, T100), 0.01)
        Assert.Equal(65.6283, EstimateTable4(3, T10), 0.01)

        ' Talbot r = a/(t + b) by least squares on r·t = a − b·r over the three durations,
        ' r = x·60/t from the exact Iwai values at T = 10 (143.601, 93.977, 65.628 mm/h):
        ' a = (Σrt·Σr² − Σr²t·Σr)/(NΣr² − (Σr)²), b = (Σr·Σrt − NΣr²t)/(NΣr² − (Σr)²).
        ' Read through the best-fit indices, as Ritkotae shows them.
        Dim SetNo = CInt(BestRowIndex(T10)), Slot = CInt(BestColumnIndex(T10))
        Assert.Equal(5925.669, ResponseScale(SetNo, T10, Slot), 0.1)
        Assert.Equal(31.6088, ResponseOffset(SetNo, T10, Slot), 0.005)
    End Sub

    ''' <summary>
    ''' Gumbel (CalcPhase 3) on the same file. KSUB2 looks up the reduced mean yn and reduced
    ''' standard deviation σn for the sample size in PlaceholderCounts, ReducedMeans and
    ''' ReducedDeviations; without that table every return period would get the sample mean
    ''' (17.473 mm for 10 min).
    ''' </summary>
    <Fact>
    Public Sub GumbelUsesReducedMeanAndDeviationForTheSampleSize()
        ReadAndCompute(Phase:=3)

        ' n = 15: yn = 0.51284 and σn = 1.02057 (mean and population deviation of
        ' −ln(−ln(i/16)), i = 1..15); 10 min: mean 17.4733, population s 5.00299.
        ' x = mean + s/σn·(yT − yn), yT = −ln(−ln(1 − 1/T)) = 4.60015 (T = 100), 2.25037 (T = 10).
        Assert.Equal(37.5100, EstimateTable2(1, T100), 0.01)
        Assert.Equal(25.9910, EstimateTable2(1, T10), 0.01)
    End Sub

End Class
