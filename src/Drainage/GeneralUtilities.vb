' Shared helpers for the program: folder paths under the user's Documents folder, folder copying,
' copy, paste and reset for DataGridView cells, VB6 colour and line-style numbers mapped to GDI+
' values, print page setup, comma-separated Shift_JIS line I/O, and text measurement in
' millimetres. The module's own state is the SaveFilePath field and the folder-name constants. The
' printing helpers read and write PrintRenderer and DrainageState, so PrintNewPage and
' InitPrintDocument depend on DrainageState.IyoshiTY and PrintRenderer.PictureBoxSize being set
' first. Text measurement goes through MeasureOnPage, which GetDisplayWidth, GetDisplayHeight and
' CharSizeAdjust call on a scratch 1x1 bitmap. Lines written by SaveData are read back by ReadData
' as FileData items, one per comma-separated value.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports RainStrength

Namespace Drainage
Module GeneralUtilities

#Region "プロパティ、定数、変数"
    Private Const CompanyDir As String = "JalveVan"
    Private Const AppDir As String = "SuperRit"
    Private Const BackupDir As String = "SuperRit.BAK"
    ''' <summary>
    ''' Backing field for SaveFilePath. It is module-level, so every caller in the program sees the
    ''' same value.
    ''' </summary>
    Private SavingFilePath As String

    Public Property SaveFilePath As String
        Set(value As String)
            SavingFilePath = value
        End Set
        Get
            Return SavingFilePath
        End Get
    End Property

#End Region

#Region "関数"

