' Sizes or resizes the drainage model's working arrays in one pass. Each array gets one slot per
' stage and cross section, with MIKEDAN and CrossSectionCount as inclusive upper bounds for its
' first two dimensions. No ReDim here uses Preserve, so each call throws away what those arrays
' held and leaves every element at its type's default. The mode values IKASENSUII, IRYUSAPORO and
' BasinState.SideWeirCalcMode decide which optional groups get allocated. Set those modes and both
' bounds before calling, and fill the arrays only afterwards.
Namespace Drainage
Partial Module DrainageState
    ''' <summary>
    ''' Takes no arguments and returns nothing; its only effect is the new shape of the shared
    ''' arrays. VB upper bounds are inclusive, so a 2-D array here holds
    ''' (MIKEDAN+1)*(CrossSectionCount+1) elements. With MIKEDAN = 2 and CrossSectionCount = 3 that
    ''' is 3*4 = 12 slots, counting index 0. A bound of 0 still leaves one slot in that dimension.
    ''' Calling this again after data has been loaded wipes that data, including the OLD and backup
    ''' copies.
    ''' </summary>
    Public Sub ReDimk()

        ' IDIMSET becomes 1 before any array is touched. It therefore reads 1 even if a later
        ' ReDim throws, for example when the bounds are too large for memory, and only part of the
        ' set has been resized.
        IDIMSET = 1
        ' The plain 2-D arrays from here on share the shape (MIKEDAN, CrossSectionCount). Any
        ' stage index and cross-section index valid for one of them is valid for all the others.
        ReDim FormatVersion(MIKEDAN, CrossSectionCount)
        ReDim PNAME(MIKEDAN, CrossSectionCount)
        ReDim DataCountTable(MIKEDAN, CrossSectionCount)
        ReDim OffsetCount(MIKEDAN, CrossSectionCount)
        ReDim RecordCount(MIKEDAN, CrossSectionCount)
        ReDim TITOL(MIKEDAN, CrossSectionCount)
        ReDim YNAME(MIKEDAN, CrossSectionCount)
        ReDim IFCA(MIKEDAN, CrossSectionCount)
        ReDim CA(MIKEDAN, CrossSectionCount)
        ReDim FCA(MIKEDAN, CrossSectionCount)
        ReDim ArrivalTimes(MIKEDAN, CrossSectionCount)
        ReDim QC(MIKEDAN, CrossSectionCount)
        ReDim CategoryNames(MIKEDAN, CrossSectionCount)
        ReDim HKARA(MIKEDAN, CrossSectionCount)
        ' CAA and FCAA add a third dimension of 0..10, which gives 11 slots per stage and cross
        ' section. Loops over that dimension must stop at 10, not 11.
        ReDim CAA(MIKEDAN, CrossSectionCount, 10)
        ReDim FCAA(MIKEDAN, CrossSectionCount, 10)
        ReDim ShapeCode(MIKEDAN, CrossSectionCount)
        ReDim ITK(MIKEDAN, CrossSectionCount)
        ReDim R48(MIKEDAN, CrossSectionCount)
        ReDim R72(MIKEDAN, CrossSectionCount)
        ReDim ITAN(MIKEDAN, CrossSectionCount)
        ReDim KTAN(MIKEDAN, CrossSectionCount)
        ReDim TT(MIKEDAN, CrossSectionCount)
        ReDim ITKL(MIKEDAN, CrossSectionCount)
        ReDim ElapsedHours(MIKEDAN, CrossSectionCount)
        ReDim R72O(MIKEDAN, CrossSectionCount)
        ReDim IR(MIKEDAN, CrossSectionCount)
        ReDim IRT(MIKEDAN, CrossSectionCount)
        ReDim RA1(MIKEDAN, CrossSectionCount)
        ReDim RB1(MIKEDAN, CrossSectionCount)
        ReDim RN1(MIKEDAN, CrossSectionCount)
        ReDim RA2(MIKEDAN, CrossSectionCount)
        ReDim RB2(MIKEDAN, CrossSectionCount)
        ReDim RN2(MIKEDAN, CrossSectionCount)
        ReDim RA3(MIKEDAN, CrossSectionCount)
        ReDim RB3(MIKEDAN, CrossSectionCount)
        ReDim RN3(MIKEDAN, CrossSectionCount)
        ReDim RM1(MIKEDAN, CrossSectionCount)
        ReDim RM2(MIKEDAN, CrossSectionCount)
        ReDim RM3(MIKEDAN, CrossSectionCount)
        ReDim Counts(MIKEDAN, CrossSectionCount)
        ReDim RPCH(MIKEDAN, CrossSectionCount)
        ReDim RPCHMOTO(MIKEDAN, CrossSectionCount)
        ReDim CH(MIKEDAN, CrossSectionCount)

        ' This group continues the same 2-D shape. Its values start at defaults: 0 for numeric
        ' types, Nothing for strings and objects.
        ReDim QphTable(MIKEDAN, CrossSectionCount)
        ReDim QuarterPitch(MIKEDAN, CrossSectionCount)
        ReDim IKANEN(MIKEDAN, CrossSectionCount)
        ReDim Dates(MIKEDAN, CrossSectionCount)
        ReDim Times(MIKEDAN, CrossSectionCount)
        ReDim DateEnds(MIKEDAN, CrossSectionCount)
        ReDim JHME(MIKEDAN, CrossSectionCount)
        ReDim IRG(MIKEDAN, CrossSectionCount)
        ReDim IORSU(MIKEDAN, CrossSectionCount)
        ReDim IORIF(MIKEDAN, CrossSectionCount)
        ' HeightLevelBackup has 12 slots in its third dimension (0..11). The 4-D arrays after it
        ' use (…,11,5). With MIKEDAN = 2 and CrossSectionCount = 3 that is 3*4*12*6 = 864 elements
        ' each, so these groups take most of the memory as the bounds grow.
        ReDim HeightLevelBackup(MIKEDAN, CrossSectionCount, 11)
        ' The D-suffixed 4-D arrays here have the same shape as the current arrays allocated
        ' further down, such as HLL, HORYUNAME, IORDMN, LimitBound and DepthLevel. Element-wise
        ' copies between the two sets can therefore use identical indices.
        ReDim IORDMND(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim DepthLevelBackup(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim LimitBoundBackup(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim KEIC1D(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim KEIC2D(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim HORYUNAMED(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim DRAINLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim ISINICHID(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim KUGEKID(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim HIMONLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim HIMONRD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim HIMONND(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim EIKYOKEISU1D(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim EIKYOKEISU2D(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim TEKIGOSUITOD(MIKEDAN, CrossSectionCount, 11, 5)

        ' HvCountSaved, HvCountOld and HvCount (allocated later) all have the same 2-D shape.
        ReDim HvCountSaved(MIKEDAN, CrossSectionCount)

        ReDim IHFV(MIKEDAN, CrossSectionCount)
        ReDim IHFVPCH(MIKEDAN, CrossSectionCount)
        ReDim HFVPCH(MIKEDAN, CrossSectionCount)

        ' The Saved and Sample flow arrays stop at index 100 in their third dimension.
        ' FlowHorizontal, FlowFront and FlowVertical, allocated later, run to 150. Any copy
        ' between the two sets has to keep that index at or below 100, or the shorter array throws
        ' IndexOutOfRangeException.
        ReDim FlowHorizontalSaved(MIKEDAN, CrossSectionCount, 100)
        ReDim FlowFrontSaved(MIKEDAN, CrossSectionCount, 100)
        ReDim FlowVerticalSaved(MIKEDAN, CrossSectionCount, 100)
        ReDim HvCountOld(MIKEDAN, CrossSectionCount)
        ReDim IHVTENBA(MIKEDAN, CrossSectionCount)
        ReDim ITAISA(MIKEDAN, CrossSectionCount)
        ReDim TAISA(MIKEDAN, CrossSectionCount)
        ReDim MASU(MIKEDAN, CrossSectionCount)
        ReDim FKARA(MIKEDAN, CrossSectionCount)
        ReDim VKARA(MIKEDAN, CrossSectionCount)
        ReDim FlowHorizontalSample(MIKEDAN, CrossSectionCount, 100)
        ReDim HFVFS(MIKEDAN, CrossSectionCount, 100)
        ReDim HFVVS(MIKEDAN, CrossSectionCount, 100)
        ReDim HOVERFLOW(MIKEDAN, CrossSectionCount)
        ReDim HOVERLENGH(MIKEDAN, CrossSectionCount)
        ReDim ISINHYO(MIKEDAN, CrossSectionCount)
        ReDim SINTOMODEL(MIKEDAN, CrossSectionCount)
        ReDim CA1(MIKEDAN, CrossSectionCount)
        ReDim CA2(MIKEDAN, CrossSectionCount)
        ReDim FCA1(MIKEDAN, CrossSectionCount)
        ReDim FCA2(MIKEDAN, CrossSectionCount)
        ReDim KRCS1(MIKEDAN, CrossSectionCount)
        ReDim KRCS2(MIKEDAN, CrossSectionCount)
        ReDim KRCS3(MIKEDAN, CrossSectionCount)
        ReDim KQCS1(MIKEDAN, CrossSectionCount)
        ReDim KQCS2(MIKEDAN, CrossSectionCount)
        ReDim KQCS3(MIKEDAN, CrossSectionCount)
        ReDim KFC(MIKEDAN, CrossSectionCount)
        ReDim KFCC(MIKEDAN, CrossSectionCount)
        ReDim KRCCS(MIKEDAN, CrossSectionCount)
        ReDim KTEIMENG(MIKEDAN, CrossSectionCount)
        ReDim KTAISEKIG(MIKEDAN, CrossSectionCount)
        ReDim KYORYOG(MIKEDAN, CrossSectionCount)
        ' These K-prefixed 3-D arrays use the same 0..10 third dimension as CAA and FCAA.
        ReDim KRYU(MIKEDAN, CrossSectionCount, 10)
        ReDim KIKEMEI(MIKEDAN, CrossSectionCount, 10)
        ReDim KVC1(MIKEDAN, CrossSectionCount, 10)
        ReDim KVC2(MIKEDAN, CrossSectionCount, 10)
        ReDim KVC3(MIKEDAN, CrossSectionCount, 10)
        ReDim KQC1(MIKEDAN, CrossSectionCount, 10)
        ReDim KQC2(MIKEDAN, CrossSectionCount, 10)
        ReDim KQC3(MIKEDAN, CrossSectionCount, 10)
        ReDim KRC1(MIKEDAN, CrossSectionCount, 10)
        ReDim KRC2(MIKEDAN, CrossSectionCount, 10)
        ReDim KRC3(MIKEDAN, CrossSectionCount, 10)
        ReDim KRC4(MIKEDAN, CrossSectionCount, 10)
        ReDim KUUGEKICHO1(MIKEDAN, CrossSectionCount, 10)
        ReDim KUUGEKICHO2(MIKEDAN, CrossSectionCount, 10)
        ReDim KUUGEKICHO3(MIKEDAN, CrossSectionCount, 10)
        ReDim KUUGEKICHOM1(MIKEDAN, CrossSectionCount, 10)
        ReDim KUUGEKICHOM2(MIKEDAN, CrossSectionCount, 10)
        ReDim KUUGEKICHOM3(MIKEDAN, CrossSectionCount, 10)
        ReDim KUUGEKICHOM4(MIKEDAN, CrossSectionCount, 10)
        ' KUUGEKICHOT1 to KUUGEKICHOT4 are 2-D, while the KUUGEKICHO and KUUGEKICHOM arrays above
        ' carry the extra 0..10 dimension. An index into that extra dimension must not be carried
        ' over to these.
        ReDim KUUGEKICHOT1(MIKEDAN, CrossSectionCount)
        ReDim KUUGEKICHOT2(MIKEDAN, CrossSectionCount)
        ReDim KUUGEKICHOT3(MIKEDAN, CrossSectionCount)
        ReDim KUUGEKICHOT4(MIKEDAN, CrossSectionCount)
        ReDim SUITO1(MIKEDAN, CrossSectionCount, 10)
        ReDim SUITO2(MIKEDAN, CrossSectionCount, 10)
        ReDim SUITO3(MIKEDAN, CrossSectionCount, 10)
        ReDim SUITOM1(MIKEDAN, CrossSectionCount, 10)
        ReDim SUITOM2(MIKEDAN, CrossSectionCount, 10)
        ReDim SUITOM3(MIKEDAN, CrossSectionCount, 10)
        ReDim SUITOM4(MIKEDAN, CrossSectionCount, 10)
        ReDim SUITOM5(MIKEDAN, CrossSectionCount, 10)
        ' SUITOM6 and SUITOM7 are 2-D, unlike SUITOM1 to SUITOM5 just above, which keep the 0..10
        ' dimension.
        ReDim SUITOM6(MIKEDAN, CrossSectionCount)
        ReDim SUITOM7(MIKEDAN, CrossSectionCount)
        ReDim KTEIMEN(MIKEDAN, CrossSectionCount, 10)
        ReDim KTAKASA(MIKEDAN, CrossSectionCount, 10)
        ReDim KKURITU(MIKEDAN, CrossSectionCount, 10)
        ReDim KTAISEKI(MIKEDAN, CrossSectionCount, 10)
        ReDim KYORYO(MIKEDAN, CrossSectionCount, 10)
        ' The IOVER arrays use 0..5 in their third dimension. That gives six slots, matching the
        ' last dimension of the 4-D arrays.
        ReDim IOVER1(MIKEDAN, CrossSectionCount, 5)
        ReDim IOVER2(MIKEDAN, CrossSectionCount, 5)
        ReDim IOVER3(MIKEDAN, CrossSectionCount, 5)
        ReDim IORIFDD2(MIKEDAN, CrossSectionCount)
        ReDim ISTCA(MIKEDAN, CrossSectionCount, 5)
        ReDim RIK1(MIKEDAN, CrossSectionCount)
        ReDim ITOSHI(MIKEDAN, CrossSectionCount)
        ReDim IORSUMASU(MIKEDAN, CrossSectionCount, 5)
        ReDim IORIFMASU(MIKEDAN, CrossSectionCount)
        ' From here the MASU group follows the pattern of the other 4-D arrays. Arrays with and
        ' without the D suffix share the shape (…,11,5), so values can move between a pair index
        ' for index.
        ReDim HLMASUD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim MasuHeight(MIKEDAN, CrossSectionCount, 11, 5)

        ReDim HORYUNAMEMASUD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim HORYUNAMEMASU(MIKEDAN, CrossSectionCount, 11, 5)

        ReDim IORDMNMASUD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim IORDMNMASU(MIKEDAN, CrossSectionCount, 11, 5)

        ReDim LBMASUD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim LBMASU(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim ENMASU(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim DLMASUD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim DLMASU(MIKEDAN, CrossSectionCount, 11, 5)

        ReDim KEIC1MASUD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim KEIC1MASU(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim KEIC2MASUD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim KEIC2MASU(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim DRAINLMASUD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim DRAINLMASU(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim KUGEKIMASUD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim KUGEKIMASU(MIKEDAN, CrossSectionCount, 11, 5)

        ReDim EIKYOKEISU1MASUD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim EIKYOKEISU1MASU(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim EIKYOKEISU2MASUD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim EIKYOKEISU2MASU(MIKEDAN, CrossSectionCount, 11, 5)

        ' The HFV…MASU arrays run to 100 and then 5, giving 101*6 = 606 slots per stage and cross
        ' section. The TOSHI arrays after them end in a dimension of 1, which holds two slots (0
        ' and 1).
        ReDim IHVCSUMASU(MIKEDAN, CrossSectionCount, 5)
        ReDim HFVHMASU(MIKEDAN, CrossSectionCount, 100, 5)
        ReDim HFVFMASU(MIKEDAN, CrossSectionCount, 100, 5)
        ReDim HFVVMASU(MIKEDAN, CrossSectionCount, 100, 5)
        ReDim IHFVTOSHI(MIKEDAN, CrossSectionCount, 1)
        ReDim HFVHTOSHI(MIKEDAN, CrossSectionCount, 100, 1)
        ReDim HFVFTOSHI(MIKEDAN, CrossSectionCount, 100, 1)
        ReDim HFVVTOSHI(MIKEDAN, CrossSectionCount, 100, 1)

        ' Arrays sized (…,1), like PCQ and POQ, have exactly two slots in their last dimension:
        ' index 0 and index 1.
        ReDim PCQ(MIKEDAN, CrossSectionCount, 1)
        ReDim POQ(MIKEDAN, CrossSectionCount, 1)
        ReDim IPEAKCUTV(MIKEDAN, CrossSectionCount)
        ReDim IKASEN(MIKEDAN, CrossSectionCount)
        ReDim RPCHKSN(MIKEDAN, CrossSectionCount)
        ReDim CalcSteps(MIKEDAN, CrossSectionCount)
        ReDim IKASENAM(MIKEDAN, CrossSectionCount)
        ReDim KASENKOUUSIKI(MIKEDAN, CrossSectionCount)
        ReDim KASENSUII_INPPT(MIKEDAN, CrossSectionCount)
        ReDim KASENSUII_INPNO(MIKEDAN, CrossSectionCount)
        ReDim KASENSUII_INPUT(MIKEDAN, CrossSectionCount, 1)
        ReDim KASENSUIINO(MIKEDAN, CrossSectionCount)
        ReDim KASENSUII(MIKEDAN, CrossSectionCount, 1)
        ' The condition uses Or rather than OrElse, so both comparisons run; neither has side
        ' effects. For any other IKASENSUII value, nothing in this block is touched. Arrays
        ' allocated by an earlier call keep their old size and contents, and arrays never
        ' allocated stay Nothing. Code that reads them must apply the same test.
        If IKASENSUII = 0 Or IKASENSUII = 1 Then
            ReDim TimeTableNames(MIKEDAN, CrossSectionCount)
            ReDim HakeiIndex(MIKEDAN, CrossSectionCount)
            ReDim RainIndex(MIKEDAN, CrossSectionCount)
            ReDim RainGroupIndex(MIKEDAN, CrossSectionCount)
            ReDim RainTimeIndex(MIKEDAN, CrossSectionCount)
            ReDim ReservoirIndex(MIKEDAN, CrossSectionCount)
            ReDim ITANKSN(MIKEDAN, CrossSectionCount)
            ReDim IKANENKSN(MIKEDAN, CrossSectionCount)
            ReDim KTANKSN(MIKEDAN, CrossSectionCount)

            ' TkValues to Rain72OldValues are all 2-D and share the stage and cross-section shape
            ' of the unconditional arrays.
            ReDim TkValues(MIKEDAN, CrossSectionCount)
            ReDim ChValues(MIKEDAN, CrossSectionCount)
            ReDim RainValueA(MIKEDAN, CrossSectionCount)
            ReDim RainValueB(MIKEDAN, CrossSectionCount)
            ReDim RainValueC(MIKEDAN, CrossSectionCount)
            ReDim MoistureValueA(MIKEDAN, CrossSectionCount)
            ReDim MoistureValueB(MIKEDAN, CrossSectionCount)
            ReDim MoistureValueC(MIKEDAN, CrossSectionCount)
            ReDim AreaValueA(MIKEDAN, CrossSectionCount)
            ReDim AreaValueB(MIKEDAN, CrossSectionCount)
            ReDim AreaValueC(MIKEDAN, CrossSectionCount)
            ReDim BasinValueA(MIKEDAN, CrossSectionCount)
            ReDim BasinValueB(MIKEDAN, CrossSectionCount)
            ReDim BasinValueC(MIKEDAN, CrossSectionCount)
            ReDim Rain48Values(MIKEDAN, CrossSectionCount)
            ReDim Rain72Values(MIKEDAN, CrossSectionCount)
            ReDim Rain72OldValues(MIKEDAN, CrossSectionCount)

            ' CalcDates through DateTimeValues below mix 2-D arrays with arrays that end in a
            ' two-slot dimension (0..1).
            ReDim CalcDates(MIKEDAN, CrossSectionCount)
            ReDim CalcDateEnds(MIKEDAN, CrossSectionCount)
            ReDim CalcTimes(MIKEDAN, CrossSectionCount)
            ReDim CalcTimeEnds(MIKEDAN, CrossSectionCount)
            ReDim SeriesTimes(MIKEDAN, CrossSectionCount, 1)
            ReDim DateSlotValues(MIKEDAN, CrossSectionCount, 1)


            ReDim RKSNMOTO(MIKEDAN, CrossSectionCount, 1)
            ReDim CalcCounts(MIKEDAN, CrossSectionCount)
            ReDim DepthIndex(MIKEDAN, CrossSectionCount)
            ' DepthList is 1-D over stages only. It has MIKEDAN+1 elements whatever
            ' CrossSectionCount is.
            ReDim DepthList(MIKEDAN)
            ReDim IFCARV(MIKEDAN, CrossSectionCount)
            ReDim CAARV(MIKEDAN, CrossSectionCount, 10)
            ' FloatCrossAreaByStep and CAARV keep the 0..10 third dimension used by CAA and FCAA.
            ReDim FloatCrossAreaByStep(MIKEDAN, CrossSectionCount, 10)
            ReDim CARV(MIKEDAN, CrossSectionCount)
            ReDim FCARV(MIKEDAN, CrossSectionCount)
            ReDim TransverseValues(MIKEDAN, CrossSectionCount)
            ReDim PeakCurveValues(MIKEDAN, CrossSectionCount, 1)
            ReDim CalcValues(MIKEDAN, CrossSectionCount, 1)
            ReDim RIKSN(MIKEDAN, CrossSectionCount, 1)
            ReDim DateTimeValues(MIKEDAN, CrossSectionCount, 1)
        End If
        ' Back outside the conditional block, so IHVOSU, ICOSU and everything after are allocated
        ' on every call.
        ReDim IHVOSU(MIKEDAN, CrossSectionCount)
        ReDim ICOSU(MIKEDAN, CrossSectionCount)

        ' These are the current 4-D arrays that the D-suffixed and OLD sets mirror. SintoryoS is
        ' the exception: it is 3-D, ending at 11.
        ReDim HeightLevel(MIKEDAN, CrossSectionCount, 11)
        ReDim HLL(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim HORYUNAME(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim IORDMN(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim LimitBound(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim DepthLevel(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim EN(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim KEIC1(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim KEIC2(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim DRAINL(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim ISINICHI(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim Impact(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim EIKYOKEISU1(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim EIKYOKEISU2(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim SintoryoS(MIKEDAN, CrossSectionCount, 11)
        ReDim TEKIGOSUITO(MIKEDAN, CrossSectionCount, 11, 5)

        ' The OLD set has the same (…,11,5) shape as the current arrays. Because it is reallocated
        ' in the same call, it starts at defaults rather than holding values from before the call.
        ReDim HLLOLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim HORYUNAMEOLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim IORDMNOLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim LBOLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim DLOLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim ENOLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim KEIC1OLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim KEIC2OLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim DRAINLOLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim KUGEKIOLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim EIKYOKEISU1OLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim EIKYOKEISU2OLD(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim TEKIGOSUITOOLD(MIKEDAN, CrossSectionCount, 11, 5)

        ' HIMON and trench arrays keep the (…,11,5) shape. IDE, IDECOSU, KARA1 and KARA2 below
        ' drop to a single 0..5 dimension.
        ReDim HIMONL(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim HIMONR(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim HIMONN(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim TrenchRV(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim HTRUNDER(MIKEDAN, CrossSectionCount, 11, 5)
        ReDim IDE(MIKEDAN, CrossSectionCount, 5)
        ReDim IDECOSU(MIKEDAN, CrossSectionCount, 5)
        ReDim KARA1(MIKEDAN, CrossSectionCount, 5)
        ReDim KARA2(MIKEDAN, CrossSectionCount, 5)
        ' FlowHorizontal, FlowFront and FlowVertical reach index 150, which gives 151 slots. They
        ' are the longest per-section series in this sub outside the BasinState block.
        ReDim FlowHorizontal(MIKEDAN, CrossSectionCount, 150)
        ReDim FlowFront(MIKEDAN, CrossSectionCount, 150)
        ReDim FlowVertical(MIKEDAN, CrossSectionCount, 150)
        ReDim HFVHT(MIKEDAN, CrossSectionCount, 1)
        ReDim HFVFT(MIKEDAN, CrossSectionCount, 1)
        ReDim HFVVT(MIKEDAN, CrossSectionCount, 1)
        ReDim IHVTrench(MIKEDAN, CrossSectionCount, 5)
        ReDim TrenchRVT(MIKEDAN, CrossSectionCount, 5)

        ' The arrays from ID11 to HvCount are plain 2-D.
        ReDim ID11(MIKEDAN, CrossSectionCount)
        ReDim HypoOutput(MIKEDAN, CrossSectionCount)
        ReDim HypoCapacity(MIKEDAN, CrossSectionCount)
        ReDim HypoSlope(MIKEDAN, CrossSectionCount)
        ReDim MHYPOALL(MIKEDAN, CrossSectionCount)
        ReDim MHYPSALL(MIKEDAN, CrossSectionCount)
        ReDim MJ1(MIKEDAN, CrossSectionCount)
        ReDim MJ2(MIKEDAN, CrossSectionCount)
        ReDim MJ3(MIKEDAN, CrossSectionCount)
        ReDim ISIN(MIKEDAN, CrossSectionCount)
        ReDim HFVOVER(MIKEDAN, CrossSectionCount)
        ReDim IJIDOHFVOLD(MIKEDAN, CrossSectionCount)
        ReDim AutoFlag(MIKEDAN, CrossSectionCount)
        ' AutoFlagByIndex ends at 4, giving five slots, unlike the 0..5 range used by other
        ' per-section index arrays.
        ReDim AutoFlagByIndex(MIKEDAN, CrossSectionCount, 4)
        ReDim ISARA(MIKEDAN, CrossSectionCount)
        ReDim HqCsuTable(MIKEDAN, CrossSectionCount)
        ReDim HvCount(MIKEDAN, CrossSectionCount)
        ReDim PCG(MIKEDAN, CrossSectionCount, 1)
        ReDim PCGHYDR(MIKEDAN, CrossSectionCount, 1)
        ' PCGSUM has no cross-section dimension. It holds two values per stage, indexed (stage,
        ' 0..1).
        ReDim PCGSUM(MIKEDAN, 1)
        ReDim SourceDates(MIKEDAN, CrossSectionCount, 1)
        ReDim SourceTimes(MIKEDAN, CrossSectionCount, 1)
        ' R, RMOTO, RI and PC all end in a two-slot dimension, the same shape as PCG and
        ' SourceDates.
        ReDim R(MIKEDAN, CrossSectionCount, 1)

        ReDim RMOTO(MIKEDAN, CrossSectionCount, 1)
        ReDim RI(MIKEDAN, CrossSectionCount, 1)
        ReDim PC(MIKEDAN, CrossSectionCount, 1)


        ' The Select Case has only Case 1 and no Case Else. For any other IRYUSAPORO value, REI
        ' and REIRV keep their earlier allocation and contents, or stay Nothing if never
        ' allocated.
        Select Case IRYUSAPORO
            Case 1
                ReDim REI(MIKEDAN, CrossSectionCount, 1)
                ReDim REIRV(MIKEDAN, CrossSectionCount, 1)
        End Select

        ReDim RRLK(MIKEDAN, CrossSectionCount)
        ReDim RRLN(MIKEDAN, CrossSectionCount)
        ReDim RRLS1MAX(MIKEDAN, CrossSectionCount)
        ReDim RRLQS2N(MIKEDAN, CrossSectionCount)
        ' The RRL series arrays run from 0 to 50 in their third dimension. RRLSS adds a fourth
        ' dimension of 0..3, which gives 51*4 = 204 slots per stage and cross section.
        ReDim RRLQ2(MIKEDAN, CrossSectionCount, 50)
        ReDim RRLS2(MIKEDAN, CrossSectionCount, 50)
        ReDim RRLQQ(MIKEDAN, CrossSectionCount, 50)
        ReDim RRLSS(MIKEDAN, CrossSectionCount, 50, 3)
        ReDim RRLQSN(MIKEDAN, CrossSectionCount)
        ReDim TOTATUCSU(MIKEDAN, CrossSectionCount)

        ReDim RRLT(MIKEDAN, CrossSectionCount, 50)
        ReDim RRLA(MIKEDAN, CrossSectionCount, 50)
        ReDim IHVOVERF(MIKEDAN, CrossSectionCount)
        ReDim PCS(MIKEDAN, CrossSectionCount, 1)
        ' PCSD is sized (MIKEDAN, 2). It has three slots per stage and no cross-section dimension.
        ReDim PCSD(MIKEDAN, 2)
        ReDim PCSIN(MIKEDAN, CrossSectionCount, 1)
        ReDim PCMAX(MIKEDAN, CrossSectionCount)
        ReDim POMAX(MIKEDAN, CrossSectionCount, 1)
        ReDim POHOR(MIKEDAN, CrossSectionCount, 1)
        ReDim POSIN(MIKEDAN, CrossSectionCount, 1)
        ReDim PHMAX(MIKEDAN, CrossSectionCount, 1)
        ReDim PFMAX(MIKEDAN, CrossSectionCount, 1)
        ReDim PVMAX(MIKEDAN, CrossSectionCount, 1)
        ReDim IKESOKO(MIKEDAN, CrossSectionCount)
        ReDim JYMDJHM(MIKEDAN, CrossSectionCount, 1)
        ReDim ID4(MIKEDAN, CrossSectionCount)
        ' ID5 is 1-D over stages only.
        ReDim ID5(MIKEDAN)
        ' MHYP carries two extra dimensions, 0..3 and 0..1, so it has eight slots per stage and
        ' cross section.
        ReDim MHYP(MIKEDAN, CrossSectionCount, 3, 1)
        ReDim IFILPP(MIKEDAN, CrossSectionCount)
        ReDim IFILP(MIKEDAN, CrossSectionCount, 11)
        ReDim PatternFactor(MIKEDAN, CrossSectionCount)
        ReDim RikValue(MIKEDAN, CrossSectionCount)
        ReDim IPVV(MIKEDAN, CrossSectionCount)
        ReDim IPV(MIKEDAN, CrossSectionCount)
        ' MMD1, HINTD1 and SIKUD1 are local and fixed here. They set the trailing dimensions of
        ' the BasinState arrays below and, through MMD0 and HINTD0, of the later shared block.
        ' Changing them here resizes both blocks together.
        Dim MMD1 As Integer
        Dim HINTD1 As Integer
        Dim SIKUD1 As Integer

        '---◇MMD 
        MMD1 = 1
        HINTD1 = 200
        SIKUD1 = 100

        ' These twelve BasinState arrays are allocated on every call, whatever SideWeirCalcMode
        ' holds.
        ReDim BasinState.StorageType(MIKEDAN, CrossSectionCount)
        ReDim BasinState.CalcMethod(MIKEDAN, CrossSectionCount)
        ReDim BasinState.KOBAIM2(MIKEDAN, CrossSectionCount)
        ReDim BasinState.KOBAIN2(MIKEDAN, CrossSectionCount)
        ReDim BasinState.KOBAIM1(MIKEDAN, CrossSectionCount)
        ReDim BasinState.KOBAIN1(MIKEDAN, CrossSectionCount)
        ReDim BasinState.FlowRegimeType(MIKEDAN, CrossSectionCount)
        ReDim BasinState.SEKIATSU(MIKEDAN, CrossSectionCount)
        ReDim BasinState.HEKARY(MIKEDAN, CrossSectionCount)
        ReDim BasinState.HABA(MIKEDAN, CrossSectionCount)
        ReDim BasinState.IKASENB2(MIKEDAN, CrossSectionCount)
        ReDim BasinState.HighWaterLevel(MIKEDAN, CrossSectionCount)
        '   ▼必要な変数の確保する関数
        If BasinState.SideWeirCalcMode = 1 Then
            ' This whole block is allocated only when SideWeirCalcMode is exactly 1. Otherwise
            ' these arrays keep their previous allocation or stay Nothing.
            ReDim BasinState.POMAXB2(MIKEDAN, CrossSectionCount, 1)
            ReDim BasinState.MaxDischarge(MIKEDAN, CrossSectionCount, 1)
            ReDim BasinState.NDIMS(MIKEDAN, CrossSectionCount)
            ReDim BasinState.IDIMS(MIKEDAN, CrossSectionCount)
            ReDim BasinState.KDIMS(MIKEDAN, CrossSectionCount)
            ReDim BasinState.LayerCount(MIKEDAN, CrossSectionCount)
            ReDim BasinState.ISCOSU(MIKEDAN, CrossSectionCount)
            ReDim BasinState.TimePitch(MIKEDAN, CrossSectionCount)
            ReDim BasinState.HydroNames(MIKEDAN, CrossSectionCount)
            ReDim BasinState.ISEKOBAI(MIKEDAN, CrossSectionCount)
            ReDim BasinState.ESLOP(MIKEDAN, CrossSectionCount)
            ReDim BasinState.ITENGATE(MIKEDAN, CrossSectionCount)
            ReDim BasinState.FROUD(MIKEDAN, CrossSectionCount)
            ReDim BasinState.SOKUDO(MIKEDAN, CrossSectionCount)
            ReDim BasinState.PICH(MIKEDAN, CrossSectionCount)
            ReDim BasinState.MaxMotoFlowCount(MIKEDAN, CrossSectionCount)
            ReDim BasinState.MaxKqCount(MIKEDAN, CrossSectionCount)
            ReDim BasinState.MaxKqzCount(MIKEDAN, CrossSectionCount)
            ReDim BasinState.StepTotal(MIKEDAN, CrossSectionCount)
            ReDim BasinState.IntervalCount(MIKEDAN, CrossSectionCount)
            ReDim BasinState.MmkCount(MIKEDAN, CrossSectionCount)
            ReDim BasinState.HOMAX(MIKEDAN, CrossSectionCount)
            ReDim BasinState.SQMAX(MIKEDAN, CrossSectionCount)
            ReDim BasinState.SwitchNames(MIKEDAN, CrossSectionCount)
            ReDim BasinState.MccCode(MIKEDAN, CrossSectionCount)
            ReDim BasinState.McValue(MIKEDAN, CrossSectionCount)
            ReDim BasinState.IKASENAMB2(MIKEDAN, CrossSectionCount)


            ' With MMD1 = 1 the last dimension holds two slots. BaseFlow is therefore sized
            ' (MIKEDAN, CrossSectionCount, 1).
            ReDim BasinState.BaseFlow(MIKEDAN, CrossSectionCount, MMD1)
            ReDim BasinState.DischargeKq(MIKEDAN, CrossSectionCount, MMD1)
            ReDim BasinState.DischargeKqz(MIKEDAN, CrossSectionCount, MMD1)
            ReDim BasinState.HGATE(MIKEDAN, CrossSectionCount, MMD1)
            ReDim BasinState.LevelZa(MIKEDAN, CrossSectionCount, MMD1)
            ReDim BasinState.McCodeMatrix(MIKEDAN, CrossSectionCount, MMD1)
            ReDim BasinState.CountM(MIKEDAN, CrossSectionCount, MMD1)

            ' HeadArray gives its third dimension as the literal 1. The arrays around it use MMD1,
            ' which is also 1, so the shapes currently agree.
            ReDim BasinState.HeadArray(MIKEDAN, CrossSectionCount, 1, HINTD1)
            ' The 4-D arrays sized (…,MMD1,HINTD1) hold 2*201 = 402 slots per stage and cross
            ' section. With MIKEDAN = 2 and CrossSectionCount = 3 that is 12*402 = 4824 elements
            ' each.
            ReDim BasinState.BasinNames(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.DeltaDistance(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.SLOPB2(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.SODB2(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.MemoMatrix(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.BranchWidth(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.SlopeLeft(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.SlopeRight(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.HeadFlow(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.HeadRight(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.BankLeft(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.BankRight(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.SSL(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.SideSlopeRight(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.ESLOPP(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.HeadUpperLeft(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.HeadUpperRight(MIKEDAN, CrossSectionCount, MMD1, HINTD1)

            ReDim BasinState.ESLOPPMOTO(MIKEDAN, CrossSectionCount, MMD1, HINTD1)

            ' HeadStages, BasinBase and SideStage are 5-D, with three trailing dimensions of two
            ' slots each. That is eight slots per stage and cross section.
            ReDim BasinState.HeadStages(MIKEDAN, CrossSectionCount, 1, 1, 1)
            ReDim BasinState.BasinBase(MIKEDAN, CrossSectionCount, 1, 1, 1)
            ReDim BasinState.SideStage(MIKEDAN, CrossSectionCount, 1, 1, 1)

            ReDim BasinState.HeadBase(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.HeadEnergy(MIKEDAN, CrossSectionCount, MMD1, HINTD1)

            ' SIKUD1 = 100 gives these four depth arrays 101 slots in their last dimension,
            ' against 201 for the HINTD1-sized arrays.
            ReDim BasinState.HeadDepth(MIKEDAN, CrossSectionCount, MMD1, SIKUD1)
            ReDim BasinState.FlowDepth(MIKEDAN, CrossSectionCount, MMD1, SIKUD1)
            ReDim BasinState.HeadDepthZ(MIKEDAN, CrossSectionCount, MMD1, SIKUD1)
            ReDim BasinState.FlowDepthZ(MIKEDAN, CrossSectionCount, MMD1, SIKUD1)
            ' StorageVolume, HABAA and the other 3-D arrays sized (…,HINTD1) skip the MMD
            ' dimension, so they hold 201 slots per stage and cross section.
            ReDim BasinState.StorageVolume(MIKEDAN, CrossSectionCount, HINTD1)
            ReDim BasinState.HABAA(MIKEDAN, CrossSectionCount, HINTD1)
            ReDim BasinState.LevelZa(MIKEDAN, CrossSectionCount, MMD1)
            ReDim BasinState.McCodeMatrix(MIKEDAN, CrossSectionCount, MMD1)
            ReDim BasinState.CountM(MIKEDAN, CrossSectionCount, MMD1)
            ReDim BasinState.FlowAdjusted(MIKEDAN, CrossSectionCount, HINTD1)
            ReDim BasinState.DeltaX(MIKEDAN, CrossSectionCount, MMD1, HINTD1)
            ReDim BasinState.SectionFlow(MIKEDAN, CrossSectionCount, HINTD1)
            ReDim BasinState.AreaB2(MIKEDAN, CrossSectionCount, HINTD1)
            ReDim BasinState.ReturnFlowB(MIKEDAN, CrossSectionCount, HINTD1)
            ReDim BasinState.HMAX(MIKEDAN, CrossSectionCount, HINTD1)
            ReDim BasinState.TMAX(MIKEDAN, CrossSectionCount, HINTD1)

        End If
        ' Applies the same IKASENSUII test as the earlier conditional block, widened to also run
        ' in side-weir mode. If neither condition holds, every array in this block is left
        ' untouched.
        If BasinState.SideWeirCalcMode = 1 Or IKASENSUII = 1 Or IKASENSUII = 0 Then
            Dim MMD0 As Integer
            Dim HINTD0 As Integer

            ' MMD0 and HINTD0 choose the trailing sizes: 1 and 200 in side-weir mode, otherwise 1
            ' and 1. For BasinRainValues with MIKEDAN = 2 and CrossSectionCount = 3, that means
            ' 12*2*201 = 4824 elements in side-weir mode but only 12*2*2 = 48 otherwise. An index
            ' above 1 in the last dimension is valid only in side-weir mode.
            If BasinState.SideWeirCalcMode = 1 Then
                MMD0 = MMD1
                HINTD0 = HINTD1
            Else
                MMD0 = 1
                HINTD0 = 1
            End If

            ReDim BasinState.MMOTO(MIKEDAN, CrossSectionCount, MMD0)
            ' HeadLeftValues is 2-D and ignores MMD0 and HINTD0, unlike the arrays around it.
            ReDim HeadLeftValues(MIKEDAN, CrossSectionCount)
            ReDim BasinState.BNOMOTO(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim BasinState.DXMOTO(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim ITANFUKURV(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim BasinRainValues(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim HeadLeftRainValues(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim HeadRightRainValues(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim HeadUpLeftValues(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim HURRV(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim BankLeftValues(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim BankRightValues(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim DepthLeftValues(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim DepthRightValues(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim UpLeftValues(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim URRV(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim SLOP(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim SodValues(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ReDim IDANRV(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
            ' XZAxisHistory and YZAxisHistory add a fifth dimension of 0..1 on top of the MMD0 and
            ' HINTD0 sizes.
            ReDim XZAxisHistory(MIKEDAN, CrossSectionCount, MMD0, HINTD0, 1)
            ReDim YZAxisHistory(MIKEDAN, CrossSectionCount, MMD0, HINTD0, 1)

            ' These four BasinState arrays need side-weir mode even inside this block. When the
            ' block runs only because IKASENSUII is 0 or 1, they keep their previous state.
            If BasinState.SideWeirCalcMode = 1 Then
                ReDim BasinState.ITANFUKUZARV(MIKEDAN, CrossSectionCount, MMD0)
                ReDim BasinState.IDANRVD(MIKEDAN, CrossSectionCount, MMD0, HINTD0)
                ReDim BasinState.StageXCoord(MIKEDAN, CrossSectionCount, MMD0, HINTD0, 1)
                ReDim BasinState.StageYCoord(MIKEDAN, CrossSectionCount, MMD0, HINTD0, 1)
            End If
        End If
    End Sub

End Module
End Namespace
