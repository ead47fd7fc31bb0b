' Saves and restores the pond sediment settings held in the DrainageState module as flat sequences
' of values. Each writer passes values to SaveData in a fixed order. Its matching reader walks a
' List of RainStrength.FileData with a shared cursor and takes one entry per value in that same
' order, so a writer and its reader must always be changed together. Counts read earlier in a
' record (SIKESU, PIKOMOKU, PINEN) decide how many repeated entries follow them. The AllOnly flag
' chooses between a standalone output and the caller's combined stream, and it also adds or drops
' trailing values.
Namespace Drainage
Partial Module DrainageState

    ''' <summary>
    ''' With AllOnly = 0 the seven totals go to a new file at GetBOKYOD2Path(), written in
    ''' Shift_JIS. False means any existing file is replaced, and SW is not touched. Any other
    ''' AllOnly value writes the totals to SW instead. Only AllOnly = 1 adds the step-3 values and
    ''' the label, so AllOnly = 2 writes the totals to SW without them.
    ''' </summary>
    Public Sub Kyodo2Write(ByVal AllOnly As Single, ByRef SW As System.IO.StreamWriter)
        If AllOnly = 0 Then
            Using SW2 As New System.IO.StreamWriter(GetBOKYOD2Path(), False, System.Text.Encoding.GetEncoding("shift_jis"))
                SaveData(SW2, {CStr(IITAN), CStr(ItTk), CStr(IraTotal), CStr(IrbTotal), CStr(IrnTotal), CStr(ImTotal), CStr(ITTPCH)})
                SW2.Close()
            End Using
        Else
            SaveData(SW, {CStr(IITAN), CStr(ItTk), CStr(IraTotal), CStr(IrbTotal), CStr(IrnTotal), CStr(ImTotal), CStr(ITTPCH)})
        End If
        If AllOnly = 1 Then SaveData(SW, {CStr(IraStep3), CStr(IrbStep3), Kyodo2Label})
    End Sub

    ''' <summary>
    ''' Reads back what KanbenWriteS writes. LinesIdx is passed by reference so the caller can
    ''' continue with the next record from where this one ends. Each guard checks that an entry
    ''' remains. A short list leaves every later field at its prior value and stops LinesIdx at
    ''' Lines.Count.
    ''' </summary>
    Public Sub KanbenInputS(ByVal AllOnly As Single, ByRef Lines As List(Of RainStrength.FileData), ByRef LinesIdx As Integer)
        ' The first entry is the record marker that KanbenWriteS writes as "BO-KANBN", so the
        ' marker is what lands in GroupName.
        If Lines.Count > LinesIdx Then GroupName = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then GVER = Lines(LinesIdx).Val : LinesIdx += 1 'バージョン
        If Lines.Count > LinesIdx Then STITOL = Lines(LinesIdx).Val : LinesIdx += 1 'タイトル
        If Lines.Count > LinesIdx Then SYNAME = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ScaBase = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then FcaValue = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RaBase = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RbBase = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RnBase = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then TkValue = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then QcValue = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then Size = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SIKESU = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SICSIN = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SICSIN2 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RmBase = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SCMEN = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SKSIN = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SITAN = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then Pitch = Lines(LinesIdx).Val : LinesIdx += 1
        ' SIKESU has just been read, so the file itself decides how many per-column groups follow.
        ' With SIKESU = 2 this loop takes 12 entries and the next loop takes 10. Arrays are filled
        ' from index 1, and a count of zero or less skips both loops.
        For ColumnIndex = 1 To SIKESU
            If Lines.Count > LinesIdx Then EntryRyu(ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then SFCAS(ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then EntryVcc1(ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then EntryVcc2(ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then DischargeCoefficients1(ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then DischargeCoefficients2(ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
        Next ColumnIndex
        ' The second pass goes over the same columns again and takes five values per column, after
        ' all the six-value groups have been read.
        For ColumnIndex = 1 To SIKESU
            If Lines.Count > LinesIdx Then SIKEMEI(ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then SMENSEKIS(ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then EntryVcc(ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then DischargeCoefficients(ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then EntryRcc(ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
        Next ColumnIndex
        If Lines.Count > LinesIdx Then FcaFirst = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then FcaSecond = Lines(LinesIdx).Val : LinesIdx += 1

        If Lines.Count > LinesIdx Then KanShizuokaCount = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ScaStep1 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ScaStep2 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then ScaStep3 = Lines(LinesIdx).Val : LinesIdx += 1
        ' TkValue is read a second time here, and SITAN is read again further down. The writer
        ' emits each of them twice from the same variable, so both reads must stay to keep later
        ' positions aligned.
        If Lines.Count > LinesIdx Then TkValue = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RaStep1 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RaStep2 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RaStep3 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RbStep1 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RbStep2 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RbStep3 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RnStep1 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RnStep2 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RnStep3 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RmStep1 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RmStep2 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then RmStep3 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then HwlValue = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then HhwlValue = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then BandZero = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then BandOne = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SITAN = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SSOKOM = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SKEIC = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then SORDMN = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then HhwlValue2 = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then HwlValue2 = Lines(LinesIdx).Val : LinesIdx += 1

        ' The last two values exist only in data written with AllOnly = 0, and KanbenWriteS checks
        ' the same flag, so both sides must be given the same value.
        If AllOnly = 0 Then
            ' Errors raised while reading these two values are suppressed, and normal error
            ' handling is restored right after them.
            On Error Resume Next
            If Lines.Count > LinesIdx Then ExtraCountA = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then FcCalcMethod = Lines(LinesIdx).Val : LinesIdx += 1
            On Error GoTo 0
        End If
    End Sub

    ''' <summary>
    ''' Writes the marker, header values, per-column groups, Fca pair and step values in exactly the
    ''' order KanbenInputS reads them. The marker takes the slot that the reader assigns to
    ''' GroupName.
    ''' </summary>
    Public Sub KanbenWriteS(ByVal AllOnly As Single, ByRef SW As System.IO.StreamWriter)
        SaveData(SW, {"BO-KANBN", CStr(GVER), STITOL, SYNAME, CStr(ScaBase), CStr(FcaValue), CStr(RaBase), CStr(RbBase), CStr(RnBase), CStr(TkValue), CStr(QcValue), CStr(Size), CStr(SIKESU), CStr(SICSIN), CStr(SICSIN2), CStr(RmBase), CStr(SCMEN), CStr(SKSIN), CStr(SITAN), CStr(Pitch)})
        For i As Integer = 1 To SIKESU
            SaveData(SW, {CStr(EntryRyu(i)), CStr(SFCAS(i)), CStr(EntryVcc1(i)), CStr(EntryVcc2(i)), CStr(DischargeCoefficients1(i)), CStr(DischargeCoefficients2(i))})
        Next i
        For i As Integer = 1 To SIKESU
            SaveData(SW, {SIKEMEI(i), CStr(SMENSEKIS(i)), CStr(EntryVcc(i)), CStr(DischargeCoefficients(i)), CStr(EntryRcc(i))})
        Next i
        SaveData(SW, {CStr(FcaFirst), CStr(FcaSecond)})
        ' TkValue and SITAN appear here a second time, mirroring their second reads in
        ' KanbenInputS.
        SaveData(SW, {CStr(KanShizuokaCount), CStr(ScaStep1), CStr(ScaStep2), CStr(ScaStep3), CStr(TkValue), CStr(RaStep1), CStr(RaStep2), CStr(RaStep3), CStr(RbStep1), CStr(RbStep2), CStr(RbStep3), CStr(RnStep1), CStr(RnStep2), CStr(RnStep3), CStr(RmStep1), CStr(RmStep2), CStr(RmStep3), CStr(HwlValue), CStr(HhwlValue), CStr(BandZero), CStr(BandOne), CStr(SITAN)})
        SaveData(SW, {CStr(SSOKOM), CStr(SKEIC), CStr(SORDMN), CStr(HhwlValue2), CStr(HwlValue2)})
        ' These two trailing values are written only under the same AllOnly = 0 condition that
        ' KanbenInputS uses to read them.
        If AllOnly = 0 Then
            SaveData(SW, {CStr(ExtraCountA), CStr(FcCalcMethod)})
        End If

    End Sub

    ''' <summary>
    ''' Uses the same guarded-cursor pattern for the record that TaisaWriteS writes. Its "BO-TAISA"
    ''' marker lands in PPNAME.
    ''' </summary>
    Public Sub TaisaInputS(ByRef Lines As List(Of RainStrength.FileData), ByRef LinesIdx As Integer)
        If Lines.Count > LinesIdx Then PPNAME = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then PVER = Lines(LinesIdx).Val : LinesIdx += 1 'バージョン
        If Lines.Count > LinesIdx Then PTITOL = Lines(LinesIdx).Val : LinesIdx += 1 'タイトル
        If Lines.Count > LinesIdx Then PYNAME = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then PlanMethod = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then PIKOMOKU = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then PINEN = Lines(LinesIdx).Val : LinesIdx += 1
        If Lines.Count > LinesIdx Then PINENK = Lines(LinesIdx).Val : LinesIdx += 1
        ' First come PIKOMOKU pairs, then a PIKOMOKU by PINEN grid read row by row. With PIKOMOKU
        ' = 3 and PINEN = 4 that is 6 entries and then 12. PINENK is stored but does not affect
        ' either count.
        For i As Integer = 1 To PIKOMOKU
            If Lines.Count > LinesIdx Then ParameterItems(i) = Lines(LinesIdx).Val : LinesIdx += 1
            If Lines.Count > LinesIdx Then PTANI(i) = Lines(LinesIdx).Val : LinesIdx += 1
        Next i
        For RowIndex = 1 To PIKOMOKU
            For ColumnIndex = 1 To PINEN
                If Lines.Count > LinesIdx Then PercentCapacity(RowIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
            Next ColumnIndex
        Next RowIndex
    End Sub
    ''' <summary>
    ''' Writes the marker and header, then the item pairs, then the grid, mirroring TaisaInputS. The
    ''' stream is left open for the caller.
    ''' </summary>
    Public Sub TaisaWriteS(ByVal SW As System.IO.StreamWriter)
        SaveData(SW, {"BO-TAISA", CStr(PVER), PTITOL, PYNAME, CStr(PlanMethod), CStr(PIKOMOKU), CStr(PINEN), CStr(PINENK)})
        For i As Integer = 1 To PIKOMOKU
            SaveData(SW, {ParameterItems(i), CStr(PTANI(i))})
        Next
        For RowIndex = 1 To PIKOMOKU
            For ColumnIndex = 1 To PINEN
                ' Cells go out one per call, in the same row-then-column order that TaisaInputS
                ' reads them.
                SaveData(SW, {CStr(PercentCapacity(RowIndex, ColumnIndex))})
            Next ColumnIndex
        Next RowIndex

    End Sub
End Module
End Namespace
