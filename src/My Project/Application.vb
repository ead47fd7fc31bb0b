Namespace My
    ' The program starts on the top screen and ends when it closes.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            MainForm = New RainStrength.RitMenu()
        End Sub
    End Class
End Namespace
