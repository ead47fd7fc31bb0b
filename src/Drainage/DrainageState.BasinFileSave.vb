' Writes the drainage basin data for the current cell, or for every cell of the grid, to a named
' file, then updates the window title. The grid is addressed through the shared CurrentRow and
' ColumnIndex2. The method moves these while it loops and puts them back afterwards, so callers
' see the same cell before and after. When AutoFlagResult is 1, flow samples that differ from the
' saved ones are swapped into the saved arrays for the duration of the write and swapped back at
' the end. SaveOptionFile is called per cell, and the grid-wide tail of the file is written
' through a Shift_JIS StreamWriter whose fields depend on FormatVersion.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Text
Imports VB = Microsoft.VisualBasic
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.Reflection
Namespace Drainage
Partial Module DrainageState

    ''' <summary>
    ''' KNA is the target path, and an empty path returns before any state changes. ICONTW selects
    ''' the title style, and when it is 2 it also rebuilds KNA from the split directory and name.
    ''' Pict7 receives the new title text and Pict2 is the control that may be made visible.
    ''' </summary>
    Public Sub kfilewrite(ByVal KNA As String, Pict2 As Control, Pict7 As Form, ICONTW As Integer)
		' IL is reused: first as the destination slot in the backup arrays, later as a count of
		' unchanged flow samples.
		Dim IL As Integer = -1
		Dim IDP As Single
		Dim ICNTT As Long
		Dim ICNTD, IDCNTT, IMCNTT, ISEI, ILp, I As Integer
		Dim J, ISUMDAN As Long
        ' Local per-cell buffers allow row and column indices up to 10 and sample indices up to
        ' 50; a larger grid or more samples raises IndexOutOfRangeException. They hold the
        ' previous saved flow samples so they can be put back after the file is written.
        Dim IHVCSUKEEP(10, 10) As Integer
        Dim IJIDOKKEKA0(10, 10) As Integer
		Dim HFVSEI(10, 10, 50) As Double
		Dim HFVFSEI(10, 10, 50) As Double
		Dim HFVVSEI(10, 10, 50) As Double

		If KNA = "" Then
			Exit Sub
		End If

		' ISEI is 1 for side-weir mode with a QphTable code of 11, 12 or 13 for the current cell,
		' otherwise 2. Further down, it only decides whether OffsetCount needs a nonzero IORIF.
		If BasinState.SideWeirCalcMode = 1 And (QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12 Or QphTable(CurrentRow, ColumnIndex2) = 13) Then
			ISEI = 1
		Else
			ISEI = 2
		End If
		' The cursor is parked in IDCNTT and IMCNTT because the loops below use CurrentRow and
		' ColumnIndex2 themselves as loop variables.
		If AutoFlagResult = 1 Then
			IDCNTT = CurrentRow
			IMCNTT = ColumnIndex2
			'画面の地盤高等の表示データを退避
			For CurrentRow = 1 To CInt(MIKEDAN)
				For ColumnIndex2 = 1 To MikeRowCounts(CurrentRow)
                    Select Case ITOSHI(CurrentRow, ColumnIndex2)
                        Case 1
                            ' Entries 1 to IORSU keep their index, and the extra final entry IORSU
                            ' + 1 always lands in slot 11. With IORSU = 3, entries 1, 2 and 3 go
                            ' to 1, 2 and 3, and entry 4 goes to 11.
                            For J = 1 To IORSU(CurrentRow, ColumnIndex2) + 1
                                If J <= IORSU(CurrentRow, ColumnIndex2) Then
                                    IL = CInt(J)
                                ElseIf J = IORSU(CurrentRow, ColumnIndex2) + 1 Then
                                    IL = 11
                                End If
                                HeightLevelBackup(CurrentRow, ColumnIndex2, IL) = HeightLevel(CurrentRow, ColumnIndex2, J)
                            Next J
                            ' The same remapping is applied to every per-entry array, repeated
                            ' across IORIF sub-entries for each entry.
                            For I = 1 To IORSU(CurrentRow, ColumnIndex2) + 1
                                For ILp = 1 To IORIF(CurrentRow, ColumnIndex2)
                                    If I <= IORSU(CurrentRow, ColumnIndex2) Then
                                        IL = I
                                    ElseIf I = IORSU(CurrentRow, ColumnIndex2) + 1 Then
                                        IL = 11
                                    End If
                                    IORDMND(CurrentRow, ColumnIndex2, IL, ILp) = IORDMN(CurrentRow, ColumnIndex2, I, ILp)
                                    DepthLevelBackup(CurrentRow, ColumnIndex2, IL, ILp) = DepthLevel(CurrentRow, ColumnIndex2, I, ILp)
                                    LimitBoundBackup(CurrentRow, ColumnIndex2, IL, ILp) = LimitBound(CurrentRow, ColumnIndex2, I, ILp)
                                    KEIC1D(CurrentRow, ColumnIndex2, IL, ILp) = KEIC1(CurrentRow, ColumnIndex2, I, ILp)
                                    KEIC2D(CurrentRow, ColumnIndex2, IL, ILp) = KEIC2(CurrentRow, ColumnIndex2, I, ILp)
                                    HORYUNAMED(CurrentRow, ColumnIndex2, IL, ILp) = HORYUNAME(CurrentRow, ColumnIndex2, I, ILp)
                                    DRAINLD(CurrentRow, ColumnIndex2, IL, ILp) = DRAINL(CurrentRow, ColumnIndex2, I, ILp)
                                    ISINICHID(CurrentRow, ColumnIndex2, IL, ILp) = ISINICHI(CurrentRow, ColumnIndex2, I, ILp)
                                    KUGEKID(CurrentRow, ColumnIndex2, IL, ILp) = Impact(CurrentRow, ColumnIndex2, I, ILp)
                                    HIMONLD(CurrentRow, ColumnIndex2, IL, ILp) = HIMONL(CurrentRow, ColumnIndex2, I, ILp)
                                    HIMONRD(CurrentRow, ColumnIndex2, IL, ILp) = HIMONR(CurrentRow, ColumnIndex2, I, ILp)
                                    HIMONND(CurrentRow, ColumnIndex2, IL, ILp) = HIMONN(CurrentRow, ColumnIndex2, I, ILp)
                                Next ILp
                            Next I
                        Case 2
                            '離れ小島の保存をつくる
                            For I = 1 To IORSUMASU(CurrentRow, ColumnIndex2, 1) + 1
                                For ILp = 1 To IORIFMASU(CurrentRow, ColumnIndex2)
                                    If I <= IORSUMASU(CurrentRow, ColumnIndex2, 1) Then
                                        IL = I
                                    ElseIf I = IORSUMASU(CurrentRow, ColumnIndex2, 1) + 1 Then
                                        IL = 11
                                    End If
                                    HLMASUD(CurrentRow, ColumnIndex2, IL, ILp) = MasuHeight(CurrentRow, ColumnIndex2, I, ILp)
                                    IORDMNMASUD(CurrentRow, ColumnIndex2, IL, ILp) = IORDMNMASU(CurrentRow, ColumnIndex2, I, ILp)
                                    DLMASUD(CurrentRow, ColumnIndex2, IL, ILp) = DLMASU(CurrentRow, ColumnIndex2, I, ILp)
                                    LBMASUD(CurrentRow, ColumnIndex2, IL, ILp) = LBMASU(CurrentRow, ColumnIndex2, I, ILp)
                                    KEIC1MASUD(CurrentRow, ColumnIndex2, IL, ILp) = KEIC1MASU(CurrentRow, ColumnIndex2, I, ILp)
                                    KEIC2MASUD(CurrentRow, ColumnIndex2, IL, ILp) = KEIC2MASU(CurrentRow, ColumnIndex2, I, ILp)
                                    HORYUNAMEMASUD(CurrentRow, ColumnIndex2, IL, ILp) = HORYUNAMEMASU(CurrentRow, ColumnIndex2, I, ILp)
                                    DRAINLMASUD(CurrentRow, ColumnIndex2, IL, ILp) = DRAINLMASU(CurrentRow, ColumnIndex2, I, ILp)
                                    KUGEKIMASUD(CurrentRow, ColumnIndex2, IL, ILp) = KUGEKIMASU(CurrentRow, ColumnIndex2, I, ILp)
                                    EIKYOKEISU1MASUD(CurrentRow, ColumnIndex2, IL, ILp) = EIKYOKEISU1MASU(CurrentRow, ColumnIndex2, I, ILp)
                                    EIKYOKEISU2MASUD(CurrentRow, ColumnIndex2, IL, ILp) = EIKYOKEISU2MASU(CurrentRow, ColumnIndex2, I, ILp)
                                Next ILp
                            Next I
                    End Select
                    ' IL counts how many of the first HvCountSaved samples have identical
                    ' horizontal, front and vertical values in the current and saved arrays.
                    IL = 0
                    For J = 1 To HvCountSaved(CurrentRow, ColumnIndex2)
                        If FlowHorizontal(CurrentRow, ColumnIndex2, J) = FlowHorizontalSaved(CurrentRow, ColumnIndex2, J) And FlowFront(CurrentRow, ColumnIndex2, J) = FlowFrontSaved(CurrentRow, ColumnIndex2, J) And FlowVertical(CurrentRow, ColumnIndex2, J) = FlowVerticalSaved(CurrentRow, ColumnIndex2, J) Then
                            IL = IL + 1
                        End If
                    Next J
                    ' These are cleared per cell. Only cells flagged 1 below get the buffers
                    ' filled, and only those are restored at the end.
                    IHVCSUKEEP(CurrentRow, ColumnIndex2) = 0
                    IJIDOKKEKA0(CurrentRow, ColumnIndex2) = 0
                    For J = 1 To 50
                        HFVSEI(CurrentRow, ColumnIndex2, J) = 0
                        HFVFSEI(CurrentRow, ColumnIndex2, J) = 0
                        HFVVSEI(CurrentRow, ColumnIndex2, J) = 0
                    Next J
                    ' Any mismatch flags the cell with 1. For example, with HvCountSaved = 5 and
                    ' one differing sample, IL ends at 4 and the flag is 1.
                    If IL = HvCountSaved(CurrentRow, ColumnIndex2) Then
                        IJIDOKKEKA0(CurrentRow, ColumnIndex2) = 0
                    Else
                        IJIDOKKEKA0(CurrentRow, ColumnIndex2) = 1
                    End If
                    If IJIDOKKEKA0(CurrentRow, ColumnIndex2) = 1 Then
                        ' For a changed cell, the previous saved count and samples go into the
                        ' local buffers. The saved arrays then take the current HvCount and
                        ' current samples, so the write sees the current data.
                        IHVCSUKEEP(CurrentRow, ColumnIndex2) = HvCountSaved(CurrentRow, ColumnIndex2)
                        For J = 1 To HvCountSaved(CurrentRow, ColumnIndex2)
                            HFVSEI(CurrentRow, ColumnIndex2, J) = FlowHorizontalSaved(CurrentRow, ColumnIndex2, J)
                            HFVFSEI(CurrentRow, ColumnIndex2, J) = FlowFrontSaved(CurrentRow, ColumnIndex2, J)
                            HFVVSEI(CurrentRow, ColumnIndex2, J) = FlowVerticalSaved(CurrentRow, ColumnIndex2, J)
                        Next J
                        HvCountSaved(CurrentRow, ColumnIndex2) = HvCount(CurrentRow, ColumnIndex2)
                        For J = 1 To HvCountSaved(CurrentRow, ColumnIndex2)
                            FlowHorizontalSaved(CurrentRow, ColumnIndex2, J) = FlowHorizontal(CurrentRow, ColumnIndex2, J)
                            FlowFrontSaved(CurrentRow, ColumnIndex2, J) = FlowFront(CurrentRow, ColumnIndex2, J)
                            FlowVerticalSaved(CurrentRow, ColumnIndex2, J) = FlowVertical(CurrentRow, ColumnIndex2, J)
                        Next J
                    End If
                Next ColumnIndex2
            Next CurrentRow
            CurrentRow = IDCNTT
            ColumnIndex2 = IMCNTT
		End If

		' With a single row, the path is stored in HydroMatrix(1, 1), which the ICALM 100 branch
		' writes into that cell's record.
		If MIKEDAN = 1 Then
			HydroMatrix(1, 1) = KNA
		End If
		' DirD2 splits FNAME. Its BaseName result is kept as the directory SDIR and its Extension
		' result as the bare file name FNAME used in the title. KNA is rebuilt from the two only
		' for ICONTW 2.
		SDIR = ""
		FNAME = KNA
		Call DirD2(FNAME)
		SDIR = BaseName
		FNAME = Extension
		If ICONTW = 2 Then
			KNA = SDIR & FNAME
		End If

		Call WGENIK()

		' IDP is ElapsedHours but never less than 24. The count is Int(CutInterval * 5 * IDP * 60
		' / CalcTimeStep) + 1; with CutInterval 1, IDP 24 and CalcTimeStep 60 it is 120 + 1 = 121.
		If ElapsedHours(CurrentRow, ColumnIndex2) >= 24 Then
			IDP = ElapsedHours(CurrentRow, ColumnIndex2)
		Else
			IDP = 24
		End If
		DataCountTable(CurrentRow, ColumnIndex2) = CLng(Int(CutInterval * 5 * IDP * 60 / CalcTimeStep) + 1)

        '計算結果を保存するための変更
        If BasinState.SideWeirCalcMode = 1 And (QphTable(CurrentRow, ColumnIndex2) = 11 Or QphTable(CurrentRow, ColumnIndex2) = 12 Or QphTable(CurrentRow, ColumnIndex2) = 13) Then
            ' In the side-weir case with StorageType 2, the count is replaced. ShapeCode 5 takes
            ' Counts. Otherwise it is ElapsedHours * 60 / ArrivalTimes rounded up unless the
            ' fraction is below 0.01: 24 hours with ArrivalTimes 7 gives Int(205.71 + 0.99) = 206.
            ' ShapeCode 3 adds 10 to that. A CalcMethod other than 1 takes ISCOSU instead.
            If BasinState.StorageType(CurrentRow, ColumnIndex2) = 2 Then
                If BasinState.CalcMethod(CurrentRow, ColumnIndex2) = 1 Then
                    If ShapeCode(CurrentRow, ColumnIndex2) = 5 Then
                        DataCountTable(CurrentRow, ColumnIndex2) = Counts(CurrentRow, ColumnIndex2)
                    Else
                        DataCountTable(CurrentRow, ColumnIndex2) = CLng(Int(ElapsedHours(CurrentRow, ColumnIndex2) * 60 / ArrivalTimes(CurrentRow, ColumnIndex2) + 0.99))
                        If ShapeCode(CurrentRow, ColumnIndex2) = 3 Then DataCountTable(CurrentRow, ColumnIndex2) = DataCountTable(CurrentRow, ColumnIndex2) + 10
                    End If
                Else
                    DataCountTable(CurrentRow, ColumnIndex2) = BasinState.ISCOSU(CurrentRow, ColumnIndex2)
                End If
            End If
        End If

		' J picks the last sample index: HvCountOld when it is nonzero, otherwise HvCountSaved.
		If HvCountOld(CurrentRow, ColumnIndex2) = 0 Then
			J = HvCountSaved(CurrentRow, ColumnIndex2)
		Else
			J = HvCountOld(CurrentRow, ColumnIndex2)
		End If

		' OffsetCount is the span from the first to the J-th horizontal sample in QuarterPitch
		' steps, rounded. With samples 0 and 100 and pitch 25 it is Int(100.5 / 25 + 0.5) =
		' Int(4.52) = 4. A zero QuarterPitch skips the step, so no division by zero occurs.
		If ((ISEI = 2 And IORIF(CurrentRow, ColumnIndex2) <> 0) Or ISEI = 1) And (QuarterPitch(CurrentRow, ColumnIndex2) <> 0) Then
			OffsetCount(CurrentRow, ColumnIndex2) = CInt(Int((FlowHorizontalSample(CurrentRow, ColumnIndex2, J) + 0.5 - FlowHorizontalSample(CurrentRow, ColumnIndex2, 1)) / QuarterPitch(CurrentRow, ColumnIndex2) + 0.5))
        End If

		' RecordCount is one more than HvCountOld, so a cell with no old samples gets 1.
		RecordCount(CurrentRow, ColumnIndex2) = HvCountOld(CurrentRow, ColumnIndex2) + 1


		' The path is lowercased before every write below.
		KNA = LCase(KNA)
		ICNTT = 0
		ICNTD = 0
		' The cursor is saved again because the ICALM 100 loop moves CurrentRow and ColumnIndex2
		' for each SaveOptionFile call.
		IDCNTT = CurrentRow
		IMCNTT = ColumnIndex2

        ' ICALM 100 writes a header with the row count and the 全データ marker, then for each row its
        ' column count and one SaveOptionFile call per column. Otherwise, a header with 1 and the
        ' 個データ marker precedes a single SaveOptionFile call for the current cell.
        If ICALM = 100 Then

            Call GeneralUtilities.SaveData(KNA, { _
                            MIKEDAN, _
                            "全データ", _
                            CrossSectionCount, _
                            HydroJudgeCode, _
                            CalcTimeStep _
                        })

            For IndexSeven = 1 To CInt(MIKEDAN)
                CurrentRow = IndexSeven

                Call GeneralUtilities.SaveData(KNA, { _
                                MikeRowCounts(IndexSeven) _
                            })

				' With HydroJudgeCode 2 and exactly two rows, row 1 gets only its column count and
				' no per-column calls.
				If HydroJudgeCode = 2 And MIKEDAN = 2 And CurrentRow = 1 Then

				Else
                    For IndexSix = 1 To MikeRowCounts(IndexSeven)
                        ColumnIndex2 = IndexSix

                        Call SaveOptionFile(ICNTT, ISUMDAN)
                    Next IndexSix
                End If
            Next IndexSeven

		Else
            Call GeneralUtilities.SaveData(KNA, { _
                            1, _
                            "個データ", _
                            CalcTimeStep _
                        })

			Call SaveOptionFile(ICNTT, ISUMDAN)

		End If

        ' The writer is opened with append False, so the file at KNA is created or overwritten,
        ' encoded in Shift_JIS.
        Using writer As System.IO.StreamWriter = New System.IO.StreamWriter(KNA, False, Encoding.GetEncoding("shift_jis"))

            If ICALM = 100 Then

				' For each row, this writes ten MIKEQ values, one MIKEBANGO2 per column, ten
				' MIKEBANGO values, then a seven-field record per column. The order and counts
				' here fix the file layout.
				For I = 1 To CInt(MIKEDAN)
                    For ILp = 1 To 10
                        Call GeneralUtilities.SaveData(writer, { _
                                    MIKEQ(I, ILp) _
                                })
                    Next ILp

                    For ILp = 1 To MikeRowCounts(I)
                        Call GeneralUtilities.SaveData(writer, { _
                                    MIKEBANGO2(I, ILp) _
                                })
                    Next ILp

                    For ILp = 1 To 10
                        Call GeneralUtilities.SaveData(writer, { _
                                    MIKEBANGO(I, ILp) _
                                })
                    Next ILp
                    For ILp = 1 To MikeRowCounts(I)
                        Call GeneralUtilities.SaveData(writer, { _
                                    FlowAreaMatrix(I, ILp), _
                                    MSISETU(I, ILp), _
                                    HydroMatrix(I, ILp), _
                                    HypoCapacity(I, ILp), _
                                    HypoOutput(I, ILp), _
                                    HypoSlope(I, ILp), _
                                    MTOTATU(I, ILp) _
                                })
                        ' FormatVersion is read at row MIKEDAN, column 1 for every row, so one
                        ' version governs the whole file. From 3.2, each column record is followed
                        ' by three fields and IORSU + 1 IFILP values.
                        If FormatVersion(CInt(MIKEDAN), 1) >= 3.2 Then
                            Call GeneralUtilities.SaveData(writer, { _
                                        IFILPP(I, ILp), _
                                        RikValue(I, ILp), _
                                        PatternFactor(I, ILp) _
                                    })

                            For CaseIndex = 1 To IORSU(I, ILp) + 1
                                Select Case CaseIndex
                                    ' The last case packs two values into one number as IFILP(c) *
                                    ' 10 + IFILP(c + 1); values 2 and 5 are written as 25. That
                                    ' case reads IFILP at index IORSU + 2.
                                    Case Is < IORSU(I, ILp) + 1
                                        Call GeneralUtilities.SaveData(writer, { _
                                            IFILP(I, ILp, CaseIndex) _
                                        })
                                    Case IORSU(I, ILp) + 1
                                        Call GeneralUtilities.SaveData(writer, { _
                                            IFILP(I, ILp, CaseIndex) * 10 + IFILP(I, ILp, CaseIndex + 1) _
                                        })
                                End Select
                            Next CaseIndex
                        End If
                    Next ILp
                Next I

				' The calibration record follows all rows. After it come blocks added by each
				' format version in ascending order: 3.3 adds the section writers and graph
				' limits, 3.4 adds IPAGENO, 3.51 adds the start page, and 3.52 adds PkCount and
				' IPICHI.
				Call GeneralUtilities.SaveData(writer, { _
							CalibrationSvv, _
							TIMECAL, _
							TAISACAL, _
							OIORCAL, _
							HNOCAL _
						})

                If FormatVersion(CInt(MIKEDAN), 1) >= 3.3 Then
                    Call KanbenWriteS(1, writer)
                    Call TimeWrite(1, writer)
                    Call OrfisWrite(1, writer)
                    Call TaisaWriteS(writer)
                    Call KouzibakiWrite(1, writer)
                    Call RitWriteS(1, writer)
                    Call Kyodo1Write(1, writer)
                    Call Kyodo2Write(1, writer)
                    Call SintoWriteS(1, writer)

                    Call GeneralUtilities.SaveData(writer, { _
                                IGRAPHM, _
                                TkKm, _
                                RMAXM, _
                                HeightMin, _
                                HeightMax, _
                                PCOMAXM _
                            })

                End If

                If FormatVersion(CInt(MIKEDAN), 1) >= 3.4 Then
                    Call GeneralUtilities.SaveData(writer, { _
                                IPAGENO _
                            })
                End If

                '2018/9/3 ファイルを保存する際に、開始ページ情報を保存
                If FormatVersion(CInt(MIKEDAN), 1) >= 3.51 Then
                    Call GeneralUtilities.SaveData(writer, { _
                                IKAISHIPAGE _
                            })
                End If

                If FormatVersion(CInt(MIKEDAN), 1) >= 3.52 Then
                    Call GeneralUtilities.SaveData(writer, { _
                                PkCount, IPICHI _
                            })
                End If
                ' The page values are copied into their OLD counterparts whenever ICALM is 100,
                ' whatever the format version.
                IPAGENOOLD = IPAGENO
                IKAISHIPAGEOLD = IKAISHIPAGE
                IPKAZARIOLD = PkCount
                IPICHIOLD = IPICHI

            End If
            writer.Close()
        End Using

		' The cursor is restored after the save loop, so the title and flag updates below use the
		' caller's cell.
		CurrentRow = IDCNTT
		ColumnIndex2 = IMCNTT

		' ICONTW 1 shows the prefix, two spaces and the file name. ICONTW 2 puts the cell's
		' category in brackets between the prefix and the name.
		Select Case ICONTW
			Case 1
				TitleText = TitlePrefix & "  " & FNAME
                Pict7.Text = TitleText
                If ICNTD = 1 Then
					Pict2.Visible = True
				End If
			Case 2
				TitleText = TitlePrefix & "【" & CategoryNames(CurrentRow, ColumnIndex2) & "】 " & FNAME
                Pict7.Text = TitleText
		End Select
		' After an automatic-result save, the current cell gets AutoFlag 1, index 1 of
		' AutoFlagByIndex is set and indices 2 to 4 are cleared, and IJIDOALL is reset.
		If AutoFlagResult = 1 Then
			AutoFlag(CurrentRow, ColumnIndex2) = 1
			AutoFlagByIndex(CurrentRow, ColumnIndex2, 1) = 1
			AutoFlagByIndex(CurrentRow, ColumnIndex2, 2) = 0
			AutoFlagByIndex(CurrentRow, ColumnIndex2, 3) = 0
			AutoFlagByIndex(CurrentRow, ColumnIndex2, 4) = 0
			IJIDOALL = 0

			IDCNTT = CurrentRow
			IMCNTT = ColumnIndex2
			' Cells flagged as changed get their previous saved count and samples back from the
			' local buffers, undoing the swap made before the write, while the file keeps the
			' current samples.
			For CurrentRow = 1 To CInt(MIKEDAN)
				For ColumnIndex2 = 1 To MikeRowCounts(CurrentRow)
					If IJIDOKKEKA0(CurrentRow, ColumnIndex2) = 1 Then
						HvCountSaved(CurrentRow, ColumnIndex2) = IHVCSUKEEP(CurrentRow, ColumnIndex2)
						For J = 1 To HvCountSaved(CurrentRow, ColumnIndex2)
							FlowHorizontalSaved(CurrentRow, ColumnIndex2, J) = HFVSEI(CurrentRow, ColumnIndex2, J)
							FlowFrontSaved(CurrentRow, ColumnIndex2, J) = HFVFSEI(CurrentRow, ColumnIndex2, J)
							FlowVerticalSaved(CurrentRow, ColumnIndex2, J) = HFVVSEI(CurrentRow, ColumnIndex2, J)
						Next J
					End If
				Next ColumnIndex2
			Next CurrentRow
			CurrentRow = IDCNTT
			ColumnIndex2 = IMCNTT
		End If

	End Sub
End Module
End Namespace
