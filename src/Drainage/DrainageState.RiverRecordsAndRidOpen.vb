' Loads and prepares data for the drainage calculations kept in shared module state. KASENJISEKI
' fills one river record at CurrentRow and ColumnIndex2, either from a parsed line list or from
' source arrays. It then grows the shared series arrays to fit and builds a date-time label for
' each step. RitkfileOpen reads a rainfall-intensity data file into shared tables, after recording
' its location through EnsureDataDirectory and clearing old values with RitZeronull. RitCOLORNO1
' and RitCOLORNO2 fill the five-entry colour, style and width tables, in colour or in black only.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace Drainage
Partial Module DrainageState

    '---------雨量単位--------
    '----------------------
    '-----流量単位----


    '------------------------
    '--------------------------

    '------時系列　ディメンジョン事前宣言　　

    '-----追加---------------

    'デモ用(START)

    'デモ用(END)


    Public Sub KASENJISEKI(ByVal I123 As Integer, ByRef Lines As System.Collections.Generic.List(Of RainStrength.FileData), ByRef LinesIdx As Integer)
        ' Works only on the record addressed by CurrentRow and ColumnIndex2. With I123 = 1 it
        ' reads value, date and time lines from Lines starting at LinesIdx and moves LinesIdx past
        ' them. Otherwise it copies the record and its start and end from the source arrays. In
        ' both cases DateTimeValues is rebuilt for every slot up to DataCountTable.
        Dim VV As String
        Dim l2 As Integer
        Dim L1 As Integer
        Dim NYYYY As Integer
        Dim NMM As Integer
        Dim NDD As Integer
        Dim NHH As Integer
        Dim NMI As Integer
        Dim BI1 As Long
        Dim BI2 As Long

        ' For any mode other than 1, the step and count are taken from the source tables before
        ' the slot count is worked out. Mode 1 uses whatever CalcSteps and CalcCounts already
        ' hold.
        If I123 <> 1 Then
            CalcSteps(CurrentRow, ColumnIndex2) = RPCHMOTO(CurrentRow, ColumnIndex2)
            CalcCounts(CurrentRow, ColumnIndex2) = Counts(CurrentRow, ColumnIndex2)
        End If
        If CalcTimeStep <> 0 Then
            ' BI1 is the number of slots needed: count times step plus arrival time, divided by
            ' the time step, plus one for the blank first slot. For example, 24 counts of step 60
            ' with arrival 30 and CalcTimeStep 10 give (1440 + 30) / 10 + 1 = 148. The Double
            ' result is rounded to Long, with halves going to even. With a zero time step BI1
            ' stays 0.
            BI1 = ((CalcCounts(CurrentRow, ColumnIndex2) * CalcSteps(CurrentRow, ColumnIndex2)) + ArrivalTimes(CurrentRow, ColumnIndex2)) / CalcTimeStep + 1
        End If
        ' DataCountTable only grows here, so a smaller record never shrinks a count set by an
        ' earlier, larger one.
        If BI1 > DataCountTable(CurrentRow, ColumnIndex2) Then
            DataCountTable(CurrentRow, ColumnIndex2) = BI1
        End If
        '----（その他)
        If UBound(DateSlotValues, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
            BI2 = DataCountTable(CurrentRow, ColumnIndex2)
        Else
            BI2 = UBound(DateSlotValues, 3)
        End If
        ' The second bound is kept when CrossSectionCount is positive but differs from it;
        ' otherwise it becomes CrossSectionCount. ReDim Preserve can change only the last
        ' dimension, so MIKEDAN and l2 must match the array's current first two bounds.
        If CrossSectionCount > 0 And UBound(DateSlotValues, 2) <> CrossSectionCount Then
            l2 = UBound(DateSlotValues, 2)
        Else
            l2 = CrossSectionCount
        End If
        ReDim Preserve DateSlotValues(MIKEDAN, l2, BI2)
        If UBound(SeriesTimes, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
            BI2 = DataCountTable(CurrentRow, ColumnIndex2)
        Else
            BI2 = UBound(SeriesTimes, 3)
        End If
        ReDim Preserve SeriesTimes(MIKEDAN, l2, BI2)
        If UBound(CalcValues, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
            BI2 = DataCountTable(CurrentRow, ColumnIndex2)
        Else
            BI2 = UBound(CalcValues, 3)
        End If
        ReDim Preserve CalcValues(MIKEDAN, l2, BI2)

        If UBound(RKSNMOTO, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
            BI2 = DataCountTable(CurrentRow, ColumnIndex2)
        Else
            BI2 = UBound(RKSNMOTO, 3)
        End If
        ReDim Preserve RKSNMOTO(MIKEDAN, l2, BI2)
        If UBound(RIKSN, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
            BI2 = DataCountTable(CurrentRow, ColumnIndex2)
        Else
            BI2 = UBound(RIKSN, 3)
        End If
        ReDim Preserve RIKSN(MIKEDAN, l2, BI2)
        If UBound(DateTimeValues, 3) < DataCountTable(CurrentRow, ColumnIndex2) Then
            BI2 = DataCountTable(CurrentRow, ColumnIndex2)
        Else
            BI2 = UBound(DateTimeValues, 3)
        End If
        ReDim Preserve DateTimeValues(MIKEDAN, l2, BI2)

        Dim LongI As Long
        If I123 = 1 Then
            ' Each step takes three lines in this order: value, date, time. A missing line leaves
            ' that slot's earlier contents in place.
            For LongI = 1 To CalcCounts(CurrentRow, ColumnIndex2)
                If Lines.Count > LinesIdx Then
                    RKSNMOTO(CurrentRow, ColumnIndex2, LongI) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    DateSlotValues(CurrentRow, ColumnIndex2, LongI) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    SeriesTimes(CurrentRow, ColumnIndex2, LongI) = Lines(LinesIdx).Val
                    LinesIdx += 1
                End If
                ' Dates are cut to 10 characters and times to 5, which is the YYYY.MM.DD and HH:MM
                ' layout the label loop below reads by position.
                DateSlotValues(CurrentRow, ColumnIndex2, LongI) = Microsoft.VisualBasic.Mid(DateSlotValues(CurrentRow, ColumnIndex2, LongI), 1, 10)
                SeriesTimes(CurrentRow, ColumnIndex2, LongI) = Microsoft.VisualBasic.Mid(SeriesTimes(CurrentRow, ColumnIndex2, LongI), 1, 5)
            Next
        Else
            ' Besides step and count, the start and end dates and times are copied, so the label
            ' loop below starts from this record's own start.
            CalcSteps(CurrentRow, ColumnIndex2) = RPCHMOTO(CurrentRow, ColumnIndex2)
            CalcCounts(CurrentRow, ColumnIndex2) = Counts(CurrentRow, ColumnIndex2)
            CalcDates(CurrentRow, ColumnIndex2) = Dates(CurrentRow, ColumnIndex2)
            CalcTimes(CurrentRow, ColumnIndex2) = Times(CurrentRow, ColumnIndex2)
            CalcDateEnds(CurrentRow, ColumnIndex2) = DateEnds(CurrentRow, ColumnIndex2)
            CalcTimeEnds(CurrentRow, ColumnIndex2) = JHME(CurrentRow, ColumnIndex2)
            For LongI = 1 To CalcCounts(CurrentRow, ColumnIndex2)
                RKSNMOTO(CurrentRow, ColumnIndex2, LongI) = RMOTO(CurrentRow, ColumnIndex2, LongI)
                DateSlotValues(CurrentRow, ColumnIndex2, LongI) = SourceDates(CurrentRow, ColumnIndex2, LongI)
                SeriesTimes(CurrentRow, ColumnIndex2, LongI) = SourceTimes(CurrentRow, ColumnIndex2, LongI)
                DateSlotValues(CurrentRow, ColumnIndex2, LongI) = Microsoft.VisualBasic.Mid(DateSlotValues(CurrentRow, ColumnIndex2, LongI), 1, 10)
                SeriesTimes(CurrentRow, ColumnIndex2, LongI) = Microsoft.VisualBasic.Mid(SeriesTimes(CurrentRow, ColumnIndex2, LongI), 1, 5) '20050503
            Next
        End If
        'データを経過時間で設定 030201
        IMON(1) = 31 : IMON(2) = 28 : IMON(3) = 31 : IMON(4) = 30 : IMON(5) = 31 : IMON(6) = 30
        IMON(7) = 31 : IMON(8) = 31 : IMON(9) = 30 : IMON(10) = 31 : IMON(11) = 30 : IMON(12) = 31
        ' Month lengths are set once from the start year. Any year divisible by 4 gets a 29-day
        ' February, and this table is reused even when the series runs into another year.
        If CInt(Val(Microsoft.VisualBasic.Mid(CalcDates(CurrentRow, ColumnIndex2), 1, 4).Trim)) Mod 4 = 0 Then IMON(2) = 29
        ' The year, month, day, hour and minute are taken by fixed position from the start date
        ' and time.
        NYYYY = (Val(Microsoft.VisualBasic.Mid(CalcDates(CurrentRow, ColumnIndex2), 1, 4).Trim))
        NMM = (Val(Microsoft.VisualBasic.Mid(CalcDates(CurrentRow, ColumnIndex2), 6, 2).Trim))
        NDD = (Val(Microsoft.VisualBasic.Mid(CalcDates(CurrentRow, ColumnIndex2), 9, 2).Trim))
        NHH = (Val(Microsoft.VisualBasic.Mid(CalcTimes(CurrentRow, ColumnIndex2), 1, 2).Trim))
        NMI = (Val(Microsoft.VisualBasic.Mid(CalcTimes(CurrentRow, ColumnIndex2), 4, 2).Trim))
        ' Slot 1 is always blank (16 spaces once joined), and slot 2 holds the start time itself.
        ' From slot 3 on, each slot is CalcTimeStep minutes after the one before.
        For LongI = 1 To DataCountTable(CurrentRow, ColumnIndex2)
            If LongI = 1 Then
                FormattedDate = "          "
                FormattedTime = "     "
                GoTo Idolabel270
            ElseIf LongI = 2 Then
                FormattedDate = CalcDates(CurrentRow, ColumnIndex2)
                FormattedTime = CalcTimes(CurrentRow, ColumnIndex2)
                GoTo Idolabel270
            End If
            ' Each field is carried by a single subtraction per step. Example: 2004.02.28 23:30
            ' plus 60 gives minute 90 -> 30, hour 24 -> 0 and day 29. The day stays in February
            ' because 2004 sets IMON(2) to 29.
            NMI = NMI + CalcTimeStep
            If NMI >= 60 Then
                NMI = NMI - 60
                NHH = NHH + 1
            End If
            If NHH >= 24 Then
                NHH = NHH - 24
                NDD = NDD + 1
            End If
            If NDD > IMON(NMM) Then
                NDD = NDD - IMON(NMM)
                NMM = NMM + 1
            End If
            If NMM > 12 Then
                NMM = NMM - 12
                NYYYY = NYYYY + 1
            End If
            ' Str puts a leading space before a non-negative number, and Mid from position 2 drops
            ' it. The parts therefore come out without padding, for example 2004.2.29 and 0:30.
            FormattedDate = Mid(Str(NYYYY), 2, 4) & "." & Mid(Str(NMM), 2, 2) & "." & Mid(Str(NDD), 2, 2)
            FormattedTime = Mid(Str(NHH), 2, 2) & ":" & Mid(Str(NMI), 2, 2)
            '---------------------
            VV = FormattedDate
            ' The date is zero-padded to 10 characters. A one-digit month leaves the dots two
            ' apart, so a 0 is inserted after position 5. If the length is then 9, the day has one
            ' digit and a 0 is inserted after position 8. Example: 2004.3.1 becomes 2004.03.1 and
            ' then 2004.03.01.
            L1 = InStr(1, VV, ".", 0)
            l2 = InStr(L1 + 1, VV, ".", 0)
            BI2 = VB.Len(VV)
            If BI2 <> 10 Then
                VV = VV
                BI1 = InStr(1, VV, ".", 0)
                l2 = InStr(BI1 + 1, VV, ".", 0)
                If l2 - BI1 = 2 Then
                    VV = Microsoft.VisualBasic.Mid(VV, 1, 5) & "0" & Microsoft.VisualBasic.Mid(VV, 6, 4)
                    BI2 = BI2 + 1
                End If
                If BI2 = 9 Then
                    VV = Microsoft.VisualBasic.Mid(VV, 1, 8) & "0" & Microsoft.VisualBasic.Mid(VV, 9, 1)
                End If
            End If
            FormattedDate = VB.Left(VV, 10)
            '---------------------
            VV = FormattedTime
            ' The time is padded the same way. A colon at position 2 means a one-digit hour, and a
            ' length of 4 after that means a one-digit minute. Example: 0:5 becomes 00:5 and then
            ' 00:05.
            L1 = InStr(1, VV, ":", 0)
            BI2 = VB.Len(VV)
            If BI2 <> 5 Then
                VV = VV
                BI1 = InStr(1, VV, ":", 0)
                If BI1 = 2 Then
                    VV = "0" & Microsoft.VisualBasic.Mid(VV, 1, 4)
                    BI2 = BI2 + 1
                End If
                If BI2 = 4 Then
                    VV = Microsoft.VisualBasic.Mid(VV, 1, 3) & "0" & Microsoft.VisualBasic.Mid(VV, 4, 1)
                End If
            End If
            FormattedTime = VB.Left(VV, 5)
Idolabel270:
            ' The joined label is 16 characters, with the date and time separated by one space.
            DateTimeValues(CurrentRow, ColumnIndex2, LongI) = Microsoft.VisualBasic.Mid(FormattedDate, 1, 10) & " " & VB.Left(FormattedTime, 5)
        Next LongI
    End Sub

    ''' <summary>
    ''' Makes sure the system data folder exists, then stores the current RDIR and RNAME through
    ''' SaveData at the Rit path. If creating the folder throws, the exception is swallowed and
    ''' nothing is saved. A folder that already exists always leads to the save.
    ''' </summary>
    Public Sub EnsureDataDirectory()
        Dim strDataPath As String
        Dim DeleteFlag As Boolean

        DeleteFlag = True
        strDataPath = GeneralUtilities.GetSystemDataPath()
        If Not System.IO.Directory.Exists(strDataPath) Then
            Try
                System.IO.Directory.CreateDirectory(strDataPath)
            Catch ex As Exception
                DeleteFlag = False
            End Try
        End If
        If DeleteFlag Then
            GeneralUtilities.SaveData(GeneralUtilities.GetRitPath(), {RDIR, RNAME})
        End If
    End Sub

    ''' <summary>
    ''' Sets the five entries to distinct colour codes, style codes 0 to 4 and the common width
    ''' PRITPP.
    ''' </summary>
    Public Sub RitCOLORNO1()
        ICOLR(1) = 0 : ISTYLER(1) = 0 : LineWidths2(1) = PRITPP
        ICOLR(2) = 10 : ISTYLER(2) = 1 : LineWidths2(2) = PRITPP
        ICOLR(3) = 9 : ISTYLER(3) = 2 : LineWidths2(3) = PRITPP
        ICOLR(4) = 12 : ISTYLER(4) = 3 : LineWidths2(4) = PRITPP
        ICOLR(5) = 13 : ISTYLER(5) = 4 : LineWidths2(5) = PRITPP
    End Sub
    ''' <summary>
    ''' Uses the same style and width entries as RitCOLORNO1 but sets every colour to 0, so the
    ''' entries differ only by style.
    ''' </summary>
    Public Sub RitCOLORNO2()
        '色を白黒に統一(2004/06/01)２Ｒ
        ICOLR(1) = 0 : ISTYLER(1) = 0 : LineWidths2(1) = PRITPP
        ICOLR(2) = 0 : ISTYLER(2) = 1 : LineWidths2(2) = PRITPP
        ICOLR(3) = 0 : ISTYLER(3) = 2 : LineWidths2(3) = PRITPP
        ICOLR(4) = 0 : ISTYLER(4) = 3 : LineWidths2(4) = PRITPP
        ICOLR(5) = 0 : ISTYLER(5) = 4 : LineWidths2(5) = PRITPP
    End Sub

    Sub RitkfileOpen(ByVal RNA As String, ByVal Pict2 As System.Windows.Forms.Control,
                     ByVal pict3 As System.Windows.Forms.Control,
                     ByRef Lines As System.Collections.Generic.List(Of RainStrength.FileData), ByRef LinesIdx As Integer)
        ' An empty name returns at once and leaves all state untouched.
        If RNA = "" Then Exit Sub
        RDIR = ""
        RNAME = RNA
        ' DirD2 leaves the parts of the name in BaseName and Extension, which become RDIR and
        ' RNAME. EnsureDataDirectory saves them before RitZeronull clears the old data.
        Call DirD2(RNAME)
        RDIR = BaseName
        RNAME = Extension
        SourcePath = RNA
        Call EnsureDataDirectory()
        Call RitZeronull()

        '----------------本編（参照プログラムより）@i----------------
        '-------ここから読み込み---------------
        On Error GoTo Label2
        ' From here any conversion or indexing error jumps to Label2. Non-numeric text where a
        ' number is expected, or counts beyond the array bounds, end the load with the refusal
        ' message.
        Lines.Clear()
        LinesIdx = 0
        GeneralUtilities.ReadData(RNA, Lines)
        If Lines.Count > LinesIdx Then
            ' The first line is read as the version. A value strictly between 1 and 2 means a
            ' header block follows it.
            RVER = CSng(Lines.Item(LinesIdx).Val)
            LinesIdx += 1
        End If
        '---------変更追加(2004/05/08)
        If RVER > 1 And RVER < 2 Then
            If Lines.Count > LinesIdx Then
                PGNAME = Lines.Item(LinesIdx).Val
                LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                CalcPhase = CInt(Lines.Item(LinesIdx).Val)
                LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                ISIKIR = CInt(Lines.Item(LinesIdx).Val)
                LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                IGBLS = CInt(Lines.Item(LinesIdx).Val)
                LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                GroupSetting2 = CInt(Lines.Item(LinesIdx).Val)
                LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                IPURAS = CInt(Lines.Item(LinesIdx).Val)
                LinesIdx += 1
            End If
            ' A header naming any other program rejects the file, and the header fields already
            ' read stay set.
            If PGNAME <> "Rit" Then
                On Error GoTo 0
                Call MsgBox("'" & RNA & "'は､" & vbCrLf & "確率雨量・降雨強度式の計算データではありません")
                Exit Sub
            End If
        Else
            ' Files without that header are read again from the start, so their first line is
            ' taken as IKEIN. They are treated as version 1 of the Rit program. A version of 2 or
            ' more also takes this path.
            Lines.Clear()
            LinesIdx = 0
            GeneralUtilities.ReadData(RNA, Lines)
            RVER = 1
            PGNAME = "Rit"
        End If
        If Lines.Count > LinesIdx Then
            IKEIN = CInt(Lines.Item(LinesIdx).Val)
            LinesIdx += 1
        End If
        If Lines.Count > LinesIdx Then
            INENR = CInt(Lines.Item(LinesIdx).Val)
            LinesIdx += 1
        End If
        ' IKEIN durations come next. Then, for each duration, INENR pairs of year label and
        ' rainfall value follow, row by row.
        For ColumnIndex = 1 To IKEIN
            If Lines.Count > LinesIdx Then
                Durations(ColumnIndex) = CInt(Lines.Item(LinesIdx).Val)
                LinesIdx += 1
            End If
        Next ColumnIndex
        For RowIndex = 1 To IKEIN
            For ColumnIndex = 1 To INENR
                If Lines.Count > LinesIdx Then
                    NENS(RowIndex, ColumnIndex) = Lines.Item(LinesIdx).Val
                    LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    URYOS(RowIndex, ColumnIndex) = CSng(Lines.Item(LinesIdx).Val)
                    LinesIdx += 1
                End If
            Next ColumnIndex
        Next RowIndex
        If Lines.Count > LinesIdx Then
            IREKI = CInt(Lines.Item(LinesIdx).Val)
            LinesIdx += 1
        End If
        If Lines.Count > LinesIdx Then
            ITANI = CInt(Lines.Item(LinesIdx).Val)
            LinesIdx += 1
        End If
        '---------追加
        If Lines.Count > LinesIdx Then
            RTITOL = Lines.Item(LinesIdx).Val
            LinesIdx += 1
        End If
        If Lines.Count > LinesIdx Then
            RYNAME = Lines.Item(LinesIdx).Val
            LinesIdx += 1
        End If
        '----------変更追加(2005/09/05)
        If RVER >= 1.6 Then
            ' ITOMASHAZEN is read only from version 1.6 on. Combined with the header check, that
            ' means versions from 1.6 up to just below 2.
            If Lines.Count > LinesIdx Then
                ITOMASHAZEN = CSng(Lines.Item(LinesIdx).Val)
                LinesIdx += 1
            End If
        End If
        '------------------
        On Error GoTo 0
        RNA = SourcePath
        ' The title and the second name read from the file are shown in the two controls passed
        ' in.
        Pict2.Text = RTITOL
        pict3.Text = RYNAME
        Exit Sub
Label2:
        On Error GoTo 0
        ' No name is left from an earlier file, so callers see the refusal in PGNAME.
        PGNAME = ""
        Call MsgBox("'" & RNA & "'は､" & vbCrLf & "確率雨量・降雨強度式の計算データではありません")
    End Sub

    ''' <summary>
    ''' Resets the version, titles, counts and the 30 by 200 tables before a load. PGNAME, the other
    ''' header fields and ITOMASHAZEN are not reset, so they keep an earlier file's values until a
    ''' new file overwrites them. Index 0 of each table is not touched.
    ''' </summary>
    Public Sub RitZeronull()
        RVER = 0 '変更追加(2004/05/08)2R
        RTITOL = ""
        RYNAME = ""
        IKEIN = 0
        INENR = 0
        For ColumnIndex = 1 To 30
            Durations(ColumnIndex) = 0
        Next ColumnIndex
        For RowIndex = 1 To 30
            For ColumnIndex = 1 To 200
                NENS(RowIndex, ColumnIndex) = 0
                URYOS(RowIndex, ColumnIndex) = 0
                EraNames(RowIndex, ColumnIndex) = 0
                URYO(RowIndex, ColumnIndex) = 0
            Next ColumnIndex
        Next RowIndex
        IREKI = 0
        ITANI = 0
    End Sub
End Module
End Namespace
