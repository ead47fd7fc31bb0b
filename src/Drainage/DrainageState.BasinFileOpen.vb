' Loads a flood-routing data file into the module's shared per-section, per-cell arrays, choosing
' how to parse it from the file's first numeric value and a text tag that follows. After rejecting
' files by their last three characters, by a missing file and by header checks, it reads the whole
' file into one list through GeneralUtilities.ReadData. It then consumes that list with a single
' running index r, so every read must follow the file's layout in order. Per-cell records go
' through Sub1, either once for single-cell layouts or once for each cell of each section;
' multi-section layouts then fill the slot tables MIKEQ, MIKEBANGO and MIKEBANGO2 and, for newer
' format versions, the calibration and page settings. It finishes by widening the PCG arrays to
' the loaded counts and, for HydroJudgeCode 2, by reading the upstream hydro files named in
' section 1. Rejections and read errors show a message and set Ierror to 1 or 2; nothing here sets
' it back to zero.
Option Strict Off
Option Explicit On

Namespace Drainage
    Partial Module DrainageState
        ''' <summary>
        ''' KNA is the path to open. Pict2 and pict3 receive the title and name of the current cell,
        ''' but only when ICONTO is 1 and the control is visible. CurrentRow and ColumnIndex2 select
        ''' the cell that is cleared and later reported; the multi-section loops move them and then
        ''' restore them from backups taken before parsing.
        ''' </summary>
        Public Sub kfileOpen(ByVal KNA As String, ByVal Pict2 As Control, ByVal pict3 As Control, ByVal ICONTO As Integer)
            ' Holds every value of the file in order. r is the index of the next unread value and
            ' is reset to 0 whenever params is refilled.
            Dim params As List(Of RainStrength.FileData) = New List(Of RainStrength.FileData)()
            Dim r As Integer = 0
            Dim upperBound As Long, sideCount As Long
            Dim itemNo As Long, colNo As Long, rowNo As Long, countNo As Long
            ' JJJ4 receives the file's first value and III4 its second; together they pick the
            ' parse branch below.
            Dim JJJ4 As Single = 0
            Dim III4 As String = ""
            Dim T As Single
            Dim qpStep As Single
            Dim yearNo As Integer, monthNo As Integer, dayNo As Integer, hourNo As Integer
            Dim minuteNo As Single
            Dim workLen As Integer, workPos1 As Integer, workPos2 As Integer
            Dim rateFactor As Single, rainSum As Single
            Dim kfcValue As Double, kfccValue As Double
            Dim kasenSuiiFlag As Integer
            Dim dummyLong As Long
            Dim dummySingle As Single

            ' I4 becomes 1 on the single-cell branches that call Sub1 once themselves, which skips
            ' the per-section loop and the slot-table parsing further down. mm is only handed to
            ' Sub1 here; a value of 1 afterwards switches KNA to a dat name near the end.
            Dim I4 As Integer = 0
            Dim mm As Integer = 0
            SDIR = ""
            FNAME = KNA
            ' BaseName and Extension are read right after DirD2 and copied to SDIR and FNAME. SDIR
            ' is later joined to stored file names, so it must be set before any parsing.
            DirD2(FNAME)
            SDIR = BaseName
            FNAME = Extension
            NA = KNA
            Call WGENIK()

            ICT = 0

            ' Rejects by the last three characters of the full path only, with Ierror 2, before
            ' anything is cleared. A path shorter than three characters is compared as its whole
            ' text.
            If Microsoft.VisualBasic.Right(KNA, 3) = "CSV" Or Microsoft.VisualBasic.Right(KNA, 3) = "rid" Or Microsoft.VisualBasic.Right(KNA, 3) = "fut" Or Microsoft.VisualBasic.Right(KNA, 3) = "ukn" Or Microsoft.VisualBasic.Right(KNA, 3) = "usi" Then

                MsgBox("'" & FNAME & "'は" & vbCr & vbLf & "対象データではありません")

                Ierror = 2
                Exit Sub
            End If

            ' With ICALM 100 the current cell keeps its previous values. Otherwise every per-cell
            ' table at (CurrentRow, ColumnIndex2) is reset, so a field the file does not supply
            ' cannot carry over from the previous load.
            If ICALM <> 100 Then

                For itemNo = 1 To 11
                    HeightLevelBackup(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                Next itemNo

                For rowNo = 1 To 11
                    For colNo = 1 To 5
                        IORDMND(CurrentRow, ColumnIndex2, rowNo, colNo) = 0
                        DepthLevelBackup(CurrentRow, ColumnIndex2, rowNo, colNo) = 0.0#
                        LimitBoundBackup(CurrentRow, ColumnIndex2, rowNo, colNo) = 0.0#
                        KEIC1D(CurrentRow, ColumnIndex2, rowNo, colNo) = 0.0#
                        KEIC2D(CurrentRow, ColumnIndex2, rowNo, colNo) = 0.0#
                        HORYUNAMED(CurrentRow, ColumnIndex2, rowNo, colNo) = ""
                        DRAINLD(CurrentRow, ColumnIndex2, rowNo, colNo) = 0.0#
                        ISINICHID(CurrentRow, ColumnIndex2, rowNo, colNo) = 0
                        KUGEKID(CurrentRow, ColumnIndex2, rowNo, colNo) = 0.0#
                        HIMONLD(CurrentRow, ColumnIndex2, rowNo, colNo) = 0.0#
                        HIMONRD(CurrentRow, ColumnIndex2, rowNo, colNo) = 0.0#
                        HIMONND(CurrentRow, ColumnIndex2, rowNo, colNo) = 0.0#
                        EIKYOKEISU1D(CurrentRow, ColumnIndex2, rowNo, colNo) = 0.0#
                        EIKYOKEISU2D(CurrentRow, ColumnIndex2, rowNo, colNo) = 0.0#
                        TEKIGOSUITOD(CurrentRow, ColumnIndex2, rowNo, colNo) = 0
                    Next colNo
                Next rowNo

                For itemNo = 1 To 100
                    FlowHorizontalSaved(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    FlowFrontSaved(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    FlowVerticalSaved(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    FlowHorizontalSample(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    HFVFS(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    HFVVS(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    FlowHorizontal(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    FlowFront(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    FlowVertical(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                Next itemNo

                IUSUISINTO = 0
                IENORIFIS = 0
                PATTERNNO = 0
                PATTERNBAI = 0.0#
                PATTERNERIA = ""
                PATTERNERIA2 = ""

                For itemNo = 1 To 10
                    CAA(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    FCAA(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KRYU(CurrentRow, ColumnIndex2, itemNo) = 0
                    KIKEMEI(CurrentRow, ColumnIndex2, itemNo) = ""
                    KVC1(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KVC2(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KVC3(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KQC1(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KQC2(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KQC3(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KRC1(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KRC2(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KRC3(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KRC4(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KTEIMEN(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KTAKASA(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KKURITU(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KTAISEKI(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KYORYO(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KUUGEKICHO1(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KUUGEKICHO2(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KUUGEKICHO3(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KUUGEKICHOM1(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KUUGEKICHOM2(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KUUGEKICHOM3(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    KUUGEKICHOM4(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    SUITO1(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    SUITO2(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    SUITO3(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    SUITOM1(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    SUITOM2(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    SUITOM3(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    SUITOM4(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                    SUITOM5(CurrentRow, ColumnIndex2, itemNo) = 0.0#
                Next itemNo
                KQCS1(CurrentRow, ColumnIndex2) = 0.0#
                KQCS2(CurrentRow, ColumnIndex2) = 0.0#
                KQCS3(CurrentRow, ColumnIndex2) = 0.0#
                KRCS1(CurrentRow, ColumnIndex2) = 0.0#
                KRCS2(CurrentRow, ColumnIndex2) = 0.0#
                KRCS3(CurrentRow, ColumnIndex2) = 0.0#
                KRCCS(CurrentRow, ColumnIndex2) = 0.0#
                KUUGEKICHOT1(CurrentRow, ColumnIndex2) = 0.0#
                KUUGEKICHOT2(CurrentRow, ColumnIndex2) = 0.0#
                KUUGEKICHOT3(CurrentRow, ColumnIndex2) = 0.0#
                KUUGEKICHOT4(CurrentRow, ColumnIndex2) = 0.0#
                SINTOMODEL(CurrentRow, ColumnIndex2) = 0
                SUITOM6(CurrentRow, ColumnIndex2) = 0.0#
                SUITOM7(CurrentRow, ColumnIndex2) = 0.0#
                ' IPEAKCUTV is the one value in this reset that is not zero; it is set to 2.
                IPEAKCUTV(CurrentRow, ColumnIndex2) = 2
            End If
            If IPICPRN = 0 Then
                For itemNo = 1 To 10
                    StartIndex(itemNo) = 0
                Next itemNo

            End If

            ' These resets, like the cell clears above, run before the hdg, existence and
            ' empty-name checks. A file rejected by those checks therefore still leaves this state
            ' reset.
            TkKm = 0.0#
            RMAXM = 0.0#
            HeightMax = 0.0#

            IJIDOHFVOLD(CurrentRow, ColumnIndex2) = 0

            ' Files ending in hdg get their own message and Ierror 1.
            If Microsoft.VisualBasic.Right(KNA, 3) = "hdg" Then

                MsgBox("'" & KNA & "'は､" & vbCr & vbLf & "総合計算のための流出ハイドロデータです")
                Ierror = 1
                Exit Sub
            End If

            ' Dir returns an empty string when no file matches KNA, so a missing file is reported
            ' as not being data of this kind, with Ierror 1.
            If Dir(KNA) = "" Then

                MsgBox("'" & KNA & "'は､" & vbCr & vbLf & "厳密解法による洪水調節計算データではありません")

                Ierror = 1
                Exit Sub
            End If

            If KNA = "" Or FNAME = "" Then

                Ierror = 1
                Exit Sub
            End If

            On Error GoTo 0
            ' From here on, any runtime error jumps to ERROR_Renamed, which restores the current
            ' cell from the two backups taken next and reports Ierror 1. The backups must be taken
            ' before the section loops move CurrentRow and ColumnIndex2.
            On Error GoTo ERROR_Renamed
            Dim IDCNT_BK As Integer = CurrentRow
            Dim IMCNT_BK As Integer = ColumnIndex2


            'ファイル読込
            params.Clear()
            r = 0
            GeneralUtilities.ReadData(KNA, params)
            ' Every read in this method uses this guard: a value is taken only while params still
            ' has one at r. When the file runs short, the target keeps what it held before and no
            ' error is raised.
            If (params.Count > r) Then
                JJJ4 = params(r).Val
                r = r + 1
            End If
            If (params.Count > r) Then
                III4 = params(r).Val
                r = r + 1
            End If

            ' A first value of 0 rejects the file unless SideWeirCalcMode is 1. The current cell's
            ' HydroMatrix entry is blanked so no stale file name stays attached to it.
            If BasinState.SideWeirCalcMode <> 1 And JJJ4 = 0.0# Then
                On Error GoTo 0
                MsgBox("厳密解法のデータではありません")
                Ierror = 2
                KNA = ""
                HydroMatrix(CurrentRow, ColumnIndex2) = ""
                Exit Sub
            End If

            ' With ICALM 11 the 全データ layout is refused.
            If ICALM = 11 And III4 = "全データ" Then
                On Error GoTo 0
                MsgBox("全データファイル'.boc'のデータは読み込めません")
                Ierror = 1
                KNA = ""
                HydroMatrix(CurrentRow, ColumnIndex2) = ""
                Exit Sub
            End If

            ' For ICALM 100 with the 全データ tag, the next two values are the cross-section count and
            ' the file's IHYDROK code. For boc and bom files, IHYDROK is then compared with
            ' HydroJudgeCode.
            If ICALM = 100 And III4 = "全データ" Then

                If (params.Count > r) Then
                    CrossSectionCount = params(r).Val
                    r = r + 1
                End If
                If (params.Count > r) Then
                    IHYDROK = params(r).Val
                    r = r + 1
                End If


                If (Microsoft.VisualBasic.Right(KNA, 3) = "boc" Or Microsoft.VisualBasic.Right(KNA, 3) = "bom") And HydroJudgeCode <> IHYDROK Then
                    ' The two labels swap with IHYDROK: IHYDROK 1 puts 有 in the data part of the
                    ' prompt and 無 in the option part, and any other value gives the reverse.
                    If IHYDROK = 1 Then
                        FileNameKey = "有"
                        BestYearText = "無"
                    Else
                        FileNameKey = "無"
                        BestYearText = "有"
                    End If
                    Dim msgText As Object
                    Dim msgStyle As Object
                    Dim msgTitle As Object
                    Dim MA2 As Object
                    msgText = "ﾊｲﾄﾞﾛ自動計算が" & FileNameKey & "のデータで､計算ｵﾌﾟｼｮﾝが" & BestYearText & "になっています｡" & vbCr & "計算ｵﾌﾟｼｮﾝを" & FileNameKey & "に変更しますか｡"
                    ' 276 is vbYesNo (4) plus vbCritical (16) plus vbDefaultButton2 (256), so No
                    ' is the default answer.
                    msgStyle = 276
                    msgTitle = "ﾒｯｾｰｼﾞ"
                    MA2 = MsgBox(msgText, msgStyle, msgTitle)
                    ' Yes adopts the file's code and writes the option list back. The save runs
                    ' under On Error Resume Next, and that mode stays in force for the rest of
                    ' this parse path until the On Error GoTo 0 after parsing. No leaves the
                    ' method without loading and without setting Ierror.
                    If MA2 = vbYes Then
                        HydroJudgeCode = IHYDROK

                        On Error Resume Next
                        GeneralUtilities.SaveData(GeneralUtilities.GetOptionPath(), New String() {CStr(IFUGISHIMOTO), CStr(IMIEKENMOTO), CStr(IKKSIKIMOTO), CStr(IKANSHIZUOKAMOTO), CStr(IRYUSAPOROMOTO), CStr(HydroJudgeCode), CStr(QPCHJ), CStr(IPICHMA), CStr(ISEIDO), CStr(IKASENSUIIMOTO), CStr(IORIFNO1), CStr(IORIFNO2), CStr(IORIFNO3), CStr(IKEDANSYO), CStr(IKASENHIMONMOTO), CStr(IKOUUB), CStr(BasinState.ICHOKUG), CStr(BasinState.QpchStep), CStr(ISEIDOM), CStr(ISUIHOTABLE), CStr(IDOCDAT), CStr(CutInterval), CStr(IUSUISINTO2), CStr(IPEAKCUTMOTO), CStr(IENORIFISM), CStr(IOHEIKINMOTO), CStr(itemNo), CStr(itemNo), CStr(itemNo), CStr(itemNo), CStr(itemNo), CStr(itemNo), CStr(itemNo), CStr(itemNo), CStr(itemNo), CStr(itemNo)})
                    Else
                        Exit Sub
                    End If
                End If

                ' A first value of 1 makes the opened file the name of cell (1,1). The first value
                ' is then taken as the section count MIKEDAN, and ReDimk is called only after
                ' MIKEDAN is set.
                If JJJ4 = 1.0# Then
                    HydroMatrix(1, 1) = KNA
                End If
                MIKEDAN = JJJ4
                ReDimk()

                ' The time step follows the two header values on this path.
                If (params.Count > r) Then
                    CalcTimeStep = params(r).Val
                    r = r + 1
                End If

            ElseIf (III4 = "全データ") Then

                ' On this path three values are consumed after the tag, the last going to DY2.
                ' This leaves r at the per-section data that the loop further down expects.
                If (params.Count > r) Then
                    DY1 = params(r).Val
                    r = r + 1
                End If

                If (params.Count > r) Then
                    DY1 = params(r).Val
                    r = r + 1
                End If

                If (params.Count > r) Then
                    DY2 = params(r).Val
                    r = r + 1
                End If

            ElseIf (III4 = "個データ") Then
                ' 個データ holds a single cell. T is read first; for ICALM 100 it becomes
                ' CalcTimeStep, and the layout is set to one section whose cell (1,1) is the
                ' opened file.
                If (params.Count > r) Then
                    T = params(r).Val
                    r = r + 1
                End If
                If ICALM = 100 Then
                    MIKEDAN = 1
                    ReDimk()
                    HydroMatrix(1, 1) = KNA
                    CalcTimeStep = T
                End If

                I4 = 1

                ' Sub1 receives params, r and the work variables and parses the one cell record.
                ' Setting I4 to 1 beforehand keeps the per-section loop below from running.
                Sub1(params, r, mm, T, qpStep, III4, yearNo, monthNo, dayNo, hourNo, minuteNo, workLen, workPos1, workPos2, rateFactor, rainSum, kfcValue, kfccValue, kasenSuiiFlag, dummyLong, dummySingle)
            Else

                ' With no recognised tag, the file is read again from the start with r at 0. The
                ' values already taken as JJJ4 and III4 are therefore handed to Sub1 as the start
                ' of the record.
                params.Clear()
                GeneralUtilities.ReadData(KNA, params)
                r = 0

                ' With ICALM 100 and Icalm2 0, this layout is treated as one section of one cell,
                ' named by the opened file.
                If ICALM = 100 And Icalm2 = 0 Then
                    MIKEDAN = 1
                    CrossSectionCount = 1
                    ReDimk()
                    HydroMatrix(1, 1) = KNA
                End If

                I4 = 1
                Sub1(params, r, mm, T, qpStep, III4, yearNo, monthNo, dayNo, hourNo, minuteNo, workLen, workPos1, workPos2, rateFactor, rainSum, kfcValue, kfccValue, kasenSuiiFlag, dummyLong, dummySingle)
            End If
            ' Runs only for the two 全データ paths, where I4 stayed 0. Each section begins with its
            ' cell count, followed by one Sub1 record per cell; CurrentRow and ColumnIndex2 are
            ' set first so that Sub1 works on that cell.
            If I4 <> 1 Then

                For IndexSeven = 1 To MIKEDAN
                    CurrentRow = IndexSeven
                    If (params.Count > r) Then
                        MikeRowCounts(IndexSeven) = params(r).Val
                        r = r + 1
                    End If
                    ' With HydroJudgeCode 2 and two sections, section 1's cells are not read from
                    ' this file. The backups are pointed at cell (2,1) so that it is current after
                    ' the loop, which is the condition the hydro-file reading at the end checks.
                    If HydroJudgeCode = 2 And MIKEDAN = 2.0# And CurrentRow = 1 Then
                        IDCNT_BK = 2
                        IMCNT_BK = 1
                    Else
                        For IndexSix = 1 To MikeRowCounts(IndexSeven)
                            ColumnIndex2 = IndexSix
                            Sub1(params, r, mm, T, qpStep, III4, yearNo, monthNo, dayNo, hourNo, minuteNo, workLen, workPos1, workPos2, rateFactor, rainSum, kfcValue, kfccValue, kasenSuiiFlag, dummyLong, dummySingle)
                        Next IndexSix
                    End If

                Next IndexSeven
                ' Puts the current cell back to where it was before the loop, or to (2,1) in the
                ' case above.
                CurrentRow = IDCNT_BK
                ColumnIndex2 = IMCNT_BK

            End If


            ' The slot tables are rebuilt for ICALM 100 with Icalm2 0. All three 10 by 10 tables
            ' are zeroed first so that slots from an earlier layout do not remain.
            If I4 <> 1 And ICALM = 100 And Icalm2 = 0 Then

                For rowNo = 1 To 10
                    For colNo = 1 To 10
                        MIKEQ(rowNo, colNo) = 0
                        MIKEBANGO2(rowNo, colNo) = 0
                        MIKEBANGO(rowNo, colNo) = 0
                    Next colNo
                Next rowNo


                If III4 = "個データ" And FormatVersion(CurrentRow, ColumnIndex2) >= 3.1 Then

                    MIKEDAN = 1
                    CrossSectionCount = 1
                    MikeRowCounts(1) = 1
                    MIKEBANGO2(1, 1) = 5
                    MIKEBANGO(1, 5) = 1

                    MIKEQ(1, 5) = 1
                ElseIf FormatVersion(CurrentRow, ColumnIndex2) >= 2.9 Then

                    If FormatVersion(CurrentRow, ColumnIndex2) < 3.1 Then
                        If (params.Count > r) Then
                            MIKESU = params(r).Val
                            r = r + 1
                        End If
                    End If


                    If FormatVersion(CurrentRow, ColumnIndex2) >= 3.1 Then


                        ' For each section the file holds, in order, 10 MIKEQ flags, one
                        ' MIKEBANGO2 entry per cell, 10 MIKEBANGO entries and then one record per
                        ' cell. MikeRowCounts must already hold the counts read in the section
                        ' loop.
                        For rowNo = 1 To MIKEDAN
                            For colNo = 1 To 10
                                If (params.Count > r) Then
                                    MIKEQ(rowNo, colNo) = params(r).Val
                                    r = r + 1
                                End If
                            Next colNo

                            For colNo = 1 To MikeRowCounts(rowNo)
                                If (params.Count > r) Then
                                    MIKEBANGO2(rowNo, colNo) = params(r).Val
                                    r = r + 1
                                End If
                            Next colNo

                            For colNo = 1 To 10
                                If (params.Count > r) Then
                                    MIKEBANGO(rowNo, colNo) = params(r).Val
                                    r = r + 1
                                End If
                            Next colNo

                            ' Each cell record starts with seven values, FlowAreaMatrix through
                            ' MTOTATU in the order below. The pre-3.1 records further down use the
                            ' same order.
                            For colNo = 1 To MikeRowCounts(rowNo)
                                If (params.Count > r) Then
                                    FlowAreaMatrix(rowNo, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    MSISETU(rowNo, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    HydroMatrix(rowNo, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    HypoCapacity(rowNo, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    HypoOutput(rowNo, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    HypoSlope(rowNo, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    MTOTATU(rowNo, colNo) = params(r).Val
                                    r = r + 1
                                End If

                                ' From version 3.2, checked on cell (MIKEDAN,1), three more values
                                ' follow, then IORSU+1 IFILP codes for the cell. IORSU must
                                ' already be set for the cell when this runs.
                                If FormatVersion(MIKEDAN, 1) >= 3.2 Then

                                    If (params.Count > r) Then
                                        IFILPP(rowNo, colNo) = params(r).Val
                                        r = r + 1
                                    End If
                                    If (params.Count > r) Then
                                        RikValue(rowNo, colNo) = params(r).Val
                                        r = r + 1
                                    End If
                                    If (params.Count > r) Then
                                        PatternFactor(rowNo, colNo) = params(r).Val
                                        r = r + 1
                                    End If

                                    For countNo = 1 To IORSU(rowNo, colNo) + 1

                                        Select Case countNo

                                            Case Is < IORSU(rowNo, colNo) + 1

                                                If (params.Count > r) Then
                                                    IFILP(rowNo, colNo, countNo) = params(r).Val
                                                    r = r + 1
                                                End If
                                            ' Only the last code may pack two digits. A value of
                                            ' 10 or more is split so that the units go to the next
                                            ' position and the tens stay; for example, 23 gives 2
                                            ' at countNo and 3 at countNo+1. A single-digit code
                                            ' is followed by a 2.
                                            Case IORSU(rowNo, colNo) + 1
                                                If (params.Count > r) Then
                                                    IFILP(rowNo, colNo, countNo) = params(r).Val
                                                    r = r + 1
                                                End If

                                                If IFILP(rowNo, colNo, countNo) >= 10 Then

                                                    IFILP(rowNo, colNo, countNo + 1) = IFILP(rowNo, colNo, countNo) Mod 10
                                                    IFILP(rowNo, colNo, countNo) = (IFILP(rowNo, colNo, countNo) - IFILP(rowNo, colNo, countNo + 1)) / 10
                                                Else
                                                    IFILP(rowNo, colNo, countNo + 1) = 2
                                                End If
                                        End Select

                                    Next countNo

                                End If

                                ' The stored name is replaced by SDIR, set from the opened file at
                                ' the start, joined to the Extension that DirD2 leaves for that
                                ' name. With a single section, cell (1,1) is set back to the
                                ' opened file itself.
                                Call DirD2(HydroMatrix(rowNo, colNo))
                                HydroMatrix(rowNo, colNo) = SDIR & Extension
                                If MIKEDAN = 1 Then
                                    HydroMatrix(1, 1) = KNA
                                End If
                            Next colNo
                        Next rowNo


                        ' Five calibration values follow the records of all sections.
                        If (params.Count > r) Then
                            CalibrationSvv = params(r).Val
                            r = r + 1
                        End If
                        If (params.Count > r) Then
                            TIMECAL = params(r).Val
                            r = r + 1
                        End If

                        If (params.Count > r) Then
                            TAISACAL = params(r).Val
                            r = r + 1
                        End If
                        If (params.Count > r) Then
                            OIORCAL = params(r).Val
                            r = r + 1
                        End If
                        If (params.Count > r) Then
                            HNOCAL = params(r).Val
                            r = r + 1
                        End If


                        ' Version 3.3 adds blocks, each read by a helper given params and r. The
                        ' helpers must stay in this order, which is the file's order, and six
                        ' graph and range values follow them.
                        If FormatVersion(MIKEDAN, 1) >= 3.3 Then
                            KanbenInputS(1, params, r)
                            TimeInput(1, params, r)
                            OrfisInput(1, params, r)
                            TaisaInputS(params, r)
                            KouzibakiInput(1, params, r)
                            RitInputS(1, params, r)
                            Kyodo1Input(1, params, r)
                            Kyodo2Input(1, params, r)
                            SintoInputS(1, params, r)
                            If (params.Count > r) Then
                                IGRAPHM = params(r).Val
                                r = r + 1
                            End If
                            If (params.Count > r) Then
                                TkKm = params(r).Val
                                r = r + 1
                            End If
                            If (params.Count > r) Then
                                RMAXM = params(r).Val
                                r = r + 1
                            End If
                            If (params.Count > r) Then
                                HeightMin = params(r).Val
                                r = r + 1
                            End If
                            If (params.Count > r) Then
                                HeightMax = params(r).Val
                                r = r + 1
                            End If
                            If (params.Count > r) Then
                                PCOMAXM = params(r).Val
                                r = r + 1
                            End If
                        End If


                        ' Versions 3.4, 3.51 and 3.52 each append values at the end, so older
                        ' files stop before them.
                        If FormatVersion(MIKEDAN, 1) >= 3.4 Then

                            If (params.Count > r) Then
                                IPAGENO = params(r).Val
                                r = r + 1
                            End If

                        End If

                        If FormatVersion(MIKEDAN, 1) >= 3.51 Then
                            If (params.Count > r) Then
                                IKAISHIPAGE = params(r).Val
                                r = r + 1
                            End If
                        End If

                        If FormatVersion(MIKEDAN, 1) >= 3.52 Then
                            If (params.Count > r) Then
                                PkCount = params(r).Val
                                r = r + 1
                            End If

                            If (params.Count > r) Then
                                IPICHI = params(r).Val
                                r = r + 1
                            End If

                        End If

                        ' A zero is raised to 1 for each of these four page and position settings,
                        ' so a value left at 0 ends as 1.
                        If IPAGENO = 0 Then
                            IPAGENO = 1
                        End If

                        If IKAISHIPAGE = 0 Then
                            IKAISHIPAGE = 1
                        End If

                        If PkCount = 0 Then
                            PkCount = 1
                        End If

                        If IPICHI = 0 Then
                            IPICHI = 1
                        End If

                    Else

                        ' Pre-3.1 files carry no slot tables, so they are built from MIKESU. A
                        ' count of 0 gives one section whose single cell sits in slot 5; otherwise
                        ' section 1 holds MIKESU cells and section 2 holds one cell in slot 5.
                        If MIKESU = 0 Then

                            MIKEDAN = 1
                            MikeRowCounts(1) = 1
                            MIKEBANGO2(1, 1) = 5
                            MIKEBANGO(1, 5) = 1

                            MIKEQ(1, 5) = 1
                        Else
                            MIKEDAN = 2
                            MikeRowCounts(1) = MIKESU
                            MikeRowCounts(2) = 1
                            ' Slots fan out around 5. For cells 1 to 10, the step
                            ' (colNo-1)*(-1)^colNo gives 5, 6, 4, 7, 3, 8, 2, 9, 1, 10, so ten
                            ' cells fill slots 1 to 10. MIKEBANGO2 maps cell to slot, and
                            ' MIKEBANGO maps slot to cell.
                            JobThree = 5
                            For colNo = 1 To MikeRowCounts(1)
                                JobThree = JobThree + (colNo - 1) * (-1) ^ colNo
                                MIKEBANGO2(1, colNo) = JobThree
                                MIKEBANGO(1, JobThree) = colNo
                            Next colNo
                            MIKEBANGO2(2, 1) = 5
                            MIKEBANGO(2, 5) = 1

                            For colNo = 1 To MikeRowCounts(1)

                                ' MIKEQ flags each occupied slot with 1.
                                MIKEQ(1, MIKEBANGO2(1, colNo)) = 1
                            Next colNo
                            MIKEQ(2, 5) = 1


                        End If


                        ' With no upstream cells, the file holds one seven-value record for cell
                        ' (1,1). Otherwise the record of the section-2 cell comes first, followed
                        ' by one record per section-1 cell.
                        If MIKESU = 0 Then
                            For colNo = 1 To 1
                                If (params.Count > r) Then
                                    FlowAreaMatrix(1, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    MSISETU(1, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    HydroMatrix(1, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    HypoCapacity(1, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    HypoOutput(1, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    HypoSlope(1, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    MTOTATU(1, colNo) = params(r).Val
                                    r = r + 1
                                End If

                                Call DirD2(HydroMatrix(1, colNo))
                                HydroMatrix(1, colNo) = SDIR & Extension


                            Next colNo
                        Else
                            If (params.Count > r) Then
                                FlowAreaMatrix(2, 1) = params(r).Val
                                r = r + 1
                            End If
                            If (params.Count > r) Then
                                MSISETU(2, 1) = params(r).Val
                                r = r + 1
                            End If
                            If (params.Count > r) Then
                                HydroMatrix(2, 1) = params(r).Val
                                r = r + 1
                            End If
                            If (params.Count > r) Then
                                HypoCapacity(2, 1) = params(r).Val
                                r = r + 1
                            End If
                            If (params.Count > r) Then
                                HypoOutput(2, 1) = params(r).Val
                                r = r + 1
                            End If
                            If (params.Count > r) Then
                                HypoSlope(2, 1) = params(r).Val
                                r = r + 1
                            End If
                            If (params.Count > r) Then
                                MTOTATU(2, 1) = params(r).Val
                                r = r + 1
                            End If

                            Call DirD2(HydroMatrix(2, 1))
                            HydroMatrix(2, 1) = SDIR & Extension

                            For colNo = 1 To MikeRowCounts(1)

                                If (params.Count > r) Then
                                    FlowAreaMatrix(1, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    MSISETU(1, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    HydroMatrix(1, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    HypoCapacity(1, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    HypoOutput(1, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    HypoSlope(1, colNo) = params(r).Val
                                    r = r + 1
                                End If
                                If (params.Count > r) Then
                                    MTOTATU(1, colNo) = params(r).Val
                                    r = r + 1
                                End If

                                Call DirD2(HydroMatrix(1, colNo))
                                HydroMatrix(1, colNo) = SDIR & Extension
                            Next colNo
                        End If

                        ' The same five calibration values close the pre-3.1 layout.
                        If (params.Count > r) Then
                            CalibrationSvv = params(r).Val
                            r = r + 1
                        End If
                        If (params.Count > r) Then
                            TIMECAL = params(r).Val
                            r = r + 1
                        End If

                        If (params.Count > r) Then
                            TAISACAL = params(r).Val
                            r = r + 1
                        End If
                        If (params.Count > r) Then
                            OIORCAL = params(r).Val
                            r = r + 1
                        End If
                        If (params.Count > r) Then
                            HNOCAL = params(r).Val
                            r = r + 1
                        End If


                    End If

                Else
                    ' Files before 2.9 carry no layout here. The upstream count comes from IKESU,
                    ' and the slots are built as in the pre-3.1 case above.
                    MIKESU = IKESU

                    If MIKESU = 0 Then

                        MIKEDAN = 1
                        MikeRowCounts(1) = 1
                        MIKEBANGO2(1, 1) = 5
                        MIKEBANGO(1, 5) = 1

                        MIKEQ(1, 5) = 1
                    Else
                        MIKEDAN = 2
                        MikeRowCounts(1) = MIKESU
                        MikeRowCounts(2) = 1
                        JobThree = 5
                        For colNo = 1 To MikeRowCounts(1)
                            JobThree = JobThree + (colNo - 1) * (-1) ^ colNo
                            MIKEBANGO2(1, colNo) = JobThree
                            MIKEBANGO(1, JobThree) = colNo
                        Next colNo
                        MIKEBANGO2(2, 1) = 5
                        MIKEBANGO(2, 5) = 1

                        For colNo = 1 To MikeRowCounts(1)
                            MIKEQ(1, MIKEBANGO2(1, colNo)) = 1
                        Next colNo
                        MIKEQ(2, 5) = 1


                    End If
                    ' The opened file becomes the section-2 cell. Upstream cells take their names
                    ' from HydroNames, and their MSISETU and MTOTATU from SISETU and TOTATU.
                    HydroMatrix(2, 1) = KNA
                    If MIKESU > 0 Then
                        For colNo = 1 To MikeRowCounts(1)
                            MSISETU(1, colNo) = SISETU(colNo)
                            Call DirD2(HydroNames(colNo))
                            HydroMatrix(1, colNo) = SDIR & Extension

                            ' With HydroJudgeCode 1, the upstream name is rebuilt as the BaseName
                            ' that DirD1 leaves, followed by dat.
                            If HydroJudgeCode = 1 Then


                                Call DirD1(HydroMatrix(1, colNo))
                                HydroMatrix(1, colNo) = BaseName & "dat"

                            End If
                            MTOTATU(1, colNo) = TOTATU(colNo)
                        Next colNo
                    End If

                    ICYOSIN = 4

                End If
            End If

            ' Errors after parsing are no longer routed to ERROR_Renamed.
            On Error GoTo 0

            If mm = 1 Then
                ' Keeps KNA up to and including its first dot and appends dat; for example,
                ' C:\run\case1.kdt becomes C:\run\case1.dat. With no dot, InStr gives 0 and the
                ' result is just dat.
                KNA = Mid(KNA, 1, InStr(1, KNA, ".")) & "dat"
            End If

            ' The controls show the title and name of the cell that is current after the load.
            If ICONTO = 1 Then
                If Pict2.Visible Then
                    Pict2.Text = TITOL(CurrentRow, ColumnIndex2)
                End If
                If pict3.Visible Then
                    pict3.Text = YNAME(CurrentRow, ColumnIndex2)
                End If
            End If

            ' Array sizing is skipped only for pre-3.1 files loaded with ICALM 100 and Icalm2 0.
            ' Every other load walks all cells of all sections.
            If FormatVersion(CurrentRow, ColumnIndex2) < 3.1 And ICALM = 100 And Icalm2 = 0 Then
            Else
                IDCNT_BK = CurrentRow
                IMCNT_BK = ColumnIndex2
                countNo = 0

                For CurrentRow = 1 To MIKEDAN
                    For ColumnIndex2 = 1 To MikeRowCounts(CurrentRow)
                        ' upperBound is the larger of PCG's existing third bound and this cell's
                        ' data count, so the arrays never shrink along that axis; for example, a
                        ' bound of 200 and a count of 350 gives 350.
                        If UBound(PCG, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
                            upperBound = DataCountTable(CurrentRow, ColumnIndex2)
                        Else
                            upperBound = UBound(PCG, 3)
                        End If
                        ' ReDim Preserve can change only the last dimension, so the second bound
                        ' keeps PCG's existing size whenever a positive CrossSectionCount differs
                        ' from it. CrossSectionCount is used only when it matches that size or is
                        ' 0 or less.
                        If CrossSectionCount > 0 And UBound(PCG, 2) <> CrossSectionCount Then
                            sideCount = UBound(PCG, 2)
                        Else
                            sideCount = CrossSectionCount
                        End If
                        ReDim Preserve PCG(0 To MIKEDAN, 0 To sideCount, 0 To upperBound)
                        ReDim Preserve PCGHYDR(0 To MIKEDAN, 0 To sideCount, 0 To upperBound)
                        ' PCGSUM is widened the same way along its second dimension.
                        If UBound(PCGSUM, 2) < DataCountTable(CurrentRow, ColumnIndex2) Then
                            upperBound = DataCountTable(CurrentRow, ColumnIndex2)
                        Else
                            upperBound = UBound(PCGSUM, 2)
                        End If
                        ReDim Preserve PCGSUM(0 To MIKEDAN, 0 To upperBound)

                        ' Counts cells whose IORIF is above 1, but only when there is more than
                        ' one section. Any such cell sets IORIFD1 to 1; none sets it to 2.
                        If MIKEDAN > 1 And IORIF(CurrentRow, ColumnIndex2) > 1 Then countNo = countNo + 1
                    Next ColumnIndex2
                Next CurrentRow
                If countNo <> 0 Then
                    IORIFD1 = 1
                Else
                    IORIFD1 = 2
                End If
                CurrentRow = IDCNT_BK
                ColumnIndex2 = IMCNT_BK
            End If

            ' With HydroJudgeCode 2 and section 2 current, each section-1 cell whose name has a
            ' non-empty Extension after DirD2 is read as its own file. Each file holds an MSISETU
            ' value, the point count ID11 and a time step, then the points, which go into PCGHYDR
            ' with a copy in PCG.
            If HydroJudgeCode = 2 And CurrentRow = 2 Then
                Dim JSNC1 As Single
                countNo = 1
                For rowNo = 1 To MikeRowCounts(countNo)

                    Call DirD2(HydroMatrix(countNo, rowNo))

                    If Extension <> "" Then
                        params.Clear()
                        GeneralUtilities.ReadData(SDIR & Extension, params)
                        r = 0

                        If (params.Count > r) Then
                            MSISETU(countNo, rowNo) = params(r).Val
                            r = r + 1
                        End If
                        If (params.Count > r) Then
                            ID11(countNo, rowNo) = params(r).Val
                            r = r + 1
                        End If
                        If (params.Count > r) Then
                            JSNC1 = params(r).Val
                            r = r + 1
                        End If
                        DataCountTable(countNo, rowNo) = ID11(countNo, rowNo)

                        ' The loop runs to the data count of the current section-2 cell, so points
                        ' past ID11 are filled with zero up to that length.
                        For colNo = 1 To DataCountTable(CurrentRow, ColumnIndex2)
                            If colNo > ID11(countNo, rowNo) Then
                                PCGHYDR(countNo, rowNo, colNo) = 0
                            Else
                                If (params.Count > r) Then
                                    PCGHYDR(countNo, rowNo, colNo) = params(r).Val
                                    r = r + 1
                                End If
                            End If
                            PCG(countNo, rowNo, colNo) = PCGHYDR(countNo, rowNo, colNo)
                        Next colNo
                    End If
                Next rowNo
                ' JSNC1 keeps the value from the last file that supplied one, and it replaces
                ' CalcTimeStep only when positive.
                If JSNC1 > 0 Then
                    CalcTimeStep = JSNC1
                End If
                TPCHcheck(1)
            End If
            Exit Sub

' Reached from any runtime error while this handler is active. It restores the current cell from
' the backups, shows the same message as for a missing file and sets Ierror to 1.
ERROR_Renamed:
            On Error GoTo 0
            CurrentRow = IDCNT_BK
            ColumnIndex2 = IMCNT_BK

            MsgBox("'" & KNA & "'は､" & vbCr & vbLf & "厳密解法による洪水調節計算データではありません")

            Ierror = 1

        End Sub
    End Module
End Namespace