#Region "ファイル操作関連関数"

    '実行ファイルフォルダを得るメソッド
    Public Function GetExecDirectory()
        Return My.Application.Info.DirectoryPath
    End Function
    '会社のフォルダを得るメソッド
    Public Function GetSCDirectory()
        ' Documents folder plus the company folder name. GetAppDirectory, GetBackUpDirectoryRoot
        ' and GetSystemDataPath all build on this same root.
        Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), CompanyDir)
    End Function
    'アプリケーションフォルダを得るメソッド
    Public Function GetAppDirectory()
        Return IO.Path.Combine(GetSCDirectory, AppDir)
    End Function
    'サンプルデータの配置されるフォルダを得るメソッド
    Public Function GetSampleDataDirectoryOrigin()
        ' Sample data sits in a folder with the application folder's name beside the executable,
        ' not under Documents.
        Return IO.Path.Combine(GetExecDirectory, AppDir)
    End Function
    'バックアップフォルダを得るメソッド
    Public Function GetBackUpDirectoryRoot()
        ' The backup root is a sibling of the application folder under the same company folder,
        ' not inside it.
        Return IO.Path.Combine(GetSCDirectory, BackupDir)
    End Function
    ''' <summary>
    ''' For example, Version "2" gives Documents\JalveVan\SuperRit.BAK\SuperRit.2.
    ''' </summary>
    Public Function GetBackUpDirectoryOrigin(Version As String)
        Return IO.Path.Combine(GetBackUpDirectoryRoot(), AppDir & "." & Version)
    End Function
    'フォルダ丸ごとコピーするメソッド True-成功　False-失敗
    Public Function CopyFolder(SourcePath As String, DestPath As String) As Boolean
        ' Stays True unless the source is missing or CopyDirectory throws.
        Dim Res As Boolean = True
        If Not System.IO.Directory.Exists(DestPath) Then
            'コピー先のフォルダが存在しない場合は作成する
            System.IO.Directory.CreateDirectory(DestPath)
        Else
            ' Read-only files already in the destination would make the overwriting copy fail, so
            ' their ReadOnly flag is cleared first. Other attributes are kept by masking out only
            ' that bit.
            Dim fs() As String = System.IO.Directory.GetFiles( _
                DestPath, "*", System.IO.SearchOption.AllDirectories)
            Dim s As String
            For Each s In fs
                '読み取り専用属性をfalseにする
                Dim attr As System.IO.FileAttributes = System.IO.File.GetAttributes(s)
                System.IO.File.SetAttributes(s, attr And (Not System.IO.FileAttributes.ReadOnly))
            Next
        End If
        ' The destination is created even when the source turns out to be missing. Files in the
        ' destination that the source lacks are left in place, because the copy merges and
        ' overwrites rather than replacing the folder.
        If IO.Directory.Exists(SourcePath) Then
            Try
                My.Computer.FileSystem.CopyDirectory(SourcePath, DestPath, True)
            Catch ex As Exception
                'コピーに失敗！
                Res = False
            End Try
        Else
            'エラー：ソースが存在しない場合
            Res = False
        End If
        Return Res
    End Function
#End Region

    Public Function GetDisplayHeight() As Integer
        ' Full bounds of the primary screen in pixels, taskbar area included. Other monitors are
        ' not considered.
        Return Screen.PrimaryScreen.Bounds.Height
    End Function
    Public Function GetDisplayWidth() As Integer
        Return Screen.PrimaryScreen.Bounds.Width
    End Function

    'コピーペースト関連
    Public Sub CopyDataGridView(DGV As DataGridView)
        ' Puts the selected cells on the clipboard in the grid's own formats, which include
        ' tab-separated text that PasteDataGridView can read back.
        Clipboard.SetDataObject(DGV.GetClipboardContent())
    End Sub
    Public Sub PasteDataGridView(ByRef DGV As DataGridView)
        If My.Computer.Clipboard.ContainsText Then
            Dim ClipBoardText As String = Windows.Forms.Clipboard.GetDataObject().GetData(DataFormats.StringFormat)
            Dim ClipBoardTextList As New List(Of List(Of String))
            ' Splits on CRLF or bare LF so text from Excel and from plain editors both give one
            ' row per line; a trailing newline ends the last line and makes no row of its own.
            Dim SplitedClipBoardText As String() = Text.RegularExpressions.Regex.Split(Text.RegularExpressions.Regex.Replace(ClipBoardText, "(\r\n|\n)\z", ""), "\r\n|\n")
            ' Each line becomes one row of tab-separated fields, so ClipBoardTextList(row)(column)
            ' mirrors the copied block. Lines may have different field counts.
            For Each Str As String In SplitedClipBoardText
                Dim Temp As New List(Of String)
                Temp.AddRange(Str.Split(vbTab))
                ClipBoardTextList.Add(Temp)
            Next
            ' With several cells selected, the pasted block is tiled over the rectangle that spans
            ' the selection. With one cell, the block is pasted from the current cell. With none,
            ' nothing changes.
            If DGV.GetCellCount(DataGridViewElementStates.Selected) > 1 Then
                ' Distinct column and row indices of the selection. Only their minimum and maximum
                ' are used, so a ragged selection is treated as its bounding rectangle.
                Dim StartX As New List(Of Integer), StartY As New List(Of Integer)
                For Each itm As DataGridViewCell In DGV.SelectedCells
                    If StartX.Where(Function(a) a = itm.ColumnIndex).Count = 0 Then
                        StartX.Add(itm.ColumnIndex)
                    End If
                    If StartY.Where(Function(a) a = itm.RowIndex).Count = 0 Then
                        StartY.Add(itm.RowIndex)
                    End If
                Next
                Dim MinX = StartX.Min
                Dim MinY = StartY.Min
                Dim MaxX = StartX.Max
                Dim MaxY = StartY.Max
                'ブロック指定で貼り付け
                Dim ClipBoardX = 0, ClipBoardY = 0
                ' Clipboard indices wrap, so the copied block repeats across the selection. For
                ' example, one line "a<tab>b" pasted over 3 columns by 2 rows fills each row with
                ' a, b, a. Column wrapping uses the field count of the first line only.
                For X As Integer = MinX To MaxX
                    ClipBoardY = 0
                    If ClipBoardX > ClipBoardTextList(0).Count - 1 Then
                        ClipBoardX = 0
                    End If
                    For Y As Integer = MinY To MaxY
                        If ClipBoardY > ClipBoardTextList.Count - 1 Then
                            ClipBoardY = 0
                        End If
                        ' A line shorter than the first leaves the cells past its end as they are.
                        If ClipBoardX < ClipBoardTextList(ClipBoardY).Count Then DGV.Item(X, Y).Value = ClipBoardTextList(ClipBoardY)(ClipBoardX)
                        ClipBoardY += 1
                    Next
                    ClipBoardX += 1
                Next
            ElseIf DGV.GetCellCount(DataGridViewElementStates.Selected) = 1 Then
                Dim StartX = DGV.CurrentCell.ColumnIndex
                Dim StartY = DGV.CurrentCell.RowIndex
                ' The end column uses the longest line, and the end row uses the line count. Both
                ' are clamped to the grid size below. For example, current column 8 of 10 with 3
                ' fields gives EndX 11 and MaxX 10, so only columns 8 and 9 are filled and the
                ' rest of the text is dropped.
                Dim EndX = StartX + ClipBoardTextList.Select(Function(a) a.Count).Max
                Dim EndY = StartY + SplitedClipBoardText.Count
                Dim MinX = StartX
                Dim MaxX = If(EndX < DGV.Columns.Count, EndX, DGV.Columns.Count)
                Dim MinY = StartY
                Dim MaxY = If(EndY < DGV.Rows.Count, EndY, DGV.Rows.Count)
                Dim ClipBoardX = 0, ClipBoardY = 0
                For X As Integer = MinX To MaxX - 1
                    ClipBoardY = 0
                    For Y As Integer = MinY To MaxY - 1
                        ' A line shorter than the longest leaves the cells past its end as they are.
                        If ClipBoardX < ClipBoardTextList(ClipBoardY).Count Then DGV.Item(X, Y).Value = ClipBoardTextList(ClipBoardY)(ClipBoardX)
                        ClipBoardY += 1
                    Next
                    ClipBoardX += 1
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets each selected cell to the DefaultVal of the first ColProp whose ColIndex matches that
    ''' cell's column. Cells in columns with no ColProp keep their value.
    ''' </summary>
    Public Sub DeleteDataGridView(DGV As DataGridView, ColProps As ColProp())
        For Each Cell As DataGridViewCell In DGV.SelectedCells
            If ColProps.Where(Function(a) a.ColIndex = Cell.ColumnIndex).Count > 0 Then
                Cell.Value = ColProps.Where(Function(a) a.ColIndex = Cell.ColumnIndex).FirstOrDefault.DefaultVal
            End If
        Next
    End Sub

    ''' <summary>
    ''' Maps VB6 QBColor numbers 0 to 15 to opaque colours. Any other number falls out of the Select
    ''' and returns the default Color value.
    ''' </summary>
    Public Function QBColorToColor(QBColorNumber As Integer) As Color
        Select Case QBColorNumber
            Case 0
                Return Color.FromArgb(255, 0, 0, 0)
            Case 1
                Return Color.FromArgb(255, 0, 0, 128)
            Case 2
                Return Color.FromArgb(255, 0, 128, 0)
            Case 3
                Return Color.FromArgb(255, 0, 128, 128)
            Case 4
                Return Color.FromArgb(255, 128, 0, 0)
            Case 5
                Return Color.FromArgb(255, 128, 0, 128)
            Case 6
                Return Color.FromArgb(255, 128, 128, 0)
            Case 7
                Return Color.FromArgb(255, 192, 192, 192)
            Case 8
                Return Color.FromArgb(255, 128, 128, 128)
            Case 9
                Return Color.FromArgb(255, 0, 0, 255)
            Case 10
                Return Color.FromArgb(255, 0, 255, 0)
            Case 11
                Return Color.FromArgb(255, 0, 255, 255)
            Case 12
                Return Color.FromArgb(255, 255, 0, 0)
            Case 13
                Return Color.FromArgb(255, 255, 0, 255)
            Case 14
                Return Color.FromArgb(255, 255, 255, 0)
            Case 15
                Return Color.FromArgb(255, 255, 255, 255)
        End Select
    End Function
    Public Function QBColorToBrush(QBColorNumber As Integer) As Brush
        ' Black is preset, so numbers outside 0 to 15 give a black brush. Cases 0 to 15 use the
        ' same palette as QBColorToColor.
        Dim Result As Brush = Brushes.Black
        Select Case QBColorNumber
            Case 0
                Result = Brushes.Black
            Case 1
                Result = Brushes.Navy
            Case 2
                Result = Brushes.Green
            Case 3
                Result = Brushes.Teal
            Case 4
                Result = Brushes.Maroon
            Case 5
                Result = Brushes.Purple
            Case 6
                Result = Brushes.Olive
            Case 7
                Result = Brushes.Silver
            Case 8
                Result = Brushes.Gray
            Case 9
                Result = Brushes.Blue
            Case 10
                Result = Brushes.Lime
            Case 11
                Result = Brushes.Aqua
            Case 12
                Result = Brushes.Red
            Case 13
                Result = Brushes.Fuchsia
            Case 14
                Result = Brushes.Yellow
            Case 15
                Result = Brushes.White
        End Select
        Return Result
    End Function
    ''' <summary>
    ''' Takes a VB6 DrawStyle number and returns a DashStyle as Integer. Styles 5 and 6 have no dash
    ''' pattern here and map to Solid. Any other number returns 0, which as a DashStyle is also
    ''' Solid.
    ''' </summary>
    Public Function VB6DrawStyleToDashStyle(DrawStyleNum As Integer) As Integer
        Select Case DrawStyleNum
            Case 0
                Return Drawing2D.DashStyle.Solid
            Case 1
                Return Drawing2D.DashStyle.Dash
            Case 2
                Return Drawing2D.DashStyle.Dot
            Case 3
                Return Drawing2D.DashStyle.DashDot
            Case 4
                Return Drawing2D.DashStyle.DashDotDot
            Case 5
                Return Drawing2D.DashStyle.Solid
            Case 6
                Return Drawing2D.DashStyle.Solid
        End Select
    End Function

    '配列コピーメソッド
    Public Function CopyTwoDimensionalArray(Source As Single(,), ByRef Destination As Single(,)) As Boolean
        Dim CopyComplete As Boolean = False
        ' Copies element by element only when both dimensions match. On a size mismatch it returns
        ' False and leaves Destination untouched.
        If Source.GetLength(0) = Destination.GetLength(0) AndAlso Source.GetLength(1) = Destination.GetLength(1) Then
            Dim X As Integer = Source.GetLength(0)
            Dim Y As Integer = Source.GetLength(1)
            For I As Integer = 0 To X - 1
                For J As Integer = 0 To Y - 1
                    Destination(I, J) = Source(I, J)
                Next
            Next
            CopyComplete = True
        End If
        Return CopyComplete
    End Function

    '印刷関連メソッド
    Public Sub PrintNewPage()
        ' Appends a page and makes it the current PrintPageData, so later drawing calls write to
        ' this new page.
        PrintRenderer.PrintPages.Add(New PrintData)
        PrintRenderer.PrintPageData = PrintRenderer.PrintPages(PrintRenderer.PrintPages.Count - 1)
        ' When IyoshiTY is 1 the width is divided by 210 and the height by 297; otherwise the
        ' divisors swap. This matches InitPrintDocument, which sets portrait for 1 and landscape
        ' for any other value. The picture box size in pixels is converted to twips and passed
        ' through PrintRenderer.Mmftwips before dividing.
        If DrainageState.IyoshiTY = 1 Then
            PrintRenderer.PrintPageData.PaperMagnificationW = PrintRenderer.Mmftwips(Support.PixelsToTwipsX(PrintRenderer.PictureBoxSize.Width)) / 210
            PrintRenderer.PrintPageData.PaperMagnificationH = PrintRenderer.Mmftwips(Support.PixelsToTwipsY(PrintRenderer.PictureBoxSize.Height)) / 297
        Else
            PrintRenderer.PrintPageData.PaperMagnificationW = PrintRenderer.Mmftwips(Support.PixelsToTwipsX(PrintRenderer.PictureBoxSize.Width)) / 297
            PrintRenderer.PrintPageData.PaperMagnificationH = PrintRenderer.Mmftwips(Support.PixelsToTwipsY(PrintRenderer.PictureBoxSize.Height)) / 210
        End If
        ' Each new page starts drawing at the top margin held in DrainageState.
        PrintRenderer.NowPageVerticalPosition = DrainageState.TankaMarginTop
    End Sub

    'ファイル保存メソッド
    Public Sub SaveData(FilePath As String, ParamArray Data As Object())
        ' Overwrites the file rather than appending. Text is written in Shift_JIS, the same
        ' encoding ReadData uses.
        Using SW As New System.IO.StreamWriter(FilePath, False, System.Text.Encoding.GetEncoding("shift_jis"))
            Dim NowItem As Integer = 0
            ' Each item is converted to String and joined with commas, with no quoting. A value
            ' that contains a comma therefore reads back through ReadData as two items.
            For Each Str As String In Data
                If NowItem = 0 Then
                    SW.Write(Str)
                Else
                    SW.Write("," & Str)
                End If
                NowItem += 1
            Next
            SW.Write(Environment.NewLine)
            SW.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Writes one line to a writer the caller owns and does not close it, so several lines can go
    ''' to one file.
    ''' </summary>
    Public Sub SaveData(ByRef SW As IO.StreamWriter, ParamArray Data As Object())
        Dim NowItem As Integer = 0
        For Each Str As String In Data
            If NowItem = 0 Then
                SW.Write(Str)
            Else
                SW.Write("," & Str)
            End If
            NowItem += 1
        Next
        SW.Write(Environment.NewLine)
    End Sub

    'ファイル読み込みメソッド
    Public Sub ReadData(FilePath As String, ByRef Lines As List(Of FileData))
        ' Lines is emptied first, so it ends up holding only this file's contents.
        Lines.Clear()
        Using SR As New System.IO.StreamReader(FilePath, System.Text.Encoding.GetEncoding("shift_jis"))
            Dim Temp As String
            Dim LineCount As Integer = 0
            Do
                Temp = SR.ReadLine
                ' Line numbers start at 1. The increment on the final read, which returns Nothing,
                ' adds no item.
                LineCount += 1
                If Not Temp Is Nothing Then
                    ' Every field becomes a FileData tagged with its line number. An empty line
                    ' still yields one FileData holding an empty string, because Split returns one
                    ' element for empty input.
                    For Each Str As String In Temp.Split(","c)
                        Lines.Add(New FileData(Str, LineCount))
                    Next
                End If
            Loop Until Temp Is Nothing
            SR.Close()
        End Using
    End Sub

    ''' <summary>
    ''' MeasureString on a page in millimetres, alike on .NET and on Mono, whose libgdiplus ignores
    ''' PageUnit. The text is measured as PrintData draws it, in points with the font's size in
    ''' points as world units, and turned into millimetres. Other pages measure as they are.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function MeasureOnPage(G As Graphics, Str As String, Fnt As Font) As SizeF
        If G.PageUnit <> GraphicsUnit.Millimeter Then Return G.MeasureString(Str, Fnt)
        Dim Size As SizeF
        ' PageUnit is switched to Point only for the measurement and is set back to Millimeter
        ' before returning, so the caller's Graphics ends in the same unit it started with.
        G.PageUnit = GraphicsUnit.Point
        Using PageFont As New Font(Fnt.FontFamily, Fnt.SizeInPoints, Fnt.Style, GraphicsUnit.World)
            Size = G.MeasureString(Str, PageFont)
        End Using
        G.PageUnit = GraphicsUnit.Millimeter
        ' Points convert to millimetres at 25.4 / 72. For example, a width of 36 pt gives 12.7 mm.
        Return New SizeF(Size.Width * 25.4F / 72, Size.Height * 25.4F / 72)
    End Function

    Public Function GetDisplayWidth(Ctrl As Control, GUnit As GraphicsUnit) As Double
        ' A 1x1 bitmap gives a Graphics to measure with, without needing a visible surface. The
        ' requested unit is set on it so MeasureOnPage returns the width in that unit.
        Dim G As Graphics = Graphics.FromImage(New Bitmap(1, 1))
        G.PageUnit = GUnit
        Dim Res As Double = G.MeasureOnPage(Ctrl.Text, Ctrl.Font).Width
        G.Dispose()
        Return Res
    End Function

    Public Function GetDisplayWidth(Str As String, Fnt As Font, GUnit As GraphicsUnit) As Double
        Dim G As Graphics = Graphics.FromImage(New Bitmap(1, 1))
        G.PageUnit = GUnit
        Dim Res As Double = G.MeasureOnPage(Str, Fnt).Width
        G.Dispose()
        Return Res
    End Function
    Public Function GetDisplayHeight(Str As String, Fnt As Font, GUnit As GraphicsUnit) As Double
        Dim G As Graphics = Graphics.FromImage(New Bitmap(1, 1))
        G.PageUnit = GUnit
        Dim Res As Double = G.MeasureOnPage(Str, Fnt).Height
        G.Dispose()

        Return Res
    End Function
    'VB6のMid()ステートメント関数VB2005で削除部分の代替
    Public Function MidStatement(stringvar As String, start As Integer, Val As String) As String
        Dim Res As String = stringvar
        If start <= stringvar.Length Then
            ' The Mid statement overwrites characters in place and never lengthens the string, so
            ' the part of Val that runs past the end is dropped. For example, "abcdef", 5, "XYZ"
            ' gives "abcdXY". A start past the end returns stringvar unchanged.
            Mid(Res, start) = Val
        End If
        Return Res
    End Function

    Public Sub InitPrintDocument(ByRef PD As Printing.PrintDocument)
        Dim hDevMode As IntPtr = IntPtr.Zero
        Dim hDevNames As IntPtr = IntPtr.Zero
        Try
            ' Copies the printer's DEVMODE and DEVNAMES into the document's default page settings
            ' so both describe the same printer setup. The Get calls allocate global memory blocks
            ' and the Set calls copy from them, so the blocks are freed in Finally once the copies
            ' are done.
            hDevMode = PD.PrinterSettings.GetHdevmode()
            hDevNames = PD.PrinterSettings.GetHdevnames()
            PD.DefaultPageSettings.SetHdevmode(hDevMode)
            PD.DefaultPageSettings.PrinterSettings.SetHdevnames(hDevNames)
            PD.PrinterSettings.SetHdevmode(hDevMode)
            PD.PrinterSettings.SetHdevnames(hDevNames)
        Catch ex As NotImplementedException
            ' Mono has no DEVMODE: the document keeps the printer's own settings.
        Finally
            If hDevMode <> IntPtr.Zero Then
                GlobalFree(hDevMode)
            End If
            If hDevNames <> IntPtr.Zero Then
                GlobalFree(hDevNames)
            End If
        End Try
        ' Orientation is set after the settings copy so it is not overwritten by it. IyoshiTY 1
        ' gives portrait; any other value gives landscape.
        If DrainageState.IyoshiTY = 1 Then
            PD.DefaultPageSettings.Landscape = False
        Else
            PD.DefaultPageSettings.Landscape = True
        End If
    End Sub
    <DllImport("kernel32.dll", EntryPoint:="GlobalFree")> _
    Private Function GlobalFree(ByVal p0 As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' Millimetres to inches. For example, 25.4 gives 1.
    ''' </summary>
    Public Function MMToInch(Val As Double) As Double
        Return Val / 25.4
    End Function
    Public Function InchToPixel(Val As Double, Resolution As Integer) As Double
        ' Inches times dots per inch. For example, 2 inches at 300 dpi gives 600.
        Return Val * Resolution
    End Function
    Public Function CharSizeAdjust(C As String, CFont As Font, MaxLength As Double) As Single
        Dim FSize As Single = CFont.Size
        Dim G As Graphics = Graphics.FromImage(New Bitmap(1, 1))
        G.PageUnit = GraphicsUnit.Millimeter
        Dim TextLength As Double = G.MeasureOnPage(C, CFont).Width
        Dim Margin As Double = MaxLength - 5
        ' Shrinks the font by 0.1 at a time until the text width in mm fits MaxLength minus a 5 mm
        ' margin. For example, MaxLength 30 gives a 25 mm target. Text that never fits stops at
        ' about 0.1: one step more, with rounding, could land on or just below zero, which no font
        ' takes.
        Do While TextLength > Margin And FSize > 0.15
            FSize -= 0.1
            ' Each trial font is built in millimetre units at the reduced size and measured on the
            ' same millimetre page.
            TextLength = G.MeasureOnPage(C, New Font(CFont.FontFamily, FSize, GraphicsUnit.Millimeter)).Width
        Loop
        G.Dispose()
        Return FSize
    End Function
    Public Sub ControlHeightSet(ByRef TargetCtrl As Control, BaseCtrl As Control)
        ' Places the target 8 pixels below the bottom edge of the base control and keeps its X.
        ' For example, a base at Y 20 with height 30 puts the target at Y 58.
        TargetCtrl.Location = New Point(TargetCtrl.Location.X, BaseCtrl.Size.Height + BaseCtrl.Location.Y + 8)
    End Sub
    Public Sub ControlHeightSet(ByRef TargetCtrl As Control, BaseSize As Size)
        ' Moves the target down by BaseSize.Height from its current position, so calling this
        ' twice moves it twice.
        TargetCtrl.Location = New Point(TargetCtrl.Location.X, TargetCtrl.Location.Y + BaseSize.Height)
    End Sub
    Public Function TrimDoubleQuart(Str As String) As String
        ' Removes every leading and trailing double quote, not just one pair. Quotes inside the
        ' text stay.
        Return Str.Trim(""""c)
    End Function
#End Region

#Region "	関連メソッド "

    Public Function GetSystemDataPath() As String
        Dim SystemDataDir As String = ""
        ' This is the application folder plus SystemData, built from the constants directly. Every
        ' Get...Path below goes through this function, so calling any of them creates the folder
        ' if it is missing.
        SystemDataDir = IO.Path.Combine(IO.Path.Combine(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), CompanyDir), AppDir), "SystemData")
        ' Failure to create the folder reaches the caller as an exception, so no path to a missing
        ' folder is returned.
        If Not System.IO.Directory.Exists(SystemDataDir) Then
            Try
                System.IO.Directory.CreateDirectory(SystemDataDir)
            Catch ex As Exception
                Throw ex
            End Try
        End If
        Return SystemDataDir
    End Function
    Public Function GetWgenprnPath() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "Wgen.prn")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetWgen1Path() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "Wgen1.dir")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetWgen2Path() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "Wgen2.dir")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetWgen1B2Path() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "Wgen1B2.Dir")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetWkbnPath() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "Wkbn.dir")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetWtsaPath() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "Wtsa.dir")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetWsinPath() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "Wsin.dir")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetRitPath() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "Rit.dir")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetOptionPath() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "Option.$dt")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetTimePath() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "Time.$dt")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetOrifisPath() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "Orifis.$dt")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetKouzibakiPath() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "Kouzibaki.$dt")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetBOKYOD1Path() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "BO-KYOD1.$dt")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetBOKYOD2Path() As String
        Try
            Return IO.Path.Combine(GetSystemDataPath, "BO-KYOD2.$dt")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function PgCloseDialog() As Boolean
        Dim Res As Boolean = False
        ' Returns True only when the user chooses OK. Cancel or closing the dialog gives False.
        If MessageBox.Show("終了しますか？", My.Application.Info.Title, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
            Res = True
        End If
        Return Res
    End Function

#End Region

End Module
End Namespace
