Namespace RainStrength
''' <summary>
''' Preview and print of the report Ritprint sets up. The pages are built once, on opening, by
''' PrinterKoumoku into PrintPages; each holds its items in points (1/72 inch) of the paper and is
''' printed with the page unit Point, where Mono places text and lines alike. Back answers Cancel;
''' Next goes on to fileout and answers what it does.
''' </summary>
Public Class KPrinter

    Private Const PdfPrinter As String = "Microsoft Print To PDF"
    Private Const XpsPrinter As String = "Microsoft XPS Document Writer"
    ''' <summary>
    ''' Page of the preview, from 0.
    ''' </summary>
    Private ShownPage As Integer
    ''' <summary>
    ''' A4 in mm, turned as IyoshiTY says.
    ''' </summary>
    Private PaperW, PaperH As Single

    Private Sub KPrinter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Icon = My.Resources.SuperRIT_32
        BuildPages()
        ' Preview only when asked (Ritprint defaults PreViewFlag to 1); IPreOkisa is its
        ' magnification, 0 meaning unset.
        If IPreOkisa = 0 Then IPreOkisa = 1
        PreviewPanel.Visible = (PreViewFlag = 1)
        ShowPage(0)
    End Sub

    ''' <summary>
    ''' The page frame of A4 in mm (IyoshiTY 1 portrait, otherwise landscape), then every page of
    ''' the report. IPICPRN is 1 only while the pages are built, so the screen graphs of Ritkotae
    ''' stay on screen.
    ''' </summary>
    Private Sub BuildPages()
        PaperW = If(IyoshiTY = 1, 210, 297)
        PaperH = If(IyoshiTY = 1, 297, 210)
        PageX1 = 20 : PageY1 = 15
        PageX2 = PaperW - 15 : PageY2 = PaperH - 15
        Iinelong = PageX2 - PageX1
        Igyosu = Int((PageY2 - PageY1) / 5)
        PageMaxVerticalPosition = PageY2
        TankaMarginTop = PageY1
        NowPictureBox.Font = New Font(PFontName, 10)
        ' A picture box of 72/100 the paper's size scales the items from 1/100 inch to points.
        PictureBoxSize = New Size(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(PaperW * 56.7 * 0.72), Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(PaperH * 56.7 * 0.72))
        PrintPages.Clear()
        curNum = 1
        PrintNewPage()
        IPICPRN = 1
        Try
            ReportPrinter.PrinterKoumoku(PagePicture, PageLabel, 0, ProgressBar1)
        Finally
            IPICPRN = 0
        End Try
        If IPAGER = 1 Then
            ' Numbering starts on page IKAISHIPAGE with the number IPAGENO.
            For Idx As Integer = IKAISHIPAGE - 1 To PrintPages.Count - 1
                PrintPages(Idx).SetStrData("- " & (IPAGENO + Idx - IKAISHIPAGE + 1) & " -",
                    New Point(MmToPrinter(PaperW / 2 - 5), MmToPrinter(PaperH - 10)), NowPictureBox.Font, Brushes.Black, False, 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Draws one page into the preview, IPreOkisa times the paper's size in points.
    ''' </summary>
    Private Sub ShowPage(Index As Integer)
        ShownPage = Math.Max(0, Math.Min(Index, PrintPages.Count - 1))
        PageLabel.Text = (ShownPage + 1) & " / " & PrintPages.Count
        If Not PreviewPanel.Visible Then Exit Sub
        Dim Img As New Bitmap(CInt(72 * IPreOkisa * MMToInch(PaperW)), CInt(72 * IPreOkisa * MMToInch(PaperH)))
        Img.SetResolution(72 * IPreOkisa, 72 * IPreOkisa)
        PrintPages(ShownPage).PrintPage(Img, IPreOkisa)
        If PreviewBox.Image IsNot Nothing Then PreviewBox.Image.Dispose()
        PreviewBox.Image = Img
    End Sub

    ''' <summary>
    ''' Prints every page on the named printer.
    ''' </summary>
    Private Sub PrintTo(PrinterName As String)
        Using PD As New Printing.PrintDocument()
            PD.PrinterSettings.PrinterName = PrinterName
            PD.DocumentName = Text
            InitPrintDocument(PD)
            Dim Index As Integer = 0
            AddHandler PD.PrintPage, Sub(s As Object, ev As Printing.PrintPageEventArgs)
                                         ev.Graphics.PageUnit = GraphicsUnit.Point
                                         PrintPages(Index).PrintPage(ev)
                                         Index += 1
                                         ev.HasMorePages = Index < PrintPages.Count
                                     End Sub
            PD.Print()
        End Using
    End Sub

    ''' <summary>
    ''' Prints on a writer printer, or tells the user its error when it is not installed.
    ''' </summary>
    Private Sub PrintToWriter(PrinterName As String, Message As String())
        If Printing.PrinterSettings.InstalledPrinters.Cast(Of String).Contains(PrinterName) Then
            PrintTo(PrinterName)
        Else
            MsgBox(Message(1), MsgBoxStyle.Exclamation, Message(0))
        End If
    End Sub

    Private Sub CommandPDF_Click(sender As Object, e As EventArgs) Handles CommandPDF.Click
        PrintToWriter(PdfPrinter, ErrorMessages.ERR_001)
    End Sub

    Private Sub CommandXPS_Click(sender As Object, e As EventArgs) Handles CommandXPS.Click
        PrintToWriter(XpsPrinter, ErrorMessages.ERR_002)
    End Sub

    Private Sub CommandPrint_Click(sender As Object, e As EventArgs) Handles CommandPrint.Click
        Using PDlg As New PrintDialog()
            If PDlg.ShowDialog(Me) = DialogResult.OK Then PrintTo(PDlg.PrinterSettings.PrinterName)
        End Using
    End Sub

    Private Sub CommandPrev_Click(sender As Object, e As EventArgs) Handles CommandPrev.Click
        ShowPage(ShownPage - 1)
    End Sub

    Private Sub CommandNext_Click(sender As Object, e As EventArgs) Handles CommandNext.Click
        ShowPage(ShownPage + 1)
    End Sub

    Private Sub Command20_Click(sender As Object, e As EventArgs) Handles Command20.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Command21_Click(sender As Object, e As EventArgs) Handles Command21.Click
        ' Next saves the input in fileout, hiding this screen. Its TOP (Abort) is passed on to the
        ' top screen; its back (Cancel), or any other result, returns to Ritprint.
        Using Fm As New fileout()
            Visible = False
            DialogResult = If(Fm.ShowDialog(Me) = DialogResult.Abort, DialogResult.Abort, DialogResult.Cancel)
        End Using
    End Sub
End Class
End Namespace
