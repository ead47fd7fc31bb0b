' Draws the cover page of a rainwater runoff control facility design report onto the given
' PictureBox, then closes the page. Rows are laid out through the shared counter CurrentValue:
' each row sits at PageY1 + 20 + CurrentValue * 5, so every increment moves the next text down 5
' units. Centred titles take their width from LenMbcs, and the list of printed contents follows
' the StartIndex flags. IyoshiTY = 1 selects one set of offsets and margins, and any other value
' selects a second set.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices.Marshal
Imports System.Math
Imports System.Text
Imports Microsoft.VisualBasic.Compatibility

Namespace Drainage
Partial Module ReportPrinter

    ''' <summary>
    ''' Nothing is drawn unless StartIndex(1) = 1. IBOCHO2L2 = 1 switches the wording of the
    ''' StartIndex(7) entry to the river-section text.
    ''' </summary>
    Public Sub PGHyosi1(ByVal Pict As PictureBox, ByVal IBOCHO2L2 As Integer)
        Dim ncus As Integer, ncc As Integer, nlus As Integer

        If StartIndex(1) <> 1 Then Exit Sub
        CurrentValue = 0
        ' ncus is the left indent of the label column: 0 when IyoshiTY = 1, otherwise 50.
        If IyoshiTY = 1 Then
            ncus = 0
            ncc = 0
        Else
            ncus = 50
        End If
        If MIKEDAN > 1 Then
            ttl = CStr(CurrentRow) & "段目"
            ttl = ttl & BANGOS(ColumnIndex2)
            If CurrentRow = MIKEDAN Then ttl = ttl & "(最終池)"
            If MIKEBANGO2(CurrentRow, ColumnIndex2) = 5 Then ttl = ttl & "(流入池)"
            ' The stage label is shifted right by half the indent, which is 25 units when ncus is
            ' 50.
            PrnText((PageX1 + ncus / 2&), PageY1, 0, ttl, 0, 7, 0)
        End If
        If MIKEDAN = 1 Then
            ttl = CategoryNames(CurrentRow, ColumnIndex2)
        Else
            ttl = "雨水流出抑制施設の総合設計"
        End If
        ' Centres the title on the line width Iinelong, estimating its width as LenMbcs * 2 * 7 /
        ' 4 * POINTSET. For example, LenMbcs = 10, POINTSET = 1 and Iinelong = 200 give a width of
        ' 35 and an offset of 82.5. A title wider than the line is placed flush left.
        If (Iinelong - LenMbcs(ttl) * 2 * 7 / 4 * POINTSET) >= 0 Then
            _columnIndex = (Iinelong - LenMbcs(ttl) * 2 * 7 / 4 * POINTSET) / 2
        Else
            _columnIndex = 0
        End If
        PrnText(PageX1 + _columnIndex, PageY1 + 10, 0, ttl, 0, 6.5, 0)
        If MIKEDAN = 1 Then
            If LevelIndex(CurrentRow, ColumnIndex2) = 1 Then
                ttl = "併用施設による総合計算"
            Else
                ttl = "    施設単独計算"
            End If
            ' The peak-cut suffix is added only when both peak-cut flags are 1 and QC is strictly
            ' between 0 and 100.
            If IPEAKCUT = 1 And IPEAKCUTV(CurrentRow, ColumnIndex2) = 1 And QC(CurrentRow, ColumnIndex2) > 0 And QC(CurrentRow, ColumnIndex2) < 100 Then
                ttl = ttl & "(ピークカット法による調節計算)"
            End If
            _columnIndex = (Iinelong - LenMbcs(ttl) * 2 * 7 / 4 * POINTSET) / 2
            ' Same centring as the title above, with negative offsets clamped to 0.
            If _columnIndex < 0 Then _columnIndex = 0
            PrnText(PageX1 + _columnIndex, PageY1 + 20, 0, ttl, 0, 6, 0)
        End If
        ' Sets the starting gap above the first labelled row: 6 rows (30 units) or 2 rows (10
        ' units).
        If IyoshiTY = 1 Then
            CurrentValue += 6
        Else
            CurrentValue += 2
        End If
        If TITOL(CurrentRow, ColumnIndex2) <> "" Then
            ttl = "【タイトル】"
            PrnText(PageX1 + ncus + 25, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            ' The value starts just after the label, at LenMbcs(label) * 2 units to its right.
            Dim titleX As Single = PageX1 + ncus + 25 + LenMbcs(ttl) * 2
            ttl = TITOL(CurrentRow, ColumnIndex2)
            PrnText(titleX, PageY1 + 20 + CurrentValue * 5, 85, ttl, 0, 4, 0)
        End If
        CurrentValue = CurrentValue + 2

        Dim fn As String
        ' On the final stage of a multi-stage layout with ISTIKE = 1, the name shown is Extension,
        ' read after DirD2(KNALL), so the call must come before the read.
        If MIKEDAN > 1 And CurrentRow = MIKEDAN And ISTIKE = 1 Then
            DirD2(KNALL)
            fn = Extension
        Else
            fn = FNAME
        End If
        ttl = "【データファイル名】"

        PrnText(PageX1 + ncus + 25, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        Dim fileX As Single = PageX1 + ncus + 25 + LenMbcs(ttl) * 2
        ttl = fn
        PrnText(fileX, PageY1 + 20 + CurrentValue * 5, 70, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2

        ttl = "【プリントアウト内容】"
        PrnText(PageX1 + ncus + 25, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1
        ' The final-pond heading gets a blank row above it and advances one row after it.
        If MIKEDAN > 1 And CurrentRow = MIKEDAN And ISTIKE = 1 Then
            CurrentValue = CurrentValue + 1
            ttl = "最終調節池及び関連流域施設に関する"
            PrnText(PageX1 + ncus + 30, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            CurrentValue = CurrentValue + 1
        End If
        ' Each enabled section adds one row at the deeper indent, and disabled sections leave no
        ' gap.
        If StartIndex(2) = 1 Then
            CurrentValue = CurrentValue + 1
            ttl = "計算条件"
            PrnText(PageX1 + ncus + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If

        If StartIndex(3) = 1 Then
            CurrentValue = CurrentValue + 1
            ttl = "計算結果（計算ピーク値）"
            PrnText(PageX1 + ncus + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        If StartIndex(4) = 1 Then
            CurrentValue = CurrentValue + 1
            ttl = "時間・雨量・降雨強度・流出量"
            PrnText(PageX1 + ncus + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        If StartIndex(5) = 1 Then
            CurrentValue = CurrentValue + 1
            ttl = "水位・放流量・貯留量"
            PrnText(PageX1 + ncus + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        If StartIndex(6) = 1 Then
            CurrentValue = CurrentValue + 1
            ttl = "洪水調節計算結果"
            PrnText(PageX1 + ncus + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        If StartIndex(7) = 1 Then
            CurrentValue = CurrentValue + 1
            If IBOCHO2L2 = 1 Then
                ttl = "河道各断面の計算最大水位    "
            Else
                ttl = "計算時刻における各放流施設､洪水吐ごとの流出量"
            End If
            PrnText(PageX1 + ncus + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        If StartIndex(8) = 1 Then
            CurrentValue = CurrentValue + 1
            ttl = "Ｈ－Ｖ曲線グラフ"
            PrnText(PageX1 + ncus + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        If StartIndex(9) = 1 Then
            CurrentValue = CurrentValue + 1
            ttl = "洪水調節計算結果(雨量・水位・流量)グラフ"
            PrnText(PageX1 + ncus + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        If StartIndex(10) = 1 Then
            CurrentValue = CurrentValue + 1
            ttl = "洪水調節計算結果(流入量・放流量)グラフ"
            PrnText(PageX1 + ncus + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If

        ' Centres the name on the page midpoint, using the Shift-JIS (code page 932) byte count at
        ' 1.875 units per byte. For example, a 10-byte name starts 9.375 units left of the centre.
        If CurrentRow = MIKEDAN Or III5 = 1 Then
            ttl = YNAME(CurrentRow, ColumnIndex2)

            If IyoshiTY = 1 Then
                nlus = 190
            Else
                nlus = 125
            End If
            PrnText((PageX1 + PageX2) / 2 - System.Text.Encoding.GetEncoding(932).GetByteCount(ttl) * 1.875 / 2, PageY1 + nlus, 0, ttl, 0, 4, 0)
            If IDATE = 1 Then
                ' Formats the date without leading zeros and centres it at 1 unit per byte, 10
                ' units below the name.
                ttl = Date.Now.ToString("yyyy/M/d")
                PrnText((PageX1 + PageX2) / 2 - System.Text.Encoding.GetEncoding(932).GetByteCount(ttl) * 1 / 2, PageY1 + nlus + 10, 0, ttl, 0, 4, 0)
            End If


        End If

        ' Sets the frame margins: ncus for the sides, ncc for the top and nlus for the bottom.
        If IyoshiTY = 1 Then
            ncus = 25
            ncc = 40
            nlus = 105
        Else
            ncus = 60
            ncc = 23
            nlus = 40
        End If
        PrnBox(PageX1 + ncus, PageY1 + ncc, PageX2 - ncus - 5, PageY2 - nlus, 0.4, 0, 0)
        ' ICHC8 is 1 on the final stage, when III5 = 1, or when ISTCO(...) is 0 and curNum <= 1.
        ' Otherwise it is 0.
        If CurrentRow = MIKEDAN Or III5 = 1 Or (ISTCO(MIKEDAN, MikeRowCounts(MIKEDAN)) = 0 And curNum <= 1) Then
            ICHC8 = 1
        Else
            ICHC8 = 0
        End If
        ' PRPAGE(1) is called in both branches, and a new page follows unless the current item
        ' matches IORDMY, IDCNTM and IMCNTM with ILASTP = 1.
        If ICT = IORDMY And CurrentRow = IDCNTM And ColumnIndex2 = IMCNTM And ILASTP = 1 Then
            PRPAGE(1)
        Else
            PRPAGE(1)
            PrintNewPage()
        End If
    End Sub

End Module
End Namespace
