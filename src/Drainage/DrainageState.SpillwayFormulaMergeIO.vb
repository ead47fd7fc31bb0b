' Loads and saves the parameter sets for three calculation sheets as ordered sequences of values,
' keeping each value in module-level state that the rest of the program shares. Each Input routine
' has two modes chosen by AllOnly. With 0 it reads its own file into Lines and consumes it from
' the start; with any other value it continues through a list the caller already loaded, starting
' at the caller's cursor LinesIdx. The Write routines emit the same values in the same order,
' either to a file of their own or to the caller's stream, so a change to one order must be made
' to the other. Kyodo1Input and Kyodo2Input can both assign IITAN, ItTk, ITTPCH, IraTotal and
' IrbTotal, so whichever runs last decides those values.
Imports System.IO
Imports System.Text

Namespace Drainage
Partial Module DrainageState

#Region "――――――――――――――←構造記録書き込み――――――――――――――"
    '～～～～～～～～～～～～～～～～～～～～～～～～～～～～
    '　構造記録ファイル入力
    '　　　引数　AllOnly 0:全項目 1:一覧表用
    '　　　　　　Lines: ファイル読み込み用リスト
    '　構造記録ファイル出力
    '　　　引数　AllOnly 0:全項目 1:一覧表用
    '　　　　　　SW : ファイル書き込み用ストリーム
    '～～～～～～～～～～～～～～～～～～～～～～～～～～～～


    Public Sub KouzibakiInput(AllOnly As Single, ByRef Lines As List(Of RainStrength.FileData), ByRef LinesIdx As Integer)
        ' Only exactly 0 selects the own-file path; every other AllOnly value, not just 1, takes
        ' the list branch below.
        If AllOnly = 0 Then
            ' Dir returns an empty string when the file is absent. In that case Lines, LinesIdx
            ' and every global keep their previous values, so the last loaded or computed settings
            ' stay in effect.
            If Dir(GetKouzibakiPath()) <> "" Then      '読み込みfileあり
                ' The list is reused, so clearing it keeps entries from an earlier read from being
                ' taken as values of this file.
                Lines.Clear()
                ReadData(GetKouzibakiPath(), Lines)

                ' The cursor restarts at the head of this file's own list. In list mode it is not
                ' reset and continues from the caller's position.
                LinesIdx = 0
                ' Every field read below uses this same guard. A truncated file stops assigning at
                ' its last entry and leaves the remaining globals unchanged, and it raises no
                ' error.
                If Lines.Count > LinesIdx Then
                    HVER = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If

                ' The first value doubles as a format marker. Files at 1.01 or later store the
                ' design-year, ratio, control and HKAKUR fields explicitly. Older files carry only
                ' this one value, and the older-format branch below derives those fields from it.
                If HVER >= 1.01 Then
                    If Lines.Count > LinesIdx Then
                        HKANEN = Lines(LinesIdx).Val
                        LinesIdx = LinesIdx + 1
                    End If
                    If Lines.Count > LinesIdx Then
                        KouzibakiRatio = Lines(LinesIdx).Val
                        LinesIdx = LinesIdx + 1
                    End If
                    If Lines.Count > LinesIdx Then
                        KouzibakiControl = Lines(LinesIdx).Val
                        LinesIdx = LinesIdx + 1
                    End If
                    If Lines.Count > LinesIdx Then
                        HKAKUR = Lines(LinesIdx).Val
                        LinesIdx = LinesIdx + 1
                    End If
                    ' Ratio2 exists only from 1.02 on. For a 1.01 file it is not read, and it gets
                    ' 1.2 only if it is still 0, so a value set earlier in the session survives
                    ' the load.
                    If HVER >= 1.02 Then
                        If Lines.Count > LinesIdx Then
                            KouzibakiRatio2 = Lines(LinesIdx).Val
                            LinesIdx = LinesIdx + 1
                        End If
                    Else
                        If KouzibakiRatio2 = 0 Then
                            KouzibakiRatio2 = 1.2
                        End If
                    End If
                Else
                    ' For older files the first value is reused as HKAKUR. A file starting with 1
                    ' gives HKANEN 100 and ratio 1.2, and any other leading value gives 200 and
                    ' 1.0. Control is forced to 1 in both cases, and the next entry read is
                    ' HTOTATU at index 1.
                    KouzibakiControl = 1
                    HKAKUR = HVER
                    If HKAKUR = 1 Then
                        HKANEN = 100
                        KouzibakiRatio = 1.2
                    Else
                        HKANEN = 200
                        KouzibakiRatio = 1.0
                    End If
                End If
                ' From here on the field order is shared by every version, so these reads must
                ' stay in the same sequence as the first SaveData array in KouzibakiWrite.
                If Lines.Count > LinesIdx Then
                    HTOTATU = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    KouzibakiCa = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    KouzibakiFca = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    KouzibakiRa = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    KouzibakiRb = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    KouzibakiRn = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    KouzibakiRm = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    KouzibakiYoyu = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    HKEIC = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    HUPL = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    KouzibakiDnl = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    KouzibakiNumber = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If

                ' Code is read only for 1.03 files. KouzibakiWrite always stamps 1.03 and writes
                ' Code in a second SaveData call after Number.
                If HVER >= 1.03 Then
                    If Lines.Count > LinesIdx Then
                        KouzibakiCode = Lines(LinesIdx).Val
                        LinesIdx = LinesIdx + 1
                    End If
                End If
            End If
        Else
            '一覧表出力のための読み込み
            If Lines.Count > LinesIdx Then
                ' List mode reads from the caller's shared list without clearing it, and advances
                ' LinesIdx past exactly the entries this section consumes, so the next section's
                ' reader starts at the right place.
                HVER = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            ' The version handling repeats the file path exactly, including the 1.2 default for
            ' Ratio2 and the derivation of older-format fields, so list records from older
            ' versions load the same way.
            If HVER >= 1.01 Then
                If Lines.Count > LinesIdx Then
                    HKANEN = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    KouzibakiRatio = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    KouzibakiControl = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    HKAKUR = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If HVER >= 1.02 Then
                    If Lines.Count > LinesIdx Then
                        KouzibakiRatio2 = Lines(LinesIdx).Val
                        LinesIdx = LinesIdx + 1
                    End If
                Else
                    If KouzibakiRatio2 = 0 Then
                        KouzibakiRatio2 = 1.2
                    End If
                End If
            Else
                KouzibakiControl = 1
                HKAKUR = HVER
                If HKAKUR = 1 Then
                    HKANEN = 100
                    KouzibakiRatio = 1.2
                Else
                    HKANEN = 200
                    KouzibakiRatio = 1.0
                End If
            End If
            If Lines.Count > LinesIdx Then
                HTOTATU = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                KouzibakiCa = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                KouzibakiFca = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                KouzibakiRa = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                KouzibakiRb = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                KouzibakiRn = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                KouzibakiRm = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                KouzibakiYoyu = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                HKEIC = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                HUPL = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                KouzibakiDnl = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                KouzibakiNumber = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            ' In list mode the three span values follow Number in place of Code, matching what
            ' KouzibakiWrite sends to the list stream.
            If Lines.Count > LinesIdx Then
                KouzibakiSpanA = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                KouzibakiSpanB = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                KouzibakiSpanC = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' In both modes the version and HKAKUR are overwritten before writing, which also changes the
    ''' values in memory for the rest of the session.
    ''' </summary>
    Public Sub KouzibakiWrite(AllOnly As Single, ByRef SW As StreamWriter)
        ' Stamping 1.03 makes the next load take the explicit-field branch and read Code. HKAKUR
        ' is then stored as 0, so any value that came from an older file is not carried into the
        ' rewritten file.
        HVER = 1.03
        HKAKUR = 0
        If AllOnly = 0 Then
            ' False opens the file for overwrite rather than append, and the text is written in
            ' Shift_JIS, so the whole record is replaced on each save.
            Using FileSW As StreamWriter = New StreamWriter(GetKouzibakiPath(), False, Encoding.GetEncoding("shift_jis"))
                ' There are 18 values here, in exactly the order KouzibakiInput consumes them,
                ' from the version through Number.
                SaveData(FileSW, {HVER, HKANEN, KouzibakiRatio, KouzibakiControl, HKAKUR, KouzibakiRatio2,
                        HTOTATU, KouzibakiCa, KouzibakiFca, KouzibakiRa, KouzibakiRb, KouzibakiRn, KouzibakiRm,
                        KouzibakiYoyu, HKEIC, HUPL, KouzibakiDnl, KouzibakiNumber})
                ' Code goes after the 18-value block, where the reader expects it only for version
                ' 1.03 and later.
                SaveData(FileSW, {KouzibakiCode})
                FileSW.Close()
            End Using
        Else
            '一覧表出力
            SaveData(SW, {HVER, HKANEN, KouzibakiRatio, KouzibakiControl, HKAKUR, KouzibakiRatio2,
                    HTOTATU, KouzibakiCa, KouzibakiFca, KouzibakiRa, KouzibakiRb, KouzibakiRn, KouzibakiRm,
                    KouzibakiYoyu, HKEIC, HUPL, KouzibakiDnl, KouzibakiNumber})
            ' The list stream gets the three span values instead of Code, mirroring the list
            ' branch of KouzibakiInput.
            SaveData(SW, {KouzibakiSpanA, KouzibakiSpanB, KouzibakiSpanC})
        End If
    End Sub
