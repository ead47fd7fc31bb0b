Namespace Drainage

''' <summary>
''' Page sizes and margins are millimetres, so convert them before mixing with pixel or point
''' coordinates.
''' </summary>
Module PrintConstants
    Public Const A4_WIDTH As Double = 210    ' A4 横サイズ（mm)
    Public Const A4_HEIGHT As Double = 297   ' A4 縦サイズ（mm)
    Public Const PAGE_NUMBER_MARGIN_RIGHT As Double = 50   ' ページ番号の右端からのマージン(ミリ)
    Public Const PAGE_NUMBER_MARGIN_BOTTOM As Double = 50  ' ページ番号の下端からのマージン(ミリ)

    Public Const STANDARD_CHAR As String = "A"  ' 行高さ計算に使われる代表文字 
    Public Const SPACER_X As Integer = 8            '--- 横間隔 (NARROW)'
    Public Const SPACER_Y As Integer = 8            '--- 縦間隔 (NARROW)'

    Public Const WINDOW_CHANGE_STATUS_END As Integer = 99   'ステータスバー非表示
End Module

End Namespace
