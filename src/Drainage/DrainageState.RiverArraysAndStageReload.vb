' Allocates and reloads the per-section river working state held in module-level arrays of
' DrainageState and BasinState. ReDimKasen sizes every section array from MIKEDAN and
' CrossSectionCount, discarding earlier values. FilewinputDmy then fills hydraulic tables for the
' row CurrentRow and column ColumnIndex2 from a saved data file. That file is read as a flat list
' of values consumed strictly in order, so the loop nesting in FilewinputDmy fixes the file
' layout.
Namespace Drainage
Partial Module DrainageState
    '******ここは共通ルーチン　断面確定関係************************************************************
    ''' <summary>
    ''' Discards and reallocates every per-section working array, so any loaded values are lost.
    ''' Each array is indexed (0..MIKEDAN, 0..CrossSectionCount), and MIKEDAN is a Single that gets
    ''' rounded to an Integer bound.
    ''' </summary>
    Public Sub ReDimKasen()
        '                              位置       通し
        ReDim TimeTableNames(MIKEDAN, CrossSectionCount)
        ReDim HakeiIndex(MIKEDAN, CrossSectionCount)
        ReDim RainIndex(MIKEDAN, CrossSectionCount)
        ReDim RainGroupIndex(MIKEDAN, CrossSectionCount)
        ReDim RainTimeIndex(MIKEDAN, CrossSectionCount)
        ReDim ReservoirIndex(MIKEDAN, CrossSectionCount)
        ReDim ITANKSN(MIKEDAN, CrossSectionCount)
        ReDim IKANENKSN(MIKEDAN, CrossSectionCount)
        ReDim KTANKSN(MIKEDAN, CrossSectionCount)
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
        ReDim CalcDates(MIKEDAN, CrossSectionCount)
        ReDim CalcDateEnds(MIKEDAN, CrossSectionCount)
        ReDim CalcTimes(MIKEDAN, CrossSectionCount)
        ReDim CalcTimeEnds(MIKEDAN, CrossSectionCount)
        ' These three-dimensional arrays hold three slots (0 to 2) in their last dimension for
        ' each section.
        ReDim SeriesTimes(MIKEDAN, CrossSectionCount, 2)
        ReDim DateSlotValues(MIKEDAN, CrossSectionCount, 2)
        ReDim RKSNMOTO(MIKEDAN, CrossSectionCount, 2)
        ReDim CalcCounts(MIKEDAN, CrossSectionCount)
        ReDim DepthIndex(MIKEDAN, CrossSectionCount)
        ReDim DepthList(MIKEDAN)
        ReDim IFCARV(MIKEDAN, CrossSectionCount)
        ReDim CAARV(MIKEDAN, CrossSectionCount, 10)
        ReDim FloatCrossAreaByStep(MIKEDAN, CrossSectionCount, 10)
        ReDim CARV(MIKEDAN, CrossSectionCount)
        ReDim FCARV(MIKEDAN, CrossSectionCount)
        ReDim TransverseValues(MIKEDAN, CrossSectionCount)
        ReDim HeadLeftValues(MIKEDAN, CrossSectionCount)
        '圃場整備
        If BasinState.SideWeirCalcMode = 1 Or IKASENSUII = 1 Or IKASENSUII = 0 Then
            Dim ITX As Integer, ISUX As Integer
            If BasinState.SideWeirCalcMode = 1 Then
                ITX = 1
                ISUX = 200
            Else
                ITX = 1
                ISUX = 1
            End If
            ReDim ITANFUKURV(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim BasinState.ITANFUKUZARV(MIKEDAN, CrossSectionCount, ITX)
            ReDim BasinRainValues(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim HeadLeftRainValues(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim HeadRightRainValues(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim HeadUpLeftValues(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim HURRV(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim BankLeftValues(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim BankRightValues(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim DepthLeftValues(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim DepthRightValues(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim UpLeftValues(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim URRV(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim SLOP(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim SodValues(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim IDANRV(MIKEDAN, CrossSectionCount, ITX, ISUX)
            ReDim XZAxisHistory(MIKEDAN, CrossSectionCount, ITX, ISUX, 1)
            ReDim YZAxisHistory(MIKEDAN, CrossSectionCount, ITX, ISUX, 1)
            ' In mode 1 the BasinState stage arrays are also sized with ISUX = 200, matching the
            ' paddy arrays above.
            If BasinState.SideWeirCalcMode = 1 Then
                ReDim BasinState.ITANFUKUZARV(MIKEDAN, CrossSectionCount, ITX)
                ReDim BasinState.IDANRVD(MIKEDAN, CrossSectionCount, ITX, ISUX)
                ReDim BasinState.StageXCoord(MIKEDAN, CrossSectionCount, ITX, ISUX, 1)
                ReDim BasinState.StageYCoord(MIKEDAN, CrossSectionCount, ITX, ISUX, 1)
            End If
        End If
        ' These four are sized in every mode, with a last dimension of two slots (0 and 1).
        ReDim PeakCurveValues(MIKEDAN, CrossSectionCount, 1)
        ReDim CalcValues(MIKEDAN, CrossSectionCount, 1)
        ReDim RIKSN(MIKEDAN, CrossSectionCount, 1)
        ReDim DateTimeValues(MIKEDAN, CrossSectionCount, 1)
    End Sub
    ''' <summary>
    ''' Restores the saved hydraulic tables for the row CurrentRow and column ColumnIndex2. It first
    ''' derives ITXX, IITX and IKEISU, and these fix how many values each block of the file holds.
    ''' </summary>
    Public Sub FilewinputDmy()
        Dim DM1 As New List(Of RainStrength.FileData)
        Dim i As Integer = 0
        Dim ITXX As Integer, IITX As Integer
        Dim IKEISU As Integer

        ' ITXX is 1 only in side-weir mode 1 with a Qph type of 11, 12 or 13; otherwise it is 2.
        If BasinState.SideWeirCalcMode = 1 And (QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12 Or QphTable(CurrentRow, ColumnIndex2) = 13) Then
            ITXX = 1
        Else
            ITXX = 2
        End If
        ' And binds tighter than Or, so this reads (ITXX = 1 And IORIF = 0) Or (IUSUISINTO = 2 And
        ' Qph = 9). Either case gives IITX = 1, ITOSHI = 2 gives 2, and anything else takes IORIF
        ' directly.
        If ITXX = 1 And IORIF(CurrentRow, ColumnIndex2) = 0 Or IUSUISINTO = 2 And QphTable(CurrentRow, ColumnIndex2) = 9 Then
            IITX = 1
        ElseIf ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
            IITX = 2
        Else
            IITX = IORIF(CurrentRow, ColumnIndex2)
        End If
        ' When ISUIHOTABLE is neither 1 nor 2, IKEISU stays 0, and the Hq, Pvs and Pmh loops below
        ' read nothing.
        Select Case ISUIHOTABLE
            Case = 1
                IKEISU = 1
            Case = 2
                IKEISU = HqCsuTable(CurrentRow, ColumnIndex2)
        End Select
        DirD2(OutputPath)
        ' The key joins the row number, the 段目 marker, the BANGOS label of the column and a $$$
        ' suffix. The file is looked up under the system data folder.
        FileNameKey = CStr(CurrentRow) & "段目" & BANGOS(ColumnIndex2) & "$$$"

        ' With no such file nothing is loaded, and every target keeps its current value.
        If Dir(IO.Path.Combine(GetSystemDataPath(), FileNameKey)) <> "" Then
            DM1.Clear()
            i = 0
            ReadData(IO.Path.Combine(GetSystemDataPath(), FileNameKey), DM1) 'ファイル読込→DM1にデータセット
            'Kamenひとつひとつ入れる
            If DM1.Count > i Then ISINTO = CInt(DM1(i).Val) : i += 1
            Dim ISXX As Integer = 0
            If DM1.Count > i Then ISXX = CInt(DM1(i).Val) : i += 1
            If DM1.Count > i Then IPICHMA = CInt(DM1(i).Val) : i += 1
            If DM1.Count > i Then TtpchValue = CSng(DM1(i).Val) : i += 1
            If DM1.Count > i Then TimeLimit = CSng(DM1(i).Val) : i += 1
            If DM1.Count > i Then IRSU = CInt(DM1(i).Val) : i += 1
            If DM1.Count > i Then RMAX = CDbl(DM1(i).Val) : i += 1
            If DM1.Count > i Then IORSUOLD = CInt(DM1(i).Val) : i += 1
            If DM1.Count > i Then WidthMax = CInt(DM1(i).Val) : i += 1
            If DM1.Count > i Then POMAXX = CDbl(DM1(i).Val) : i += 1
            If DM1.Count > i Then HydroJudgeCode = CInt(DM1(i).Val) : i += 1
            If DM1.Count > i Then IFUGISHI = CInt(DM1(i).Val) : i += 1
            If DM1.Count > i Then IkkSikiCount = CInt(DM1(i).Val) : i += 1

            '水面形計算の最大水路幅
            DataCount = DataCountTable(CurrentRow, ColumnIndex2)
            Dim I2 As Long
            For I2 = 1 To DataCount

                ' ColumnIndex, CaseIndex and IndexFour are not declared locally, so these loops
                ' overwrite the shared values they hold.
                For ColumnIndex = 1 To IITX
                    If DM1.Count > i Then PhValues(I2, ColumnIndex) = DM1(i).Val : i += 1  '正常水深
                    If DM1.Count > i Then PgValues(I2, ColumnIndex) = DM1(i).Val : i += 1   '限界水深
                    If DM1.Count > i Then PvValues(I2, ColumnIndex) = DM1(i).Val : i += 1  '流速
                Next
            Next
            '水面形計算の最大水路幅
            Dim II As Integer, JJ As Integer, KK As Integer, LL As Integer
            II = UBound(HqValues, 1)
            JJ = UBound(HqValues, 2)
            KK = UBound(HqValues, 3)
            LL = UBound(HqValues, 4)
            ' Each bound is only ever raised, to at least the extent read below. ReDim without
            ' Preserve clears the whole array, so any resize drops earlier contents. Example:
            ' bounds (1,2,5,1) with IITX 2, IFUGISHI 1, IORSU 4 and IKEISU 1 need (2,2,7,1), so
            ' the array is rebuilt as (2,2,7,1).
            If II < IITX Or JJ < IFUGISHI + 1 Or KK < IORSU(CurrentRow, ColumnIndex2) + 3 Or LL < IKEISU Then
                If II < IITX Then II = IITX
                If JJ < IFUGISHI + 1 Then JJ = IFUGISHI + 1
                If KK < IORSU(CurrentRow, ColumnIndex2) + 3 Then KK = IORSU(CurrentRow, ColumnIndex2) + 3
                If LL < IKEISU Then LL = IKEISU
                ReDim HqValues(II, JJ, KK, LL)
            End If

            ' The file nests IITX outermost, then IFUGISHI+1, then IORSU+3, with IKEISU innermost.
            For IndexFour = 1 To IITX
                For CaseIndex = 1 To IFUGISHI + 1
                    For I2 = 1 To IORSU(CurrentRow, ColumnIndex2) + 3
                        For ColumnIndex = 1 To IKEISU
                            If DM1.Count > i Then HqValues(IndexFour, CaseIndex, I2, ColumnIndex) = DM1(i).Val : i += 1
                        Next
                    Next
                Next
            Next

            ' Pvs and Pmh values alternate in the file. The loop runs coefficient outer and column
            ' inner but stores by (column, coefficient), and neither array is resized here.
            For I2 = 1 To IKEISU
                For ColumnIndex = 1 To IITX
                    If DM1.Count > i Then PvsValues(ColumnIndex, I2) = DM1(i).Val : i += 1 '速度ヘッド当面いれない(48)
                    If DM1.Count > i Then PmhValues(ColumnIndex, I2) = DM1(i).Val : i += 1 'ManningのＨ　速度ヘッドの一部(48)
                Next
            Next
            ' With ITOSHI = 2 each column has its own PoX length: column 1 reads IORSUMASU+5
            ' entries and column 2 reads IORSU+2, and the first bound takes the larger. Example:
            ' IORSUMASU 3 and IORSU 7 give 8 and 9, so the bound becomes 9.
            If ITOSHI(CurrentRow, ColumnIndex2) = 2 Then
                KK = IORSUMASU(CurrentRow, ColumnIndex2, 1) + 5
                If KK < IORSU(CurrentRow, ColumnIndex2) + 2 Then KK = IORSU(CurrentRow, ColumnIndex2) + 2
                II = UBound(PoXValues, 1)
                JJ = UBound(PoXValues, 2)
                LL = UBound(PoXValues, 3)
                If II < KK Or JJ < DataCount Or LL < IITX Then
                    If II < KK Then II = KK
                    If JJ < DataCount Then JJ = DataCount
                    If LL < IITX Then LL = IITX
                    ReDim PoXValues(II, JJ, LL)
                End If
                ' In this branch the file nests data point outermost, then column, then case.
                For I2 = 1 To DataCount
                    For ColumnIndex = 1 To IITX
                        If ColumnIndex = 1 Then
                            IndexFour = IORSUMASU(CurrentRow, ColumnIndex2, 1) + 5
                        Else
                            IndexFour = IORSU(CurrentRow, ColumnIndex2) + 2
                        End If

                        For CaseIndex = 1 To IndexFour
                            If DM1.Count > i Then PoXValues(CaseIndex, I2, ColumnIndex) = DM1(i).Val : i += 1
                        Next
                    Next
                Next
            Else
                ' Otherwise every column reads IORSU+5 cases. The file nests case outermost, then
                ' data point, then column, the reverse of the branch above.
                II = UBound(PoXValues, 1)
                JJ = UBound(PoXValues, 2)
                LL = UBound(PoXValues, 3)
                If II < IORSU(CurrentRow, ColumnIndex2) + 5 Or JJ < DataCount Or LL < IITX Then
                    If II < IORSU(CurrentRow, ColumnIndex2) + 5 Then II = IORSU(CurrentRow, ColumnIndex2) + 5
                    If JJ < DataCount Then JJ = DataCount
                    If LL < IITX Then LL = IITX
                    ReDim PoXValues(II, JJ, LL)
                End If
                For CaseIndex = 1 To IORSU(CurrentRow, ColumnIndex2) + 5
                    For I2 = 1 To DataCount
                        For ColumnIndex = 1 To IITX
                            If DM1.Count > i Then PoXValues(CaseIndex, I2, ColumnIndex) = DM1(i).Val : i += 1
                        Next
                    Next
                Next
            End If
        End If
    End Sub
End Module
End Namespace
