Imports RainStrength

Namespace Drainage
    Partial Module DrainageState

        ''' <summary>
        ''' Reads one basin's control data from the token list Lines. Reading starts at LinesIdx,
        ''' which is advanced past every value taken. The values go into the shared per-basin arrays
        ''' at (CurrentRow, ColumnIndex2). Returns 0 when loading reaches the end. Any other code
        ''' stops the load and is also stored in Ierror: 1 for a zero version or a PNAME other than
        ''' BO-GEN-I, and 2 for every other rejection. Most ByRef parameters act as working storage,
        ''' so the caller sees the last value written to each, including values that were read only
        ''' to move past them.
        ''' </summary>
        Function Sub1(ByRef Lines As List(Of FileData),
                      ByRef LinesIdx As Integer,
                      ByRef IB2D As Integer,
                      ByRef TPCHDMY As Single,
                      ByRef QPCHDMY As Single,
                      ByRef DDD As String,
                      ByRef JYEAR As Integer,
                      ByRef JMON As Integer,
                      ByRef JDAY As Integer,
                      ByRef JHR As Integer,
                      ByRef JMIN As Single,
                      ByRef IDMY1 As Integer,
                      ByRef IDMY2 As Integer,
                      ByRef IDMY3 As Integer,
                      ByRef BAYDMY As Single,
                      ByRef PATTERND As Single,
                      ByRef KFCDD1 As Double,
                      ByRef KFCDD2 As Double,
                      ByRef IKASENSUIID As Integer,
                      ByRef ID As Long,
                      ByRef D As Single) As Integer

            ' TotatuIndex is declared As Object, so the loop over the TOTATUCSU arrival pairs near
            ' the end runs with a late-bound counter, and each use as an index into RRLT and RRLA
            ' is converted at run time. SaveOptionFile writes the same pairs with an Object
            ' counter of its own.
            Dim TotatuIndex As Object
            ' J9 has three jobs, in this order. First it counts the levels whose first outlet type
            ' is 5, 9, 10, 11 or 12 for ICOSU. Next it is the spread ratio for the river series.
            ' In files from 3.3 it is then the rain step ratio. Each use assigns it fresh before
            ' reading it, so any block that moves must take its own assignment with it.
            Dim J9 As Integer
            ' JJ is the general loop counter for the area pairs, the raw rain triples, the label
            ' slots, the level copies and the name lists. No loop relies on the value an earlier
            ' loop left in it.
            Dim JJ As Integer
            ' J6 is the target slot when the 11 level slots are packed for ICONTO 2. With IORSU
            ' below 11 it runs from 1 to IORSU + 1.
            Dim J6 As Integer
            ' JJ3 is the write position in a rebuilt series, either R or CalcValues. It is set to
            ' 0 before each rebuild and goes up by one per entry written. After a spread it equals
            ' Counts × ratio, and after a summing rebuild it equals the number of groups.
            Dim JJ3 As Integer
            ' StepRatio holds the rounded ratio between the source interval and the calculation
            ' step for the pre-3.3 rebuild only. The 3.3 rebuild keeps the same ratio in J9.
            Dim StepRatio As Integer
            ' RecordIndex counts the two-value records skipped for files from 2.2 up to, but not
            ' including, 2.5. Its bound is DataCountTable.
            Dim RecordIndex As Long
            ' PointIndex is a Single that serves as loop counter and index for the cross-section
            ' points, the KASENSUII_INPUT list and the RRLQ2/RRLS2 pairs. Each of those loops
            ' starts at 1 and steps by one, so it only takes whole values.
            Dim PointIndex As Single

            ' Every value below is positional. The reads must follow the order the values appear
            ' in Lines, and a version test that adds or drops one read shifts every later field.
            ' Each read checks the list length first. Once Lines runs out, the remaining fields
            ' keep what they held before this call and LinesIdx stops moving. A short list raises
            ' no error and can still end with 0.
            If Lines.Count > LinesIdx Then
                ' The first token picks the whole path. The literal YOKO-K sends the call to the
                ' side-overflow reader, an empty value ends the load, and anything else is taken
                ' as the format version. FileNameKey is not declared in this function, so the key
                ' read here stays set after the call.
                FileNameKey = Lines(LinesIdx).Val
                ' Every read in this function follows this pattern of a length check, an
                ' assignment and an advance. LinesIdx is ByRef, so the caller sees the final
                ' position, which shows how far this basin's data reached.
                LinesIdx += 1
            End If

            ' A leading YOKO-K key marks side-overflow data, which is accepted only when
            ' SideWeirCalcMode is 1. That data is read by BOCHO2_kfileOpenOld from the current
            ' position, and the function still ends with 0. In any other mode the user gets a
            ' message chosen by option_flug0, with none for other values, and the load stops with
            ' 2.
            If FileNameKey = "YOKO-K" Then
                ' SideWeirCalcMode comes from BasinState, not from the file. Whether a YOKO-K file
                ' is accepted therefore depends on a setting made before the call.
                If BasinState.SideWeirCalcMode = 1 Then
                    ' BOCHO2_Zeronull is called with 4 here, before any side-overflow value is
                    ' read. The QphTable 11 to 13 path further down calls it with 3 before
                    ' BOCHO2_kfileInput, so each reset comes ahead of its reader.
                    BasinState.BOCHO2_Zeronull(4)
                    ' PGNAME takes the key itself, so after this path it holds YOKO-K.
                    PGNAME = FileNameKey
                    ' The list and the index are handed over as they stand, with LinesIdx just
                    ' past the key. Sub1 reads nothing more from Lines on this path, so LinesIdx
                    ' ends as whatever this call leaves in it, and the function goes straight on
                    ' to the final counter check and Return 0.
                    BasinState.BOCHO2_kfileOpenOld(Lines, LinesIdx)
                    ' IB2D is set to 1 only on this path within this function.
                    IB2D = 1
                    ' Normal files take TPCHP as the last value of their option block or, when
                    ' they are older, from CalcTimeStep. On this path it comes straight from the
                    ' current calculation step.
                    TPCHP = CalcTimeStep
                Else
                    ' On Error GoTo 0 turns off any error handler active in this procedure before
                    ' the message is shown. The same statement comes before every early return in
                    ' this function.
                    On Error GoTo 0
                    ' Ierror is set before the message box, so the shared error code already holds
                    ' 2 while the message is open and after the return.
                    Ierror = 2
                    ' Only option_flug0 values 1 and 3 show a message on this path. With 2 or any
                    ' other value the load still stops with 2, but silently.
                    If option_flug0 = 1 Then
                        MsgBox("本システムでは" & vbCrLf & "横越流計算のデータを読み込めません")
                    ElseIf option_flug0 = 3 Then
                        MsgBox("基準等の設定､Bocho1･Bocho2の切替で" & vbCrLf & "'Bocho2'に設定して下さい")
                    End If
                    ' Returning here skips the counter range check at the end of the function,
                    ' which runs only on paths that reach the final Return 0.
                    Return Ierror
                End If
            Else
                ' An empty key, for example from an empty list, stops the load with 2 and no
                ' message.
                If FileNameKey = "" Then
                    ' An empty key stops the load before FormatVersion is touched, so the version
                    ' already stored for the slot at CurrentRow, ColumnIndex2 stays in place.
                    On Error GoTo 0
                    Ierror = 2
                    Return Ierror
                End If
                ' The key is stored as this basin's format version, and every later version test
                ' reads it back from FormatVersion.
                FormatVersion(CurrentRow, ColumnIndex2) = FileNameKey
                ' A stored version of 0 is treated as data of another kind and stops the load with
                ' 1.
                If FormatVersion(CurrentRow, ColumnIndex2) = 0 Then
                    ' A zero version is tested before the upper bound. Such a file therefore gets
                    ' code 1 and the data-type message, not the version message.
                    On Error GoTo 0
                    MsgBox("'" & OutputPath & "'は､" & vbCrLf &
                           "厳密解法による洪水調節計算データではありません")
                    Ierror = 1
                    Return Ierror
                End If
                ' Only the whole-number part of VERCON counts. With VERCON at 6.05, any version
                ' from 7 up is refused and 6.99 is still accepted.
                If FormatVersion(CurrentRow, ColumnIndex2) >= Int(VERCON) + 1 Then
                    ' SaveOptionFile stamps VERCON itself into FormatVersion, and VERCON is always
                    ' below Int(VERCON) + 1, so a file saved by this program's own writer passes
                    ' this test.
                    On Error GoTo 0
                    MsgBox("上位バージョンのデータは計算できません")
                    Ierror = 2
                    Return Ierror
                End If

                ' For files older than 2.1, Lines is replaced by what GeneralUtilities.ReadData
                ' yields for NA, and reading restarts at the first entry of the new list.
                If FormatVersion(CurrentRow, ColumnIndex2) < 2.1 Then
                    ' Clear empties the very List object the caller passed. The caller's token
                    ' list is therefore replaced as well, not just this function's view of it.
                    Lines.Clear()
                    ' NA is not set in this function, so whatever it names on entry is the source
                    ' read for files older than 2.1.
                    GeneralUtilities.ReadData(NA, Lines)
                    ' With the index reset, the next value taken from the new list goes to
                    ' DataCountTable, because files below 2.1 do not reach the row and column
                    ' reads.
                    LinesIdx = 0
                End If
                If FormatVersion(CurrentRow, ColumnIndex2) >= Int(VERCON) + 1 Then FormatVersion(CurrentRow, ColumnIndex2) = 0
                ' From 2.7 on, the file names its own row and column. From here on, every
                ' per-basin array, FormatVersion included, is addressed by those two values
                ' instead of the ones in effect on entry.
                If FormatVersion(CurrentRow, ColumnIndex2) >= 2.7 Then
                    ' CurrentRow is not declared in this function, so changing it here also
                    ' changes the slot that other code uses after the call returns.
                    If Lines.Count > LinesIdx Then
                        CurrentRow = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        ' The row is read before the column. Both are consumed whenever the file
                        ' is 2.7 or newer, whether or not they match the slot in effect on entry.
                        ColumnIndex2 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    ' PNAME at the slot named by the file must be BO-GEN-I. Any other name stops
                    ' the load with 1.
                    If PNAME(CurrentRow, ColumnIndex2) <> "BO-GEN-I" Then
                        ' PNAME is never read from the file in this function. The test checks the
                        ' name already held at the slot the file just named, which SaveOptionFile
                        ' sets to BO-GEN-I when it saves that slot.
                        On Error GoTo 0
                        Ierror = 1
                        MsgBox("'" & OutputPath & "'は､" & vbCrLf &
                               "厳密解法による洪水調節計算データではありません")
                        Return Ierror
                    End If
                End If

                If Lines.Count > LinesIdx Then
                    ' DataCountTable is stored as read. On the ICONTO 2 shape-5 path it may only
                    ' be raised afterwards. For files from 2.2 up to, but not including, 2.5 it
                    ' also bounds the loop that skips unused values.
                    DataCountTable(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    ' OffsetCount is converted for old files straight after these three reads, so
                    ' it must be read before the version test that follows.
                    OffsetCount(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    ' RecordCount is stored without conversion and is not used again in this
                    ' function.
                    RecordCount(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                ' Before 2.9, the offset is multiplied by ten, so 30 becomes 300. Anything above
                ' 3276 is set to 32760, the product for 3276 itself, instead of being multiplied.
                If FormatVersion(CurrentRow, ColumnIndex2) < 2.9 Then
                    If OffsetCount(CurrentRow, ColumnIndex2) <= 3276 Then
                        OffsetCount(CurrentRow, ColumnIndex2) = OffsetCount(CurrentRow, ColumnIndex2) * 10
                    Else
                        OffsetCount(CurrentRow, ColumnIndex2) = 32760      '流体計算のID2は10分単位
                    End If
                End If
                If Lines.Count > LinesIdx Then
                    ' TITOL and YNAME are plain stored values. SaveOptionFile writes them back in
                    ' the same order, after the count line.
                    TITOL(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    YNAME(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                If Lines.Count > LinesIdx Then
                    ' IFCA is read here, but its CAA/FCAA pairs come only after several more
                    ' fields, so the count must be in place before the pair loop. From 2.9 it also
                    ' bounds the KRYU rows, and for older files it bounds the KRYU defaults.
                    IFCA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    ' CA and FCA also become CA2 and FCA2 for files before 2.9, so those defaults
                    ' depend on these two reads.
                    CA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    FCA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    ' ArrivalTimes enters the step count on the ICONTO 2 path. For model-1 files
                    ' below 3.1 it can also replace the calculation step.
                    ArrivalTimes(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                ' TPCHDMY is read for every version but only becomes the calculation step in the
                ' model-1, pre-3.1 case below.
                If Lines.Count > LinesIdx Then
                    ' TPCHDMY is ByRef, so the caller receives the raw step from the file even
                    ' when it is not applied to CalcTimeStep.
                    TPCHDMY = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                If Lines.Count > LinesIdx Then
                    ' QC is stored as read. Nothing in this function derives anything from it.
                    QC(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    ' CategoryNames supplies the bracketed part of the window title when ICONTO is
                    ' 2.
                    CategoryNames(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                If Lines.Count > LinesIdx Then
                    ' HKARA is stored without change and written back by SaveOptionFile on the
                    ' same line as the fields above.
                    HKARA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                ' And binds tighter than Or, so the two halves together mean MODELMAIN(CurrentRow)
                ' = 1 with any version below 3.1. Files from 3.1 on never change CalcTimeStep
                ' here.
                If FormatVersion(CurrentRow, ColumnIndex2) < 2.9 And MODELMAIN(CurrentRow) = 1 Or
                FormatVersion(CurrentRow, ColumnIndex2) >= 2.9 And FormatVersion(CurrentRow, ColumnIndex2) < 3.1 And MODELMAIN(CurrentRow) = 1 Then
                    ' A step of zero or less in such a file stops the load with 2. CalcTimeStep is
                    ' later used as a divisor when the rain series is rebuilt.
                    If TPCHDMY > 0 Then
                        ' When SingleMod of ArrivalTimes and the step returns 1, the step read
                        ' from the file is dropped and ArrivalTimes is used as the step instead.
                        ' Any other result keeps the file value.
                        If SingleMod(ArrivalTimes(CurrentRow, ColumnIndex2), TPCHDMY) = 1 Then
                            TPCHDMY = ArrivalTimes(CurrentRow, ColumnIndex2)
                        End If
                    Else
                        ' A step of 0 or below is rejected before CalcTimeStep changes, so the
                        ' step already in force stays in force after this return.
                        On Error GoTo 0
                        Ierror = 2
                        MsgBox("'" & OutputPath & "'は､" & vbCrLf &
                               "厳密解法による洪水調節計算データではありません")
                        ' Values stored before this point, such as the counts, areas and title
                        ' fields, stay in the shared arrays. Nothing is undone when a load stops
                        ' here or at any later return.
                        Return Ierror
                    End If
                    ' CalcTimeStep is not declared here, so the new step stays in effect after the
                    ' call. The label building and the series rebuild below already use it.
                    CalcTimeStep = TPCHDMY
                End If

                ' The window title follows the basin's category name only when ICONTO is 2.
                If ICONTO = 2 Then
                    ' TitleText is built from TitlePrefix, the category name in brackets and
                    ' FNAME. With ICONTO other than 2, the title is left untouched.
                    TitleText = TitlePrefix & "【" & CategoryNames(CurrentRow, ColumnIndex2) & "】 " & FNAME
                End If

                ' IFCA gives the number of area pairs. Zero or a negative value reads none and
                ' leaves CAA and FCAA as they were.
                For JJ = 1 To IFCA(CurrentRow, ColumnIndex2)
                    ' Each pair is an area followed by its FCAA partner, in file order.
                    ' SaveOptionFile writes one CAA, FCAA pair per record, bounded by the same
                    ' IFCA.
                    If Lines.Count > LinesIdx Then
                        CAA(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        FCAA(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                Next JJ

                If Lines.Count > LinesIdx Then
                    ' ShapeCode is read raw here and raised by one for files before 2.6 further
                    ' down. The shape-5 tests in the rain reading come after that shift and see
                    ' the converted code.
                    ShapeCode(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    ' ITK feeds ElapsedHours for files up to 2.1, at 24 hours per unit.
                    ITK(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    R48(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    R72(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                ' ITAN, KTAN and TT exist only from 2.225. Older files leave them at whatever they
                ' held before the call.
                If FormatVersion(CurrentRow, ColumnIndex2) >= 2.225 Then
                    If Lines.Count > LinesIdx Then
                        ITAN(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        KTAN(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        TT(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                End If

                ' Up to 2.1, only one set of rain coefficients is stored. The fields that later
                ' versions read get defaults, and ElapsedHours is derived from ITK, so an ITK of 3
                ' gives 72.
                If FormatVersion(CurrentRow, ColumnIndex2) <= 2.1 Then
                    ' Files at exactly 2.1 take this branch. Files above 2.1 and below 2.2 take
                    ' neither this branch nor the 2.2 one, so their coefficient and period fields
                    ' are not read at all.
                    If Lines.Count > LinesIdx Then
                        RA1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        RB1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        RN1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    ' IR, IRT and ITKL get fixed defaults of 1, 1440 and 1 in place of the values
                    ' that newer files carry.
                    IR(CurrentRow, ColumnIndex2) = 1    '初期値:1
                    IRT(CurrentRow, ColumnIndex2) = 1440
                    ElapsedHours(CurrentRow, ColumnIndex2) = ITK(CurrentRow, ColumnIndex2) * 24
                    ITKL(CurrentRow, ColumnIndex2) = 1
                End If

                ' From 2.2, the first coefficient set follows the five period fields, so the order
                ' differs from the older layout above.
                If FormatVersion(CurrentRow, ColumnIndex2) >= 2.2 Then
                    ' In this layout the period fields ITKL, ElapsedHours, R72O, IR and IRT come
                    ' first. The first and second coefficient sets of A, B and N follow them.
                    If Lines.Count > LinesIdx Then
                        ITKL(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        ElapsedHours(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        R72O(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        IR(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        IRT(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If

                    If Lines.Count > LinesIdx Then
                        RA1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        RB1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        RN1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If

                    If Lines.Count > LinesIdx Then
                        RA2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        RB2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        RN2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                End If

                ' The third coefficient set starts at 2.21. Files from 2.2 up to 2.21 carry two
                ' sets and leave RA3, RB3 and RN3 unread, though RN3 is still multiplied by 1000
                ' below.
                If FormatVersion(CurrentRow, ColumnIndex2) >= 2.21 Then
                    If Lines.Count > LinesIdx Then
                        RA3(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        RB3(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        RN3(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                End If

                ' From 2.5 the M values are stored, and the 1000 scaling below is skipped.
                If FormatVersion(CurrentRow, ColumnIndex2) >= 2.5 Then
                    If Lines.Count > LinesIdx Then
                        RM1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        RM2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        RM3(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                End If

                If FormatVersion(CurrentRow, ColumnIndex2) < 2.5 Then
                    ' Before 2.5, each N coefficient is multiplied by 1000 and its M value is set
                    ' to 1000, so RN1 / RM1 still equals the stored number: 0.75 becomes 750 with
                    ' RM1 at 1000.
                    RN1(CurrentRow, ColumnIndex2) = RN1(CurrentRow, ColumnIndex2) * 1000
                    RM1(CurrentRow, ColumnIndex2) = 1000
                    RN2(CurrentRow, ColumnIndex2) = RN2(CurrentRow, ColumnIndex2) * 1000
                    RM2(CurrentRow, ColumnIndex2) = 1000
                    RN3(CurrentRow, ColumnIndex2) = RN3(CurrentRow, ColumnIndex2) * 1000
                    RM3(CurrentRow, ColumnIndex2) = 1000
                End If

                ' Shape codes are shifted up by one for files before 2.6. An old 4 is read as 5,
                ' the code that triggers the rain-series handling.
                If FormatVersion(CurrentRow, ColumnIndex2) < 2.6 Then
                    ' The shift comes after ShapeCode is read and before Counts, so every shape-5
                    ' test from here on sees the converted code.
                    ShapeCode(CurrentRow, ColumnIndex2) = ShapeCode(CurrentRow, ColumnIndex2) + 1
                End If

                If Lines.Count > LinesIdx Then
                    ' Counts is the number of raw rain values. It sizes the arrays and loops
                    ' below, and it may later be cut down when the trailing values are 0.
                    Counts(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    ' RPCHMOTO is the source interval of the raw rain. With Counts and
                    ' ArrivalTimes it gives the step count on the ICONTO 2 path, and with
                    ' CalcTimeStep it gives the spread ratio.
                    RPCHMOTO(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    CH(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                If Lines.Count > LinesIdx Then
                    ' QphTable is used in three places after this read: the FlowAreaMatrix
                    ' mapping, the choice of the side-overflow block for codes 11 to 13, and the
                    ' rejection of codes up to 10 in side-weir mode.
                    QphTable(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                If Lines.Count > LinesIdx Then
                    ' QPCHDMY sits where SaveOptionFile writes QuarterPitch. It becomes QPCHJ only
                    ' for files up to 2.8.
                    QPCHDMY = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                If Lines.Count > LinesIdx Then
                    IKANEN(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                If Lines.Count > LinesIdx Then
                    ' Dates and Times give the start of the rain series. The label builder reads
                    ' fixed character positions from them, while DateEnds and JHME are only
                    ' stored.
                    Dates(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    Times(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    DateEnds(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    JHME(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    ' PATTERNNO and PATTERNBAI are single shared values, not per-basin ones, so
                    ' loading this basin replaces whatever any earlier load left in them.
                    PATTERNNO = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    ' IRG sits between the two pattern values in the file, and SaveOptionFile
                    ' writes the same order of PATTERNNO, IRG, PATTERNBAI, so the order must be
                    ' kept on both sides.
                    IRG(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    ' PATTERNBAI later scales the rebuilt rain when IMIEKENR is 1. At that point a
                    ' stored 0 is turned into 1.
                    PATTERNBAI = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                ' Only files up to 2.8 set QPCHJ from QPCHDMY: TOSHIPCH maps to 1, 0.05 to 2, 0.02
                ' to 3 and 0.01 to 4. Matching is exact on Single values, so any other step leaves
                ' QPCHJ unchanged.
                If FormatVersion(CurrentRow, ColumnIndex2) <= 2.8 Then
                    Select Case QPCHDMY
                        Case TOSHIPCH
                            ' QPCHJ is not per basin, so the last old-format file loaded sets it
                            ' for everything that follows.
                            QPCHJ = 1
                        Case 0.05F
                            QPCHJ = 2
                        Case 0.02F
                            QPCHJ = 3
                        Case 0.01F
                            QPCHJ = 4
                    End Select
                End If

                ' QphTable is folded into FlowAreaMatrix. Odd codes 1 to 7 give 2, even codes 2 to
                ' 8 give 3, 9 gives 1 and 10 gives 5. Other codes, 0 and those above 10 included,
                ' leave FlowAreaMatrix untouched. This runs for files up to 2.8 and whenever DDD
                ' equals the literal in the test.
                If FormatVersion(CurrentRow, ColumnIndex2) <= 2.8 Or DDD = "個データ" Then
                    ' DDD is a ByRef argument tested against a fixed literal, so the caller can
                    ' force this mapping for files newer than 2.8 as well.
                    Select Case QphTable(CurrentRow, ColumnIndex2)
                        Case 1, 3, 5, 7
                            FlowAreaMatrix(CurrentRow, ColumnIndex2) = 2
                        Case 2, 4, 6, 8
                            FlowAreaMatrix(CurrentRow, ColumnIndex2) = 3
                        Case 9
                            FlowAreaMatrix(CurrentRow, ColumnIndex2) = 1
                        Case 10
                            FlowAreaMatrix(CurrentRow, ColumnIndex2) = 5
                    End Select
                End If

                ' A group index of 0 becomes 1 when IR is 2.
                If IR(CurrentRow, ColumnIndex2) = 2 And IRG(CurrentRow, ColumnIndex2) = 0 Then
                    ' Only a group of 0 is replaced. Any other group number, and any IR other than
                    ' 2, leaves IRG as read.
                    IRG(CurrentRow, ColumnIndex2) = 1
                End If

                ' ICONTO decides how the raw rain series is read. Values other than 1 and 2 read
                ' nothing here.
                Select Case ICONTO
                    ' ICONTO is a mode set outside the file. With 1, the raw triples are just
                    ' read. With 2, the working arrays also grow and a time label is built for
                    ' every step.
                    Case 1
                        ' Growth is limited to shape 5, while the triple loop below runs for any
                        ' shape whenever Counts is positive.
                        If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                            ' These arrays only grow. The third bound becomes Counts when Counts
                            ' is larger and otherwise stays as it is.
                            If UBound(SourceDates, 3) < Counts(CurrentRow, ColumnIndex2) Then
                                ' MarginOne is shared scratch, not a local. It is recomputed just
                                ' before each ReDim, so every array takes its own larger-of-two
                                ' bound.
                                MarginOne = Counts(CurrentRow, ColumnIndex2)
                            Else
                                MarginOne = UBound(SourceDates, 3)
                            End If

                            ' ReDim Preserve may only change the last dimension. The second bound
                            ' therefore keeps its existing value when it differs from a positive
                            ' CrossSectionCount, and MIKEDAN must equal the first bound already in
                            ' place.
                            If CrossSectionCount > 0 And UBound(SourceDates, 2) <> CrossSectionCount Then
                                ' MarginTwo is computed once from SourceDates and reused for
                                ' SourceTimes and RMOTO, so all three keep the same middle bound.
                                MarginTwo = UBound(SourceDates, 2)
                            Else
                                MarginTwo = CrossSectionCount
                            End If

                            ' Only the last bound grows, so every value already stored for other
                            ' basins and for earlier steps survives the ReDim.
                            ReDim Preserve SourceDates(MIKEDAN, MarginTwo, MarginOne)

                            If UBound(SourceTimes, 3) < Counts(CurrentRow, ColumnIndex2) Then
                                MarginOne = Counts(CurrentRow, ColumnIndex2)
                            Else
                                MarginOne = UBound(SourceTimes, 3)
                            End If
                            ReDim Preserve SourceTimes(MIKEDAN, MarginTwo, MarginOne)

                            If UBound(RMOTO, 3) < Counts(CurrentRow, ColumnIndex2) Then
                                MarginOne = Counts(CurrentRow, ColumnIndex2)
                            Else
                                MarginOne = UBound(RMOTO, 3)
                            End If
                            ' RMOTO holds the raw amounts. It grows by the same rule as the two
                            ' label arrays, so all three accept the same Counts.
                            ReDim Preserve RMOTO(MIKEDAN, MarginTwo, MarginOne)
                        End If
                        ' Each rain value is stored as a triple of amount, date and time.
                        For JJ = 1 To Counts(CurrentRow, ColumnIndex2)
                            ' When Counts is 0 or below, the loop does not run and no tokens are
                            ' taken.
                            If Lines.Count > LinesIdx Then
                                RMOTO(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                SourceDates(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                SourceTimes(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                        Next JJ
                    Case 2
                        If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                            ' ColumnIndex is not a local. Here it holds the step count, and the
                            ' label loop below overwrites it again with positions inside strings.
                            If CalcTimeStep <> 0 Then
                                ' The step count covers the whole series plus ArrivalTimes. With
                                ' 24 values, RPCHMOTO 60, ArrivalTimes 30 and CalcTimeStep 10, it
                                ' is (1440 + 30) / 10 + 1 = 148. With CalcTimeStep at 0,
                                ' ColumnIndex keeps whatever it held before.
                                ColumnIndex = (Counts(CurrentRow, ColumnIndex2) * RPCHMOTO(CurrentRow, ColumnIndex2) + ArrivalTimes(CurrentRow, ColumnIndex2)) / CalcTimeStep + 1
                            End If
                            ' DataCountTable is raised to that count but never lowered.
                            If ColumnIndex > DataCountTable(CurrentRow, ColumnIndex2) Then DataCountTable(CurrentRow, ColumnIndex2) = ColumnIndex
                            ' Growth here follows DataCountTable, the step count, rather than
                            ' Counts, because the labels and working series need one slot per
                            ' calculation step.
                            If UBound(SourceDates, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
                                MarginOne = DataCountTable(CurrentRow, ColumnIndex2)
                            Else
                                MarginOne = UBound(SourceDates, 3)
                            End If

                            If CrossSectionCount > 0 And UBound(SourceDates, 2) <> CrossSectionCount Then
                                MarginTwo = UBound(SourceDates, 2)
                            Else
                                MarginTwo = CrossSectionCount
                            End If

                            ' SourceDates and SourceTimes grow to the step count, though only
                            ' Counts entries of each are read below.
                            ReDim Preserve SourceDates(MIKEDAN, MarginTwo, MarginOne)

                            If UBound(SourceTimes, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
                                MarginOne = DataCountTable(CurrentRow, ColumnIndex2)
                            Else
                                MarginOne = UBound(SourceTimes, 3)
                            End If
                            ReDim Preserve SourceTimes(MIKEDAN, MarginTwo, MarginOne)

                            If UBound(R, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
                                MarginOne = DataCountTable(CurrentRow, ColumnIndex2)
                            Else
                                MarginOne = UBound(R, 3)
                            End If
                            ' R is the rain series on the calculation step. It is sized here and
                            ' filled by the rebuild further down.
                            ReDim Preserve R(MIKEDAN, MarginTwo, MarginOne)

                            If UBound(RMOTO, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
                                MarginOne = DataCountTable(CurrentRow, ColumnIndex2)
                            Else
                                MarginOne = UBound(RMOTO, 3)
                            End If
                            ReDim Preserve RMOTO(MIKEDAN, MarginTwo, MarginOne)

                            If UBound(RI, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
                                MarginOne = DataCountTable(CurrentRow, ColumnIndex2)
                            Else
                                MarginOne = UBound(RI, 3)
                            End If
                            ' RI is only resized here. This function does not write to it.
                            ReDim Preserve RI(MIKEDAN, MarginTwo, MarginOne)

                            If UBound(JYMDJHM, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
                                MarginOne = DataCountTable(CurrentRow, ColumnIndex2)
                            Else
                                MarginOne = UBound(JYMDJHM, 3)
                            End If
                            ' JYMDJHM gets two slots beyond the larger of its current bound and
                            ' DataCountTable. The label loop below fills every slot up to the new
                            ' bound.
                            ReDim Preserve JYMDJHM(MIKEDAN, MarginTwo, MarginOne + 2)

                            ' The triples are read after all the arrays have grown, so every index
                            ' up to the new last bound is available.
                            For JJ = 1 To Counts(CurrentRow, ColumnIndex2)
                                If Lines.Count > LinesIdx Then
                                    RMOTO(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    SourceDates(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    SourceTimes(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                ' Dates are cut to 10 characters and times to 5, so any seconds
                                ' stored in the file are dropped.
                                SourceDates(CurrentRow, ColumnIndex2, JJ) = Mid(SourceDates(CurrentRow, ColumnIndex2, JJ), 1, 10)
                                ' Mid starting at 1 returns the whole string when it is shorter
                                ' than the length asked for, so short values pass unchanged.
                                SourceTimes(CurrentRow, ColumnIndex2, JJ) = Mid(SourceTimes(CurrentRow, ColumnIndex2, JJ), 1, 5)
                            Next JJ

                            ' The month lengths are reset on every pass, so a 29-day February from
                            ' an earlier leap-year file does not carry over.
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

                            ' Dates is read as year in characters 1–4, month in 6–7 and day in
                            ' 9–10. Times is read as hour in 1–2 and minute in 4–5.
                            INEN = Val(Mid(Dates(CurrentRow, ColumnIndex2), 1, 4).Trim)
                            ' A year divisible by 4 gets a 29-day February.
                            If INEN Mod 4 = 0 Then
                                IMON(2) = 29
                            End If

                            '####雨量
                            JYEAR = Val(Mid(Dates(CurrentRow, ColumnIndex2), 1, 4).Trim)
                            ' Val reads leading digits and stops at the first character that
                            ' cannot continue a number, so a two-character slice such as "3."
                            ' still gives 3.
                            JMON = Val(Mid(Dates(CurrentRow, ColumnIndex2), 6, 2).Trim)
                            JDAY = Val(Mid(Dates(CurrentRow, ColumnIndex2), 9, 2).Trim)
                            ' JYEAR, JMON, JDAY, JHR and JMIN are ByRef parameters. After this
                            ' path the caller holds the clock of the last label built, not the
                            ' start time.
                            JHR = Val(Mid(Times(CurrentRow, ColumnIndex2), 1, 2).Trim)
                            ' The start minute is rounded to a whole number, so any fraction comes
                            ' only from adding CalcTimeStep.
                            JMIN = CInt(Val(Mid(Times(CurrentRow, ColumnIndex2), 4, 2).Trim))
                            ' Builds one timestamp label per slot of JYMDJHM. Slot 1 copies the
                            ' start date and time. Each later slot adds CalcTimeStep minutes to
                            ' the running clock and carries into hour, day, month and year.
                            For JJ = 1 To UBound(JYMDJHM, 3)
                                ' Slot 1 copies the stored strings unpadded. Only slots 2 and
                                ' later go through the padding below.
                                If JJ = 1 Then
                                    FormattedDate = Dates(CurrentRow, ColumnIndex2)
                                    FormattedTime = Times(CurrentRow, ColumnIndex2)
                                    ' Below one-minute steps, labels carry seconds as HH:MM:SS.
                                    If CalcTimeStep < 1 Then FormattedTime = FormattedTime + ":00"
                                Else
                                    ' Slot n shows the start plus (n − 1) × CalcTimeStep minutes,
                                    ' carried into larger units. With a 10-minute step from 09:00,
                                    ' slot 4 shows 09:30.
                                    JMIN = JMIN + CalcTimeStep
                                    ' The running minute is rounded to one decimal after each step
                                    ' so Single error does not build up. With a step of 0.5 the
                                    ' minutes run 0.5, 1, 1.5 instead of drifting to values such
                                    ' as 1.4999.
                                    JMIN = Int(JMIN * 10 + 0.5001) / 10
                                    ' Each carry subtracts at most once. The minute carry is only
                                    ' correct while CalcTimeStep is at most 60 minutes. The hour,
                                    ' day and month carries likewise move on by at most one unit
                                    ' per step.
                                    If JMIN >= 60 Then
                                        ' With 10-minute steps, 23:55 plus 10 gives 65 minutes.
                                        ' That becomes 5 with the hour raised to 24, and the next
                                        ' test turns it into hour 0 of the next day.
                                        JMIN = JMIN - 60
                                        JHR = JHR + 1
                                    End If
                                    If JHR >= 24 Then
                                        JHR = JHR - 24
                                        JDAY = JDAY + 1
                                    End If
                                    ' IMON is indexed by the month before it moves on, so the
                                    ' overflow uses the length of the month being left. Day 32 of
                                    ' a 31-day month becomes day 1 of the next month.
                                    If JDAY > IMON(JMON) Then
                                        JDAY = JDAY - IMON(JMON)
                                        JMON = JMON + 1
                                    End If
                                    ' Month 13 becomes month 1, and the year goes up by one.
                                    If JMON > 12 Then
                                        JMON = JMON - 12
                                        JYEAR = JYEAR + 1
                                    End If
                                    ' Str puts a space before a non-negative number, and Mid from
                                    ' position 2 drops it: Str(7) is " 7", which becomes "7".
                                    ' Single-digit months and days therefore come out unpadded
                                    ' here and are padded below.
                                    FormattedDate = Mid(Str(JYEAR), 2, 4) & "." & Mid(Str(JMON), 2, 2) & "." & Mid(Str(JDAY), 2, 2)

                                    ' Below one-minute steps, a fractional minute is written as
                                    ' seconds. JMIN carries one decimal, so its single fractional
                                    ' digit times 6 gives the seconds: 12.5 becomes 12 minutes and
                                    ' 30 seconds.
                                    ColumnIndex = InStr(1, Str(JMIN), ".")
                                    If CalcTimeStep < 1 And ColumnIndex > 0 Then
                                        ColumnIndex = InStr(1, Str(JMIN), ".")
                                        ' Str of a non-negative Single starts with a space and
                                        ' drops a leading zero, so Str(0.5) is " .5". The part
                                        ' before the point is then a lone space, and it is read as
                                        ' 0 minutes.
                                        ANSS = Mid(Str(JMIN), 1, ColumnIndex - 1)
                                        If ANSS = " " Or ANSS = "" Then
                                            RowIndex = 0
                                        Else
                                            ' RowIndex is given text such as " 12". The conversion
                                            ' makes it the number 12, the whole-minute part.
                                            RowIndex = Mid(Str(JMIN), 1, ColumnIndex - 1)
                                        End If
                                        ANSS = Mid(Str(JMIN), ColumnIndex + 1, 2)
                                        If ANSS = " " Or ANSS = "" Then
                                            CaseIndex = 0
                                        Else
                                            CaseIndex = Mid(Str(JMIN), ColumnIndex + 1, 2) * 6
                                        End If
                                        ' For hour 9 and JMIN 12.5 this gives "9: 12: 30". Str
                                        ' keeps a leading space on the minute and the second, and
                                        ' the rebuild below turns the label into "09:12:30".
                                        FormattedTime = Mid(Str(JHR), 2, 2) & ":" & Str(RowIndex) & ":" & Str(CaseIndex)
                                    Else
                                        ' Whole minutes take the characters after the sign space.
                                        ' Hour 9 and minute 5 give "9:5", which the rebuild below
                                        ' pads to "09:05".
                                        FormattedTime = Mid(Str(JHR), 2, 2) & ":" & Mid(Str(JMIN), 2, 2)
                                    End If
                                    ' ANSS is reused as the working copy of the date while it is
                                    ' padded.
                                    ANSS = FormattedDate

                                    ' Dates shorter than 10 characters are padded with zeros. In
                                    ' "YYYY.M.DD" the dots are two apart, so a 0 goes after the
                                    ' first dot, giving "YYYY.0M.DD". A nine-character "YYYY.MM.D"
                                    ' gets a 0 before its last character. "YYYY.M.D" passes
                                    ' through both steps.
                                    ColumnIndex = InStr(1, ANSS, ".")
                                    RowIndex = InStr(ColumnIndex + 1, ANSS, ".")
                                    ' A label already 10 characters long, in YYYY.MM.DD form,
                                    ' skips the padding entirely.
                                    IDMY1 = Len(ANSS)
                                    If IDMY1 <> 10 Then
                                        IDMY2 = InStr(1, ANSS, ".")
                                        IDMY3 = InStr(IDMY2 + 1, ANSS, ".")
                                        If IDMY3 - IDMY2 = 2 Then
                                            ' For example, "YYYY.3.15" has its dots at positions 5
                                            ' and 7, so a 0 goes in after the first dot to give
                                            ' the 10-character "YYYY.03.15".
                                            ANSS = Mid(ANSS, 1, 5) & "0" & Mid(ANSS, 6, 4)
                                            IDMY1 = IDMY1 + 1
                                        End If
                                        If IDMY1 = 9 Then
                                            ' "YYYY.10.5" is 9 characters with its dots three
                                            ' apart, so only this step runs. It joins "YYYY.10.",
                                            ' a "0" and "5" into "YYYY.10.05".
                                            ANSS = Mid(ANSS, 1, 8) & "0" & Mid(ANSS, 9, 1)
                                        End If
                                    End If
                                    ' Only the first 10 characters are kept as the date part of
                                    ' the label.
                                    FormattedDate = Mid(ANSS, 1, 10)

                                    ' A five-character label with no second colon is already HH:MM
                                    ' and passes through. Anything else is rebuilt from the
                                    ' numbers before, between and after the colons.
                                    ColumnIndex = InStr(1, FormattedTime, ":")
                                    If ColumnIndex > 0 Then
                                        RowIndex = InStr(ColumnIndex + 1, FormattedTime, ":")
                                    Else
                                        RowIndex = 0
                                    End If
                                    CaseIndex = Len(FormattedTime)
                                    ' Five characters with one colon, such as "09:05", are already
                                    ' in padded form and pass through.
                                    If RowIndex = 0 And CaseIndex = 5 Then
                                        FormattedTime = Mid(FormattedTime, 1, 5)
                                        If CalcTimeStep < 1 Then FormattedTime = FormattedTime + ":00"
                                    Else
                                        ' The hour text is assigned to the Integer IDMY1, so "9"
                                        ' or " 9" becomes 9, which is written back as "09".
                                        IDMY1 = Mid(FormattedTime, 1, ColumnIndex - 1)
                                        If IDMY1 < 10 Then
                                            ANSS = "0" & String.Format("{0:0}", IDMY1)
                                        Else
                                            ANSS = String.Format("{0:#0}", IDMY1)
                                        End If
                                        If RowIndex = 0 Then
                                            ' With one colon, up to three characters after it are
                                            ' the minutes. "9:5" yields 5, and the label becomes
                                            ' "09:05".
                                            IDMY2 = Mid(FormattedTime, ColumnIndex + 1, 3)
                                            If IDMY2 < 10 Then
                                                ANSS = ANSS & ":0" & String.Format("{0:0}", IDMY2)
                                            Else
                                                ANSS = ANSS & ":" & String.Format("{0:#0}", IDMY2)
                                            End If
                                            FormattedTime = Mid(ANSS, 1, 5)
                                            If CalcTimeStep < 1 Then FormattedTime = FormattedTime + ":00"
                                        Else
                                            ' With two colons, the text between them is the minute
                                            ' and up to three characters after the second colon
                                            ' are the seconds. "9: 12: 30" becomes "09:12:30".
                                            IDMY2 = Mid(FormattedTime, ColumnIndex + 1, RowIndex - ColumnIndex - 1)
                                            If IDMY2 < 10 Then
                                                ANSS = ANSS & ":0" & String.Format("{0:0}", IDMY2)
                                            Else
                                                ANSS = ANSS & ":" & String.Format("{0:#0}", IDMY2)
                                            End If
                                            IDMY3 = Mid(FormattedTime, RowIndex + 1, 3)
                                            If IDMY3 < 10 Then
                                                ANSS = ANSS & ":0" & String.Format("{0:0}", IDMY3)
                                            Else
                                                ANSS = ANSS & ":" & String.Format("{0:#0}", IDMY3)
                                            End If
                                            ' Eight characters hold the full HH:MM:SS form.
                                            FormattedTime = Mid(ANSS, 1, 8)
                                        End If
                                    End If
                                End If
                                ' Each label is the 10-character date, a space, and up to 8
                                ' characters of time.
                                JYMDJHM(CurrentRow, ColumnIndex2, JJ) = Mid(FormattedDate, 1, 10) & " " & Mid(FormattedTime, 1, 8)
                            Next JJ
                        End If
                End Select

                ' Files before 3.3 rebuild the rain series here, on the calculation step. Files
                ' from 3.3 do the same further down, after IMIEKENR has been read from the file or
                ' defaulted, so the two places must stay in step.
                If FormatVersion(CurrentRow, ColumnIndex2) < 3.3 Then
                    ' Only shape 5 carries a raw series to rebuild. Other shapes leave R and RPCH
                    ' as they were.
                    If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                        ' IMIEKENR is forced to 0 and is not read again for these files. The
                        ' PATTERNBAI branch below therefore never applies to files before 3.3,
                        ' their factor is always 1, and IMIEKENR is still 0 after the call.
                        IMIEKENR = 0
                        ' Trailing zero amounts are dropped from Counts before the series is
                        ' spread, so 10, 5, 0, 0 leaves Counts at 2. If every value is 0, no
                        ' non-zero entry is found and Counts is kept.
                        If RMOTO(CurrentRow, ColumnIndex2, Counts(CurrentRow, ColumnIndex2)) = 0 Then
                            ' RowIndex and ColumnIndex are shared, not local. Here RowIndex is the
                            ' start of the backward search and ColumnIndex walks down to the last
                            ' non-zero amount.
                            RowIndex = Counts(CurrentRow, ColumnIndex2)
                            For ColumnIndex = RowIndex To 1 Step -1
                                If RMOTO(CurrentRow, ColumnIndex2, ColumnIndex) <> 0 Then
                                    Counts(CurrentRow, ColumnIndex2) = ColumnIndex
                                    Exit For
                                End If
                            Next ColumnIndex
                        End If
                        ' StepRatio is the rounded ratio of the larger interval over the smaller,
                        ' comparing the source interval RPCHMOTO with CalcTimeStep. A source of 60
                        ' against a step of 10 gives 6, and a source of 5 against a step of 10
                        ' gives 2. The added 0.5001 rounds to the nearest whole number and absorbs
                        ' Single error such as 5.9999.
                        If RPCHMOTO(CurrentRow, ColumnIndex2) >= CalcTimeStep Then
                            StepRatio = Int(RPCHMOTO(CurrentRow, ColumnIndex2) / CalcTimeStep + 0.5001)
                            ' IndexFive is 1 when each source value is spread over several steps
                            ' and 2 when several source values are summed into one step. It is not
                            ' local, so the choice stays visible after the call.
                            IndexFive = 1
                        Else
                            StepRatio = Int(CalcTimeStep / RPCHMOTO(CurrentRow, ColumnIndex2) + 0.5001)
                            IndexFive = 2
                        End If
                        ' The whole third dimension of R is cleared first, so steps past the
                        ' rebuilt series read 0.
                        RowIndex = UBound(R, 3)
                        For ColumnIndex = 1 To RowIndex
                            R(CurrentRow, ColumnIndex2, ColumnIndex) = 0
                        Next ColumnIndex
                        If IMIEKENR = 1 Then
                            If PATTERNBAI = 0 Then PATTERNBAI = 1
                            BAYDMY = PATTERNBAI '### 三重の公比
                        Else
                            BAYDMY = 1
                        End If
                        ' A coarser source spreads each value evenly over StepRatio steps, scaled
                        ' by BAYDMY: 12 at ratio 6 gives six entries of 2. R needs room for Counts
                        ' × StepRatio entries.
                        If IndexFive = 1 Then
                            'TPCH単位に変換
                            JJ3 = 0
                            For RowIndex = 1 To Counts(CurrentRow, ColumnIndex2)
                                ' ColumnIndex only counts StepRatio repetitions here, and the slot
                                ' comes from JJ3. Source value n therefore fills slots (n − 1) ×
                                ' StepRatio + 1 to n × StepRatio.
                                For ColumnIndex = RowIndex To RowIndex + StepRatio - 1
                                    JJ3 = JJ3 + 1
                                    R(CurrentRow, ColumnIndex2, JJ3) = RMOTO(CurrentRow, ColumnIndex2, RowIndex) * BAYDMY / StepRatio
                                Next ColumnIndex
                            Next RowIndex
                        Else
                            ' A finer source sums StepRatio consecutive values into one step,
                            ' scaled by BAYDMY. The values 1, 2, 3, 4 at ratio 2 give 3 and 7.
                            JJ3 = 0
                            ' Groups start every StepRatio entries. With Counts 5 and ratio 2 they
                            ' start at 1, 3 and 5, so the last group sums entries 5 and 6, and JJ3
                            ' ends at 3.
                            For RowIndex = 1 To Counts(CurrentRow, ColumnIndex2) Step StepRatio
                                JJ3 = JJ3 + 1
                                PATTERND = 0
                                For ColumnIndex = RowIndex To RowIndex + StepRatio - 1
                                    PATTERND = PATTERND + RMOTO(CurrentRow, ColumnIndex2, ColumnIndex)
                                Next ColumnIndex
                                ' PATTERND is a ByRef parameter used as the running sum. After the
                                ' call it holds the total of the last group.
                                R(CurrentRow, ColumnIndex2, JJ3) = PATTERND * BAYDMY
                            Next RowIndex
                        End If
                        ' RPCH records that R is now on the calculation step.
                        RPCH(CurrentRow, ColumnIndex2) = CalcTimeStep
                    End If
                End If

                ' Files from 2.2 up to, but not including, 2.5 carry two values per record for
                ' shape 5 that are not kept. They are read into D only to move past them.
                If FormatVersion(CurrentRow, ColumnIndex2) >= 2.2 And FormatVersion(CurrentRow, ColumnIndex2) < 2.5 Then
                    If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                        ' Each skipped record is two values, so a DataCountTable of 100 moves
                        ' LinesIdx forward by 200.
                        For RecordIndex = 1 To DataCountTable(CurrentRow, ColumnIndex2)
                            If Lines.Count > LinesIdx Then
                                ' D is a ByRef Single, so after the call the caller holds the last
                                ' value skipped.
                                D = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                D = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                        Next RecordIndex
                    End If
                End If

                ' IORSU and IORIF bound the outlet tables that follow: levels by outlets.
                If Lines.Count > LinesIdx Then
                    ' IORSU bounds the coefficient copy for files before 2.1, the packing for
                    ' ICONTO 2 and the type count for ICOSU.
                    IORSU(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    ' IORIF is the number of outlet records at each level. SaveOptionFile writes
                    ' IORIF records for each of the 11 levels.
                    IORIF(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                ' Before 2.1, the outlet data has three levels, and coefficients are stored once
                ' per level. They are copied from the first column to every IORIF column after
                ' reading.
                If FormatVersion(CurrentRow, ColumnIndex2) < 2.1 Then
                    For JJ = 1 To 3
                        If Lines.Count > LinesIdx Then
                            ' In these files each of the three levels is one height and two
                            ' coefficients for outlet 1, read level by level.
                            HeightLevelBackup(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KEIC1D(CurrentRow, ColumnIndex2, JJ, 1) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KEIC2D(CurrentRow, ColumnIndex2, JJ, 1) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                    Next JJ
                    For RowIndex = 1 To 3
                        For ColumnIndex = 1 To IORIF(CurrentRow, ColumnIndex2)
                            If Lines.Count > LinesIdx Then
                                ' Next come 3 × IORIF records of type, depth and limit, level by
                                ' level. With IORIF 2 that is six records of three values.
                                IORDMND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                DepthLevelBackup(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                LimitBoundBackup(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                        Next ColumnIndex
                    Next RowIndex
                    ' The copy runs over IORSU levels, not just the three read, and fills every
                    ' IORIF column from column 1.
                    For RowIndex = 1 To IORSU(CurrentRow, ColumnIndex2)
                        For ColumnIndex = 1 To IORIF(CurrentRow, ColumnIndex2)
                            KEIC1D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = KEIC1D(CurrentRow, ColumnIndex2, RowIndex, 1)
                            KEIC2D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = KEIC2D(CurrentRow, ColumnIndex2, RowIndex, 1)
                        Next ColumnIndex
                    Next RowIndex
                    ' The 11-slot layout keeps the last level in slot 11. The third level of an
                    ' old file is moved there and slot 3 is cleared.
                    HeightLevelBackup(CurrentRow, ColumnIndex2, 11) = HeightLevelBackup(CurrentRow, ColumnIndex2, 3)
                    HeightLevelBackup(CurrentRow, ColumnIndex2, 3) = 0
                    For JJ = 1 To IORIF(CurrentRow, ColumnIndex2)
                        ' Type, depth, limit and both coefficients move together for each column,
                        ' so every record stays whole in its new slot.
                        IORDMND(CurrentRow, ColumnIndex2, 11, JJ) = IORDMND(CurrentRow, ColumnIndex2, 3, JJ)
                        IORDMND(CurrentRow, ColumnIndex2, 3, JJ) = 0
                        DepthLevelBackup(CurrentRow, ColumnIndex2, 11, JJ) = DepthLevelBackup(CurrentRow, ColumnIndex2, 3, JJ)
                        DepthLevelBackup(CurrentRow, ColumnIndex2, 3, JJ) = 0
                        LimitBoundBackup(CurrentRow, ColumnIndex2, 11, JJ) = LimitBoundBackup(CurrentRow, ColumnIndex2, 3, JJ)
                        LimitBoundBackup(CurrentRow, ColumnIndex2, 3, JJ) = 0
                        KEIC1D(CurrentRow, ColumnIndex2, 11, JJ) = KEIC1D(CurrentRow, ColumnIndex2, 3, JJ)
                        KEIC1D(CurrentRow, ColumnIndex2, 3, JJ) = 0
                        KEIC2D(CurrentRow, ColumnIndex2, 11, JJ) = KEIC2D(CurrentRow, ColumnIndex2, 3, JJ)
                        KEIC2D(CurrentRow, ColumnIndex2, 3, JJ) = 0
                    Next JJ
                    ' Depth and limit at slot 11 are copied from the first column to every column.
                    For JJ = 1 To IORIF(CurrentRow, ColumnIndex2)
                        ' This pass overwrites the depth and limit just moved for columns 2 and up
                        ' with the values of column 1.
                        DepthLevelBackup(CurrentRow, ColumnIndex2, 11, JJ) = DepthLevelBackup(CurrentRow, ColumnIndex2, 11, 1)
                        LimitBoundBackup(CurrentRow, ColumnIndex2, 11, JJ) = LimitBoundBackup(CurrentRow, ColumnIndex2, 11, 1)
                    Next JJ
                Else
                    ' From 2.1 there are always 11 level slots, each with IORIF outlet records.
                    ' The fields of each record grow with the version, in the order read below.
                    For JJ = 1 To 11
                        ' Eleven heights are always read, even when fewer levels are in use.
                        If Lines.Count > LinesIdx Then
                            HeightLevelBackup(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                    Next JJ
                    ' For a current file each record holds 16 values in the same order
                    ' SaveOptionFile writes them. A change to one side must be made on the other.
                    For RowIndex = 1 To 11
                        For ColumnIndex = 1 To IORIF(CurrentRow, ColumnIndex2)
                            If Lines.Count > LinesIdx Then
                                ' IORDMND is the outlet type. Several defaults below are chosen
                                ' from it, so it must be read first in each record.
                                IORDMND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                DepthLevelBackup(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                LimitBoundBackup(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KEIC1D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KEIC2D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If

                            'ver2.7
                            '「集計名 HORYUNAMED,
                            '  流出抑制施設の排水量に関する係数 DRAINLD,
                            '  流入施設の放流に関する係数 KUGEKID」を追加
                            If FormatVersion(CurrentRow, ColumnIndex2) >= 2.7 Then
                                If Lines.Count > LinesIdx Then
                                    ' These three fields are read only from 2.7. Older files keep
                                    ' whatever those slots held, and type 12 uses that DRAINLD
                                    ' value for ISINICHID below.
                                    HORYUNAMED(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    DRAINLD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    KUGEKID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                            End If

                            'ver3.54 係数「EIKYOKEISU1D,EIKYOKEISU2D」を追加
                            If FormatVersion(CurrentRow, ColumnIndex2) >= 3.54 Then
                                If Lines.Count > LinesIdx Then
                                    ' From 3.54 the two influence coefficients are taken as
                                    ' stored, with no default based on type.
                                    EIKYOKEISU1D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    EIKYOKEISU2D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                            Else
                                ' Before 3.54, the two influence coefficients default to 0.9 for
                                ' types 5, 9, 10, 11 and 12, and to 0 for every other type.
                                Select Case IORDMND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    Case 5, 9, 10, 11, 12
                                        EIKYOKEISU1D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0.9
                                        EIKYOKEISU2D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0.9
                                    Case Else
                                        EIKYOKEISU1D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                                        EIKYOKEISU2D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                                End Select
                            End If
                            ' From 3.55, each record has one value that is read into DY2 and not
                            ' kept. From 4.52, ISINICHID follows it.
                            If FormatVersion(CurrentRow, ColumnIndex2) >= 3.55 Then
                                If Lines.Count > LinesIdx Then
                                    ' DY2 is shared, and SaveOptionFile writes it into every
                                    ' outlet record, into the MASU records and into the title
                                    ' line. The last value read here is what a later save repeats
                                    ' in all those places.
                                    DY2 = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If FormatVersion(CurrentRow, ColumnIndex2) >= 4.52 Then
                                    If Lines.Count > LinesIdx Then
                                        ' ISINICHID is read only from 4.52. Older files derive it
                                        ' from the type further down in the same record.
                                        ISINICHID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                End If
                            End If

                            If FormatVersion(CurrentRow, ColumnIndex2) >= 6.02 Then
                                If Lines.Count > LinesIdx Then
                                    ' TEKIGOSUITOD is read from 6.02. It sits after ISINICHID,
                                    ' matching the writer's order.
                                    TEKIGOSUITOD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                            Else
                                ' Before 6.02, TEKIGOSUITOD defaults to 1.
                                TEKIGOSUITOD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 1
                            End If

                            ' Before 4.52, ISINICHID is derived from the type: 5, 10 and 11 give
                            ' 1, type 12 takes DRAINLD, and all others give 0. DRAINLD is only
                            ' read from 2.7, so older files use whatever that slot already held.
                            If FormatVersion(CurrentRow, ColumnIndex2) < 4.52 Then
                                Select Case IORDMND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    Case 5
                                        ISINICHID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 1
                                    Case 10
                                        ISINICHID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 1
                                    Case 11
                                        ISINICHID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 1
                                    Case 12
                                        ' For files from 2.7, DRAINLD was read earlier in this
                                        ' same record, so type 12 takes ISINICHID from that
                                        ' record's own value.
                                        ISINICHID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = DRAINLD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    Case Else
                                        ISINICHID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                                End Select
                            End If

                            If FormatVersion(CurrentRow, ColumnIndex2) >= 3.3 Then
                                If Lines.Count > LinesIdx Then
                                    ' The three HIMON values close each record from 3.3. Older
                                    ' files go through the type-based defaults below.
                                    HIMONLD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    HIMONRD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    HIMONND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                            End If

                            ' Before 3.3, a type 7 record kept its coefficient in KEIC1D. It is
                            ' moved to KUGEKID, replacing any value read there, and KEIC1D is
                            ' cleared.
                            If FormatVersion(CurrentRow, ColumnIndex2) < 3.3 Then
                                ' Only type 7 has its coefficient moved. Every other type keeps
                                ' KEIC1D as read.
                                If IORDMND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 7 Then
                                    KUGEKID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = KEIC1D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    KEIC1D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0
                                End If
                                ' For types 1, 2, 7 and 8, any of the three HIMON values still at
                                ' 0 gets 5, 0.5 or 0.025 in that order. These values are not read
                                ' before 3.3, so the test looks at whatever the slots held.
                                Select Case IORDMND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    Case 1, 2, 7, 8
                                        ' Non-zero values are kept, so only slots that are still 0
                                        ' receive the defaults.
                                        If HIMONLD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0 Then HIMONLD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 5
                                        If HIMONRD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0 Then HIMONRD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0.5
                                        If HIMONND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0 Then HIMONND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 0.025
                                    Case Else
                                End Select
                            End If
                            ' Before 3.53, type 8 becomes type 5. This runs last in each record,
                            ' so the coefficient and ISINICHID defaults above were chosen from the
                            ' original type. A type 8 record therefore gets 0 influence
                            ' coefficients and an ISINICHID of 0 even though it ends as type 5.
                            If FormatVersion(CurrentRow, ColumnIndex2) < 3.53 Then
                                If IORDMND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 8 Then
                                    IORDMND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = 5
                                End If
                            End If
                        Next ColumnIndex
                    Next RowIndex

                    ' When ICONTO is 2, the 11 slots are compacted into IORSU + 1 entries. Slots 1
                    ' to IORSU keep their position and slot 11 follows them. With IORSU at 3,
                    ' slots 1, 2, 3 and 11 become 1, 2, 3 and 4.
                    If ICONTO = 2 Then
                        ' J6 restarts at 0. With IORSU below 11, HeightLevel slots 1 to IORSU + 1
                        ' are rewritten on each load, and higher slots keep their earlier values.
                        J6 = 0
                        For JJ = 1 To 11
                            If JJ <= IORSU(CurrentRow, ColumnIndex2) Or JJ = 11 Then
                                J6 = J6 + 1
                                HeightLevel(CurrentRow, ColumnIndex2, J6) = HeightLevelBackup(CurrentRow, ColumnIndex2, JJ)
                            End If
                        Next JJ

                        ' JCT3, JCT1 and JCT2 count compacted records of type 0, 2 and 5 across
                        ' all outlets.
                        JCT1 = 0
                        ' The three counters are not local. They are reset here, so after the load
                        ' they describe only this basin.
                        JCT2 = 0
                        JCT3 = 0
                        For RowIndex = 1 To 11
                            For ColumnIndex = 1 To IORIF(CurrentRow, ColumnIndex2)
                                ' Levels from IORSU + 1 to 10 are skipped, so their records are
                                ' never copied into the working arrays.
                                If RowIndex <= IORSU(CurrentRow, ColumnIndex2) Or RowIndex = 11 Then
                                    If RowIndex <= IORSU(CurrentRow, ColumnIndex2) Then J6 = RowIndex
                                    ' Slot 11 always lands just after the used levels. With IORSU
                                    ' 3 it becomes level 4.
                                    If RowIndex = 11 Then J6 = IORSU(CurrentRow, ColumnIndex2) + 1
                                    IORDMN(CurrentRow, ColumnIndex2, J6, ColumnIndex) = IORDMND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    DepthLevel(CurrentRow, ColumnIndex2, J6, ColumnIndex) = DepthLevelBackup(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    LimitBound(CurrentRow, ColumnIndex2, J6, ColumnIndex) = LimitBoundBackup(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    KEIC1(CurrentRow, ColumnIndex2, J6, ColumnIndex) = KEIC1D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    KEIC2(CurrentRow, ColumnIndex2, J6, ColumnIndex) = KEIC2D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    HORYUNAME(CurrentRow, ColumnIndex2, J6, ColumnIndex) = HORYUNAMED(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    DRAINL(CurrentRow, ColumnIndex2, J6, ColumnIndex) = DRAINLD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    ISINICHI(CurrentRow, ColumnIndex2, J6, ColumnIndex) = ISINICHID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    ' KUGEKID is copied into Impact, not into an array with a
                                    ' matching name. Code that reads the packed coefficient must
                                    ' use Impact.
                                    Impact(CurrentRow, ColumnIndex2, J6, ColumnIndex) = KUGEKID(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    HIMONL(CurrentRow, ColumnIndex2, J6, ColumnIndex) = HIMONLD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    HIMONR(CurrentRow, ColumnIndex2, J6, ColumnIndex) = HIMONRD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    HIMONN(CurrentRow, ColumnIndex2, J6, ColumnIndex) = HIMONND(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    EIKYOKEISU1(CurrentRow, ColumnIndex2, J6, ColumnIndex) = EIKYOKEISU1D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    EIKYOKEISU2(CurrentRow, ColumnIndex2, J6, ColumnIndex) = EIKYOKEISU2D(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)
                                    TEKIGOSUITO(CurrentRow, ColumnIndex2, J6, ColumnIndex) = TEKIGOSUITOD(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex)

                                    ' The counts use the packed IORDMN, so they see each type
                                    ' after the conversions above, such as old type 8 turned into
                                    ' 5.
                                    If IORDMN(CurrentRow, ColumnIndex2, J6, ColumnIndex) = 0 Then JCT3 = JCT3 + 1
                                    If IORDMN(CurrentRow, ColumnIndex2, J6, ColumnIndex) = 2 Then JCT1 = JCT1 + 1
                                    If IORDMN(CurrentRow, ColumnIndex2, J6, ColumnIndex) = 5 Then JCT2 = JCT2 + 1
                                End If
                            Next ColumnIndex
                        Next RowIndex
                        ' And binds before Or. The flags are set when the first record is type 1
                        ' with depth or limit at 0, or type 2 with limit at 0.
                        If IORDMN(CurrentRow, ColumnIndex2, 1, 1) = 1 _
                        And (DepthLevel(CurrentRow, ColumnIndex2, 1, 1) = 0 Or LimitBound(CurrentRow, ColumnIndex2, 1, 1) = 0) _
                        Or IORDMN(CurrentRow, ColumnIndex2, 1, 1) = 2 And LimitBound(CurrentRow, ColumnIndex2, 1, 1) = 0 Then
                            ' When the first record qualifies, AutoFlag becomes 2, index 1 of
                            ' AutoFlagByIndex becomes 1 and indices 2 to 4 become 0. Otherwise
                            ' both keep their earlier values.
                            AutoFlag(CurrentRow, ColumnIndex2) = 2
                            AutoFlagByIndex(CurrentRow, ColumnIndex2, 1) = 1
                            AutoFlagByIndex(CurrentRow, ColumnIndex2, 2) = 0
                            AutoFlagByIndex(CurrentRow, ColumnIndex2, 3) = 0
                            AutoFlagByIndex(CurrentRow, ColumnIndex2, 4) = 0
                        End If
                    End If
                End If

                If Lines.Count > LinesIdx Then
                    ' HvCountSaved is the row count of the first flow table, and it bounds the
                    ' loop of triples below.
                    HvCountSaved(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    ' IHFV and IHFVPCH together pick the ICOSU formula further down. The counted
                    ' formula is used only when IHFV is 1 and IHFVPCH is 2.
                    IHFV(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If

                ' From 2.51 the interval settings are read. Older files default to IHFVPCH 1 and
                ' HFVPCH 0.
                If FormatVersion(CurrentRow, ColumnIndex2) >= 2.51 Then
                    If Lines.Count > LinesIdx Then
                        IHFVPCH(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        HFVPCH(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                Else
                    ' With IHFVPCH at 1, older files always take the branch of ICOSU that counts
                    ' only the levels.
                    IHFVPCH(CurrentRow, ColumnIndex2) = 1
                    HFVPCH(CurrentRow, ColumnIndex2) = 0
                End If

                ' HvCountSaved rows of three values each. For files before 2.8, the same rows also
                ' become the sample table.
                For JJ = 1 To HvCountSaved(CurrentRow, ColumnIndex2)
                    If Lines.Count > LinesIdx Then
                        ' Each row is three values, read as horizontal, front and vertical, the
                        ' same order SaveOptionFile writes.
                        FlowHorizontalSaved(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        FlowFrontSaved(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        FlowVerticalSaved(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                Next JJ

                ' From 2.8 a second table with its own count and five settings follows. Older
                ' files copy the first table instead, in the Else branch near the end.
                If FormatVersion(CurrentRow, ColumnIndex2) >= 2.8 Then
                    If Lines.Count > LinesIdx Then
                        HvCountOld(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If

                    If Lines.Count > LinesIdx Then
                        ' Files before 2.8 get ITAISA 2 and 0 for TAISA, MASU, FKARA and VKARA
                        ' instead of these reads.
                        ITAISA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        TAISA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        MASU(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        FKARA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        VKARA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    ' The first and last horizontal values of this table set the range used for
                    ' ICOSU.
                    For JJ = 1 To HvCountOld(CurrentRow, ColumnIndex2)
                        If Lines.Count > LinesIdx Then
                            FlowHorizontalSample(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            HFVFS(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            HFVVS(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                    Next JJ

                    ' 28 values follow: five each into DY1 and DY2, then nine each into DY3 and
                    ' DY4. They are read only to move past them, and each variable ends holding
                    ' the last value read into it.
                    If Lines.Count > LinesIdx Then
                        ' SaveOptionFile writes the current DY1 five times in this slot. A file it
                        ' saved therefore holds five equal values, and DY1 ends with the value it
                        ' had when the file was saved.
                        DY1 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY1 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY1 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY1 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY1 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If

                    If Lines.Count > LinesIdx Then
                        ' These five values go into the same shared DY2 that outlet and MASU
                        ' records also read into, so whichever read comes last decides the value a
                        ' later save writes.
                        DY2 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY2 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY2 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY2 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY2 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If

                    If Lines.Count > LinesIdx Then
                        ' Nine values go into DY3. SaveOptionFile fills these nine positions with
                        ' one repeated value.
                        DY3 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY3 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY3 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY3 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY3 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY3 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY3 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY3 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY3 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If

                    If Lines.Count > LinesIdx Then
                        ' Nine values go into DY4, the last of the placeholder groups before the
                        ' infiltration block.
                        DY4 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY4 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY4 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY4 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY4 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY4 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY4 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY4 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        DY4 = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If

                    ' From 2.9, the infiltration coefficients follow. Files from 2.8 up to, but
                    ' not including, 2.9 take the defaults in the Else branch.
                    If FormatVersion(CurrentRow, ColumnIndex2) >= 2.9 Then
                        ' The 17 values from ISINHYO to KYORYOG match one line that SaveOptionFile
                        ' writes. KFC and KFCC sit in the positions read here into KFCDD1 and
                        ' KFCDD2.
                        If Lines.Count > LinesIdx Then
                            ISINHYO(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ' From 2.9, CA1 and CA2 come from the file. The defaults based on CA
                            ' apply only to older files.
                            CA1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            CA2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            FCA1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            FCA2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KRCS1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KRCS2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KRCS3(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KQCS1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KQCS2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KQCS3(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ' KFC is not stored yet. The value waits in KFCDD1 until IUSUISINTO
                            ' and FlowAreaMatrix are known.
                            KFCDD1 = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KFCDD2 = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KRCCS(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KTEIMENG(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KTAISEKIG(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KYORYOG(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If FormatVersion(CurrentRow, ColumnIndex2) >= 3.53 Then
                            If Lines.Count > LinesIdx Then
                                ' The next ten values match a line that SaveOptionFile writes:
                                ' IUSUISINTO, IENORIFIS, two placeholders, PATTERNERIA,
                                ' PATTERNERIA2 and four more placeholders.
                                IUSUISINTO = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                IENORIFIS = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If

                            ' Two values and later four more are read into DUMY only to move past
                            ' them. PATTERNERIA and PATTERNERIA2 sit between the two groups.
                            If Lines.Count > LinesIdx Then
                                DUMY = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                DUMY = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If

                            If Lines.Count > LinesIdx Then
                                PATTERNERIA = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If

                            If Lines.Count > LinesIdx Then
                                PATTERNERIA2 = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If

                            If Lines.Count > LinesIdx Then
                                DUMY = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                DUMY = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                DUMY = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                DUMY = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If

                            ' A stored "0" for PATTERNERIA2 means no value and is turned into an
                            ' empty string.
                            If PATTERNERIA2 = "0" Then PATTERNERIA2 = ""

                            ' This combination only shows a message, and loading continues.
                            If ISUIHOTABLE = 2 And IUSUISINTO = 2 Then
                                ' ISUIHOTABLE is a setting from outside the file, and this
                                ' combination only produces advice.
                                MsgBox("[水位-放流量-貯留量テーブルの作成有無][する(従来)]には対応していません" & vbCrLf &
                                       "[メニュー][基準等の設定][基本設定]で" & vbCrLf &
                                       "[水位-放流量-貯留量テーブルの作成有無][しない]に設定して下さい")
                            End If
                            ' IENORIFIS is never left at 0, and IUSUISINTO 1 always forces it to
                            ' 1.
                            If IENORIFIS = 0 Then
                                ' IENORIFIS ends as 1 unless IUSUISINTO is not 1 and the file
                                ' stored a non-zero value. IUSUISINTO 2 with a stored 3 keeps 3.
                                IENORIFIS = 1
                            End If
                            If IUSUISINTO = 1 Then
                                IENORIFIS = 1
                            End If
                        Else
                            ' Before 3.53, both flags default to 1.
                            IUSUISINTO = 1
                            IENORIFIS = 1
                        End If

                        ' KFC and KFCC take the file values unless the file is 3.53 or newer,
                        ' IUSUISINTO is 2 and FlowAreaMatrix is 1 or 3. In that case they keep
                        ' their earlier values, while KFCDD1 and KFCDD2 still return the file
                        ' values to the caller.
                        If Not (FormatVersion(CurrentRow, ColumnIndex2) >= 3.53 And IUSUISINTO = 2 And
                        (FlowAreaMatrix(CurrentRow, ColumnIndex2) = 1 Or FlowAreaMatrix(CurrentRow, ColumnIndex2) = 3)) Then
                            ' With IUSUISINTO at 1 the condition always holds, so KFC and KFCC
                            ' take the file values.
                            KFC(CurrentRow, ColumnIndex2) = KFCDD1
                            KFCC(CurrentRow, ColumnIndex2) = KFCDD2
                        End If

                        For JJ = 1 To IFCA(CurrentRow, ColumnIndex2)
                            If Lines.Count > LinesIdx Then
                                ' Each of the IFCA rows has 17 values, followed from 3.53 by 10
                                ' more starting with SINTOMODEL. SaveOptionFile writes them as two
                                ' lines per row.
                                KRYU(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KIKEMEI(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KVC1(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KVC2(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KVC3(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KQC1(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KQC2(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KQC3(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KRC1(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KRC2(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KRC3(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KRC4(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KTEIMEN(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KTAKASA(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KKURITU(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KTAISEKI(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KYORYO(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            ' SINTOMODEL is stored once per basin, so the value from the last row
                            ' is the one kept.
                            If FormatVersion(CurrentRow, ColumnIndex2) >= 3.53 Then
                                If Lines.Count > LinesIdx Then
                                    SINTOMODEL(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    KUUGEKICHO1(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    KUUGEKICHO2(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    KUUGEKICHO3(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    KUUGEKICHOM1(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    KUUGEKICHOM2(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    KUUGEKICHOM3(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    SUITO1(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    SUITO2(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    SUITO3(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                            End If
                        Next JJ
                    Else
                        'データにない為、初期値として割付
                        IUSUISINTO = 1
                        ' Files from 2.8 up to, but not including, 2.9 have no infiltration rows.
                        ' Every KRYU row is set to 2, and the other row arrays keep their values.
                        IENORIFIS = 1
                        For JJ = 1 To IFCA(CurrentRow, ColumnIndex2)
                            KRYU(CurrentRow, ColumnIndex2, JJ) = 2
                        Next JJ
                    End If

                Else
                    'データにない為、初期値として割付
                    IUSUISINTO = 1
                    ' Files before 2.8 have no second table. It is copied from the saved table and
                    ' its settings are defaulted.
                    IENORIFIS = 1
                    ' HvCountOld mirrors HvCountSaved, so for these files ICOSU below uses the
                    ' range of the first table.
                    HvCountOld(CurrentRow, ColumnIndex2) = HvCountSaved(CurrentRow, ColumnIndex2)
                    For JJ = 1 To HvCountSaved(CurrentRow, ColumnIndex2)
                        FlowHorizontalSample(CurrentRow, ColumnIndex2, JJ) = FlowHorizontalSaved(CurrentRow, ColumnIndex2, JJ)
                        HFVFS(CurrentRow, ColumnIndex2, JJ) = FlowFrontSaved(CurrentRow, ColumnIndex2, JJ)
                        HFVVS(CurrentRow, ColumnIndex2, JJ) = FlowVerticalSaved(CurrentRow, ColumnIndex2, JJ)
                    Next JJ
                    ITAISA(CurrentRow, ColumnIndex2) = 2
                    TAISA(CurrentRow, ColumnIndex2) = 0
                    MASU(CurrentRow, ColumnIndex2) = 0
                    FKARA(CurrentRow, ColumnIndex2) = 0
                    VKARA(CurrentRow, ColumnIndex2) = 0
                    ' KRYU defaults to 2 here, as in the 2.8 branch.
                    For JJ = 1 To IFCA(CurrentRow, ColumnIndex2)
                        KRYU(CurrentRow, ColumnIndex2, JJ) = 2
                    Next JJ
                End If

                ' Before 2.9, the split areas did not exist. The first part is set to zero and the
                ' second takes the full CA and FCA.
                If FormatVersion(CurrentRow, ColumnIndex2) < 2.9 Then
                    CA1(CurrentRow, ColumnIndex2) = 0
                    FCA1(CurrentRow, ColumnIndex2) = 0
                    CA2(CurrentRow, ColumnIndex2) = CA(CurrentRow, ColumnIndex2)
                    FCA2(CurrentRow, ColumnIndex2) = FCA(CurrentRow, ColumnIndex2)
                End If

                ' J9 counts levels whose first-outlet type in IORDMN is 5, 9, 10, 11 or 12, and
                ' each such level adds 2 to ICOSU. With samples from 0 to 10, HFVPCH 0.5 and two
                ' such levels, ICOSU = Int(10 / 0.5 + 0.5) + 4 = 24. A zero HFVPCH leaves ICOSU
                ' unchanged.
                IHVOSU(CurrentRow, ColumnIndex2) = HvCountOld(CurrentRow, ColumnIndex2)
                J9 = 0
                For RowIndex = 1 To IORSU(CurrentRow, ColumnIndex2)
                    ' IORDMN is the packed array, which is filled above only when ICONTO is 2. In
                    ' other modes this count reads types left by earlier work.
                    Select Case IORDMN(CurrentRow, ColumnIndex2, RowIndex, 1)
                        Case 5, 9, 10, 11, 12
                            J9 = J9 + 1
                    End Select
                Next RowIndex

                ' ICOSU is set only when ICONTO is 2. Other modes leave it unchanged.
                If ICONTO = 2 Then
                    If IHFV(CurrentRow, ColumnIndex2) = 1 And IHFVPCH(CurrentRow, ColumnIndex2) = 2 Then
                        If HFVPCH(CurrentRow, ColumnIndex2) <> 0 Then
                            ICOSU(CurrentRow, ColumnIndex2) = Int((FlowHorizontalSample(CurrentRow, ColumnIndex2, HvCountOld(CurrentRow, ColumnIndex2)) - FlowHorizontalSample(CurrentRow, ColumnIndex2, 1)) / HFVPCH(CurrentRow, ColumnIndex2) + 0.5) + J9 * 2
                        End If
                    Else
                        ' Outside the case of IHFV 1 with IHFVPCH 2, ICOSU is just two per counted
                        ' level: two counted levels give 4.
                        ICOSU(CurrentRow, ColumnIndex2) = 0 + J9 * 2
                    End If
                End If

                ' Before 3.1, the file holds a list of IKESU names and, from 2.5, an arrival value
                ' for each name. Older lists get 0.
                If FormatVersion(CurrentRow, ColumnIndex2) < 3.1 Then
                    If Lines.Count > LinesIdx Then
                        ' IKESU, HydroNames and TOTATU are not indexed by basin, so each old file
                        ' replaces the list for every basin.
                        IKESU = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    For JJ = 1 To IKESU
                        If Lines.Count > LinesIdx Then
                            HydroNames(JJ) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                    Next JJ
                    If FormatVersion(CurrentRow, ColumnIndex2) >= 2.5 Then
                        For JJ = 1 To IKESU
                            If Lines.Count > LinesIdx Then
                                ' One arrival value per name follows the full list of names. The
                                ' values come after the names, not paired with them.
                                TOTATU(JJ) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                        Next JJ
                    Else
                        For JJ = 1 To IKESU
                            TOTATU(JJ) = 0
                        Next JJ
                    End If
                End If

                ' From 3.1, a flag says whether river data follows. IKASENSUIID is also returned
                ' to the caller.
                If FormatVersion(CurrentRow, ColumnIndex2) >= 3.1 Then
                    If Lines.Count > LinesIdx Then
                        ' SaveOptionFile writes the shared IKASENSUII at this position, so a file
                        ' it saved returns that flag here.
                        IKASENSUIID = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    ' When the flag is not 1, no river data is read at all.
                    If IKASENSUIID = 1 Then
                        ' IKASENSUII is only read later in this function, and only for files from
                        ' 4.51, so this test sees the value it held before the call.
                        If (IKASENSUII = 0 Or IKASENSUII = 2) And IKASENSUIID = 1 Then ReDimKasen()

                        If Lines.Count > LinesIdx Then
                            ' IKASEN 1 enables the rest of the river block. Any other value reads
                            ' nothing more of it.
                            IKASEN(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If IKASEN(CurrentRow, ColumnIndex2) = 1 Then
                            If Lines.Count > LinesIdx Then
                                ' IKASENAM and KASENKOUUSIKI are read as a pair, as SaveOptionFile
                                ' writes them together on one line.
                                IKASENAM(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                KASENKOUUSIKI(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            ' IKASENAM 1 reads river parameters. Any other value reads a plain
                            ' table of river values instead.
                            If IKASENAM(CurrentRow, ColumnIndex2) = 1 Then
                                If KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 2 Then
                                    If Lines.Count > LinesIdx Then
                                        ' Thirty-three values follow, ending with DepthList, in
                                        ' the order SaveOptionFile writes on one line. From 3.3,
                                        ' CalcSteps follows on a line of its own.
                                        HakeiIndex(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        Rain48Values(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        Rain72Values(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        ITANKSN(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        KTANKSN(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        TimeTableNames(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        ReservoirIndex(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        TkValues(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        Rain72OldValues(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        RainIndex(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        RainGroupIndex(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        RainTimeIndex(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        AreaValueA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        BasinValueA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        RainValueA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        MoistureValueA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        AreaValueB(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        BasinValueB(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        RainValueB(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        MoistureValueB(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        AreaValueC(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        BasinValueC(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        RainValueC(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        MoistureValueC(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        CalcCounts(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        ChValues(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        IKANENKSN(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        CalcDates(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        CalcTimes(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        CalcDateEnds(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        CalcTimeEnds(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        DepthIndex(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        ' DepthList is indexed by row only, so loading any basin
                                        ' of a row replaces it for the whole row.
                                        DepthList(CurrentRow) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If FormatVersion(CurrentRow, ColumnIndex2) >= 3.3 Then
                                        If Lines.Count > LinesIdx Then
                                            CalcSteps(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                            LinesIdx += 1
                                        End If
                                    End If

                                    If HakeiIndex(CurrentRow, ColumnIndex2) = 5 Then
                                        ' At this point SaveOptionFile writes CalcCounts triples
                                        ' of RKSNMOTO, DateSlotValues and SeriesTimes for
                                        ' HakeiIndex 5. KASENJISEKI receives the list and index
                                        ' with mode 1.
                                        KASENJISEKI(1, Lines, LinesIdx)
                                    End If
                                ElseIf ShapeCode(CurrentRow, ColumnIndex2) = 5 And KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 1 Then
                                    ' Mode 2 is used when the parameters above were not read but
                                    ' the basin has shape 5 with KASENKOUUSIKI 1.
                                    KASENJISEKI(2, Lines, LinesIdx)
                                End If

                                ' The IFCARV pairs follow the river parameters whenever IKASENAM
                                ' is 1, whatever KASENKOUUSIKI holds.
                                If Lines.Count > LinesIdx Then
                                    ' IFCARV gives the number of CAARV and FloatCrossAreaByStep
                                    ' pairs that follow, one pair per record.
                                    IFCARV(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If

                                For JJ = 1 To IFCARV(CurrentRow, ColumnIndex2)
                                    If Lines.Count > LinesIdx Then
                                        CAARV(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                    If Lines.Count > LinesIdx Then
                                        FloatCrossAreaByStep(CurrentRow, ColumnIndex2, JJ) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                Next JJ

                                If Lines.Count > LinesIdx Then
                                    ' Only element (1, 1) of the multi-index arrays is read, which
                                    ' matches what SaveOptionFile writes.
                                    ITANFUKURV(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    CARV(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    FCARV(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    TransverseValues(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    ' HeadLeftValues has two indices, while the twelve values
                                    ' after it are four-index arrays read only at (1, 1).
                                    HeadLeftValues(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    BasinRainValues(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    HeadLeftRainValues(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    HeadRightRainValues(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    HeadUpLeftValues(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    HURRV(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    BankLeftValues(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    BankRightValues(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    DepthLeftValues(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    DepthRightValues(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    UpLeftValues(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    URRV(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    SLOP(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    SodValues(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If FormatVersion(CurrentRow, ColumnIndex2) >= 3.3 Then
                                    If Lines.Count > LinesIdx Then
                                        ' IDANRV and its point pairs exist only from 3.3. Older
                                        ' files keep their previous points.
                                        IDANRV(CurrentRow, ColumnIndex2, 1, 1) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If

                                    ' The point arrays only grow, in their last dimension, to
                                    ' IDANRV when that is larger. The middle bounds are kept as
                                    ' they are, as ReDim Preserve requires.
                                    FoundColumn = UBound(XZAxisHistory, 3)
                                    FoundStage = UBound(XZAxisHistory, 4)
                                    If UBound(XZAxisHistory, 5) < IDANRV(CurrentRow, ColumnIndex2, 1, 1) Then
                                        MarginOne = IDANRV(CurrentRow, ColumnIndex2, 1, 1)
                                    Else
                                        MarginOne = UBound(XZAxisHistory, 5)
                                    End If
                                    ' YZAxisHistory is resized with the same bounds as
                                    ' XZAxisHistory, so the two stay the same shape and every X
                                    ' has a Y slot.
                                    ReDim Preserve XZAxisHistory(MIKEDAN, CrossSectionCount, FoundColumn, FoundStage, MarginOne)
                                    ReDim Preserve YZAxisHistory(MIKEDAN, CrossSectionCount, FoundColumn, FoundStage, MarginOne)
                                    For PointIndex = 1 To IDANRV(CurrentRow, ColumnIndex2, 1, 1)
                                        ' Points are read as X, Y pairs, matching the pairs
                                        ' SaveOptionFile writes one per line.
                                        If Lines.Count > LinesIdx Then
                                            XZAxisHistory(CurrentRow, ColumnIndex2, 1, 1, PointIndex) = Lines(LinesIdx).Val
                                            LinesIdx += 1
                                        End If
                                        If Lines.Count > LinesIdx Then
                                            YZAxisHistory(CurrentRow, ColumnIndex2, 1, 1, PointIndex) = Lines(LinesIdx).Val
                                            LinesIdx += 1
                                        End If
                                    Next PointIndex
                                End If

                                ' And binds before Or. This runs for HakeiIndex 5, or for shape 5
                                ' together with KASENKOUUSIKI 1.
                                If HakeiIndex(CurrentRow, ColumnIndex2) = 5 Or ShapeCode(CurrentRow, ColumnIndex2) = 5 And KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 1 Then
                                    ' Trailing zeros are trimmed from CalcCounts in the same way
                                    ' as for the rain series, so 4, 2, 0 leaves CalcCounts at 2.
                                    If RKSNMOTO(CurrentRow, ColumnIndex2, CalcCounts(CurrentRow, ColumnIndex2)) = 0 Then
                                        RowIndex = CalcCounts(CurrentRow, ColumnIndex2)
                                        For ColumnIndex = RowIndex To 1 Step -1
                                            If RKSNMOTO(CurrentRow, ColumnIndex2, ColumnIndex) <> 0 Then
                                                CalcCounts(CurrentRow, ColumnIndex2) = ColumnIndex
                                                Exit For
                                            End If
                                        Next ColumnIndex
                                    End If
                                    ' The river series is only spread, never summed. J9 is
                                    ' CalcSteps over CalcTimeStep, rounded, so 60 and 10 give six
                                    ' entries of one sixth each. When CalcSteps is less than half
                                    ' the step, J9 is 0, no entries are written and CalcValues
                                    ' stays all zero.
                                    J9 = Int(CalcSteps(CurrentRow, ColumnIndex2) / CalcTimeStep + 0.5001)
                                    JJ3 = 0
                                    ' CalcValues is cleared across its whole third dimension
                                    ' before it is filled, so steps past the spread series read 0.
                                    RowIndex = UBound(CalcValues, 3)
                                    For ColumnIndex = 1 To RowIndex
                                        CalcValues(CurrentRow, ColumnIndex2, ColumnIndex) = 0
                                    Next ColumnIndex
                                    'TPCH単位に変換
                                    For RowIndex = 1 To CalcCounts(CurrentRow, ColumnIndex2)
                                        ' CalcCounts 3 with J9 at 6 writes 18 entries, each a
                                        ' source value divided by 6. Unlike the rain rebuild, no
                                        ' BAYDMY factor is applied.
                                        For ColumnIndex = RowIndex To RowIndex + J9 - 1
                                            JJ3 = JJ3 + 1
                                            CalcValues(CurrentRow, ColumnIndex2, JJ3) = RKSNMOTO(CurrentRow, ColumnIndex2, RowIndex) / J9
                                        Next ColumnIndex
                                    Next RowIndex
                                    ' RPCHKSN marks the river series as being on the calculation
                                    ' step.
                                    RPCHKSN(CurrentRow, ColumnIndex2) = CalcTimeStep
                                End If
                            Else
                                ' The input step is optional. A second value counts as the step
                                ' only when it came from the same file line as the count.
                                ' Otherwise the step defaults to CalcTimeStep and nothing more is
                                ' consumed.
                                Dim LineNumber As Integer = 0
                                If Lines.Count > LinesIdx Then
                                    ' Each FileData carries the number of the source line it came
                                    ' from. LineNumber keeps the count's line for the test that
                                    ' follows.
                                    LineNumber = Lines(LinesIdx).Line
                                    KASENSUII_INPNO(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    ' SaveOptionFile writes the count and the step in one SaveData
                                    ' call, so a file it saved always supplies the step here.
                                    If Lines(LinesIdx).Line = LineNumber Then
                                        KASENSUII_INPPT(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    Else
                                        ' When the list ends right after the count, neither branch
                                        ' runs and KASENSUII_INPPT keeps its earlier value.
                                        KASENSUII_INPPT(CurrentRow, ColumnIndex2) = CalcTimeStep
                                    End If
                                End If

                                ' The table has room for indices up to 14400, so KASENSUII_INPNO
                                ' must not exceed that.
                                ReDim Preserve KASENSUII_INPUT(MIKEDAN, CrossSectionCount, 14400)

                                ' Each entry is one value. SaveOptionFile writes them one per
                                ' line, bounded by the same count.
                                For PointIndex = 1 To KASENSUII_INPNO(CurrentRow, ColumnIndex2)
                                    If Lines.Count > LinesIdx Then
                                        KASENSUII_INPUT(CurrentRow, ColumnIndex2, PointIndex) = Lines(LinesIdx).Val
                                        LinesIdx += 1
                                    End If
                                Next PointIndex
                                ' SetKasenSuiiData receives the step, count and input arrays
                                ' together with KASENSUIINO and KASENSUII once the list is fully
                                ' read.
                                SetKasenSuiiData(KASENSUII_INPPT, KASENSUII_INPNO, KASENSUII_INPUT, KASENSUIINO, KASENSUII)
                            End If
                        End If

                        ' Inside this block IKASENSUIID is 1. The river settings are therefore
                        ' cleared only when IKASENSUII is none of 0, 1 and 2.
                        If IKASENSUII <> 1 And Not ((IKASENSUII = 0 Or IKASENSUII = 2) And IKASENSUIID = 1) Then
                            IKASEN(CurrentRow, ColumnIndex2) = 0
                            IKASENAM(CurrentRow, ColumnIndex2) = 0
                            KASENKOUUSIKI(CurrentRow, ColumnIndex2) = 0
                        End If
                    End If
                End If

                ' From 3.3, the storage tables and arrival table follow, and then the option
                ' blocks.
                If FormatVersion(CurrentRow, ColumnIndex2) >= 3.3 Then
                    If Lines.Count > LinesIdx Then
                        ' RRLK, RRLN and RRLS1MAX open the 3.3 block, in the order SaveOptionFile
                        ' writes them on one line.
                        RRLK(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        RRLN(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If

                    If Lines.Count > LinesIdx Then
                        RRLS1MAX(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        ' RRLQS2N gives the number of RRLQ2, RRLS2 pairs that follow.
                        RRLQS2N(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    For PointIndex = 1 To RRLQS2N(CurrentRow, ColumnIndex2)
                        If Lines.Count > LinesIdx Then
                            RRLQ2(CurrentRow, ColumnIndex2, PointIndex) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            RRLS2(CurrentRow, ColumnIndex2, PointIndex) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                    Next PointIndex
                    If Lines.Count > LinesIdx Then
                        ' Each of the RRLQSN records is one RRLQQ value followed by three RRLSS
                        ' values.
                        RRLQSN(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    For RowIndex = 1 To RRLQSN(CurrentRow, ColumnIndex2)
                        If Lines.Count > LinesIdx Then
                            RRLQQ(CurrentRow, ColumnIndex2, RowIndex) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        For ColumnIndex = 1 To 3
                            If Lines.Count > LinesIdx Then
                                RRLSS(CurrentRow, ColumnIndex2, RowIndex, ColumnIndex) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                        Next ColumnIndex
                    Next RowIndex
                    If Lines.Count > LinesIdx Then
                        ' TOTATUCSU gives the number of arrival pairs that follow. SaveOptionFile
                        ' writes it on a line of its own.
                        TOTATUCSU(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                        LinesIdx += 1
                    End If
                    ' TOTATUCSU pairs of RRLT and RRLA.
                    For TotatuIndex = 1 To TOTATUCSU(CurrentRow, ColumnIndex2)
                        If Lines.Count > LinesIdx Then
                            RRLT(CurrentRow, ColumnIndex2, TotatuIndex) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            RRLA(CurrentRow, ColumnIndex2, TotatuIndex) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                    Next TotatuIndex

                    ' QphTable 11 to 13 and files before 4.5 have no per-outlet MASU tables.
                    If QphTable(CurrentRow, ColumnIndex2) <> 11 And QphTable(CurrentRow, ColumnIndex2) <> 12 And QphTable(CurrentRow, ColumnIndex2) <> 13 And FormatVersion(CurrentRow, ColumnIndex2) >= 4.5 Then
                        ' ITOSHI is read only in this block. The last check before the end turns a
                        ' 0 into 1 for every file that is not YOKO-K.
                        If Lines.Count > LinesIdx Then
                            ITOSHI(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ' IORIFMASU is the number of outlet rows. Both MASU loops below run
                            ' over it, so it must be read before either of them.
                            IORIFMASU(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        For RowIndex = 1 To IORIFMASU(CurrentRow, ColumnIndex2)
                            If Lines.Count > LinesIdx Then
                                IORSUMASU(CurrentRow, ColumnIndex2, RowIndex) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            ' Each outlet row holds 11 level records. They are stored with the
                            ' level as the first index and the outlet as the second.
                            For ColumnIndex = 1 To 11
                                If Lines.Count > LinesIdx Then
                                    ' Each record is 12 values, the same 12 SaveOptionFile writes
                                    ' per level, with the last one going into DY2.
                                    HLMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    IORDMNMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    DLMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    LBMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    KEIC1MASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    KEIC2MASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    HORYUNAMEMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    DRAINLMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    KUGEKIMASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    EIKYOKEISU1MASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    EIKYOKEISU2MASUD(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    ' The twelfth value of each record goes into the shared DY2
                                    ' and is not kept per record.
                                    DY2 = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                            Next ColumnIndex
                        Next RowIndex
                        If Lines.Count > LinesIdx Then
                            ' These nine BasinState values match the line SaveOptionFile writes
                            ' between the two MASU loops.
                            BasinState.FlowRegimeType(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            BasinState.HEKARY(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            BasinState.SEKIATSU(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            BasinState.HABA(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            BasinState.HighWaterLevel(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            BasinState.KOBAIM2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            BasinState.KOBAIN2(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            BasinState.KOBAIM1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            BasinState.KOBAIN1(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        For RowIndex = 1 To IORIFMASU(CurrentRow, ColumnIndex2)
                            If Lines.Count > LinesIdx Then
                                ' Each outlet row carries its own count of flow triples, so rows
                                ' may differ in length.
                                IHVCSUMASU(CurrentRow, ColumnIndex2, RowIndex) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            For ColumnIndex = 1 To IHVCSUMASU(CurrentRow, ColumnIndex2, RowIndex)
                                If Lines.Count > LinesIdx Then
                                    HFVHMASU(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    HFVFMASU(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                                If Lines.Count > LinesIdx Then
                                    HFVVMASU(CurrentRow, ColumnIndex2, ColumnIndex, RowIndex) = Lines(LinesIdx).Val
                                    LinesIdx += 1
                                End If
                            Next ColumnIndex
                        Next RowIndex

                        ' From 6.01, IPEAKCUTV is followed by 19 values that are read into ID only
                        ' to move past them.
                        If FormatVersion(CurrentRow, ColumnIndex2) >= 6.01 Then
                            ' IPEAKCUTV and the 19 values after it match the 20-field line
                            ' SaveOptionFile writes. Older files derive IPEAKCUTV from IPEAKCUT
                            ' further down.
                            If Lines.Count > LinesIdx Then
                                IPEAKCUTV(CurrentRow, ColumnIndex2) = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ' ID is a ByRef Long, so the caller sees the last placeholder
                                ' skipped.
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                            If Lines.Count > LinesIdx Then
                                ID = Lines(LinesIdx).Val
                                LinesIdx += 1
                            End If
                        End If
                    End If

                    ' And binds tighter than Or, so codes 12 and 13 enter for any version here,
                    ' while code 11 enters only from 3.5.
                    If FormatVersion(CurrentRow, ColumnIndex2) >= 3.5 And QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12 Or QphTable(CurrentRow, ColumnIndex2) = 13 Then
                        ' Data with QphTable 11 to 13 needs SideWeirCalcMode 1. Otherwise the user
                        ' gets a message chosen by option_flug0 and the load stops with 2.
                        If BasinState.SideWeirCalcMode <> 1 Then
                            ' Side-overflow data needs SideWeirCalcMode 1. The check comes before
                            ' any side-overflow value is read.
                            On Error GoTo 0
                            If option_flug0 = 1 Then
                                MsgBox("本システムは横越流計算データを読み込めません")
                            ElseIf option_flug0 = 3 Then
                                MsgBox("当初メニューで'Bocho2'に設定して下さい")
                            End If
                            Ierror = 2
                            Return Ierror
                        End If

                        ' BOCHO2_Zeronull(3) runs before BOCHO2_kfileInput reads the side-overflow
                        ' block from the current position.
                        BasinState.BOCHO2_Zeronull(3)
                        ' For QphTable 11 to 13, SaveOptionFile calls BasinState.BOCHO2_kfileWrite
                        ' at the matching place, in place of the MASU tables.
                        BasinState.BOCHO2_kfileInput(Lines, LinesIdx)
                    Else
                        ' The reverse case: data with QphTable up to 10 cannot be loaded while
                        ' SideWeirCalcMode is 1.
                        If QphTable(CurrentRow, ColumnIndex2) <= 10 And BasinState.SideWeirCalcMode = 1 Then
                            On Error GoTo 0
                            If option_flug0 = 2 Then
                                MsgBox("本システムは厳密解法による洪水調節計算データを読み込めません")
                            ElseIf option_flug0 = 3 Then
                                MsgBox("当初メニューで'Bocho1'に設定して下さい")
                            End If
                            Ierror = 2
                            Return Ierror
                        End If
                    End If

                    ' From 4.51, the global options are stored in the file. Values read into ID
                    ' are placeholders only, and TPCHP is the last value of the block.
                    If FormatVersion(CurrentRow, ColumnIndex2) >= 4.51 Then
                        If Lines.Count > LinesIdx Then
                            ' The 36 values from IFUGISHI to the last placeholder match the line
                            ' SaveOptionFile writes, and TPCHP follows them as the last record.
                            IFUGISHI = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            IMIEKEN = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            IkkSikiCount = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KanShizuokaCount = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            IRYUSAPORO = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            IAREA1 = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ' IMIEKENR is read here from 4.51. The rain rebuild below runs after
                            ' the check that settles its value.
                            IMIEKENR = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ' IKASENSUII is read only here, after the river block above has
                            ' already tested the value it held before the call.
                            IKASENSUII = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            IKEDANSYO = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            IKASENHIMON = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ' CutInterval sits between two groups of placeholders. Any change to
                            ' the placeholder counts would move it and every field after it.
                            CutInterval = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            IPEAKCUT = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            IOHEIKIN = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ExtraCountA = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            KouzibakiCode = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            IKKSIKITIME = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If

                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ID = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If
                        If Lines.Count > LinesIdx Then
                            ' TPCHP is the last value of the file. Nothing after it is read.
                            TPCHP = Lines(LinesIdx).Val
                            LinesIdx += 1
                        End If

                        ' IMIEKEN 1 forces a non-zero IMIEKENR and an IAREA1 between 1 and 20,
                        ' using 1 for anything outside that range. Any other IMIEKEN sets IMIEKENR
                        ' to 2. An IKASENHIMON of 0 becomes 2.
                        If (IMIEKEN = 1) Then
                            If (IMIEKENR = 0) Then
                                IMIEKENR = 1
                            End If
                            ' IAREA1 is range-checked only when IMIEKEN is 1. Other modes keep it
                            ' as read.
                            If (IAREA1 < 1) Or (IAREA1 > 20) Then
                                IAREA1 = 1
                            End If
                        Else
                            IMIEKENR = 2
                        End If
                        If IKASENHIMON = 0 Then IKASENHIMON = 2
                    Else
                        ' Files before 4.51 take their options from the MOTO values and use the
                        ' calculation step for TPCHP. IMIEKENR follows the same rule as for newer
                        ' files.
                        TPCHP = CalcTimeStep
                        ' The MOTO values are shared settings that are not read from the file, so
                        ' an older file loads with whatever options are active.
                        IFUGISHI = IFUGISHIMOTO
                        IMIEKEN = IMIEKENMOTO
                        If IMIEKEN = 1 Then
                            ' This is the same IMIEKENR rule as in the 4.51 branch. IAREA1 is not
                            ' checked on this path.
                            If IMIEKENR = 0 Then IMIEKENR = 1
                        Else
                            IMIEKENR = 2
                        End If
                        KanShizuokaCount = IKANSHIZUOKAMOTO
                        IRYUSAPORO = IRYUSAPOROMOTO
                        IKASENSUII = IKASENSUIIMOTO
                        IKASENHIMON = IKASENHIMONMOTO
                        IPEAKCUT = IPEAKCUTMOTO
                        IOHEIKIN = IOHEIKINMOTO
                        ' These four are not read on this path, so the range check applies to
                        ' their current values. The same check runs again at the end of the
                        ' function.
                        If IkkSikiCount = -1 Or IkkSikiCount > 2 Then IkkSikiCount = 0
                        If ExtraCountA = -1 Or ExtraCountA > 2 Then ExtraCountA = 0
                        If KouzibakiCode = -1 Or KouzibakiCode > 2 Then KouzibakiCode = 0
                        If IKKSIKITIME = -1 Or IKKSIKITIME > 2 Then IKKSIKITIME = 0
                    End If

                    ' The rain series for files from 3.3 is rebuilt here, now that IMIEKENR is
                    ' settled. When IMIEKENR is 1, PATTERNBAI multiplies every step and a
                    ' PATTERNBAI of 0 is taken as 1. Otherwise the factor is 1.
                    If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                        ' Trailing zeros are dropped from Counts exactly as in the pre-3.3
                        ' rebuild, before the ratio is worked out.
                        If RMOTO(CurrentRow, ColumnIndex2, Counts(CurrentRow, ColumnIndex2)) = 0 Then
                            RowIndex = Counts(CurrentRow, ColumnIndex2)
                            For ColumnIndex = RowIndex To 1 Step -1
                                If RMOTO(CurrentRow, ColumnIndex2, ColumnIndex) <> 0 Then
                                    Counts(CurrentRow, ColumnIndex2) = ColumnIndex
                                    Exit For
                                End If
                            Next ColumnIndex
                        End If

                        ' Same rounding as the older branch: 60 over 10 gives J9 = 6, and 5
                        ' against 10 gives 2.
                        If RPCHMOTO(CurrentRow, ColumnIndex2) >= CalcTimeStep Then
                            J9 = Int(RPCHMOTO(CurrentRow, ColumnIndex2) / CalcTimeStep + 0.5001)
                            IndexFive = 1
                        Else
                            J9 = Int(CalcTimeStep / RPCHMOTO(CurrentRow, ColumnIndex2) + 0.5001)
                            IndexFive = 2
                        End If

                        ' R is cleared over its whole third dimension before the rebuild, so steps
                        ' past the series read 0.
                        RowIndex = UBound(R, 3)
                        For ColumnIndex = 1 To RowIndex
                            R(CurrentRow, ColumnIndex2, ColumnIndex) = 0
                        Next ColumnIndex

                        If IMIEKENR = 1 Then
                            ' PATTERNBAI is shared, so turning a 0 into 1 here also changes what
                            ' SaveOptionFile writes next.
                            If PATTERNBAI = 0 Then PATTERNBAI = 1
                            BAYDMY = PATTERNBAI '### 三重の公比
                        Else
                            BAYDMY = 1
                        End If

                        If IndexFive = 1 Then
                            'TPCH単位に変換
                            JJ3 = 0
                            For RowIndex = 1 To Counts(CurrentRow, ColumnIndex2)
                                For ColumnIndex = RowIndex To RowIndex + J9 - 1
                                    JJ3 = JJ3 + 1
                                    ' With BAYDMY 1.5, an amount of 12 at ratio 6 gives six
                                    ' entries of 3.
                                    R(CurrentRow, ColumnIndex2, JJ3) = RMOTO(CurrentRow, ColumnIndex2, RowIndex) * BAYDMY / J9
                                Next ColumnIndex
                            Next RowIndex
                        Else
                            JJ3 = 0
                            For RowIndex = 1 To Counts(CurrentRow, ColumnIndex2) Step J9
                                JJ3 = JJ3 + 1
                                PATTERND = 0
                                For ColumnIndex = RowIndex To RowIndex + J9 - 1
                                    PATTERND = PATTERND + RMOTO(CurrentRow, ColumnIndex2, ColumnIndex)
                                Next ColumnIndex
                                ' With ratio 2 and BAYDMY 2, the values 1, 2, 3, 4 give 6 and 14.
                                R(CurrentRow, ColumnIndex2, JJ3) = PATTERND * BAYDMY
                            Next RowIndex
                        End If
                        ' RPCH records that R is now on the calculation step, the same as the
                        ' pre-3.3 branch does.
                        RPCH(CurrentRow, ColumnIndex2) = CalcTimeStep
                    End If

                    ' Before 6.01, IPEAKCUTV comes from IPEAKCUT: 1 stays 1 and every other value
                    ' becomes 2.
                    If FormatVersion(CurrentRow, ColumnIndex2) < 6.01 Then
                        If IPEAKCUT = 1 Then
                            IPEAKCUTV(CurrentRow, ColumnIndex2) = 1
                        Else
                            IPEAKCUTV(CurrentRow, ColumnIndex2) = 2
                        End If
                    End If

                    If FormatVersion(CurrentRow, ColumnIndex2) >= 3.53 Then
                        ' The load is refused only when the file has a pattern, with PATTERNNO and
                        ' PATTERNBAI above 0 and PATTERNERIA not empty, while IMIEKENR is not 1.
                        If IMIEKENR <> 1 And PATTERNNO > 0 And PATTERNBAI > 0 And PATTERNERIA <> "" Then
                            On Error GoTo 0
                            MsgBox("三重県の降雨パターン使用のデータですが、[三重県の降雨パターン使用]になっていません" & vbCrLf &
                                   "[メニュー][基準等の設定][特殊基準][降雨強度式の選択]" & vbCrLf &
                                   "[三重県の降雨パターン使用する]に設定して下さい")
                            Ierror = 2
                            ' By this point the rebuilt rain series and the option values are
                            ' already stored, and they stay stored after this return.
                            Return Ierror
                        End If
                    End If

                Else
                    ' Files before 3.3 use the calculation step for TPCHP and are checked against
                    ' the calculation mode here.
                    TPCHP = CalcTimeStep

                    ' Data with QphTable up to 10 cannot be loaded while SideWeirCalcMode is 1.
                    If QphTable(CurrentRow, ColumnIndex2) <= 10 And BasinState.SideWeirCalcMode = 1 Then
                        ' Files before 3.3 have no side-overflow block, so only this one direction
                        ' of the mode check applies to them.
                        On Error GoTo 0
                        Ierror = 2
                        MsgBox("Bocho2の設定でBocho1のデータを読もうとしています" & vbCrLf &
                               "基準等の設定､Bocho1･Bocho2の切替で'Bocho1'に設定して下さい")
                        Return Ierror
                    End If
                End If

                ' An ITOSHI of 0 becomes 1, both for files that never set it and for files that
                ' stored 0.
                If ITOSHI(CurrentRow, ColumnIndex2) = 0 Then ITOSHI(CurrentRow, ColumnIndex2) = 1
            End If

            ' These four counters accept only 0, 1 and 2 at this point: -1 and anything above 2
            ' become 0, while values below -1 are kept. This also runs on the YOKO-K path.
            If IkkSikiCount = -1 Or IkkSikiCount > 2 Then IkkSikiCount = 0
            If ExtraCountA = -1 Or ExtraCountA > 2 Then ExtraCountA = 0
            If KouzibakiCode = -1 Or KouzibakiCode > 2 Then KouzibakiCode = 0
            ' On the YOKO-K path none of these four counters is read from the file, so the check
            ' works on the values they held before the call.
            If IKKSIKITIME = -1 Or IKKSIKITIME > 2 Then IKKSIKITIME = 0

            ' Reaching the end means success, whatever is left unread in Lines.
            Return 0

        End Function

    End Module

End Namespace
