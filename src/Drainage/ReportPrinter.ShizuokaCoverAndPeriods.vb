' Prints two parts of a drainage report on one shared layout: a block that shows a
' rainfall-intensity formula first in symbols and then with numbers filled in, and a cover page
' that lists the printout contents. Both place text using the module-level row counter
' CurrentValue, where each row sits 5 units below PageY1 (plus 20 on the cover). Shizu1 reads
' RowIndex and the step-specific coefficients and overwrites the shared RaBase, RbBase, RnBase,
' RmBase and BestYearText fields. The cover routine resets the counter and ends by drawing a
' frame, calling PRPAGE and starting a new page.
Option Strict Off
Option Explicit On

Namespace Drainage
Partial Module ReportPrinter

    Public Sub Shizu1(ByRef SRISS As String, ByRef SRIS As String, ByRef SRAS As String, ByRef SRBS As String, ByRef SRTS As String, ByRef SRNS As String, ByRef SR0 As Double, ByRef TRBDMY As Double, ByRef SHIX As Single, ByRef Pict As System.Windows.Forms.PictureBox)

        ' Only RowIndex 1, 2 or 3 is handled; any other value assigns nothing, so the ByRef
        ' labels, SR0 and the Base fields keep their earlier values.
        Select Case RowIndex
            Case 1
                SRISS = "５０年確率短時間降雨強度(mm/h)"

                SRIS = "ｒ１"
                SRAS = "ａ１"
                SRBS = "ｂ１"
                SRTS = "ｔ１"
                SRNS = "n1/m1"
                RaBase = RaStep1
                RbBase = RbStep1
                RnBase = RnStep1
                RmBase = RmStep1
                SR0 = SR1
            Case 2
                SRISS = "１年確率短時間降雨強度(mm/h)"

                SRIS = "ｒ２"
                SRAS = "ａ２"
                SRBS = "ｂ２"
                SRTS = "ｔ２"
                SRNS = "n2/m2"
                RaBase = RaStep2
                RbBase = RbStep2
                RnBase = RnStep2
                RmBase = RmStep2
                SR0 = SR2
            Case 3
                SRISS = "１００年確率短時間降雨強度(mm/h)"

                SRIS = "ｒ３"
                SRAS = "ａ３"
                SRBS = "ｂ３"
                SRTS = "ｔ３"
                SRNS = "n3/m3"
                RaBase = RaStep3
                RbBase = RbStep3
                RnBase = RnStep3
                RmBase = RmStep3
                SR0 = SR3

        End Select

        ' The sign of b is printed as separate text and its magnitude goes into TRBDMY, so a b of
        ' -12 prints as "-" followed by 12 formatted with KOUUBS.
        If System.Math.Sign(RbBase) = -1 Then
            BestYearText = "-"
        Else
            BestYearText = "+"
        End If

        TRBDMY = System.Math.Abs(RbBase)

        ' Each unit of CurrentValue moves 5 units down the page; the heading takes the next row
        ' and the formulas go two rows below it.
        CurrentValue = CurrentValue + 1

        ttl = SRISS
        PrnText(SHIX, (PageY1 + CurrentValue * 5), 0, ttl)

        CurrentValue = CurrentValue + 2
        _formulaLabel = Space(10) & SRIS & "="
        _valueLabel = SRAS
        _formulaTail = SRTS & "^^" & SRNS & " + " & SRBS

        DrawFraction(Pict, PageX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)

        _formulaLabel = " = "
        _valueLabel = format2(RaBase, "#####0.000")
        ' This tail mirrors the symbolic one term for term, putting TkValue in place of t and the
        ' n/m values in the exponent, so both fractions share one row.
        _formulaTail = format2(TkValue, "####0.000") & "^^" & RnBase & "/" & RmBase & " " & BestYearText & format2(TRBDMY, KOUUBS)

        DrawFraction(Pict, XXX1, (PageY1 + CurrentValue * 5), _formulaLabel, _valueLabel, _formulaTail, 4)
        ' The result is printed at XXX1 on the same row as the numeric fraction.
        ttl = " = " & format2(SR0, "##0") & "(mm/h)"
        PrnText(XXX1, PageY1 + CurrentValue * 5, 0, ttl)
    End Sub

    Sub PrintShizuokaFloodCalcCover(ByVal Pict As System.Windows.Forms.Control)

        Dim jjd As Integer
        Dim YOSI_SP1 As Integer

        CurrentValue = 0

        ' IyoshiTY of 1 gives a narrower text inset (5 instead of 50) and a larger gap below the
        ' heading (6 rows instead of 2).
        If IyoshiTY = 1 Then
            jjd = 5
        Else
            jjd = 50
        End If

        ttl = "簡便法による洪水調節容量計算"
        PrnText(PageX1 + jjd + 30, PageY1 + 20, 0, ttl, 0, 6)

        If IyoshiTY = 1 Then
            CurrentValue = CurrentValue + 6
        Else
            CurrentValue = CurrentValue + 2
        End If

        ' An empty title prints nothing, but the counter still advances after this check, which
        ' leaves a blank row.
        If STITOL <> "" Then
            ttl = "【タイトル】　" & STITOL
            PrnText(PageX1 + jjd + 25, (PageY1 + 20 + CurrentValue * 5), 0, ttl)
        End If

        CurrentValue = CurrentValue + 2
        ttl = "【データファイル名】　" & GNAME
        PrnText(PageX1 + jjd + 25, (PageY1 + 20 + CurrentValue * 5), 0, ttl)
        CurrentValue = CurrentValue + 2
        ttl = "【プリントアウト内容】"
        PrnText(PageX1 + jjd + 25, (PageY1 + 20 + CurrentValue * 5), 0, ttl)

        CurrentValue = CurrentValue + 2
        ttl = "1.調整池の計算"
        PrnText(PageX1 + jjd + 35, (PageY1 + 20 + CurrentValue * 5), 0, ttl)
        CurrentValue = CurrentValue + 2

        ttl = "(1)許容放流量の計算"
        PrnText(PageX1 + jjd + 45, (PageY1 + 20 + CurrentValue * 5), 0, ttl)

        CurrentValue = CurrentValue + 1

        ttl = "(2)オリフィスの計算"
        PrnText(PageX1 + jjd + 45, (PageY1 + 20 + CurrentValue * 5), 0, ttl)

        CurrentValue = CurrentValue + 1

        ttl = "(3)決定オリフィスよりの放流量の計算"
        PrnText(PageX1 + jjd + 45, (PageY1 + 20 + CurrentValue * 5), 0, ttl)
        CurrentValue = CurrentValue + 1

        ttl = "(4)洪水調節容量の計算"
        PrnText(PageX1 + jjd + 45, (PageY1 + 20 + CurrentValue * 5), 0, ttl)

        CurrentValue = CurrentValue + 2
        ttl = "2.放流施設の設計基準"
        PrnText(PageX1 + jjd + 35, (PageY1 + 20 + CurrentValue * 5), 0, ttl)
        CurrentValue = CurrentValue + 2
        ttl = "静岡県土地利用事業の適正化に関する指導要綱"
        PrnText(PageX1 + jjd + 40, (PageY1 + 20 + CurrentValue * 5), 0, ttl)


        ttl = SYNAME
        If IyoshiTY = 1 Then
            YOSI_SP1 = 190
        Else
            YOSI_SP1 = 125
        End If
        ' Centres the text by estimating its width from the Shift-JIS (code page 932) byte count,
        ' where a full-width character counts as 2 bytes; ten full-width characters give 20 bytes
        ' and move the start 18.75 units left of the page midpoint.
        PrnText((PageX1 + PageX2) / 2 - System.Text.Encoding.GetEncoding(932).GetByteCount(ttl) * 1.875 / 2, PageY1 + YOSI_SP1, 0, ttl)

        If IDATE = 1 Then
            ttl = DateTime.Now.ToString("yyyy/M/d")
            ' The date is centred the same way but with 1 unit per byte.
            PrnText((PageX1 + PageX2) / 2 - System.Text.Encoding.GetEncoding(932).GetByteCount(ttl) * 1 / 2, PageY1 + YOSI_SP1 + 10, 0, ttl)
        End If


        Dim YOSI_SP2 As Integer 'Int
        Dim YOSI_SP4 As Integer 'Int

        ' jjd is reused here as the frame inset, with values that differ from the text inset.
        If IyoshiTY = 1 Then
            jjd = 25
            YOSI_SP2 = 40
            YOSI_SP4 = 105
        Else
            jjd = 60
            YOSI_SP2 = 23
            YOSI_SP4 = 40
        End If
        '
        '　外　　枠
        PrnBox(PageX1 + jjd, PageY1 + YOSI_SP2, PageX2 - jjd - 5, PageY2 - YOSI_SP4, 0.4)

        ' Runs only after all cover text and the frame have been drawn.
        PRPAGE(1)

        '
        PrintNewPage()

        '
    End Sub

End Module
End Namespace
