' Reads, writes and derives the time settings, the orifice settings and a river time series, all
' kept in the module's shared state. SetKasenSuiiData resamples one input series onto the
' calculation step through InterpolateSuii. Both methods pick their cell through the shared
' CurrentRow and ColumnIndex2, so those must be set before the call. TimeInput/TimeWrite and
' OrfisInput/OrfisWrite are matched pairs that must keep the same value order. With AllOnly = 0
' each uses its own file; otherwise they share a caller's line list and cursor, or an open stream,
' with other sections. DirD1 and DirD2 split a name into the shared BaseName and Extension.
Namespace Drainage
Partial Module DrainageState

    ''' <summary>
    ''' Converts the input series for cell (CurrentRow, ColumnIndex2) onto the CalcTimeStep grid.
    ''' Its points are TOT apart and TON in number, and the result is IKAI values stored from index
    ''' 1 in KASENSUII. IKAI is also recorded in KASENSUIINO. KASENSUII is ByRef because its third
    ''' dimension may be enlarged.
    ''' </summary>
    Public Sub SetKasenSuiiData(
                KASENSUII_INPPT(,) As Single, KASENSUII_INPNO(,) As Single, KASENSUII_INPUT(,,) As Double, KASENSUIINO(,) As Single, ByRef KASENSUII(,,) As Double)

        Dim IDT As Long
        Dim TOT As Single
        Dim TON As Single
        Dim IKAI As Single

        TOT = KASENSUII_INPPT(CurrentRow, ColumnIndex2)
        TON = KASENSUII_INPNO(CurrentRow, ColumnIndex2)
        ' The duration TOT*TON is divided by the step and rounded up unless the fractional part is
        ' below 0.0001. TOT = 60, TON = 5 and step 60 give 5 + 0.4999, so 5. With step 70 the
        ' result is 4.2857 + 0.4999 = 4.7856, so 5.
        IKAI = CInt(TOT * TON / CalcTimeStep + 0.4999)
        KASENSUIINO(CurrentRow, ColumnIndex2) = IKAI
        ' The third dimension only grows. It becomes the largest of its current upper bound, IKAI
        ' and DataCountTable for this cell, so data already stored for other cells is never cut
        ' off.
        If UBound(KASENSUII, 3) < KASENSUIINO(CurrentRow, ColumnIndex2) Then
            MarginOne = KASENSUIINO(CurrentRow, ColumnIndex2)
        Else
            MarginOne = UBound(KASENSUII, 3)
        End If
        If MarginOne < DataCountTable(CurrentRow, ColumnIndex2) Then MarginOne = DataCountTable(CurrentRow, ColumnIndex2)
        ' Only the last dimension changes, which is the only one ReDim Preserve may resize; the
        ' first two keep their bounds and all stored values stay.
        ReDim Preserve KASENSUII(UBound(KASENSUII, 1), UBound(KASENSUII, 2), MarginOne)

        ' Step IDT samples time CalcTimeStep*(IDT-1), so index 1 is time zero. Entries above IKAI
        ' keep whatever they held before.
        For IDT = 1 To IKAI
            KASENSUII(CurrentRow, ColumnIndex2, IDT) = InterpolateSuii(CalcTimeStep * (IDT - 1), TOT, TON, KASENSUII_INPUT)
        Next

    End Sub

    ''' <summary>
    ''' Linearly interpolates the series for cell (CurrentRow, ColumnIndex2) at time TIM, placing
    ''' input point i at time IPCH*(i-1). In this way inum points cover 0 to IPCH*(inum-1). Times
    ''' outside that span give 0, and so does any inum below 1, because the loop never runs.
    ''' </summary>
    Public Function InterpolateSuii(TIM As Single, IPCH As Single, inum As Single, KASENSUII_INPUT(,,) As Double) As Double
        Dim i As Long
        Dim Y0 As Double
        Dim Y1 As Double
        Dim T0 As Double
        Dim T1 As Double
        For i = 1 To inum
            T0 = IPCH * (i - 1)
            T1 = IPCH * i
            ' Reaching i = inum means no earlier segment held TIM, since segment i needs point
            ' i+1. With IPCH = 10 and inum = 4 the segments are 0-10, 10-20 and 20-30. TIM = 15 is
            ' then halfway between points 2 and 3, and TIM = 35 returns 0. A time on a shared
            ' boundary takes the earlier segment, which gives the same value.
            If i = inum Then
                InterpolateSuii = 0.0#
                Exit For
            ElseIf T0 <= TIM And TIM <= T1 Then
                Y0 = KASENSUII_INPUT(CurrentRow, ColumnIndex2, i) : Y1 = KASENSUII_INPUT(CurrentRow, ColumnIndex2, i + 1)
                InterpolateSuii = Y0 + (Y1 - Y0) / (T1 - T0) * (TIM - T0)
                Exit For
            End If
        Next i
        InterpolateSuii = InterpolateSuii
    End Function

    ''' <summary>
    ''' Splits at the last dot into the shared BaseName and Extension, with the dot kept on
    ''' BaseName: "run.b.dat" gives "run.b." and "dat". With no dot both stay empty, the same as for
    ''' an empty name.
    ''' </summary>
    Public Sub DirD1(DirDName As String)
        Dim i As Integer
        Dim SI3 As String
        BaseName = "" : Extension = ""
        For i = Len(DirDName) To 1 Step -1
            SI3 = Mid(DirDName, i, 1)
            If SI3 = "." Then
                BaseName = Left(DirDName, i) : Extension = Mid(DirDName, i + 1)
                Exit For
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Writes the same shared BaseName and Extension as DirD1, so a call to either replaces the
    ''' other's result.
    ''' </summary>
    Public Sub DirD2(DirDName As String)
        Dim i As Integer
        Dim SI3 As String
        BaseName = "" : Extension = ""
        ' Splits after the last "\" or ":" or the platform's separator, so "C:\a\b.dat" gives
        ' "C:\a\" and "b.dat". With none of them present both stay empty.
        For i = Len(DirDName) To 1 Step -1
            SI3 = Mid(DirDName, i, 1)
            If SI3 = ":" OrElse SI3 = "\" OrElse SI3 = IO.Path.DirectorySeparatorChar Then
                BaseName = Left(DirDName, i) : Extension = Mid(DirDName, i + 1)
                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Saves SDIR and FNAME to a file chosen by mode. Side-weir mode 1 takes the B2 path whatever
    ''' ICALM is. Otherwise ICALM = 100 picks the first path and any other value the second.
    ''' </summary>
    Public Sub WGENIK()
        Dim f_name As String
        If BasinState.SideWeirCalcMode = 1 Then
            f_name = GeneralUtilities.GetWgen1B2Path()
        Else
            If ICALM = 100 Then
                f_name = GeneralUtilities.GetWgen1Path()
            Else
                f_name = GeneralUtilities.GetWgen2Path()
            End If
        End If
        GeneralUtilities.SaveData(f_name, SDIR, FNAME)

        ' Whenever ICALM is not 100 the same pair also goes to the option file, including when
        ' side-weir mode 1 chose the path above.
        If ICALM <> 100 Then
            GeneralUtilities.SaveData(GeneralUtilities.GetOptionPath(), SDIR, FNAME)
        End If
    End Sub

    ''' <summary>
    ''' Loads the time settings into shared state. With AllOnly = 0 the caller's list is cleared and
    ''' refilled from the time file, and the cursor is reset to 0. Otherwise reading continues at
    ''' LinesIdx in a list the caller already holds, and the advanced cursor returns through ByRef
    ''' for the next section. Each value is taken only while lines remain, so a short file leaves
    ''' the rest of the settings at their earlier values.
    ''' </summary>
    Public Sub TimeInput(AllOnly As Single, ByRef Lines As List(Of RainStrength.FileData), ByRef LinesIdx As Integer)
        If AllOnly = 0 Then
            Lines.Clear()
            GeneralUtilities.ReadData(GeneralUtilities.GetTimePath(), Lines)
            LinesIdx = 0
        End If
        ' If no line remains, the earlier TIKAN decides the layout and every read below finds
        ' nothing.
        If Lines.Count > LinesIdx Then
            TIKAN = Lines(LinesIdx).Val : LinesIdx += 1
        End If
        ' TIKAN picks the layout; a value other than 1 to 5 reads nothing further.
        Select Case TIKAN
            Case 1, 2
                If Lines.Count > LinesIdx Then
                    TINM = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    TimeSpan = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                ' Values are grouped by column, not by row: all TINM distances first, then all
                ' TINM second values. For TIKAN = 2 and TINM = 3 the data is TIKAN, TINM,
                ' TimeSpan, three distances and then three depths, nine lines in all.
                For n1 = 1 To 2
                    For n2 = 1 To TINM
                        Select Case n1
                            Case 1
                                If Lines.Count > LinesIdx Then
                                    Distances(n2) = Lines(LinesIdx).Val : LinesIdx += 1
                                End If
                            Case 2
                                Select Case TIKAN
                                    Case 1
                                        If Lines.Count > LinesIdx Then
                                            TSOKUDO(n2) = Lines(LinesIdx).Val : LinesIdx += 1
                                        End If
                                    Case 2
                                        If Lines.Count > LinesIdx Then
                                            Depths(n2) = Lines(LinesIdx).Val : LinesIdx += 1
                                        End If
                                End Select
                        End Select
                    Next
                Next
            Case 3
                If Lines.Count > LinesIdx Then
                    TINM = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    TimeSpan = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                ' Same column order with a third group: distances, then depths, then TISS. TINM =
                ' 3 therefore takes 2 + 9 lines after TIKAN.
                For n1 = 1 To 3
                    For n2 = 1 To TINM
                        Select Case n1
                            Case 1
                                If Lines.Count > LinesIdx Then
                                    Distances(n2) = Lines(LinesIdx).Val : LinesIdx += 1
                                End If
                            Case 2
                                If Lines.Count > LinesIdx Then
                                    Depths(n2) = Lines(LinesIdx).Val : LinesIdx += 1
                                End If
                            Case 3
                                If Lines.Count > LinesIdx Then
                                    TISS(n2) = Lines(LinesIdx).Val : LinesIdx += 1
                                End If
                        End Select
                    Next
                Next
            ' This layout uses only the first TISS entry, followed by two scalars.
            Case 4
                If Lines.Count > LinesIdx Then
                    TISS(1) = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    KYORI = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    Height = Lines(LinesIdx).Val : LinesIdx += 1
                End If
            ' Eleven scalar values in a fixed order, which TimeWrite repeats exactly.
            Case 5
                If Lines.Count > LinesIdx Then
                    TimeSeriesIndex = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    CoefficientC = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    TITAN = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    CoefficientA = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    CoefficientB = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    FlowCoefficient1 = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    FlowCoefficient2 = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    RatioA = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    RatioB = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    RatioN = Lines(LinesIdx).Val : LinesIdx += 1
                End If
                If Lines.Count > LinesIdx Then
                    RatioM = Lines(LinesIdx).Val : LinesIdx += 1
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Writes the time settings in exactly the order TimeInput reads them, so any change to one
    ''' layout must be made in both. With AllOnly = 0 the time file is overwritten (append is False)
    ''' in Shift_JIS. Otherwise the values go into the caller's open stream, which stays open for
    ''' the following sections.
    ''' </summary>
    Public Sub TimeWrite(AllOnly As Single, ByRef SW As System.IO.StreamWriter)
        If AllOnly = 0 Then
            Using SW1 = New System.IO.StreamWriter(GeneralUtilities.GetTimePath(), False, System.Text.Encoding.GetEncoding("shift_jis"))
                GeneralUtilities.SaveData(SW1, TIKAN)
                Select Case TIKAN
                    Case 1, 2
                        GeneralUtilities.SaveData(SW1, TINM, TimeSpan)
                        For n1 = 1 To 2
                            For n2 = 1 To TINM
                                Select Case n1
                                    Case 1
                                        GeneralUtilities.SaveData(SW1, Distances(n2))
                                    Case 2
                                        Select Case TIKAN
                                            Case 1
                                                GeneralUtilities.SaveData(SW1, TSOKUDO(n2))
                                            Case 2
                                                GeneralUtilities.SaveData(SW1, Depths(n2))
                                        End Select
                                End Select
                            Next n2
                        Next n1
                    Case 3
                        GeneralUtilities.SaveData(SW1, TINM, TimeSpan)
                        For n1 = 1 To 3
                            For n2 = 1 To TINM
                                Select Case n1
                                    Case 1
                                        GeneralUtilities.SaveData(SW1, Distances(n2))
                                    Case 2
                                        GeneralUtilities.SaveData(SW1, Depths(n2))
                                    Case 3
                                        GeneralUtilities.SaveData(SW1, TISS(n2))
                                End Select
                            Next
                        Next
                    Case 4
                        GeneralUtilities.SaveData(SW1, TISS(1), KYORI, Height)
                    Case 5
                        GeneralUtilities.SaveData(SW1, TimeSeriesIndex, CoefficientC, TITAN, CoefficientA, CoefficientB, FlowCoefficient1, FlowCoefficient2, RatioA, RatioB, RatioN, RatioM)

                End Select
                SW1.Close()
            End Using
        Else
            ' This branch repeats the file branch value for value. The two must stay identical or
            ' the combined data will not read back through TimeInput.
            GeneralUtilities.SaveData(SW, TIKAN)
            Select Case TIKAN
                Case 1, 2
                    GeneralUtilities.SaveData(SW, TINM, TimeSpan)
                    For n1 = 1 To 2
                        For n2 = 1 To TINM
                            Select Case n1
                                Case 1
                                    GeneralUtilities.SaveData(SW, Distances(n2))
                                Case 2
                                    Select Case TIKAN
                                        Case 1
                                            GeneralUtilities.SaveData(SW, TSOKUDO(n2))
                                        Case 2
                                            GeneralUtilities.SaveData(SW, Depths(n2))
                                    End Select
                            End Select
                        Next
                    Next
                Case 3
                    GeneralUtilities.SaveData(SW, TINM, TimeSpan)
                    For n1 = 1 To 3
                        For n2 = 1 To TINM
                            Select Case n1
                                Case 1
                                    GeneralUtilities.SaveData(SW, Distances(n2))
                                Case 2
                                    GeneralUtilities.SaveData(SW, Depths(n2))
                                Case 3
                                    GeneralUtilities.SaveData(SW, TISS(n2))
                            End Select
                        Next
                    Next
                Case 4
                    GeneralUtilities.SaveData(SW, TISS(1), KYORI, Height)
                Case 5
                    GeneralUtilities.SaveData(SW, TimeSeriesIndex, CoefficientC, TITAN, CoefficientA, CoefficientB, FlowCoefficient1, FlowCoefficient2, RatioA, RatioB, RatioN, RatioM)

            End Select
        End If
    End Sub

    '---オリフィス特性
    Public Sub OrfisInput(AllOnly As Single, ByRef Lines As List(Of RainStrength.FileData), ByRef LinesIdx As Integer)
        ' With AllOnly = 0 and no orifice file present, nothing is read: all orifice values keep
        ' their contents, and Lines and LinesIdx are left untouched.
        If AllOnly = 0 Then
            If Dir(GeneralUtilities.GetOrifisPath(), vbNormal) = "" Then Exit Sub
            Lines.Clear()
            GeneralUtilities.ReadData(GeneralUtilities.GetOrifisPath(), Lines)
            LinesIdx = 0
            ' The standalone file holds seven values, ending at HeadHigh.
            If Lines.Count > LinesIdx Then
                OIOR = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                OTATEH = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                HorizontalHeight = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                DischargeCoefficient = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                OKEIC1 = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                HeadLow = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                HeadHigh = Lines(LinesIdx).Val : LinesIdx += 1
            Else
                Exit Sub
            End If
        Else
            ' The combined data holds nine values: the same seven plus OTATE and
            ' HorizontalDimension, which the standalone file never carries.
            If Lines.Count > LinesIdx Then
                OIOR = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                OTATEH = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                HorizontalHeight = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                DischargeCoefficient = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                OKEIC1 = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                HeadLow = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                HeadHigh = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                OTATE = Lines(LinesIdx).Val : LinesIdx += 1
            End If
            If Lines.Count > LinesIdx Then
                HorizontalDimension = Lines(LinesIdx).Val : LinesIdx += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors OrfisInput. With AllOnly = 0 it writes seven values to the orifice file, overwritten
    ''' in Shift_JIS. Otherwise it writes nine values to the caller's stream, with OTATE and
    ''' HorizontalDimension after the first seven.
    ''' </summary>
    Public Sub OrfisWrite(AllOnly As Single, ByRef SW As System.IO.StreamWriter)
        If AllOnly = 0 Then
            Using SW1 = New System.IO.StreamWriter(GeneralUtilities.GetOrifisPath(), False, System.Text.Encoding.GetEncoding("shift_jis"))
                GeneralUtilities.SaveData(SW1, OIOR, OTATEH, HorizontalHeight, DischargeCoefficient, OKEIC1, HeadLow, HeadHigh)
                SW1.Close()
            End Using
        Else
            GeneralUtilities.SaveData(SW, OIOR, OTATEH, HorizontalHeight, DischargeCoefficient, OKEIC1, HeadLow, HeadHigh)
            GeneralUtilities.SaveData(SW, OTATE, HorizontalDimension)
        End If
    End Sub

End Module
End Namespace
