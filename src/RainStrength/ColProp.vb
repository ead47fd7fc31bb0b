Namespace RainStrength
    ''' <summary>
    ''' A grid column and the value DeleteDataGridView puts back into its cells.
    ''' </summary>
    Public Class ColProp
        Public ColIndex As Integer
        Public DefaultVal As String

        Public Sub New(ColIndex As Integer, DefaultVal As String)
            Me.ColIndex = ColIndex
            Me.DefaultVal = DefaultVal
        End Sub
    End Class
End Namespace
