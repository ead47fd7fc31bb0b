' Reads and writes two blocks of settings held in the shared DrainageState module, an infiltration
' block and a rainfall-intensity block, and checks the calculation time step against flood arrival
' times. Each input routine walks a shared list of parsed entries through a ByRef cursor,
' assigning one entry per module variable in a fixed order, so consecutive blocks can be read from
' the same list one after another. The matching write routines emit the same variables in the same
' order through GeneralUtilities.SaveData, and the AllOnly flag adds a trailing detail section to
' both the read and the write. TPCHcheck searches downward from the current time step for one that
' leaves no flood arrival cell flagged, then either prompts to adopt it or returns it.
Namespace Drainage
    Partial Module DrainageState

        '印刷用変数ーーーーーーーーーーーーーーーーーー
        ' Line pitch, text height and half-width character width in mm, as ReportPrinter.11's
        ' sheet prints them.
        Public LH As Single = 5
        Public p10pt As Single = 4
        Public tnclen As Single = 2
        '計算用変数ーーーーーーーーーーーーーーーーーー

        ''' <summary>
        ''' 数列を読み込む
        ''' </summary>
        ''' <param name="Lines">入力ファイル</param>
        ''' <param name="AllOnly">1はフル、ゼロは最低限のコマンド</param>
        Sub SintoInputS(ByVal AllOnly As Single, ByRef Lines As List(Of RainStrength.FileData), ByRef LinesIdx As Integer)
            '追加読み込み
            If Lines.Count > LinesIdx Then
                ' Every read is guarded by the entry count, so a short list leaves the remaining
                ' variables at their previous values and LinesIdx stops at Lines.Count instead of
                ' raising an error. The first entry lands in EPNAME, in the slot where SintoWriteS
                ' writes the literal tag BO-SINTO.
                EPNAME = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SVER = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                ETITOL = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                EYNAME = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SintoMethod = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                ' SISOKUSU must be read before the station loop because it is that loop's upper
                ' bound; if this entry is missing, the loop runs with whatever count the module
                ' already held.
                SISOKUSU = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SintoA15Count = Lines(LinesIdx).Val : LinesIdx += 1
            End If

            '測点数
            For Idx As Integer = 1 To SISOKUSU
                '断面積、透水層の深さ、浸透量、相変換ポテンシャル
                If Lines.Count > LinesIdx Then
                    ' Each station takes four entries in this fixed order, matching the
                    ' per-station SaveData call; with SISOKUSU = 3 the loop consumes 12 entries
                    ' and fills indices 1 to 3, leaving index 0 untouched.
                    SIMENSEKI(Idx) = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    STANSUIH(Idx) = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    SINTOQ(Idx) = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                '流下長さ
                If Lines.Count > LinesIdx Then
                    SWOND(Idx) = Lines(LinesIdx).Val : LinesIdx += 1
                End If
            Next Idx

            If Lines.Count > LinesIdx Then
                SKEI1 = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SKEI2 = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SKEI3 = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SKEI4 = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SKEI5 = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SALPHA = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SintoHd = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SintoAp = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SintoShapeType = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                STRENCHB = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SISOKU = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SICHIKA = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SENSD = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SintoRamda = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SintoSo = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SintoKuiki = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SintoFsu = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SintoLseki = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SURYO = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SNEN = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                ' These entries are read into block-local variables that go out of scope at End
                ' If, so their effect here is to advance the cursor past their positions and keep
                ' later fields such as SintoA15Value and SKEI6 aligned.
                Dim Bothid As Integer = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                Dim Bothquo As Integer = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                Dim Bothu As Single = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SintoA15Value = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                SKEI6 = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                Dim Bothwhs As Single = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                Dim Bothemhd As Single = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                Dim Bothaemd As Single = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                Dim Bothxz As Double = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                Dim Bothkryu As Double = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                Dim Bothenmei As Double = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                Dim Bothkmm As Double = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                Dim Bothname As Double = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                Dim Bothks As String = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                Dim Bothka As String = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                Dim Bothhim As String = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            ' Only an AllOnly value of exactly 1 reads the detail field; any other value leaves
            ' SintoQd2 and the cursor unchanged, so the caller must pass the same AllOnly that was
            ' used when the file was written.
            If AllOnly = 1 Then
                '詳細設定
                If Lines.Count > LinesIdx Then
                    SintoQd2 = Lines(LinesIdx).Val : LinesIdx += 1
                End If
            End If
        End Sub

        ''' <summary>
        ''' 数列を書き込む
        ''' </summary>
        ''' <param name="AllOnly">1はフル、ゼロは最低限のコマンド</param>
        Sub SintoWriteS(ByVal AllOnly As Single, ByRef SW As IO.StreamWriter)
            Dim Bothid As Integer
            Dim Bothquo As Integer
            Dim Bothu As Single
            Dim Bothwhs As Single
            Dim Bothemhd As Single
            Dim Bothaemd As Single
            Dim Bothxz As Double
            Dim Bothkryu As Double
            Dim Bothenmei As Double
            Dim Bothkmm As Double
            Dim Bothname As Double
            Dim Bothks As String
            Dim Bothka As String
            Dim Bothhim As String

            ' The argument order across these SaveData calls mirrors the read order in
            ' SintoInputS; changing one side without the other shifts every later field onto the
            ' wrong variable.
            GeneralUtilities.SaveData(SW, "BO-SINTO", SVER, ETITOL, EYNAME, SintoMethod, SISOKUSU, SintoA15Count)
            '測点数
            For Idx As Integer = 1 To SISOKUSU
                GeneralUtilities.SaveData(SW, SIMENSEKI(Idx), STANSUIH(Idx), SINTOQ(Idx), SWOND(Idx))
            Next

            GeneralUtilities.SaveData(SW, SKEI1, SKEI2, SKEI3, SKEI4, SKEI5, SALPHA, SintoHd, SintoAp)
            GeneralUtilities.SaveData(SW, SintoShapeType, STRENCHB, SISOKU, SICHIKA, SENSD, SintoRamda)
            GeneralUtilities.SaveData(SW, SintoSo, SintoKuiki, SintoFsu, SintoLseki, SURYO, SNEN)
            ' This call writes the same sixteen values, in the same order, that SintoInputS steps
            ' through after SNEN, so the counts on both sides stay equal.
            GeneralUtilities.SaveData(SW, Bothid, Bothquo, Bothu, SintoA15Value, SKEI6, Bothwhs, Bothemhd, Bothaemd, Bothxz, Bothkryu, Bothenmei, Bothkmm, Bothname, Bothks, Bothka, Bothhim)
            If AllOnly = 1 Then
                '詳細設定
                GeneralUtilities.SaveData(SW, SintoQd2)
            End If

        End Sub

        ''' <summary>
        ''' MSWGに関する入力
        ''' </summary>
        ''' <param name="Lines">入力ファイル</param>
        ''' <param name="AllOnly">1はフル、ゼロは最低限のコマンド</param>
        Sub RitInputS(ByVal AllOnly As Single, ByRef Lines As List(Of RainStrength.FileData), ByRef LinesIdx As Integer)
            If Lines.Count > LinesIdx Then
                ' The version is read first and then PGNAME, matching RitWriteS, which writes RVER
                ' followed by the literal Rit.
                RVER = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                PGNAME = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                CalcPhase = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                ISIKIR = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                IGBLS = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                GroupSetting2 = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                IPURAS = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                IKEIN = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                INENR = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            ' IKEIN and INENR must already be read because they bound these loops; Durations takes
            ' one entry per row, starting at index 1.
            For Idx As Integer = 1 To IKEIN
                If Lines.Count > LinesIdx Then
                    Durations(Idx) = Lines(LinesIdx).Val : LinesIdx += 1
                End If
            Next
            For RowIndex = 1 To IKEIN
                For ColumnIndex = 1 To INENR
                    If Lines.Count > LinesIdx Then
                        ' Each cell takes two consecutive entries, NENS then URYOS, row by row;
                        ' with IKEIN = 2 and INENR = 3 the grid consumes 12 entries after the 2
                        ' durations.
                        NENS(RowIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                    End If
                    If Lines.Count > LinesIdx Then
                        URYOS(RowIndex, ColumnIndex) = Lines(LinesIdx).Val : LinesIdx += 1
                    End If
                Next ColumnIndex
            Next RowIndex
            If Lines.Count > LinesIdx Then
                IREKI = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                ITANI = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                RTITOL = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                RYNAME = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                ITOMASHAZEN = Lines(LinesIdx).Val : LinesIdx += 1
            End If

            '内部のの透水量関係  湿地の蒸発散量関系
            If AllOnly = 1 Then
                ' These five detail entries are read only in full mode and must stay last, since
                ' RitWriteS appends them after everything else under the same condition.
                If Lines.Count > LinesIdx Then
                    RITRTT = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    RITSNO = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    RITRAA = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    RITRBB = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    RITRNN = Lines(LinesIdx).Val : LinesIdx += 1
                End If
            End If
        End Sub

        ''' <summary>
        ''' MSWGに関する書き込み
        ''' </summary>
        ''' <param name="AllOnly">1はフル、ゼロは最低限のコマンド</param>
        Sub RitWriteS(ByVal AllOnly As Single, ByRef SW As IO.StreamWriter)
            ' RVER is overwritten in the module before writing, so the saved version is always 1.6
            ' and the in-memory value changes as a side effect of saving.
            RVER = 1.6
            GeneralUtilities.SaveData(SW, RVER, "Rit")
            GeneralUtilities.SaveData(SW, CalcPhase, ISIKIR, IGBLS, GroupSetting2, IPURAS)
            GeneralUtilities.SaveData(SW, IKEIN, INENR)
            For Idx As Integer = 1 To IKEIN
                GeneralUtilities.SaveData(SW, Durations(Idx))
            Next
            ' The interleaved NENS and URYOS order must stay identical to the read loop in
            ' RitInputS.
            For RowIndex = 1 To IKEIN
                For ColumnIndex = 1 To INENR
                    GeneralUtilities.SaveData(SW, NENS(RowIndex, ColumnIndex), URYOS(RowIndex, ColumnIndex))
                Next ColumnIndex
            Next RowIndex
            GeneralUtilities.SaveData(SW, IREKI, ITANI, RTITOL, RYNAME, ITOMASHAZEN)
            '内部のの透水量関係  湿地の蒸発散量関系
            If AllOnly = 1 Then
                GeneralUtilities.SaveData(SW, RITRTT, RITSNO, RITRAA, RITRBB, RITRNN)
            End If

        End Sub

        ''' <summary>
        ''' Returns 0 when INUMD is 1 and the found step when INUMD is 2; any other INUMD only runs
        ''' the search and leaves the return at 0. FoundStage and FoundColumn are module state that
        ''' callers can inspect afterwards.
        ''' </summary>
        Function TPCHcheck(ByVal INUMD As Integer) As Single
            Dim TPCHB, TPCHP, TPCHO As Single
            Dim MP, MRM As Single
            TPCHcheck = 0
            FoundStage = 0
            FoundColumn = 0
            ' A step of 1 or more is searched in whole steps down to 1; a fractional step is
            ' searched in tenths down to TOSHIPCH.
            If CalcTimeStep >= 1 Then
                MP = 1
                TPCHO = -1.0
            Else
                MP = TOSHIPCH
                TPCHO = -0.1
            End If

            ' Each candidate is tested against every non-empty cell, and the loop stops at the
            ' first candidate that leaves no cell flagged, so TPCHB holds the largest such step at
            ' or below CalcTimeStep. For example, with CalcTimeStep 10 and some cell flagged at 10
            ' through 6 but none at 5, TPCHB ends at 5. If every candidate fails, FoundStage and
            ' FoundColumn keep the first flagged cell of the last candidate tried.
            For TPCHP = CalcTimeStep To MP Step TPCHO
                FoundStage = 0
                FoundColumn = 0
                TPCHB = TPCHP
                MRM = MIKEDAN
                For RowIndex = 1 To MRM
                    For ColumnIndex = 1 To MikeRowCounts(RowIndex)
                        ' Empty HydroMatrix cells are skipped, so only defined entries constrain
                        ' the step; MikeRowCounts bounds the columns scanned in each row.
                        If HydroMatrix(RowIndex, ColumnIndex) = "" Then Continue For
                        If SingleMod(ArrivalTimes(RowIndex, ColumnIndex), TPCHB) = 1 Then
                            FoundStage = RowIndex
                            FoundColumn = ColumnIndex
                            Exit For
                        End If
                    Next ColumnIndex
                    ' Exit For only leaves the column loop, so this second check stops the row
                    ' scan at the first flagged cell.
                    If FoundStage <> 0 Then Exit For
                Next RowIndex
                If FoundColumn = 0 And FoundStage = 0 Then
                    Exit For
                End If
            Next TPCHP

            Select Case INUMD
                Case 1
                    ' No flagged cell means the search found a step that suits every arrival time.
                    If FoundStage = 0 And FoundColumn = 0 Then
                        '割り切れるトキは ITPCHMTOTATU=0 へ
                        If TPCHB <> CalcTimeStep Then
                            JobThree = MsgBox("各洪水到達時間が割り切れる計算時間ビッチは、(" & TPCHB & "分)です。" & vbCr & "現在の" & CalcTimeStep & "を" & TPCHB & "に変更しますか", MsgBoxStyle.YesNo)
                            ' 6 is the Yes result of MsgBox; accepting replaces CalcTimeStep, and
                            ' declining sets ITPCHMTOTATU. When the found step already equals
                            ' CalcTimeStep, no prompt appears and ITPCHMTOTATU keeps its previous
                            ' value.
                            If JobThree = 6 Then
                                CalcTimeStep = TPCHB
                            Else
                                ITPCHMTOTATU = 1
                            End If
                        End If
                        Exit Function
                    Else
                        ' This branch is reached when even the smallest candidate leaves a cell
                        ' flagged; the message names that cell's stage, column and arrival time
                        ' before ITPCHMTOTATU is set below.
                        If FoundColumn > 0 And FoundStage > 0 Then
                            MsgBox(FoundStage & "段目､" & FoundColumn & "列目の洪水到達時間(" & ArrivalTimes(FoundStage, FoundColumn) & ")が、" & vbCr & "計算時間ビッチ(" & CalcTimeStep & "分)で割り切れません。修正してください")
                        End If
                    End If
                    ITPCHMTOTATU = 1

                Case 2
                    ' Mode 2 returns the found step without any dialog and without changing
                    ' CalcTimeStep or ITPCHMTOTATU; when the search failed, this is the last
                    ' candidate tried.
                    TPCHcheck = TPCHB
            End Select

        End Function


    End Module
End Namespace
