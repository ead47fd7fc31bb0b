' Prints the cover page of the simplified-method flood control volume report, then starts a new
' page. The running row counter CurrentValue sets each line's height as PageY1 + 20 + CurrentValue
' * 5, so every step that adds to it moves all later lines down. IyoshiTY picks one of two
' layouts, which changes the horizontal offset, the position of the name and the size of the
' frame. SICSIN, SICSIN2 and inum decide which calculation lines are listed. The page is counted
' and the new page requested only after everything is drawn.
Imports System.Text

Namespace Drainage
Partial Module ReportPrinter
    '土木研究所簡便法ﾌﾟﾘﾝﾄｱｳﾄ()
    Public Sub PKHyoshi1(ByVal Pict As System.Windows.Forms.Control)
        Dim TX As Integer

        ' Resets the row counter for this page. For example, with IyoshiTY = 1 the heading sits at
        ' row 0 and the user title at row 6, which is PageY1 + 50.
        CurrentValue = 0
        If IyoshiTY = 1 Then
            TX = 0
        Else
            TX = 40
        End If

        'タイトル行
        ttl = "簡便法による洪水調節容量計算"
        Call PrnText(PageX1 + TX + 35, PageY1 + 20, 0, ttl, 0, 6, 0)

        ' Layout 1 leaves a larger gap under the heading than the other layout.
        If IyoshiTY = 1 Then
            CurrentValue = CurrentValue + 6
        Else
            CurrentValue = CurrentValue + 2
        End If

        ' With an empty STITOL no title line is printed and the row counter is not advanced here.
        If STITOL <> "" Then
            ttl = "【タイトル】　" & STITOL
            Call PrnText(PageX1 + TX + 30, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If
        'データファイル名を出力
        CurrentValue = CurrentValue + 2
        Call DirD2(GNA)
        ttl = "【データファイル名】　" & Extension
        Call PrnText(PageX1 + TX + 30, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 2

        ttl = "【プリントアウト内容】"
        Call PrnText(PageX1 + TX + 30, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        CurrentValue = CurrentValue + 1

        ' SICSIN selects the list of calculations. Values outside 1 to 5, or SICSIN2 outside 1 to
        ' 2 in cases 1 and 3, print nothing and leave the counter unchanged.
        Select Case SICSIN
            Case 1
                Select Case SICSIN2
                    Case 1
                        CurrentValue = CurrentValue + 1
                        ttl = "貯留施設(オンサイト)の計算"
                        Call PrnText(PageX1 + TX + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    Case 2
                        CurrentValue = CurrentValue + 1
                        ttl = "貯留施設(オフサイト)の計算"
                        Call PrnText(PageX1 + TX + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End Select
            Case 2
                CurrentValue = CurrentValue + 1
                ttl = "浸透池の調節容量の計算"
                Call PrnText(PageX1 + TX + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            Case 3
                Select Case SICSIN2
                    Case 1
                        CurrentValue = CurrentValue + 1
                        ttl = "貯留施設と浸透施設との併用(オンサイト)計算"
                        Call PrnText(PageX1 + TX + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                    Case 2
                        CurrentValue = CurrentValue + 1
                        ttl = "貯留施設と浸透施設との併用(オフサイト)計算"
                        Call PrnText(PageX1 + TX + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End Select
            Case 4
                CurrentValue = CurrentValue + 1
                ttl = "貯留・浸透施設との併用計算(貯留･浸透施設を併用)"
                Call PrnText(PageX1 + TX + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 1
                ttl = "調節池単独での必要調節容量の計算"
                Call PrnText(PageX1 + TX + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                CurrentValue = CurrentValue + 1
                ttl = "併用施設による容量低減量の計算"
                Call PrnText(PageX1 + TX + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)

                ' An inum of 2 omits the storage reduction line and an inum of 1 omits the
                ' infiltration line. Any other value prints both.
                If inum <> 2 Then
                    CurrentValue = CurrentValue + 1
                    ttl = "・貯留施設による容量低減量"
                    Call PrnText(PageX1 + TX + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End If
                If inum <> 1 Then
                    CurrentValue = CurrentValue + 1
                    ttl = "・浸透施設による容量低減量"
                    Call PrnText(PageX1 + TX + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
                End If

                CurrentValue = CurrentValue + 1
                ttl = "調節池の必要調節容量計算"
                Call PrnText(PageX1 + TX + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
            Case 5
                CurrentValue = CurrentValue + 1
                ttl = "貯留・浸透施設との併用計算(浸透施設を併用)"
                Call PrnText(PageX1 + TX + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End Select
        ' Adds a blank row before the design standard line.
        If KanShizuokaCount = 1 Then
            CurrentValue = CurrentValue + 2
            ttl = "(設計基準) 静岡県土地利用事業の適正化に関する指導要綱"
            Call PrnText(PageX1 + TX + 35, PageY1 + 20 + CurrentValue * 5, 0, ttl, 0, 4, 0)
        End If


        ttl = SYNAME
        Dim NameY As Integer
        If IyoshiTY = 1 Then
            NameY = 190
        Else
            NameY = 125
        End If
        ' Centers the name by its code page 932 byte count at 1.875 units per byte, so a
        ' full-width character counts double. For example, 4 full-width characters are 8 bytes, 15
        ' units wide, so the text starts 7.5 left of the page center.
        Call PrnText((PageX1 + PageX2) / 2 - Encoding.GetEncoding(932).GetByteCount(ttl) * 1.875 / 2, PageY1 + NameY, 0, ttl, 0, 4, 0)

        If IDATE = 1 Then
            ttl = DateTime.Now.ToString("yyyy/M/d")
            ' The date is centered at 1 unit per byte, 10 below the name. A 9-character string
            ' starts 4.5 left of center.
            Call PrnText((PageX1 + PageX2) / 2 - Encoding.GetEncoding(932).GetByteCount(ttl) * 1 / 2, PageY1 + NameY + 10, 0, ttl, 0, 4, 0)
        End If

        'モードで表の座標値を変える
        Dim mX1, mY1, mY2 As Integer
        If IyoshiTY = 1 Then
            mX1 = 25
            mY1 = 40
            mY2 = 105
        Else
            mX1 = 65 '印刷開始用紙位置左端からの距離(ミリ)
            mY1 = 30 '印刷開始用紙位置上端からの距離(ミリ)
            mY2 = 55
        End If
        ' The right edge works out to PageX2 - 22 when IyoshiTY is 1 and PageX2 - 65 when it is 2,
        ' because each correction term vanishes in one of the two layouts.
        Call PrnBox(PageX1 + mX1, PageY1 + mY1, PageX2 - mX1 + 10 - (2 - IyoshiTY) * 7 - (IyoshiTY - 1) * 10, PageY2 - mY2, 0.4, 0, 0)

        'ページのカウント
        Call PRPAGE(1)
        ' Runs after the page count is updated, once all drawing for this page is done.
        Call PrintNewPage()

    End Sub

End Module
End Namespace
