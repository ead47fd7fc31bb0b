''' <summary>
''' The report from the top screen through input, results and report settings to KPrinter: its
''' pages, their numbers, printing to the stand-in printer (a CUPS queue writing PDF files into
''' ~/PDF) and the missing PDF writer.
''' </summary>
Public Class KPrinterTests

    ''' <summary>
    ''' Opens the test file Data and walks to KPrinter as a user does; Settings runs on Ritprint
    ''' before its button "PDF出力と印刷", Report on KPrinter before its back button. Every screen
    ''' then goes back to the top screen. More answers windows Report opens.
    ''' </summary>
    Private Shared Sub WithReport(Data As String, Settings As Action(Of Ritprint), Report As Action(Of KPrinter), ParamArray More As Action(Of Form)())
        Using Menu As New RitMenu()
            Menu.Show()
            Menu.OpenData(CopyOfData(Data))
            Dim Answers As New List(Of Action(Of Form)) From {
                Sub(f) Back(f, DirectCast(f, RitInput).Command21, DirectCast(f, RitInput).Command20),
                Sub(f) Back(f, DirectCast(f, Ritkotae).Command21, DirectCast(f, Ritkotae).Command20),
                Sub(f)
                    Settings(DirectCast(f, Ritprint))
                    Back(f, DirectCast(f, Ritprint).Command21, DirectCast(f, Ritprint).Command20)
                End Sub,
                Sub(f)
                    Report(DirectCast(f, KPrinter))
                    DirectCast(f, KPrinter).Command20.PerformClick()
                End Sub}
            Answers.AddRange(More)
            Drive(Sub() Menu.CommandInput.PerformClick(), Answers.ToArray())
            Assert.True(Menu.Visible)
        End Using
        Assert.Equal(0, IPICPRN)
    End Sub

    Private Shared Sub Back(Screen As Form, NextButton As Button, BackButton As Button)
        NextButton.PerformClick()
        Assert.True(Screen.Visible)
        BackButton.PerformClick()
    End Sub

    <Fact>
    Public Sub SectionSwitchedOffGivesFewerPages()
        Dim AllPages, Fewer As Integer
        WithReport("talbot3x15.rid", Sub(Settings) Settings.Option13_1.Checked = True, Sub(Report) AllPages = PrintPages.Count)
        ' Section 2 is the raw data list.
        WithReport("talbot3x15.rid", Sub(Settings) Settings.Option14_1.Checked = True, Sub(Report) Fewer = PrintPages.Count)
        Assert.True(AllPages > 5, AllPages.ToString())
        Assert.True(Fewer < AllPages, Fewer & " of " & AllPages)
    End Sub

    ''' <summary>
    ''' A copy of the test file with its first duration (10 min) alone.
    ''' </summary>
    Private Shared Function OneDurationData() As String
        Dim Sjis = System.Text.Encoding.GetEncoding("shift_jis")
        Dim Lines = IO.File.ReadAllLines(CopyOfData(), Sjis)
        Dim One = IO.Path.Combine(IO.Path.GetTempPath(), "oneduration.rid")
        IO.File.WriteAllLines(One, {Lines(0), Lines(1), "1,15", Lines(3)}.Concat(Lines.Skip(6).Take(15)).Append(Lines.Last()), Sjis)
        Return One
    End Function

    <Fact>
    Public Sub OneDurationKeepsTheFormulaTableHiddenAfterAGraph()
        Dim Shown As Boolean = True
        Using Menu As New RitMenu()
            Menu.Show()
            Menu.OpenData(OneDurationData())
            Drive(Sub() Menu.CommandInput.PerformClick(),
                  Sub(f) Back(f, DirectCast(f, RitInput).Command21, DirectCast(f, RitInput).Command20),
                  Sub(f)
                      Dim Results = DirectCast(f, Ritkotae)
                      Results.Command2.PerformClick()
                      Results.BtnNumericDisplay.PerformClick()
                      Shown = Results.ProbabilityTable.Visible
                      Results.Command20.PerformClick()
                  End Sub)
        End Using
        Assert.False(Shown)
    End Sub

    ''' <summary>
    ''' The texts drawn on a page of the report.
    ''' </summary>
    Private Shared Function PageTexts(Index As Integer) As List(Of String)
        Return PageField(Of String)(Index, "Text")
    End Function

    ''' <summary>
    ''' One field (Text, Location or Font) of each text, or of each item of another list such as
    ''' the circles (CirDataList), drawn on a page of the report.
    ''' </summary>
    Private Shared Function PageField(Of T)(Index As Integer, Field As String, Optional List As String = "StrDataList") As List(Of T)
        Dim Items = DirectCast(GetType(PrintData).GetField(List, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(PrintPages(Index)), IList)
        Return Items.Cast(Of Object).Select(Function(i) CType(i.GetType().GetField(Field).GetValue(i), T)).ToList()
    End Function

    ''' <summary>
    ''' A copy of the test file with its second line, the input screen's choices, replaced: the
    ''' method (the Combo1 index + 1; 6 is 岩井法(両側) alone) first, plus display (1 on, 2 off) last.
    ''' </summary>
    Private Shared Function DataWithChoices(Choices As String) As String
        Dim Sjis = System.Text.Encoding.GetEncoding("shift_jis")
        Dim Lines = IO.File.ReadAllLines(CopyOfData(), Sjis)
        Lines(1) = Choices
        Dim Chosen = IO.Path.Combine(IO.Path.GetTempPath(), "choices.rid")
        IO.File.WriteAllLines(Chosen, Lines, Sjis)
        Return Chosen
    End Function

    ''' <summary>
    ''' The marks of the observed values, the only circles, on the report's exceedance graph of the
    ''' first duration.
    ''' </summary>
    Private Shared Function PrintedMarks() As List(Of Point)
        Dim Index = Enumerable.Range(0, PrintPages.Count).First(Function(i) PageTexts(i).Contains("超過確率図(10分)"))
        Return PageField(Of Point)(Index, "Location", "CirDataList")
    End Function

    ''' <summary>
    ''' The marks of the observed values, red dots, on the results screen's exceedance graph of the
    ''' first duration: the pixels inside them.
    ''' </summary>
    Private Shared Function ScreenMarks(Data As String) As List(Of Point)
        Dim Marks As New List(Of Point)
        Using Menu As New RitMenu()
            Menu.Show()
            Menu.OpenData(CopyOfData(Data))
            Drive(Sub() Menu.CommandInput.PerformClick(),
                  Sub(f) Back(f, DirectCast(f, RitInput).Command21, DirectCast(f, RitInput).Command20),
                  Sub(f)
                      Dim Results = DirectCast(f, Ritkotae)
                      Results.Command2.PerformClick()
                      Dim Img = DirectCast(Results.Picture3.Image, Bitmap)
                      Dim Red = Function(x As Integer, y As Integer) Img.GetPixel(x, y).ToArgb() = Color.Red.ToArgb()
                      For x = 1 To Img.Width - 2
                          For y = 1 To Img.Height - 2
                              If Red(x, y) AndAlso Red(x - 1, y) AndAlso Red(x + 1, y) AndAlso Red(x, y - 1) AndAlso Red(x, y + 1) Then Marks.Add(New Point(x, y))
                          Next
                      Next
                      Results.Command20.PerformClick()
                  End Sub)
        End Using
        Return Marks
    End Function

    ''' <summary>
    ''' 岩井法(両側) alone marks the observed values at or above its lowest estimate, 0.67 mm for
    ''' 10 min: all 15.
    ''' </summary>
    <Fact>
    Public Sub TwoSidedIwaiAloneMarksTheObservedValuesOnThePrintedGraph()
        Dim Marks As List(Of Point) = Nothing
        WithReport(DataWithChoices("6,4,1,15,2"), Sub(Settings)
                                                  End Sub,
                   Sub(Report) Marks = PrintedMarks())
        Assert.Equal(15, Marks.Count)
    End Sub

    ''' <summary>
    ''' Plus display draws each return period T at T − 1, the curves and the observed values alike:
    ''' the least value it marks, 16.8 mm at about 2.3 years, goes down to about 1.3 years. Without
    ''' plus display that value is marked too, at the same x.
    ''' </summary>
    <Fact>
    Public Sub PlusDisplayMovesTheObservedValuesDownOnScreenAndInPrint()
        ' The lowest mark at the least value's x with plus display, then without.
        Dim Least = Function(Plus As List(Of Point), Plain As List(Of Point))
                        Dim X = Plus.Min(Function(p) p.X)
                        Return {Plus.Where(Function(p) p.X = X).Max(Function(p) p.Y), Plain.Where(Function(p) p.X = X).Max(Function(p) p.Y)}
                    End Function
        Dim OnScreen = Least(ScreenMarks(DataWithChoices("5,4,1,15,1")), ScreenMarks("talbot3x15.rid"))
        Assert.True(OnScreen(0) > OnScreen(1), String.Join(" ", OnScreen))
        Dim PlusInPrint As List(Of Point) = Nothing, PlainInPrint As List(Of Point) = Nothing
        WithReport(DataWithChoices("5,4,1,15,1"), Sub(Settings)
                                                  End Sub,
                   Sub(Report) PlusInPrint = PrintedMarks())
        WithReport("talbot3x15.rid", Sub(Settings)
                                     End Sub,
                   Sub(Report) PlainInPrint = PrintedMarks())
        Dim InPrint = Least(PlusInPrint, PlainInPrint)
        Assert.True(InPrint(0) > InPrint(1), String.Join(" ", InPrint))
    End Sub

    <Fact>
    Public Sub CoverOfOneDurationEndsWithTheSiteName()
        Dim Cover As List(Of String) = Nothing
        WithReport(OneDurationData(), Sub(Settings)
                                      End Sub,
                   Sub(Report) Cover = PageTexts(0))
        Assert.Contains("three durations", Cover)
        Assert.Single(Cover, "【プリントアウト内容】")
    End Sub

    <Fact>
    Public Sub CoverUnderlinesTheFileNameAndTheFormula()
        Dim Underlined As List(Of String) = Nothing
        WithReport("talbot3x15.rid", Sub(Settings)
                                     End Sub,
                   Sub(Report)
                       Dim Fonts = PageField(Of Font)(0, "Font")
                       Underlined = PageTexts(0).Where(Function(Item, i) Fonts(i).Underline).ToList()
                   End Sub)
        ' The test file's probable rainfall formula is Iwai's, one-sided.
        Assert.Equal({"screentests.rid", "岩井法(片側)"}, Underlined)
    End Sub

    <Fact>
    Public Sub FormulaExponentIsRaised()
        Dim Raised As String = Nothing, Lift As Integer
        WithReport("kimijima4x12.rid", Sub(Settings)
                                       End Sub,
                   Sub(Report)
                       ' The form r = a / (t^n + b) prints "t  + b", then the exponent over its gap.
                       Dim Page = Enumerable.Range(0, PrintPages.Count).First(Function(p) PageTexts(p).Contains("t  + b"))
                       Dim Texts = PageTexts(Page), Places = PageField(Of Point)(Page, "Location")
                       Dim Base = Texts.IndexOf("t  + b")
                       Raised = Texts(Base + 1)
                       Lift = Places(Base).Y - Places(Base + 1).Y
                   End Sub)
        Assert.Equal("n", Raised)
        Assert.True(Lift > 0, Lift.ToString())
    End Sub

    <Fact>
    Public Sub LastSectionLeavesNoBlankPage()
        Dim Counts As New List(Of Integer)
        ' Every section after Last is switched off: the raw data, the sorted data, the tables, then
        ' the graphs are last.
        For Each Last In {2, 3, 5, 6}
            WithReport("talbot3x15.rid", Sub(Settings)
                                             For Each Section In {Settings.Option14_2, Settings.Option14_3, Settings.Option14_4, Settings.Option14_5, Settings.Option14_6, Settings.Option14_7, Settings.Option14_8}.Skip(Last - 2)
                                                 Section.Checked = True
                                             Next
                                         End Sub,
                       Sub(Report) Counts.Add(PrintPages.Count))
        Next
        ' Cover and raw data; then sorted data; then Thomas-Hazen and the tables; then three graphs.
        Assert.Equal({2, 3, 5, 8}, Counts)
    End Sub

    <Fact>
    Public Sub PdfButtonReportsTheMissingWriter()
        Dim Seen As New List(Of String)
        WithReport("talbot3x15.rid", Sub(Settings)
                   End Sub,
                   Sub(Report) Report.CommandPDF.PerformClick(),
                   Answer(DialogResult.OK, Seen))
        Assert.Contains(ErrorMessages.ERR_001(1), Seen.Single())
    End Sub

    ''' <summary>
    ''' Prints all pages through the print dialog and returns the text of each page of the PDF the
    ''' stand-in printer writes.
    ''' </summary>
    Private Shared Function PrintedPages(Numbered As Boolean, ByRef Pages As Integer) As String()
        Dim Folder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim Before = If(IO.Directory.Exists(Folder), IO.Directory.GetFiles(Folder), {})
        Dim Count As Integer
        WithReport("talbot3x15.rid", Sub(Settings)
                       If Numbered Then Settings.Option5.Checked = True Else Settings.Option6.Checked = True
                       ' Numbers start on page 2 with 5.
                       IKAISHIPAGE = 2 : IPAGENO = 5
                   End Sub,
                   Sub(Report)
                       Count = PrintPages.Count
                       Report.CommandPrint.PerformClick()
                   End Sub,
                   Sub(Dialog) Dialog.AcceptButton.PerformClick())
        Pages = Count
        Dim Written As String = Nothing
        For Wait = 1 To 120
            Written = If(IO.Directory.Exists(Folder), IO.Directory.GetFiles(Folder).Except(Before).FirstOrDefault(), Nothing)
            If Written IsNot Nothing AndAlso New IO.FileInfo(Written).Length > 0 Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(Written)
        Threading.Thread.Sleep(1000)
        Dim Tool = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("pdftotext", "-layout """ & Written & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Text = Tool.StandardOutput.ReadToEnd()
        Tool.WaitForExit()
        Return Text.Split(ChrW(12)).Take(Count).ToArray()
    End Function

    ''' <summary>
    ''' Whether a line of the page text is the page number "- N -" (the spaces may be lost).
    ''' </summary>
    Private Shared Function Numbered(Page As String, Number As String) As Boolean
        Return Text.RegularExpressions.Regex.IsMatch(Page, "^\s*-\s*" & Number & "\s*-\s*$", Text.RegularExpressions.RegexOptions.Multiline)
    End Function

    <Fact>
    Public Sub PrintWritesEveryPageNumberedFromTheStartPage()
        Dim Count As Integer
        Dim Pages = PrintedPages(True, Count)
        Assert.Equal(Count, Pages.Length)
        Assert.Contains("確率雨量・降雨強度式の計算", Pages(0))
        Assert.Contains("Talbot sample", Pages(0))
        Assert.False(Numbered(Pages(0), "\d+"))
        Assert.True(Numbered(Pages(1), "5"))
        Assert.True(Numbered(Pages(Count - 1), CStr(Count + 3)))
        ' The exceedance graph stands on its probability paper, labelled from 5000 years (99.98 %).
        Assert.Contains(Pages, Function(p) p.Contains("超過確率図") AndAlso p.Contains("99.98") AndAlso p.Contains("5000"))
    End Sub

    <Fact>
    Public Sub NoPageNumbersUnlessAsked()
        Dim Count As Integer
        Dim Pages = PrintedPages(False, Count)
        Assert.Equal(Count, Pages.Length)
        Assert.False(Numbered(Pages(1), "\d+"))
    End Sub

    ''' <summary>
    ''' Draws each page on twice the paper's width, as KPrinter's preview does, and counts the
    ''' pages with ink right of the paper's edge. With four durations the raw data list is four
    ''' pairs of date and rainfall wide.
    ''' </summary>
    <Fact>
    Public Sub EveryPageStaysWithinThePaperWidth()
        Dim Outside As New List(Of Integer)
        WithReport("kimijima4x12.rid", Sub(Settings) Settings.Option9.Checked = True,
                   Sub(Report)
                       Dim Edge = CInt(72 * MMToInch(210))
                       For Index = 0 To PrintPages.Count - 1
                           Using Img As New Bitmap(2 * Edge, CInt(72 * MMToInch(297)))
                               Img.SetResolution(72, 72)
                               PrintPages(Index).PrintPage(Img, 1)
                               If Enumerable.Range(Edge, Edge).Any(Function(x) Enumerable.Range(0, Img.Height).Any(Function(y) Img.GetPixel(x, y).ToArgb() <> Color.White.ToArgb())) Then Outside.Add(Index + 1)
                           End Using
                       Next
                   End Sub)
        Assert.Empty(Outside)
    End Sub

End Class