#End Region


#Region "――――――――――――――局地集中豪雨 強度計算書 パラメーター設定入力書き込み　――――――――――――――"
    '～～～～～～～～～～～～～～～～～～～～～～～～～～～～
    '　強度の抑制効果計算書　　
    '　　　引数　AllOnly 0:全項目 1:一覧表用
    '　　　　　　Lines: ファイル読み込み用リスト
    '　　　　　　LinesIdx : 参照位置
    '～～～～～～～～～～～～～～～～～～～～～～～～～～～～
    '局地集中豪雨補正値

    '強度の抑制効果計算書      1  計算に用いる定数入力書き込み

    '強度の抑制効果計算書      2  11時間雨量変換式の係数

    Public Sub Kyodo1Input(AllOnly As Single, ByRef Lines As List(Of RainStrength.FileData), ByRef LinesIdx As Integer)
        '～～～～～～～～～～～～～～～～～～～～～～～～～～～～
        '　局地集中豪雨推定雨量補正率計算書
        '　　　　　　Lines: ファイル読み込み用リスト
        '　　　　　　LinesIdx : 参照位置
        '～～～～～～～～～～～～～～～～～～～～～～～～～～～～
        If AllOnly = 0 Then
            '全項目の読み込み
            If Dir(GetBOKYOD1Path()) <> "" Then      '読み込みfileあり
                ' Clears the reused list so stale entries from another file are not read as values
                ' of this one.
                Lines.Clear()
                ReadData(GetBOKYOD1Path(), Lines)

                ' Both modes read the same 13 values in the same order that Kyodo1Write passes to
                ' SaveData, starting with Kyodo1Index and ending with IITAN.
                LinesIdx = 0
                ' Each guarded read leaves its global untouched when the file has fewer entries
                ' than expected.
                If Lines.Count > LinesIdx Then
                    Kyodo1Index = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    ItTk = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    IRRT = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    Kyodo1RateA = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    Kyodo1RateB = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    Kyodo1RateN = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    Kyodo1RateM = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    Kyodo1RateA2 = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    Kyodo1RateB2 = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    Kyodo1RateN2 = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    Kyodo1RateM2 = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    ITTPCH = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    IITAN = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
            End If
        Else
            '一覧出力のための読み込み
            If Lines.Count > LinesIdx Then
                ' The list branch continues at the caller's LinesIdx. It consumes the same 13
                ' values as the file branch, with no reset and no clear.
                Kyodo1Index = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                ItTk = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                IRRT = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                Kyodo1RateA = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                Kyodo1RateB = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                Kyodo1RateN = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                Kyodo1RateM = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                Kyodo1RateA2 = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                Kyodo1RateB2 = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                Kyodo1RateN2 = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                Kyodo1RateM2 = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                ITTPCH = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                IITAN = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
        End If
        ' This check is separate from the one above, so the three extra totals are read only when
        ' AllOnly is exactly 1. Another nonzero value takes the list branch but stops after IITAN,
        ' which matches Kyodo1Write.
        If AllOnly = 1 Then
            '一覧出力
            If Lines.Count > LinesIdx Then
                IraTotal = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                IrbTotal = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                Kyodo1Label = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the same 13 values in both modes. Only the destination changes, between the sheet's
    ''' own Shift_JIS file and the caller's list stream.
    ''' </summary>
    Public Sub Kyodo1Write(AllOnly As Single, ByRef SW As StreamWriter)
        If AllOnly = 0 Then
            ' The file is overwritten, not appended, so each save holds exactly the current 13
            ' values.
            Using FileSW As StreamWriter = New StreamWriter(GetBOKYOD1Path(), False, Encoding.GetEncoding("shift_jis"))
                SaveData(FileSW, {Kyodo1Index, ItTk, IRRT, Kyodo1RateA, Kyodo1RateB, Kyodo1RateN, Kyodo1RateM, Kyodo1RateA2, Kyodo1RateB2,
                        Kyodo1RateN2, Kyodo1RateM2, ITTPCH, IITAN})
                FileSW.Close()
            End Using
        Else
                '一覧出力
                SaveData(SW, {Kyodo1Index, ItTk, IRRT, Kyodo1RateA, Kyodo1RateB, Kyodo1RateN, Kyodo1RateM, Kyodo1RateA2, Kyodo1RateB2,
                        Kyodo1RateN2, Kyodo1RateM2, ITTPCH, IITAN})
        End If
        ' The three extra values are written only for exactly 1, mirroring the reader. The two
        ' routines therefore stay aligned for every AllOnly value, and the list cursor lands on
        ' the next section.
        If AllOnly = 1 Then
            '一覧出力
            SaveData(SW, {IraTotal, IrbTotal, Kyodo1Label})
        End If
    End Sub

    ''' <summary>
    ''' Reads seven values in both modes, IITAN, ItTk, IraTotal, IrbTotal, IrnTotal, ImTotal and
    ''' ITTPCH. They overlap the globals that Kyodo1Input fills, so the load order decides which
    ''' file's values remain.
    ''' </summary>
    Public Sub Kyodo2Input(AllOnly As Single, ByRef Lines As List(Of RainStrength.FileData), ByRef LinesIdx As Integer)
        '～～～～～～～～～～～～～～～～～～～～～～～～～～～～
        '　局地集中豪雨補正率計算
        '～～～～～～～～～～～～～～～～～～～～～～～～～～～～
        If AllOnly = 0 Then
            '全項目読み込み
            If Dir(GetBOKYOD2Path()) <> "" Then      '読み込みfileあり
                ' If the file is missing, Lines and the globals keep their previous contents, as
                ' in the other Input routines.
                Lines.Clear()
                '主ファイルオープン
                ReadData(GetBOKYOD2Path(), Lines)

                LinesIdx = 0
                ' IITAN comes first in this file, whereas in Kyodo1's file it comes last. Each
                ' file has its own fixed order, which its writer must follow.
                If Lines.Count > LinesIdx Then
                    IITAN = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    ItTk = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    IraTotal = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    IrbTotal = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    IrnTotal = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    ImTotal = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
                If Lines.Count > LinesIdx Then
                    ITTPCH = Lines(LinesIdx).Val
                    LinesIdx = LinesIdx + 1
                End If
            End If
        Else
            '一覧出力の為一部項目のみ読み込み
            If Lines.Count > LinesIdx Then
                ' List mode resumes at the caller's cursor and consumes the same seven entries in
                ' the same order as the file branch.
                IITAN = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                ItTk = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                IraTotal = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                IrbTotal = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                IrnTotal = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                ImTotal = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                ITTPCH = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
        End If

        ' The step-3 values and the label appear only in list records and are read only when
        ' AllOnly is exactly 1. They advance the shared cursor so the following section begins in
        ' the right place.
        If AllOnly = 1 Then
            If Lines.Count > LinesIdx Then
                IraStep3 = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                IrbStep3 = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
            If Lines.Count > LinesIdx Then
                Kyodo2Label = Lines(LinesIdx).Val
                LinesIdx = LinesIdx + 1
            End If
        End If

    End Sub


#End Region


End Module
End Namespace
