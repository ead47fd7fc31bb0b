''' <summary>
''' The top screen: New, Open, the title and name, and the input screen that follows.
''' </summary>
Public Class StartTests

    Private Shared Function Column(Grid As DataGridView, Index As Integer) As String()
        Return Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(Index).Value)).ToArray()
    End Function

    <Fact>
    Public Sub OpenShowsTheFileInTheInputGrids()
        Dim Durations() As String = Nothing, Dates() As String = Nothing, Rain() As String = Nothing
        Using Menu As New RitMenu()
            Menu.Show()
            Dim FileName = CopyOfData()
            Menu.OpenData(FileName)
            Assert.Equal(FileName, SaveFilePath)
            Assert.EndsWith("screentests.rid", Menu.Text)
            Drive(Sub() Menu.CommandInput.PerformClick(),
                  Sub(Screen)
                      Dim Input = DirectCast(Screen, RitInput)
                      Durations = Column(Input.DurationGrid, 1)
                      Dates = Column(Input.RainfallGrid, 1)
                      Rain = Column(Input.RainfallGrid, 2)
                      Input.Command20.PerformClick()
                  End Sub)
            Assert.True(Menu.Visible)
        End Using
        Assert.Equal({"10", "30", "60"}, Durations)
        Assert.Equal(15, Dates.Length)
        Assert.Equal("2001.07.01", Dates(0))
        Assert.Equal("12.5", Rain(0))
    End Sub

    ''' <summary>
    ''' Dates and rainfall pasted at the first date alone (Rows 0) or into Rows rows of both
    ''' columns: a block from a spreadsheet ends with a newline, a line from an editor may stop
    ''' after its date. A taller selection repeats the block; what it does not cover stays.
    ''' </summary>
    <Theory>
    <InlineData("2001.07.02" & vbTab & "20" & vbCrLf & "2002.07.02" & vbTab & "21" & vbCrLf, 0, "2001.07.02 20|2002.07.02 21|2003.07.01 18.2")>
    <InlineData("2001.07.02" & vbTab & "20" & vbLf & "2002.07.02" & vbLf, 0, "2001.07.02 20|2002.07.02 15|2003.07.01 18.2")>
    <InlineData("2001.07.02" & vbTab & "20" & vbCrLf & "2002.07.02" & vbTab & "21" & vbCrLf, 3, "2001.07.02 20|2002.07.02 21|2001.07.02 20|2004.07.01 13.1")>
    <InlineData("2001.07.02" & vbTab & "20" & vbLf & "2002.07.02" & vbLf, 3, "2001.07.02 20|2002.07.02 15|2001.07.02 20|2004.07.01 13.1")>
    Public Sub PasteFillsTheCellsTheBlockCovers(Block As String, Rows As Integer, Expected As String)
        Dim Dates() As String = Nothing, Rain() As String = Nothing
        Using Menu As New RitMenu()
            Menu.Show()
            Menu.OpenData(CopyOfData())
            Drive(Sub() Menu.CommandInput.PerformClick(),
                  Sub(Screen)
                      Dim Input = DirectCast(Screen, RitInput)
                      Clipboard.SetText(Block)
                      Input.RainfallGrid.CurrentCell = Input.RainfallGrid.Item(1, 0)
                      For Row = 0 To Rows - 1
                          Input.RainfallGrid.Item(1, Row).Selected = True
                          Input.RainfallGrid.Item(2, Row).Selected = True
                      Next
                      Input.PasteFb.PerformClick()
                      Dates = Column(Input.RainfallGrid, 1)
                      Rain = Column(Input.RainfallGrid, 2)
                      Input.Command20.PerformClick()
                  End Sub)
        End Using
        Assert.Equal(Expected, String.Join("|", Dates.Zip(Rain, Function(d, r) d & " " & r).Take(Expected.Split("|"c).Length)))
    End Sub

    <Fact>
    Public Sub NewClearsTheInput()
        Dim Durations() As String = Nothing, Dates() As String = Nothing
        Using Menu As New RitMenu()
            Menu.Show()
            Menu.OpenData(CopyOfData())
            Menu.CommandNew.PerformClick()
            Assert.Equal("", Menu.TitleBox.Text)
            Assert.Equal("", SaveFilePath)
            ' Back asks to save data that has no file; the answer is No.
            Drive(Sub() Menu.CommandInput.PerformClick(),
                  Sub(Screen)
                      Dim Input = DirectCast(Screen, RitInput)
                      Durations = Column(Input.DurationGrid, 1)
                      Dates = Column(Input.RainfallGrid, 1)
                      Input.Command20.PerformClick()
                  End Sub,
                  Answer(DialogResult.No))
        End Using
        Assert.All(Durations, Sub(d) Assert.Equal("0", d))
        ' RitZeronull stores 0 in the String array of dates, so they read "0".
        Assert.All(Dates, Sub(d) Assert.Equal("0", d))
    End Sub

    <Fact>
    Public Sub TitleAndNameAreSavedAndReadBack()
        Dim FileName = CopyOfData()
        Using Menu As New RitMenu()
            Menu.Show()
            Menu.OpenData(FileName)
            Menu.TitleBox.Text = "新しい題名"
            Menu.NameBox.Text = "新しい件名"
            ' Back from the input screen saves in place, with no question.
            Drive(Sub() Menu.CommandInput.PerformClick(),
                  Sub(Screen) DirectCast(Screen, RitInput).Command20.PerformClick())
            Menu.CommandNew.PerformClick()
            Menu.OpenData(FileName)
            Assert.Equal("新しい題名", Menu.TitleBox.Text)
            Assert.Equal("新しい件名", Menu.NameBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RefusedDateIsReported()
        Dim Seen As New List(Of String)
        Dim Accepted As Boolean = True
        Using Menu As New RitMenu()
            Menu.Show()
            Menu.OpenData(CopyOfData())
            Drive(Sub() Menu.CommandInput.PerformClick(),
                  Sub(Screen)
                      Dim Input = DirectCast(Screen, RitInput)
                      IJKN = 1 : III1 = 3
                      NENS(1, 3) = "12345"
                      Accepted = Input.NMDseiri(1)
                      Input.Command20.PerformClick()
                  End Sub,
                  Answer(DialogResult.OK, Seen))
        End Using
        Assert.False(Accepted)
        Assert.Contains("継続時間10分の3番目の", Seen.Single())
        Assert.Contains("年月日 12345 は入力できません", Seen.Single())
    End Sub

    <Fact>
    Public Sub OneDigitEraYearIsPaddedAndFilledOn()
        Dim Dates() As String = Nothing, Accepted As Boolean
        Using Menu As New RitMenu()
            Menu.Show()
            Menu.OpenData(CopyOfData())
            Drive(Sub() Menu.CommandInput.PerformClick(),
                  Sub(Screen)
                      Dim Input = DirectCast(Screen, RitInput)
                      IREKI = 1 : IJKN = 1 : III1 = 1
                      NENS(1, 1) = "H5.4.1"
                      Accepted = Input.NMDseiri(1)
                      Input.NMDnext()
                      Dates = {NENS(1, 1), NENS(1, 2)}
                      IREKI = 2
                      Input.Command20.PerformClick()
                  End Sub)
        End Using
        Assert.True(Accepted)
        Assert.Equal({"H05.04.01", "H06.04.01"}, Dates)
    End Sub

    <Fact>
    Public Sub SaveKeepsTheCapitalsOfTheChosenPath()
        Dim Folder = IO.Path.Combine(IO.Path.GetTempPath(), "Data2")
        Dim Saved = IO.Path.Combine(Folder, "Site.rid")
        IO.Directory.CreateDirectory(Folder)
        IO.File.Delete(Saved)
        Using Menu As New RitMenu()
            Menu.Show()
            Menu.TitleBox.Text = "大文字の題名"
            ' Back asks to save data that has no file; Yes opens the save dialog.
            Drive(Sub() Menu.CommandInput.PerformClick(),
                  Sub(Screen) DirectCast(Screen, RitInput).Command20.PerformClick(),
                  Answer(DialogResult.Yes),
                  SaveAs(Saved))
            Assert.Equal(Saved, SaveFilePath)
            ' A missing file would stop on RitkfileOpen's message box.
            Assert.True(IO.File.Exists(Saved), Saved)
            Menu.CommandNew.PerformClick()
            Menu.OpenData(Saved)
            Assert.Equal("大文字の題名", Menu.TitleBox.Text)
        End Using
    End Sub

    ''' <summary>
    ''' A file that is no *.rid, and one that names itself one but fails in its data, after a good
    ''' file: the screen is as after New, and a save does not overwrite the refused file.
    ''' </summary>
    <Theory>
    <InlineData("hello,world" & vbCrLf & "1,2" & vbCrLf)>
    <InlineData("1.6,Rit" & vbCrLf & "hello,world" & vbCrLf)>
    Public Sub RefusedFileIsNotTheFileToSaveTo(Content As String)
        Dim Refused = IO.Path.Combine(IO.Path.GetTempPath(), "refused.rid")
        IO.File.WriteAllText(Refused, Content)
        Using Menu As New RitMenu()
            Menu.Show()
            Menu.OpenData(CopyOfData())
            Drive(Sub() Menu.OpenData(Refused), Answer(DialogResult.OK))
            Assert.Equal("", SaveFilePath)
            Assert.Equal("", Menu.TitleBox.Text)
            Assert.DoesNotContain("refused", Menu.Text)
            Drive(Sub() Menu.updateAToolStripMenuItem.PerformClick(), Answer(DialogResult.No))
        End Using
        Assert.Equal(Content, IO.File.ReadAllText(Refused))
    End Sub

End Class
