' Draws a rectangular infiltration box for a printed report: a front view with ground, walls,
' outflow holes and a dotted filter layer, a side view with its L and W dimensions, and below them
' the unit design infiltration formulas. HoSintoBoxMasu2 does the drawing and text through
' PrnLine, PrnBox, PrnCircle and PrnTani, using module-level GX2, GY2, ITangle and ttl as scratch,
' then calls SITA_HoSintoBoxMasu2 last to add four arrows under the sketch. Every coordinate is an
' offset from the origin GX1, GY1 scaled by BAI. D, L and W are read from row 3 of SINTATE,
' SINTATY and SINYOKO.
Imports System.Data.SqlClient
Imports ClientDll.CommonConst
Imports ClientDll.SQLServerInfo
Imports ClientDll.PublicVariables
Imports ClientDll.DataCommon
Imports ClientDll.DBService
Imports ClientDll.CommonFileUtility
Imports ClientDll.DataUtility
Imports ClientDll.CommonUtility
Namespace Drainage
Partial Module ReportPrinter
    '**********************************************************
    '　印刷サブルーチン
    '**********************************************************
    '=== 20090420 ADD-START ===
    '浸透ますの正面図、側面図を印刷(矩形)
    Public Sub HoSintoBoxMasu2(ByVal Pict2 As Control, ByVal IHONKAN As Integer, ByVal BAI As Single, ByVal GX1 As Single, _
                               ByVal GY1 As Single, ByVal Mojisize As Single, ByVal I1D As Integer, ByVal UNo As Integer)
        ' An IHONKAN of 1 skips everything, so nothing is drawn and SITA_HoSintoBoxMasu2 is not
        ' called.
        If IHONKAN = 1 Then Return
        Dim i As Integer, j As Integer
        Dim WW As Single
        'ｼﾌﾄ*****************
        Dim gg1 As Integer
        ' A zero GX1 means no origin was given, so one is chosen here. gg1 records the mode: 0
        ' prints both formula blocks with symbolic Cw and Cm, and 1 prints only the block matching
        ' the box shape, with coefficient values filled in. Mojisize is ByVal, so these defaults
        ' last only for this call.
        If GX1 = 0 Then
            ' Example: BAI 1.5 falls in the second case, giving origin (15, 22.5) and text size 3.
            Select Case BAI
                Case Is <= 1.0#
                    GX1 = 10 * BAI
                    GY1 = 15 * BAI
                    Mojisize = 2.0#
                Case Is <= 2.0#
                    GX1 = 10 * BAI
                    GY1 = 15 * BAI
                    Mojisize = 3.0#
                Case Else
                    GX1 = 10 * BAI
                    GY1 = 15 * BAI
                    Mojisize = 4.0#
            End Select
            gg1 = 0
        Else
            gg1 = 1
        End If
        '******************
        ''外周枠作成
        GX2 = GX1 + 25 * BAI
        ' The front view is 25*BAI wide and reaches 30*BAI below GY1. The ground line sits 5*BAI
        ' above GY1, and the water level is at GY1.
        GY2 = GY1 + 30 * BAI
        ''正面図（左上上面） ***********************************************
        ''地面
        PrnLine(GX1 - 5 * BAI, GY1 - 5 * BAI, GX2 + 5 * BAI, GY1 - 5 * BAI, PRITPP, 0, 0)
        '地盤斜線 2004/06/25
        GimenSirusiP(Pict2, GX1 - 3 * BAI, GY1 - 5 * BAI)
        GimenSirusiP(Pict2, GX2 - 1 * BAI, GY1 - 5 * BAI)
        ''正面図枠
        ''上の枠
        PrnBox(GX1, GY2 - 4 * BAI, GX2, GY2 + 3 * BAI, PRITPB, 0, 0)
        ''下の枠
        PrnBox(GX1, GY2, GX2, GY2 + 3 * BAI, PRITPB, 0, 0)
        ''マス側面線2本
        PrnLine(GX1 + 3 * BAI, GY1 - 5 * BAI, GX1 + 3 * BAI, GY2 - 4 * BAI, PRITPB, 0, 0)
        PrnLine(GX1 + 4 * BAI, GY1 - 5 * BAI, GX1 + 4 * BAI, GY2 - 4 * BAI, PRITPB, 0, 0)
        ''右側面線2本
        PrnLine(GX2 - 4 * BAI, GY1 - 5 * BAI, GX2 - 4 * BAI, GY2 - 4 * BAI, PRITPB, 0, 0)
        PrnLine(GX2 - 3 * BAI, GY1 - 5 * BAI, GX2 - 3 * BAI, GY2 - 4 * BAI, PRITPB, 0, 0)
        ''上の枠
        PrnLine(GX1 + 4 * BAI, GY1, GX2 - 4 * BAI, GY1, PRITPP, 0, 0)
        '水の線 2004/06/21 bai追加
        Water(Pict2, GX1 + 12 * BAI, GY1, " ")
        ''寸法線
        ITangle = 1
        Dim ST As String
        ST = "D=" & format2(SINTATE(1 + 2, 2), "#0.000") & "(m)"
        ' ITangle is set to 1 only around the vertical dimension lines and reset to 0 right after
        ' each one.
        SunposenP(2, GX2 + 3 * BAI, GY1, GX2 + 3 * BAI, GY2, ST, 2, 1, Mojisize, 0)
        ITangle = 0
        ''流出孔作成
        ''上段
        For j = 1 To 2
            WW = 0
            ' Row j holds 3-j holes. That gives 2 in the bottom row at GY2-0.75*BAI and 1 in the
            ' row 1.5*BAI above it, stepped 1.5*BAI inward from the left wall. The next loop
            ' mirrors this from the right wall.
            For i = 1 To (3 - j)
                WW = WW + 1
                PrnCircle(GX1 + 0.9 * BAI + (WW - 1) * 1.5 * BAI, GY2 - 0.75 * BAI - (j - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
            Next i
        Next j
        For j = 1 To 2
            WW = 0
            For i = 1 To (3 - j)
                WW = WW + 1
                PrnCircle(GX2 - 0.9 * BAI - (WW - 1) * 1.5 * BAI, GY2 - 0.75 * BAI - (j - 1) * 1.5 * BAI, 0.7 * BAI, 0, 0, PRITPP, 0, 0)
            Next i
        Next j
        ''コンクリート掘削穴
        For j = 1 To 5
            ' A 5 by 10 grid of dots spaced 0.5*BAI just below GY2 marks the filter layer.
            For i = 1 To 10
                PrnCircle(GX1 + i * 0.5 * BAI, GY2 + j * 0.5 * BAI, 0.1 * BAI, 0, 0, PRITPP, 0, 0)
            Next i
        Next j
        ''タイトル
        ttl = "フィルター層"
        PrnText(GX1 + 5, GY2 + 3 * BAI, 0, ttl, 0, Mojisize, 0)

        ''側面図 ***************************************************
        GX1 = GX1 + 35 * BAI
        ''外周枠
        GX2 = GX1 + 25 * BAI
        ' The side view is shifted 35*BAI right and is a 25*BAI square. L is dimensioned
        ' vertically beside it and W horizontally 5*BAI below it. GX1 is moved back afterwards so
        ' the formula text lines up under the front view.
        GY2 = GY1 + 25 * BAI
        PrnBox(GX1, GY1, GX2, GY2, PRITPB, 0, 0)
        ''断面円作成
        PrnCircle(GX1 + 12.5 * BAI, GY1 + 12.5 * BAI, 8, 0, 0, PRITPB, 0, 0)
        ''寸法線
        ITangle = 1
        ST = "L=" & format2(SINTATY(1 + 2, 2), "#0.000") & "(m)"
        SunposenP(2, GX2 + 3 * BAI, GY1, GX2 + 3 * BAI, GY2, ST, 2, 1, Mojisize, 0)
        ITangle = 0
        ST = "W=" & format2(SINYOKO(1 + 2, 2), "#0.000") & "(m)"
        SunposenP(1, GX1, GY2 + 5 * BAI, GX2, GY2 + 5 * BAI, ST, 2, 1, Mojisize, 0)
        GX1 = GX1 - 35 * BAI

        Dim CPRTLNO As Integer
        Dim PX As Single, PY As Single
        ' CPRTLNO counts text rows in BAI units below GY1. Starting at 45 places the text below
        ' the front view, whose lowest box edge is at 33*BAI.
        CPRTLNO = 43
        CPRTLNO = CPRTLNO + 2
        PX = SINTATY(1 + 2, 2) : PY = SINYOKO(1 + 2, 2)
        '寸法計算出力
        If gg1 = 1 And Int(PX * 1000 + 0.5001) / 1000 = Int(PY * 1000 + 0.5001) / 1000 Or gg1 = 0 Then
            ttl = "正方形ます(底面浸透の場合)"
            PrnTani(GX1 + 1 * BAI, GY1 + CPRTLNO * BAI, 0, ttl, 0, 3.0#, 0)
            CPRTLNO = CPRTLNO + 4

            ttl = "単位設計浸透量Qo(m3/hr/個)"
            PrnTani(GX1 + 1 * BAI, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)
            CPRTLNO = CPRTLNO + 2

            ttl = "     W(m)≦1   Qo=ko×{(1.676×W-0.137)×D+1.496×W**2+0.671×W-0.015}"
            PrnTani(GX1, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)
            CPRTLNO = CPRTLNO + 2
            If gg1 = 1 Then
                ' With an origin given, the SINSUI and SINME values at (I1D, UNo) replace the
                ' symbols Cw and Cm, formatted to 3 decimals.
                ttl = Space(18) & "×" & format2(SINSUI(I1D, UNo), "0.000") & "×" & format2(SINME(I1D, UNo), "0.000")
            Else
                ttl = Space(18) & "×Cw×Cm"
            End If
            PrnTani(GX1, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)
            CPRTLNO = CPRTLNO + 2

            ttl = "  1＜W(m)≦10  Qo=ko×{(-0.204×W**2+3.166×W-1.936)"
            PrnTani(GX1, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)
            CPRTLNO = CPRTLNO + 2
            If gg1 = 1 Then
                ttl = Space(18) & "×D+1.345×W**2+0.736×W+0.251}×" & format2(SINSUI(I1D, UNo), "0.000") & "×" & format2(SINME(I1D, UNo), "0.000")
            Else
                ttl = Space(18) & "×D+1.345×W**2+0.736×W+0.251}×Cw×Cm"
            End If
            PrnTani(GX1, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)
            CPRTLNO = CPRTLNO + 2

            ttl = "  10＜W(m)≦80 Qo=ko×{(1.265×W-15.670)×D+1.259×W**2+2.336×W"
            PrnTani(GX1 - 0 * BAI, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)
            CPRTLNO = CPRTLNO + 2

            If gg1 = 1 Then
                ttl = Space(18) & "-8.13}×" & format2(SINSUI(I1D, UNo), "0.000") & "×" & format2(SINME(I1D, UNo), "0.000")
            Else
                ttl = Space(18) & "-8.13}×Cw×Cm"
            End If

            PrnTani(GX1, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)
            CPRTLNO = CPRTLNO + 2

            ttl = "※付加水圧ありの場合は､求めたQoに"
            PrnTani(GX1, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)
            CPRTLNO += 2

            ttl = "  次の補正係数βをかけて求める｡(h:付加水位(m))"
            PrnTani(GX1, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)

            ST = HiSintoHoseiPrint(11, UNo, 1, 0, 0, 0, 0, 0, 0, 0, 0, 1, IHONKAN, 1)
            ' DanrakuPrint receives the HiSintoHoseiPrint string and the current row, and its
            ' return value becomes the row to continue from. CPRTLNO must therefore be reassigned
            ' from it.
            CPRTLNO = DanrakuPrint(ST, "@", GX1 + 2 * BAI, GY1, CPRTLNO, BAI, 2, Mojisize)

        End If

        If gg1 = 1 And Not (Int(PX * 1000 + 0.5001) / 1000 = Int(PY * 1000 + 0.5001) / 1000) Or gg1 = 0 Then
            If gg1 = 0 Then
                ' In generic mode the rectangular block follows the square one, and two extra rows
                ' separate them.
                CPRTLNO = CPRTLNO + 2
            End If
            ttl = "矩形ます(底面浸透の場合)"
            PrnTani(GX1 + 1 * BAI, GY1 + CPRTLNO * BAI, 0, ttl, 0, 3.0#, 0)
            CPRTLNO = CPRTLNO + 4

            ttl = "単位設計浸透量Qo(m3/hr/個)"
            PrnTani(GX1 + 1 * BAI, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)
            CPRTLNO = CPRTLNO + 2

            ttl = "Qo=ko×{(3.297×L+1.971×W+4.663)×D+(1.401×W+0.684)×L+1.214"
            PrnTani(GX1 + 2 * BAI, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)
            CPRTLNO = CPRTLNO + 2

            ttl = Space(8) & "×W-0.834}×α×β×Cw×Cm"
            PrnTani(GX1 + 1 * BAI, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)
            CPRTLNO = CPRTLNO + 2

            ttl = "付加水圧なしの場合 α(浸透位置による補正係数),β=1"
            PrnTani(GX1 + 2 * BAI, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)

            ' The α text and then the β text come from HiSintoHoseiPrint with third argument 1 and
            ' then 3. Each result goes through DanrakuPrint, and 2 rows are added after each.
            CPRTLNO = DanrakuPrint(HiSintoHoseiPrint(11, UNo, 1, 0, 0, 0, 0, 0, 0, 0, 0, 2, IHONKAN, 1), "@", GX1 + 4 * BAI, GY1, CPRTLNO, BAI, 2, Mojisize)
            CPRTLNO = CPRTLNO + 2

            ttl = "付加水圧ありの場合 β(付加水圧による補正係数),h:付加水位(m)"
            PrnTani(GX1 + 2 * BAI, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)

            CPRTLNO = DanrakuPrint(HiSintoHoseiPrint(11, UNo, 3, 0, 0, 0, 0, 0, 0, 0, 0, 2, IHONKAN, 1), "@", GX1 + 4 * BAI, GY1, CPRTLNO, BAI, 2, Mojisize)
            CPRTLNO = CPRTLNO + 2

            ttl = "単位設計浸透量Qoの式にα,βの値を代入して求める｡"
            PrnTani(GX1 + 4 * BAI, GY1 + CPRTLNO * BAI, 0, ttl, 0, Mojisize, 0)

        End If

        ' This is called last because it takes GX1, GY1 and BAI ByRef and shifts GX1 and GY1. Any
        ' drawing added after it here would use the moved coordinates.
        SITA_HoSintoBoxMasu2(GX1, GY1, BAI) '共通印刷は最後に

PR1:

    End Sub

    ''==== 17/05/15 追加 ここから ====
    Public Sub SITA_HoSintoBoxMasu2(ByRef GX1 As Single, ByRef GY1 As Single, ByRef BAI As Single)

        ''********************** 共通印刷 ********************************************************************
        ''=== 共通事項印刷 ============================================================================
        GX1 = GX1 - 6 * BAI
        ' After the shift of (-6, +2)*BAI, the arrows land at x = original GX1 + 8, 11, 14 and 17
        ' BAI, and they span 33.5 to 36 BAI below the original GY1.
        GY1 = GY1 + 2 * BAI

        For ColumnIndex = 1 To 4
            ' Each column draws a stem from 31.5 to 34 BAI, plus two strokes from its 34*BAI end
            ' going 1*BAI to either side and 2*BAI back along y. Together they form an arrowhead
            ' at that end.
            PrnLine(GX1 + 11 * BAI + 3 * ColumnIndex * BAI, GY1 + 31.5 * BAI, GX1 + 11 * BAI + 3 * ColumnIndex * BAI, GY1 + 34 * BAI, PRITPP, 0, 0)
            PrnLine(GX1 + 11 * BAI + 3 * ColumnIndex * BAI, GY1 + 34 * BAI, GX1 + 11 * BAI + 3 * ColumnIndex * BAI - 1 * BAI, GY1 + 34 * BAI - 2 * BAI, PRITPP, 0, 0)
            PrnLine(GX1 + 11 * BAI + 3 * ColumnIndex * BAI, GY1 + 34 * BAI, GX1 + 11 * BAI + 3 * ColumnIndex * BAI + 1 * BAI, GY1 + 34 * BAI - 2 * BAI, PRITPP, 0, 0)
        Next ColumnIndex

PR11:

    End Sub
    ''==== 17/05/15 追加 ここまで ====

End Module

End Namespace
