' Prints text that is split on a delimiter as successive report lines. It also finds which current
' entry of the selected cell matches a previously saved entry, and it defines two small holder
' types for grid text, fonts and column widths. DanrakuPrint cuts its string into pieces, sends
' each piece to PrnTani and returns the advanced line counter, so the caller can keep printing
' below. IORNOHEN reads the shared CurrentRow and ColumnIndex2 selectors, so both must be set
' before it is called.
Namespace Drainage
Partial Module ReportPrinter


    '段落印刷
    Public Function DanrakuPrint(ByVal SJJD As String, ByVal MOJOB As String, ByVal GX1D As Single, ByVal GY2D As Single, ByVal IYCD As Integer, _
                  ByVal BAID As Single, ByVal STEPD As Integer, ByVal MojisizeDD As Single) As Integer

        '段落文字列をセットした後ループでprintする
        'GX1D => 印刷位置ＸＹ
        'GY2D => 印刷位置ＸＹ
        'IYCD => 行カウント
        'SJJD => セット文字列（データ受け渡し)
        'BAID => 倍数
        'STEPD => 送り行
        'MojisizeDD => Fontサイズ
        ' 段落部分文字列
        Dim I7DD As Integer
        Dim I9D As Integer
        Dim I10D As Integer
        Dim I10DD As Integer
        ' I8DD(n) holds the position of the n-th delimiter, and slots 1 to 20 are used, so at most
        ' 20 delimiter positions are tracked.
        Dim I8DD(20) As Integer
        Dim I2D As Integer

        I7DD = 0
        I9D = 0

        ' When the delimiter appears doubled, the first character of the pair is dropped so the
        ' pair counts once. Only the first doubled occurrence is collapsed, and at most 300
        ' characters after it are kept. For example, "AB//CD" with "/" becomes "AB/CD".
        I8DD(1) = InStr(1, SJJD, MOJOB & MOJOB, CompareMethod.Binary)
        If I8DD(1) > 0 Then
            SJJD = Mid$(SJJD, 1, I8DD(1) - 1) & Mid$(SJJD, I8DD(1) + 1, 300)
        End If

        For I2D = 1 To 20
            I8DD(I2D) = 0
        Next

        '段落数区切文字がある時数をカウント
        I8DD(1) = InStr(1, SJJD, MOJOB, CompareMethod.Binary)

        '後処理
        I7DD = I8DD(1) + 1
        Dim I11H As Integer
        I10D = 0
        I11H = 0

        ' Chains InStr searches, each one starting just after the previous hit, and I10D ends as
        ' the number of pieces. When a search fails and text follows the last delimiter, I11H
        ' marks a trailing piece. For "AB/CD/EF" the hits are 3 and 6 and then none; Mid from 6 is
        ' "/EF", so I10D = 3 and I11H = 1. For "AB/", Mid from 3 is just "/", so only "AB" counts.
        For I2D = 2 To 20
            '前回行で段落区切文字があった時
            If I8DD(I2D - 1) > 0 Then
                I8DD(I2D) = InStr(I7DD, SJJD, MOJOB, CompareMethod.Binary)
                I7DD = I8DD(I2D) + 1
                I10D = I2D - 1
                If I8DD(I2D) = 0 Then
                    '2015/5/9段落有数ですが段落文字がMOJOBでない場合の対処として
                    If Mid$(SJJD, I8DD(I2D - 1), 200) <> "" And Mid$(SJJD, I8DD(I2D - 1), 200) <> MOJOB Then
                        I10D = I2D
                        I11H = 1
                    End If

                End If
            End If
        Next I2D

        ' Piece 1 runs up to the first delimiter, and middle pieces run between consecutive
        ' delimiters. The trailing piece takes up to 200 characters after the last delimiter. For
        ' "AB/CD/EF" this gives "AB", then start 4 with length 6-3-1=2 ("CD"), then "EF".
        For I9D = 1 To I10D
            '段落区切りがある時
            If I9D = 1 Then
                I7DD = 1
                I10DD = I8DD(I9D) - 1
            ElseIf I11H = 1 And I9D = I10D Then
                'ＯＫ
                I7DD = I8DD(I9D - 1) + 1
                I10DD = 200
            Else
                I7DD = I8DD(I9D - 1) + 1
                I10DD = I8DD(I9D) - I8DD(I9D - 1) - 1
            End If

            ' The counter advances before each print, so the first piece lands STEPD lines below
            ' the incoming IYCD, at Y = GY2D + IYCD * BAID.
            IYCD = IYCD + STEPD

            ttl = Mid$(SJJD, I7DD, I10DD)
            PrnTani(GX1D, GY2D + IYCD * BAID, 0, ttl, 0, MojisizeDD, 0)
        Next I9D
        '普通に印刷する場合
        If I8DD(1) = 0 Then
            IYCD = IYCD + STEPD
            ttl = SJJD
            PrnTani(GX1D, GY2D + IYCD * BAID, 0, ttl, 0, MojisizeDD, 0)
        End If

        DanrakuPrint = IYCD

    End Function


    '次のデータ又は同じデータの行番号を求める
    Public Function IORNOHEN(ByVal I1DDD As Integer) As Integer

        Dim I1H As Integer

        ' Stays 0 when no entry matches.
        IORNOHEN = 0

        ' Scans the selected cell's entries in order and returns the first index whose type code
        ' and rounded values equal those of saved entry I1DDD. Entries with type codes other than
        ' 5, 9, 10, 11 and 12 never match.
        For I1H = 1 To IORSU(CurrentRow, ColumnIndex2)
            '指定配列データと前回データが同じならば行数を抜ける
            Select Case IORDMN(CurrentRow, ColumnIndex2, I1H, 1)

                Case 5, 9, 10, 12
                    '戻り数値が同じなら終了
                    If (IORDMNOLD(CurrentRow, ColumnIndex2, I1DDD, 1) = IORDMN(CurrentRow, ColumnIndex2, I1H, 1)) Then
                        ' Each value is rounded to three decimals before comparing. For example,
                        ' 1.2345 becomes Int(1235.0001)/1000 = 1.235, so differences below that
                        ' precision are ignored.
                        If (Int(DLOLD(CurrentRow, ColumnIndex2, I1DDD, 1) * 1000 + 0.5001) / 1000) = (Int(DepthLevel(CurrentRow, ColumnIndex2, I1H, 1) * 1000 + 0.5001) / 1000) Then
                            If (Int(LBOLD(CurrentRow, ColumnIndex2, I1DDD, 1) * 1000 + 0.5001) / 1000) = (Int(LimitBound(CurrentRow, ColumnIndex2, I1H, 1) * 1000 + 0.5001) / 1000) Then
                                If (Int(DRAINLOLD(CurrentRow, ColumnIndex2, I1DDD, 1) * 1000 + 0.5001) / 1000) = (Int(DRAINL(CurrentRow, ColumnIndex2, I1H, 1) * 1000 + 0.5001) / 1000) Then
                                    IORNOHEN = I1H
                                    'EXITH 2015/6/12
                                    Exit For
                                End If
                            End If
                        End If
                    End If

                Case 11
                    '戻り数値が同じなら終了
                    If (IORDMNOLD(CurrentRow, ColumnIndex2, I1DDD, 1) = IORDMN(CurrentRow, ColumnIndex2, I1H, 1)) Then
                        If (Int(DLOLD(CurrentRow, ColumnIndex2, I1DDD, 1) * 1000 + 0.5001) / 1000) = (Int(DepthLevel(CurrentRow, ColumnIndex2, I1H, 1) * 1000 + 0.5001) / 1000) Then
                            If (Int(LBOLD(CurrentRow, ColumnIndex2, I1DDD, 1) * 1000 + 0.5001) / 1000) = (Int(LimitBound(CurrentRow, ColumnIndex2, I1H, 1) * 1000 + 0.5001) / 1000) Then
                                ' Code 11 additionally requires KEIC1 to equal its saved value.
                                If (Int(KEIC1OLD(CurrentRow, ColumnIndex2, I1DDD, 1) * 1000 + 0.5001) / 1000) = (Int(KEIC1(CurrentRow, ColumnIndex2, I1H, 1) * 1000 + 0.5001) / 1000) Then
                                    If (Int(DRAINLOLD(CurrentRow, ColumnIndex2, I1DDD, 1) * 1000 + 0.5001) / 1000) = (Int(DRAINL(CurrentRow, ColumnIndex2, I1H, 1) * 1000 + 0.5001) / 1000) Then
                                        IORNOHEN = I1H
                                        'EXITH 2015/6/12
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    End If

            End Select
        Next I1H


    End Function
    ''' <summary>
    ''' Pairs a two-dimensional text grid with a grid of fonts of the same shape. The constructor
    ''' gives every cell the single Font passed in, so Val must be a two-dimensional array.
    ''' </summary>
    Structure NaiyoData
        Dim Values(,) As String
        Dim Fonts(,) As Font
        Sub New(ByVal Val As String(,), ByVal Fnt As Font)
            ReDim Values(Val.GetUpperBound(0), Val.GetUpperBound(1))
            ReDim Fonts(Val.GetUpperBound(0), Val.GetUpperBound(1))

            Values = Val
            For R As Integer = 0 To Val.GetUpperBound(0)
                For C As Integer = 0 To Val.GetUpperBound(1)
                    Fonts(R, C) = Fnt
                Next
            Next
        End Sub
    End Structure

    ''' <summary>
    ''' Holds a column index together with its width.
    ''' </summary>
    Private Class WidthEntry
        Public Leftcol As Integer
        Public Width As Double
        Sub New(ByVal ANum As Integer, ByVal AWidth As Double)
            Leftcol = ANum
            Width = AWidth
        End Sub
    End Class

End Module
End Namespace
