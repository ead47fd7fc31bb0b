Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Namespace Drainage
Partial Module DrainageState
    ''' <summary>
    ''' Module fields are shared: one copy lives for the whole application domain. Whatever one
    ''' screen stores here is what every later calculation and print routine reads, and nothing is
    ''' reset between runs unless code assigns it.
    ''' </summary>
    Public PrintOutParam As PrintOutType
    ''' <summary>
    ''' String fields start as Nothing, not as an empty string. VB's = and Len treat Nothing like an
    ''' empty string, but calling a String member such as Length or Trim on it throws
    ''' NullReferenceException.
    ''' </summary>
    Public SystemName As String
    ''' <summary>
    ''' Boolean fields start False and numeric fields start 0 until code assigns them.
    ''' </summary>
    Public DebugFlag As Boolean
    ''' <summary>
    ''' DemoFlag and DebugFlag are Boolean. Under Option Strict Off, a number assigned to either
    ''' turns any nonzero value into True and 0 into False. Converting True back with CInt gives -1,
    ''' not 1, so a flag read back as a number shows -1 when set.
    ''' </summary>
    Public DemoFlag As Boolean
    ''' <summary>
    ''' A Const is copied into every place that uses it at compile time, so changing this value
    ''' means rebuilding every project that refers to it.
    ''' </summary>
    Public Const KanbenKeta As Integer = 3

    ''' <summary>
    ''' Blocks the calling thread for the given number of milliseconds. Called from a form's thread,
    ''' the window neither repaints nor takes input until it returns.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    ''' <summary>
    ''' Under Option Strict Off, a Double assigned to an Integer field converts silently with
    ''' banker's rounding: 2.5 becomes 2 and 3.5 becomes 4. A value outside the Integer range throws
    ''' OverflowException instead.
    ''' </summary>
    Public HyougoKenSido As Integer

    ''' <summary>
    ''' These constants are fixed when the program is compiled, so code that branches on them cannot
    ''' be switched while it runs.
    ''' </summary>
    Public Const ITEST As Integer = 0
    ''' <summary>
    ''' The ! suffix makes the literal Single. 0.1 has no exact binary form and is held as about
    ''' 0.10000000149, so adding it ten times gives about 1.0000001 rather than exactly 1.
    ''' </summary>
    Public Const TOSHIPCH As Single = 0.1!
    ''' <summary>
    ''' Being a Const Integer, IFILEON can stand where only constants are allowed, such as a Select
    ''' Case label, an optional parameter default or another Const's initializer. No Public field in
    ''' this module can be used there.
    ''' </summary>
    Public Const IFILEON As Integer = 0

    ''' <summary>
    ''' VERCON is Single, so 6.02 is stored as about 6.0199999809. Compared against a Double 6.02 it
    ''' widens to that value, and the two are not equal.
    ''' </summary>
    Public Const VERCON As Single = 6.02
    ''' <summary>
    ''' ElapsedSeconds and PendingTicks are Private, but the module is declared Partial. Every
    ''' Partial Module DrainageState declaration compiled into the same project therefore sees them
    ''' as if they sat in one block.
    ''' </summary>
    Private ElapsedSeconds As Double
    ''' <summary>
    ''' PendingTicks is Integer while ElapsedSeconds is Double. Assigning the Double to it under
    ''' Option Strict Off rounds to the nearest whole number, so 1.9 stored here reads back as 2.
    ''' </summary>
    Private PendingTicks As Integer
    Public UserName As String
    ''' <summary>
    ''' Version is String while VERCON is a Single constant. Putting VERCON into Version under
    ''' Option Strict Off converts with the current culture. The text is "6.02" where the decimal
    ''' separator is a point and "6,02" where it is a comma, so comparing the two as text depends on
    ''' the machine's regional settings.
    ''' </summary>
    Public Version As String
    ''' <summary>
    ''' Arrays declared without bounds stay Nothing until a ReDim sizes them, so any index or Length
    ''' before that throws NullReferenceException. Upper bounds are inclusive: ReDim IKASEN(9, 4)
    ''' gives 10 × 5 = 50 elements.
    ''' </summary>
    Public IKASEN(,) As Integer
    ''' <summary>
    ''' IFCARV, like IKASEN, is a two-dimensional Integer array. UBound(IFCARV) alone reports only
    ''' the first dimension, and UBound(IFCARV, 2) reports the second, so after ReDim IFCARV(9, 4)
    ''' they return 9 and 4.
    ''' </summary>
    Public IFCARV(,) As Integer
    ''' <summary>
    ''' CAARV is three-dimensional Double while FloatCrossAreaByStep beside it is three-dimensional
    ''' Single. A Double element copied into the Single array keeps only about 7 significant digits,
    ''' so 1234.56789 is stored as about 1234.56787.
    ''' </summary>
    Public CAARV(,,) As Double
    Public FloatCrossAreaByStep(,,) As Single
    ''' <summary>
    ''' ReDim Preserve on a multi-dimensional array may change only the last dimension. Changing any
    ''' other bound throws ArrayTypeMismatchException, and this holds for every multi-dimensional
    ''' array in this module.
    ''' </summary>
    Public ITANFUKURV(,,,) As Integer
    ''' <summary>
    ''' CARV and FCARV have two dimensions, while CAARV above has three. Erase on any of these
    ''' arrays sets the variable back to Nothing, so it again needs a ReDim before any element is
    ''' read.
    ''' </summary>
    Public CARV(,) As Single
    Public FCARV(,) As Single
    Public TransverseValues(,) As Single
    Public HeadLeftValues(,) As Single
    Public IKASENAM(,) As Single
    Public KASENKOUUSIKI(,) As Single
    Public KASENSUII_INPPT(,) As Single
    Public KASENSUII_INPNO(,) As Single
    ''' <summary>
    ''' KASENSUII_INPUT is a three-dimensional Double array, while KASENSUII_INPPT and
    ''' KASENSUII_INPNO are two-dimensional Single. The shared prefix therefore says nothing about
    ''' the rank or precision of a given KASENSUII array.
    ''' </summary>
    Public KASENSUII_INPUT(,,) As Double
    Public KASENSUIINO(,) As Single
    Public KASENSUII(,,) As Double
    Public IDANRV(,,,) As Single
    ''' <summary>
    ''' Five dimensions multiply quickly. An upper bound of 9 in each gives 10^5 = 100,000 Single
    ''' elements, about 400 KB, and YZAxisHistory needs the same again.
    ''' </summary>
    Public XZAxisHistory(,,,,) As Single
    Public YZAxisHistory(,,,,) As Single
    Public TimeTableNames(,) As String
    ''' <summary>
    ''' HakeiIndex, RainIndex, RainGroupIndex, RainTimeIndex and ReservoirIndex are two-dimensional
    ''' Integer arrays. VB arrays always start at index 0, so after ReDim RainIndex(5, 3) the
    ''' indexes run from 0 to 5 and from 0 to 3. A first index of 6 throws IndexOutOfRangeException.
    ''' </summary>
    Public HakeiIndex(,) As Integer
    Public RainIndex(,) As Integer
    Public RainGroupIndex(,) As Integer
    Public RainTimeIndex(,) As Integer
    Public ReservoirIndex(,) As Integer
    Public ITANKSN(,) As Integer
    Public IKANENKSN(,) As Integer
    ''' <summary>
    ''' KTANKSN is Single, where its neighbours ITANKSN and IKANENKSN are Integer. A count moved
    ''' from an Integer array into it stays exact only up to 16,777,216.
    ''' </summary>
    Public KTANKSN(,) As Single
    Public TkValues(,) As Single
    Public ChValues(,) As Single
    Public RainValueA(,) As Single
    Public RainValueB(,) As Single
    Public RainValueC(,) As Single
    Public MoistureValueA(,) As Single
    Public MoistureValueB(,) As Single
    Public MoistureValueC(,) As Single
    Public AreaValueA(,) As Double
    Public AreaValueB(,) As Double
    Public AreaValueC(,) As Double
    Public BasinValueA(,) As Double
    Public BasinValueB(,) As Double
    Public BasinValueC(,) As Double
    ''' <summary>
    ''' Rain48Values, Rain72Values and Rain72OldValues are Double, while the Rain and Moisture
    ''' arrays above are Single. A sum of two Single elements is worked out in Single before it is
    ''' widened into a Double target, so 16777216 plus 1 stored here is still 16777216.
    ''' </summary>
    Public Rain48Values(,) As Double
    Public Rain72Values(,) As Double
    Public Rain72OldValues(,) As Double
    ''' <summary>
    ''' CalcDates, CalcDateEnds, CalcTimes and CalcTimeEnds hold text. With no Option Compare
    ''' statement, strings compare by binary character code, so "10" &lt; "9" is True. Text that is
    ''' not padded to a fixed width does not sort in numeric order.
    ''' </summary>
    Public CalcDates(,) As String
    Public CalcDateEnds(,) As String
    Public CalcTimes(,) As String
    Public CalcTimeEnds(,) As String
    Public SeriesTimes(,,) As String
    Public DateSlotValues(,,) As String
    Public CalcCounts(,) As Integer
    Public DepthIndex(,) As Integer
    ''' <summary>
    ''' DepthList is one-dimensional, and its Length equals its element count. For the
    ''' two-dimensional DepthIndex, Length is the product of both extents, so after ReDim
    ''' DepthIndex(3, 4) it is 4 × 5 = 20.
    ''' </summary>
    Public DepthList() As Integer
    Public IRSUKSN As Integer
    ''' <summary>
    ''' RMAXKSN is Double while IRSUKSN is Integer. Dividing RMAXKSN by IRSUKSN with / is done in
    ''' floating point, so an IRSUKSN of 0 gives Infinity or NaN instead of throwing.
    ''' </summary>
    Public RMAXKSN As Double
    Public CalcValues(,,) As Double
    Public RKSNMOTO(,,) As Double
    Public RIKSN(,,) As Double
    Public DateTimeValues(,,) As String
    ''' <summary>
    ''' The RRL arrays from RRLK to RRLQSN are all Single but differ in rank: two, three or four
    ''' dimensions. RRLSS is the only four-dimensional one.
    ''' </summary>
    Public RRLK(,) As Single
    Public RRLN(,) As Single
    Public RRLS1MAX(,) As Single
    Public RRLQS2N(,) As Single
    Public RRLQ2(,,) As Single
    Public RRLS2(,,) As Single
    Public RRLQQ(,,) As Single
    Public RRLSS(,,,) As Single
    Public RRLQSN(,) As Single
    ''' <summary>
    ''' The elements are Object, so under Option Strict Off every use is bound at run time. A string
    ''' element that cannot be read as a number throws InvalidCastException only when the arithmetic
    ''' actually runs.
    ''' </summary>
    Public TOTATUCSU(,) As Object
    ''' <summary>
    ''' RRLT and RRLA follow TOTATUCSU but are typed Single, so arithmetic on them is bound at
    ''' compile time and needs no run-time conversion.
    ''' </summary>
    Public RRLT(,,) As Single
    Public RRLA(,,) As Single

    ''' <summary>
    ''' BasinRainValues through SodValues are thirteen four-dimensional Single arrays at 4 bytes per
    ''' element. ReDim BasinRainValues(9, 9, 9, 9) allocates 10,000 elements, about 40 KB, and all
    ''' thirteen sized alike take about 520 KB.
    ''' </summary>
    Public BasinRainValues(,,,) As Single
    Public HeadLeftRainValues(,,,) As Single
    Public HeadRightRainValues(,,,) As Single
    Public HeadUpLeftValues(,,,) As Single
    Public HURRV(,,,) As Single
    Public BankLeftValues(,,,) As Single
    Public BankRightValues(,,,) As Single
    Public DepthLeftValues(,,,) As Single
    Public DepthRightValues(,,,) As Single
    Public UpLeftValues(,,,) As Single
    Public URRV(,,,) As Single
    Public SLOP(,,,) As Single
    Public SodValues(,,,) As Single
    Public PeakCurveValues(,,) As Double
    ''' <summary>
    ''' PRITPP is a Single scalar, so a value taken into it from the Double PeakCurveValues drops
    ''' from about 15 significant digits to about 7.
    ''' </summary>
    Public PRITPP As Single
    Public ttl As String
    ''' <summary>
    ''' Private to this module, so no screen reads or writes it directly. As Object it can hold any
    ''' cell value, including Nothing.
    ''' </summary>
    Private SavedCellValue As Object
    ''' <summary>
    ''' SavedCellText is Object, like SavedCellValue. Putting it into a String field under Option
    ''' Strict Off converts whatever it holds at run time, so a boxed number becomes its text in the
    ''' current culture.
    ''' </summary>
    Private SavedCellText As Object
    ''' <summary>
    ''' PageX1 through ZY2 are Single. Near 10,000, adjacent Single values are about 0.001 apart, so
    ''' two inputs that differ by less than half that step become equal once stored.
    ''' </summary>
    Public PageX1 As Single
    Public PageY1 As Single
    Public PageX2 As Single
    Public PageY2 As Single
    Public PageYD As Single
    Public Yzahyo As Single
    Public ZX1 As Single
    Public ZX2 As Single
    Public ZY1 As Single
    Public ZY2 As Single

    Public curNum As Single
    Public curNumD As Single
    ''' <summary>
    ''' VB names are case-insensitive, so Iunderline and a local variable named IUNDERLINE are the
    ''' same identifier. A local of that name declared in a method hides this field inside that
    ''' method.
    ''' </summary>
    Public Iunderline As Integer
    Public Icolumsu As Integer
    Public IOPTION As Integer
    Public IOPTIONSV As Integer

    Public IHVOVERF(,) As Integer
    Public EndFlag As Integer
    Public PrintMode As Integer
    Public PrnDev As String
    Public Itate As Integer
    Public Iyoko As Integer
    Public Naiyo(,) As String
    Public Ikosu As Integer
    ''' <summary>
    ''' Mojisize is Single while Itate and Iyoko are Integer. An Integer times a Single yields a
    ''' Single, so Itate * Mojisize keeps its fraction unless the result is stored back into an
    ''' Integer.
    ''' </summary>
    Public Mojisize As Single
    Public IdimN As Integer
    Public IyokoS As Integer
    Public Iinold As Integer
    Public XXX1 As Single
    Public YYY1 As Single
    Public YYY2 As Single
    Public YYY3 As Single
    Public Okk As String
    ''' <summary>
    ''' TankaMarginTop, TankaMarginBottom, TankaMarginLeft and TankaMarginRight are four separate
    ''' Single fields, not an array, so they cannot be set or read in a loop by index.
    ''' </summary>
    Public TankaMarginTop As Single
    Public TankaMarginBottom As Single
    Public TankaMarginLeft As Single
    Public TankaMarginRight As Single
    Public Igyosu As Integer
    Public Iinelong As Single
    ''' <summary>
    ''' PrnPageMax, Ileft and Iright are Integer, while LLA, LLB and LLC below are Single. A Single
    ''' assigned to one of these Integer fields is rounded rather than truncated, so 7.6 becomes 8.
    ''' </summary>
    Public PrnPageMax As Integer
    Public Ileft As Integer
    Public Iright As Integer
    Public LLA As Single
    Public LLB As Single
    Public LLC As Single
    ''' <summary>
    ''' YOKOSU and YOKOSU2 are Single. Used as the upper limit of a For loop with an Integer
    ''' counter, the limit is converted once when the loop starts, so a value of 4.6 runs the loop
    ''' up to 5.
    ''' </summary>
    Public YOKOSU As Single
    Public YOKOSU2 As Single
    Public ZZZ As Single
    Public LHABA As Single
    Public LTAKASA As Single
    Public IPV1 As Integer
    Public PV1 As Double
    Public IPV2 As Integer
    Public PV2 As Double
    Public IPVV(,) As Integer
    Public Xfx1 As Single
    Public Xfx2 As Single
    Public Yfy1 As Single
    Public MenuFname As String
    Public JYMDJHM(,,) As String 'ファイル名　日付　時刻
    ''' <summary>
    ''' SEIDOS, SEIDOSH, SEIDOSM and SEIDOSM2 are String, while ISEIDO is Integer and SEIDO, SEIDOH
    ''' and SEIDOM are Single. Under Option Strict Off, + between a String and a number converts the
    ''' text and adds, so "1.5" + 2 gives 3.5 where the decimal separator is a point. By contrast,
    ''' &amp; always joins text and gives "1.52".
    ''' </summary>
    Public SEIDOS As String
    Public SEIDOSH As String
    Public SEIDOSM As String
    Public SEIDOSM2 As String
    Public KOUUBS As String
    Public FileNameKey As String
    Public BestYearText As String
    Public JJ3 As String
    Public DY4 As String
    Public BaseName As String
    Public Extension As String
    Public TITOL(,) As String
    Public PNAME(,) As String
    Public YNAME(,) As String
    Public KNALL As String
    Public KNG1 As String
    Public KNG2 As String
    ''' <summary>
    ''' OutputPath, SDIR, FNAME and the other path-like String fields start as Nothing. Joining one
    ''' with &amp; treats Nothing as empty, so OutputPath &amp; "a.txt" gives just "a.txt" until
    ''' OutputPath is assigned.
    ''' </summary>
    Public OutputPath As String
    Public NA As String
    Public CategoryNames(,) As String
    Public TitlePrefix As String
    Public TitleText As String
    Public TT(,) As String
    Public Dates(,) As String
    Public DateEnds(,) As String
    Public Times(,) As String
    Public JHME(,) As String
    Public SDIR As String
    Public FNAME As String
    Public PGNAME As String
    ''' <summary>
    ''' FormattedDate and FormattedTime are plain String. Once built, their text stays as it was and
    ''' does not follow later changes to the regional settings.
    ''' </summary>
    Public FormattedDate As String
    Public FormattedTime As String
    Public HYDRH As String
    Public SISETUS As String

    ''' <summary>
    ''' One Public statement declares PDeviceName, NowDevice and PFontName, each with its own As
    ''' String clause. They are still three independent fields, each starting as Nothing.
    ''' </summary>
    Public PDeviceName As String, NowDevice As String, PFontName As String
    Public POrientation As String, PPaperSize As String

    Public IRYOMEN As Integer
    Public FORG1 As String
    Public FORG2 As String
    Public FILEOLDNAME1 As String
    Public FILEOLDNAME2 As String
    Public MAS3 As String
    Public shamei_return2 As String
    Public CS As String
    Public IDES As String
    Public ANSS As String
    Public JIKOKUS1 As String
    Public JIKOKUS2 As String
    Public JIKOKUS3 As String
    Public JIKOKUS4 As String
    Public SST As String
    Public SSX3 As String
    Public NUM1 As String
    Public NUM2 As String
    Public GDIR As String
    Public GNAME As String
    Public GNA As String
    Public GA As String
    Public GZ9 As String
    Public GZ8 As String
    Public STITOL As String
    Public SYNAME As String
    Public RNM As String
    Public RMN As String
    Public GroupName As String
    Public TTT As String
    Public TZ9 As String
    Public PPNAME As String
    Public PTNAME As String
    Public PNA As String
    Public PDIR As String
    Public PA As String
    Public PZ9 As String
    Public PZ8 As String
    Public PTITOL As String
    Public PYNAME As String
    Public IIT As String
    Public Kyodo1Label As String
    Public Kyodo2Label As String
    Public ITT1 As String
    Public ITT2 As String
    Public IT1 As String
    Public IT2 As String
    Public IDIR As String
    Public INAME As String
    Public IRNR3 As String
    Public EPNAME As String
    Public EDIR As String
    Public ENAME As String
    Public ENA As String
    Public EA As String
    Public ETITOL As String
    Public EYNAME As String
    Public SZ9 As String
    Public SZ8 As String
    Public SCHIK As String
    Public HORYUNAME(,,,) As String '保留ファイル名
    Public HORYUNAMED(,,,) As String '保留ファイル名
    Public HORYUNAMEOLD(,,,) As String '保留ファイル名
    ''' <summary>
    ''' SourceTimes and SourceDates are three-dimensional String arrays. Under the default binary
    ''' comparison, = is exact and case-sensitive: "a" = "A" is False, and a trailing space makes
    ''' two texts differ.
    ''' </summary>
    Public SourceTimes(,,) As String
    Public SourceDates(,,) As String
    Public IDE(,,) As String
    Public IOVER1(,,) As String
    Public IOVER2(,,) As String
    Public IOVER3(,,) As String
    Public KIKEMEI(,,) As String

    ''' <summary>
    ''' A Single stores whole numbers exactly only up to 16,777,216. Larger integers assigned here
    ''' round to the nearest representable value.
    ''' </summary>
    Public HENKOFLAG As Single
    ''' <summary>
    ''' IprinterGo through IGYOMEOLD are Integer. With the default overflow checking, Integer
    ''' arithmetic such as 50,000 * 50,000 throws OverflowException, because 2,500,000,000 exceeds
    ''' 2,147,483,647. This happens even when the result is then put into a Long.
    ''' </summary>
    Public IprinterGo As Integer
    Public IallsaveOK As Integer
    Public Ierror As Integer
    Public ICOMP As Integer
    Public ITPCHMTOTATU As Integer
    Public IZikeInKei As Integer
    Public IZikeInKei2 As Integer
    Public IDIMSET As Integer
    Public Icalm2 As Integer
    Public CrossSectionCount As Integer
    Public ISETD As Integer
    Public ISETD2 As Integer
    Public IDANME As Integer
    Public IGYOME As Integer
    Public IDANMEOLD As Integer
    Public IGYOMEOLD As Integer

    Public ICOMMAND As Integer
    Public IMAINSUB As Integer
    Public ICYOSIN As Integer
    Public ICALL As Integer
    Public ICALLDD As Integer
    Public ICALM As Integer

    Public KanShizuokaCount As Integer
    Public IKANSHIZUOKAMOTO As Integer
    Public IKANSHIZUOKAD As Integer
    Public IUSUISINTO As Integer
    Public IUSUISINTO2 As Integer
    Public all_mity_flug As Integer
    ''' <summary>
    ''' option_flug0 through option_flug7, together with option_flug31, are nine separate Integer
    ''' fields, not an array. option_flug31 is its own field placed between option_flug3 and
    ''' option_flug4, and none of the nine can be reached by an index in a loop.
    ''' </summary>
    Public option_flug0 As Integer
    Public option_flug1 As Integer
    Public option_flug2 As Integer
    Public option_flug3 As Integer
    Public option_flug31 As Integer
    Public option_flug4 As Integer
    Public option_flug5 As Integer
    Public option_flug6 As Integer
    Public option_flug7 As Integer
    Public IFUGISHI As Integer
    Public IFUGISHIMOTO As Integer
    Public IFUGISHIOLD As Integer
    Public IMIEKEN As Integer
    Public IMIEKENR As Integer
    Public IMIEKENMOTO As Integer
    Public IMIEKENOLD As Integer
    Public IAREA1 As Integer
    Public IRYUSAPOROOLD As Integer
    Public IRYUSAPORO As Integer
    Public IRYUSAPOROMOTO As Integer
    Public IkkSikiCount As Integer
    Public IKKSIKIMOTO As Integer
    Public IKKSIKIOLD As Integer
    Public ExtraCountA As Integer
    Public KouzibakiCode As Integer
    Public IKKSIKITIME As Integer
    Public IUSUISINTOLD As Integer
    Public FLEFT As Integer
    Public FTOP As Integer
    Public CurrentRow As Integer
    Public ColumnIndex2 As Integer
    Public IDCNTM As Integer
    Public IMCNTM As Integer
    Public IMCNTDMY As Integer
    Public IKESU As Integer
    Public MIKESU As Integer
    Public INON As Integer
    ''' <summary>
    ''' ID7, ID8, IDSTPHYJ and IDSTPINJ are Long among Integer neighbours. Storing a Long into an
    ''' Integer field checks the range, so a value above 2,147,483,647 throws OverflowException at
    ''' that assignment instead of wrapping.
    ''' </summary>
    Public ID7 As Long
    Public ID8 As Long
    Public IDSTPHYJ As Long
    Public IDSTPINJ As Long
    Public IFILCHECK As Integer

    Public HydroJudgeCode As Integer
    Public IHYDROK As Integer
    Public IHYDROLD As Integer
    Public ISINHYO(,) As Integer
    Public III1 As Integer
    Public II1 As Integer
    Public II2 As Integer
    ''' <summary>
    ''' The CAL fields do not share one type. CalibrationSvv and TAISACAL are Double, TIMECAL is
    ''' Single, and OIORCAL and HNOCAL are Integer, so every assignment between them converts.
    ''' </summary>
    Public CalibrationSvv As Double
    Public TIMECAL As Single
    Public TAISACAL As Double
    Public OIORCAL As Integer
    Public HNOCAL As Integer
    Public KouzibakiSpanA As Single
    Public KouzibakiSpanB As Single
    Public KouzibakiSpanC As Single
    Public QPCHJ As Integer
    Public Hit As Integer

    Public IHVTrench(,,) As Integer

    Public ISEIDO As Integer
    Public ISEIDOM As Integer
    Public IKOUUB As Integer
    Public IENORIFISM As Integer
    Public IENORIFIS As Integer
    Public IKASENSUII As Integer
    Public IKASENSUIIMOTO As Integer
    Public IPEAKCUT As Integer
    ''' <summary>
    ''' IPEAKCUTV is a two-dimensional Integer array, while IPEAKCUT, IPEAKCUTMOTO and IPEAKCUTOLD
    ''' beside it are Integer scalars.
    ''' </summary>
    Public IPEAKCUTV(,) As Integer
    Public IPEAKCUTMOTO As Integer
    Public IOHEIKIN As Integer
    Public IOHEIKINMOTO As Integer
    Public IPEAKCUTOLD As Integer
    Public IOHEIKINOLD As Integer
    Public IKASENSUIIOLD As Integer
    Public PATTERNNO As Integer
    Public PATTERNBAI As Single
    Public PATTERNERIA As String
    Public PATTERNERIA2 As String

    Public KOSINBI As String

    Public IPICHMA As Integer
    Public IKASENHIMON As Integer
    Public IKASENHIMONMOTO As Integer
    Public IKASENHIMONOLD As Integer
    Public IJIDOKYCHI As Integer
    Public IYOBAI As Integer
    Public Hbaki1 As Integer
    Public Hbaki2 As Integer
    Public ITangle As Integer
    Public IPreOkisa As Integer
    Public IOPNOOK As Integer
    Public III3 As Integer
    Public III4 As Integer
    Public III5 As Integer
    Public IKEDANSYO As Integer
    Public IOVERSWITH As Integer
    Public ISUIHOTABLE As Integer
    Public IDOCDAT As Integer
    Public CutInterval As Integer

    Public WINLL As Integer

    Public IndexMain As Integer
    Public FoundColumn As Integer
    Public FoundStage As Integer
    Public JobThree As Integer
    Public CaseIndex As Integer
    Public IndexFour As Integer
    Public IndexFive As Integer
    Public IndexSix As Integer
    Public IndexSeven As Integer
    Public SkipOne As Integer
    Public SkipTwo As Integer
    ''' <summary>
    ''' IFCA is a two-dimensional Integer array. FCA, FCA1 and FCA2 are two-dimensional Single and
    ''' FCAA is three-dimensional Single, so an FCA element copied into IFCA is rounded to a whole
    ''' number.
    ''' </summary>
    Public IFCA(,) As Integer
    Public ShapeCode(,) As Integer
    Public KUMAMOTOY As Integer
    Public KUMAMOTOFU As Integer
    Public IR(,) As Integer
    Public IRG(,) As Integer
    Public IRT(,) As Integer
    Public ITK(,) As Integer
    Public ITKL(,) As Integer
    Public ITAN(,) As Integer
    Public IKANEN(,) As Integer
    Public IU As Integer
    Public ISIKI As Integer
    Public ISINKI As Integer
    Public GISINKI As Integer
    Public IKYO1 As Integer
    Public IKO As Integer
    ''' <summary>
    ''' Long is 64-bit and Integer 32-bit. Integer arithmetic is checked, so a count past
    ''' 2,147,483,647 throws OverflowException, while these Long fields reach
    ''' 9,223,372,036,854,775,807.
    ''' </summary>
    Public DataCountTable(,) As Long
    Public OffsetCount(,) As Integer
    Public RecordCount(,) As Integer
    Public ID4(,) As Integer
    ''' <summary>
    ''' ID5 is a one-dimensional Long array and DataCount a Long scalar. A For loop with an Integer
    ''' counter that runs up to DataCount converts the limit to Integer at the start, and throws
    ''' OverflowException if DataCount exceeds 2,147,483,647.
    ''' </summary>
    Public ID5() As Long
    Public DataCount As Long
    Public ID66 As Long
    Public Counts(,) As Integer
    Public IORSU(,) As Integer
    Public IORSUOLD As Integer
    Public IORIF(,) As Integer
    Public ICHC1 As Integer
    Public ICHC2 As Integer
    Public ICHC3 As Integer
    Public ICHC4 As Integer
    Public ICHC5 As Integer
    Public ICHC6 As Integer
    Public ICHC7 As Integer
    Public ICHC8 As Integer
    Public IHFV(,) As Integer
    Public IHFVOLD As Integer
    Public IHFVPCH(,) As Integer
    ''' <summary>
    ''' HvCount, HvCountOld and HvCountSaved share rank and type, so Array.Copy can move all
    ''' elements between them in one call. For multi-dimensional arrays it walks elements in row
    ''' order: in an array sized (2, 3), element (1, 2) sits at flat position 1 * 4 + 2 = 6. Between
    ''' arrays whose second bounds differ, elements therefore land in other rows.
    ''' </summary>
    Public HvCount(,) As Integer
    Public HvCountOld(,) As Integer
    Public IHVTENBA(,) As Integer
    Public IHVCSUS As Integer
    Public HvCountSaved(,) As Integer
    Public IHVOSU(,) As Integer
    Public ITAISA(,) As Integer
    Public IMENU1 As Integer
    Public IMENU2 As Integer
    Public IMENU1D As Integer
    Public IMENU2D As Integer
    Public DY1 As Integer
    Public HFILE As Integer
    Public IFA As Integer
    Public IFB As Integer
    Public INEXT As Integer
    Public IENO As Integer
    Public IOK As Integer
    ''' <summary>
    ''' AutoFlag is two-dimensional and AutoFlagByIndex three-dimensional, both Integer, while
    ''' AutoFlagResult and IJIDOALL are Integer scalars.
    ''' </summary>
    Public AutoFlag(,) As Integer
    Public AutoFlagByIndex(,,) As Integer
    Public IJIDOHFVOLD(,) As Integer
    Public IJIDOALL As Integer
    Public AutoFlagResult As Integer
    Public IHOYUSEN As Integer
    Public IRSU As Integer
    Public HqCsuTable(,) As Integer
    Public ICT As Integer
    ''' <summary>
    ''' ICSU is Long while ICT and ISINTO beside it are Integer, so a value moved from ICSU into
    ''' either is range-checked at that assignment.
    ''' </summary>
    Public ICSU As Long
    Public ISINTO As Integer
    Public ISIN(,) As Integer
    Public ISTAL As Integer
    Public ISTAL2 As Integer
    Public ISTIKE As Integer
    Public IPOMP As Integer
    Public ILAST As Integer
    Public IHQMAX As Integer
    Public IHQMAX2 As Integer
    Public IDEE As Long
    Public IPV(,) As Integer
    Public IY As Integer
    Public IRDMY As Integer
    Public IFILPP(,) As Integer
    ''' <summary>
    ''' PatternFactor is an Integer array, so a fractional value stored in it is rounded to a whole
    ''' number, with ties going to the even neighbour: 0.5 becomes 0 and 1.5 becomes 2.
    ''' </summary>
    Public PatternFactor(,) As Integer
    Public IFILPAL As Integer
    Public IPTR As Integer
    Public IPG As Integer
    Public ISARA(,) As Integer
    Public IK As Integer
    Public QphTable(,) As Integer
    Public D16 As Integer
    Public IZ As Integer
    Public IZ1 As Integer
    Public IZ2 As Integer
    ''' <summary>
    ''' Although these names begin with I, they are Single, not Integer. Assigning 2.7 keeps 2.7 and
    ''' is not truncated.
    ''' </summary>
    Public IFSTP As Single
    Public IHVSTP As Single
    Public IVSTP As Single
    Public IRSTP As Single
    Public IHSTP As Single
    Public IOSTP As Single
    ''' <summary>
    ''' IHVMAX, IHMAX and IHMIN are Integer, unlike the Single IFSTP group just above, while IPCMAX
    ''' returns to Single.
    ''' </summary>
    Public IHVMAX As Integer
    Public IHMAX As Integer
    Public IHMIN As Integer
    Public IPCMAX As Single
    Public IJNP As Integer
    Public IGRF As Integer
    ''' <summary>
    ''' The GY series changes type partway: GX1, GX2, GY1 and GY2 are Single, but GY3 through GY10
    ''' are Integer.
    ''' </summary>
    Public GX1 As Single
    Public GX2 As Single
    Public GY1 As Single
    Public GY2 As Single
    Public GY3 As Integer
    Public GY4 As Integer
    Public GY5 As Integer
    Public GY6 As Integer
    Public GY7 As Integer
    Public GY8 As Integer
    Public GY9 As Integer
    Public GY10 As Integer
    Public ICPY As Integer
    Public IYSU As Integer
    Public IORDMY As Integer
    Public IPRCSU As Integer
    Public Icheck As Integer
    ''' <summary>
    ''' IPAGE and the D and OLD fields that follow are Integer scalars. Assigning one to another
    ''' copies the value, so later changes to either leave the other alone.
    ''' </summary>
    Public IPAGE As Integer
    Public IPAGENOD As Integer
    Public IPAGENOOLD As Integer
    Public IKAISHIPAGED As Integer
    Public IKAISHIPAGEOLD As Integer
    Public PkCount As Integer
    Public IPKAZARID As Integer
    Public IPKAZARIOLD As Integer
    Public IPICHI As Integer
    Public IPICHID As Integer
    Public IPICHIOLD As Integer
    Public ISTCAFALSE As Integer
    Public ICOLOR As Integer
    Public IZOOM As Integer
    Public IORIFD1 As Integer
    Public IORIFD2 As Integer
    Public IORIFDD2(,) As Integer
    Public HFVOVER(,) As Integer
    Public SINTOMODEL(,) As Integer
    Public IGRAPHM As Integer

    Public WidthMax As Integer
    ''' <summary>
    ''' JG and JM are one-dimensional Integer arrays. For these, ReDim Preserve may grow or shrink
    ''' the single bound: growth zero-fills the new elements, and shrinking drops every element past
    ''' the new bound.
    ''' </summary>
    Public JG() As Integer
    Public JM() As Integer
    Public IPLAMIN As Integer
    Public IESUB As Integer
    Public IRC As Long
    Public IKA As Integer
    Public ICTT As Integer
    Public ICTN As Integer
    Public JCT1 As Integer
    Public JCT2 As Integer
    Public JCT3 As Integer
    Public ICNO As Integer
    Public IANSI As Integer

    Public YoshiWidth As Integer
    Public YoshiHeight As Integer
    Public YoshiScaleWidth As Integer
    Public YoshiScaleheight As Integer
    Public YoshiSize As Integer
    Public YoshiMuki As Integer
    Public IXGEN As Single
    Public IYGEN As Single
    Public IMTOP As Single
    Public IMSU As Single
    Public ISTP As Single
    Public LSTP As Single
    Public IRHQ As Single
    Public IMAXSU As Single
    Public IRTSTP As Single
    Public IHTSTP As Single
    Public IOTSTP As Single
    Public IPICPRN As Integer
    Public ITKK As Integer
    Public IGGR As Integer
    Public ICONT As Integer
    Public ICOSU(,) As Integer
    Public INSTP As Integer
    Public IQIQO As Integer
    Public IEND As Integer
    Public INEN As Integer
    Public MJ1(,) As Integer
    Public MJ2(,) As Integer
    Public MJ3(,) As Integer
    Public IDATE As Integer
    Public IHFVO As Integer
    Public ICASEA1 As Integer
    Public IORIFNO1 As Integer
    Public IORIFNO2 As Integer
    Public IORIFNO3 As Integer
    Public IJIDOHOZONOK As Integer
    Public SICSIN As Integer
    Public SICSIN2 As Integer
    Public SIKESU As Integer
    Public SITAN As Integer
    Public SITV As Integer
    Public SIRS As Integer
    Public SIMIT As Integer
    Public SIMMT As Integer
    Public SIREP1 As Integer
    Public SIREP2 As Integer
    Public SIMITRS As Integer
    Public SJIKAN As Integer
    Public SITWIN As Integer
    Public SIMAX As Integer
    Public SIEND As Integer
    Public SINO As Integer
    Public inum As Integer
    Public ITEIERR As Integer
    Public IRNM As Integer
    Public ICOMMAD As Integer
    Public IERR As Integer
    Public ISIKIERR As Integer
    Public TIKAN As Integer
    Public TINM As Integer
    Public TICSU As Integer
    Public TIFUKA As Integer
    Public TimeSeriesIndex As Integer
    Public TITAN As Integer
    Public OIOR As Integer
    Public PISINKI As Integer
    Public PlanMethod As Integer
    Public PIKOMOKU As Integer
    Public PINEN As Integer
    Public PINENK As Integer
    Public Kyodo1Index As Integer
    Public IITAN As Integer
    Public IITANOLD As Integer
    Public IIKEI As Integer
    Public IJA As Integer
    Public EISINKI As Integer
    Public SintoMethod As Integer
    Public SintoA15Count As Integer
    Public SISOKUSU As Integer
    Public SISOKU As Integer
    Public SintoShapeType As Integer
    Public SNEN As Integer
    Public SICHIKA As Integer
    Public IORDMN(,,,) As Integer
    Public IORDMND(,,,) As Integer
    Public IORDMNOLD(,,,) As Integer
    Public ISTCA(,,) As Integer
    Public IFILP(,,) As Integer
    ''' <summary>
    ''' IDECOSU is a three-dimensional Long array at 8 bytes per element. Bounds of (9, 9, 9) give
    ''' 1,000 elements and about 8 KB, twice what an Integer array of the same bounds takes.
    ''' </summary>
    Public IDECOSU(,,) As Long
    Public KRYU(,,) As Integer

    Public HFVVDMYD As Double
    Public HFVFDMYD As Double

    ''' <summary>
    ''' ErrNo is Single. An Integer code such as Err.Number stored here stays exact for any
    ''' magnitude up to 16,777,216.
    ''' </summary>
    Public ErrNo As Single
    Public hscheck As Single
    Public MarginOne As Single
    Public MarginTwo As Single
    Public MarginThree As Single
    Public SEIDO As Single
    Public SEIDOH As Single
    Public SEIDOM As Single
    Public RoundingFactor As Single
    Public SEIDOD As Single
    Public FCA1(,) As Single
    Public FCA2(,) As Single
    Public FCA(,) As Single
    Public ElapsedHours(,) As Single
    Public CH(,) As Single
    Public RN As Single
    ''' <summary>
    ''' RN1, RN2 and RN3 are two-dimensional Single arrays, while RN1D is a Single scalar. RM1
    ''' through RM3 and RM1D follow the same split.
    ''' </summary>
    Public RN1(,) As Single
    Public RN2(,) As Single
    Public RN3(,) As Single
    Public RN1D As Single
    Public RM As Single
    Public RM1(,) As Single
    Public RM2(,) As Single
    Public RM3(,) As Single
    Public RM1D As Single
    Public KTAN(,) As Single
    Public QC(,) As Single
    Public ArrivalTimes(,) As Single
    Public CalcTimeStep As Single
    Public TPCHP As Single
    ''' <summary>
    ''' TPCHDV is Integer among Single neighbours. The / operator on it returns a Double, while \
    ''' truncates and throws DivideByZeroException when TPCHDV is 0.
    ''' </summary>
    Public TPCHDV As Integer
    Public MTPCH As Single
    Public RPCH(,) As Single
    Public RPCHMOTO(,) As Single
    Public RPCHKSN(,) As Single
    Public CalcSteps(,) As Single
    Public QuarterPitch(,) As Single
    Public QPCHSTOK As Single
    Public FormatVersion(,) As Single
    Public HFVPCH(,) As Single
    Public DY2 As Single
    Public HIVA As Single
    Public HIVB As Single
    Public QCGOSA As Single
    Public RIK1(,) As Single
    Public RIK2 As Single
    Public RikValue(,) As Single
    Public TimeLimit As Single
    Public TJIS As Single
    Public TtpchValue As Single
    Public T1 As Single
    Public QFNN As Single
    ''' <summary>
    ''' MAXDMY is Double among Single neighbours. Comparing a Single with it widens the Single
    ''' exactly, so the comparison itself adds no rounding.
    ''' </summary>
    Public MAXDMY As Double
    Public STPTANI As Single
    Public HVSTP As Single
    Public PCPO As Single
    Public DTK As Single
    Public PRITP As Single
    Public PRITPB As Single
    Public HFVPA As Single
    Public QCD As Single
    Public HIR As Single
    Public RJ As Single
    Public MIEXFLG As Single
    Public DMY1 As Single
    Public DMY2 As Single
    Public S5 As Single
    Public IM As Single
    Public IVMAX As Single
    Public IFMAX As Single
    Public KETA1 As Single
    Public KETA2 As Single
    Public XGIKU As Single
    Public YGIKU As Single
    Public IXPCH As Single
    Public RSTP As Single
    Public YSTP As Single
    Public HSTP As Single
    Public OSTP As Single
    ''' <summary>
    ''' Both start at 0. A conversion that multiplies by them before they are set yields 0, and one
    ''' that divides by them yields Infinity.
    ''' </summary>
    Public mmPertwip As Single
    Public mmPerPoint As Single
    Public MSM As Single
    Public FTANI As Single
    Public VTANI As Single
    Public TkKm As Single
    Public RMAXM As Single
    Public HeightMin As Single
    Public HeightMax As Single
    Public PCOMAXM As Single
    Public wakux1 As Single
    Public wakuy1 As Single
    Public wakux2 As Single
    Public wakuy2 As Single
    Public TimeSpan As Single
    Public TT2 As Single
    Public TTC As Single
    Public TFCA As Single
    Public FlowCoefficient1 As Single
    Public FlowCoefficient2 As Single
    Public TKTAN As Single
    Public TCA As Single
    Public CoefficientC As Single
    Public Pitch As Single
    Public GVER As Single
    Public Size As Single
    Public SKSIN As Single
    Public FcaValue As Single
    Public FcaFirst As Single
    Public FcaSecond As Single
    Public SFCASM As Single
    Public SFCAS1 As Single
    Public SFCAS2 As Single
    Public RnBase As Single
    Public RnStep1 As Single
    Public RnStep2 As Single
    Public RnStep3 As Single
    Public RmBase As Single
    Public RmStep1 As Single
    Public RmStep2 As Single
    Public RmStep3 As Single
    Public TkValue As Single
    Public QcValue As Single
    Public SQC1 As Single
    Public SQC2 As Single
    Public SQC3 As Single
    Public SKTAN As Single
    Public Src As Single
    Public SRC1 As Single
    Public SRC2 As Single
    Public SD As Single
    Public SRCDMY As Single
    Public SQ0 As Single
    Public STPCH As Single
    Public BandZero As Single
    Public BandOne As Single
    Public SB01 As Single
    Public SB11 As Single
    Public SSOKOM As Single
    Public SKEIC As Single
    Public SORDMN As Single
    Public HwlValue As Single
    Public HhwlValue As Single
    Public HwlValue2 As Single
    Public HhwlValue2 As Single
    Public SHAISUIT As Single
    Public SMQO10 As Single
    Public SMQO1 As Single
    Public SMQO2 As Single
    Public SMQO3 As Single
    Public SMQOM As Single
    Public SMR As Single
    Public SMIR As Single
    ''' <summary>
    ''' PVER, SVER, GVER, RVER, HVER and SINTOKANBNVER are Single, like VERCON. A Single field set
    ''' from VERCON compares equal to it; the mismatch noted at VERCON arises only when the other
    ''' side is Double.
    ''' </summary>
    Public PVER As Single
    Public PNENMAX As Single
    Public IKTAN As Single
    Public SVER As Single
    Public SintoA15Value As Single
    Public SKEI1 As Single
    Public SKEI2 As Single
    Public SKEI3 As Single
    Public SKEI4 As Single
    Public SKEI5 As Single
    Public SKEI6 As Single
    Public SintoSo As Single
    Public SintoFsu As Single
    Public SALPHA As Single
    Public SintoHd As Single
    Public SintoAp As Single
    Public SCHIKA As Single
    Public SKEI1S As Single
    Public SKEI1SS As Single
    Public SYCHI As Single
    Public SYCHI2 As Single
    Public PVMRVT As Double
    Public MIKEDAN As Single
    ''' <summary>
    ''' TrenchRV and HTRUNDER are four-dimensional Single, while TrenchRVT is three-dimensional, so
    ''' TrenchRVT takes one index fewer.
    ''' </summary>
    Public TrenchRV(,,,) As Single
    Public TrenchRVT(,,) As Single
    Public HTRUNDER(,,,) As Single
    ''' <summary>
    ''' KEIC1OLD is Single while KEIC1 and KEIC1D are Double. A value copied into it is rounded to
    ''' about 7 significant digits, so an equality test against the Double source can then come out
    ''' false.
    ''' </summary>
    Public KEIC1OLD(,,,) As Single
    Public KEIC2OLD(,,,) As Single
    Public LBOLD(,,,) As Single
    Public DLOLD(,,,) As Single
    Public DRAINLOLD(,,,) As Single
    Public KUGEKIOLD(,,,) As Single
    Public ENOLD(,,,) As Single
    Public FCAA(,,) As Single
    Public DepthLevel(,,,) As Single
    ''' <summary>
    ''' Assigning one array variable to another, as in DepthLevelBackup = DepthLevel, copies only
    ''' the reference, so both names then point at one set of elements. Only Clone or Array.Copy
    ''' gives separate elements.
    ''' </summary>
    Public DepthLevelBackup(,,,) As Single
    Public DRAINL(,,,) As Single
    Public DRAINLD(,,,) As Single
    ''' <summary>
    ''' ISINICHI and ISINICHID are four-dimensional Long arrays. At equal bounds they take twice the
    ''' memory of the four-dimensional Single arrays around them.
    ''' </summary>
    Public ISINICHI(,,,) As Long
    Public ISINICHID(,,,) As Long
    Public Impact(,,,) As Single
    Public KUGEKID(,,,) As Single
    Public KEIC2(,,,) As Single
    Public KEIC2D(,,,) As Single
    ''' <summary>
    ''' LimitBound and LimitBoundBackup are both four-dimensional Single. Clone on LimitBound gives
    ''' a separate array with its own elements, and Option Strict Off lets the Object that Clone
    ''' returns go into LimitBoundBackup without a cast.
    ''' </summary>
    Public LimitBound(,,,) As Single
    Public LimitBoundBackup(,,,) As Single
    Public EIKYOKEISU1(,,,) As Single
    Public EIKYOKEISU1D(,,,) As Single
    Public EIKYOKEISU1OLD(,,,) As Single
    Public EIKYOKEISU2(,,,) As Single
    Public EIKYOKEISU2D(,,,) As Single
    Public EIKYOKEISU2OLD(,,,) As Single
    Public TEKIGOSUITO(,,,) As Long
    Public TEKIGOSUITOD(,,,) As Long
    Public TEKIGOSUITOOLD(,,,) As Long
    ''' <summary>
    ''' HIMONL and HIMONLD are Double while the R and N arrays beside them are Single. Mixing them
    ''' in one expression widens the Single values to Double, so results stored back into the Single
    ''' arrays are rounded again.
    ''' </summary>
    Public HIMONL(,,,) As Double
    Public HIMONLD(,,,) As Double
    Public HIMONR(,,,) As Single
    Public HIMONRD(,,,) As Single
    Public HIMONN(,,,) As Single
    Public HIMONND(,,,) As Single
    Public EN(,,,) As Single
    ''' <summary>
    ''' KARA1, KARA2, KTEIMEN, KTAKASA and KKURITU are three-dimensional Single. KTEIMENG, KTAISEKIG
    ''' and KYORYOG further down are two-dimensional Double.
    ''' </summary>
    Public KARA1(,,) As Single
    Public KARA2(,,) As Single
    Public KTEIMEN(,,) As Single
    Public KTAKASA(,,) As Single
    Public KKURITU(,,) As Single
    ''' <summary>
    ''' CA1, CA2 and CA are two-dimensional Double, matching the rank of the Single FCA1, FCA2 and
    ''' FCA. An FCA element assigned into CA widens exactly, while the reverse rounds to about 7
    ''' digits.
    ''' </summary>
    Public CA1(,) As Double
    Public CA2(,) As Double
    Public CA(,) As Double
    Public RA As Double
    Public RA1(,) As Double
    Public RA2(,) As Double
    Public RA3(,) As Double
    Public RA1D As Double
    Public RB As Double
    Public RB1(,) As Double
    Public RB2(,) As Double
    Public RB3(,) As Double
    Public RB1D As Double
    ''' <summary>
    ''' R24 is a Double scalar, while R48, R72 and R72O are two-dimensional Double arrays.
    ''' </summary>
    Public R24 As Double
    Public R48(,) As Double
    Public R72(,) As Double
    Public R72O(,) As Double
    Public HKARA(,) As Double
    Public FKARA(,) As Double
    Public VKARA(,) As Double
    Public MASU(,) As Double
    Public TAISA(,) As Double
    ''' <summary>
    ''' The DY names share no common type: DY1 is Integer, DY2 Single, DY3 Double and DY4 String, so
    ''' every assignment between them converts.
    ''' </summary>
    Public DY3 As Double
    Public RMAX As Double
    Public HC As Double
    Public IQ As Integer
    Public p2 As Double
    Public H10 As Double
    Public H12 As Double
    Public H18 As Double
    Public H122 As Double
    Public H182 As Double
    Public H123 As Double
    Public H183 As Double
    Public MAX As Double
    ''' <summary>
    ''' KRCS1 through KQCS3 are two-dimensional Double, while KRC1 through KRC4 and KQC1 through
    ''' KQC3 further down are three-dimensional Double.
    ''' </summary>
    Public KRCS1(,) As Double
    Public KRCS2(,) As Double
    Public KRCS3(,) As Double
    Public KQCS1(,) As Double
    Public KQCS2(,) As Double
    Public KQCS3(,) As Double
    Public KFC(,) As Double
    Public KFCC(,) As Double
    Public KRCCS(,) As Double
    Public KTEIMENG(,) As Double
    Public KTAISEKIG(,) As Double
    Public KYORYOG(,) As Double
    Public PCMAX(,) As Double
    Public POMAXX As Double
    Public SCMEN As Double
    Public ScaBase As Double
    Public ScaStep1 As Double
    Public ScaStep2 As Double
    Public ScaStep3 As Double
    Public RaBase As Double
    Public RaStep1 As Double
    Public RaStep2 As Double
    Public RaStep3 As Double
    Public RbBase As Double
    Public RbStep1 As Double
    Public RbStep2 As Double
    Public RbStep3 As Double
    Public SVVV As Double
    Public SVC As Double
    Public SVC1 As Double
    Public SVC2 As Double
    Public SVCS As Double
    Public SVCSS As Double
    Public SMENSEKI As Double
    Public SMENSEKI1 As Double
    Public SMENSEKI2 As Double
    Public SMENSIN As Double
    Public SFC As Double
    Public SC As Double
    Public STKJ As Double
    Public SA1 As Double
    Public SA2 As Double
    Public SA3 As Double
    Public SX1 As Double
    Public SX2 As Double
    Public SX3 As Double
    Public SX4 As Double
    Public SV As Double
    Public SVMAX As Double
    Public SVMAX1 As Double
    Public SVMAX2 As Double
    Public X4DMY As Double
    Public X4DDMY As Double
    Public X4DDDMY As Double
    Public STTK As Double
    ''' <summary>
    ''' DMYD1 through DMYD7 are seven separate Double fields, not an array.
    ''' </summary>
    Public DMYD1 As Double
    Public DMYD2 As Double
    Public DMYD3 As Double
    Public DMYD4 As Double
    Public DMYD5 As Double
    Public DMYD6 As Double
    Public DMYD7 As Double
    Public SQCSS As Double
    Public SQCSS1 As Double
    Public SQCSS2 As Double
    Public SQCSS3 As Double
    Public SRCCS As Double
    Public SRCCS1 As Double
    Public SRCCS2 As Double
    Public SRCCS3 As Double
    Public SRCS As Double
    Public SR1 As Double
    Public SR2 As Double
    Public SR3 As Double
    Public TSL As Double
    Public KYORI As Double
    Public TLS As Double
    ''' <summary>
    ''' Height is Double while HeightMin and HeightMax are Single, so storing Height into either
    ''' rounds it to about 7 digits.
    ''' </summary>
    Public Height As Double
    Public THLT As Double
    Public RatioA As Double
    Public RatioB As Double
    Public RatioN As Double
    Public RatioM As Double
    Public TARIA As Double
    Public CoefficientA As Double
    Public CoefficientB As Double
    Public OKEIC1 As Double
    Public HeadHigh As Double
    Public HeadLow As Double
    Public DischargeCoefficient As Double
    Public OA1 As Double
    Public OA2 As Double
    Public OA3 As Double
    Public OA4 As Double
    Public OD1 As Double
    Public OD2 As Double
    Public OTATEH As Double
    Public HorizontalHeight As Double
    Public OTATE As Double
    Public HorizontalDimension As Double
    Public OD1T As Double
    Public OD1Y As Double
    Public PSVMAX As Double
    Public ItTk As Double
    Public IRRT As Double
    ''' <summary>
    ''' Kyodo1RateA through Kyodo1RateM2 are eight Double fields. Kyodo1Index is Integer and
    ''' Kyodo1Label is String.
    ''' </summary>
    Public Kyodo1RateA As Double
    Public Kyodo1RateB As Double
    Public Kyodo1RateN As Double
    Public Kyodo1RateM As Double
    Public Kyodo1RateA2 As Double
    Public Kyodo1RateB2 As Double
    Public Kyodo1RateN2 As Double
    Public Kyodo1RateM2 As Double
    Public IraTotal As Double
    Public IrbTotal As Double
    Public IrnTotal As Double
    Public ImTotal As Double
    Public ITTPCH As Double
    Public IraStep3 As Double
    Public IrbStep3 As Double
    Public IRN3 As Double
    Public IRM3 As Double
    Public STRENCHB As Double
    Public SXCHI As Double
    Public SQD As Double
    Public SintoQd2 As Double
    Public SENSD As Double
    Public SintoRamda As Double
    Public SintoKuiki As Double
    Public SintoLseki As Double
    Public SURYO As Double
    ''' <summary>
    ''' KEIC1 and KEIC1D are four-dimensional Double, while KEIC2 and KEIC2D are Single. KEIC1MASU
    ''' and KEIC1MASUD stay Double.
    ''' </summary>
    Public KEIC1(,,,) As Double
    Public KEIC1D(,,,) As Double
    Public CAA(,,) As Double
    Public HeightLevel(,,) As Double
    Public HeightLevelBackup(,,) As Double
    Public HLL(,,,) As Double
    Public HLLOLD(,,,) As Double
    Public R(,,) As Double
    Public RMOTO(,,) As Double
    Public RI(,,) As Double
    Public ID11(,) As Long
    ''' <summary>
    ''' FlowHorizontal through HFVVT are three-dimensional Double. HFVHMASU, HFVFMASU, HFVVMASU and
    ''' the TOSHI arrays near the end are four-dimensional, so an element moved between the two
    ''' groups needs one extra index.
    ''' </summary>
    Public FlowHorizontal(,,) As Double
    Public FlowFront(,,) As Double
    Public FlowVertical(,,) As Double
    Public FlowHorizontalSample(,,) As Double
    Public HFVFS(,,) As Double
    Public HFVVS(,,) As Double
    Public FlowHorizontalSaved(,,) As Double
    Public FlowFrontSaved(,,) As Double
    Public FlowVerticalSaved(,,) As Double
    Public HFVFSS(,,) As Double
    Public HFVVSS(,,) As Double
    Public HFVHT(,,) As Double
    Public HFVFT(,,) As Double
    Public HFVVT(,,) As Double

    Public HOVERFLOW(,) As Double
    Public HOVERLENGH(,) As Double

    Public PC(,,) As Double
    Public REI(,,) As Double
    Public REIRV(,,) As Double
    Public PCSIN(,,) As Double
    Public HqValues(,,,) As Double
    Public PCS(,,) As Double
    Public PCSD(,) As Double
    Public PageOffsets() As Double

    Public PoXValues(,,) As Double
    Public POMAX(,,) As Double
    Public POHOR(,,) As Double
    Public POSIN(,,) As Double
    Public PCGSUM(,) As Double
    Public PCG(,,) As Double
    Public PCGHYDR(,,) As Double
    ''' <summary>
    ''' ODMY is a one-dimensional Single array, while RDMY1 and RDMY2 are one-dimensional Double.
    ''' IKESOKO, declared between them, is a two-dimensional Integer array.
    ''' </summary>
    Public ODMY() As Single
    Public PvsValues(,) As Double
    Public PmhValues(,) As Double
    Public MHYP(,,,) As Double
    Public HypoOutput(,) As Double
    Public HypoCapacity(,) As Double
    Public HypoSlope(,) As Double
    Public MHYPOALL(,) As Double
    Public MHYPSALL(,) As Double
    Public PhValues(,) As Double
    Public PgValues(,) As Double
    Public PvValues(,) As Double
    Public PHMAX(,,) As Double
    Public PFMAX(,,) As Double
    Public PVMAX(,,) As Double
    Public RDMY1() As Double
    Public IKESOKO(,) As Integer
    Public RDMY2() As Double

    Public KVC1(,,) As Double
    Public KVC2(,,) As Double
    Public KVC3(,,) As Double
    Public KQC1(,,) As Double
    Public KQC2(,,) As Double
    Public KQC3(,,) As Double
    Public KRC1(,,) As Double
    Public KRC2(,,) As Double
    Public KRC3(,,) As Double
    Public KRC4(,,) As Double
    ''' <summary>
    ''' KTAISEKI and KYORYO are three-dimensional, while KTAISEKIG and KYORYOG above them are
    ''' two-dimensional. All four are Double.
    ''' </summary>
    Public KTAISEKI(,,) As Double
    Public KYORYO(,,) As Double

    Public KUUGEKICHO1(,,) As Double
    Public KUUGEKICHO2(,,) As Double
    Public KUUGEKICHO3(,,) As Double
    Public KUUGEKICHOM1(,,) As Double
    Public KUUGEKICHOM2(,,) As Double
    Public KUUGEKICHOM3(,,) As Double
    Public KUUGEKICHOM4(,,) As Double
    ''' <summary>
    ''' These have two dimensions while the KUUGEKICHO and KUUGEKICHOM arrays above have three, so
    ''' an index pattern written for one set cannot be reused on the other.
    ''' </summary>
    Public KUUGEKICHOT1(,) As Double
    Public KUUGEKICHOT2(,) As Double
    Public KUUGEKICHOT3(,) As Double
    Public KUUGEKICHOT4(,) As Double

    Public SUITO1(,,) As Double
    Public SUITO2(,,) As Double
    Public SUITO3(,,) As Double
    Public SUITOM1(,,) As Double
    Public SUITOM2(,,) As Double
    Public SUITOM3(,,) As Double
    Public SUITOM4(,,) As Double
    Public SUITOM5(,,) As Double
    ''' <summary>
    ''' SUITOM6 and SUITOM7 are two-dimensional while the SUITO arrays above are three-dimensional.
    ''' The same index rule applies as for the KUUGEKICHOT arrays.
    ''' </summary>
    Public SUITOM6(,) As Double
    Public SUITOM7(,) As Double

    ''' <summary>
    ''' SVVS, IKKEI, IXX, IXX1 through IXX3, IKEI1 and IKEI2 are one-dimensional Double arrays,
    ''' while IRRI is two-dimensional Double.
    ''' </summary>
    Public SVVS() As Double
    Public IKKEI() As Double
    Public IXX1() As Double
    Public IXX2() As Double
    Public IXX3() As Double

    Public IRRI(,) As Double
    Public IXX() As Double
    Public IKEI1() As Double
    Public IKEI2() As Double
    ''' <summary>
    ''' The Kouzibaki fields mix types: KouzibakiControl and KouzibakiNumber are Integer,
    ''' KouzibakiRa, KouzibakiRb and KouzibakiCa are Double, and KouzibakiRn, KouzibakiRm and
    ''' KouzibakiFca are Single.
    ''' </summary>
    Public KouzibakiControl As Integer
    Public KouzibakiRa As Double
    Public KouzibakiRb As Double
    Public KouzibakiRn As Single
    Public KouzibakiRm As Single
    Public KouzibakiCa As Double
    Public KouzibakiFca As Single
    Public HTOTATU As Single
    Public HKEIC As Single
    Public KouzibakiYoyu As Single
    Public HUPL As Single
    Public KouzibakiDnl As Single
    Public HKAKUR As Single
    Public HVER As Single
    ''' <summary>
    ''' HKANEN is Integer among Single H fields, so a value such as 2.6 stored here becomes 3.
    ''' </summary>
    Public HKANEN As Integer
    Public KouzibakiRatio As Single
    Public KouzibakiRatio2 As Single
    Public HKYODO1 As Double
    Public HKYODO2 As Double
    Public HRYURYO1 As Double
    Public HRYURYO2 As Double
    Public HHABAL As Single
    Public HHHWL As Single
    Public KouzibakiNumber As Integer
    Public ITOMASHAZEN As Single
    Public RITRTT As Single
    Public RITSNO As Single
    Public RITRAA As Single
    Public RITRBB As Single
    ''' <summary>
    ''' RITRNN is String among the Single RITR fields. Combining it with RITRAA through + converts
    ''' the text at run time and throws InvalidCastException when the text is not a number.
    ''' </summary>
    Public RITRNN As String
    Public RTITOL As String
    Public RISINKI As Integer
    Public RPGNAME As String
    Public SourcePath As String
    Public RDIR As String
    Public RNAME As String
    Public RZ8 As String
    Public RZ9 As String
    Public ITANIS As String
    Public REKIBS As String
    Public REKIES As String
    Public NENES As String
    Public ISIKIS As String
    Public RNDMYS As String
    Public IHOTS As String
    Public CCS As String
    Public NENBS As String

    Public Icheckf As Integer
    Public EndIndex As Integer
    ''' <summary>
    ''' DecimalPointPos holds a character position. VB's InStr counts positions from 1 and returns 0
    ''' for not found, while String.IndexOf counts from 0 and returns -1, so the stored number means
    ''' different things depending on which call produced it.
    ''' </summary>
    Public DecimalPointPos As Integer
    Public ParameterSetCount As Integer

    Public I0 As Integer
    Public I01 As Integer
    Public I02 As Integer
    Public ID1R As Integer
    Public N5 As Integer
    Public ISTALR As Integer
    Public IX As Integer
    Public IX1 As Integer
    Public IX2 As Integer
    Public IY1 As Integer
    Public IY2 As Integer
    Public IUHYOJI As Integer
    Public LCAL As Integer
    Public ICONTO As Integer
    Public ITANI As Integer
    Public IREKI As Integer
    Public IJKN As Integer
    Public IJKM As Integer
    Public IGBLS As Integer
    Public GroupSetting2 As Integer
    Public ISIKIR As Integer
    Public ISDR As Integer
    Public JJJ As Integer
    Public CalcPhase As Integer
    Public IGRAF As Integer
    Public IGR1 As Integer
    Public IGR2 As Integer
    Public IGRAHUK As Integer
    Public ICOMC As Integer
    Public ICOMD As Integer
    Public IKAPSU As Integer
    Public IHASPASS As Integer
    Public DUMY As Single
    Public RVER As Single
    ''' <summary>
    ''' LogX and LogY are Single. Math.Log gives negative Infinity for 0 and NaN for a negative
    ''' argument, and either value carries into every later result built from it.
    ''' </summary>
    Public LogX As Single
    Public LogY As Single
    ''' <summary>
    ''' Starts at 0. Dividing a Single by zero does not throw: it gives Infinity, or NaN for 0 / 0,
    ''' and that value then carries into every later result built from it.
    ''' </summary>
    Public Denominator As Single
    Public Residual As Single
    Public SumX As Double
    ''' <summary>
    ''' SumX is Double, but the squared and cross sums are Single and keep only about 7 significant
    ''' digits. For example, 12345.67 squared is 152415567.75, and stored as Single it becomes
    ''' 152415568.
    ''' </summary>
    Public SumSquaredX As Single
    Public SumSquaredXY As Single
    Public SumXY As Single
    ''' <summary>
    ''' SumSquaredResidual and BestError are Double, unlike the Single squared and cross sums above
    ''' them.
    ''' </summary>
    Public SumSquaredResidual As Double
    Public BestError As Double
    Public RTTDMY As Single
    Public RADMY As Double
    Public RBDMY As Double
    Public RBDMY1 As Double
    Public RBDMY2 As Double
    Public RIDMY As Double
    Public RIDMYOLD As Double
    ''' <summary>
    ''' Four-dimensional Double arrays take 8 bytes per element. An upper bound of 19 in every
    ''' dimension gives 160,000 elements, about 1.28 MB.
    ''' </summary>
    Public EstimatedValues(,,,) As Double
    ''' <summary>
    ''' ResponseOffset, ResponseScale and RITSD are three-dimensional Double, one rank below
    ''' EstimatedValues.
    ''' </summary>
    Public ResponseOffset(,,) As Double
    Public ResponseScale(,,) As Double
    Public RITSD(,,) As Double
    ''' <summary>
    ''' ExponentWeights is Single. Math.Exp returns Double, and any result above about 3.4 × 10^38
    ''' becomes Infinity when stored here; Math.Exp(89) is about 4.5 × 10^38, so it already
    ''' overflows.
    ''' </summary>
    Public ExponentWeights(,,) As Single
    ''' <summary>
    ''' RowRatios and QuantityBuffer are one-dimensional Single arrays. QRYS below is
    ''' one-dimensional String, so after ReDim its elements start as Nothing.
    ''' </summary>
    Public RowRatios() As Single
    Public QuantityBuffer() As Single
    Public QRYS() As String
    Public FUTOFRUDEH As Single
    Public FUTOGOSA As Single
    Public FUTOALPN As Single
    Public FUTOALP As Single
    Public FUTOM As Single
    ''' <summary>
    ''' FUTOTANFUKU, FUTOHHB and IFRSUISIN are Integer, while the other FUTO scalars around them are
    ''' Single.
    ''' </summary>
    Public FUTOTANFUKU As Integer

    Public FUTOHHB As Integer
    Public FUTOBIGINH As Single
    Public IFRSUISIN As Integer
    Public FutoryuS As String
    ''' <summary>
    ''' FUTOBNO is a one-dimensional String array. FUTODX through FUTOFRUDE are one-dimensional
    ''' Single, except FUTOQ, which is Double.
    ''' </summary>
    Public FUTOBNO() As String
    Public FUTODX() As Single
    Public FUTOSOD() As Single
    Public FUTOHB() As Single
    Public FUTOB() As Single
    Public FUTOSL() As Single
    Public FUTOSR() As Single
    Public FUTOHF() As Single
    Public FUTOHR() As Single
    Public FUTOBL() As Single
    Public FUTOBR() As Single
    Public FUTOSSL() As Single
    Public FUTOSSR() As Single
    Public FUTOHUL() As Single
    Public FUTOHUR() As Single
    Public FUTOH() As Single
    Public FUTOQ() As Double
    Public FUTOXZAH() As Single
    Public FUTOYZAH() As Single
    Public FUTOIDAN() As Single
    Public FUTOV() As Single
    Public FUTOS() As Single
    Public FUTOWB() As Single
    Public FUTOAB2() As Single
    Public FUTORBB() As Single
    Public FUTOFRUDE() As Single
    ''' <summary>
    ''' SintoryoS is a three-dimensional String array, so its elements start as Nothing after ReDim.
    ''' </summary>
    Public SintoryoS(,,) As String
    Public SINTOKANBNN As String
    Public SINTOKANBNVER As Single
    Public STKYODOM As Double
    ''' <summary>
    ''' SISHORIKU is Integer, while STCA through STKYODO and STKYODOM are Double.
    ''' </summary>
    Public SISHORIKU As Integer
    Public STCA As Double
    Public STCA1 As Double
    Public STCA2 As Double
    Public STTREN As Double
    Public STMASU As Double
    Public STHOSO As Double
    Public STQSIN As Double
    Public STKYODO As Double
    Public FcCalcMethod As Integer
    ''' <summary>
    ''' ITOSHI is a two-dimensional Integer array, while IHFVTOSHI near the end is
    ''' three-dimensional.
    ''' </summary>
    Public ITOSHI(,) As Integer

    ''' <summary>
    ''' Within each base and D pair below, the rank and element type match: Double with Double,
    ''' Single with Single, Integer with Integer. Element copies between a pair therefore keep their
    ''' full value.
    ''' </summary>
    Public IORSUMASU(,,) As Integer
    Public IORIFMASU(,) As Integer
    Public HLMASUD(,,,) As Double
    Public MasuHeight(,,,) As Double
    Public HORYUNAMEMASUD(,,,) As String
    Public HORYUNAMEMASU(,,,) As String
    Public IORDMNMASUD(,,,) As Integer
    Public IORDMNMASU(,,,) As Integer
    Public LBMASUD(,,,) As Single
    Public LBMASU(,,,) As Single
    Public ENMASU(,,,) As Single
    Public DLMASUD(,,,) As Single
    Public DLMASU(,,,) As Single
    Public KEIC1MASUD(,,,) As Double
    Public KEIC1MASU(,,,) As Double
    Public KEIC2MASUD(,,,) As Single
    Public KEIC2MASU(,,,) As Single
    Public DRAINLMASUD(,,,) As Single
    Public DRAINLMASU(,,,) As Single
    Public KUGEKIMASUD(,,,) As Single
    Public KUGEKIMASU(,,,) As Single
    Public EIKYOKEISU1MASUD(,,,) As Single
    Public EIKYOKEISU1MASU(,,,) As Single
    Public EIKYOKEISU2MASUD(,,,) As Single
    Public EIKYOKEISU2MASU(,,,) As Single
    ''' <summary>
    ''' IHVCSUMASU is a three-dimensional Integer array, whereas IHVCSUS is an Integer scalar.
    ''' </summary>
    Public IHVCSUMASU(,,) As Integer
    Public HFVHMASU(,,,) As Double
    Public HFVFMASU(,,,) As Double
    Public HFVVMASU(,,,) As Double
    Public IHFVTOSHI(,,) As Integer
    Public HFVHTOSHI(,,,) As Double
    Public HFVFTOSHI(,,,) As Double
    Public HFVVTOSHI(,,,) As Double
    ''' <summary>
    ''' PCQ and POQ are three-dimensional Double arrays, the same rank and type as PC and POMAX.
    ''' </summary>
    Public PCQ(,,) As Double
    Public POQ(,,) As Double
End Module
End Namespace
