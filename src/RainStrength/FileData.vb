Namespace RainStrength
    ''' <summary>
    ''' One comma-separated field of a data file and the 1-based line it was read from (ReadData).
    ''' </summary>
    Public Class FileData
        Public Val As String
        Public Line As Integer

        Public Sub New(Val As String, Line As Integer)
            Me.Val = Val
            Me.Line = Line
        End Sub
    End Class
End Namespace
