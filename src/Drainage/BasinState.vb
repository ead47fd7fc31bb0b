' Holds the shared state for a side-overflow storage basin calculation and moves it between lists
' of parsed file entries and module arrays, most of them indexed first by (CurrentRow,
' ColumnIndex2). BOCHO2_kfileOpenOld loads an older layout: it checks the program mode, reads
' header, rainfall and facility settings, allocates the per-layer arrays, derives step counts and,
' for recorded rainfall, passes a date and time label for each step to a work file.
' BOCHO2_kfileWrite and BOCHO2_kfileInput are a matched pair: the writer emits counts, settings
' and per-layer section data in the order the reader consumes them, including placeholder slots
' the reader skips. Every read is guarded by Lines.Count, so a short list leaves the remaining
' fields at their previous values instead of raising an index error. BOCHO2_Zeronull clears fields
' in groups chosen by its argument, and kfileInput resizes only a few arrays, so the rest must
' already be allocated, for example by kfileOpenOld.
Option Strict Off
Option Explicit On

Imports System.IO

Namespace Drainage
''' <summary>
''' Public members of a Module are shared by the whole program, so there is one copy of each field
''' for every caller; arrays allocated in this module take MIKEDAN and CrossSectionCount as their
''' first two bounds, which CurrentRow and ColumnIndex2 must stay within.
''' </summary>
Module BasinState

    ' Codes of the facility settings read and written here, as the parallel code in
    ' DrainageState and the printers use the same fields.
    Private Enum KARYU
        ''' <summary>
        ''' Default written into KRYU for each of the IFCA facility entries when an old file is
        ''' older than format 1.01 and carries no such values.
        ''' </summary>
        CHEC = 2
    End Enum
    Private Enum HVPCH
        ''' <summary>
        ''' Compared with IHFVPCH in kfileOpenOld: only when IHFVPCH equals this value and IHFV is 1
        ''' is ICOSU computed from the sample range.
        ''' </summary>
        IPCH = 2
    End Enum
    ''' <summary>
    ''' kfileOpenOld sets IKASENAMB2 to OMEGATA for every layer, and kfileInput turns a stored
    ''' KOGATA in IKASENB2 into CHUUGATA, so KOGATA does not survive loading.
    ''' </summary>
    Private Enum IKASEN
        OMEGATA = 1
        CHUUGATA = 2
        KOGATA = 3
    End Enum
    ''' <summary>
    ''' NASI is the value kfileOpenOld puts into ITANFUKUZARV(…, 1) for each layer, since the old
    ''' layout has no field for it.
    ''' </summary>
    Private Enum ITANFUKU
        NASI = 0
    End Enum
    ''' <summary>
    ''' ITENGATE is compared with ARI to decide whether the gate tables HeadDepthZ, FlowDepthZ and
    ''' HGATE follow each layer's discharge table in the file.
    ''' </summary>
    Private Enum ITENGOU
        NASI = 0
        ARI = 1
    End Enum
    ''' <summary>
    ''' Layer code 1 in McCodeMatrix; the writer matches on it to choose the detailed section layout
    ''' with a point list per section, while codes 2 and 3 use the 14-value stage layout.
    ''' </summary>
    Private Enum KAIZOU
        KAI = 1
    End Enum
    ''' <summary>
    ''' ShapeCode 5: kfileOpenOld then reads Counts recorded rows and emits a date label per step,
    ''' and kfileInput derives StepTotal from Counts and RPCHMOTO instead of from ElapsedHours.
    ''' </summary>
    Private Enum HAKEI
        JIKA = 5
    End Enum
    ''' <summary>
    ''' Compared with StorageType in kfileInput; both branches of that test compute the same
    ''' StepTotal, so the value makes no difference there.
    ''' </summary>
    Private Enum HORYU
        KAWA = 1
    End Enum

    ''' <summary>
    ''' Declares the Win32 Sleep function, which blocks the calling thread for the given number of
    ''' milliseconds.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' ERRS and ConvergenceEpsilon are forced to 0.0001 by kfileOpenOld and zeroed by Zeronull;
    ''' HeadRatioA, HeadRatioB, the three coefficients, AreaUpper and WidthUpper are zeroed by
    ''' Zeronull for INK 1, 3 or 4.
    ''' </summary>
    Public WaterDepthK, WaterDepthKFirst, CoeffC1, CoeffC2, CoeffC3, AreaUpper, WidthUpper, HeadRatioA, HeadRatioB, ConvergenceEpsilon, ERRS As Single
    ''' <summary>
    ''' IRITLFT is the first value of the settings group: kfileWrite saves it, kfileInput reads it
    ''' back, kfileOpenOld sets it to 1 when it is still 0, and Zeronull clears it.
    ''' </summary>
    Public ICHOKUG, IRITLFT, QpchStep As Integer
    Public ILASTP As Integer


    Public SEKIOVER As String
    Public KADOLN, KADORN As Single
    Public SideWeirCalcMode, ISHU As Integer
    Public FRONO As Long
    Public StepCountFive As Integer
    Public ICTV As Integer

    Public KADOONAJI As Integer


    Public ErrorMessageFlag As Integer
    Public POMAXB2 As Double(,,)
    Public PICH As Single(,)
    Public HydroNames As String(,)
    Public HighWaterLevel As Double(,)
    Public SQMAX As Double(,)
    Public HOMAX As Double(,)
    ''' <summary>
    ''' Per-record facility settings indexed (CurrentRow, ColumnIndex2); HABA, ESLOP, HEKARY, FROUD,
    ''' SOKUDO, SEKIATSU and the four KOBAI values all come from the settings group that both
    ''' loaders read in the same order.
    ''' </summary>
    Public HABA, ESLOP, HEKARY, FROUD, SOKUDO, SEKIATSU, KOBAIM2, KOBAIN2, KOBAIM1, KOBAIN1 As Single(,)
    ''' <summary>
    ''' IntervalCount is derived rather than read: Int(ArrivalTimes / CalcTimeStep), the number of
    ''' calculation steps in one arrival interval; IKASENB2 is read and written only by the
    ''' new-format pair.
    ''' </summary>
    Public IKASENB2, MccCode, IntervalCount, MmkCount, McValue As Integer(,)
    Public CalcSwitch As Integer()

    Public SwitchNames As String(,)
    Public NDIMS, IDIMS, KDIMS As Integer(,)

    ''' <summary>
    ''' Upper bounds for section counts, discharge-table lengths and gate-table lengths;
    ''' kfileOpenOld sizes arrays from MaxMotoFlowCount, and kfileWrite recomputes all three as
    ''' maxima over the layers before saving them.
    ''' </summary>
    Public MaxMotoFlowCount, MaxKqCount, MaxKqzCount As Integer(,)
    ''' <summary>
    ''' LayerCount bounds every per-layer loop in the loaders and the writer; CalcMethod 1 selects
    ''' the rainfall parameter block in kfileOpenOld, while 2 or 3 select a list of PCS values in
    ''' all three file methods.
    ''' </summary>
    Public LayerCount, CalcMethod, ISCOSU, TimePitch As Integer(,)
    Public ISEKOBAI, ITENGATE, FlowRegimeType As Integer(,)

    ''' <summary>
    ''' StepTotal is a Long; kfileOpenOld sets it to DataCountTable × IntervalCount, and kfileInput
    ''' recomputes it from the calculation method, shape code and timing fields.
    ''' </summary>
    Public StepTotal As Long(,)
    Public StorageType As Integer(,)
    Public FROMAX As Single
    Public InflowRate, DischargeRate, MaxDischarge, ExcessFlow As Double(,,)
    Public HeadKd, WaterHeight As Single(,,)
    Public HeadArray As Single(,,,)
    Public ReturnFlowB As Double(,,)
    Public HeadEnergy As Double(,,,)
    Public DeltaX As Single(,,,)
    Public FlowAdjusted As Double(,,)
    ''' <summary>
    ''' Reallocated by kfileOpenOld with a plain ReDim, which discards previous contents, using
    ''' MaxMotoFlowCount as the last bound.
    ''' </summary>
    Public StorageVolume, HABAA, SectionFlow, AreaB2, HMAX, TMAX As Single(,,)
    Public FlowSlope As Single()
    Public FlowSlopeLower As Single()
    Public HeadEnd As Single()
    Public HHAB As Single()
    Public AreaEnd As Single()
    Public SectionArea As Single()
    Public FlowSlopeSecond As Single()
    Public BranchLength As Single()
    Public FlowSlopeStep As Single()
    Public HeadB As Single()
    Public DANT As Single()
    Public HHAC As Single()
    Public AreaEndExtra As Single()
    Public AreaAdjustedEnd As Single()
    Public AreaSteady As Single()
    Public AreaAdjustedSteady As Single()
    Public KHeightB As Single()
    Public IKASENAMB2 As Single(,)

    ''' <summary>
    ''' Working copies of the section data: both loaders copy each source entry (the …MOTO and
    ''' …Values arrays) into these, and Zeronull clears them as a separate group under INK 2, 3 or
    ''' 4.
    ''' </summary>
    Public BasinNames As String(,,,), DeltaDistance As Double(,,,), MemoMatrix As Single(,,,), ITANFUKUZARV As Integer(,,), BranchWidth As Single(,,,)
    Public SlopeLeft As Single(,,,), SlopeRight As Single(,,,), HeadFlow As Single(,,,), BankRight As Single(,,,), BankLeft As Single(,,,), SSL As Single(,,,), SideSlopeRight As Single(,,,), HeadRight As Single(,,,), HeadUpperLeft As Single(,,,), HeadUpperRight As Single(,,,)
    ''' <summary>
    ''' IDANRVD holds the point count of each section; StageXCoord and StageYCoord hold the point
    ''' pairs, up to index 50 once kfileInput has resized their last dimension.
    ''' </summary>
    Public IDANRVD As Single(,,,), StageXCoord As Single(,,,,), StageYCoord As Single(,,,,)
    Public SLOPB2 As Single(,,,), SODB2 As Single(,,,), ESLOPP As Single(,,,)
    ''' <summary>
    ''' Source arrays that kfileWrite saves; the working copies listed above are derived from these
    ''' on load and are not written back.
    ''' </summary>
    Public BNOMOTO As String(,,,), DXMOTO As Double(,,,), ESLOPPMOTO As Single(,,,)
    ''' <summary>
    ''' Per-layer scalars indexed (row, column, layer): MMOTO is the layer's section count,
    ''' DischargeKq and DischargeKqz the lengths of its discharge and gate tables, and McCodeMatrix
    ''' its layout code.
    ''' </summary>
    Public BaseFlow As Single(,,), DischargeKq As Single(,,), DischargeKqz As Single(,,), HGATE As Single(,,), LevelZa As Single(,,), McCodeMatrix As Single(,,), CountM As Single(,,), MMOTO As Single(,,)

    ''' <summary>
    ''' Fourteen values per section at indexes 1 to 14 for layer codes 2 and 3; SideStage is read
    ''' and written only for code 3.
    ''' </summary>
    Public HeadStages, BasinBase, SideStage As Single(,,,,)
    Public HeadBase As Single(,,,)
    ''' <summary>
    ''' HeadDepth and FlowDepth pair up as a discharge table of DischargeKq entries per layer;
    ''' kfileOpenOld allocates 100 slots, the same count Zeronull's fixed clearing loop assumes.
    ''' </summary>
    Public HeadDepth, HeadDepthZ As Single(,,,)
    Public VelocityV As Single()
    Public FlowDepth As Double(,,,), FlowDepthZ As Double(,,,)
	''' <summary>
	''' Reads an old-format record for (CurrentRow, ColumnIndex2) from Lines starting at LinesIdx
	''' and leaves LinesIdx just past the last entry consumed, so the caller can go on reading. The
	''' sequence of reads is the file layout: many entries are read into DUMY, DUMYD, J or SKIPDATA
	''' only to keep the position, and adding or removing any read shifts every field after it.
	''' </summary>
	Public Sub BOCHO2_kfileOpenOld(ByRef Lines As List(Of RainStrength.FileData), ByRef LinesIdx As Integer)
        Dim TPCHK As Single
        Dim J As Integer
        Dim J1 As Long
        Dim I10, I12, I60, I720, I10A As Integer
        Dim I4, I5, ILEN As Integer
        Dim NN5 As Long
        Dim I40 As Integer
        Dim DUMY As Single
        Dim DUMYD As Double
        Dim SKIPDATA As RainStrength.FileData

        ' SideWeirCalcMode 1 requires PGNAME to be "YOKO-K", and any other mode forbids it; the
        ' messages say that this system cannot run the flood-control calculation for a
        ' side-overflow pond, or that the opened file is not data for one.
        If SideWeirCalcMode <> 1 Then
            If (PGNAME = "YOKO-K") <> True Then
            Else
                ' Error trapping is switched off before the message box; setting Ierror to 2 and
                ' jumping to label 100 skips every read, so LinesIdx comes back unchanged.
                On Error GoTo 0
                MsgBox("本システムでは" & vbCrLf & "横越流式調節池の洪水調節計算はできません")
                Ierror = 2 : GoTo 100
            End If
        Else
            If (PGNAME = "YOKO-K") <> True Then
                On Error GoTo 0
                MsgBox("'" & OutputPath & "'は" & vbCrLf & "横越流式調節池の洪水調節計算データではありません")
                Ierror = 2 : GoTo 100
            End If
        End If

        ' Each guarded read takes one entry and advances LinesIdx only when one is left; with
        ' Option Strict Off, .Val is converted implicitly to the target field's type, whether
        ' number or string. Once Lines runs out, every later field keeps its previous value.
        If Lines.Count > LinesIdx Then FormatVersion(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then TITOL(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then YNAME(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        ' DataCountTable is read here as a count of arrival intervals; it is replaced further down
        ' by the total number of calculation steps.
        If Lines.Count > LinesIdx Then DataCountTable(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then OffsetCount(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RecordCount(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then MaxMotoFlowCount(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then MaxKqCount(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then MaxKqzCount(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        ' ID5 is read twice into the same element; the second value is kept and the first only
        ' advances the position.
        If Lines.Count > LinesIdx Then ID5(CurrentRow) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ID5(CurrentRow) = Lines(LinesIdx).Val : LinesIdx += 1

        ' LayerCount has to be read before the allocations that follow, since they take their
        ' layer dimension from it.
        If Lines.Count > LinesIdx Then LayerCount(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        ' A plain ReDim discards old contents in every record, not just the current one; these
        ' arrays take MIKEDAN and CrossSectionCount as their first two bounds.
        ReDim StorageVolume(MIKEDAN, CrossSectionCount, MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim HABAA(MIKEDAN, CrossSectionCount, MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim DischargeKq(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2))
        ReDim DischargeKqz(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2))
        ReDim LevelZa(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2))
        ReDim McCodeMatrix(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2))
        ReDim CountM(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2))
        ReDim MMOTO(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2))
        ReDim BaseFlow(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2))
        ReDim FlowAdjusted(MIKEDAN, CrossSectionCount, MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim BNOMOTO(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim DXMOTO(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim DeltaX(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ' ReDim Preserve keeps existing values, but the language lets it change only the last
        ' dimension, so the existing first three bounds must already equal MIKEDAN,
        ' CrossSectionCount and LayerCount or the resize throws.
        ReDim Preserve ITANFUKURV(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve BasinRainValues(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve DepthLeftValues(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve DepthRightValues(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve HeadLeftRainValues(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve BankLeftValues(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve BankRightValues(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve UpLeftValues(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve URRV(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve HeadRightRainValues(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve SLOP(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve SodValues(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve HeadRightRainValues(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve HeadUpLeftValues(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim Preserve HURRV(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))

        ReDim ESLOPPMOTO(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim HeadBase(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim HeadEnergy(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ' The discharge tables get a fixed 100 slots, so a layer's DischargeKq must not exceed 100
        ' when the head and flow pairs are read near the end of the layer loop.
        ReDim HeadDepth(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), 100)

        ReDim FlowDepth(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), 100)
        ReDim SectionFlow(MIKEDAN, CrossSectionCount, MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim AreaB2(MIKEDAN, CrossSectionCount, MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim ReturnFlowB(MIKEDAN, CrossSectionCount, MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim HMAX(MIKEDAN, CrossSectionCount, MaxMotoFlowCount(CurrentRow, ColumnIndex2))
        ReDim TMAX(MIKEDAN, CrossSectionCount, MaxMotoFlowCount(CurrentRow, ColumnIndex2))


        ' IFCA is the count of CAA/FCAA pairs read under method 1 and of the facility entries read
        ' for format 1.01, so it must fit the third bound of those arrays.
        If Lines.Count > LinesIdx Then IFCA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then CA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then FCA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ArrivalTimes(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        ' TPCHK is the calculation step taken from the file; it is replaced by ArrivalTimes when
        ' SingleMod(ArrivalTimes, TPCHK) returns 1, and then becomes the shared CalcTimeStep.
        If Lines.Count > LinesIdx Then TPCHK = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then QC(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then HKARA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

        If SingleMod(ArrivalTimes(CurrentRow, ColumnIndex2), TPCHK) = 1 Then
            TPCHK = ArrivalTimes(CurrentRow, ColumnIndex2)
        End If
        CalcTimeStep = TPCHK
        ' Example: ArrivalTimes 60 and CalcTimeStep 10 give IntervalCount 6; with DataCountTable
        ' 24 intervals, StepTotal becomes 144 and DataCountTable is overwritten with that 144.
        IntervalCount(CurrentRow, ColumnIndex2) = Int(ArrivalTimes(CurrentRow, ColumnIndex2) / CalcTimeStep)
        StepTotal(CurrentRow, ColumnIndex2) = DataCountTable(CurrentRow, ColumnIndex2) * IntervalCount(CurrentRow, ColumnIndex2)
        DataCountTable(CurrentRow, ColumnIndex2) = StepTotal(CurrentRow, ColumnIndex2)
        ' NN5 is the larger of PC's current step bound and StepTotal + IntervalCount, which is 150
        ' in the example above.
        If UBound(PC, 3) < StepTotal(CurrentRow, ColumnIndex2) + IntervalCount(CurrentRow, ColumnIndex2) Then
            NN5 = StepTotal(CurrentRow, ColumnIndex2) + IntervalCount(CurrentRow, ColumnIndex2)
        Else
            NN5 = UBound(PC, 3)
        End If

        ' I40 keeps PC's section bound when CrossSectionCount is nonzero and differs from it;
        ' otherwise CrossSectionCount is used.
        If CrossSectionCount > 0 And UBound(PC, 2) <> CrossSectionCount Then
            I40 = UBound(PC, 2)
        Else
            I40 = CrossSectionCount
        End If

        ReDim Preserve PCS(MIKEDAN, I40, NN5)
        ' PCS and PCSIN end up freshly allocated and zero-filled with StepTotal + IntervalCount as
        ' the step bound, and PgValues gets the same first bound with a second dimension of 0 to
        ' 1.
        ReDim PCS(MIKEDAN, CrossSectionCount, StepTotal(CurrentRow, ColumnIndex2) + IntervalCount(CurrentRow, ColumnIndex2))
        ReDim PCSIN(MIKEDAN, CrossSectionCount, StepTotal(CurrentRow, ColumnIndex2) + IntervalCount(CurrentRow, ColumnIndex2))

        ReDim PgValues(StepTotal(CurrentRow, ColumnIndex2) + IntervalCount(CurrentRow, ColumnIndex2), 1)

        ' CalcMethod chooses the block that follows: 1 reads the rainfall parameter set, 2 or 3
        ' read a strided list of PCS values, and any other value reads neither.
        If Lines.Count > LinesIdx Then CalcMethod(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

        Select Case CalcMethod(CurrentRow, ColumnIndex2)
            Case 1
                ' IFCA pairs of CAA and FCAA values, one pair per facility entry.
                For J = 1 To IFCA(CurrentRow, ColumnIndex2)
                    If Lines.Count > LinesIdx Then CAA(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                    If Lines.Count > LinesIdx Then FCAA(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                Next J
                ' The fields from ShapeCode to IRG are read in a fixed order with no count prefix,
                ' so every one of them must be present in the file for method 1 even when unused.
                If Lines.Count > LinesIdx Then ShapeCode(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then ITK(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then R48(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then R72(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then ITAN(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KTAN(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then TT(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

                If Lines.Count > LinesIdx Then ITKL(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then ElapsedHours(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

                If Lines.Count > LinesIdx Then R72O(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

                ' IR is tested after the block is read: an IR of 2 forces IRG to at least 1.
                If Lines.Count > LinesIdx Then IR(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then IRT(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then RA1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then RB1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then RN1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then RA2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then RB2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then RN2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then RA3(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then RB3(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then RN3(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then RM1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then RM2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then RM3(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

                ' Counts is the number of recorded rows read when ShapeCode is 5; it sizes the
                ' SourceDates, SourceTimes, R, RI and RMOTO arrays there.
                If Lines.Count > LinesIdx Then Counts(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then CH(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

                ' The value read into J only holds the file position; J is reused as a loop
                ' counter elsewhere in this method.
                If Lines.Count > LinesIdx Then J = Lines(LinesIdx).Val : LinesIdx += 1

                ' Dates and Times are the start date and time used for the step labels; they are
                ' expected as yyyy.mm.dd and hh:mm, since the parsing further down takes digits by
                ' position.
                If Lines.Count > LinesIdx Then IKANEN(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then Dates(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then Times(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then DateEnds(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then JHME(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

                If Lines.Count > LinesIdx Then IRG(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

                If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1

                ' When IR is 2, an IRG of 0 is replaced by 1; other IRG values are kept.
                If IR(CurrentRow, ColumnIndex2) = 2 Then
                    If IRG(CurrentRow, ColumnIndex2) = 0 Then
                        IRG(CurrentRow, ColumnIndex2) = 1
                    End If
                End If


                ' Shape 5 loads Counts recorded rows, then writes one date and time label for each
                ' of the StepTotal calculation steps to a work file.
                If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                    ReDim SourceDates(MIKEDAN, CrossSectionCount, Counts(CurrentRow, ColumnIndex2))
                    ReDim SourceTimes(MIKEDAN, CrossSectionCount, Counts(CurrentRow, ColumnIndex2))
                    ReDim R(MIKEDAN, CrossSectionCount, Counts(CurrentRow, ColumnIndex2))
                    ReDim RI(MIKEDAN, CrossSectionCount, Counts(CurrentRow, ColumnIndex2))
                    ReDim RMOTO(MIKEDAN, CrossSectionCount, Counts(CurrentRow, ColumnIndex2))


                    ' Each recorded row is a value, a date and a time; the date is cut to 10
                    ' characters, the time to 5, and R receives a copy of RMOTO.
                    For J1 = 1 To Counts(CurrentRow, ColumnIndex2)
                        If Lines.Count > LinesIdx Then RMOTO(CurrentRow, ColumnIndex2, J1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then SourceDates(CurrentRow, ColumnIndex2, J1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then SourceTimes(CurrentRow, ColumnIndex2, J1) = Lines(LinesIdx).Val : LinesIdx += 1
                        SourceDates(CurrentRow, ColumnIndex2, J1) = Mid$(SourceDates(CurrentRow, ColumnIndex2, J1), 1, 10)
                        SourceTimes(CurrentRow, ColumnIndex2, J1) = Mid$(SourceTimes(CurrentRow, ColumnIndex2, J1), 1, 5)
                        R(CurrentRow, ColumnIndex2, J1) = RMOTO(CurrentRow, ColumnIndex2, J1)
                    Next J1

                    ' Month lengths used by the day carry; February is set to 29 only when the
                    ' start year is divisible by 4, and this is checked once for the start year,
                    ' not again when the year rolls over.
                    IMON(1) = 31
                    IMON(2) = 28
                    IMON(3) = 31
                    IMON(4) = 30
                    IMON(5) = 31
                    IMON(6) = 30
                    IMON(7) = 31
                    IMON(8) = 31
                    IMON(9) = 30
                    IMON(10) = 31
                    IMON(11) = 30
                    IMON(12) = 31

                    If (CInt(Val(Mid$(Dates(CurrentRow, ColumnIndex2), 1, 4).Trim)) Mod 4) = 0 Then IMON(2) = 29
                    ' The start is taken by position: year from characters 1–4, month 6–7 and day
                    ' 9–10 of Dates, hour 1–2 and minute 4–5 of Times; Val reads any text it
                    ' cannot parse as 0.
                    I10 = Val(Mid$(Dates(CurrentRow, ColumnIndex2), 1, 4).Trim)
                    I12 = Val(Mid$(Dates(CurrentRow, ColumnIndex2), 6, 2).Trim)
                    I60 = Val(Mid$(Dates(CurrentRow, ColumnIndex2), 9, 2).Trim)
                    I720 = Val(Mid$(Times(CurrentRow, ColumnIndex2), 1, 2).Trim)
                    I10A = Val(Mid$(Times(CurrentRow, ColumnIndex2), 4, 2).Trim)
                    ' Step 1 gets blank labels of 10 and 5 spaces, step 2 the start date and time,
                    ' and each later step adds CalcTimeStep minutes to the previous label.
                    For J1 = 1 To StepTotal(CurrentRow, ColumnIndex2)
                        Select Case J1
                            Case 1
                                FormattedDate = "          "
                                FormattedTime = "     "
                            Case 2
                                FormattedDate = Dates(CurrentRow, ColumnIndex2)
                                FormattedTime = Times(CurrentRow, ColumnIndex2)
                            Case Else
                                ' Each carry subtracts once, so one step moves at most one unit
                                ' into the next field. Example: start 2020.02.28 23:50, step 10,
                                ' leap year; step 3 gives minute 60 → 0, hour 24 → 0, day 29,
                                ' which fits February's 29 days, so the label is 2020.02.29 00:00.
                                I10A = I10A + CalcTimeStep
                                If I10A >= 60 Then
                                    I10A = I10A - 60
                                    I720 = I720 + 1
                                End If

                                If I720 >= 24 Then
                                    I720 = I720 - 24
                                    I60 = I60 + 1
                                End If

                                ' The day carry uses the length of the current month before the
                                ' month itself is wrapped, so the month index I12 stays within 1
                                ' to 12 when IMON is read.
                                If I60 > IMON(I12) Then
                                    I60 = I60 - IMON(I12)
                                    I12 = I12 + 1
                                End If

                                If I12 > 12 Then
                                    I12 = I12 - 12
                                    I10 = I10 + 1
                                End If

                                ' Str puts a leading space before non-negative numbers, which Mid
                                ' from position 2 drops; one-digit month, day, hour and minute
                                ' parts are padded with a zero further down.
                                FormattedDate = Mid$(Str(I10), 2, 4) & "." & Mid$(Str(I12), 2, 2) & "." & Mid$(Str(I60), 2, 2)
                                FormattedTime = Mid$(Str(I720), 2, 2) & ":" & Mid$(Str(I10A), 2, 2)
                                Dim JYMDTMP As String = FormattedDate
                                ' ColumnIndex and RowIndex are not declared in this method, so
                                ' these assignments overwrite those shared variables; RowIndex is
                                ' not read again before the layer loop reassigns it.
                                ColumnIndex = InStr(1, JYMDTMP, ".")
                                RowIndex = InStr(ColumnIndex + 1, JYMDTMP, ".")
                                ILEN = Len(JYMDTMP)
                                ' Padding example: "2020.3.5" has its two dots 2 apart, so a 0
                                ' goes after position 5, giving "2020.03.5"; its length is then 9,
                                ' so a 0 goes before the last character, giving "2020.03.05".
                                ' "2020.12.5" only takes the second fix.
                                If ILEN <> 10 Then
                                    I4 = InStr(1, JYMDTMP, ".")
                                    I5 = InStr(I4 + 1, JYMDTMP, ".") - I4
                                    If I5 = 2 Then
                                        JYMDTMP = Mid(JYMDTMP, 1, 5) & "0" & Mid(JYMDTMP, 6, 4)
                                        ILEN = ILEN + 1
                                    End If
                                    If ILEN = 9 Then
                                        JYMDTMP = Mid(JYMDTMP, 1, 8) & "0" & Mid(JYMDTMP, 9, 1)
                                    End If
                                End If
                                FormattedDate = Mid(JYMDTMP, 1, 10)
                                Dim JHMTMP As String = FormattedTime
                                ColumnIndex = InStr(1, JHMTMP, ":")
                                ILEN = Len(JHMTMP)
                                ' Time padding: "9:5" has its colon at position 2, so it becomes
                                ' "09:5"; at length 4 a 0 goes before the last digit, giving
                                ' "09:05". "12:5" only takes the second fix.
                                If ILEN <> 5 Then
                                    I4 = InStr(1, JHMTMP, ":")
                                    If I4 = 2 Then
                                        JHMTMP = "0" & Mid(JHMTMP, 1, 4)
                                        ILEN = ILEN + 1
                                    End If
                                    If ILEN = 4 Then
                                        JHMTMP = Mid(JHMTMP, 1, 3) & "0" & Mid(JHMTMP, 4, 1)
                                    End If
                                End If
                                FormattedTime = Mid(JHMTMP, 1, 5)

                        End Select
                        ' SaveData receives the work-file path made from SDIR and JISSEKI.WRK plus
                        ' the 10-character date and 5-character time, once for every step
                        ' including the blank first one.
                        SaveData(SDIR & "JISSEKI.WRK", Mid(FormattedDate, 1, 10), Mid(FormattedTime, 1, 5))
                    Next J1
                End If
            ' Methods 2 and 3 read SISETU, ISCOSU and TimePitch; a TimePitch of 0 falls back to
            ' ArrivalTimes, and ElapsedHours = ISCOSU × TimePitch / 60, so 24 values at 60 give
            ' 24.
            Case 2, 3
                If Lines.Count > LinesIdx Then SISETU(ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then ISCOSU(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

                If Lines.Count > LinesIdx Then TimePitch(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If TimePitch(CurrentRow, ColumnIndex2) = 0 Then TimePitch(CurrentRow, ColumnIndex2) = ArrivalTimes(CurrentRow, ColumnIndex2)
                ElapsedHours(CurrentRow, ColumnIndex2) = (ISCOSU(CurrentRow, ColumnIndex2) * TimePitch(CurrentRow, ColumnIndex2)) / 60

                ' Values land at every IntervalCount-th step: with IntervalCount 6 and StepTotal
                ' 144 they fill slots 6, 12, … 144, 24 reads in all, and the slots between stay 0
                ' from the allocation.
                For J1 = IntervalCount(CurrentRow, ColumnIndex2) To StepTotal(CurrentRow, ColumnIndex2) Step IntervalCount(CurrentRow, ColumnIndex2)
                    If Lines.Count > LinesIdx Then PCS(CurrentRow, ColumnIndex2, J1) = Lines(LinesIdx).Val : LinesIdx += 1
                Next J1
        End Select

        ' HvCountSaved triples are read in every format; files of version 1.01 or later then carry
        ' a second sample set and more facility data, while older files copy the saved set into
        ' the sample arrays and use defaults.
        If Lines.Count > LinesIdx Then HvCountSaved(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then IHFV(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then IHFVPCH(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then HFVPCH(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        ' Each of the HvCountSaved entries is a horizontal, front and vertical triple; the count
        ' must fit the third bound of all three saved arrays.
        For J = 1 To HvCountSaved(CurrentRow, ColumnIndex2)
            If Lines.Count > LinesIdx Then FlowHorizontalSaved(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then FlowFrontSaved(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then FlowVerticalSaved(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
        Next J
        ' FormatVersion was the first entry read, so this test decides between the two layouts for
        ' everything up to RPCH.
        If FormatVersion(CurrentRow, ColumnIndex2) >= 1.01 Then
            If Lines.Count > LinesIdx Then HvCountOld(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then ITAISA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then TAISA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then MASU(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then FKARA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then VKARA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

            ' The second sample set has its own count, HvCountOld, which the ICOSU calculation
            ' uses to find the last sample.
            For J = 1 To HvCountOld(CurrentRow, ColumnIndex2)
                If Lines.Count > LinesIdx Then FlowHorizontalSample(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then HFVFS(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then HFVVS(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
            Next J

            If Lines.Count > LinesIdx Then ISINHYO(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then CA1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then CA2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then FCA1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then FCA2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KRCS1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KRCS2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KRCS3(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KQCS1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KQCS2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KQCS3(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KFC(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KFCC(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KRCCS(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KTEIMENG(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KTAISEKIG(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KYORYOG(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            ' Seventeen values per facility entry, IFCA entries in all; KIKEMEI takes a string,
            ' the others numbers.
            For J = 1 To IFCA(CurrentRow, ColumnIndex2)
                If Lines.Count > LinesIdx Then KRYU(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KIKEMEI(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KVC1(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KVC2(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KVC3(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KQC1(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KQC2(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KQC3(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KRC1(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KRC2(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KRC3(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KRC4(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KTEIMEN(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KTAKASA(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KKURITU(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KTAISEKI(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then KYORYO(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
            Next J
            If Lines.Count > LinesIdx Then RPCH(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        Else
            ' Older files: the saved triples serve as the samples, ITAISA defaults to 2, TAISA,
            ' MASU, FKARA and VKARA to 0, each KRYU to KARYU.CHEC and RPCH to ArrivalTimes.
            HvCountOld(CurrentRow, ColumnIndex2) = HvCountSaved(CurrentRow, ColumnIndex2)
            For J = 1 To HvCountSaved(CurrentRow, ColumnIndex2)
                FlowHorizontalSample(CurrentRow, ColumnIndex2, J) = FlowHorizontalSaved(CurrentRow, ColumnIndex2, J)
                HFVFS(CurrentRow, ColumnIndex2, J) = FlowFrontSaved(CurrentRow, ColumnIndex2, J)
                HFVVS(CurrentRow, ColumnIndex2, J) = FlowVerticalSaved(CurrentRow, ColumnIndex2, J)
            Next J
            ITAISA(CurrentRow, ColumnIndex2) = 2
            TAISA(CurrentRow, ColumnIndex2) = 0
            MASU(CurrentRow, ColumnIndex2) = 0
            FKARA(CurrentRow, ColumnIndex2) = 0
            VKARA(CurrentRow, ColumnIndex2) = 0
            For J = 1 To IFCA(CurrentRow, ColumnIndex2)
                KRYU(CurrentRow, ColumnIndex2, J) = KARYU.CHEC
            Next J
            RPCH(CurrentRow, ColumnIndex2) = ArrivalTimes(CurrentRow, ColumnIndex2)
        End If
        ' ICOSU is the rounded number of HFVPCH steps between the first and last
        ' FlowHorizontalSample values. Example: samples from 0 to 10 with HFVPCH 0.5 give Int(20 +
        ' 0.5) = 20. With HFVPCH 0 the current ICOSU is left as it was; without both flags it
        ' becomes 0.
        If IHFV(CurrentRow, ColumnIndex2) = 1 And IHFVPCH(CurrentRow, ColumnIndex2) = HVPCH.IPCH Then
            If HFVPCH(CurrentRow, ColumnIndex2) = 0 Then
            Else
                ICOSU(CurrentRow, ColumnIndex2) = Int((FlowHorizontalSample(CurrentRow, ColumnIndex2, HvCountOld(CurrentRow, ColumnIndex2)) - FlowHorizontalSample(CurrentRow, ColumnIndex2, 1)) / HFVPCH(CurrentRow, ColumnIndex2) + 0.5)
            End If
        Else
            ICOSU(CurrentRow, ColumnIndex2) = 0
        End If

        ' The value read into J only holds the position before the settings group.
        If Lines.Count > LinesIdx Then J = Lines(LinesIdx).Val : LinesIdx += 1
        ' The settings group has the same order here as in kfileInput, starting at the entry after
        ' the one that kfileInput reads into IRITLFT.
        If Lines.Count > LinesIdx Then StorageType(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ISEKOBAI(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then HABA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ESLOP(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then HEKARY(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ITENGATE(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        ' Any StorageType other than 1 or 2 is replaced by 2 before the later fields are read.
        If StorageType(CurrentRow, ColumnIndex2) = 1 Or StorageType(CurrentRow, ColumnIndex2) = 2 Then Else StorageType(CurrentRow, ColumnIndex2) = 2
        If Lines.Count > LinesIdx Then FROUD(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SOKUDO(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        ' ERRS and ConvergenceEpsilon always end at 0.0001 here; neither is taken from the file,
        ' since both are cleared and then given the default.
        ERRS = 0.0
        ConvergenceEpsilon = 0.0
        If ERRS = 0 Then
            ERRS = 0.0001
        End If
        If ConvergenceEpsilon = 0 Then
            ConvergenceEpsilon = 0.0001
        End If

        ' Only files of version 1.01 or later contain the flow-regime group with four trailing
        ' skipped entries; older ones get FlowRegimeType 4 and keep the previous SEKIATSU and
        ' KOBAI values.
        If FormatVersion(CurrentRow, ColumnIndex2) >= 1.01 Then
            If Lines.Count > LinesIdx Then FlowRegimeType(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then SEKIATSU(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KOBAIM2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KOBAIN2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KOBAIM1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then KOBAIN1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        Else
            FlowRegimeType(CurrentRow, ColumnIndex2) = 4
        End If


        ' Ten entries are passed over: five numeric ones through DUMY and five taken whole as
        ' SKIPDATA without reading .Val, so they may hold any content.
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SKIPDATA = Lines(LinesIdx) : LinesIdx += 1
        If Lines.Count > LinesIdx Then SKIPDATA = Lines(LinesIdx) : LinesIdx += 1
        If Lines.Count > LinesIdx Then SKIPDATA = Lines(LinesIdx) : LinesIdx += 1
        If Lines.Count > LinesIdx Then SKIPDATA = Lines(LinesIdx) : LinesIdx += 1
        If Lines.Count > LinesIdx Then SKIPDATA = Lines(LinesIdx) : LinesIdx += 1
        ' CaseIndex is not declared in this method, so the layer loop drives a shared variable;
        ' each layer begins with six header values, and its McCodeMatrix code picks the section
        ' layout that follows.
        For CaseIndex = 1 To LayerCount(CurrentRow, ColumnIndex2)
            If Lines.Count > LinesIdx Then McCodeMatrix(CurrentRow, ColumnIndex2, CaseIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then MMOTO(CurrentRow, ColumnIndex2, CaseIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then DischargeKq(CurrentRow, ColumnIndex2, CaseIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then LevelZa(CurrentRow, ColumnIndex2, CaseIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then DischargeKqz(CurrentRow, ColumnIndex2, CaseIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then BaseFlow(CurrentRow, ColumnIndex2, CaseIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            ' CountM starts equal to MMOTO, the number of sections read for this layer; a code
            ' other than 1, 2 or 3 reads no sections but still reads the discharge table.
            CountM(CurrentRow, ColumnIndex2, CaseIndex) = MMOTO(CurrentRow, ColumnIndex2, CaseIndex)
            Select Case McCodeMatrix(CurrentRow, ColumnIndex2, CaseIndex)
                ' Code 1: seventeen entries per section, the last three skipped, then every
                ' working array is filled from its source array; the old layout has no right-side
                ' head, so HeadRightRainValues and HeadRight copy the left-side value.
                Case 1
                    I4 = CountM(CurrentRow, ColumnIndex2, CaseIndex)
                    For ColumnIndex = 1 To I4
                        If Lines.Count > LinesIdx Then BNOMOTO(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DXMOTO(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then SLOP(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then SodValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then ITANFUKURV(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then BasinRainValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DepthLeftValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DepthRightValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then HeadLeftRainValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then BankRightValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then BankLeftValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then UpLeftValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then URRV(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then ESLOPPMOTO(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
                        HeadRightRainValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = HeadLeftRainValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        BasinNames(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = BNOMOTO(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        DeltaDistance(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = DXMOTO(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        SLOPB2(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = SLOP(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        SODB2(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = SodValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        MemoMatrix(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = ITANFUKURV(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        BranchWidth(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = BasinRainValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        HeadFlow(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = HeadLeftRainValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        HeadRightRainValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = HeadLeftRainValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        HeadRight(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = HeadRightRainValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        SlopeLeft(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = DepthLeftValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        SlopeRight(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = DepthRightValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        BankLeft(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = BankLeftValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        BankRight(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = BankRightValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        SSL(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = UpLeftValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        HeadUpperLeft(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = HeadUpLeftValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        HeadUpperRight(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = HURRV(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        SideSlopeRight(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = URRV(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                        ESLOPP(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = ESLOPPMOTO(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex)
                    Next ColumnIndex

                    ' After the sections come PICH, one Double kept only in DUMYD, and
                    ' HighWaterLevel.
                    If Lines.Count > LinesIdx Then PICH(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                    If Lines.Count > LinesIdx Then DUMYD = Lines(LinesIdx).Val : LinesIdx += 1
                    If Lines.Count > LinesIdx Then HighWaterLevel(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                ' Codes 2 and 3: six entries per section with the last two skipped, then 14
                ' HeadStages values and 14 BasinBase values, and for code 3 a further 14 SideStage
                ' values.
                Case 2, 3
                    ReDim HeadStages(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2), 14)
                    ReDim BasinBase(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2), 14)
                    I4 = CountM(CurrentRow, ColumnIndex2, CaseIndex)
                    ' RowIndex and ColumnIndex are shared variables reused here as the section and
                    ' stage counters.
                    For RowIndex = 1 To I4
                        If Lines.Count > LinesIdx Then BNOMOTO(CurrentRow, ColumnIndex2, CaseIndex, RowIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DXMOTO(CurrentRow, ColumnIndex2, CaseIndex, RowIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then SodValues(CurrentRow, ColumnIndex2, CaseIndex, RowIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then ESLOPPMOTO(CurrentRow, ColumnIndex2, CaseIndex, RowIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
                        BasinNames(CurrentRow, ColumnIndex2, CaseIndex, RowIndex) = BNOMOTO(CurrentRow, ColumnIndex2, CaseIndex, RowIndex)
                        DeltaDistance(CurrentRow, ColumnIndex2, CaseIndex, RowIndex) = DXMOTO(CurrentRow, ColumnIndex2, CaseIndex, RowIndex)
                        SODB2(CurrentRow, ColumnIndex2, CaseIndex, RowIndex) = SodValues(CurrentRow, ColumnIndex2, CaseIndex, RowIndex)
                        ESLOPP(CurrentRow, ColumnIndex2, CaseIndex, RowIndex) = ESLOPPMOTO(CurrentRow, ColumnIndex2, CaseIndex, RowIndex)
                        For ColumnIndex = 1 To 14
                            If Lines.Count > LinesIdx Then HeadStages(CurrentRow, ColumnIndex2, CaseIndex, RowIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        Next
                        For ColumnIndex = 1 To 14
                            If Lines.Count > LinesIdx Then BasinBase(CurrentRow, ColumnIndex2, CaseIndex, RowIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                        Next
                        If McCodeMatrix(CurrentRow, ColumnIndex2, CaseIndex) = 3 Then
                            ReDim SideStage(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxMotoFlowCount(CurrentRow, ColumnIndex2), 14)

                            For ColumnIndex = 1 To 14
                                If Lines.Count > LinesIdx Then SideStage(CurrentRow, ColumnIndex2, CaseIndex, RowIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                            Next
                        End If

                    Next RowIndex
            End Select
            ' Every layer resets IKASENAMB2 to OMEGATA and ITANFUKUZARV(…, 1) to NASI; neither is
            ' read from the old file, while kfileInput reads both.
            IKASENAMB2(CurrentRow, ColumnIndex2) = IKASEN.OMEGATA
            ITANFUKUZARV(CurrentRow, ColumnIndex2, 1) = ITANFUKU.NASI
            ' DischargeKq head and flow pairs follow every layer whatever its code, and the count
            ' must fit HeadDepth's 100 slots.
            For ColumnIndex = 1 To DischargeKq(CurrentRow, ColumnIndex2, CaseIndex)

                If Lines.Count > LinesIdx Then HeadDepth(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then FlowDepth(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1

            Next
            ' HeadLeftValues takes layer 1's first head entry, whichever layer is being read, so
            ' it is set again for each layer with the same source.
            HeadLeftValues(CurrentRow, ColumnIndex2) = HeadDepth(CurrentRow, ColumnIndex2, 1, 1)

            ITENGATE(CurrentRow, ColumnIndex2) = ITENGOU.NASI
            If ITENGATE(CurrentRow, ColumnIndex2) = ITENGOU.ARI Then
                ReDim HGATE(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2))
                ReDim HeadDepthZ(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxKqzCount(CurrentRow, ColumnIndex2))
                ReDim FlowDepthZ(MIKEDAN, CrossSectionCount, LayerCount(CurrentRow, ColumnIndex2), MaxKqzCount(CurrentRow, ColumnIndex2))
                For ColumnIndex = 1 To DischargeKqz(CurrentRow, ColumnIndex2, CaseIndex)

                    If Lines.Count > LinesIdx Then HeadDepthZ(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                    If Lines.Count > LinesIdx Then FlowDepthZ(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1

                Next
                If Lines.Count > LinesIdx Then HGATE(CurrentRow, ColumnIndex2, CaseIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            End If
        Next CaseIndex
        ' The record is labelled as design type 11 with the title "design of a side-overflow
        ' facility (off-site storage facility)", which is also copied into CategoryNames.
        QphTable(CurrentRow, ColumnIndex2) = 11
        SEKKEINAME(11) = "横越流施設（オフサイト貯留施設）の設計"
        CategoryNames(CurrentRow, ColumnIndex2) = SEKKEINAME(QphTable(CurrentRow, ColumnIndex2))
        ' IRITLFT gets 1 when it is still 0; a nonzero value from an earlier load is kept.
        If IRITLFT = 0 Then
            IRITLFT = 1
        End If
        ' MIKEDAN becomes 1 only after all the allocations in this method used its earlier value;
        ' later allocations sized from MIKEDAN use 1.
        MIKEDAN = 1
100:
    End Sub
	''' <summary>
	''' Clears record (CurrentRow, ColumnIndex2) in groups chosen by INK: 4 clears the header,
	''' rainfall and sample fields plus both groups below; 1 clears the layer settings and source
	''' section arrays; 2 clears the working section copies and CountM; 3 clears both of those
	''' groups. Any other INK clears nothing, and every loop starts at 1, so index 0 entries are
	''' left as they are.
	''' </summary>
	Public Sub BOCHO2_Zeronull(ByVal INK As Integer)
        Dim I, J As Integer
        Select Case INK
            Case 4
                FormatVersion(CurrentRow, ColumnIndex2) = 0
                TITOL(CurrentRow, ColumnIndex2) = ""
                YNAME(CurrentRow, ColumnIndex2) = ""
                IFCA(CurrentRow, ColumnIndex2) = 0
                CA(CurrentRow, ColumnIndex2) = 0
                FCA(CurrentRow, ColumnIndex2) = 0
                ArrivalTimes(CurrentRow, ColumnIndex2) = 0
                QC(CurrentRow, ColumnIndex2) = 0
                HKARA(CurrentRow, ColumnIndex2) = 0
                ' Bounded by CAA's third dimension, so CAA, FCAA and all the K… facility arrays
                ' must be at least that long.
                For J = 1 To UBound(CAA, 3)
                    CAA(CurrentRow, ColumnIndex2, J) = 0
                    FCAA(CurrentRow, ColumnIndex2, J) = 0

                    KRYU(CurrentRow, ColumnIndex2, J) = 0
                    KIKEMEI(CurrentRow, ColumnIndex2, J) = ""

                    KVC1(CurrentRow, ColumnIndex2, J) = 0
                    KVC2(CurrentRow, ColumnIndex2, J) = 0
                    KVC3(CurrentRow, ColumnIndex2, J) = 0

                    KQC1(CurrentRow, ColumnIndex2, J) = 0
                    KQC2(CurrentRow, ColumnIndex2, J) = 0
                    KQC3(CurrentRow, ColumnIndex2, J) = 0

                    KRC1(CurrentRow, ColumnIndex2, J) = 0
                    KRC2(CurrentRow, ColumnIndex2, J) = 0
                    KRC3(CurrentRow, ColumnIndex2, J) = 0
                    KRC4(CurrentRow, ColumnIndex2, J) = 0

                    KTEIMEN(CurrentRow, ColumnIndex2, J) = 0
                    KTAKASA(CurrentRow, ColumnIndex2, J) = 0
                    KKURITU(CurrentRow, ColumnIndex2, J) = 0
                    KTAISEKI(CurrentRow, ColumnIndex2, J) = 0
                    KYORYO(CurrentRow, ColumnIndex2, J) = 0
                Next J

                ' TT, Dates, Times, DateEnds and JHME are strings and are cleared to empty; the
                ' numeric fields go to 0.
                ShapeCode(CurrentRow, ColumnIndex2) = 0
                ITK(CurrentRow, ColumnIndex2) = 0
                R48(CurrentRow, ColumnIndex2) = 0
                R72(CurrentRow, ColumnIndex2) = 0
                ITAN(CurrentRow, ColumnIndex2) = 0
                KTAN(CurrentRow, ColumnIndex2) = 0
                TT(CurrentRow, ColumnIndex2) = ""
                ITKL(CurrentRow, ColumnIndex2) = 0
                ElapsedHours(CurrentRow, ColumnIndex2) = 0
                R72O(CurrentRow, ColumnIndex2) = 0
                IR(CurrentRow, ColumnIndex2) = 0
                IRT(CurrentRow, ColumnIndex2) = 0
                RA1(CurrentRow, ColumnIndex2) = 0
                RB1(CurrentRow, ColumnIndex2) = 0
                RN1(CurrentRow, ColumnIndex2) = 0
                RA2(CurrentRow, ColumnIndex2) = 0
                RB2(CurrentRow, ColumnIndex2) = 0
                RN2(CurrentRow, ColumnIndex2) = 0
                RA3(CurrentRow, ColumnIndex2) = 0
                RB3(CurrentRow, ColumnIndex2) = 0
                RN3(CurrentRow, ColumnIndex2) = 0
                RM1(CurrentRow, ColumnIndex2) = 0
                RM2(CurrentRow, ColumnIndex2) = 0
                RM3(CurrentRow, ColumnIndex2) = 0
                Counts(CurrentRow, ColumnIndex2) = 0
                CH(CurrentRow, ColumnIndex2) = 0
                IKANEN(CurrentRow, ColumnIndex2) = 0
                Dates(CurrentRow, ColumnIndex2) = ""
                Times(CurrentRow, ColumnIndex2) = ""
                DateEnds(CurrentRow, ColumnIndex2) = ""
                JHME(CurrentRow, ColumnIndex2) = ""
                IRG(CurrentRow, ColumnIndex2) = 0
                DUMY = 0

                ' R, SourceDates, SourceTimes and PCS are reallocated with 300 as the step bound,
                ' which clears every record in them, not only the current one.
                ReDim R(MIKEDAN, CrossSectionCount, 300)
                ReDim SourceDates(MIKEDAN, CrossSectionCount, 300)
                ReDim SourceTimes(MIKEDAN, CrossSectionCount, 300)
                ReDim PCS(MIKEDAN, CrossSectionCount, 300)
                SISETU(ColumnIndex2) = ""
                ISCOSU(CurrentRow, ColumnIndex2) = 0
                TimePitch(CurrentRow, ColumnIndex2) = 0
                HvCount(CurrentRow, ColumnIndex2) = 0
                IHFV(CurrentRow, ColumnIndex2) = 0
                IHFVPCH(CurrentRow, ColumnIndex2) = 0
                HFVPCH(CurrentRow, ColumnIndex2) = 0
                ' The backup tables are cleared with fixed extents of 11 rows by 5 columns, so
                ' those arrays must be at least that size.
                For I = 1 To 11
                    HeightLevelBackup(CurrentRow, ColumnIndex2, I) = 0
                Next I
                For RowIndex = 1 To 11
                    For ColumnIndex = 1 To 5
                        IORDMND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                        DepthLevelBackup(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                        LimitBoundBackup(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                        KEIC1D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                        KEIC2D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                        HORYUNAMED(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = ""
                        DRAINLD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                        KUGEKID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                        ISINICHID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                        HIMONLD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                        HIMONRD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                        HIMONND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                    Next ColumnIndex
                Next RowIndex
                ' Bounded by FlowHorizontalSaved's third dimension; all nine sample arrays must be
                ' at least that long.
                For I = 1 To UBound(FlowHorizontalSaved, 3)
                    FlowHorizontalSaved(CurrentRow, ColumnIndex2, I) = 0
                    FlowFrontSaved(CurrentRow, ColumnIndex2, I) = 0
                    FlowVerticalSaved(CurrentRow, ColumnIndex2, I) = 0
                    FlowHorizontalSample(CurrentRow, ColumnIndex2, I) = 0
                    HFVFS(CurrentRow, ColumnIndex2, I) = 0
                    HFVVS(CurrentRow, ColumnIndex2, I) = 0
                    FlowHorizontal(CurrentRow, ColumnIndex2, I) = 0
                    FlowFront(CurrentRow, ColumnIndex2, I) = 0
                    FlowVertical(CurrentRow, ColumnIndex2, I) = 0
                Next I
        End Select
        ' Group 1: the settings and the source section data that kfileWrite saves, plus
        ' module-wide scalars that are cleared whatever record is current.
        If INK = 1 Or INK = 3 Or INK = 4 Then
            LayerCount(CurrentRow, ColumnIndex2) = 0
            CalcMethod(CurrentRow, ColumnIndex2) = 0
            IRITLFT = 0
            StorageType(CurrentRow, ColumnIndex2) = 0
            ISEKOBAI(CurrentRow, ColumnIndex2) = 0
            HABA(CurrentRow, ColumnIndex2) = 0
            ESLOP(CurrentRow, ColumnIndex2) = 0
            HEKARY(CurrentRow, ColumnIndex2) = 0
            ITENGATE(CurrentRow, ColumnIndex2) = 0
            FROUD(CurrentRow, ColumnIndex2) = 0
            SOKUDO(CurrentRow, ColumnIndex2) = 0
            HeadRatioA = 0
            CoeffC1 = 0
            CoeffC2 = 0
            ConvergenceEpsilon = 0
            ERRS = 0
            FlowRegimeType(CurrentRow, ColumnIndex2) = 0
            SEKIATSU(CurrentRow, ColumnIndex2) = 0
            KOBAIM2(CurrentRow, ColumnIndex2) = 0
            KOBAIN2(CurrentRow, ColumnIndex2) = 0
            KOBAIM1(CurrentRow, ColumnIndex2) = 0
            KOBAIN1(CurrentRow, ColumnIndex2) = 0
            IKASENB2(CurrentRow, ColumnIndex2) = 0
            HeadRatioB = 0
            CoeffC3 = 0
            AreaUpper = 0 : WidthUpper = 0
            PICH(CurrentRow, ColumnIndex2) = 0
            HighWaterLevel(CurrentRow, ColumnIndex2) = 0
            StorageType(CurrentRow, ColumnIndex2) = 0
            ' McCodeMatrix's third bound drives the layer loop, BNOMOTO's fourth the sections and
            ' StageXCoord's fifth the points, so the other arrays cleared here must be at least as
            ' large.
            For CaseIndex = 1 To UBound(McCodeMatrix, 3)
                McCodeMatrix(CurrentRow, ColumnIndex2, CaseIndex) = 0
                MMOTO(CurrentRow, ColumnIndex2, CaseIndex) = 0
                DischargeKq(CurrentRow, ColumnIndex2, CaseIndex) = 0
                LevelZa(CurrentRow, ColumnIndex2, CaseIndex) = 0
                DischargeKqz(CurrentRow, ColumnIndex2, CaseIndex) = 0
                BaseFlow(CurrentRow, ColumnIndex2, CaseIndex) = 0
                For ColumnIndex = 1 To UBound(BNOMOTO, 4)
                    BNOMOTO(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = ""
                    DXMOTO(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    SLOP(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    SodValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    ITANFUKURV(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    BasinRainValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    DepthLeftValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    DepthRightValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    HeadLeftRainValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    BankRightValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    BankLeftValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    UpLeftValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    URRV(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    ESLOPPMOTO(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    HeadRightRainValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    HeadUpLeftValues(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    HURRV(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    IDANRVD(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    For I0 = 1 To UBound(StageXCoord, 5)
                        StageXCoord(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex, I0) = 0
                        StageYCoord(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex, I0) = 0
                    Next I0
                Next ColumnIndex
                ' Fixed at 100, matching the HeadDepth and FlowDepth allocation in kfileOpenOld.
                For ColumnIndex = 1 To 100
                    HeadDepth(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    FlowDepth(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                Next ColumnIndex
            Next CaseIndex
        End If
        ' Group 2: the working copies that the loaders fill from the source data, plus IDANRV and
        ' the point history arrays, bounded by BasinNames and XZAxisHistory.
        If INK = 2 Or INK = 3 Or INK = 4 Then
            For CaseIndex = 1 To UBound(McCodeMatrix, 3)
                CountM(CurrentRow, ColumnIndex2, CaseIndex) = 0
                For ColumnIndex = 1 To UBound(BasinNames, 4)
                    BasinNames(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = ""
                    DeltaDistance(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    SLOPB2(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    SODB2(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    MemoMatrix(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    BranchWidth(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    HeadFlow(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    HeadRight(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    SlopeLeft(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    SlopeRight(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    BankLeft(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    BankRight(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    SSL(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    SideSlopeRight(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    HeadUpperLeft(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    HeadUpperRight(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    ESLOPP(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0

                    IDANRV(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex) = 0
                    For I0 = 1 To UBound(XZAxisHistory, 5)
                        XZAxisHistory(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex, I0) = 0
                        YZAxisHistory(CurrentRow, ColumnIndex2, CaseIndex, ColumnIndex, I0) = 0
                    Next I0
                Next ColumnIndex
            Next CaseIndex
        End If
    End Sub
	''' <summary>
	''' Writes the record's counts, settings and layer data to SW in the order BOCHO2_kfileInput
	''' reads them back; the header, rainfall and sample fields that kfileOpenOld reads are not
	''' written here. U is an unassigned Single, so 0, and STRTEME an unassigned String; they fill
	''' the slots the reader skips.
	''' </summary>
	Public Sub BOCHO2_kfileWrite(ByRef SW As StreamWriter)
        Dim I11, I1, I2 As Integer
        Dim J As Integer
        Dim U As Single
        Dim STRTEME As String
        Dim i120 As Integer
        Dim i121 As Integer
        Dim i122 As Integer
        Dim i123 As Integer

        ' The maxima start from layer 1, so with a LayerCount of 0 or 1 they are simply layer 1's
        ' values. Example: MMOTO 3, 5, 2 over three layers gives MaxMotoFlowCount 5.
        FoundColumn = MMOTO(CurrentRow, ColumnIndex2, 1)
        FoundStage = DischargeKq(CurrentRow, ColumnIndex2, 1)
        JobThree = DischargeKqz(CurrentRow, ColumnIndex2, 1)
        For I11 = 2 To LayerCount(CurrentRow, ColumnIndex2)
            If FoundColumn < MMOTO(CurrentRow, ColumnIndex2, I11) Then
                FoundColumn = MMOTO(CurrentRow, ColumnIndex2, I11)
            End If
            If FoundStage < DischargeKq(CurrentRow, ColumnIndex2, I11) Then
                FoundStage = DischargeKq(CurrentRow, ColumnIndex2, I11)
            End If
            If JobThree < DischargeKqz(CurrentRow, ColumnIndex2, I11) Then
                JobThree = DischargeKqz(CurrentRow, ColumnIndex2, I11)
            End If
        Next I11
        MaxMotoFlowCount(CurrentRow, ColumnIndex2) = FoundColumn
        MaxKqCount(CurrentRow, ColumnIndex2) = FoundStage
        MaxKqzCount(CurrentRow, ColumnIndex2) = JobThree

        ' ID5 is written twice to match the two reads; kfileInput keeps the second.
        SaveData(SW, MaxMotoFlowCount(CurrentRow, ColumnIndex2), MaxKqCount(CurrentRow, ColumnIndex2), MaxKqzCount(CurrentRow, ColumnIndex2), ID5(CurrentRow), ID5(CurrentRow))


        ' LayerCount and CalcMethod must precede the layer and PCS data, since the reader uses
        ' them as loop bound and layout switch.
        SaveData(SW, LayerCount(CurrentRow, ColumnIndex2))
        SaveData(SW, CalcMethod(CurrentRow, ColumnIndex2))

        Select Case CalcMethod(CurrentRow, ColumnIndex2)
            Case 2, 3
                ' The PCS values are written contiguously from index 1 to ISCOSU, the layout
                ' kfileInput reads, not the strided layout that kfileOpenOld reads.
                SaveData(SW, SISETU(ColumnIndex2), ISCOSU(CurrentRow, ColumnIndex2), TimePitch(CurrentRow, ColumnIndex2))
                For J = 1 To ISCOSU(CurrentRow, ColumnIndex2)
                    SaveData(SW, PCS(CurrentRow, ColumnIndex2, J))
                Next J
        End Select

        ' Seven settings values; kfileInput takes IRITLFT first and normalizes StorageType to 1 or
        ' 2 after reading ITENGATE.
        SaveData(SW, IRITLFT, StorageType(CurrentRow, ColumnIndex2), ISEKOBAI(CurrentRow, ColumnIndex2), HABA(CurrentRow, ColumnIndex2), ESLOP(CurrentRow, ColumnIndex2), HEKARY(CurrentRow, ColumnIndex2), ITENGATE(CurrentRow, ColumnIndex2))

        ' The five placeholders after SOKUDO match the five DUMY reads in kfileInput.
        SaveData(SW, FROUD(CurrentRow, ColumnIndex2), SOKUDO(CurrentRow, ColumnIndex2), U, U, U, U, U)
        ' Seven regime values, the last being IKASENB2, then three placeholders read back into
        ' DUMY.
        SaveData(SW, FlowRegimeType(CurrentRow, ColumnIndex2), SEKIATSU(CurrentRow, ColumnIndex2), KOBAIM2(CurrentRow, ColumnIndex2), KOBAIN2(CurrentRow, ColumnIndex2), KOBAIM1(CurrentRow, ColumnIndex2), KOBAIN1(CurrentRow, ColumnIndex2), IKASENB2(CurrentRow, ColumnIndex2), U, U, U)
        ' Ten trailing slots: five numeric ones that the reader puts into DUMY and five string
        ' ones that it puts into FileNameKey.
        SaveData(SW, U, U, U, U, U, STRTEME, STRTEME, STRTEME, STRTEME, STRTEME)

        For I11 = 1 To LayerCount(CurrentRow, ColumnIndex2)

            ' Six layer header values; MMOTO, DischargeKq and DischargeKqz are the counts the
            ' reader loops over for this layer.
            SaveData(SW, McCodeMatrix(CurrentRow, ColumnIndex2, I11), MMOTO(CurrentRow, ColumnIndex2, I11), DischargeKq(CurrentRow, ColumnIndex2, I11), LevelZa(CurrentRow, ColumnIndex2, I11), DischargeKqz(CurrentRow, ColumnIndex2, I11), BaseFlow(CurrentRow, ColumnIndex2, I11))

            Select Case McCodeMatrix(CurrentRow, ColumnIndex2, I11)
                ' Code 1: ITANFUKUZARV(…, 1) is written once per layer even though it is a single
                ' value for the record; then each section gets 17 values, its point count IDANRVD
                ' and that many X/Y pairs.
                Case KAIZOU.KAI

                    SaveData(SW, ITANFUKUZARV(CurrentRow, ColumnIndex2, 1))
                    For I1 = 1 To MMOTO(CurrentRow, ColumnIndex2, I11)
                        SaveData(SW, BNOMOTO(CurrentRow, ColumnIndex2, I11, I1), DXMOTO(CurrentRow, ColumnIndex2, I11, I1), SLOP(CurrentRow, ColumnIndex2, I11, I1), SodValues(CurrentRow, ColumnIndex2, I11, I1), ITANFUKURV(CurrentRow, ColumnIndex2, I11, I1), BasinRainValues(CurrentRow, ColumnIndex2, I11, I1), DepthLeftValues(CurrentRow, ColumnIndex2, I11, I1), DepthRightValues(CurrentRow, ColumnIndex2, I11, I1), HeadLeftRainValues(CurrentRow, ColumnIndex2, I11, I1), BankRightValues(CurrentRow, ColumnIndex2, I11, I1), BankLeftValues(CurrentRow, ColumnIndex2, I11, I1), UpLeftValues(CurrentRow, ColumnIndex2, I11, I1), URRV(CurrentRow, ColumnIndex2, I11, I1), ESLOPPMOTO(CurrentRow, ColumnIndex2, I11, I1), HeadRightRainValues(CurrentRow, ColumnIndex2, I11, I1), HeadUpLeftValues(CurrentRow, ColumnIndex2, I11, I1), HURRV(CurrentRow, ColumnIndex2, I11, I1))
                        SaveData(SW, IDANRVD(CurrentRow, ColumnIndex2, I11, I1))
                        For i120 = 1 To IDANRVD(CurrentRow, ColumnIndex2, I11, I1)
                            SaveData(SW, StageXCoord(CurrentRow, ColumnIndex2, I11, I1, i120), StageYCoord(CurrentRow, ColumnIndex2, I11, I1, i120))
                        Next i120
                    Next I1
                    ' This trailer holds QC; kfileOpenOld skipped this slot into DUMYD, while
                    ' kfileInput reads it into QC.
                    SaveData(SW, PICH(CurrentRow, ColumnIndex2), QC(CurrentRow, ColumnIndex2), HighWaterLevel(CurrentRow, ColumnIndex2))

                Case 2, 3

                    ' Codes 2 and 3: four section values and two zero placeholders, then the
                    ' 14-value stage arrays.
                    For I2 = 1 To MMOTO(CurrentRow, ColumnIndex2, I11)
                        SaveData(SW, BNOMOTO(CurrentRow, ColumnIndex2, I11, I2), DXMOTO(CurrentRow, ColumnIndex2, I11, I2), SodValues(CurrentRow, ColumnIndex2, I11, I2), ESLOPPMOTO(CurrentRow, ColumnIndex2, I11, I2), U, U)
                        For i121 = 1 To 14
                            SaveData(SW, HeadStages(CurrentRow, ColumnIndex2, I11, I2, i121))

                        Next i121
                        For i122 = 1 To 14
                            SaveData(SW, BasinBase(CurrentRow, ColumnIndex2, I11, I2, i122))
                        Next i122

                        ' SideStage is written only for code 3, matching the reader's test on the
                        ' same code.
                        If McCodeMatrix(CurrentRow, ColumnIndex2, I11) = 3 Then
                            For i123 = 1 To 14
                                SaveData(SW, SideStage(CurrentRow, ColumnIndex2, I11, I2, i123))
                            Next i123
                        End If
                    Next I2
            End Select

            ' Written for every layer regardless of code; the gate tables follow only when
            ' ITENGATE is ITENGOU.ARI, the same test the reader uses.
            SaveData(SW, IKASENAMB2(CurrentRow, ColumnIndex2), HeadLeftValues(CurrentRow, ColumnIndex2))
            ' DischargeKq head and flow pairs per layer; the reader uses the DischargeKq value it
            ' has just read as its count.
            For i120 = 1 To DischargeKq(CurrentRow, ColumnIndex2, I11)
                SaveData(SW, HeadDepth(CurrentRow, ColumnIndex2, I11, i120), FlowDepth(CurrentRow, ColumnIndex2, I11, i120))
            Next i120
            If ITENGATE(CurrentRow, ColumnIndex2) = ITENGOU.ARI Then
                For i120 = 1 To DischargeKqz(CurrentRow, ColumnIndex2, I11)
                    SaveData(SW, HeadDepthZ(CurrentRow, ColumnIndex2, I11, i120), FlowDepthZ(CurrentRow, ColumnIndex2, I11, i120))
                Next i120
                SaveData(SW, HGATE(CurrentRow, ColumnIndex2, I11))
            End If
        Next I11

    End Sub
    ''' <summary>
    ''' Reads the layout written by kfileWrite for (CurrentRow, ColumnIndex2), advancing LinesIdx
    ''' past each entry consumed. It resizes only PCS, PCSIN and the point arrays, so the other
    ''' arrays it fills must already be large enough, for example from kfileOpenOld. ArrivalTimes,
    ''' RPCH, DataCountTable and CalcTimeStep, and for method 1 also ShapeCode, Counts, RPCHMOTO and
    ''' ElapsedHours, must already be set, since step counts are derived from them.
    ''' </summary>
    Public Sub BOCHO2_kfileInput(ByRef Lines As List(Of RainStrength.FileData), ByRef LinesIdx As Integer)
        Dim NN1, RPCHS As Long
        Dim I3, J, I As Integer
        Dim I12 As Integer
        Dim I1, I2 As Integer
        Dim I20 As Integer

        ' The three maxima are read back as stored; they do not resize anything in this method.
        If Lines.Count > LinesIdx Then MaxMotoFlowCount(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then MaxKqCount(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then MaxKqzCount(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ID5(CurrentRow) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ID5(CurrentRow) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then LayerCount(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then CalcMethod(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

        ' Example: ArrivalTimes 60, RPCH 60 and CalcTimeStep 10 give IntervalCount 6 and NN1 =
        ' Int(12 + 0.5001) = 12; a quotient of exactly 12.5 rounds up to 13, and the extra 0.0001
        ' also rounds up quotients just below a half.
        IntervalCount(CurrentRow, ColumnIndex2) = Int(ArrivalTimes(CurrentRow, ColumnIndex2) / CalcTimeStep)
        If CalcTimeStep <> 0 Then
            NN1 = Int((ArrivalTimes(CurrentRow, ColumnIndex2) + RPCH(CurrentRow, ColumnIndex2)) / CalcTimeStep + 0.5001)
        Else
            NN1 = 0
        End If
        ' RPCHS is the larger of PC's step bound and DataCountTable.
        If UBound(PC, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
            RPCHS = DataCountTable(CurrentRow, ColumnIndex2)
        Else
            RPCHS = UBound(PC, 3)
        End If

        ' I20 keeps PC's section bound when CrossSectionCount is nonzero and differs from it;
        ' otherwise CrossSectionCount is used.
        If CrossSectionCount > 0 And UBound(PC, 2) <> CrossSectionCount Then
            I20 = UBound(PC, 2)
        Else
            I20 = CrossSectionCount
        End If

        ReDim Preserve PCS(MIKEDAN, I20, RPCHS + NN1)
        ' PCS and PCSIN end up zero-filled with DataCountTable + NN1 as the step bound.
        ReDim PCS(MIKEDAN, CrossSectionCount, DataCountTable(CurrentRow, ColumnIndex2) + NN1)
        ReDim PCSIN(MIKEDAN, CrossSectionCount, DataCountTable(CurrentRow, ColumnIndex2) + NN1)
        Select Case CalcMethod(CurrentRow, ColumnIndex2)
            Case 2, 3
                ' Methods 2 and 3 store ISCOSU values contiguously from PCS index 1, the layout
                ' kfileWrite produces.
                If Lines.Count > LinesIdx Then SISETU(ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then ISCOSU(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

                If Lines.Count > LinesIdx Then TimePitch(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1

                For J = 1 To ISCOSU(CurrentRow, ColumnIndex2)
                    If Lines.Count > LinesIdx Then PCS(CurrentRow, ColumnIndex2, J) = Lines(LinesIdx).Val : LinesIdx += 1
                Next J
        End Select

        ' StepTotal is recomputed, not read. Shape 5: Counts × RPCHMOTO / step + RPCHMOTO / step −
        ' 1, e.g. 24 × 60 / 10 + 6 − 1 = 149. Other shapes: Int((ElapsedHours × 60 + ArrivalTimes)
        ' / step + 1), e.g. 24 and 60 with step 10 give 151.
        If CalcMethod(CurrentRow, ColumnIndex2) = 1 Then
            If ShapeCode(CurrentRow, ColumnIndex2) = HAKEI.JIKA Then
                StepTotal(CurrentRow, ColumnIndex2) = Counts(CurrentRow, ColumnIndex2) * RPCHMOTO(CurrentRow, ColumnIndex2) / CalcTimeStep + RPCHMOTO(CurrentRow, ColumnIndex2) / CalcTimeStep - 1
            Else
                If StorageType(CurrentRow, ColumnIndex2) = HORYU.KAWA Then
                    StepTotal(CurrentRow, ColumnIndex2) = Int((ElapsedHours(CurrentRow, ColumnIndex2) * 60 + ArrivalTimes(CurrentRow, ColumnIndex2)) / CalcTimeStep + 1)
                Else
                    StepTotal(CurrentRow, ColumnIndex2) = Int((ElapsedHours(CurrentRow, ColumnIndex2) * 60 + ArrivalTimes(CurrentRow, ColumnIndex2)) / CalcTimeStep + 1)

                End If
            End If
        Else
            ' Methods 2 and 3: ISCOSU × TimePitch / step, e.g. 24 × 60 / 10 = 144; assigning the
            ' quotient to the Long rounds any fraction to the nearest whole number instead of
            ' truncating it.
            StepTotal(CurrentRow, ColumnIndex2) = ISCOSU(CurrentRow, ColumnIndex2) * TimePitch(CurrentRow, ColumnIndex2) / CalcTimeStep
        End If

        ' The settings group; StorageType is read here, after StepTotal was derived, so the
        ' StorageType test above used the value from before this call.
        If Lines.Count > LinesIdx Then IRITLFT = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then StorageType(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ISEKOBAI(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then HABA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ESLOP(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then HEKARY(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ITENGATE(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        ' As in kfileOpenOld, any StorageType other than 1 or 2 becomes 2.
        If StorageType(CurrentRow, ColumnIndex2) = 1 Or StorageType(CurrentRow, ColumnIndex2) = 2 Then Else StorageType(CurrentRow, ColumnIndex2) = 2
        If Lines.Count > LinesIdx Then FROUD(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SOKUDO(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        ' Unlike kfileOpenOld, this layout always carries the regime group, with no format-version
        ' test.
        If Lines.Count > LinesIdx Then FlowRegimeType(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SEKIATSU(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then KOBAIM2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then KOBAIN2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then KOBAIM1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then KOBAIN1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then IKASENB2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        ' A stored KOGATA is loaded as CHUUGATA; other IKASENB2 values are kept.
        If IKASENB2(CurrentRow, ColumnIndex2) = IKASEN.KOGATA Then
            IKASENB2(CurrentRow, ColumnIndex2) = IKASEN.CHUUGATA
        End If
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
        ' FileNameKey takes five string slots and keeps only the last.
        If Lines.Count > LinesIdx Then FileNameKey = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then FileNameKey = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then FileNameKey = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then FileNameKey = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then FileNameKey = Lines(LinesIdx).Val : LinesIdx += 1
        ' Same per-layer order as kfileWrite: six header values, the layout chosen by
        ' McCodeMatrix, then IKASENAMB2, HeadLeftValues and the discharge table.
        For I3 = 1 To LayerCount(CurrentRow, ColumnIndex2)
            If Lines.Count > LinesIdx Then McCodeMatrix(CurrentRow, ColumnIndex2, I3) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then MMOTO(CurrentRow, ColumnIndex2, I3) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then DischargeKq(CurrentRow, ColumnIndex2, I3) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then LevelZa(CurrentRow, ColumnIndex2, I3) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then DischargeKqz(CurrentRow, ColumnIndex2, I3) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then BaseFlow(CurrentRow, ColumnIndex2, I3) = Lines(LinesIdx).Val : LinesIdx += 1
            Select Case McCodeMatrix(CurrentRow, ColumnIndex2, I3)
                Case 1
                    ' Code 1: read once per layer into the single ITANFUKUZARV(…, 1), so the last
                    ' code-1 layer's value remains.
                    If Lines.Count > LinesIdx Then ITANFUKUZARV(CurrentRow, ColumnIndex2, 1) = Lines(LinesIdx).Val : LinesIdx += 1

                    ' Point arrays get 50 as their last bound, allowing points 1 to 50; ReDim
                    ' Preserve may change only the last dimension, so the other bounds must match
                    ' the current arrays, and YZAxisHistory, StageXCoord and StageYCoord take
                    ' XZAxisHistory's layer and section bounds.
                    I12 = 50
                    ReDim Preserve IDANRV(MIKEDAN, CrossSectionCount, UBound(IDANRV, 3), UBound(IDANRV, 4))
                    ReDim Preserve XZAxisHistory(MIKEDAN, CrossSectionCount, UBound(XZAxisHistory, 3), UBound(XZAxisHistory, 4), I12)
                    ReDim Preserve YZAxisHistory(MIKEDAN, CrossSectionCount, UBound(XZAxisHistory, 3), UBound(XZAxisHistory, 4), I12)

                    ReDim Preserve IDANRVD(MIKEDAN, CrossSectionCount, UBound(IDANRV, 3), UBound(IDANRV, 4))
                    ReDim Preserve StageXCoord(MIKEDAN, CrossSectionCount, UBound(XZAxisHistory, 3), UBound(XZAxisHistory, 4), I12)
                    ReDim Preserve StageYCoord(MIKEDAN, CrossSectionCount, UBound(XZAxisHistory, 3), UBound(XZAxisHistory, 4), I12)

                    ' CountM starts equal to MMOTO, the number of sections read for this layer.
                    CountM(CurrentRow, ColumnIndex2, I3) = MMOTO(CurrentRow, ColumnIndex2, I3)
                    For I1 = 1 To CountM(CurrentRow, ColumnIndex2, I3)
                        If Lines.Count > LinesIdx Then BNOMOTO(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DXMOTO(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then SLOP(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then SodValues(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then ITANFUKURV(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then BasinRainValues(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DepthLeftValues(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DepthRightValues(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then HeadLeftRainValues(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then BankRightValues(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then BankLeftValues(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then UpLeftValues(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then URRV(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then ESLOPPMOTO(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        ' Unlike the old layout, HeadRightRainValues comes from the file and then
                        ' feeds HeadRight.
                        If Lines.Count > LinesIdx Then HeadRightRainValues(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then HeadUpLeftValues(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then HURRV(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        ' Every working array is filled from its source array, as in kfileOpenOld,
                        ' so code reading the working copies sees the loaded values.
                        BasinNames(CurrentRow, ColumnIndex2, I3, I1) = BNOMOTO(CurrentRow, ColumnIndex2, I3, I1)
                        DeltaDistance(CurrentRow, ColumnIndex2, I3, I1) = DXMOTO(CurrentRow, ColumnIndex2, I3, I1)
                        SLOPB2(CurrentRow, ColumnIndex2, I3, I1) = SLOP(CurrentRow, ColumnIndex2, I3, I1)
                        SODB2(CurrentRow, ColumnIndex2, I3, I1) = SodValues(CurrentRow, ColumnIndex2, I3, I1)
                        MemoMatrix(CurrentRow, ColumnIndex2, I3, I1) = ITANFUKURV(CurrentRow, ColumnIndex2, I3, I1)
                        BranchWidth(CurrentRow, ColumnIndex2, I3, I1) = BasinRainValues(CurrentRow, ColumnIndex2, I3, I1)
                        HeadFlow(CurrentRow, ColumnIndex2, I3, I1) = HeadLeftRainValues(CurrentRow, ColumnIndex2, I3, I1)
                        HeadRight(CurrentRow, ColumnIndex2, I3, I1) = HeadRightRainValues(CurrentRow, ColumnIndex2, I3, I1)
                        SlopeLeft(CurrentRow, ColumnIndex2, I3, I1) = DepthLeftValues(CurrentRow, ColumnIndex2, I3, I1)
                        SlopeRight(CurrentRow, ColumnIndex2, I3, I1) = DepthRightValues(CurrentRow, ColumnIndex2, I3, I1)
                        BankLeft(CurrentRow, ColumnIndex2, I3, I1) = BankLeftValues(CurrentRow, ColumnIndex2, I3, I1)
                        BankRight(CurrentRow, ColumnIndex2, I3, I1) = BankRightValues(CurrentRow, ColumnIndex2, I3, I1)
                        SSL(CurrentRow, ColumnIndex2, I3, I1) = UpLeftValues(CurrentRow, ColumnIndex2, I3, I1)
                        SideSlopeRight(CurrentRow, ColumnIndex2, I3, I1) = URRV(CurrentRow, ColumnIndex2, I3, I1)
                        HeadUpperLeft(CurrentRow, ColumnIndex2, I3, I1) = HeadUpLeftValues(CurrentRow, ColumnIndex2, I3, I1)
                        HeadUpperRight(CurrentRow, ColumnIndex2, I3, I1) = HURRV(CurrentRow, ColumnIndex2, I3, I1)
                        ESLOPP(CurrentRow, ColumnIndex2, I3, I1) = ESLOPPMOTO(CurrentRow, ColumnIndex2, I3, I1)
                        ' The point count is kept in both IDANRVD and IDANRV and must not exceed
                        ' 50; each X/Y pair is stored both as stage coordinates and as axis
                        ' history.
                        If Lines.Count > LinesIdx Then IDANRVD(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        IDANRV(CurrentRow, ColumnIndex2, I3, I1) = IDANRVD(CurrentRow, ColumnIndex2, I3, I1)

                        For I = 1 To IDANRVD(CurrentRow, ColumnIndex2, I3, I1)
                            If Lines.Count > LinesIdx Then StageXCoord(CurrentRow, ColumnIndex2, I3, I1, I) = Lines(LinesIdx).Val : LinesIdx += 1
                            If Lines.Count > LinesIdx Then StageYCoord(CurrentRow, ColumnIndex2, I3, I1, I) = Lines(LinesIdx).Val : LinesIdx += 1
                            XZAxisHistory(CurrentRow, ColumnIndex2, I3, I1, I) = StageXCoord(CurrentRow, ColumnIndex2, I3, I1, I)
                            YZAxisHistory(CurrentRow, ColumnIndex2, I3, I1, I) = StageYCoord(CurrentRow, ColumnIndex2, I3, I1, I)
                        Next I
                    Next I1
                    ' The layer trailer is PICH, QC and HighWaterLevel, in the order kfileWrite
                    ' puts them.
                    If Lines.Count > LinesIdx Then PICH(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                    If Lines.Count > LinesIdx Then QC(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                    If Lines.Count > LinesIdx Then HighWaterLevel(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
                ' Codes 2 and 3: four section values and two skipped entries, then 14 HeadStages
                ' and 14 BasinBase values; HeadStages, BasinBase and SideStage are not resized
                ' here and must already be allocated.
                Case 2, 3
                    CountM(CurrentRow, ColumnIndex2, I3) = MMOTO(CurrentRow, ColumnIndex2, I3)
                    For I2 = 1 To CountM(CurrentRow, ColumnIndex2, I3)
                        If Lines.Count > LinesIdx Then BNOMOTO(CurrentRow, ColumnIndex2, I3, I2) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DXMOTO(CurrentRow, ColumnIndex2, I3, I2) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then SodValues(CurrentRow, ColumnIndex2, I3, I2) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then ESLOPPMOTO(CurrentRow, ColumnIndex2, I3, I2) = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
                        If Lines.Count > LinesIdx Then DUMY = Lines(LinesIdx).Val : LinesIdx += 1
                        BasinNames(CurrentRow, ColumnIndex2, I3, I2) = BNOMOTO(CurrentRow, ColumnIndex2, I3, I2)
                        DeltaDistance(CurrentRow, ColumnIndex2, I3, I2) = DXMOTO(CurrentRow, ColumnIndex2, I3, I2)
                        SODB2(CurrentRow, ColumnIndex2, I3, I2) = SodValues(CurrentRow, ColumnIndex2, I3, I2)
                        ESLOPP(CurrentRow, ColumnIndex2, I3, I2) = ESLOPPMOTO(CurrentRow, ColumnIndex2, I3, I2)
                        For I1 = 1 To 14
                            If Lines.Count > LinesIdx Then HeadStages(CurrentRow, ColumnIndex2, I3, I2, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        Next
                        For I1 = 1 To 14
                            If Lines.Count > LinesIdx Then BasinBase(CurrentRow, ColumnIndex2, I3, I2, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                        Next
                        ' SideStage values exist only for code 3, matching the writer's test.
                        If McCodeMatrix(CurrentRow, ColumnIndex2, I3) = 3 Then
                            For I1 = 1 To 14
                                If Lines.Count > LinesIdx Then SideStage(CurrentRow, ColumnIndex2, I3, I2, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                            Next
                        End If
                    Next I2
            End Select

            ' IKASENAMB2 and HeadLeftValues are read from the file here, whereas kfileOpenOld sets
            ' them; both are overwritten by every layer, so the last layer's values remain.
            If Lines.Count > LinesIdx Then IKASENAMB2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then HeadLeftValues(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val : LinesIdx += 1
            ' DischargeKq head and flow pairs follow each layer; the count must fit HeadDepth and
            ' FlowDepth's last bound.
            For I1 = 1 To DischargeKq(CurrentRow, ColumnIndex2, I3)
                If Lines.Count > LinesIdx Then HeadDepth(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                If Lines.Count > LinesIdx Then FlowDepth(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
            Next
            ' Gate tables follow only when ITENGATE is ARI; HeadDepthZ, FlowDepthZ and HGATE must
            ' then be allocated with at least DischargeKqz entries for each layer.
            If ITENGATE(CurrentRow, ColumnIndex2) = ITENGOU.ARI Then
                For I1 = 1 To DischargeKqz(CurrentRow, ColumnIndex2, I3)
                    If Lines.Count > LinesIdx Then HeadDepthZ(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                    If Lines.Count > LinesIdx Then FlowDepthZ(CurrentRow, ColumnIndex2, I3, I1) = Lines(LinesIdx).Val : LinesIdx += 1
                Next
                If Lines.Count > LinesIdx Then HGATE(CurrentRow, ColumnIndex2, I3) = Lines(LinesIdx).Val : LinesIdx += 1
            End If
        Next I3
    End Sub
End Module
End Namespace
