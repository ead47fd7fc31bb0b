' Prints formula text onto a Control through DrawFraction and PrnText. SankakuSiki lays out a
' fixed Qo formula whose weighted R(i-k) terms are picked by the integer part of
' ArrivalTimes(CurrentRow, ColumnIndex2). The Rit*LP1/LP2 pairs print a formula for r, first with
' the letters a, b and n and then with the numbers held in RADMY, RBDMY and RNDMYS. Every routine
' hands its text over through the shared module fields _formulaLabel, _valueLabel and
' _formulaTail, so each call overwrites what the previous call left there. SankakuSiki also sets
' the shared Mojisize and may advance the shared CurrentValue, which sets the vertical position as
' PageY1 + CurrentValue * 5.
Option Strict Off
Option Explicit On

Imports ClientDll.ClientFunctions
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Draws one Qo formula on SankakuSiki, starting at x = PageX1 + I1D and y = PageY1 +
    ''' CurrentValue * 5. The values 10, 20, 30, 40, 50 and 60 each give their own term list; any
    ''' other value draws nothing and leaves Mojisize and CurrentValue unchanged. Each branch
    ''' repeats the same pattern: set the three shared text fields, then call DrawFraction. So a new
    ''' term is added by inserting another set-and-draw group in the right place in the sequence.
    ''' </summary>
    Public Sub SankakuSiki(SankakuSiki As Control, I1D As Single)

        'サンキュー式

        '********************

        ' 流量ごとのサンキュー式

        '********************

        Dim FIX0 As Single

        ' Int floors the value, so 10.0 to 10.99 select the 10 branch, while 9.99 floors to 9 and
        ' matches no branch.
        FIX0 = Int(ArrivalTimes(CurrentRow, ColumnIndex2))

        'サンキュー式

        If FIX0 = 10 Then

            ' The text size is 4 by default. When IyoshiTY is 1 the 10 to 30 branches shrink it to
            ' 3, and the longer 40 to 60 branches shrink it further to 2.7.
            Mojisize = 4
            If IyoshiTY = 1 Then Mojisize = 3
            _formulaLabel = "Qo="
            _valueLabel = "0.8･f･A"
            _formulaTail = "3.6･tc"

            ' Only the first piece of each line is placed at PageX1 + I1D. Every later piece is
            ' drawn at XXX1, so its x position depends on the value XXX1 holds after the previous
            ' draw, and the calls must stay in this order.
            DrawFraction(SankakuSiki, PageX1 + I1D, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "{Ri+"
            _valueLabel = "1"
            _formulaTail = "3"

            ' For FIX0 = 10 the calls pass, in order, "Qo=" with 0.8･f･A over 3.6･tc, then "{Ri+"
            ' with 1 over 3, then the closing text "R(i-1)}".
            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            ttl = "R(i-1)}"
            ' The closing text has no numerator or denominator, so it goes through PrnText instead
            ' of DrawFraction, at the same y as the rest of the line.
            PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, Mojisize, 0)

        ElseIf FIX0 = 20 Then

            Mojisize = 4
            If IyoshiTY = 1 Then Mojisize = 3
            _formulaLabel = "Qo="
            _valueLabel = "0.8･f･A"
            _formulaTail = "3.6･tc"

            DrawFraction(SankakuSiki, PageX1 + I1D, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            ' For FIX0 = 20 the calls pass "{" with 1/2, "Ri+ R(i-1)+" with 2/3, "R(i-2)+" with
            ' 1/3, and finally "R(i-3)}". In that sequence R(i-1) is the one term that gets no
            ' fraction call of its own.
            _formulaLabel = "{"
            _valueLabel = "1"
            _formulaTail = "2"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "Ri+ R(i-1)+"
            _valueLabel = "2"
            _formulaTail = "3"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-2)+"
            _valueLabel = "1"
            _formulaTail = "3"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            ttl = "R(i-3)}"
            PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, Mojisize, 0)

        ElseIf FIX0 = 30 Then

            Mojisize = 4
            If IyoshiTY = 1 Then Mojisize = 3
            _formulaLabel = "Qo="
            _valueLabel = "0.8･f･A"
            _formulaTail = "3.6･tc"

            DrawFraction(SankakuSiki, PageX1 + I1D, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "{"
            _valueLabel = "1"
            _formulaTail = "3"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "Ri+"
            _valueLabel = "2"
            _formulaTail = "3"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            ' Two R terms share one label here. This is the same form the 20 branch uses for Ri
            ' and R(i-1).
            _formulaLabel = "R(i-1)+ R(i-2)+"
            _valueLabel = "7"
            _formulaTail = "9"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-3)+"
            _valueLabel = "5"
            _formulaTail = "9"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-4)+"
            _valueLabel = "3"
            _formulaTail = "9"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-5)+"
            _valueLabel = "1"
            _formulaTail = "9"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            ttl = "R(i-6)}"
            PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, Mojisize, 0)

        ElseIf FIX0 = 40 Then

            Mojisize = 4
            ' This is the first branch whose smaller size is 2.7 rather than 3. The same value is
            ' used again in the 50 and 60 branches.
            If IyoshiTY = 1 Then Mojisize = 2.7
            _formulaLabel = "Qo="
            _valueLabel = "0.8･f･A"
            _formulaTail = "3.6･tc"

            DrawFraction(SankakuSiki, PageX1 + I1D, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "{"
            _valueLabel = "1"
            _formulaTail = "4"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "Ri+"
            _valueLabel = "2"
            _formulaTail = "4"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-1)+"
            _valueLabel = "3"
            _formulaTail = "4"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-2)+ R(i-3)+"
            _valueLabel = "5"
            _formulaTail = "6"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-4)+"
            _valueLabel = "4"
            _formulaTail = "6"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-5)+"
            _valueLabel = "3"
            _formulaTail = "6"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-6)+"
            _valueLabel = "2"
            _formulaTail = "6"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-7)+"
            _valueLabel = "1"
            _formulaTail = "6"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            ttl = "R(i-8)}"
            PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, Mojisize, 0)

        ElseIf FIX0 = 50 Then

            Mojisize = 4
            If IyoshiTY = 1 Then Mojisize = 2.7
            _formulaLabel = "Qo="
            _valueLabel = "0.8･f･A"
            _formulaTail = "3.6･tc"

            DrawFraction(SankakuSiki, PageX1 + I1D, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "{"
            _valueLabel = "1"
            _formulaTail = "5"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "Ri+"
            _valueLabel = "2"
            _formulaTail = "5"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-1)+"
            _valueLabel = "3"
            _formulaTail = "5"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-2)+"
            _valueLabel = "4"
            _formulaTail = "5"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-3)+ R(i-4)+"
            _valueLabel = "13"
            _formulaTail = "15"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-5)+"
            _valueLabel = "11"
            _formulaTail = "15"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-6)+"
            _valueLabel = "9"
            _formulaTail = "15"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-7)+"
            _valueLabel = "7"
            _formulaTail = "15"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            ' The first line ends at "R(i-8)" without a closing brace, because the formula
            ' continues on a second line.
            ttl = "R(i-8)"
            PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, Mojisize, 0)

            ' The second line starts one row lower, or two rows lower when IyoshiTY is not 1. That
            ' is 5 or 10 units below the first line, since y is PageY1 + CurrentValue * 5.
            ' CurrentValue stays advanced after the sub returns, so anything the caller draws next
            ' on this form also moves down.
            If IyoshiTY = 1 Then CurrentValue = CurrentValue + 1 Else CurrentValue = CurrentValue + 2

            ' The continuation line starts back at PageX1 + I1D. The padded "     +" label carries
            ' on the sum, followed by 5/15 and then the remaining terms down to "R(i-11)}".
            _formulaLabel = "     +"
            _valueLabel = "5"
            _formulaTail = "15"

            DrawFraction(SankakuSiki, PageX1 + I1D, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-9)+"
            _valueLabel = "3"
            _formulaTail = "15"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-10)+"
            _valueLabel = "1"
            _formulaTail = "15"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            ttl = "R(i-11)}"
            PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, Mojisize, 0)

        ElseIf FIX0 = 60 Then

            Mojisize = 4
            If IyoshiTY = 1 Then Mojisize = 2.7
            _formulaLabel = "Qo="
            _valueLabel = "0.8･f･A"
            _formulaTail = "3.6･tc"

            DrawFraction(SankakuSiki, PageX1 + I1D, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "{"
            _valueLabel = "1"
            _formulaTail = "6"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "Ri+"
            _valueLabel = "2"
            _formulaTail = "6"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-1)+"
            _valueLabel = "3"
            _formulaTail = "6"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-2)+"
            _valueLabel = "4"
            _formulaTail = "6"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-3)+"
            _valueLabel = "5"
            _formulaTail = "6"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-4)+ R(i-5)+"
            _valueLabel = "8"
            _formulaTail = "9"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-6)+"
            _valueLabel = "7"
            _formulaTail = "9"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-7)+"
            _valueLabel = "6"
            _formulaTail = "9"


            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            ttl = "R(i-8)"
            PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, Mojisize, 0)

            ' The step is the same as in the 50 branch: one row when IyoshiTY is 1, otherwise two.
            ' The continuation then runs from 5/9 down to "R(i-13)}".
            If IyoshiTY = 1 Then CurrentValue = CurrentValue + 1 Else CurrentValue = CurrentValue + 2

            _formulaLabel = "     +"
            _valueLabel = "5"
            _formulaTail = "9"

            DrawFraction(SankakuSiki, PageX1 + I1D, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-9)+"
            _valueLabel = "4"
            _formulaTail = "9"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-10)+"
            _valueLabel = "3"
            _formulaTail = "9"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-11)+"
            _valueLabel = "2"
            _formulaTail = "9"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            _formulaLabel = "R(i-12)+"
            _valueLabel = "1"
            _formulaTail = "9"

            DrawFraction(SankakuSiki, XXX1, PageY1 + (CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, Mojisize)

            ttl = "R(i-13)}"
            PrnText(XXX1, PageY1 + (CurrentValue * 5), 0, ttl, 0, Mojisize, 0)

        End If

    End Sub
    ''' <summary>
    ''' Draws the symbolic form for this routine. It passes "r=" as the leading text, with "a" as
    ''' the numerator and " t^^n " as the denominator, at a fixed size of 4. Its partner,
    ''' RitSHERLP2, draws the same shape with numbers.
    ''' </summary>
    Public Sub RitSHERLP1(Pict1 As Control, IX As Single, IY As Single)

        _formulaLabel = "r="
        _valueLabel = "a"
        _formulaTail = " t^^n "
        DrawFraction(Pict1, IX, IY, _formulaLabel, _valueLabel, _formulaTail, 4)

    End Sub
    ''' <summary>
    ''' The leading text is empty. The numerator is RADMY rounded to three decimals, and the
    ''' exponent text RNDMYS is inserted as is, so both must be set before this call.
    ''' </summary>
    Public Sub RitSHERLP2(Pict1 As Control, IX As Single, IY As Single)

        _formulaLabel = ""
        _valueLabel = format2(RADMY, "0.000")
        _formulaTail = " t^^" & RNDMYS & " "
        DrawFraction(Pict1, IX, IY, _formulaLabel, _valueLabel, _formulaTail, 4)

    End Sub
    ''' <summary>
    ''' Draws the symbolic form "r=" with a over "t + b". RitTALBLP2 fills in the numbers.
    ''' </summary>
    Public Sub RitTALBLP1(Pict1 As Control, IX As Single, IY As Single)

        _formulaLabel = "r="
        _valueLabel = "a"
        _formulaTail = "t + b"
        DrawFraction(Pict1, IX, IY, _formulaLabel, _valueLabel, _formulaTail, 4)

    End Sub
    ''' <summary>
    ''' Builds the denominator from the sign and the magnitude of RBDMY separately, so a negative
    ''' value prints as "t - ..." instead of "t + -...".
    ''' </summary>
    Public Sub RitTALBLP2(Pict1 As Control, IX As Single, IY As Single)

        ' Math.Sign returns 0 for zero, so RBDMY = 0 prints with "+". The sign is kept in the
        ' shared field FileNameKey, which overwrites any value already stored there.
        If Math.Sign(RBDMY) >= 0 Then FileNameKey = "+" Else FileNameKey = "-"

        RBDMY1 = Math.Abs(RBDMY)

        _formulaLabel = ""
        _valueLabel = format2(RADMY, "0.000")
        ' With RBDMY = -12.5 the sign is "-" and RBDMY1 = 12.5, so the denominator reads "t - "
        ' followed by 12.5 formatted with the pattern held in KOUUBS.
        _formulaTail = "t " & FileNameKey & Space(1) & format2(RBDMY1, KOUUBS)
        DrawFraction(Pict1, IX, IY, _formulaLabel, _valueLabel, _formulaTail, 4)

    End Sub
    ''' <summary>
    ''' Draws the symbolic form "r=" with a over "t^^1/2 + b", where the power of t is fixed at 1/2
    ''' rather than taken from a value.
    ''' </summary>
    Public Sub RitISIGLP1(Pict1 As Control, IX As Single, IY As Single)

        _formulaLabel = "r="
        _valueLabel = "a"
        _formulaTail = "t^^1/2 + b"
        DrawFraction(Pict1, IX, IY, _formulaLabel, _valueLabel, _formulaTail, 4)

    End Sub
    ''' <summary>
    ''' Follows the same steps as RitTALBLP2. Only the base is different: " t^^1/2 " instead of "t".
    ''' </summary>
    Public Sub RitISIGLP2(Pict1 As Control, IX As Single, IY As Single)

        If Math.Sign(RBDMY) >= 0 Then FileNameKey = "+" Else FileNameKey = "-"

        RBDMY1 = Math.Abs(RBDMY)

        _formulaLabel = ""
        _valueLabel = format2(RADMY, "0.000")
        _formulaTail = " t^^1/2 " & FileNameKey & Space(1) & format2(RBDMY1, KOUUBS)
        DrawFraction(Pict1, IX, IY, _formulaLabel, _valueLabel, _formulaTail, 4)

    End Sub
    ''' <summary>
    ''' Draws the symbolic form "r=" with a over "t^^n + b". This is the only pair whose numeric
    ''' form needs all three values: RADMY, RNDMYS and RBDMY.
    ''' </summary>
    Public Sub RitKIMILP1(Pict1 As Control, IX As Single, IY As Single)

        _formulaLabel = "r="
        _valueLabel = "a"
        _formulaTail = "t^^n + b"
        DrawFraction(Pict1, IX, IY, _formulaLabel, _valueLabel, _formulaTail, 4)

    End Sub
    Public Sub RitKIMILP2(Pict1 As Control, IX As Single, IY As Single)

        If Math.Sign(RBDMY) >= 0 Then FileNameKey = "+" Else FileNameKey = "-"

        RBDMY1 = Math.Abs(RBDMY)

        _formulaLabel = ""
        _valueLabel = format2(RADMY, "0.000")
        ' Combines the exponent text RNDMYS with the sign and magnitude of RBDMY. For example, if
        ' RNDMYS is "0.5" and RBDMY is 3, the text passed is "t^^0.5 + " followed by 3 formatted
        ' with KOUUBS.
        _formulaTail = "t^^" & RNDMYS & " " & FileNameKey & Space(1) & format2(RBDMY1, KOUUBS)
        DrawFraction(Pict1, IX, IY, _formulaLabel, _valueLabel, _formulaTail, 4)

    End Sub

End Module
End Namespace
