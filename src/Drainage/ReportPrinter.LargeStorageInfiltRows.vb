' Prints one block of a drainage report as text rows and short line strokes. The block holds arrow
' strokes, titles for the side-and-bottom, bottom and side infiltration cases, one formula row per
' width step W = 5, 10, 20, 30, 40, 50, two-column tables of those formulas, and footnotes on
' apportioning between W steps and on the correction β for added water pressure. Every position is
' measured from DrainageState.GX2 and GY2 and scaled by BAI, and each row's text is first built in
' the shared DrainageState.ttl. The vertical offset IYC travels ByRef, and the text routines add
' IGG to it before each row, so callers must run them in printing order with the same variable.
' The module fields _columnIndex and _pageRow are overwritten here and reused as horizontal
' offsets.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Draws an arrow: a stroke 3.5·BAI long along y, with two head strokes that run from its
    ''' larger-y end back 2·BAI in y and 1·BAI to either side.
    ''' </summary>
    Sub SITA_HoSintoBigBoxMasu(ByRef BAI As Single, ByRef IHONKAN As Integer, ByRef X1 As Single, ByRef Y1 As Single, ByRef II As Integer, ByRef I1 As Integer, ByRef I2 As Integer, ByRef J3 As Single)

        ' _columnIndex is a module field, so the 2·BAI shift chosen for IHONKAN = 1 stays in place
        ' after return until SUBW5_HoSintoBigBoxMasu or SUBW6_HoSintoBigBoxMasu overwrites it.
        If IHONKAN = 1 Then
            _columnIndex = 2
        Else
            _columnIndex = 0
        End If

        ' The loop runs once with I1 = 1, which puts x at GX2 + 12·BAI. Because I1 is ByRef, the
        ' caller's variable is left at 2. With BAI = 1 and IHONKAN = 1, the stroke runs from GY2 +
        ' 13 to GY2 + 16.5, and the head strokes end at (GX2 + 11, GY2 + 14.5) and (GX2 + 13, GY2
        ' + 14.5).
        For I1 = 1 To 1
            PrnLine(DrainageState.GX2 + 9 * BAI + 3 * I1 * BAI, DrainageState.GY2 + (11 + _columnIndex) * BAI, DrainageState.GX2 + 9 * BAI + 3 * I1 * BAI, DrainageState.GY2 + (14.5 + _columnIndex) * BAI, DrainageState.PRITPB, 0, 0)
            PrnLine(DrainageState.GX2 + 9 * BAI + 3 * I1 * BAI, DrainageState.GY2 + (14.5 + _columnIndex) * BAI, DrainageState.GX2 + 9 * BAI + 3 * I1 * BAI - 1 * BAI, DrainageState.GY2 + (14.5 + _columnIndex) * BAI - 2 * BAI, DrainageState.PRITPB, 0, 0)
            PrnLine(DrainageState.GX2 + 9 * BAI + 3 * I1 * BAI, DrainageState.GY2 + (14.5 + _columnIndex) * BAI, DrainageState.GX2 + 9 * BAI + 3 * I1 * BAI + 1 * BAI, DrainageState.GY2 + (14.5 + _columnIndex) * BAI - 2 * BAI, DrainageState.PRITPB, 0, 0)
        Next I1


    End Sub
    ''' <summary>
    ''' Draws one slanted arrow toward +x and +y. With I1 = 1 the shaft goes from (GX2 + 20·BAI, GY2
    ''' + 1.5·BAI) to (GX2 + 23.5·BAI, GY2 + 3.5·BAI), and both head strokes start at that end, one
    ''' back along (-2, -2)·BAI and one along (-2.5, -0.5)·BAI. The single-pass loop leaves the
    ''' caller's I1 at 2.
    ''' </summary>
    Sub MIGISITA1_HoSintoBigBoxMasu(ByRef BAI As Single, ByRef X1 As Single, ByRef Y1 As Single, ByRef I1 As Integer)
        For I1 = 1 To 1
            PrnLine(DrainageState.GX2 + 20 * BAI, DrainageState.GY2 - 1 * BAI + 2.5 * I1 * BAI, DrainageState.GX2 + 23.5 * BAI, DrainageState.GY2 - 1 * BAI + 2.5 * I1 * BAI + 2 * BAI, DrainageState.PRITPB, 0, 0)
            ' X1 and Y1 repeat the shaft's end point so the head strokes meet the shaft exactly,
            ' so moving the shaft end means changing these two lines as well. Being ByRef, they
            ' stay at that point for the caller.
            X1 = DrainageState.GX2 + 23.5 * BAI
            Y1 = DrainageState.GY2 - 1 * BAI + 2.5 * I1 * BAI + 2 * BAI
            PrnLine(X1, Y1, X1 - 2 * BAI, Y1 - 2 * BAI, DrainageState.PRITPB, 0, 0)
            PrnLine(X1, Y1, X1 - 2.5 * BAI, Y1 - 0.5 * BAI, DrainageState.PRITPB, 0, 0)
        Next I1
    End Sub
    ''' <summary>
    ''' Draws the mirror image of MIGISITA1_HoSintoBigBoxMasu toward -x. With I1 = 1 the shaft goes
    ''' from (GX2 + 1.5·BAI, GY2 + 4.5·BAI) to (GX2 - 2·BAI, GY2 + 6.5·BAI), and the head strokes
    ''' lean back toward +x from that end. X1 and Y1 are left at the end point and I1 at 2.
    ''' </summary>
    Sub MIGISITA2_HoSintoBigBoxMasu(ByRef BAI As Single, ByRef X1 As Single, ByRef Y1 As Single, ByRef I1 As Integer)
        For I1 = 1 To 1
            PrnLine(DrainageState.GX2 + 1.5 * BAI, DrainageState.GY2 + 2 * BAI + 2.5 * I1 * BAI, DrainageState.GX2 - 2 * BAI, DrainageState.GY2 + 2 * BAI + 2.5 * I1 * BAI + 2 * BAI, DrainageState.PRITPB, 0, 0)
            X1 = DrainageState.GX2 - 2 * BAI
            Y1 = DrainageState.GY2 + 2 * BAI + 2.5 * I1 * BAI + 2 * BAI
            PrnLine(X1, Y1, X1 + 2 * BAI, Y1 - 2 * BAI, DrainageState.PRITPB, 0, 0)
            PrnLine(X1, Y1, X1 + 2.5 * BAI, Y1 - 0.5 * BAI, DrainageState.PRITPB, 0, 0)
        Next I1
    End Sub
    ''' <summary>
    ''' Prints the side-and-bottom infiltration title, then the formula rows for width LBDDD through
    ''' the WA routines. J3 is ByRef and is set here before the WA calls, so the title and every
    ''' formula row share one left indent.
    ''' </summary>
    Sub SUBW1_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef I1 As Integer, ByRef I2 As Integer, ByRef J3 As Single, ByRef Mojisize As Single, ByRef ISOKUTEI As Integer, ByRef LBDDD As Single)

        ' The title takes its own row. Each WA routine then advances IYC again before its own row.
        IYC = IYC + IGG


        ' When ISOKUTEI = 3 the block gets the marker ① and an indent of 3·BAI. Any other value
        ' prints no marker and indents 5·BAI.
        If ISOKUTEI = 3 Then
            DrainageState.FileNameKey = "①"
            J3 = 3
        Else
            DrainageState.FileNameKey = ""
            J3 = 5
        End If

        ' The title uses whatever DrainageState.JJ3 holds at call time, not a parameter.
        DrainageState.ttl = DrainageState.FileNameKey + "側面･底面浸透の場合の" + DrainageState.JJ3 + " (χ=L/W)"
        ' The title's y base uses I1·BAI, while WA5 and WA20 place their rows on
        ' DrainageState.ColumnIndex·BAI, so both values affect how the block stacks.
        PrnTani(DrainageState.GX2 - J3 * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)
        If II = 1 Then
            ' Select Case takes the first matching branch, so each exact check must stay ahead of
            ' the next Case Is < bound. A width on a step prints that step only, and a width
            ' between steps prints both neighbours. For example, LBDDD = 12.5 prints W=10 and
            ' W=20, while LBDDD = 20 prints W=20 only. Any width at or below 5 prints W=5 only,
            ' and any width of 50 or more prints W=50 only.
            Select Case LBDDD
                Case Is <= 5
                    WA5_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case Is < 10
                    WA5_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                    WA10_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I1, I2, J3, Mojisize)
                Case 10
                    WA10_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I1, I2, J3, Mojisize)
                Case Is < 20
                    WA10_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I1, I2, J3, Mojisize)
                    WA20_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, J3, Mojisize)
                Case 20
                    WA20_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, J3, Mojisize)
                Case Is < 30
                    WA20_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, J3, Mojisize)
                    WA30_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, J3, Mojisize)
                Case 30
                    WA30_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, J3, Mojisize)
                Case Is < 40
                    WA30_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, J3, Mojisize)
                    WA40_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case 40
                    WA40_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case Is < 50
                    WA40_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                    WA50_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case Else
                    WA50_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
            End Select
        Else
            ' When II is anything other than 1, every W row prints in ascending order regardless
            ' of LBDDD.
            WA5_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
            WA10_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I1, I2, J3, Mojisize)
            WA20_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, J3, Mojisize)
            WA30_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, J3, Mojisize)
            WA40_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
            WA50_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
        End If

    End Sub
    ''' <summary>
    ''' Bottom-infiltration counterpart of SUBW1_HoSintoBigBoxMasu. It prints the marker ② and calls
    ''' the WB routines in place of the WA ones, and its title's y base is
    ''' DrainageState.ColumnIndex·BAI + I2 instead of I1·BAI.
    ''' </summary>
    Sub SUBW2_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef I2 As Integer, ByRef J3 As Single, ByRef Mojisize As Single, ByRef ISOKUTEI As Integer, ByRef LBDDD As Single)


        IYC = IYC + IGG

        If ISOKUTEI = 3 Then
            DrainageState.FileNameKey = "②"
            J3 = 3
        Else
            DrainageState.FileNameKey = ""
            J3 = 5
        End If

        DrainageState.ttl = DrainageState.FileNameKey + "底面浸透の場合の" + DrainageState.JJ3 + " (χ=L/W)"
        PrnTani(DrainageState.GX2 - J3 * BAI, DrainageState.GY2 + DrainageState.ColumnIndex * BAI + I2 + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        If II = 1 Then
            ' Brackets LBDDD the same way as in SUBW1_HoSintoBigBoxMasu. For example, LBDDD = 35
            ' fails every case through Case 30, matches Case Is < 40, and prints the W=30 and W=40
            ' rows.
            Select Case LBDDD
                Case Is <= 5
                    WB5_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case Is < 10
                    WB5_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                    WB10_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case 10
                    WB10_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case Is < 20
                    WB10_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                    WB20_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case 20
                    WB20_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case Is < 30
                    WB20_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                    WB30_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case 30
                    WB30_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case Is < 40
                    WB30_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                    WB40_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case 40
                    WB40_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case Is < 50
                    WB40_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                    WB50_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
                Case Else
                    WB50_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
            End Select
        Else
            WB5_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
            WB10_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
            WB20_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
            WB30_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
            WB40_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
            WB50_HoSintoBigBoxMasu(IYC, IGG, JJ5, BAI, IGG2, JJ7, KEIDDD, JJ6, JJ4, II, I2, J3, Mojisize)
        End If

    End Sub
    ''' <summary>
    ''' Prints two rows. The first is the side-infiltration title, marked ③ when ISOKUTEI = 3. The
    ''' second states that quantity as the side-and-bottom amount ① minus the bottom amount ②. Each
    ''' row first advances IYC by IGG. The title's indent is fixed at 5·BAI whatever ISOKUTEI is,
    ''' and the second row sits 2·BAI further right.
    ''' </summary>
    Sub SUBW3_HoSintoBigBoxMasu(ByRef ISOKUTEI As Integer, ByRef IYC As Integer, ByRef IGG As Integer, ByRef BAI As Single, ByRef I1 As Integer, ByRef I2 As Integer, ByRef Mojisize As Single)


        If ISOKUTEI = 3 Then
            DrainageState.FileNameKey = "③"
        Else
            DrainageState.FileNameKey = ""
        End If

        IYC = IYC + IGG
        DrainageState.ttl = DrainageState.FileNameKey + "側面浸透の場合の" + DrainageState.JJ3
        PrnTani(DrainageState.GX2 - 5 * BAI, DrainageState.GY2 + I1 * BAI + I2 + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        IYC = IYC + IGG
        DrainageState.ttl = DrainageState.JJ3 + "=側面･底面浸透量①-底面浸透量②"
        PrnTani(DrainageState.GX2 - 3 * BAI, DrainageState.GY2 + I1 * BAI + I2 + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

    End Sub

    ''' <summary>
    ''' Prints the footnotes under the formula rows, then the correction paragraph. J11 first flags
    ''' whether the ※1 apportioning note was printed, which decides the next marker. It is then
    ''' overwritten with the first code passed to HiSintoHoseiPrint. Since J11, J21, DA, DB and DC
    ''' are ByRef, the caller gets those final values.
    ''' </summary>
    Sub SUBW4_HoSintoBigBoxMasu(ByRef J11 As Integer, ByRef I1D As Integer, ByRef LBDDD As Single, ByRef IYC As Integer, ByRef IGG As Integer, ByRef BAI As Single, ByRef IHONKAN As Integer, ByRef IDMYD As Integer, ByRef ISOKUTEI As Integer, ByRef J21 As Integer, ByRef DA As Single, ByRef DLDDD As Single, ByRef DB As Single, ByRef DC As Single, ByRef KEIDDD As Single, ByRef II As Integer, ByRef I1 As Integer, ByRef I2 As Integer, ByRef J3 As Single, ByRef Mojisize As Single)

        '④4行目
        J11 = 0
        ' Both I1D branches behave the same: when LBDDD is not exactly one of the W steps, the ※1
        ' apportioning note prints and J11 becomes 1. LBDDD = 12.5 prints it, while LBDDD = 20
        ' prints nothing and leaves J11 at 0. The match compares Single values exactly, so a width
        ' that is merely close to a step counts as between steps.
        If I1D = 1 Then
            Select Case LBDDD
                Case 5, 10, 20, 30, 40, 50
                Case Else
                    IYC = IYC + IGG
                    DrainageState.ttl = "※1 Wのポイント間は両ポイントの按分"
                    PrnTani(DrainageState.GX2 - J3 * BAI, DrainageState.GY2 + I1 * BAI + IYC + I2, 0, DrainageState.ttl, 0, Mojisize, 0)
                    J11 = 1
            End Select
        Else
            Select Case LBDDD
                Case 5, 10, 20, 30, 40, 50

                Case Else
                    IYC = IYC + IGG
                    DrainageState.ttl = "※1 Wのポイント間は両ポイントの按分"
                    PrnTani(DrainageState.GX2 - J3 * BAI, DrainageState.GY2 + I1 * BAI + IYC + I2, 0, DrainageState.ttl, 0, Mojisize, 0)

                    J11 = 1
            End Select
        End If

        ' The H=D quantity row needs IHONKAN = 1, II = 1 and a positive I1D. It is also skipped
        ' when IORNOHEN returns zero or less, and IYC then stays unchanged. The value comes from
        ' DrainageState.SintoryoS at CurrentRow and ColumnIndex2, with IORNOHEN's result as the
        ' third index.
        If IHONKAN = 1 And II = 1 And I1D > 0 Then


            IDMYD = IORNOHEN(I1D)
            If IDMYD > 0 Then
                IYC = IYC + IGG
                DrainageState.ttl = "H=Dの浸透量Qd=" + DrainageState.SintoryoS(DrainageState.CurrentRow, DrainageState.ColumnIndex2, IDMYD)
                PrnTani(DrainageState.GX2 - 3 * BAI, DrainageState.GY2 + I1 * BAI + IYC + I2, 0, DrainageState.ttl, 0, Mojisize, 0)
            End If
        End If

        IYC = IYC + IGG
        ' The marker continues the numbering: ※2 when the ※1 note was printed above, plain ※
        ' otherwise.
        If J11 = 1 Then
            DrainageState.FileNameKey = "※2"
        Else
            DrainageState.FileNameKey = "※"
        End If

        ' With IHONKAN = 1 the note covers H greater than D, substituting H=D with h=H-D. Other
        ' values word it for Qo, with h as the added water level in metres. Each wording takes two
        ' rows at indent J3.
        If IHONKAN = 1 Then
            DrainageState.ttl = DrainageState.FileNameKey + " 付加水圧あり(H>D)の場合は､上式にH=Dを代入し求めたQに"
            PrnTani(DrainageState.GX2 - J3 * BAI, DrainageState.GY2 + I1 * BAI + IYC + I2, 0, DrainageState.ttl, 0, Mojisize, 0)
        Else
            DrainageState.ttl = DrainageState.FileNameKey + " 付加水圧ありの場合は､求めたQoに"
            PrnTani(DrainageState.GX2 - J3 * BAI, DrainageState.GY2 + I1 * BAI + IYC + I2, 0, DrainageState.ttl, 0, Mojisize, 0)
        End If

        IYC = IYC + IGG
        If IHONKAN = 1 Then
            DrainageState.ttl = "    次の補正係数βをかけて求める｡(h=H-D)"
            PrnTani(DrainageState.GX2 - J3 * BAI, DrainageState.GY2 + I1 * BAI + IYC + I2, 0, DrainageState.ttl, 0, Mojisize, 0)
        Else

            DrainageState.ttl = "    次の補正係数βをかけて求める｡(h:付加水位(m))"
            PrnTani(DrainageState.GX2 - J3 * BAI, DrainageState.GY2 + I1 * BAI + IYC + I2, 0, DrainageState.ttl, 0, Mojisize, 0)
        End If

        ' Picks the arguments for HiSintoHoseiPrint. IHONKAN = 1 with I1D = 1 passes ISOKUTEI, 2
        ' and the caller's DLDDD, LBDDD and KEIDDD. IHONKAN = 1 with any other I1D passes 6, 0 and
        ' zeros. Any other IHONKAN passes ISOKUTEI, 1 and zeros. This has to run after the marker
        ' test, which still needs J11's flag value.
        If IHONKAN = 1 Then
            If I1D = 1 Then '＜Ｊ220＞
                J11 = ISOKUTEI
                J21 = 2
                DA = DLDDD
                DB = LBDDD
                DC = KEIDDD
            Else      '(For Ptn2,3)
                J11 = 6
                J21 = 0
                DA = 0
                DB = 0
                DC = 0
            End If
        Else         '(For Ptn1) 
            J11 = ISOKUTEI
            J21 = 1
            DA = 0
            DB = 0
            DC = 0
        End If

        ' The returned text is kept in DrainageState.FileNameKey and passed straight to
        ' DanrakuPrint, with 4 added to x without BAI scaling. IYC then takes whatever
        ' DanrakuPrint returns, so later rows continue from that offset.
        DrainageState.FileNameKey = HiSintoHoseiPrint(12, J11, J21, DA, DB, DC, 0, 0, 0, 0, 0, 0, IHONKAN, ApplicableHeadCode)

        IYC = DanrakuPrint(DrainageState.FileNameKey, "@", DrainageState.GX2 - J3 * BAI + 4, DrainageState.GY2 + I1 * BAI + I2, IYC, 1, IGG, Mojisize)

    End Sub

    '-----------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------
    '       W参照表２１の世話
    '-----------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------
    Sub SUBW5_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef BAI As Single, ByRef II As Integer, ByRef I1 As Integer, ByRef I2 As Integer, ByRef JJ3 As String, ByRef Mojisize As Single, ByRef ISOKUTEI As Integer, ByRef IYB As Integer, ByRef JJ7 As String)

        '---W_1-参照
        If ISOKUTEI = 3 Then
            ' The left indent of this table comes from the module field _pageRow: 3·BAI with the
            ' marker ① when ISOKUTEI = 3, otherwise 5·BAI.
            DrainageState.FileNameKey = "①"
            _pageRow = 3
        Else
            DrainageState.FileNameKey = ""
            _pageRow = 5
        End If

        ' Prints the side-and-bottom shape-factor table in two columns, W = 5, 10, 20 on the left
        ' and W = 30, 40, 50 on the right of the same three rows, with JJ7 as the multiplier in
        ' each formula. The W=5, 10 and 20 constants match those in WA5, WA10 and WA20, so a
        ' change to one set needs the same change in the other.
        IYC = IYC + IGG
        DrainageState.ttl = DrainageState.FileNameKey + "側面･底面浸透の場合(χ=L/W)"
        PrnTani(DrainageState.GX2 - _pageRow * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        ''↓2021/8/23追加
        IYC = IYC + IGG
        ' IYB keeps the offset of the first formula row so the right column can rewind to it. With
        ' IYC = 100 and IGG = 10 on entry, the title prints at 110, both columns use 120, 130 and
        ' 140, and on exit IYC is 140 and the ByRef IYB is 120.
        IYB = IYC

        DrainageState.ttl = " W(m)=5  Kf=(8.83χ^^-0.461 ×" + JJ7 + " + 7.03)×L"   '03.10.14
        PrnTani(DrainageState.GX2 - _pageRow * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        IYC = IYC + IGG
        DrainageState.ttl = " W(m)=10 Kf=(7.88χ^^-0.446 ×" + JJ7 + " +14.00)×L"
        PrnTani(DrainageState.GX2 - _pageRow * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        IYC = IYC + IGG
        DrainageState.ttl = " W(m)=20 Kf=(7.06χ^^-0.452 ×" + JJ7 + " +27.06)×L"
        PrnTani(DrainageState.GX2 - _pageRow * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)


        ' The right column starts 28·BAI right of GX2 when II = 0 and 11·BAI right of it
        ' otherwise. The value stays in _columnIndex after return, replacing any shift set by
        ' SITA_HoSintoBigBoxMasu.
        If II = 0 Then
            _columnIndex = 28
        Else
            _columnIndex = 11
        End If
        ' Rewinding IYC here puts W=30 beside W=5. Without it, the right column would print below
        ' the left one.
        IYC = IYB

        DrainageState.ttl = " W(m)=30 Kf=(6.43χ^^-0.444 ×" + JJ7 + " +39.75)×L"
        PrnTani(DrainageState.GX2 + _columnIndex * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        IYC = IYC + IGG
        DrainageState.ttl = " W(m)=40 Kf=(5.97χ^^-0.440 ×" + JJ7 + " +52.25)×L"
        PrnTani(DrainageState.GX2 + _columnIndex * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        IYC = IYC + IGG
        DrainageState.ttl = " W(m)=50 Kf=(5.62χ^^-0.442 ×" + JJ7 + " +64.68)×L"
        PrnTani(DrainageState.GX2 + _columnIndex * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

    End Sub
    ''' <summary>
    ''' Bottom-infiltration version of the SUBW5_HoSintoBigBoxMasu table, with the marker ② and its
    ''' own constants. The layout, the IYB rewind and the _columnIndex choice are the same, so IYC
    ''' again ends two IGG steps below IYB.
    ''' </summary>
    Sub SUBW6_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef BAI As Single, ByRef II As Integer, ByRef I1 As Integer, ByRef I2 As Integer, ByRef JJ3 As String, ByRef Mojisize As Single, ByRef ISOKUTEI As Integer, ByRef IYB As Integer, ByRef JJ7 As String)

        If ISOKUTEI = 3 Then
            DrainageState.FileNameKey = "②"
            _pageRow = 3
        Else
            DrainageState.FileNameKey = ""
            _pageRow = 5
        End If

        IYC = IYC + IGG

        DrainageState.ttl = DrainageState.FileNameKey + "底面浸透の場合(χ=L/W)"
        PrnTani(DrainageState.GX2 - _pageRow * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        IYC = IYC + IGG
        IYB = IYC

        DrainageState.ttl = "  W(m)=5  Kf=(1.94χ^^-0.328 ×" + JJ7 + " + 7.57)×L"
        PrnTani(DrainageState.GX2 - _pageRow * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        IYC = IYC + IGG
        DrainageState.ttl = "  W(m)=10 Kf=(2.29χ^^-0.397 ×" + JJ7 + " +13.84)×L"
        PrnTani(DrainageState.GX2 - _pageRow * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        IYC = IYC + IGG
        DrainageState.ttl = "  W(m)=20 Kf=(2.37χ^^-0.488 ×" + JJ7 + " +26.36)×L"
        PrnTani(DrainageState.GX2 - _pageRow * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        If II = 0 Then
            _columnIndex = 28
        Else
            _columnIndex = 11
        End If
        IYC = IYB
        DrainageState.ttl = "  W(m)=30 Kf=(2.17χ^^-0.518 ×" + JJ7 + " +38.79)×L"
        PrnTani(DrainageState.GX2 + _columnIndex * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        IYC = IYC + IGG
        DrainageState.ttl = "  W(m)=40 Kf=(1.96χ^^-0.554 ×" + JJ7 + " +51.16)×L"
        PrnTani(DrainageState.GX2 + _columnIndex * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        IYC = IYC + IGG
        DrainageState.ttl = "  W(m)=50 Kf=(1.76χ^^-0.609 ×" + JJ7 + " +63.50)×L"
        PrnTani(DrainageState.GX2 + _columnIndex * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

    End Sub
    ''' <summary>
    ''' Prints the same two rows as SUBW3_HoSintoBigBoxMasu without a circled marker. It uses the
    ''' JJ3 argument instead of DrainageState.JJ3, and a y base of DrainageState.ColumnIndex·BAI +
    ''' I2 + IYC.
    ''' </summary>
    Sub SUBW7_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef BAI As Single, ByRef II As Integer, ByRef I2 As Integer, ByRef JJ3 As String, ByRef Mojisize As Single)
        IYC = IYC + IGG
        DrainageState.ttl = "側面浸透の場合の" + JJ3
        PrnTani(DrainageState.GX2 - 5 * BAI, DrainageState.GY2 + DrainageState.ColumnIndex * BAI + I2 + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)
        IYC = IYC + IGG
        DrainageState.ttl = JJ3 + "=側面･底面浸透量①-底面浸透量②"
        PrnTani(DrainageState.GX2 - 3 * BAI, DrainageState.GY2 + DrainageState.ColumnIndex * BAI + I2 + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)
    End Sub
    '-------------------------------------------------------------

    Sub WA5_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef I2 As Integer, ByRef J3 As Single, ByRef Mojisize As Single)

        ' Prints one W=5 formula row in two pieces on the same y: the left-hand side and the
        ' opening of the braces through PrnTani, then the rest through PrintRenderer.PrnText. IYC
        ' advances by IGG first, so each call adds exactly one row.
        IYC = IYC + IGG
        DrainageState.ttl = "  W(m)=5  " + JJ5 + "=ko×{8.83χ^^-0.461 "
        PrnTani(DrainageState.GX2 - J3 * BAI, DrainageState.GY2 + DrainageState.ColumnIndex * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)
        'W(m)=5   形状係数(8.83χ^^-0.461×2.577+7.03)はＷ参照表より
        'W(m)=5   Qo={8.83χ^^-0.461×2.577+7.03}×L×Cw×Cm(/min/10m)
        DrainageState.XXX1 = DrainageState.GX2 - J3 * BAI + PrintRenderer.LenMbcs(DrainageState.ttl) + IGG2 * Mojisize / 4
        ' When II = 1 the row fills in numbers, KEIDDD formatted with the pattern 0.000 followed
        ' by JJ6. Any other II keeps the symbols L×Cw×Cm. JJ4 ends the row either way.
        If II = 1 Then
            DrainageState.ttl = "×" + JJ7 + " + 7.03}×" + PrintRenderer.format2(KEIDDD, "0.000") + "×" + JJ6 + JJ4 ''030730
        Else
            DrainageState.ttl = "×" + JJ7 + " + 7.03}×L×Cw×Cm" + JJ4
        End If

        PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.GY2 + DrainageState.ColumnIndex * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)
    End Sub
    ''' <summary>
    ''' Builds the same two-piece row as WA5_HoSintoBigBoxMasu for W=10 with its own constants. Its
    ''' y base is I1·BAI rather than the DrainageState.ColumnIndex·BAI used by WA5 and WA20, so the
    ''' caller's I1 decides where this row lands.
    ''' </summary>
    Sub WA10_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef I1 As Integer, ByRef I2 As Integer, ByRef J3 As Single, ByRef Mojisize As Single)


        IYC = IYC + IGG
        DrainageState.ttl = "  W(m)=10 " + JJ5 + "=ko×{7.88χ^^-0.446 "
        PrnTani(DrainageState.GX2 - J3 * BAI, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        ' XXX1 is measured from this row's first piece, so it must be computed before ttl is
        ' reused for the second piece.
        DrainageState.XXX1 = DrainageState.GX2 - J3 * BAI + PrintRenderer.LenMbcs(DrainageState.ttl) + IGG2 * Mojisize / 4
        If II = 1 Then
            DrainageState.ttl = "×" + JJ7 + " +14.00}×" + PrintRenderer.format2(KEIDDD, "0.000") + "×" + JJ6 + JJ4 ''030730
        Else
            DrainageState.ttl = "×" + JJ7 + " +14.00}×L×Cw×Cm" + JJ4
        End If
        PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.GY2 + I1 * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)
    End Sub

    ''' <summary>
    ''' Builds the W=20 row like WA5_HoSintoBigBoxMasu, with the same DrainageState.ColumnIndex·BAI
    ''' y base.
    ''' </summary>
    Sub WA20_HoSintoBigBoxMasu(ByRef IYC As Integer, ByRef IGG As Integer, ByRef JJ5 As String, ByRef BAI As Single, ByRef IGG2 As Integer, ByRef JJ7 As String, ByRef KEIDDD As Single, ByRef JJ6 As String, ByRef JJ4 As String, ByRef II As Integer, ByRef J3 As Single, ByRef Mojisize As Single)

        IYC = IYC + IGG
        DrainageState.ttl = "  W(m)=20 " + JJ5 + "=ko×{7.06χ^^-0.452 "
        PrnTani(DrainageState.GX2 - J3 * BAI, DrainageState.GY2 + DrainageState.ColumnIndex * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)

        DrainageState.XXX1 = DrainageState.GX2 - J3 * BAI + PrintRenderer.LenMbcs(DrainageState.ttl) + IGG2 * Mojisize / 4
        ' In both wordings the constant term 27.06 must match the W=20 row printed by
        ' SUBW5_HoSintoBigBoxMasu.
        If II = 1 Then
            DrainageState.ttl = "×" + JJ7 + " +27.06}×" + PrintRenderer.format2(KEIDDD, "0.000") + "×" + JJ6 + JJ4 ''030730
        Else
            DrainageState.ttl = "×" + JJ7 + " +27.06}×L×Cw×Cm" + JJ4
        End If
        PrintRenderer.PrnText(DrainageState.XXX1, DrainageState.GY2 + DrainageState.ColumnIndex * BAI + IYC, 0, DrainageState.ttl, 0, Mojisize, 0)
    End Sub

End Module
End Namespace
