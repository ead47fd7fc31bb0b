''' <summary>
''' fileout after the report: its save of the input, and where its back and TOP lead.
''' </summary>
Public Class FileOutTests

    ''' <summary>
    ''' Durations, then each duration's dates and rainfall, as read.
    ''' </summary>
    Private Shared Function InputData() As String()
        Return Enumerable.Range(1, IKEIN).SelectMany(Function(r) Enumerable.Range(1, INENR).
            SelectMany(Function(c) {NENS(r, c), CStr(URYOS(r, c))}).Prepend(CStr(Durations(r)))).ToArray()
    End Function

    <Fact>
    Public Sub SaveReadsBackThroughTheTopScreen()
        ' A folder with a dot and capitals in its name, which the save must leave alone.
        Dim Folder = IO.Path.Combine(IO.Path.GetTempPath(), "FileOut.Tests")
        Dim Saved = IO.Path.Combine(Folder, "Saved.rid")
        IO.Directory.CreateDirectory(Folder)
        IO.File.Delete(Saved)
        Dim Before() As String, Caption As String = Nothing
        Dim Remembered As New List(Of FileData)
        Using Menu As New RitMenu()
            Menu.Show()
            Menu.OpenData(CopyOfData())
            Menu.TitleBox.Text = "保存の題名"
            Menu.NameBox.Text = "保存の件名"
            Before = InputData()
            Using Out As New fileout()
                Drive(Sub() Out.ShowDialog(Menu),
                      Sub(Screen)
                          Out.Command6.PerformClick()
                          Caption = Out.Text
                          Out.Command3.PerformClick()
                      End Sub,
                      SaveAs(Saved))
            End Using
            ' The folder and name the next dialog starts from, before Open records them too.
            ReadData(GetRitPath(), Remembered)
            ' A missing file would stop on RitkfileOpen's message box.
            Assert.True(IO.File.Exists(Saved), Saved)
            Menu.CommandNew.PerformClick()
            Menu.OpenData(Saved)
            Assert.Equal("保存の題名", Menu.TitleBox.Text)
            Assert.Equal("保存の件名", Menu.NameBox.Text)
        End Using
        Assert.Equal(3 + 3 * 15 * 2, Before.Length)
        Assert.Equal(Before, InputData())
        Assert.Equal({Folder & IO.Path.DirectorySeparatorChar, "Saved.rid"}, Remembered.Select(Function(d) d.Val))
        Assert.Equal("確率雨量・降雨強度式  Saved.rid", Caption)
    End Sub

    ''' <summary>
    ''' KPrinter's Next opens fileout, and KPrinter answers what fileout's button stands for.
    ''' </summary>
    Private Shared Function NextThen(Button As Func(Of fileout, Button)) As DialogResult
        Dim Result As DialogResult
        Using Report As New KPrinter()
            Drive(Sub() Result = Report.ShowDialog(),
                  Sub(Screen) DirectCast(Screen, KPrinter).Command21.PerformClick(),
                  Sub(Screen) Button(DirectCast(Screen, fileout)).PerformClick())
        End Using
        Return Result
    End Function

    <Fact>
    Public Sub BackReturnsToTheReportSettingsAndTopToTheTopScreen()
        Using Menu As New RitMenu()
            Menu.Show()
            Menu.OpenData(CopyOfData())
            ' Ritprint shows itself again on Cancel and passes Abort on.
            Assert.Equal(DialogResult.Cancel, NextThen(Function(Out) Out.Command20))
            Assert.Equal(DialogResult.Abort, NextThen(Function(Out) Out.Command3))
        End Using
    End Sub

End Class
