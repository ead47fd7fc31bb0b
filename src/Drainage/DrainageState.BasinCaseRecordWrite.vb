' Writes the basin case selected by CurrentRow and ColumnIndex2 to the option file as Shift_JIS
' text, one GeneralUtilities.SaveData call per record. The record order is fixed: header and
' counts, cross-section pairs, rain and shape settings, 11-row level tables, flow curves, filler
' rows, per-section coefficients, an optional river block gated by IKASENSUII and nested flags,
' routing tables, and then either a block written by BasinState or the MASU block, chosen by
' QphTable. Each variable-length block follows the record that holds its count, and some counts
' (IFCA, Counts, IORIF, HvCountSaved) sit inside larger records written earlier. The method also
' changes shared state: it stamps the version and name, may raise DataCountTable, reassigns
' RowIndex and ColumnIndex, and leaves the caller's fillValue at zero.
Option Strict Off
Option Explicit On

Namespace Drainage
Partial Module DrainageState
	
    ''' <summary>
    ''' dataCount is only read here, to raise the stored count. fillValue is passed ByRef and is
    ''' always set to 0 before it is written, so the caller's variable is zero afterwards.
    ''' </summary>
    Private Sub SaveOptionFile(ByRef dataCount As Long, ByRef fillValue As Long)

        Dim K, I As Integer
        Dim J As Object
        Dim k2, L2 As Integer
        ' The loop counters i9, j9 and k9 are Single. With whole-number counts they still step 1,
        ' 2, 3 and so on up to the count.
        Dim i9, j9, k9 As Single


        ' Passing False as the append argument truncates any existing file at the option path.
        ' Using disposes the writer even if a SaveData call throws partway, which can leave a
        ' partly written file.
        Using sw As New System.IO.StreamWriter(GeneralUtilities.GetOptionPath, False, System.Text.Encoding.GetEncoding("shift_jis"))

            ' The version and program name are written into the shared arrays before the header
            ' record, so the in-memory case and the file header agree after the save.
            FormatVersion(CurrentRow, ColumnIndex2) = VERCON
            PNAME(CurrentRow, ColumnIndex2) = "BO-GEN-I"

            ' The stored count only grows. For example, a stored 40 with a dataCount of 25 stays
            ' 40, while a dataCount of 60 replaces it with 60.
            If dataCount > DataCountTable(CurrentRow, ColumnIndex2) Then
                DataCountTable(CurrentRow, ColumnIndex2) = dataCount
            End If

            GeneralUtilities.SaveData(sw, FormatVersion(CurrentRow, ColumnIndex2), PNAME(CurrentRow, ColumnIndex2))
            GeneralUtilities.SaveData(sw, DataCountTable(CurrentRow, ColumnIndex2), OffsetCount(CurrentRow, ColumnIndex2), RecordCount(CurrentRow, ColumnIndex2))
            GeneralUtilities.SaveData(sw, TITOL(CurrentRow, ColumnIndex2), YNAME(CurrentRow, ColumnIndex2), IFCA(CurrentRow, ColumnIndex2), CA(CurrentRow, ColumnIndex2), FCA(CurrentRow, ColumnIndex2), ArrivalTimes(CurrentRow, ColumnIndex2), DY2, QC(CurrentRow, ColumnIndex2), CategoryNames(CurrentRow, ColumnIndex2), HKARA(CurrentRow, ColumnIndex2))

            ' IFCA was written in the record above, so this block has exactly IFCA pairs. If IFCA
            ' is 0 or negative, no pairs are written.
            For K = 1 To IFCA(CurrentRow, ColumnIndex2)
                GeneralUtilities.SaveData(sw, CAA(CurrentRow, ColumnIndex2, K), FCAA(CurrentRow, ColumnIndex2, K))
            Next K

            ' This record holds ShapeCode and Counts, which decide whether the per-step series
            ' below is written and how long it is.
            GeneralUtilities.SaveData(sw, ShapeCode(CurrentRow, ColumnIndex2), ITK(CurrentRow, ColumnIndex2), R48(CurrentRow, ColumnIndex2), R72(CurrentRow, ColumnIndex2), ITAN(CurrentRow, ColumnIndex2), KTAN(CurrentRow, ColumnIndex2), TT(CurrentRow, ColumnIndex2), ITKL(CurrentRow, ColumnIndex2), ElapsedHours(CurrentRow, ColumnIndex2), R72O(CurrentRow, ColumnIndex2), IR(CurrentRow, ColumnIndex2), IRT(CurrentRow, ColumnIndex2), RA1(CurrentRow, ColumnIndex2), RB1(CurrentRow, ColumnIndex2), RN1(CurrentRow, ColumnIndex2), RA2(CurrentRow, ColumnIndex2), RB2(CurrentRow, ColumnIndex2), RN2(CurrentRow, ColumnIndex2), RA3(CurrentRow, ColumnIndex2), RB3(CurrentRow, ColumnIndex2), RN3(CurrentRow, ColumnIndex2), RM1(CurrentRow, ColumnIndex2), RM2(CurrentRow, ColumnIndex2), RM3(CurrentRow, ColumnIndex2), Counts(CurrentRow, ColumnIndex2), RPCHMOTO(CurrentRow, ColumnIndex2), CH(CurrentRow, ColumnIndex2), QphTable(CurrentRow, ColumnIndex2), QuarterPitch(CurrentRow, ColumnIndex2), IKANEN(CurrentRow, ColumnIndex2), Dates(CurrentRow, ColumnIndex2), Times(CurrentRow, ColumnIndex2), DateEnds(CurrentRow, ColumnIndex2), JHME(CurrentRow, ColumnIndex2), PATTERNNO, IRG(CurrentRow, ColumnIndex2), PATTERNBAI)

            ' Only shape code 5 adds the per-step source values, dates and times, one record for
            ' each of Counts entries. Other shape codes write nothing here.
            If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                For K = 1 To Counts(CurrentRow, ColumnIndex2)
                    GeneralUtilities.SaveData(sw, RMOTO(CurrentRow, ColumnIndex2, K), SourceDates(CurrentRow, ColumnIndex2, K), SourceTimes(CurrentRow, ColumnIndex2, K))
                Next K
            End If

            ' IORIF, written here, sets the column count of the 11-row table two loops below.
            GeneralUtilities.SaveData(sw, IORSU(CurrentRow, ColumnIndex2), IORIF(CurrentRow, ColumnIndex2))

            'added 20141202

            For I = 1 To 11
                ' Always 11 records, one value each, whatever the counts.
                GeneralUtilities.SaveData(sw, HeightLevelBackup(CurrentRow, ColumnIndex2, I))
            Next I

            ' RowIndex and ColumnIndex are not declared in this method, so these loops overwrite
            ' them and leave them past their last values. Later blocks reuse them the same way.
            For RowIndex = 1 To 11
                For ColumnIndex = 1 To IORIF(CurrentRow, ColumnIndex2)
                    ' Each cell of the 11 × IORIF grid gives two records: this one, which includes
                    ' DY2 at a fixed position, and the HIMON values on the next line. The rows are
                    ' written in order, with the columns of each row grouped together.
                    GeneralUtilities.SaveData(sw, IORDMND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex), DepthLevelBackup(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex), LimitBoundBackup(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex), KEIC1D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex), KEIC2D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex), HORYUNAMED(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex), DRAINLD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex), KUGEKID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex), EIKYOKEISU1D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex), EIKYOKEISU2D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex), DY2, ISINICHID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex), TEKIGOSUITOD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex))
                    'added 20150925
                    GeneralUtilities.SaveData(sw, HIMONLD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex), HIMONRD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex), HIMONND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex))
                Next ColumnIndex
            Next RowIndex

            ' HvCountSaved opens this record and sets how many saved flow triples follow.
            GeneralUtilities.SaveData(sw, HvCountSaved(CurrentRow, ColumnIndex2), IHFV(CurrentRow, ColumnIndex2), IHFVPCH(CurrentRow, ColumnIndex2), HFVPCH(CurrentRow, ColumnIndex2))

            ' Writes one record of horizontal, front and vertical values for each saved entry.
            For k2 = 1 To HvCountSaved(CurrentRow, ColumnIndex2)
                GeneralUtilities.SaveData(sw, FlowHorizontalSaved(CurrentRow, ColumnIndex2, k2), FlowFrontSaved(CurrentRow, ColumnIndex2, k2), FlowVerticalSaved(CurrentRow, ColumnIndex2, k2))
            Next k2

            ' HvCountOld opens this record and sets the length of the sample table below.
            GeneralUtilities.SaveData(sw, HvCountOld(CurrentRow, ColumnIndex2), ITAISA(CurrentRow, ColumnIndex2), TAISA(CurrentRow, ColumnIndex2), MASU(CurrentRow, ColumnIndex2), FKARA(CurrentRow, ColumnIndex2), VKARA(CurrentRow, ColumnIndex2))

            ' The sample table is written in the same triple layout as the saved table above it.
            For L2 = 1 To HvCountOld(CurrentRow, ColumnIndex2)
                GeneralUtilities.SaveData(sw, FlowHorizontalSample(CurrentRow, ColumnIndex2, L2), HFVFS(CurrentRow, ColumnIndex2, L2), HFVVS(CurrentRow, ColumnIndex2, L2))
            Next L2

            ' These four filler records hold 5, 5, 9 and 9 copies of DY1, DY2, DY3 and DY4, which
            ' keeps the following records at fixed positions.
            GeneralUtilities.SaveData(sw, DY1, DY1, DY1, DY1, DY1)
            GeneralUtilities.SaveData(sw, DY2, DY2, DY2, DY2, DY2)
            GeneralUtilities.SaveData(sw, DY3, DY3, DY3, DY3, DY3, DY3, DY3, DY3, DY3)
            GeneralUtilities.SaveData(sw, DY4, DY4, DY4, DY4, DY4, DY4, DY4, DY4, DY4)

            'Add 20141028

            GeneralUtilities.SaveData(sw, ISINHYO(CurrentRow, ColumnIndex2), CA1(CurrentRow, ColumnIndex2), CA2(CurrentRow, ColumnIndex2), FCA1(CurrentRow, ColumnIndex2), FCA2(CurrentRow, ColumnIndex2), KRCS1(CurrentRow, ColumnIndex2), KRCS2(CurrentRow, ColumnIndex2), _
						KRCS3(CurrentRow, ColumnIndex2), KQCS1(CurrentRow, ColumnIndex2), KQCS2(CurrentRow, ColumnIndex2), KQCS3(CurrentRow, ColumnIndex2), KFC(CurrentRow, ColumnIndex2), KFCC(CurrentRow, ColumnIndex2), KRCCS(CurrentRow, ColumnIndex2), KTEIMENG(CurrentRow, ColumnIndex2), _
						KTAISEKIG(CurrentRow, ColumnIndex2), KYORYOG(CurrentRow, ColumnIndex2))

            'added 20150929
            GeneralUtilities.SaveData(sw, IUSUISINTO, IENORIFIS, DUMY, DUMY, PATTERNERIA, PATTERNERIA2, DUMY, DUMY, DUMY, DUMY)


            'added 20150925
            For K = 1 To IFCA(CurrentRow, ColumnIndex2)
                ' This is a second pass over the IFCA sections, with two records per section. The
                ' first record holds the per-section coefficients and dimensions.
                GeneralUtilities.SaveData(sw, KRYU(CurrentRow, ColumnIndex2, K), KIKEMEI(CurrentRow, ColumnIndex2, K), KVC1(CurrentRow, ColumnIndex2, K), KVC2(CurrentRow, ColumnIndex2, K), KVC3(CurrentRow, ColumnIndex2, K), KQC1(CurrentRow, ColumnIndex2, K), KQC2(CurrentRow, ColumnIndex2, K), KQC3(CurrentRow, ColumnIndex2, K), KRC1(CurrentRow, ColumnIndex2, K), KRC2(CurrentRow, ColumnIndex2, K), KRC3(CurrentRow, ColumnIndex2, K), KRC4(CurrentRow, ColumnIndex2, K), KTEIMEN(CurrentRow, ColumnIndex2, K), KTAKASA(CurrentRow, ColumnIndex2, K), KKURITU(CurrentRow, ColumnIndex2, K), KTAISEKI(CurrentRow, ColumnIndex2, K), KYORYO(CurrentRow, ColumnIndex2, K))
                ' SINTOMODEL is indexed only by case, so the same value is repeated at the start
                ' of this record for every section.
                GeneralUtilities.SaveData(sw, SINTOMODEL(CurrentRow, ColumnIndex2), KUUGEKICHO1(CurrentRow, ColumnIndex2, K), KUUGEKICHO2(CurrentRow, ColumnIndex2, K), KUUGEKICHO3(CurrentRow, ColumnIndex2, K), KUUGEKICHOM1(CurrentRow, ColumnIndex2, K), KUUGEKICHOM2(CurrentRow, ColumnIndex2, K), KUUGEKICHOM3(CurrentRow, ColumnIndex2, K), SUITO1(CurrentRow, ColumnIndex2, K), SUITO2(CurrentRow, ColumnIndex2, K), SUITO3(CurrentRow, ColumnIndex2, K))
            Next K

            'Add 20150219  'IKASeN

            GeneralUtilities.SaveData(sw, IKASENSUII)
            ' IKASENSUII is a module-wide switch and is not read from the case arrays. It was
            ' written just above, so the case arrays are consulted only when it equals 1, and the
            ' same value appears again in the trailer record.
            If IKASENSUII = 1 Then
                GeneralUtilities.SaveData(sw, IKASEN(CurrentRow, ColumnIndex2))
                ' The per-case IKASEN flag is written first and, only when it equals 1, followed
                ' by the mode and formula codes.
                If IKASEN(CurrentRow, ColumnIndex2) = 1 Then
                    GeneralUtilities.SaveData(sw, IKASENAM(CurrentRow, ColumnIndex2), KASENKOUUSIKI(CurrentRow, ColumnIndex2))
                    ' When IKASENAM is 1, the river geometry block below is written. Any other
                    ' value writes the input list in the Else branch.
                    If IKASENAM(CurrentRow, ColumnIndex2) = 1 Then
                        ' Only formula code 2 writes the rain and basin parameter record. The
                        ' section geometry after End If is written for every formula code while
                        ' IKASENAM is 1.
                        If KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 2 Then
                            ' DepthList is indexed by CurrentRow alone, so every column of the
                            ' same row writes the same value here.
                            GeneralUtilities.SaveData(sw, HakeiIndex(CurrentRow, ColumnIndex2), Rain48Values(CurrentRow, ColumnIndex2), Rain72Values(CurrentRow, ColumnIndex2), ITANKSN(CurrentRow, ColumnIndex2), KTANKSN(CurrentRow, ColumnIndex2), TimeTableNames(CurrentRow, ColumnIndex2), ReservoirIndex(CurrentRow, ColumnIndex2), TkValues(CurrentRow, ColumnIndex2), Rain72OldValues(CurrentRow, ColumnIndex2), RainIndex(CurrentRow, ColumnIndex2), RainGroupIndex(CurrentRow, ColumnIndex2), RainTimeIndex(CurrentRow, ColumnIndex2), AreaValueA(CurrentRow, ColumnIndex2), BasinValueA(CurrentRow, ColumnIndex2), RainValueA(CurrentRow, ColumnIndex2), MoistureValueA(CurrentRow, ColumnIndex2), AreaValueB(CurrentRow, ColumnIndex2), BasinValueB(CurrentRow, ColumnIndex2), RainValueB(CurrentRow, ColumnIndex2), MoistureValueB(CurrentRow, ColumnIndex2), AreaValueC(CurrentRow, ColumnIndex2), BasinValueC(CurrentRow, ColumnIndex2), RainValueC(CurrentRow, ColumnIndex2), MoistureValueC(CurrentRow, ColumnIndex2), CalcCounts(CurrentRow, ColumnIndex2), ChValues(CurrentRow, ColumnIndex2), IKANENKSN(CurrentRow, ColumnIndex2), CalcDates(CurrentRow, ColumnIndex2), CalcTimes(CurrentRow, ColumnIndex2), CalcDateEnds(CurrentRow, ColumnIndex2), CalcTimeEnds(CurrentRow, ColumnIndex2), DepthIndex(CurrentRow, ColumnIndex2), DepthList(CurrentRow))
                            GeneralUtilities.SaveData(sw, CalcSteps(CurrentRow, ColumnIndex2))
                            ' This follows the ShapeCode = 5 rule above. Waveform 5 appends
                            ' CalcCounts per-step records, using CalcCounts from the record above.
                            If HakeiIndex(CurrentRow, ColumnIndex2) = 5 Then
                                For K = 1 To CalcCounts(CurrentRow, ColumnIndex2)
                                    GeneralUtilities.SaveData(sw, RKSNMOTO(CurrentRow, ColumnIndex2, K), DateSlotValues(CurrentRow, ColumnIndex2, K), SeriesTimes(CurrentRow, ColumnIndex2, K))
                                Next K
                            End If
                        End If
                        ' IFCARV is written before its pairs and sets the number of area and
                        ' float-area records that follow.
                        GeneralUtilities.SaveData(sw, IFCARV(CurrentRow, ColumnIndex2))
                        For K = 1 To IFCARV(CurrentRow, ColumnIndex2)
                            GeneralUtilities.SaveData(sw, CAARV(CurrentRow, ColumnIndex2, K), FloatCrossAreaByStep(CurrentRow, ColumnIndex2, K))
                        Next K
                        ' The four-dimensional arrays are always read at index (1, 1) here, so
                        ' only that slot of each array is saved.
                        GeneralUtilities.SaveData(sw, ITANFUKURV(CurrentRow, ColumnIndex2, 1, 1), CARV(CurrentRow, ColumnIndex2), FCARV(CurrentRow, ColumnIndex2), TransverseValues(CurrentRow, ColumnIndex2))
                        GeneralUtilities.SaveData(sw, HeadLeftValues(CurrentRow, ColumnIndex2), BasinRainValues(CurrentRow, ColumnIndex2, 1, 1), HeadLeftRainValues(CurrentRow, ColumnIndex2, 1, 1), HeadRightRainValues(CurrentRow, ColumnIndex2, 1, 1), HeadUpLeftValues(CurrentRow, ColumnIndex2, 1, 1), HURRV(CurrentRow, ColumnIndex2, 1, 1), _
                                         BankLeftValues(CurrentRow, ColumnIndex2, 1, 1), BankRightValues(CurrentRow, ColumnIndex2, 1, 1), DepthLeftValues(CurrentRow, ColumnIndex2, 1, 1), DepthRightValues(CurrentRow, ColumnIndex2, 1, 1), UpLeftValues(CurrentRow, ColumnIndex2, 1, 1), URRV(CurrentRow, ColumnIndex2, 1, 1), SLOP(CurrentRow, ColumnIndex2, 1, 1), SodValues(CurrentRow, ColumnIndex2, 1, 1))
                        GeneralUtilities.SaveData(sw, IDANRV(CurrentRow, ColumnIndex2, 1, 1))
                        ' IDANRV(…, 1, 1), written just above, sets how many X/Y history points
                        ' follow for that same (1, 1) slot.
                        For i9 = 1 To IDANRV(CurrentRow, ColumnIndex2, 1, 1)
                            GeneralUtilities.SaveData(sw, XZAxisHistory(CurrentRow, ColumnIndex2, 1, 1, i9), YZAxisHistory(CurrentRow, ColumnIndex2, 1, 1, i9))
                        Next i9
                    Else
                        ' When IKASENAM is not 1, this writes a count and a pattern value, then
                        ' KASENSUII_INPNO single-value input records.
                        GeneralUtilities.SaveData(sw, KASENSUII_INPNO(CurrentRow, ColumnIndex2), KASENSUII_INPPT(CurrentRow, ColumnIndex2))
                        For j9 = 1 To KASENSUII_INPNO(CurrentRow, ColumnIndex2)
                            GeneralUtilities.SaveData(sw, KASENSUII_INPUT(CurrentRow, ColumnIndex2, j9))
                        Next j9
                    End If
                End If
            End If

            ' This routing block uses two tables. The first is a count followed by Q/S pairs. The
            ' second is a count followed by rows of one Q value and then three S values, each
            ' written as its own record.
            GeneralUtilities.SaveData(sw, RRLK(CurrentRow, ColumnIndex2), RRLN(CurrentRow, ColumnIndex2), RRLS1MAX(CurrentRow, ColumnIndex2))
            GeneralUtilities.SaveData(sw, RRLQS2N(CurrentRow, ColumnIndex2))
            For k9 = 1 To RRLQS2N(CurrentRow, ColumnIndex2)
                GeneralUtilities.SaveData(sw, RRLQ2(CurrentRow, ColumnIndex2, k9), RRLS2(CurrentRow, ColumnIndex2, k9))
            Next k9
            GeneralUtilities.SaveData(sw, RRLQSN(CurrentRow, ColumnIndex2))
            ' For example, if RRLQSN is 2, this writes RRLQQ(1), then RRLSS(1,1..3), then
            ' RRLQQ(2), then RRLSS(2,1..3), which is eight records in total.
            For RowIndex = 1 To RRLQSN(CurrentRow, ColumnIndex2)
                GeneralUtilities.SaveData(sw, RRLQQ(CurrentRow, ColumnIndex2, RowIndex))
                For ColumnIndex = 1 To 3
                    GeneralUtilities.SaveData(sw, RRLSS(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex))
                Next ColumnIndex
            Next RowIndex

            'RUTO

            GeneralUtilities.SaveData(sw, TOTATUCSU(CurrentRow, ColumnIndex2))
            ' J is declared as Object, so this loop counter is late-bound. It still steps 1 to
            ' TOTATUCSU, writing one time and value pair each time.
            For J = 1 To TOTATUCSU(CurrentRow, ColumnIndex2)
                GeneralUtilities.SaveData(sw, RRLT(CurrentRow, ColumnIndex2, J), RRLA(CurrentRow, ColumnIndex2, J))
            Next J

            ' Table codes 11, 12 and 13 hand this part of the file to BasinState, which writes to
            ' the same open stream. Every other code writes the MASU block, including the
            ' IPEAKCUTV record.
            If QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12 Or QphTable(CurrentRow, ColumnIndex2) = 13 Then

                ' This call writes through sw at the current position, so whatever it writes goes
                ' between the TOTATUCSU table and the trailer record.
                BasinState.BOCHO2_kfileWrite(sw)

            Else

                GeneralUtilities.SaveData(sw, ITOSHI(CurrentRow, ColumnIndex2))
                'NASU
                '20130805
                GeneralUtilities.SaveData(sw, IORIFMASU(CurrentRow, ColumnIndex2))

                ' IORIFMASU sets the outer loop count. Each pass writes its own IORSUMASU value,
                ' then 11 level records.
                For RowIndex = 1 To IORIFMASU(CurrentRow, ColumnIndex2)
                    GeneralUtilities.SaveData(sw, IORSUMASU(CurrentRow, ColumnIndex2, RowIndex))
                    For ColumnIndex = 1 To 11
                        ' These MASU arrays store the fixed 11-wide index before the table index,
                        ' which is the reverse of the IORDMND grid at the top. The loop still
                        ' writes the records row by row.
                        GeneralUtilities.SaveData(sw, HLMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), IORDMNMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), DLMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), LBMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), KEIC1MASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), KEIC2MASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), HORYUNAMEMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), DRAINLMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), KUGEKIMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), EIKYOKEISU1MASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), EIKYOKEISU2MASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), DY2)
                    Next ColumnIndex
                Next RowIndex
                'MASUKEI
                '20130327
                GeneralUtilities.SaveData(sw, BasinState.FlowRegimeType(CurrentRow, ColumnIndex2), BasinState.HEKARY(CurrentRow, ColumnIndex2), BasinState.SEKIATSU(CurrentRow, ColumnIndex2), BasinState.HABA(CurrentRow, ColumnIndex2), BasinState.HighWaterLevel(CurrentRow, ColumnIndex2), BasinState.KOBAIM2(CurrentRow, ColumnIndex2), BasinState.KOBAIN2(CurrentRow, ColumnIndex2), BasinState.KOBAIM1(CurrentRow, ColumnIndex2), BasinState.KOBAIN1(CurrentRow, ColumnIndex2))
                ' This is a second pass over the same IORIFMASU tables, after the BasinState
                ' parameter record. Each table writes its own IHVCSUMASU count before that many
                ' flow triples.
                For RowIndex = 1 To IORIFMASU(CurrentRow, ColumnIndex2)
                    GeneralUtilities.SaveData(sw, IHVCSUMASU(CurrentRow, ColumnIndex2, RowIndex))
                    For ColumnIndex = 1 To IHVCSUMASU(CurrentRow, ColumnIndex2, RowIndex)
                        GeneralUtilities.SaveData(sw, HFVHMASU(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), HFVFMASU(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex), HFVVMASU(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex))
                    Next ColumnIndex
                Next RowIndex

                ' ''added 20151111
                fillValue = 0
                ' fillValue was reset to 0 just above, so this record is IPEAKCUTV followed by a
                ' run of zero fields.
                GeneralUtilities.SaveData(sw, IPEAKCUTV(CurrentRow, ColumnIndex2), fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue)

            End If

            ' ''added 20151111
            fillValue = 0
            ' The reset to 0 just above is needed because the 11/12/13 branch skips the earlier
            ' reset. Without it, the caller's fillValue would be written into the zero slots. This
            ' trailer record mixes module-wide flags and counts with zero fields at fixed
            ' positions.
            GeneralUtilities.SaveData(sw, IFUGISHI, IMIEKEN, IkkSikiCount, KanShizuokaCount, IRYUSAPORO, IAREA1, IMIEKENR, fillValue, fillValue, IKASENSUII, fillValue, fillValue, fillValue, IKEDANSYO, IKASENHIMON, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, CutInterval, fillValue, IPEAKCUT, fillValue, IOHEIKIN, ExtraCountA, KouzibakiCode, IKKSIKITIME, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue, fillValue)

            GeneralUtilities.SaveData(sw, TPCHP)

            ' Close flushes the buffered text before the file is released. The Dispose call that
            ' Using makes at End Using is then redundant but harmless.
            sw.Close()
        End Using

    End Sub
End Module
End Namespace
