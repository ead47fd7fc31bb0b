Namespace RainStrength
''' <summary>
''' Top screen: new data or a *.rid file, its title (題名) and name (件名), then the input screens.
''' Every later screen comes back here, by back (Cancel) or TOP (Abort).
''' </summary>
Public Class RitMenu

    Private Sub RitMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _baseTitle = Label1.Text
        Icon = My.Resources.SuperRIT_32
        FormBorderStyle = FormBorderStyle.FixedSingle
        ' What the screens read before they write: the era list, the arrays, this program's data
        ' type, and the formats and titles nothing else sets.
        EraCalendarLoader.Getting()
        ResizeArrays(1)
        IMENU1 = 9
        ' b is shown and rounded to three decimals, as a is.
        KOUUBS = "#####0.000"
        RoundingFactor = 1000
        PRITPP = 1
        TitlePrefix = Label1.Text
        RZ8 = TitlePrefix
        RZ9 = RZ8
        NewData()
    End Sub

    ''' <summary>
    ''' Empty data, with no file behind it.
    ''' </summary>
    Friend Sub NewData()
        RitZeronull()
        TitleBox.Text = RTITOL
        NameBox.Text = RYNAME
        SaveFilePath = ""
        RZ9 = RZ8
        UpdateTitle()
    End Sub

    ''' <summary>
    ''' Reads a *.rid file. A file that RitkfileOpen refuses leaves the screen as after New.
    ''' </summary>
    Friend Sub OpenData(FileName As String)
        Dim Lines As New List(Of FileData)
        Dim LinesIdx As Integer
        RitkfileOpen(FileName, TitleBox, NameBox, Lines, LinesIdx)
        If PGNAME <> "Rit" Then
            NewData()
            Exit Sub
        End If
        SaveFilePath = FileName
        RZ9 = RZ8 & "  " & RNAME
        UpdateTitle()
    End Sub

    Private Sub CommandNew_Click(sender As Object, e As EventArgs) Handles CommandNew.Click
        NewData()
    End Sub

    Private Sub CommandOpen_Click(sender As Object, e As EventArgs) Handles CommandOpen.Click
        ' Starts from the folder (entry 0) and name (entry 1) remembered in the key file.
        Dim FnameData As New List(Of FileData)
        Dim OFD As New OpenFileDialog With {
            .Filter = "ﾃﾞｰﾀﾌｧｲﾙ(*.rid)|*.rid|全てのﾌｧｲﾙ(*.*)|*.*",
            .FilterIndex = 1
        }
        If Dir(GetRitPath()) <> "" Then
            ReadData(GetRitPath(), FnameData)
            If FnameData.Count > 0 AndAlso System.IO.Directory.Exists(FnameData(0).Val) Then OFD.InitialDirectory = FnameData(0).Val
            If FnameData.Count > 1 Then OFD.FileName = FnameData(1).Val
        End If
        If OFD.ShowDialog(Me) = DialogResult.OK Then OpenData(OFD.FileName)
        OFD.Dispose()
    End Sub

    Private Sub TitleBox_TextChanged(sender As Object, e As EventArgs) Handles TitleBox.TextChanged
        RTITOL = TitleBox.Text
    End Sub

    Private Sub NameBox_TextChanged(sender As Object, e As EventArgs) Handles NameBox.TextChanged
        RYNAME = NameBox.Text
    End Sub

    ''' <summary>
    ''' Opens the input screen; back and TOP from any later screen both show this one again.
    ''' </summary>
    Private Sub CommandInput_Click(sender As Object, e As EventArgs) Handles CommandInput.Click
        Dim Fm As New RitInput()
        Try
            Visible = False
            Fm.ShowDialog(Me)
        Finally
            Fm.Dispose()
            Visible = True
            UpdateTitle()
        End Try
    End Sub
End Class
End Namespace
